' Builds one year's work plan, with its planned hours and costs, as rows of PlanoTrab. It runs as
' the DoWork handler of the BWCustosPlaneados background worker and reports each of three phases
' on LBFase and PBAguardar through Invoke. Phase one reads Calibra orders with status HI or TM
' that finished during the year, with appointment totals from Cadap; phase two reads orders with
' status PR or EM, with forecast totals from PrevisaoPlan, and where TipTrabalho.FlgSistem is set
' it projects further occurrences with CalcularProximaData up to year end. Both phases feed the
' local list ListaPlano, which phase three sorts by object and order, numbers, and writes either
' row by row through BDInserir or in one SqlBulkCopy, depending on MotorBD. The year and the
' week-or-month granularity come from controls on Principal.ImpPlanoTrabalhos, and the outcome is
' left in Resultado.
Imports ObsaRen
Imports System.Data.SqlClient

Partial Public Class AguardarPlanoTrabalhos
    Inherits Form

    ''' <summary>
    ''' A pending cancellation never breaks out of a loop. Each remaining row only sets e.Cancel,
    ''' and the later phases still run their queries, so the handler goes on through all three
    ''' phases.
    ''' </summary>
    Private Sub BWCustosPlaneados_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BWCustosPlaneados.DoWork

        ' Object and order codes of the last row numbered in phase three. They start empty, so the
        ' first sorted row keeps NroTrabalho at 1.
        Dim CodObjectoAnterior As String = String.Empty
        Dim CodOTAnterior As String = String.Empty
        Dim cm As String = String.Empty
        ' Bounds of the selected year, set below; a DateTime assigned Nothing holds
        ' DateTime.MinValue until then.
        Dim DataInicial As DateTime = Nothing
        Dim DataFinal As DateTime = Nothing
        ' Date of the current occurrence in phase two: the order's own date first, then each date
        ' that CalcularProximaData yields. DateTime.MinValue (Nothing) marks an order with no
        ' usable date.
        Dim DataProgramada As DateTime = Nothing
        ' Sequence number of the order within its object, restarted at 1 for each new object in
        ' phase three.
        Dim NroTrabalho As Integer = 1
        ' Collects every plan entry from phases one and two. One order can yield several entries,
        ' one per CodTipReg row or per projected occurrence.
        Dim ListaPlano As New List(Of Plano)
        ' Reused for each systematic row of phase two: its fields are overwritten from the row,
        ' CalcularProximaData advances it, and the new date is read back from its DataProgramada.
        Dim ProximoTrabalho As Trabalho = Nothing

        ' The worker thread reads Ano.Text and CBCustosPlaneados.Text on
        ' Principal.ImpPlanoTrabalhos directly. Turning the check off stops the debugger's
        ' InvalidOperationException for that access; progress bar and label updates still go
        ' through Invoke.
        Control.CheckForIllegalCrossThreadCalls = False
        ' Resultado becomes True only after phase 3 runs with at least one plan row and, on the
        ' SQL path, the bulk copy succeeds.
        Resultado = False

        ' Ano.Text is converted to an Integer year. For year Y the range runs from 1 January Y at
        ' midnight to 31 December Y at 23:59:59, and both bounds are inclusive below. Text that is
        ' not a valid year throws here, before any phase starts.
        DataInicial = New DateTime(Principal.ImpPlanoTrabalhos.Ano.Text, 1, 1)
        DataFinal = New DateTime(Principal.ImpPlanoTrabalhos.Ano.Text, 12, 31, 23, 59, 59)

        Invoke(Sub() LBFase.Text = "01 / 03")

        ' Both loads run once, before either query and ahead of the CarregarFMPPrev calls made per
        ' entry in phase two.
        CarregarFMPDataSet()
        CarregarFMPPrevDataSet()

        ' Gives one row per order and register type. Cadap is left-joined and summed per
        ' CodTipReg, so an order with hour and material records gives two rows, and an order with
        ' no Cadap records gives one row with a null CodTipReg. The object filter appends
        ' everything of Principal.CondiçãoObjecto from its first FROM onward to SELECT
        ' Objectos.CodObjeto, so that text must contain FROM. VerificarCondicao's text sits
        ' directly before GROUP BY, so it must be empty or end in whitespace.
        cm = "SELECT Calibra.CodOrdClb, " &
                    "Calibra.CodObjeto, " &
                    "Calibra.CodSistem, " &
                    "Calibra.FlgTipEnt, " &
                    "Calibra.CodCenCst, " &
                    "Calibra.CodCliNte, " &
                    "Calibra.CodTipTrb, " &
                    "Calibra.CodFicha_, " &
                    "Calibra.DatFimClb, " &
                    "Cadap.CodTipReg, " &
                    "SUM(Cadap.TotMaobra) AS TotMaobra, " &
                    "SUM(Cadap.ValAptReg) AS ValAptReg, " &
                    "SUM(Cadap.ValAptRegLoc) AS ValAptRegLoc " &
             "FROM ((Calibra LEFT JOIN Cadap ON Calibra.CodOrdClb = Cadap.CodOrdClb) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " &
             "WHERE Calibra.CodObjeto IN (SELECT Objectos.CodObjeto " & Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) & ") " &
               "AND (Calibra.StaOrdClb = 'HI' OR Calibra.StaOrdClb = 'TM') " &
               "AND Calibra.DatFimClb >= " & FData(DataInicial) & " " &
               "AND Calibra.DatFimClb <= " & FData(DataFinal) & " " & VerificarCondicao() &
            "GROUP BY Calibra.CodOrdClb, " &
                     "Calibra.CodObjeto, " &
                     "Calibra.CodSistem, " &
                     "Calibra.FlgTipEnt, " &
                     "Calibra.CodCenCst, " &
                     "Calibra.CodCliNte, " &
                     "Calibra.CodTipTrb, " &
                     "Calibra.CodFicha_, " &
                     "Calibra.DatFimClb, " &
                     "Cadap.CodTipReg " &
            "ORDER BY Calibra.CodObjeto, Calibra.DatFimClb"

        ' With no table, or a first table without rows, this phase adds nothing and only the bar
        ' is filled below.
        Using Data As DataSet = BDSelect(cm)
            If Data.Tables.Count <> 0 Then
                If Data.Tables(0).Rows.Count <> 0 Then
                    ' Any exception inside the row loop is swallowed and ends this phase early.
                    ' Entries already added stay in ListaPlano, and phase two still runs.
                    Try
                        ' The bar runs from 1 to the row count and steps once per row, whether or
                        ' not the row yields an entry.
                        Invoke(Sub() PBAguardar.Minimum = 1)
                        Invoke(Sub() PBAguardar.Maximum = Data.Tables(0).Rows.Count)
                        Invoke(Sub() PBAguardar.Step = 1)
                        Invoke(Sub() PBAguardar.Value = 1)
                        For Each Reader As DataRow In Data.Tables(0).Rows
                            ' Cancellation sets e.Cancel for this row and every remaining one
                            ' without leaving the loop.
                            If Not BWCustosPlaneados.CancellationPending Then
                                ' Rows lacking the object, the order code or the finish date are
                                ' skipped. Other nulls fall back to defaults below: an empty
                                ' string, or "I" for FlgTipEnt.
                                If Not Reader.IsNull("CodObjeto") And
                                 Not Reader.IsNull("CodOrdClb") And
                                 Not Reader.IsNull("DatFimClb") Then

                                    ' Every entry from this phase is marked realised with EstadoOT
                                    ' "TM" and EstadoOT.TM, also for orders whose StaOrdClb is HI.
                                    Dim AddPlano As Plano = New Plano With {
                                        .CodObjecto = Reader("CodObjeto"),
                                        .CodSistema = If(Not Reader.IsNull("CodSistem"), Reader("CodSistem"), ""),
                                        .TipoEntidade = If(Not Reader.IsNull("FlgTipEnt"), Reader("FlgTipEnt"), "I"),
                                        .CodCenCusto = If(Not Reader.IsNull("CodCenCst"), Reader("CodCenCst"), ""),
                                        .CodCliente = If(Not Reader.IsNull("CodCliNte"), Reader("CodCliNte"), ""),
                                        .CodOT = Reader("CodOrdClb"),
                                        .CodTipoTrabalho = If(Not Reader.IsNull("CodTipTrb"), Reader("CodTipTrb"), ""),
                                        .EstadoOT = "TM",
                                        .EOT = EstadoOT.TM,
                                        .CodFicha = If(Not Reader.IsNull("CodFicha_"), Reader("CodFicha_"), ""),
                                        .Realizado = True
                                    }
                                    ' The ending of the combo text picks the period. The text of
                                    ' resource F2171 gives the week number from NumeroSemana, and
                                    ' F2172 gives the month, 1 to 12, of the finish date; any
                                    ' other text leaves Periodo at its default.
                                    If Principal.ImpPlanoTrabalhos.CBCustosPlaneados.Text.EndsWith(LoadString("F2171")) Then
                                        AddPlano.Periodo = NumeroSemana(Reader("DatFimClb"))
                                    ElseIf Principal.ImpPlanoTrabalhos.CBCustosPlaneados.Text.EndsWith(LoadString("F2172")) Then
                                        AddPlano.Periodo = CDate(Reader("DatFimClb")).Month
                                    End If
                                    ' Each row fills a single cost field, chosen by the
                                    ' upper-cased register type: H sets hours and labour cost, M
                                    ' sets materials, O sets other costs. Other types, or a null
                                    ' CodTipReg from an order without Cadap records, leave the
                                    ' entry with no costs.
                                    If Not Reader.IsNull("CodTipReg") Then
                                        If Reader("CodTipReg").ToString.ToUpper = "H" Then
                                            AddPlano.TotalHH = If(Not Reader.IsNull("TotMaobra"), Reader("TotMaobra"), 0)
                                            ' When a local currency is set and differs from
                                            ' MoedaGlobal, the local-currency sum is used;
                                            ' otherwise the ValAptReg sum is used. A null sum
                                            ' counts as 0.
                                            If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                AddPlano.CstMaoObra = If(Not Reader.IsNull("ValAptRegLoc"), Reader("ValAptRegLoc"), 0)
                                            Else
                                                AddPlano.CstMaoObra = If(Not Reader.IsNull("ValAptReg"), Reader("ValAptReg"), 0)
                                            End If
                                        ElseIf Reader("CodTipReg").ToString.ToUpper = "M" Then
                                            If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                AddPlano.CstMateriais = If(Not Reader.IsNull("ValAptRegLoc"), Reader("ValAptRegLoc"), 0)
                                            Else
                                                AddPlano.CstMateriais = If(Not Reader.IsNull("ValAptReg"), Reader("ValAptReg"), 0)
                                            End If
                                        ElseIf Reader("CodTipReg").ToString.ToUpper = "O" Then
                                            If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                                AddPlano.CstOutros = If(Not Reader.IsNull("ValAptRegLoc"), Reader("ValAptRegLoc"), 0)
                                            Else
                                                AddPlano.CstOutros = If(Not Reader.IsNull("ValAptReg"), Reader("ValAptReg"), 0)
                                            End If
                                        End If
                                    End If
                                    ' Entries are added per row, so the H and M rows of one order
                                    ' become two entries with the same CodOT, each carrying one
                                    ' cost.
                                    ListaPlano.Add(AddPlano)

                                End If

                                Invoke(Sub() PBAguardar.PerformStep())
                            Else
                                e.Cancel = True
                            End If
                        Next
                    Catch ex As Exception

                    End Try

                End If
            End If
            Data.Clear()
        End Using

        ' Forces the bar full, including when rows were skipped, the loop stopped on an exception
        ' or there were no rows. The one-second pause holds it there before phase two resets it.
        Invoke(Sub() PBAguardar.Value = PBAguardar.Maximum)
        Threading.Thread.Sleep(1000)

        Invoke(Sub() LBFase.Text = "02 / 03")

        ' Selects PR orders scheduled up to year end (DatProClb) and EM orders started up to year
        ' end (DatIniClb). There is no lower bound, so orders dated before the year still arrive
        ' and can project occurrences into it. Forecasts from PrevisaoPlan are summed per
        ' CodTipReg, and TipTrabalho.FlgSistem decides below whether further occurrences are
        ' projected.
        cm = "SELECT Calibra.CodOrdClb, " &
                    "Calibra.CodObjeto, " &
                    "Calibra.CodSistem, " &
                    "Calibra.FlgTipEnt, " &
                    "Calibra.CodCenCst, " &
                    "Calibra.CodCliNte, " &
                    "Calibra.CodTipTrb, " &
                    "Calibra.StaOrdClb, " &
                    "Calibra.CodFicha_, " &
                    "Calibra.DatProClb, " &
                    "Calibra.DatIniClb, " &
                    "TipTrabalho.FlgSistem, " &
                    "Calibra.DatProCld, " &
                    "Calibra.RegProClb, " &
                    "PrevisaoPlan.CodTipReg, " &
                    "SUM(PrevisaoPlan.NroHorPrv) AS TotMaobra, " &
                    "SUM(PrevisaoPlan.ValAptPrv) AS ValAptPrv " &
             "FROM ((Calibra LEFT JOIN PrevisaoPlan ON Calibra.CodOrdClb = PrevisaoPlan.CodOrdClb) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " &
             "WHERE Calibra.CodObjeto IN (SELECT Objectos.CodObjeto " & Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) & ") " &
               "AND ((Calibra.StaOrdClb = 'PR' AND Calibra.DatProClb <= " & FData(DataFinal) & ") OR " &
                    "(Calibra.StaOrdClb = 'EM' AND Calibra.DatIniClb <= " & FData(DataFinal) & ")) " & VerificarCondicao() &
            "GROUP BY Calibra.CodOrdClb, " &
                     "Calibra.CodObjeto, " &
                     "Calibra.CodSistem, " &
                     "Calibra.FlgTipEnt, " &
                     "Calibra.CodCenCst, " &
                     "Calibra.CodCliNte, " &
                     "Calibra.CodTipTrb, " &
                     "Calibra.StaOrdClb, " &
                     "Calibra.CodFicha_, " &
                     "Calibra.DatProClb, " &
                     "Calibra.DatIniClb, " &
                     "TipTrabalho.FlgSistem, " &
                     "Calibra.DatProCld, " &
                     "Calibra.RegProClb, " &
                     "PrevisaoPlan.CodTipReg " &
            "ORDER BY Calibra.CodObjeto, Calibra.DatProClb, Calibra.DatIniClb"

        Using Data As DataSet = BDSelect(cm)
            If Data.Tables.Count <> 0 Then
                If Data.Tables(0).Rows.Count <> 0 Then
                    ' As in phase one, an exception ends this phase and keeps the entries gathered
                    ' so far.
                    Try
                        Invoke(Sub() PBAguardar.Minimum = 1)
                        Invoke(Sub() PBAguardar.Maximum = Data.Tables(0).Rows.Count)
                        Invoke(Sub() PBAguardar.Step = 1)
                        Invoke(Sub() PBAguardar.Value = 1)
                        For Each Reader As DataRow In Data.Tables(0).Rows
                            If Not BWCustosPlaneados.CancellationPending Then
                                ' The reference date depends on the status: DatProClb for PR and
                                ' DatIniClb for EM. A null date, or any other status, gives
                                ' Nothing, which is DateTime.MinValue.
                                If Not Reader.IsNull("StaOrdClb") AndAlso Reader("StaOrdClb") = "PR" Then
                                    DataProgramada = If(Not Reader.IsNull("DatProClb"), Reader("DatProClb"), Nothing)
                                ElseIf Not Reader.IsNull("StaOrdClb") AndAlso Reader("StaOrdClb") = "EM" Then
                                    DataProgramada = If(Not Reader.IsNull("DatIniClb"), Reader("DatIniClb"), Nothing)
                                Else
                                    DataProgramada = Nothing
                                End If

                                ' Rows whose reference date is MinValue yield no entry but still
                                ' step the bar.
                                If DataProgramada <> Nothing Then
                                    ' For a systematic work type, the order itself is recorded
                                    ' when its date falls in the year, and later occurrences are
                                    ' projected. Otherwise the Else branch records at most the
                                    ' order itself.
                                    If Not Reader.IsNull("FlgSistem") AndAlso CBool(Reader("FlgSistem")) Then

                                        ' These fields are overwritten from this row before
                                        ' CalcularProximaData is called for it. A null DatProCld
                                        ' leaves DataCalendario at Nothing, and a null RegProClb
                                        ' becomes -1.
                                        ProximoTrabalho.CodFicha = If(Not Reader.IsNull("CodFicha_"), Reader("CodFicha_"), "")
                                        ProximoTrabalho.CodTipoTrabalho = If(Not Reader.IsNull("CodTipTrb"), Reader("CodTipTrb"), "")
                                        ProximoTrabalho.CoObjecto = If(Not Reader.IsNull("CodObjeto"), Reader("CodObjeto"), "")
                                        ProximoTrabalho.DataCalendario = If(Not Reader.IsNull("DatProCld"), Reader("DatProCld"), Nothing)
                                        ProximoTrabalho.RegProgramado = If(Not Reader.IsNull("RegProClb"), Reader("RegProClb"), -1)

                                        ' The query already bounds the reference date by
                                        ' DataFinal. This test adds the lower bound, and only when
                                        ' it passes is the order recorded and the cursor moved on.
                                        If DataProgramada >= DataInicial AndAlso Not Reader.IsNull("CodObjeto") And
                                                                                Not Reader.IsNull("CodOrdClb") Then

                                            ' The order itself, on its scheduled date; its costs
                                            ' come from PrevisaoPlan below.
                                            Dim AddPlano As Plano = New Plano With {
                                                     .CodObjecto = Reader("CodObjeto"),
                                                     .CodSistema = If(Not Reader.IsNull("CodSistem"), Reader("CodSistem"), ""),
                                                     .TipoEntidade = If(Not Reader.IsNull("FlgTipEnt"), Reader("FlgTipEnt"), "I"),
                                                     .CodCenCusto = If(Not Reader.IsNull("CodCenCst"), Reader("CodCenCst"), ""),
                                                     .CodCliente = If(Not Reader.IsNull("CodCliNte"), Reader("CodCliNte"), ""),
                                                     .CodOT = Reader("CodOrdClb"),
                                                     .CodTipoTrabalho = If(Not Reader.IsNull("CodTipTrb"), Reader("CodTipTrb"), "")
                                                     }

                                            ' StaOrdClb is PR or EM here, since any other status
                                            ' would have left DataProgramada at MinValue.
                                            If Not Reader.IsNull("StaOrdClb") AndAlso Reader("StaOrdClb") = "PR" Then
                                                AddPlano.EstadoOT = "PR"
                                                AddPlano.EOT = EstadoOT.PR
                                            ElseIf Not Reader.IsNull("StaOrdClb") AndAlso Reader("StaOrdClb") = "EM" Then
                                                AddPlano.EstadoOT = "EM"
                                                AddPlano.EOT = EstadoOT.EM
                                            End If

                                            AddPlano.CodFicha = If(Not Reader.IsNull("CodFicha_"), Reader("CodFicha_"), "")
                                            ' Marked realised like phase one's entries. Only
                                            ' projected occurrences carry Realizado False, and
                                            ' JaProjectado counts only those.
                                            AddPlano.Realizado = True
                                            ' The period comes from the reference date (DatProClb
                                            ' or DatIniClb), not from a finish date.
                                            If Principal.ImpPlanoTrabalhos.CBCustosPlaneados.Text.EndsWith(LoadString("F2171")) Then
                                                AddPlano.Periodo = NumeroSemana(DataProgramada)
                                            ElseIf Principal.ImpPlanoTrabalhos.CBCustosPlaneados.Text.EndsWith(LoadString("F2172")) Then
                                                AddPlano.Periodo = DataProgramada.Month
                                            End If
                                            ' Uses the same per-row split as phase one, but always
                                            ' from ValAptPrv, with no local-currency variant. This
                                            ' add is not deduplicated, so each CodTipReg row of
                                            ' the order adds its own entry.
                                            If Not Reader.IsNull("CodTipReg") Then
                                                If Reader("CodTipReg").ToString.ToUpper = "H" Then
                                                    AddPlano.TotalHH = If(Not Reader.IsNull("TotMaobra"), Reader("TotMaobra"), 0)
                                                    AddPlano.CstMaoObra = If(Not Reader.IsNull("ValAptPrv"), Reader("ValAptPrv"), 0)
                                                ElseIf Reader("CodTipReg").ToString.ToUpper = "M" Then
                                                    AddPlano.CstMateriais = If(Not Reader.IsNull("ValAptPrv"), Reader("ValAptPrv"), 0)
                                                ElseIf Reader("CodTipReg").ToString.ToUpper = "O" Then
                                                    AddPlano.CstOutros = If(Not Reader.IsNull("ValAptPrv"), Reader("ValAptPrv"), 0)
                                                End If
                                            End If
                                            ListaPlano.Add(AddPlano)
                                            ' Moves the cursor past the order's own date, so the
                                            ' loop below starts at the next occurrence instead of
                                            ' recording this date a second time.
                                            CalcularProximaData(ProximoTrabalho)
                                            DataProgramada = ProximoTrabalho.DataProgramada
                                        End If

                                        ' If the order's own date lies before DataInicial, the
                                        ' block above is skipped and projection starts from that
                                        ' date. Occurrences before the year are stepped over
                                        ' without being added. The loop ends only when
                                        ' CalcularProximaData leaves
                                        ' ProximoTrabalho.DataProgramada after DataFinal.
                                        ' Projections are added once per order, from the first query row that reaches here.
                                        Dim JaProjectado As Boolean = ListaPlano.Exists(Function(X) Not X.Realizado AndAlso X.CodOT = If(Not Reader.IsNull("CodOrdClb"), Reader("CodOrdClb").ToString, ""))
                                        While DataProgramada <= DataFinal

                                            ' Occurrences are recorded only inside the year and
                                            ' only when ProximoTrabalho.CodFicha is not empty. An
                                            ' order without a CodFicha_ still walks through its
                                            ' dates but adds nothing.
                                            If DataProgramada >= DataInicial AndAlso Not Reader.IsNull("CodObjeto") And
                                                                             Not String.IsNullOrEmpty(ProximoTrabalho.CodFicha) Then

                                                ' A projected occurrence: status PR, EstadoOT.FMP
                                                ' and Realizado False. It keeps the order's CodOT,
                                                ' so in phase three it shares the order's sequence
                                                ' number.
                                                Dim AddPlano As Plano = New Plano With {
                                                         .CodObjecto = Reader("CodObjeto"),
                                                         .CodSistema = If(Not Reader.IsNull("CodSistem"), Reader("CodSistem"), ""),
                                                         .TipoEntidade = If(Not Reader.IsNull("FlgTipEnt"), Reader("FlgTipEnt"), "I"),
                                                         .CodCenCusto = If(Not Reader.IsNull("CodCenCst"), Reader("CodCenCst"), ""),
                                                         .CodCliente = If(Not Reader.IsNull("CodCliNte"), Reader("CodCliNte"), ""),
                                                         .CodOT = If(Not Reader.IsNull("CodOrdClb"), Reader("CodOrdClb"), ""),
                                                         .CodFicha = ProximoTrabalho.CodFicha,
                                                         .CodTipoTrabalho = ProximoTrabalho.CodTipoTrabalho,
                                                         .EstadoOT = "PR",
                                                         .EOT = EstadoOT.FMP,
                                                         .Realizado = False
                                                    }

                                                If Principal.ImpPlanoTrabalhos.CBCustosPlaneados.Text.EndsWith(LoadString("F2171")) Then
                                                    AddPlano.Periodo = NumeroSemana(DataProgramada)
                                                ElseIf Principal.ImpPlanoTrabalhos.CBCustosPlaneados.Text.EndsWith(LoadString("F2172")) Then
                                                    AddPlano.Periodo = DataProgramada.Month
                                                End If
                                                ' CarregarFMPPrev runs for each occurrence inside
                                                ' the year, including those the JaProjectado check
                                                ' then leaves out.
                                                CarregarFMPPrev(AddPlano)

                                                ' The check uses the flag taken before the loop, not
                                                ' the current list, so every occurrence of this row
                                                ' goes in even after the first one has been added.
                                                If Not JaProjectado Then
                                                    ListaPlano.Add(AddPlano)
                                                End If

                                            End If
                                            ' Called on every pass, also for dates outside the
                                            ' year, so the loop keeps advancing until the date
                                            ' passes DataFinal.
                                            CalcularProximaData(ProximoTrabalho)
                                            DataProgramada = ProximoTrabalho.DataProgramada

                                        End While

                                    Else

                                        ' For a non-systematic work type, the order is recorded
                                        ' once and only if its date lies inside the year; nothing
                                        ' is projected.
                                        If DataInicial <= DataProgramada And DataProgramada <= DataFinal And
                                    Not Reader.IsNull("CodObjeto") And Not Reader.IsNull("CodOrdClb") Then

                                            ' No CodFicha or cost field is read from the row here.
                                            ' The entry goes to CarregarFMPPrev with only its
                                            ' codes, status and period.
                                            Dim AddPlano As Plano = New Plano With {
                                                     .CodObjecto = Reader("CodObjeto"),
                                                     .CodSistema = If(Not Reader.IsNull("CodSistem"), Reader("CodSistem"), ""),
                                                     .TipoEntidade = If(Not Reader.IsNull("FlgTipEnt"), Reader("FlgTipEnt"), "I"),
                                                     .CodCenCusto = If(Not Reader.IsNull("CodCenCst"), Reader("CodCenCst"), ""),
                                                     .CodCliente = If(Not Reader.IsNull("CodCliNte"), Reader("CodCliNte"), ""),
                                                     .CodOT = Reader("CodOrdClb"),
                                                     .CodTipoTrabalho = If(Not Reader.IsNull("CodTipTrb"), Reader("CodTipTrb"), "")
                                                     }

                                            If Not Reader.IsNull("StaOrdClb") AndAlso Reader("StaOrdClb") = "PR" Then
                                                AddPlano.EstadoOT = "PR"
                                                AddPlano.EOT = EstadoOT.PR
                                            ElseIf Not Reader.IsNull("StaOrdClb") AndAlso Reader("StaOrdClb") = "EM" Then
                                                AddPlano.EstadoOT = "EM"
                                                AddPlano.EOT = EstadoOT.EM
                                            End If

                                            AddPlano.Realizado = True
                                            If Principal.ImpPlanoTrabalhos.CBCustosPlaneados.Text.EndsWith(LoadString("F2171")) Then
                                                AddPlano.Periodo = NumeroSemana(DataProgramada)
                                            ElseIf Principal.ImpPlanoTrabalhos.CBCustosPlaneados.Text.EndsWith(LoadString("F2172")) Then
                                                AddPlano.Periodo = DataProgramada.Month
                                            End If
                                            CarregarFMPPrev(AddPlano)
                                            ' Phase one takes only HI or TM orders and this query
                                            ' only PR or EM ones. So an existing entry with the
                                            ' same CodOT comes from an earlier CodTipReg row of
                                            ' this same order, and only the first such row is
                                            ' kept.
                                            If Not ListaPlano.Exists(Function(X) X.CodOT = AddPlano.CodOT) Then
                                                ListaPlano.Add(AddPlano)
                                            End If

                                        End If

                                    End If

                                End If

                                Invoke(Sub() PBAguardar.PerformStep())
                            Else
                                e.Cancel = True
                            End If
                        Next
                    Catch ex As Exception

                    End Try

                End If
            End If
            Data.Clear()
        End Using

        ' Same finish as phase one: the bar is filled and held for one second.
        Invoke(Sub() PBAguardar.Value = PBAguardar.Maximum)
        Threading.Thread.Sleep(1000)

        Invoke(Sub() LBFase.Text = "03 / 03")

        ' With nothing collected, no plan code is computed, nothing is written and Resultado stays
        ' False.
        If ListaPlano.Count <> 0 Then
            Invoke(Sub() PBAguardar.Minimum = 1)
            Invoke(Sub() PBAguardar.Maximum = ListaPlano.Count)
            Invoke(Sub() PBAguardar.Step = 1)
            Invoke(Sub() PBAguardar.Value = 1)
            ' CalcularCódigoPlanoTrabalhos is called once, and every row written below carries
            ' this value in UltPlnTrb.
            CodIntPlano = CalcularCódigoPlanoTrabalhos()

            ' A MotorBD other than JET or SQL writes no rows but still reaches Resultado = True.
            If MotorBD = "JET" Then
                ' Eighteen parameters, indices 0 to 17, one per PlanoTrab column; the same array
                ' is reused for every row.
                Dim ParaInserir(17) As Functions.Param

                ' UltPlnTrb and AnoPlnTrb are the same for all rows and are set once here. The
                ' parameters from index 2 on get their values per row in the loop.
                ParaInserir(0).Campo = "UltPlnTrb"
                ParaInserir(0).Tipo = DbType.Double
                ParaInserir(0).Valor = CodIntPlano

                ParaInserir(1).Campo = "AnoPlnTrb"
                ParaInserir(1).Tipo = DbType.Double
                ParaInserir(1).Valor = Principal.ImpPlanoTrabalhos.Ano.Text

                ParaInserir(2).Campo = "PrdPlnTrb"
                ParaInserir(2).Tipo = DbType.Double

                ParaInserir(3).Campo = "CodObjeto"
                ParaInserir(3).Tipo = DbType.String

                ParaInserir(4).Campo = "CodObjMsc"
                ParaInserir(4).Tipo = DbType.String

                ParaInserir(5).Campo = "CodSistem"
                ParaInserir(5).Tipo = DbType.String

                ParaInserir(6).Campo = "FlgTipEnt"
                ParaInserir(6).Tipo = DbType.String

                ParaInserir(7).Campo = "CodCenCst"
                ParaInserir(7).Tipo = DbType.String

                ParaInserir(8).Campo = "CodCliNte"
                ParaInserir(8).Tipo = DbType.String

                ParaInserir(9).Campo = "CodOrdClb"
                ParaInserir(9).Tipo = DbType.String

                ParaInserir(10).Campo = "CodTipTrb"
                ParaInserir(10).Tipo = DbType.String

                ParaInserir(11).Campo = "CodFicha_"
                ParaInserir(11).Tipo = DbType.String

                ParaInserir(12).Campo = "FlgRealiz"
                ParaInserir(12).Tipo = DbType.Boolean

                ParaInserir(13).Campo = "StaOrdClb"
                ParaInserir(13).Tipo = DbType.String

                ParaInserir(14).Campo = "TotHorMab"
                ParaInserir(14).Tipo = DbType.Double

                ParaInserir(15).Campo = "CstPlnMab"
                ParaInserir(15).Tipo = DbType.Double

                ParaInserir(16).Campo = "CstPlnMat"
                ParaInserir(16).Tipo = DbType.Double

                ParaInserir(17).Campo = "CstPlnSrv"
                ParaInserir(17).Tipo = DbType.Double

                ' Sorted by object, then by order code. The sort is stable, so entries with equal
                ' keys keep their list order, and all entries of one order sit next to each other,
                ' which the numbering relies on.
                For Each X As Plano In From aa In ListaPlano Order By aa.CodObjecto Ascending, aa.CodOT Ascending

                    If Not BWCustosPlaneados.CancellationPending Then

                        ' The number changes only when the object or the order changes. For
                        ' example, sorted entries (A, OT1), (A, OT1), (A, OT2), (B, OT3) get 1, 1,
                        ' 2, 1. The first row, compared against empty previous codes, keeps the
                        ' initial 1.
                        If (CodObjectoAnterior <> "" And CodObjectoAnterior <> X.CodObjecto) Or
                            (CodObjectoAnterior = X.CodObjecto And CodOTAnterior <> X.CodOT) Then
                            If CodObjectoAnterior <> X.CodObjecto Then
                                NroTrabalho = 1
                            ElseIf CodObjectoAnterior = X.CodObjecto And CodOTAnterior <> X.CodOT Then
                                NroTrabalho += 1
                            End If

                        End If

                        ParaInserir(2).Valor = X.Periodo
                        ParaInserir(3).Valor = X.CodObjecto
                        ' Object code, a dot and the number padded to at least three digits:
                        ' object A with number 7 gives A.007, and number 1000 gives A.1000.
                        ParaInserir(4).Valor = X.CodObjecto & "." & NroTrabalho.ToString("000")
                        ParaInserir(5).Valor = X.CodSistema
                        ParaInserir(6).Valor = X.TipoEntidade
                        ParaInserir(7).Valor = X.CodCenCusto
                        ParaInserir(8).Valor = X.CodCliente
                        ParaInserir(9).Valor = X.CodOT
                        ParaInserir(10).Valor = X.CodTipoTrabalho
                        ParaInserir(11).Valor = X.CodFicha
                        ParaInserir(12).Valor = X.Realizado
                        ParaInserir(13).Valor = X.EstadoOT
                        ParaInserir(14).Valor = X.TotalHH
                        ParaInserir(15).Valor = X.CstMaoObra
                        ParaInserir(16).Valor = X.CstMateriais
                        ParaInserir(17).Valor = X.CstOutros

                        ' The previous codes advance only when BDInserir reports success. After an
                        ' insert that returns False, the next row is numbered against the last row
                        ' that was written.
                        If BDInserir("PlanoTrab", ParaInserir) Then
                            CodObjectoAnterior = X.CodObjecto
                            CodOTAnterior = X.CodOT
                        End If

                        Invoke(Sub() PBAguardar.PerformStep())

                    Else
                        ' A cancelled row is neither inserted nor stepped on the bar.
                        e.Cancel = True
                    End If

                Next

            ElseIf MotorBD = "SQL" Then
                ' Every row is built in memory first and then written in one bulk copy, which a
                ' cancellation skips.
                Dim Bulk As SqlBulkCopy
                ' Its column names and types match the mappings below. Each mapping pairs a name
                ' with the same name in PlanoTrab, so only these eighteen columns are copied.
                Dim DT As New DataTable("PlanoTrab")

                ' The bulk copy runs over the Conexão connection.
                Bulk = New SqlBulkCopy(Conexão)

                With Bulk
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

                With DT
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

                For Each X As Plano In From aa In ListaPlano Order By aa.CodObjecto Ascending, aa.CodOT Ascending
                    If Not BWCustosPlaneados.CancellationPending Then
                        ' Same numbering as the JET path, except that here the previous codes
                        ' advance after every added row, because adding to the DataTable returns
                        ' no result to check.
                        If (CodObjectoAnterior <> "" And CodObjectoAnterior <> X.CodObjecto) Or
                        (CodObjectoAnterior = X.CodObjecto And CodOTAnterior <> X.CodOT) Then
                            If CodObjectoAnterior <> X.CodObjecto Then
                                NroTrabalho = 1
                            ElseIf CodObjectoAnterior = X.CodObjecto And CodOTAnterior <> X.CodOT Then
                                NroTrabalho += 1
                            End If
                        End If
                        With DT

                            Dim Row As DataRow = DT.NewRow

                            Row("UltPlnTrb") = CodIntPlano
                            Row("AnoPlnTrb") = Principal.ImpPlanoTrabalhos.Ano.Text
                            Row("PrdPlnTrb") = X.Periodo
                            Row("CodObjeto") = X.CodObjecto
                            Row("CodObjMsc") = X.CodObjecto & "." & NroTrabalho.ToString("000")
                            Row("CodSistem") = X.CodSistema
                            Row("FlgTipEnt") = X.TipoEntidade
                            Row("CodCenCst") = X.CodCenCusto
                            Row("CodCliNte") = X.CodCliente
                            Row("CodOrdClb") = X.CodOT
                            Row("CodTipTrb") = X.CodTipoTrabalho
                            Row("CodFicha_") = X.CodFicha
                            Row("FlgRealiz") = X.Realizado
                            Row("StaOrdClb") = X.EstadoOT
                            Row("TotHorMab") = X.TotalHH
                            Row("CstPlnMab") = X.CstMaoObra
                            Row("CstPlnMat") = X.CstMateriais
                            Row("CstPlnSrv") = X.CstOutros

                            DT.Rows.Add(Row)

                            CodObjectoAnterior = X.CodObjecto
                            CodOTAnterior = X.CodOT

                        End With

                        Invoke(Sub() PBAguardar.PerformStep())
                    Else
                        ' A cancelled row is left out of the table, and the table is then not
                        ' written at all.
                        e.Cancel = True
                    End If

                Next

                ' DestinationTableName is set before WriteToServer. All rows go in one call, made
                ' only if no cancellation was seen.
                Try
                    Bulk.DestinationTableName = "PlanoTrab"
                    If Not e.Cancel Then Bulk.WriteToServer(DT)
                Catch ex As Exception
                    ' A failed bulk copy returns at once: the bar is not filled and Resultado
                    ' stays False. Finally still closes the SqlBulkCopy.
                    Return
                Finally
                    Bulk.Close()
                End Try

            End If
            ' Reached after either write path. Resultado becomes True here even when a
            ' cancellation skipped the writes or some JET inserts returned False.
            Invoke(Sub() PBAguardar.Value = PBAguardar.Maximum)
            Threading.Thread.Sleep(1000)
            Resultado = True
        End If

    End Sub

End Class
