' Copies every active preliminary or final task from the Biblioteca library into the TarefasOts
' table for one work order, then copies those tasks' forecast lines, tools and document links into
' PrevisaoPlan, FerrOT and LinksOts. The first pass inserts the tasks and builds TrfPrepFMPOT, a
' list that maps each library UltPlnMan to the OT task number it received. The three later passes
' run only if at least one task was inserted. Each later pass reuses the same WHERE clause and
' looks up that list, so child rows attach to every OT task created from the same library entry.
' The function returns True only when at least one task row was inserted.
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared

Partial Public Class Trabalhos

    ''' <summary>
    ''' Método de verificação das tarefas Automáticas
    ''' </summary>
    ''' <param name="CodOT">Código OT</param>
    ''' <returns>Retorna Verdadeiro se existirem Tarefas Automáticas ou Falso se não existirem</returns>
    ''' <remarks>Não câlcula o previsto para medição... essa verificação é efectuada no método VerificarPrevistoMediçãoOT</remarks>
    Public Function VerificarTarefasAutomaticas(CodOT As String) As Boolean

        ' StrSql is reused for all four queries. sWhere is built once and appended to each of
        ' them, so the library filter is the same in every pass.
        Dim StrSql As String = String.Empty
        Dim sWhere As String = String.Empty

        ' Fnc carries the product setting and performs every select, insert and code calculation
        ' below.
        Dim Fnc As New Functions With {.Produto = Produto}
        ' iCntTarefaPlano is the UltAptTrf number given to the next inserted OT task. Its initial
        ' 1 is replaced at once by the value from CalcularCódigoTarefasOT.
        Dim iCntTarefaPlano As Integer = 1
        ' iCntTarefaAuto numbers NroPlnMan for final tasks, starting at 1 and advancing only after
        ' a successful insert.
        Dim iCntTarefaAuto As Integer = 1
        ' iCntTarefaPrevia numbers NroPlnMan for preliminary tasks, independently of the
        ' final-task counter, also starting at 1.
        Dim iCntTarefaPrevia As Integer = 1
        ' The mapping is built by the task pass and read by the forecast, tool and link passes. A
        ' library entry can appear twice when it produced both a preliminary and a final task.
        Dim TrfPrepFMPOT As New List(Of PrepFMPOT)


        ' prp supplies MotorBD, which selects the boolean literal syntax for the WHERE clause.
        Dim prp As New Properties With {.Produto = Produto}

        ' Set to True after the first successful task insert. It gates the three child passes and
        ' is the return value.
        Dim bAplicaTrabalho As Boolean = False

        ' The starting task number comes from Functions for this work order, and each later task
        ' takes the next integer.
        iCntTarefaPlano = Fnc.CalcularCódigoTarefasOT(CodOT)

        'verifica o motor de BDs para tratamento de datas
        If prp.MotorBD = "JET" Then
            ' Access/JET compares boolean columns with True. If MotorBD is neither "JET" nor
            ' "SQL", sWhere stays empty and every query runs without a filter.
            sWhere = "WHERE Biblioteca.FlgActivo = True AND (Biblioteca.TrfPrevia = True OR Biblioteca.TrfFinal = True) "
        ElseIf prp.MotorBD = "SQL" Then
            ' SQL Server bit columns compare with 1 instead of True.
            sWhere = "WHERE Biblioteca.FlgActivo = 1 AND (Biblioteca.TrfPrevia = 1 OR Biblioteca.TrfFinal = 1) "
        End If

        '3.4.6 - adicionado o campo TdmPlnMan na query abaixo, para aplicação do tempo preparação nas tarefas da OT

        'actividades
        StrSql = "SELECT UltPlnMan, CodPlnMan, DscPlnMan, DscPlnManBR, DscPlnManCZ, DscPlnManEN, DscPlnManES, DscPlnManFR, DscPlnManIT, DscPlnManNO, DscPlnManPL, DscPlnManRO, DscPlnManRU, DscPlnManTH, DscPlnManVN, TdmPlnMan, TxtPlnMan, TxtPlnManBR, TxtPlnManCZ, TxtPlnManEN, TxtPlnManES, TxtPlnManFR, TxtPlnManIT, TxtPlnManNO, TxtPlnManPL, TxtPlnManRO, TxtPlnManRU, TxtPlnManTH, TxtPlnManVN, TrfPrevia, TrfFinal FROM Biblioteca " & sWhere & "ORDER BY CodPlnMan"

        ' The DataSet is disposed at the end of the Using block, after being cleared.
        Using dts As DataSet = Fnc.BDSelect(StrSql)

            ' With no result table, nothing is inserted, bAplicaTrabalho stays False, and the
            ' function returns False.
            If dts.Tables.Count <> 0 Then

                ' Any exception ends the task loop with no report. Rows already inserted stay in
                ' place, and the function continues with the current bAplicaTrabalho value.
                Try
                    For Each dtr As DataRow In dts.Tables(0).Rows

                        ' Library rows without UltPlnMan are skipped, because that key is the only
                        ' link the later passes use to find child rows.
                        If dtr.IsNull("UltPlnMan") = False Then

                            ' The mapping entry is added before the insert, using the task number
                            ' the insert is about to use. It is removed again further down if the
                            ' insert fails, so the list only maps tasks that really exist.
                            TrfPrepFMPOT.Add(New PrepFMPOT With {.CodIntFMP = dtr("UltPlnMan"), .CodIntOT = iCntTarefaPlano})

                            ' Params(39) declares 40 elements, indices 0 to 39, one per TarefasOts
                            ' column set below.
                            Dim Params(39) As Functions.Param
                            ' UltAptTrf receives the current task number, for example 5 when
                            ' CalcularCódigoTarefasOT returned 5 for the first row.
                            Params(0).Campo = "UltAptTrf"
                            Params(0).Tipo = DbType.Double
                            Params(0).Valor = iCntTarefaPlano

                            Params(1).Campo = "CodOrdClb"
                            Params(1).Tipo = DbType.String
                            Params(1).Valor = CodOT
                            'externo da OT - B - Serviço (Previsto)
                            Params(2).Campo = "CodTipTrf"
                            ' CodTipTrf is decided by the library flags. When both flags are set,
                            ' the preliminary type wins here and the final type is inserted as a
                            ' second row later.
                            Params(2).Tipo = DbType.String

                            If dtr.IsNull("TrfPrevia") = False AndAlso dtr.Item("TrfPrevia") Then

                                ' Preliminary tasks get type "A".
                                Params(2).Valor = "A"
                                'interno da OT - C - Serviço
                            ElseIf dtr.IsNull("TrfFinal") = False AndAlso dtr.Item("TrfFinal") Then

                                ' Final tasks get type "C". If neither flag is True, Valor is left
                                ' unassigned for this index.
                                Params(2).Valor = "C"
                            End If

                            'externo da OT - B - Serviço (Previsto)
                            Params(3).Campo = "CodTipPrp"
                            Params(3).Tipo = DbType.String
                            ' CodTipPrp is always "B" for tasks created here.
                            Params(3).Valor = "B"

                            Params(4).Campo = "CodPlnMan"
                            Params(4).Tipo = DbType.String
                            ' Null library text fields are stored as empty strings. The same
                            ' pattern repeats for every description and text column.
                            Params(4).Valor = If(dtr.IsNull("CodPlnMan") = False, dtr.Item("CodPlnMan"), "")

                            Params(5).Campo = "DscPlnManBR"
                            Params(5).Tipo = DbType.String
                            ' The language-suffixed description columns are copied one to one. The
                            ' unsuffixed DscPlnMan goes in index 13, between PL and RO.
                            Params(5).Valor = If(dtr.IsNull("DscPlnManBR") = False, dtr.Item("DscPlnManBR"), "")

                            Params(6).Campo = "DscPlnManCZ"
                            Params(6).Tipo = DbType.String
                            Params(6).Valor = If(dtr.IsNull("DscPlnManCZ") = False, dtr.Item("DscPlnManCZ"), "")

                            Params(7).Campo = "DscPlnManEN"
                            Params(7).Tipo = DbType.String
                            Params(7).Valor = If(dtr.IsNull("DscPlnManEN") = False, dtr.Item("DscPlnManEN"), "")

                            Params(8).Campo = "DscPlnManES"
                            Params(8).Tipo = DbType.String
                            Params(8).Valor = If(dtr.IsNull("DscPlnManES") = False, dtr.Item("DscPlnManES"), "")

                            Params(9).Campo = "DscPlnManFR"
                            Params(9).Tipo = DbType.String
                            Params(9).Valor = If(dtr.IsNull("DscPlnManFR") = False, dtr.Item("DscPlnManFR"), "")

                            Params(10).Campo = "DscPlnManIT"
                            Params(10).Tipo = DbType.String
                            Params(10).Valor = If(dtr.IsNull("DscPlnManIT") = False, dtr.Item("DscPlnManIT"), "")

                            Params(11).Campo = "DscPlnManNO"
                            Params(11).Tipo = DbType.String
                            Params(11).Valor = If(dtr.IsNull("DscPlnManNO") = False, dtr.Item("DscPlnManNO"), "")

                            Params(12).Campo = "DscPlnManPL"
                            Params(12).Tipo = DbType.String
                            Params(12).Valor = If(dtr.IsNull("DscPlnManPL") = False, dtr.Item("DscPlnManPL"), "")

                            Params(13).Campo = "DscPlnMan"
                            Params(13).Tipo = DbType.String
                            Params(13).Valor = If(dtr.IsNull("DscPlnMan") = False, dtr.Item("DscPlnMan"), "")

                            Params(14).Campo = "DscPlnManRO"
                            Params(14).Tipo = DbType.String
                            Params(14).Valor = If(dtr.IsNull("DscPlnManRO") = False, dtr.Item("DscPlnManRO"), "")

                            Params(15).Campo = "DscPlnManRU"
                            Params(15).Tipo = DbType.String
                            Params(15).Valor = If(dtr.IsNull("DscPlnManRU") = False, dtr.Item("DscPlnManRU"), "")

                            Params(16).Campo = "DscPlnManTH"
                            Params(16).Tipo = DbType.String
                            Params(16).Valor = If(dtr.IsNull("DscPlnManTH") = False, dtr.Item("DscPlnManTH"), "")

                            Params(17).Campo = "DscPlnManVN"
                            Params(17).Tipo = DbType.String
                            Params(17).Valor = If(dtr.IsNull("DscPlnManVN") = False, dtr.Item("DscPlnManVN"), "")

                            Params(18).Campo = "FlgPlnMan"
                            Params(18).Tipo = DbType.Boolean
                            ' New OT tasks start with FlgPlnMan False and FlgActivo True.
                            Params(18).Valor = False

                            Params(19).Campo = "FlgActivo"
                            Params(19).Tipo = DbType.Boolean
                            Params(19).Valor = True

                            Params(20).Campo = "CodPlnPrp"
                            Params(20).Tipo = DbType.String
                            ' The preparation plan code and description are blank for automatic
                            ' tasks.
                            Params(20).Valor = ""

                            Params(21).Campo = "DscPlnPrp"
                            Params(21).Tipo = DbType.String
                            Params(21).Valor = ""

                            'Adicionar o tempo de preparação ao inserir as tarefas automáticas para a aplicação do trabalho
                            Params(22).Campo = "TdmPlnPrp"
                            Params(22).Tipo = DbType.Double
                            ' The preparation time comes from the library's TdmPlnMan and falls
                            ' back to 0 when null.
                            Params(22).Valor = If(dtr.IsNull("TdmPlnMan") = False, dtr.Item("TdmPlnMan"), 0)

                            Params(23).Campo = "TxtPlnManBR"
                            Params(23).Tipo = DbType.String
                            ' The TxtPlnMan columns follow the same order as the descriptions,
                            ' with the unsuffixed TxtPlnMan at index 31.
                            Params(23).Valor = If(dtr.IsNull("TxtPlnManBR") = False, dtr.Item("TxtPlnManBR"), "")

                            Params(24).Campo = "TxtPlnManCZ"
                            Params(24).Tipo = DbType.String
                            Params(24).Valor = If(dtr.IsNull("TxtPlnManCZ") = False, dtr.Item("TxtPlnManCZ"), "")

                            Params(25).Campo = "TxtPlnManEN"
                            Params(25).Tipo = DbType.String
                            Params(25).Valor = If(dtr.IsNull("TxtPlnManEN") = False, dtr.Item("TxtPlnManEN"), "")

                            Params(26).Campo = "TxtPlnManES"
                            Params(26).Tipo = DbType.String
                            Params(26).Valor = If(dtr.IsNull("TxtPlnManES") = False, dtr.Item("TxtPlnManES"), "")

                            Params(27).Campo = "TxtPlnManFR"
                            Params(27).Tipo = DbType.String
                            Params(27).Valor = If(dtr.IsNull("TxtPlnManFR") = False, dtr.Item("TxtPlnManFR"), "")

                            Params(28).Campo = "TxtPlnManIT"
                            Params(28).Tipo = DbType.String
                            Params(28).Valor = If(dtr.IsNull("TxtPlnManIT") = False, dtr.Item("TxtPlnManIT"), "")

                            Params(29).Campo = "TxtPlnManNO"
                            Params(29).Tipo = DbType.String
                            Params(29).Valor = If(dtr.IsNull("TxtPlnManNO") = False, dtr.Item("TxtPlnManNO"), "")

                            Params(30).Campo = "TxtPlnManPL"
                            Params(30).Tipo = DbType.String
                            Params(30).Valor = If(dtr.IsNull("TxtPlnManPL") = False, dtr.Item("TxtPlnManPL"), "")

                            Params(31).Campo = "TxtPlnMan"
                            Params(31).Tipo = DbType.String
                            Params(31).Valor = If(dtr.IsNull("TxtPlnMan") = False, dtr.Item("TxtPlnMan"), "")

                            Params(32).Campo = "TxtPlnManRO"
                            Params(32).Tipo = DbType.String
                            Params(32).Valor = If(dtr.IsNull("TxtPlnManRO") = False, dtr.Item("TxtPlnManRO"), "")

                            Params(33).Campo = "TxtPlnManRU"
                            Params(33).Tipo = DbType.String
                            Params(33).Valor = If(dtr.IsNull("TxtPlnManRU") = False, dtr.Item("TxtPlnManRU"), "")

                            Params(34).Campo = "TxtPlnManTH"
                            Params(34).Tipo = DbType.String
                            Params(34).Valor = If(dtr.IsNull("TxtPlnManTH") = False, dtr.Item("TxtPlnManTH"), "")

                            Params(35).Campo = "TxtPlnManVN"
                            Params(35).Tipo = DbType.String
                            Params(35).Valor = If(dtr.IsNull("TxtPlnManVN") = False, dtr.Item("TxtPlnManVN"), "")

                            Params(36).Campo = "ObsPlnMan"
                            Params(36).Tipo = DbType.String
                            ' ObsPlnMan is always inserted empty.
                            Params(36).Valor = ""

                            Params(37).Campo = "NroPlnMan"
                            ' NroPlnMan numbers the tasks inside each category, not across the
                            ' whole work order.
                            Params(37).Tipo = DbType.Double

                            'BUILD 7.0.1.0 - definir NroPlnMan com uma sequência de tarefas interna
                            If dtr.IsNull("TrfPrevia") = False AndAlso dtr.Item("TrfPrevia") Then

                                ' A preliminary task takes the next preliminary number. For
                                ' example, the first two preliminary tasks get 1 and 2 even if
                                ' final tasks lie between them in CodPlnMan order.
                                Params(37).Valor = iCntTarefaPrevia
                                'interno da OT - C - Serviço
                            ElseIf dtr.IsNull("TrfFinal") = False AndAlso dtr.Item("TrfFinal") Then

                                ' A final task takes the next final number, counted separately
                                ' from the preliminary sequence.
                                Params(37).Valor = iCntTarefaAuto

                            End If


                            Params(38).Campo = "RlzPlnMan"
                            Params(38).Tipo = DbType.Boolean
                            ' RlzPlnMan and ResPlnMan start as False on every inserted task.
                            Params(38).Valor = False

                            Params(39).Campo = "ResPlnMan"
                            Params(39).Tipo = DbType.Boolean
                            Params(39).Valor = False

                            ' The counters advance only when BDInserir reports success, so a
                            ' failed insert does not leave a gap in UltAptTrf or NroPlnMan.
                            If Fnc.BDInserir("TarefasOts", Params) = True Then
                                iCntTarefaPlano += 1

                                If dtr.IsNull("TrfPrevia") = False AndAlso dtr.Item("TrfPrevia") Then
                                    ' Only the counter of the category just inserted advances,
                                    ' using the same flag precedence as CodTipTrf.
                                    iCntTarefaPrevia += 1
                                    'interno da OT - C - Serviço
                                ElseIf dtr.IsNull("TrfFinal") = False AndAlso dtr.Item("TrfFinal") Then
                                    iCntTarefaAuto += 1
                                End If

                                ' apenas entra no caso da tarefa ter aplicação em ambos - Externo da OT e Interno da OT - Serviço (previsto) e (Realizado)
                                If dtr.IsNull("TrfPrevia") = False AndAlso dtr.Item("TrfPrevia") AndAlso dtr.IsNull("TrfFinal") = False AndAlso dtr.Item("TrfFinal") Then

                                    ' A second mapping entry with the same CodIntFMP is added for
                                    ' the final copy. Example: a row with both flags, first number
                                    ' 5 and both category counters at 1, becomes task 5 ("A",
                                    ' NroPlnMan 1) and task 6 ("C", NroPlnMan 1), and ends with
                                    ' the counters at 7, 2 and 2.
                                    TrfPrepFMPOT.Add(New PrepFMPOT With {.CodIntFMP = dtr("UltPlnMan"), .CodIntOT = iCntTarefaPlano})

                                    ' The same Params array is reused, so only UltAptTrf,
                                    ' CodTipTrf and NroPlnMan differ from the preliminary row.
                                    ' Every text and flag column is identical.
                                    Params(0).Valor = iCntTarefaPlano

                                    'interno da OT - C - Serviço
                                    Params(2).Valor = "C"

                                    Params(37).Valor = iCntTarefaAuto
                                    If Fnc.BDInserir("TarefasOts", Params) = True Then
                                        iCntTarefaPlano += 1
                                        iCntTarefaAuto += 1
                                    Else
                                        ' If the final copy fails, only its own mapping entry is
                                        ' dropped. The preliminary task and its entry remain.
                                        TrfPrepFMPOT.RemoveAt(TrfPrepFMPOT.Count - 1)
                                    End If

                                End If


                                ' Set after the first insert succeeds, whether or not a second
                                ' final copy succeeded.
                                bAplicaTrabalho = True

                            Else
                                ' When the first insert fails, the entry added before it is
                                ' removed, and no counter moves.
                                TrfPrepFMPOT.RemoveAt(TrfPrepFMPOT.Count - 1)
                            End If
                        End If

                    Next
                Catch ex As Exception

                End Try
            End If
            dts.Clear()
        End Using


        ' The child passes need at least one created task, because they attach rows only through
        ' the mapping list.
        If bAplicaTrabalho Then

            'previsao
            StrSql = "SELECT PrevisaoBiblio.UltPlnMan, PrevisaoBiblio.CodTipReg, PrevisaoBiblio.CodEspCld, PrevisaoBiblio.NroHorPrv, PrevisaoBiblio.CstEspCld, PrevisaoBiblio.CodArtigo, MestreArtigos.DscArtigo, PrevisaoBiblio.CstArtigo, PrevisaoBiblio.QtdArtigo, MestreArtigos.UndArtigo, PrevisaoBiblio.CodSrvico, PrevisaoBiblio.CodForNcd, PrevisaoBiblio.DscSrvico, PrevisaoBiblio.ValAptPrv, PrevisaoBiblio.CodConta_ FROM ((PrevisaoBiblio LEFT JOIN Biblioteca ON PrevisaoBiblio.UltPlnMan = Biblioteca.UltPlnMan) LEFT JOIN MestreArtigos ON PrevisaoBiblio.CodArtigo = MestreArtigos.CodArtigo) " & sWhere & "ORDER BY Biblioteca.CodPlnMan"

            ' In the forecast pass, the Biblioteca filter in sWhere applies to LEFT JOIN columns,
            ' so forecast rows whose library entry is missing or inactive are dropped, as in the
            ' task pass.
            Using dts As DataSet = Fnc.BDSelect(StrSql)

                If dts.Tables.Count <> 0 Then

                    Try
                        For Each dtr As DataRow In dts.Tables(0).Rows

                            If dtr.IsNull("UltPlnMan") = False Then
                                ' This lookup only checks that the library entry produced at least
                                ' one OT task. The loop below then visits every matching entry.
                                Dim TarefaOTPrevisao As PrepFMPOT = (From d As PrepFMPOT In TrfPrepFMPOT Where d.CodIntFMP = dtr("UltPlnMan")).FirstOrDefault()
                                If Not TarefaOTPrevisao Is Nothing Then

                                    ' Only register types H, M and O, in any letter case, are
                                    ' copied. Forecast rows of any other type are skipped.
                                    If dtr.IsNull("CodTipReg") = False AndAlso (dtr.Item("CodTipReg").ToString.ToUpper = "H" Or dtr.Item("CodTipReg").ToString.ToUpper = "M" Or dtr.Item("CodTipReg").ToString.ToUpper = "O") Then

                                        ' Each forecast line is inserted once per OT task created
                                        ' from its library entry. An entry that became tasks 5 and
                                        ' 6 gives two PrevisaoPlan rows with UltAptTrf 5 and 6.
                                        For Each item As PrepFMPOT In (From p As PrepFMPOT In TrfPrepFMPOT Where p.CodIntFMP = dtr("UltPlnMan"))

                                            Dim Params(16) As Functions.Param

                                            Params(0).Campo = "UltAptPrv"
                                            Params(0).Tipo = DbType.Double
                                            ' CalcularCódigoPrevisãoOT is called separately for
                                            ' each inserted row, before that row's insert.
                                            Params(0).Valor = Fnc.CalcularCódigoPrevisãoOT()

                                            Params(1).Campo = "UltAptTrf"
                                            Params(1).Tipo = DbType.Double
                                            Params(1).Valor = item.CodIntOT

                                            Params(2).Campo = "CodOrdClb"
                                            Params(2).Tipo = DbType.String
                                            Params(2).Valor = CodOT

                                            Params(3).Campo = "CodTipReg"
                                            Params(3).Tipo = DbType.String
                                            ' The stored register type is the uppercased value
                                            ' that passed the filter above.
                                            Params(3).Valor = dtr.Item("CodTipReg").ToString.ToUpper

                                            Params(4).Campo = "CodEspCld"
                                            Params(4).Tipo = DbType.String
                                            Params(4).Valor = If(dtr.IsNull("CodEspCld") = False, dtr.Item("CodEspCld"), "")

                                            Params(5).Campo = "NroHorPrv"
                                            Params(5).Tipo = DbType.Double
                                            Params(5).Valor = If(dtr.IsNull("NroHorPrv") = False, dtr.Item("NroHorPrv"), "")

                                            Params(6).Campo = "CstEspCld"
                                            Params(6).Tipo = DbType.Double
                                            Params(6).Valor = If(dtr.IsNull("CstEspCld") = False, dtr.Item("CstEspCld"), "")

                                            Params(7).Campo = "CodArtigo"
                                            Params(7).Tipo = DbType.String
                                            Params(7).Valor = If(dtr.IsNull("CodArtigo") = False, dtr.Item("CodArtigo"), "")

                                            Params(8).Campo = "DscArtigo"
                                            Params(8).Tipo = DbType.String
                                            ' DscArtigo and UndArtigo come from MestreArtigos
                                            ' through the LEFT JOIN, so they are empty strings
                                            ' when the article code has no master record.
                                            Params(8).Valor = If(dtr.IsNull("DscArtigo") = False, dtr.Item("DscArtigo"), "")

                                            Params(9).Campo = "UndArtigo"
                                            Params(9).Tipo = DbType.String
                                            Params(9).Valor = If(dtr.IsNull("UndArtigo") = False, dtr.Item("UndArtigo"), "")

                                            Params(10).Campo = "QtdArtigo"
                                            Params(10).Tipo = DbType.Double
                                            Params(10).Valor = If(dtr.IsNull("QtdArtigo") = False, dtr.Item("QtdArtigo"), "")

                                            Params(11).Campo = "CstArtigo"
                                            Params(11).Tipo = DbType.Double
                                            Params(11).Valor = If(dtr.IsNull("CstArtigo") = False, dtr.Item("CstArtigo"), "")

                                            Params(12).Campo = "CodSrvico"
                                            Params(12).Tipo = DbType.String
                                            Params(12).Valor = If(dtr.IsNull("CodSrvico") = False, dtr.Item("CodSrvico"), "")

                                            Params(13).Campo = "DscSrvico"
                                            Params(13).Tipo = DbType.String
                                            Params(13).Valor = If(dtr.IsNull("DscSrvico") = False, dtr.Item("DscSrvico"), "")

                                            Params(14).Campo = "CodForNcd"
                                            Params(14).Tipo = DbType.String
                                            Params(14).Valor = If(dtr.IsNull("CodForNcd") = False, dtr.Item("CodForNcd"), "")

                                            Params(15).Campo = "ValAptPrv"
                                            Params(15).Tipo = DbType.Double
                                            Params(15).Valor = If(dtr.IsNull("ValAptPrv") = False, dtr.Item("ValAptPrv"), "")

                                            Params(16).Campo = "CodConta_"
                                            Params(16).Tipo = DbType.String
                                            Params(16).Valor = If(dtr.IsNull("CodConta_") = False, dtr.Item("CodConta_"), "")

                                            ' The result of BDInserir is not checked, so a failed
                                            ' forecast insert neither stops the loop nor changes
                                            ' the return value.
                                            Fnc.BDInserir("PrevisaoPlan", Params)

                                        Next
                                    End If
                                End If
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If

                ' Exceptions in the forecast pass end only that pass. The tool and link passes
                ' still run.
                dts.Clear()
            End Using

            'ferramentas
            StrSql = "SELECT FerrBiblio.UltPlnMan, FerrBiblio.CodTipObj, FerrBiblio.QtdFermta " &
                     " FROM (FerrBiblio LEFT JOIN Biblioteca ON FerrBiblio.UltPlnMan = Biblioteca.UltPlnMan) " &
                     sWhere & "ORDER BY Biblioteca.CodPlnMan"

            ' The tool pass follows the same lookup and fan-out pattern as the forecast pass, with
            ' FerrBiblio as the source.
            Using dts As DataSet = Fnc.BDSelect(StrSql)

                If dts.Tables.Count <> 0 Then
                    Try
                        For Each dtr As DataRow In dts.Tables(0).Rows

                            If dtr.IsNull("UltPlnMan") = False Then
                                ' The lookup confirms that at least one OT task exists for this
                                ' library entry before any tool is copied.
                                Dim TarefaOT As PrepFMPOT = (From d As PrepFMPOT In TrfPrepFMPOT Where d.CodIntFMP = dtr("UltPlnMan")).FirstOrDefault()
                                If Not TarefaOT Is Nothing Then

                                    ' A tool row is copied only when it has a non-empty CodTipObj
                                    ' and a non-null quantity.
                                    If dtr.IsNull("CodTipObj") = False AndAlso dtr.Item("CodTipObj") <> "" AndAlso dtr.IsNull("QtdFermta") = False Then

                                        For Each item As PrepFMPOT In (From p As PrepFMPOT In TrfPrepFMPOT Where p.CodIntFMP = dtr("UltPlnMan"))

                                            Dim Params(5) As Functions.Param
                                            Params(0).Campo = "UltAptPrv"
                                            Params(0).Tipo = DbType.Double
                                            ' A fresh code from CalcularCódigoFerramentaOT is
                                            ' requested for each FerrOT row, including the
                                            ' duplicate rows for a library entry with two tasks.
                                            Params(0).Valor = Fnc.CalcularCódigoFerramentaOT()

                                            Params(1).Campo = "CodOrdClb"
                                            Params(1).Tipo = DbType.String
                                            Params(1).Valor = CodOT

                                            Params(2).Campo = "UltAptTrf"
                                            Params(2).Tipo = DbType.Double
                                            Params(2).Valor = item.CodIntOT

                                            Params(3).Campo = "CodTipFer"
                                            Params(3).Tipo = DbType.String
                                            ' CodTipFer is always "P" for tools copied here.
                                            Params(3).Valor = "P"

                                            Params(4).Campo = "CodTipObj"
                                            Params(4).Tipo = DbType.String
                                            Params(4).Valor = dtr.Item("CodTipObj")

                                            Params(5).Campo = "QtdFermta"
                                            Params(5).Tipo = DbType.Double
                                            Params(5).Valor = dtr.Item("QtdFermta")

                                            ' The insert result is not checked, so the loop
                                            ' continues with the next task or row either way.
                                            Fnc.BDInserir("FerrOT", Params)

                                        Next
                                    End If
                                End If
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If
                ' Exceptions in the tool pass end only that pass. The link pass still runs.
                dts.Clear()
            End Using

            'links / documentos uteis
            StrSql = "SELECT LinksBiblio.UltPlnMan, LinksBiblio.CodDocMto, LinksBiblio.URLDocMto, LinksBiblio.NomDocMto FROM (LinksBiblio LEFT JOIN Biblioteca ON LinksBiblio.UltPlnMan = Biblioteca.UltPlnMan) " & sWhere & "ORDER BY Biblioteca.CodPlnMan"

            ' The link pass copies LinksBiblio rows with the same Biblioteca filter and task
            ' fan-out as the other child passes.
            Using dts As DataSet = Fnc.BDSelect(StrSql)

                If dts.Tables.Count <> 0 Then
                    Try
                        For Each dtr As DataRow In dts.Tables(0).Rows

                            If dtr.IsNull("UltPlnMan") = False Then
                                ' The lookup confirms that at least one OT task exists for this
                                ' library entry before any link is copied.
                                Dim TarefaOT As PrepFMPOT = (From d As PrepFMPOT In TrfPrepFMPOT Where d.CodIntFMP = dtr("UltPlnMan")).FirstOrDefault()
                                If Not TarefaOT Is Nothing Then

                                    ' A link is copied only when it has a non-empty document name.
                                    ' CodDocMto may be empty.
                                    If dtr.IsNull("NomDocMto") = False AndAlso dtr.Item("NomDocMto") <> "" Then

                                        For Each item As PrepFMPOT In (From p As PrepFMPOT In TrfPrepFMPOT Where p.CodIntFMP = dtr("UltPlnMan"))

                                            Dim Params(6) As Functions.Param
                                            Params(0).Campo = "UltAptTrf"
                                            Params(0).Tipo = DbType.Double
                                            ' Each link is attached to every OT task mapped to its
                                            ' library entry.
                                            Params(0).Valor = item.CodIntOT

                                            Params(1).Campo = "CodOrdClb"
                                            Params(1).Tipo = DbType.String
                                            Params(1).Valor = CodOT

                                            Params(2).Campo = "CodDocMto"
                                            Params(2).Tipo = DbType.String
                                            Params(2).Valor = If(dtr.IsNull("CodDocMto") = False, dtr.Item("CodDocMto"), "")

                                            Params(3).Campo = "URLDocMto"
                                            Params(3).Tipo = DbType.Boolean
                                            ' URLDocMto is stored as a boolean flag and defaults
                                            ' to False when the library value is null.
                                            Params(3).Valor = If(dtr.IsNull("URLDocMto") = False, dtr.Item("URLDocMto"), False)

                                            Params(4).Campo = "NomDocMto"
                                            Params(4).Tipo = DbType.String
                                            Params(4).Valor = dtr.Item("NomDocMto")

                                            Params(5).Campo = "FlgImpDef"
                                            Params(5).Tipo = DbType.String
                                            ' FlgImpDef is always "N" and CodTipDoc is always "P"
                                            ' for links created here.
                                            Params(5).Valor = "N"
                                            'tarefa OK
                                            Params(6).Campo = "CodTipDoc"
                                            Params(6).Tipo = DbType.String
                                            Params(6).Valor = "P"
                                            ' The insert result is ignored, as in the forecast and
                                            ' tool passes.
                                            Fnc.BDInserir("LinksOts", Params)

                                        Next
                                    End If
                                End If
                            End If
                        Next

                    Catch ex As Exception

                    End Try
                End If

                ' The DataSet is cleared before the Using block disposes it, as in the other three
                ' passes.
                dts.Clear()
            End Using

        End If

        ' The return value reflects only the task inserts. Failures in the forecast, tool or link
        ' passes do not change it.
        Return bAplicaTrabalho
    End Function


End Class
