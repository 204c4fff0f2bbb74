' Copies everything attached to one source record, the rows whose UltAptFic equals CodIntFMP, into
' the order identified by CodigoOT. It reads five source tables in a fixed order and inserts into
' five target tables: TarefasFicha (joined to Biblioteca) into TarefasOts, PrevisaoFicha into
' PrevisaoPlan, FerrFicha into FerrOT, LinksFichas into LinksOts, and PontosFicha into Leituras.
' Tasks must be copied first, because each successful task insert records an old-key/new-key pair
' in TarefasFMP. The next three sections use those pairs to repoint their UltAptTrf references.
' Each section has its own Using block and Try, so an exception shows its message in an Erro
' dialog, ends only that section's loop, and lets the later sections still run.
Partial Public Class Trabalhos

    ''' <summary>
    ''' CodIntFMP is concatenated straight into every SELECT as a number, while CodigoOT only
    ''' travels as an insert parameter value. Each inserted row gets its own key from one of the
    ''' clsFuncoes Calcular* calls, made row by row as the loops go.
    ''' </summary>
    Public Sub GravarOT(ByVal CodigoOT As String, ByVal CodIntFMP As Integer)
        ' Holds the new task key. The task section sets it once per copied row, and the later
        ' sections set it to the key looked up for the current row. It is never reset, so it is
        ' only meaningful while bEncontrado is True.
        Dim CodIntTRFtmp As Integer = -1
        Dim CodIntPrev As Integer = -1
        Dim SQL As String = String.Empty
        ' One helper instance, carrying this form's Produto, serves every select and insert in the
        ' method.
        Dim clsFuncoes As New Functions With {.Produto = Produto}
        Dim param() As Functions.Param
        ' Written into NroPlnMan. It starts at 1 and advances only when a task insert succeeds.
        ' For example, if three source tasks are read and the second insert fails, the two copies
        ' are numbered 1 and 2, not 1 and 3.
        Dim AptPlanto As Integer = 1
        ' Pairs each source task key (CodIntFMP field) with the key its copy received (CodIntOT
        ' field). It is filled in the task section and only read by the forecast, tool and link
        ' sections.
        Dim TarefasFMP As New List(Of PrepFMPOT)
        ' Reset at the start of every row in the later sections, so a match from the previous row
        ' cannot leak into the current one.
        Dim bEncontrado As Boolean = False

        ' Called once, before any select or insert below.
        VerificarTarefasAutomaticas(CodigoOT)

        '========================================
        ' GRAVAR TAREFAS
        '========================================

        SQL = "SELECT TarefasFicha.UltAptTrf, TarefasFicha.CodTipPrp, TarefasFicha.CodPlnMan, Biblioteca.DscPlnMan, " &
            "Biblioteca.DscPlnManBR, Biblioteca.DscPlnManCZ, Biblioteca.DscPlnManEN, Biblioteca.DscPlnManES, " &
            "Biblioteca.DscPlnManFR, Biblioteca.DscPlnManIT, Biblioteca.DscPlnManNO, Biblioteca.DscPlnManPL, " &
            "Biblioteca.DscPlnManRO, Biblioteca.DscPlnManRU, Biblioteca.DscPlnManTH, Biblioteca.DscPlnManVN, " &
            "TarefasFicha.FlgPlnMan, TarefasFicha.CodPlnPrp, TarefasFicha.DscPlnPrp, TarefasFicha.TdmPlnPrp, " &
            "TarefasFicha.TxtPlnMan, TarefasFicha.TxtPlnManBR, TarefasFicha.TxtPlnManCZ, TarefasFicha.TxtPlnManEN, " &
            "TarefasFicha.TxtPlnManES, TarefasFicha.TxtPlnManFR, TarefasFicha.TxtPlnManIT, TarefasFicha.TxtPlnManNO, " &
            "TarefasFicha.TxtPlnManPL, TarefasFicha.TxtPlnManRO, TarefasFicha.TxtPlnManRU, TarefasFicha.TxtPlnManTH, " &
            "TarefasFicha.TxtPlnManVN, TarefasFicha.FlgActivo " &
            "FROM (TarefasFicha LEFT JOIN Biblioteca ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) " &
            "WHERE TarefasFicha.UltAptFic = " & CodIntFMP & " " &
            "ORDER BY TarefasFicha.NroPlnMan"

        ' Rows arrive ordered by NroPlnMan, so the new sequence numbers follow the source order.
        ' The LEFT JOIN keeps tasks that have no Biblioteca entry; their DscPlnMan* columns come
        ' back null and are written as empty strings.
        Using ds = clsFuncoes.BDSelect(SQL)
            ' If the select returns no table, the whole task section is skipped and TarefasFMP
            ' stays empty. Every later task reference then falls into the not-found branch.
            If ds.Tables.Count <> 0 Then
                Try
                    For Each row As DataRow In ds.Tables(0).Rows
                        ' A task row without UltAptTrf is not copied at all. It gets no new key
                        ' and no mapping, so nothing in the later sections can point at it.
                        If Not row.IsNull("UltAptTrf") Then
                            ' The new key is requested before the insert is tried. If the insert
                            ' then fails, that key is simply never recorded.
                            CodIntTRFtmp = clsFuncoes.CalcularCódigoTarefasOT(CodigoOT)

                            ' The mapping is recorded only after BDInserir returns True for
                            ' this row.

                            '----------------------------------------
                            ' montar insert
                            '----------------------------------------

                            ReDim param(39)
                            ' Forty fields, indices 0 to 39. UltAptTrf takes the new key,
                            ' UltAptFic keeps the source id, and CodOrdClb ties the copy to the
                            ' order. Every other field is copied from the row or set to a fixed
                            ' value.
                            param(0).Campo = "UltAptTrf"
                            param(0).Tipo = DbType.Double
                            param(0).Valor = CodIntTRFtmp
                            param(1).Campo = "UltAptFic"
                            param(1).Tipo = DbType.Double
                            param(1).Valor = CodIntFMP
                            param(2).Campo = "CodOrdClb"
                            param(2).Tipo = DbType.String
                            param(2).Valor = CodigoOT
                            param(3).Campo = "CodTipPrp"
                            param(3).Tipo = DbType.String
                            ' A null source value becomes an empty string. The same
                            ' null-to-default rule is used for every copied column below.
                            param(3).Valor = If(Not row.IsNull("CodTipPrp"), row("CodTipPrp"), "")
                            param(4).Campo = "CodPlnMan"
                            param(4).Tipo = DbType.String
                            param(4).Valor = If(Not row.IsNull("CodPlnMan"), row("CodPlnMan"), "")
                            param(5).Campo = "DscPlnManBR"
                            param(5).Tipo = DbType.String
                            param(5).Valor = If(Not row.IsNull("DscPlnManBR"), row("DscPlnManBR"), "")
                            param(6).Campo = "DscPlnManCZ"
                            param(6).Tipo = DbType.String
                            param(6).Valor = If(Not row.IsNull("DscPlnManCZ"), row("DscPlnManCZ"), "")
                            param(7).Campo = "DscPlnManEN"
                            param(7).Tipo = DbType.String
                            param(7).Valor = If(Not row.IsNull("DscPlnManEN"), row("DscPlnManEN"), "")
                            param(8).Campo = "DscPlnManES"
                            param(8).Tipo = DbType.String
                            param(8).Valor = If(Not row.IsNull("DscPlnManES"), row("DscPlnManES"), "")
                            param(9).Campo = "DscPlnManFR"
                            param(9).Tipo = DbType.String
                            param(9).Valor = If(Not row.IsNull("DscPlnManFR"), row("DscPlnManFR"), "")
                            param(10).Campo = "DscPlnManIT"
                            param(10).Tipo = DbType.String
                            param(10).Valor = If(Not row.IsNull("DscPlnManIT"), row("DscPlnManIT"), "")
                            param(11).Campo = "DscPlnManNO"
                            param(11).Tipo = DbType.String
                            param(11).Valor = If(Not row.IsNull("DscPlnManNO"), row("DscPlnManNO"), "")
                            param(12).Campo = "DscPlnManPL"
                            param(12).Tipo = DbType.String
                            param(12).Valor = If(Not row.IsNull("DscPlnManPL"), row("DscPlnManPL"), "")
                            param(13).Campo = "DscPlnMan"
                            param(13).Tipo = DbType.String
                            param(13).Valor = If(Not row.IsNull("DscPlnMan"), row("DscPlnMan"), "")
                            param(14).Campo = "DscPlnManRO"
                            param(14).Tipo = DbType.String
                            param(14).Valor = If(Not row.IsNull("DscPlnManRO"), row("DscPlnManRO"), "")
                            param(15).Campo = "DscPlnManRU"
                            param(15).Tipo = DbType.String
                            param(15).Valor = If(Not row.IsNull("DscPlnManRU"), row("DscPlnManRU"), "")
                            param(16).Campo = "DscPlnManTH"
                            param(16).Tipo = DbType.String
                            param(16).Valor = If(Not row.IsNull("DscPlnManTH"), row("DscPlnManTH"), "")
                            param(17).Campo = "DscPlnManVN"
                            param(17).Tipo = DbType.String
                            param(17).Valor = If(Not row.IsNull("DscPlnManVN"), row("DscPlnManVN"), "")
                            param(18).Campo = "FlgPlnMan"
                            param(18).Tipo = DbType.Boolean
                            ' A null flag is copied as False.
                            param(18).Valor = If(Not row.IsNull("FlgPlnMan"), row("FlgPlnMan"), False)
                            param(19).Campo = "CodPlnPrp"
                            param(19).Tipo = DbType.String
                            param(19).Valor = If(Not row.IsNull("CodPlnPrp"), row("CodPlnPrp"), "")
                            param(20).Campo = "DscPlnPrp"
                            param(20).Tipo = DbType.String
                            param(20).Valor = If(Not row.IsNull("DscPlnPrp"), row("DscPlnPrp"), "")
                            param(21).Campo = "TdmPlnPrp"
                            param(21).Tipo = DbType.Double
                            ' A null TdmPlnPrp is copied as 0.
                            param(21).Valor = If(Not row.IsNull("TdmPlnPrp"), row("TdmPlnPrp"), 0)
                            param(22).Campo = "TxtPlnManBR"
                            param(22).Tipo = DbType.String
                            param(22).Valor = If(Not row.IsNull("TxtPlnManBR"), row("TxtPlnManBR"), "")
                            param(23).Campo = "TxtPlnManCZ"
                            param(23).Tipo = DbType.String
                            param(23).Valor = If(Not row.IsNull("TxtPlnManCZ"), row("TxtPlnManCZ"), "")
                            param(24).Campo = "TxtPlnManEN"
                            param(24).Tipo = DbType.String
                            param(24).Valor = If(Not row.IsNull("TxtPlnManEN"), row("TxtPlnManEN"), "")
                            param(25).Campo = "TxtPlnManES"
                            param(25).Tipo = DbType.String
                            param(25).Valor = If(Not row.IsNull("TxtPlnManES"), row("TxtPlnManES"), "")
                            param(26).Campo = "TxtPlnManFR"
                            param(26).Tipo = DbType.String
                            param(26).Valor = If(Not row.IsNull("TxtPlnManFR"), row("TxtPlnManFR"), "")
                            param(27).Campo = "TxtPlnManIT"
                            param(27).Tipo = DbType.String
                            param(27).Valor = If(Not row.IsNull("TxtPlnManIT"), row("TxtPlnManIT"), "")
                            param(28).Campo = "TxtPlnManNO"
                            param(28).Tipo = DbType.String
                            param(28).Valor = If(Not row.IsNull("TxtPlnManNO"), row("TxtPlnManNO"), "")
                            param(29).Campo = "TxtPlnManPL"
                            param(29).Tipo = DbType.String
                            param(29).Valor = If(Not row.IsNull("TxtPlnManPL"), row("TxtPlnManPL"), "")
                            param(30).Campo = "TxtPlnMan"
                            param(30).Tipo = DbType.String
                            param(30).Valor = If(Not row.IsNull("TxtPlnMan"), row("TxtPlnMan"), "")
                            param(31).Campo = "TxtPlnManRO"
                            param(31).Tipo = DbType.String
                            param(31).Valor = If(Not row.IsNull("TxtPlnManRO"), row("TxtPlnManRO"), "")
                            param(32).Campo = "TxtPlnManRU"
                            param(32).Tipo = DbType.String
                            param(32).Valor = If(Not row.IsNull("TxtPlnManRU"), row("TxtPlnManRU"), "")
                            param(33).Campo = "TxtPlnManTH"
                            param(33).Tipo = DbType.String
                            param(33).Valor = If(Not row.IsNull("TxtPlnManTH"), row("TxtPlnManTH"), "")
                            param(34).Campo = "TxtPlnManVN"
                            param(34).Tipo = DbType.String
                            param(34).Valor = If(Not row.IsNull("TxtPlnManVN"), row("TxtPlnManVN"), "")
                            param(35).Campo = "ObsPlnMan"
                            param(35).Tipo = DbType.String
                            ' Observations are not copied from the source; every new task starts
                            ' with an empty ObsPlnMan.
                            param(35).Valor = ""
                            param(36).Campo = "NroPlnMan"
                            param(36).Tipo = DbType.Double
                            ' NroPlnMan is renumbered from AptPlanto rather than copied, so the
                            ' copies are numbered consecutively from 1 in the order the rows were
                            ' read.
                            param(36).Valor = AptPlanto
                            param(37).Campo = "RlzPlnMan"
                            param(37).Tipo = DbType.Boolean
                            ' Every copied task starts out not done.
                            param(37).Valor = False
                            param(38).Campo = "FlgActivo"
                            param(38).Tipo = DbType.Boolean
                            ' Unlike FlgPlnMan, a null FlgActivo defaults to True, so tasks with
                            ' no stored flag are copied as active.
                            param(38).Valor = If(Not row.IsNull("FlgActivo"), row("FlgActivo"), True)
                            param(39).Campo = "CodTipTrf"
                            param(39).Tipo = DbType.String
                            ' Every task inserted here is tagged with the fixed type "B".
                            param(39).Valor = "B"

                            If clsFuncoes.BDInserir("TarefasOts", param) Then
                                ' CInt converts the source key so it can be compared later with
                                ' CInt of the UltAptTrf column in the other tables. For example,
                                ' source task 57 copied under new key 1203 is stored as (57,
                                ' 1203).
                                TarefasFMP.Add(New PrepFMPOT With {.CodIntFMP = CInt(row("UltAptTrf")), .CodIntOT = CodIntTRFtmp})
                                ' Incremented only after a successful insert, which keeps
                                ' NroPlnMan free of gaps.
                                AptPlanto += 1
                            End If

                        End If

                    Next
                Catch ex As Exception
                    ' Shows the exception message in a modal Erro dialog and then disposes it. The
                    ' remaining task rows are skipped, but the method goes on, so later sections
                    ' see only the mappings recorded before the failure.
                    Dim emsg As New Erro With {.Produto = Produto}
                    emsg.CodErro.Text = ex.Message
                    emsg.ShowDialog()
                    emsg.Dispose()
                End Try
            End If

            ' Empties the DataSet before the Using block disposes it.
            ds.Clear()

        End Using

        '========================================
        ' GRAVAR PREVISÂO
        '========================================

        SQL = "SELECT UltAptTrf, CodTipReg, CodEspCld, NroHorPrv, CstEspCld, CodArtigo, " &
        "DscArtigo, UndArtigo, QtdArtigo, CstArtigo, CodSrvico, DscSrvico, CodForNcd, " &
        "ValAptPrv, CodConta_ " &
        "FROM PrevisaoFicha " &
        "WHERE UltAptFic = " & CodIntFMP & " " &
        "ORDER BY UltAptPrv"

        ' Forecast rows are read in UltAptPrv order and inserted in that same order.
        Using ds = clsFuncoes.BDSelect(SQL)
            If ds.Tables.Count <> 0 Then
                Try
                    For Each row As DataRow In ds.Tables(0).Rows
                        bEncontrado = False
                        If Not row.IsNull("UltAptTrf") Then
                            ' Finds the first pair whose source key matches this row's UltAptTrf.
                            ' Continuing the example, a forecast row that points to 57 is written
                            ' with 1203.
                            Dim PrepTarefa As PrepFMPOT = TarefasFMP.FirstOrDefault(Function(m) m.CodIntFMP = CInt(row("UltAptTrf")))
                            If Not PrepTarefa Is Nothing Then
                                CodIntTRFtmp = PrepTarefa.CodIntOT
                                bEncontrado = True
                            End If
                        End If
                        ' A new forecast key is requested for every row, including rows with no
                        ' task match. A result of -1 means that row is not inserted.
                        CodIntPrev = clsFuncoes.CalcularCódigoPrevisãoOT()
                        If CodIntPrev <> -1 Then
                            ReDim param(17)
                            param(0).Campo = "UltAptPrv"
                            param(0).Tipo = DbType.Double
                            param(0).Valor = CodIntPrev
                            param(1).Campo = "UltAptTrf"
                            param(1).Tipo = DbType.Double
                            ' A row whose task was not copied, or that had no task, gets an empty
                            ' value here instead of a task key.
                            param(1).Valor = If(bEncontrado, CodIntTRFtmp, "")
                            param(2).Campo = "UltAptFic"
                            param(2).Tipo = DbType.Double
                            param(2).Valor = CodIntFMP
                            param(3).Campo = "CodOrdClb"
                            param(3).Tipo = DbType.String
                            param(3).Valor = CodigoOT
                            param(4).Campo = "CodTipReg"
                            param(4).Tipo = DbType.String
                            param(4).Valor = If(Not row.IsNull("CodTipReg"), row("CodTipReg"), "")
                            param(5).Campo = "CodEspCld"
                            param(5).Tipo = DbType.String
                            param(5).Valor = If(Not row.IsNull("CodEspCld"), row("CodEspCld"), "")
                            param(6).Campo = "NroHorPrv"
                            param(6).Tipo = DbType.Double
                            ' For the numeric forecast fields, a null source value is replaced by
                            ' an empty string, not by 0.
                            param(6).Valor = If(Not row.IsNull("NroHorPrv"), row("NroHorPrv"), "")
                            param(7).Campo = "CstEspCld"
                            param(7).Tipo = DbType.Double
                            param(7).Valor = If(Not row.IsNull("CstEspCld"), row("CstEspCld"), "")
                            param(8).Campo = "CodArtigo"
                            param(8).Tipo = DbType.String
                            param(8).Valor = If(Not row.IsNull("CodArtigo"), row("CodArtigo"), "")
                            param(9).Campo = "DscArtigo"
                            param(9).Tipo = DbType.String
                            param(9).Valor = If(Not row.IsNull("DscArtigo"), row("DscArtigo"), "")
                            param(10).Campo = "UndArtigo"
                            param(10).Tipo = DbType.String
                            param(10).Valor = If(Not row.IsNull("UndArtigo"), row("UndArtigo"), "")
                            param(11).Campo = "QtdArtigo"
                            param(11).Tipo = DbType.Double
                            param(11).Valor = If(Not row.IsNull("QtdArtigo"), row("QtdArtigo"), "")
                            param(12).Campo = "CstArtigo"
                            param(12).Tipo = DbType.Double
                            param(12).Valor = If(Not row.IsNull("CstArtigo"), row("CstArtigo"), "")
                            param(13).Campo = "CodSrvico"
                            param(13).Tipo = DbType.String
                            param(13).Valor = If(Not row.IsNull("CodSrvico"), row("CodSrvico"), "")
                            param(14).Campo = "DscSrvico"
                            param(14).Tipo = DbType.String
                            param(14).Valor = If(Not row.IsNull("DscSrvico"), row("DscSrvico"), "")
                            param(15).Campo = "CodForNcd"
                            param(15).Tipo = DbType.String
                            param(15).Valor = If(Not row.IsNull("CodForNcd"), row("CodForNcd"), "")
                            param(16).Campo = "ValAptPrv"
                            param(16).Tipo = DbType.Double
                            param(16).Valor = If(Not row.IsNull("ValAptPrv"), row("ValAptPrv"), "")
                            param(17).Campo = "CodConta_"
                            param(17).Tipo = DbType.String
                            param(17).Valor = If(Not row.IsNull("CodConta_"), row("CodConta_"), "")

                            ' The insert result is ignored, so a failed row does not stop the loop
                            ' or change any state.
                            clsFuncoes.BDInserir("PrevisaoPlan", param)
                        End If
                    Next
                Catch ex As Exception
                    ' Reports the error in the same way as the task section. Forecast rows after
                    ' the failing one are not copied, and the method continues with tools.
                    Dim emsg As New Erro With {.Produto = Produto}
                    emsg.CodErro.Text = ex.Message
                    emsg.ShowDialog()
                    emsg.Dispose()
                End Try
            End If

            ' Empties the forecast DataSet before disposal.
            ds.Clear()

        End Using

        '========================================
        ' GRAVAR FERRAMENTAS
        '========================================

        SQL = "SELECT UltAptTrf, CodTipObj, QtdFermta FROM FerrFicha WHERE UltAptFic = " & CodIntFMP & " ORDER BY UltAptPrv"
        ' Tool rows are also read in UltAptPrv order. Only the task reference, object type and
        ' quantity are copied from the source.
        Using ds = clsFuncoes.BDSelect(SQL)
            If ds.Tables.Count <> 0 Then
                Try
                    For Each row As DataRow In ds.Tables(0).Rows
                        bEncontrado = False
                        If Not row.IsNull("UltAptTrf") Then
                            ' Uses the same task lookup as the forecast section. Here bEncontrado
                            ' decides between the mapped key and an empty value.
                            Dim PrepTarefa As PrepFMPOT = TarefasFMP.FirstOrDefault(Function(m) m.CodIntFMP = CInt(row("UltAptTrf")))
                            If Not PrepTarefa Is Nothing Then
                                CodIntTRFtmp = PrepTarefa.CodIntOT
                                bEncontrado = True
                            End If
                        End If
                        ' Every tool row is inserted, whether or not its task was found.
                        ReDim param(6)
                        param(0).Campo = "UltAptPrv"
                        param(0).Tipo = DbType.Double
                        ' The key is requested inline for each row, as the field is filled.
                        param(0).Valor = clsFuncoes.CalcularCódigoFerramentaOT()
                        param(1).Campo = "CodOrdClb"
                        param(1).Tipo = DbType.String
                        param(1).Valor = CodigoOT
                        param(2).Campo = "UltAptFic"
                        param(2).Tipo = DbType.Double
                        param(2).Valor = CodIntFMP
                        param(3).Campo = "UltAptTrf"
                        param(3).Tipo = DbType.Double
                        param(3).Valor = If(bEncontrado, CodIntTRFtmp, "")
                        param(4).Campo = "CodTipFer"
                        param(4).Tipo = DbType.String
                        ' Every copied tool is tagged with the fixed type "P".
                        param(4).Valor = "P"
                        param(5).Campo = "CodTipObj"
                        param(5).Tipo = DbType.String
                        param(5).Valor = If(Not row.IsNull("CodTipObj"), row("CodTipObj"), "")
                        param(6).Campo = "QtdFermta"
                        param(6).Tipo = DbType.Double
                        param(6).Valor = If(Not row.IsNull("QtdFermta"), row("QtdFermta"), "")
                        ' As with forecasts, the insert result is not checked.
                        clsFuncoes.BDInserir("FerrOT", param)
                    Next
                Catch ex As Exception
                    ' An exception ends the tool loop, shows its message, and lets the link
                    ' section still run.
                    Dim emsg As New Erro With {.Produto = Produto}
                    emsg.CodErro.Text = ex.Message
                    emsg.ShowDialog()
                    emsg.Dispose()
                End Try
            End If

            ' Empties the tool DataSet before disposal.
            ds.Clear()
        End Using

        '========================================
        ' GRAVAR LINKS
        '========================================

        SQL = "SELECT UltAptTrf, CodDocMto, URLDocMto, NomDocMto FROM LinksFichas " &
              "WHERE UltAptFic = " & CodIntFMP

        ' This query has no ORDER BY, so the links are inserted in whatever order the database
        ' returns them.
        Using ds = clsFuncoes.BDSelect(SQL)
            If ds.Tables.Count <> 0 Then
                Try
                    For Each row As DataRow In ds.Tables(0).Rows
                        bEncontrado = False
                        If Not row.IsNull("UltAptTrf") Then
                            ' Maps the link's source task to its copy in the same way as for
                            ' forecasts and tools. A link with no task, or with an uncopied task,
                            ' gets an empty value.
                            Dim PrepTarefa As PrepFMPOT = TarefasFMP.FirstOrDefault(Function(m) m.CodIntFMP = CInt(row("UltAptTrf")))
                            If Not PrepTarefa Is Nothing Then
                                CodIntTRFtmp = PrepTarefa.CodIntOT
                                bEncontrado = True
                            End If
                        End If
                        ' Eight fields. The source keys, name and URL flag are copied, and the
                        ' default-print flag and document type are fixed constants.
                        ReDim param(7)
                        param(0).Campo = "UltAptTrf"
                        param(0).Tipo = DbType.Double
                        param(0).Valor = If(bEncontrado, CodIntTRFtmp, "")
                        param(1).Campo = "UltAptFic"
                        param(1).Tipo = DbType.Double
                        param(1).Valor = CodIntFMP
                        param(2).Campo = "CodOrdClb"
                        param(2).Tipo = DbType.String
                        param(2).Valor = CodigoOT
                        param(3).Campo = "CodDocMto"
                        param(3).Tipo = DbType.String
                        param(3).Valor = If(Not row.IsNull("CodDocMto"), row("CodDocMto"), "")
                        param(4).Campo = "URLDocMto"
                        param(4).Tipo = DbType.Boolean
                        ' URLDocMto is a Boolean here, and a null value becomes False.
                        param(4).Valor = If(Not row.IsNull("URLDocMto"), row("URLDocMto"), False)
                        param(5).Campo = "NomDocMto"
                        param(5).Tipo = DbType.String
                        param(5).Valor = If(Not row.IsNull("NomDocMto"), row("NomDocMto"), "")
                        param(6).Campo = "FlgImpDef"
                        param(6).Tipo = DbType.String
                        ' Every copied link is marked "N" for FlgImpDef and "P" for CodTipDoc.
                        param(6).Valor = "N"
                        param(7).Campo = "CodTipDoc"
                        param(7).Tipo = DbType.String
                        param(7).Valor = "P"
                        ' The insert result is not checked.
                        clsFuncoes.BDInserir("LinksOts", param)
                    Next
                Catch ex As Exception
                    ' An exception ends the link loop only, and the method still moves on to the
                    ' reading points.
                    Dim emsg As New Erro With {.Produto = Produto}
                    emsg.CodErro.Text = ex.Message
                    emsg.ShowDialog()
                    emsg.Dispose()
                End Try
            End If
            ' Empties the link DataSet before disposal.
            ds.Clear()
        End Using

        '========================================
        ' GRAVAR INSPECÇÂO PONTOS DE LEITURA
        '========================================

        SQL = "SELECT CodObjeto, CodPonto_ FROM PontosFicha WHERE UltAptFic = " & CodIntFMP

        ' Reading points have no task reference. They are tied only to the order, through
        ' CodOrdClb.
        Using ds = clsFuncoes.BDSelect(SQL)
            If ds.Tables.Count <> 0 Then
                Try
                    For Each row As DataRow In ds.Tables(0).Rows
                        ' A point is copied only when both CodObjeto and CodPonto_ are non-null
                        ' and non-empty. Each AndAlso tests for null before the string comparison.
                        ' For example, CodObjeto "X" with an empty CodPonto_ is skipped.
                        If (Not row.IsNull("CodObjeto") AndAlso row("CodObjeto") <> "") And (Not row.IsNull("CodPonto_") AndAlso row("CodPonto_") <> "") Then
                            ReDim param(3)
                            param(0).Campo = "UltPonto_"
                            param(0).Tipo = DbType.Double
                            ' A reading key is requested only for rows that pass the filter above.
                            param(0).Valor = clsFuncoes.CalcularCódigoLeitura()
                            param(1).Campo = "CodOrdClb"
                            param(1).Tipo = DbType.String
                            param(1).Valor = CodigoOT
                            param(2).Campo = "CodObjeto"
                            param(2).Tipo = DbType.String
                            param(2).Valor = If(Not row.IsNull("CodObjeto"), row("CodObjeto"), "")
                            param(3).Campo = "CodPonto_"
                            param(3).Tipo = DbType.String
                            param(3).Valor = If(Not row.IsNull("CodPonto_"), row("CodPonto_"), "")
                            ' The insert result is not checked.
                            clsFuncoes.BDInserir("Leituras", param)
                        End If
                    Next
                Catch ex As Exception
                    ' An exception stops copying the remaining points and shows its message. This
                    ' is the method's last section.
                    Dim emsg As New Erro With {.Produto = Produto}
                    emsg.CodErro.Text = ex.Message
                    emsg.ShowDialog()
                    emsg.Dispose()
                End Try
            End If

            ' Empties the reading-point DataSet before the Using block disposes it.
            ds.Clear()

        End Using

    End Sub

End Class
