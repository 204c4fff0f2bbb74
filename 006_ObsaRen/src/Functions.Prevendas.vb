' Copies a ficha's planning data into every Calibra row in state 'PR' that is linked to it, then
' brings each row's time and planned end date in line with the copied tasks. For each such row,
' the method first deletes the rows it copied earlier for this ficha from TarefasOts,
' PrevisaoPlan, FerrOT, LinksOts and Leituras. It then inserts fresh rows with INSERT ... SELECT
' statements that read TarefasFicha, PrevisaoFicha, FerrFicha, LinksFichas and PontosFicha.
' TarefasOts is filled first, because the later statements join it on CodPlnMan or CodPlnPrp to
' turn the ficha's task numbers into the numbers those tasks received in TarefasOts. New key
' numbers continue from the highest value already stored: per CodOrdClb for tasks, and across the
' whole table for the other tables. The SQL text is written in either a JET or a SQL dialect,
' chosen by MotorBD, and all database work goes through the class's BDSelect, BDDelete, BDInserir
' and BDActualizar helpers.
Partial Public Class Functions

#Region "Prevendas"

    ''' <summary>
    ''' CodIntFicha is concatenated as a number into every statement and matched against UltAptFic.
    ''' It selects both the Calibra rows to refresh and the ficha rows to copy. CodFuncionario is
    ''' used only for the change stamp written at the end of each row's work. The method returns
    ''' nothing and does not rethrow. A failure is shown to the user in a dialog and the method then
    ''' returns normally.
    ''' </summary>
    Public Sub ActualizarOTFMP(ByVal CodIntFicha As Integer, _
                               ByVal CodFuncionario As String)

        ' These three strings are reused for every statement in the loop. Each one is overwritten
        ' right before BDSelect, BDDelete or BDInserir runs it, so no value carries over on
        ' purpose from one step to the next.
        Dim SQLInsert, SQLDelete, SQLSelect As String

        ' MotorBD on this Properties instance decides which SQL dialect each insert is built in.
        ' The JET branches use IIF(x IS NULL, 0, x) and the literal False. The SQL branches use
        ' ISNULL(x, 0) and the literal 0. Apart from that, each pair of branches is written to
        ' produce the same rows.
        Dim PR As New Properties With {.Produto = Produto}
        ' Holds the time written to Calibra.Tempo_Clb. It is reset for each Calibra row before
        ' that row's time is worked out.
        Dim TempoFic As Double = 0

        'Actualizar conversão de OF para OT
        SQLSelect = "SELECT Calibra.CodOrdClb, Calibra.Tempo_Clb, Calibra.FlgDatClb, Calibra.DatProClb, Calibra.DatPrfClb" & _
                    ", Fichas.Tempo_Fic FROM (Calibra LEFT JOIN Fichas ON Calibra.CodFicha_ = Fichas.CodFicha_ AND Calibra.CodObjeto = Fichas.CodObjeto)" & _
                    " WHERE Calibra.StaOrdClb = 'PR' AND Fichas.UltAptFic = " & CodIntFicha
        ' The WHERE test on Fichas.UltAptFic drops any Calibra row for which the LEFT JOIN found
        ' no Fichas match, because a null never equals the number. In effect, only 'PR' rows whose
        ' Fichas entry, matched on both CodFicha_ and CodObjeto, carries this CodIntFicha are
        ' refreshed. Tempo_Fic comes along so that the ficha's own time is available later.
        Using Ots As DataSet = Me.BDSelect(SQLSelect)

            ' If BDSelect returned a DataSet with no table, nothing is refreshed and no dialog is
            ' shown.
            If Ots.Tables.Count <> 0 Then

                ' Any exception ends the loop and is shown in the error dialog. Orders after the
                ' failing one are left as they were, and statements already run for the failing
                ' order are not undone by this method.
                Try

                    ' Each Calibra row is processed in full (tasks, forecasts, tools, links,
                    ' readings, time, stamp) before the next one starts. Later rows therefore see
                    ' the numbers that earlier rows have already added to the shared tables.
                    For Each Linha As DataRow In Ots.Tables(0).Rows

                        ' Rows with a null or empty CodOrdClb are skipped entirely, since every
                        ' statement below is keyed on that code.
                        If Not Linha.IsNull("CodOrdClb") AndAlso Linha("CodOrdClb") <> "" Then

                            'Tarefas Planeadas
                            SQLDelete = "DELETE FROM TarefasOts" & _
                                        " WHERE CodOrdClb = '" & _
                                        FixString(Linha("CodOrdClb")) & "'" & _
                                        " AND UltAptFic = " & CodIntFicha
                            ' The delete removes only rows that came from this ficha for this
                            ' CodOrdClb. Running the method again replaces those rows instead of
                            ' duplicating them. Tasks copied from other fichas stay in place, and
                            ' they set the offset used by the numbering below.
                            BDDelete(SQLDelete)

                            If PR.MotorBD = "JET" Then
                                ' Task numbers are shifted past whatever the order still holds
                                ' once the delete has run. Example: suppose the order keeps tasks
                                ' from another ficha with UltAptTrf up to 3 and NroPlnMan up to
                                ' 30, and this ficha has tasks 1 and 2 with NroPlnMan 10 and 20.
                                ' They are stored as UltAptTrf 4 and 5 with NroPlnMan 40 and 50.
                                ' If the order has no tasks left, the offsets are 0 and the
                                ' ficha's numbers are copied unchanged. Descriptions come from
                                ' Biblioteca through a LEFT JOIN on CodPlnMan, so they are null
                                ' when no Biblioteca entry matches. RlzPlnMan starts false and
                                ' CodTipTrf is 'B'.
                                SQLInsert = "INSERT INTO TarefasOts (UltAptTrf, UltAptFic, CodOrdClb, CodTipPrp, CodPlnMan" & _
                                            ", DscPlnMan, DscPlnManBA, DscPlnManBR, DscPlnManCN, DscPlnManCZ, DscPlnManDE" & _
                                            ", DscPlnManEN, DscPlnManES, DscPlnManFR, DscPlnManHR, DscPlnManHU, DscPlnManIT" & _
                                            ", DscPlnManNL, DscPlnManNO, DscPlnManPL, DscPlnManRO, DscPlnManRU, DscPlnManSA" & _
                                            ", DscPlnManSR, DscPlnManTH, DscPlnManVN, FlgPlnMan, FlgActivo, CodPlnPrp" & _
                                            ", DscPlnPrp, TdmPlnPrp, TxtPlnMan, TxtPlnManBA, TxtPlnManBR, TxtPlnManCN" & _
                                            ", TxtPlnManCZ, TxtPlnManDE, TxtPlnManEN, TxtPlnManES, TxtPlnManFR, TxtPlnManHR" & _
                                            ", TxtPlnManHU, TxtPlnManIT, TxtPlnManNL, TxtPlnManNO, TxtPlnManPL, TxtPlnManRO" & _
                                            ", TxtPlnManRU, TxtPlnManSA, TxtPlnManSR, TxtPlnManTH, TxtPlnManVN, NroPlnMan" & _
                                            ", RlzPlnMan, CodTipTrf)" & _
                                            " SELECT IIF((SELECT TOP 1 UltAptTrf FROM TarefasOts WHERE CodOrdClb = '" & _
                                            FixString(Linha("CodOrdClb")) & "' ORDER BY UltAptTrf DESC) IS NULL, 0" & _
                                            ", (SELECT TOP 1 UltAptTrf FROM TarefasOts WHERE CodOrdClb = '" & _
                                            FixString(Linha("CodOrdClb")) & "' ORDER BY UltAptTrf DESC)) + UltAptTrf, TarefasFicha.UltAptFic" & _
                                            ", '" & FixString(Linha("CodOrdClb")) & "', TarefasFicha.CodTipPrp" & _
                                            ", TarefasFicha.CodPlnMan, Biblioteca.DscPlnMan, Biblioteca.DscPlnManBA" & _
                                            ", Biblioteca.DscPlnManBR, Biblioteca.DscPlnManCN, Biblioteca.DscPlnManCZ" & _
                                            ", Biblioteca.DscPlnManDE, Biblioteca.DscPlnManEN, Biblioteca.DscPlnManES" & _
                                            ", Biblioteca.DscPlnManFR, Biblioteca.DscPlnManHR" & _
                                            ", Biblioteca.DscPlnManHU, Biblioteca.DscPlnManIT, Biblioteca.DscPlnManNL" & _
                                            ", Biblioteca.DscPlnManNO, Biblioteca.DscPlnManPL, Biblioteca.DscPlnManRO" & _
                                            ", Biblioteca.DscPlnManRU, Biblioteca.DscPlnManSA, Biblioteca.DscPlnManSR" & _
                                            ", Biblioteca.DscPlnManTH, Biblioteca.DscPlnManVN, TarefasFicha.FlgPlnMan" & _
                                            ", TarefasFicha.FlgActivo, TarefasFicha.CodPlnPrp, TarefasFicha.DscPlnPrp" & _
                                            ", TarefasFicha.TdmPlnPrp, TarefasFicha.TxtPlnMan, TarefasFicha.TxtPlnManBA" & _
                                            ", TarefasFicha.TxtPlnManBR, TarefasFicha.TxtPlnManCN, TarefasFicha.TxtPlnManCZ" & _
                                            ", TarefasFicha.TxtPlnManDE, TarefasFicha.TxtPlnManEN, TarefasFicha.TxtPlnManES" & _
                                            ", TarefasFicha.TxtPlnManFR, TarefasFicha.TxtPlnManHR, TarefasFicha.TxtPlnManHU" & _
                                            ", TarefasFicha.TxtPlnManIT, TarefasFicha.TxtPlnManNL, TarefasFicha.TxtPlnManNO" & _
                                            ", TarefasFicha.TxtPlnManPL, TarefasFicha.TxtPlnManRO, TarefasFicha.TxtPlnManRU" & _
                                            ", TarefasFicha.TxtPlnManSA, TarefasFicha.TxtPlnManSR, TarefasFicha.TxtPlnManTH" & _
                                            ", TarefasFicha.TxtPlnManVN, IIF((SELECT TOP 1 NroPlnMan FROM TarefasOts WHERE CodOrdClb = '" & _
                                            FixString(Linha("CodOrdClb")) & "' ORDER BY NroPlnMan DESC) IS NULL, 0" & _
                                            ", (SELECT TOP 1 NroPlnMan FROM TarefasOts WHERE CodOrdClb = '" & _
                                            FixString(Linha("CodOrdClb")) & "' ORDER BY NroPlnMan DESC)) + TarefasFicha.NroPlnMan" & _
                                            ", False, 'B' FROM (TarefasFicha LEFT JOIN Biblioteca ON TarefasFicha.CodPlnMan" & _
                                            " = Biblioteca.CodPlnMan) WHERE TarefasFicha.UltAptFic = " & CodIntFicha & " ORDER BY TarefasFicha.NroPlnMan"
                            ElseIf PR.MotorBD = "SQL" Then
                                ' This is the SQL form of the same insert. ISNULL replaces IIF,
                                ' and RlzPlnMan is written as 0 instead of False.
                                ' TarefasFicha.CodTipPrp is copied as is, and the 'B' or 'P' value
                                ' it carries decides which join the later forecast, tool and link
                                ' inserts use to find the task.
                                SQLInsert = "INSERT INTO TarefasOts (UltAptTrf, UltAptFic, CodOrdClb, CodTipPrp, CodPlnMan" & _
                                            ", DscPlnMan, DscPlnManBA, DscPlnManBR, DscPlnManCN, DscPlnManCZ, DscPlnManDE" & _
                                            ", DscPlnManEN, DscPlnManES, DscPlnManFR, DscPlnManHR, DscPlnManHU, DscPlnManIT" & _
                                            ", DscPlnManNL, DscPlnManNO, DscPlnManPL, DscPlnManRO, DscPlnManRU, DscPlnManSA" & _
                                            ", DscPlnManSR, DscPlnManTH, DscPlnManVN, FlgPlnMan, FlgActivo, CodPlnPrp" & _
                                            ", DscPlnPrp, TdmPlnPrp, TxtPlnMan, TxtPlnManBA, TxtPlnManBR, TxtPlnManCN" & _
                                            ", TxtPlnManCZ, TxtPlnManDE, TxtPlnManEN, TxtPlnManES, TxtPlnManFR, TxtPlnManHR" & _
                                            ", TxtPlnManHU, TxtPlnManIT, TxtPlnManNL, TxtPlnManNO, TxtPlnManPL, TxtPlnManRO" & _
                                            ", TxtPlnManRU, TxtPlnManSA, TxtPlnManSR, TxtPlnManTH, TxtPlnManVN, NroPlnMan" & _
                                            ", RlzPlnMan, CodTipTrf)" & _
                                            " SELECT ISNULL((SELECT TOP 1 UltAptTrf FROM TarefasOts WHERE CodOrdClb = '" & _
                                            FixString(Linha("CodOrdClb")) & "' ORDER BY UltAptTrf DESC), 0) + UltAptTrf, TarefasFicha.UltAptFic" & _
                                            ", '" & FixString(Linha("CodOrdClb")) & "', TarefasFicha.CodTipPrp" & _
                                            ", TarefasFicha.CodPlnMan, Biblioteca.DscPlnMan, Biblioteca.DscPlnManBA" & _
                                            ", Biblioteca.DscPlnManBR, Biblioteca.DscPlnManCN, Biblioteca.DscPlnManCZ" & _
                                            ", Biblioteca.DscPlnManDE, Biblioteca.DscPlnManEN, Biblioteca.DscPlnManES" & _
                                            ", Biblioteca.DscPlnManFR, Biblioteca.DscPlnManHR, Biblioteca.DscPlnManHU" & _
                                            ", Biblioteca.DscPlnManIT, Biblioteca.DscPlnManNL, Biblioteca.DscPlnManNO" & _
                                            ", Biblioteca.DscPlnManPL, Biblioteca.DscPlnManRO, Biblioteca.DscPlnManRU" & _
                                            ", Biblioteca.DscPlnManSA, Biblioteca.DscPlnManSR, Biblioteca.DscPlnManTH" & _
                                            ", Biblioteca.DscPlnManVN, TarefasFicha.FlgPlnMan, TarefasFicha.FlgActivo" & _
                                            ", TarefasFicha.CodPlnPrp, TarefasFicha.DscPlnPrp, TarefasFicha.TdmPlnPrp" & _
                                            ", TarefasFicha.TxtPlnMan, TarefasFicha.TxtPlnManBA, TarefasFicha.TxtPlnManBR" & _
                                            ", TarefasFicha.TxtPlnManCN, TarefasFicha.TxtPlnManCZ" & _
                                            ", TarefasFicha.TxtPlnManDE, TarefasFicha.TxtPlnManEN, TarefasFicha.TxtPlnManES" & _
                                            ", TarefasFicha.TxtPlnManFR, TarefasFicha.TxtPlnManHR, TarefasFicha.TxtPlnManHU" & _
                                            ", TarefasFicha.TxtPlnManIT, TarefasFicha.TxtPlnManNL, TarefasFicha.TxtPlnManNO" & _
                                            ", TarefasFicha.TxtPlnManPL, TarefasFicha.TxtPlnManRO, TarefasFicha.TxtPlnManRU" & _
                                            ", TarefasFicha.TxtPlnManSA, TarefasFicha.TxtPlnManSR, TarefasFicha.TxtPlnManTH" & _
                                            ", TarefasFicha.TxtPlnManVN, ISNULL((SELECT TOP 1 NroPlnMan FROM TarefasOts" & _
                                            " WHERE CodOrdClb = '" & _
                                            FixString(Linha("CodOrdClb")) & "' ORDER BY NroPlnMan DESC), 0) + TarefasFicha.NroPlnMan" & _
                                            ", 0, 'B' FROM (TarefasFicha LEFT JOIN Biblioteca ON TarefasFicha.CodPlnMan" & _
                                            " = Biblioteca.CodPlnMan) WHERE TarefasFicha.UltAptFic = " & CodIntFicha & " ORDER BY TarefasFicha.NroPlnMan"
                            End If
                            ' This insert has to come before every following insert. Those
                            ' statements join TarefasOts on UltAptFic plus CodPlnMan or CodPlnPrp,
                            ' filtered to this CodOrdClb, to read the new UltAptTrf. Without the
                            ' rows added here, they would find no task and copy nothing tied to a
                            ' task.
                            BDInserir(SQLInsert)

                            'Previsoes
                            SQLDelete = "DELETE FROM PrevisaoPlan " & _
                                        "WHERE CodOrdClb = '" & _
                                        FixString(Linha("CodOrdClb")) & "' AND UltAptFic = " & CodIntFicha
                            ' Like the task delete, this removes only the forecasts copied from
                            ' this ficha for this CodOrdClb, so the three inserts below rebuild
                            ' them from scratch.
                            BDDelete(SQLDelete)
                            If PR.MotorBD = "JET" Then
                                ' This handles forecasts attached to 'B' tasks. UltAptPrv is the
                                ' highest UltAptPrv anywhere in PrevisaoPlan, or 0 if there is
                                ' none, plus the rank of the forecast among the ficha's 'B'-task
                                ' forecasts. The rank counts those numbered at or below the
                                ' current one. Example: with a table maximum of 100 and ficha
                                ' forecasts 3, 7 and 9, the new numbers are 101, 102 and 103.
                                ' UltAptTrf is taken from the TarefasOts row of this order that
                                ' has the same CodPlnMan. Forecasts with no such row are left out
                                ' by the WHERE test on TarefasOts.CodOrdClb.
                                SQLInsert = "INSERT INTO PrevisaoPlan (UltAptPrv, CodOrdClb, CodTipReg, CodEspCld" & _
                                            ", NroHorPrv, CstEspCld, CodArtigo, QtdArtigo, CstArtigo, CodSrvico" & _
                                            ", DscSrvico, CodForNcd, ValAptPrv, CodConta_, UltAptTrf, UltAptFic)" & _
                                            " SELECT IIF((SELECT TOP 1 UltAptPrv FROM PrevisaoPlan ORDER BY" & _
                                            " UltAptPrv DESC) IS NULL, 0, (SELECT TOP 1 UltAptPrv FROM PrevisaoPlan" & _
                                            " ORDER BY UltAptPrv DESC)) + (SELECT COUNT(*) FROM (PrevisaoFicha" & _
                                            " LEFT JOIN TarefasFicha ON PrevisaoFicha.UltAptFic = TarefasFicha.UltAptFic" & _
                                            " AND PrevisaoFicha.UltAptTrf = TarefasFicha.UltAptTrf) WHERE A.UltAptFic" & _
                                            " = PrevisaoFicha.UltAptFic AND TarefasFicha.CodTipPrp = 'B' AND" & _
                                            " A.UltAptPrv >= UltAptPrv), '" & _
                                            FixString(Linha("CodOrdClb")) & "', A.CodTipReg, A.CodEspCld, A.NroHorPrv, A.CstEspCld, " & _
                                            "A.CodArtigo, A.QtdArtigo, A.CstArtigo, A.CodSrvico, A.DscSrvico, A.CodForNcd" & _
                                            ", A.ValAptPrv, A.CodConta_, TarefasOts.UltAptTrf, " & _
                                            CodIntFicha & " " & _
                                            "FROM ((PrevisaoFicha AS A LEFT JOIN TarefasFicha" & _
                                            " ON A.UltAptFic = TarefasFicha.UltAptFic AND A.UltAptTrf" & _
                                            " = TarefasFicha.UltAptTrf) " & _
                                            "LEFT JOIN TarefasOts ON TarefasFicha.UltAptFic = TarefasOts.UltAptFic" & _
                                            " AND TarefasFicha.CodPlnMan = TarefasOts.CodPlnMan) " & _
                                            "WHERE A.UltAptFic = " & CodIntFicha & " " & _
                                            "AND TarefasOts.CodOrdClb = '" & FixString(Linha("CodOrdClb")) & "' " & _
                                            "AND TarefasFicha.CodTipPrp = 'B' " & _
                                            "ORDER BY UltAptPrv"
                            ElseIf PR.MotorBD = "SQL" Then
                                ' This is the SQL form of the 'B'-task forecast insert. It numbers
                                ' and links rows the same way as the JET text, with ISNULL
                                ' supplying 0 when PrevisaoPlan is empty.
                                SQLInsert = "INSERT INTO PrevisaoPlan (UltAptPrv, CodOrdClb, CodTipReg, CodEspCld" & _
                                            ", NroHorPrv, CstEspCld, CodArtigo, QtdArtigo, CstArtigo, CodSrvico" & _
                                            ", DscSrvico, CodForNcd, ValAptPrv, CodConta_, UltAptTrf, UltAptFic)" & _
                                            " SELECT ISNULL((SELECT TOP 1 UltAptPrv FROM PrevisaoPlan ORDER BY" & _
                                            " UltAptPrv DESC), 0) + (SELECT COUNT(*) FROM (PrevisaoFicha" & _
                                            " LEFT JOIN TarefasFicha ON PrevisaoFicha.UltAptFic = TarefasFicha.UltAptFic" & _
                                            " AND PrevisaoFicha.UltAptTrf = TarefasFicha.UltAptTrf) WHERE A.UltAptFic" & _
                                            " = PrevisaoFicha.UltAptFic AND TarefasFicha.CodTipPrp = 'B' AND" & _
                                            " A.UltAptPrv >= UltAptPrv), '" & _
                                            FixString(Linha("CodOrdClb")) & "', A.CodTipReg, A.CodEspCld, A.NroHorPrv, A.CstEspCld, " & _
                                            "A.CodArtigo, A.QtdArtigo, A.CstArtigo, A.CodSrvico, A.DscSrvico, A.CodForNcd" & _
                                            ", A.ValAptPrv, A.CodConta_, TarefasOts.UltAptTrf, " & _
                                            CodIntFicha & " " & _
                                            "FROM ((PrevisaoFicha AS A LEFT JOIN TarefasFicha" & _
                                            " ON A.UltAptFic = TarefasFicha.UltAptFic AND A.UltAptTrf" & _
                                            " = TarefasFicha.UltAptTrf) " & _
                                            "LEFT JOIN TarefasOts ON TarefasFicha.UltAptFic = TarefasOts.UltAptFic" & _
                                            " AND TarefasFicha.CodPlnMan = TarefasOts.CodPlnMan) " & _
                                            "WHERE A.UltAptFic = " & CodIntFicha & " " & _
                                            "AND TarefasOts.CodOrdClb = '" & FixString(Linha("CodOrdClb")) & "' " & _
                                            "AND TarefasFicha.CodTipPrp = 'B' " & _
                                            "ORDER BY UltAptPrv"
                            End If
                            ' The next insert reads the PrevisaoPlan maximum again, after the rows
                            ' just added. That puts the 'P'-task forecasts in a block numbered
                            ' after the 'B'-task block.
                            BDInserir(SQLInsert)
                            If PR.MotorBD = "JET" Then
                                ' This handles forecasts attached to 'P' tasks. It differs from
                                ' the 'B' insert in two ways: the filter is CodTipPrp = 'P', and
                                ' the task is matched in TarefasOts on CodPlnPrp instead of
                                ' CodPlnMan. Ranks are counted only among the ficha's 'P'-task
                                ' forecasts and added to the current table maximum. Example: with
                                ' a maximum of 103 and 'P' forecasts 4 and 8, the new numbers are
                                ' 104 and 105.
                                SQLInsert = "INSERT INTO PrevisaoPlan (UltAptPrv, CodOrdClb, CodTipReg, CodEspCld" & _
                                            ", NroHorPrv, CstEspCld, CodArtigo, QtdArtigo, CstArtigo, CodSrvico" & _
                                            ", DscSrvico, CodForNcd, ValAptPrv, CodConta_, UltAptTrf, UltAptFic)" & _
                                            " SELECT IIF((SELECT TOP 1 UltAptPrv FROM PrevisaoPlan ORDER BY" & _
                                            " UltAptPrv DESC) IS NULL, 0, (SELECT TOP 1 UltAptPrv FROM PrevisaoPlan" & _
                                            " ORDER BY UltAptPrv DESC)) + (SELECT COUNT(*) FROM (PrevisaoFicha" & _
                                            " LEFT JOIN TarefasFicha ON PrevisaoFicha.UltAptFic = TarefasFicha.UltAptFic" & _
                                            " AND PrevisaoFicha.UltAptTrf = TarefasFicha.UltAptTrf) WHERE A.UltAptFic" & _
                                            " = PrevisaoFicha.UltAptFic AND TarefasFicha.CodTipPrp = 'P' AND" & _
                                            " A.UltAptPrv >= UltAptPrv), '" & _
                                            FixString(Linha("CodOrdClb")) & "', A.CodTipReg, A.CodEspCld, A.NroHorPrv, A.CstEspCld, " & _
                                            "A.CodArtigo, A.QtdArtigo, A.CstArtigo, A.CodSrvico, A.DscSrvico, A.CodForNcd" & _
                                            ", A.ValAptPrv, A.CodConta_, TarefasOts.UltAptTrf, " & _
                                            CodIntFicha & " " & _
                                            "FROM ((PrevisaoFicha AS A LEFT JOIN TarefasFicha" & _
                                            " ON A.UltAptFic = TarefasFicha.UltAptFic AND A.UltAptTrf" & _
                                            " = TarefasFicha.UltAptTrf) " & _
                                            "LEFT JOIN TarefasOts ON TarefasFicha.UltAptFic = TarefasOts.UltAptFic" & _
                                            " AND TarefasFicha.CodPlnPrp = TarefasOts.CodPlnPrp) " & _
                                            "WHERE A.UltAptFic = " & CodIntFicha & " " & _
                                            "AND TarefasOts.CodOrdClb = '" & FixString(Linha("CodOrdClb")) & "' " & _
                                            "AND TarefasFicha.CodTipPrp = 'P' " & _
                                            "ORDER BY UltAptPrv"
                            ElseIf PR.MotorBD = "SQL" Then
                                ' This is the SQL form of the 'P'-task forecast insert, using
                                ' ISNULL for the empty-table case. The rows and the CodPlnPrp join
                                ' are the same as in the JET text.
                                SQLInsert = "INSERT INTO PrevisaoPlan (UltAptPrv, CodOrdClb, CodTipReg, CodEspCld" & _
                                            ", NroHorPrv, CstEspCld, CodArtigo, QtdArtigo, CstArtigo, CodSrvico" & _
                                            ", DscSrvico, CodForNcd, ValAptPrv, CodConta_, UltAptTrf, UltAptFic)" & _
                                            " SELECT ISNULL((SELECT TOP 1 UltAptPrv FROM PrevisaoPlan ORDER BY" & _
                                            " UltAptPrv DESC), 0) + (SELECT COUNT(*) FROM (PrevisaoFicha" & _
                                            " LEFT JOIN TarefasFicha ON PrevisaoFicha.UltAptFic = TarefasFicha.UltAptFic" & _
                                            " AND PrevisaoFicha.UltAptTrf = TarefasFicha.UltAptTrf) WHERE A.UltAptFic" & _
                                            " = PrevisaoFicha.UltAptFic AND TarefasFicha.CodTipPrp = 'P' AND" & _
                                            " A.UltAptPrv >= UltAptPrv), '" & _
                                            FixString(Linha("CodOrdClb")) & "', A.CodTipReg, A.CodEspCld, A.NroHorPrv, A.CstEspCld, " & _
                                            "A.CodArtigo, A.QtdArtigo, A.CstArtigo, A.CodSrvico, A.DscSrvico, A.CodForNcd" & _
                                            ", A.ValAptPrv, A.CodConta_, TarefasOts.UltAptTrf, " & _
                                            CodIntFicha & " " & _
                                            "FROM ((PrevisaoFicha AS A LEFT JOIN TarefasFicha" & _
                                            " ON A.UltAptFic = TarefasFicha.UltAptFic AND A.UltAptTrf" & _
                                            " = TarefasFicha.UltAptTrf) " & _
                                            "LEFT JOIN TarefasOts ON TarefasFicha.UltAptFic = TarefasOts.UltAptFic" & _
                                            " AND TarefasFicha.CodPlnPrp = TarefasOts.CodPlnPrp) " & _
                                            "WHERE A.UltAptFic = " & CodIntFicha & " " & _
                                            "AND TarefasOts.CodOrdClb = '" & FixString(Linha("CodOrdClb")) & "' " & _
                                            "AND TarefasFicha.CodTipPrp = 'P' " & _
                                            "ORDER BY UltAptPrv"
                            End If
                            ' After this insert, the forecasts not tied to any task are numbered
                            ' after both task blocks.
                            BDInserir(SQLInsert)
                            If PR.MotorBD = "JET" Then
                                ' This copies forecasts whose UltAptTrf is null in PrevisaoFicha,
                                ' so UltAptTrf is left out of the column list and no TarefasOts
                                ' join is needed. The rank counts the ficha's task-free forecasts
                                ' numbered at or below the current one. Example: with a maximum of
                                ' 105 and task-free forecasts 2 and 6, the new numbers are 106 and
                                ' 107.
                                SQLInsert = "INSERT INTO PrevisaoPlan (UltAptPrv, CodOrdClb, CodTipReg, CodEspCld" & _
                                            ", NroHorPrv, CstEspCld, CodArtigo, QtdArtigo, CstArtigo, CodSrvico" & _
                                            ", DscSrvico, CodForNcd, ValAptPrv, CodConta_, UltAptFic)" & _
                                            " SELECT IIF((SELECT TOP 1 UltAptPrv FROM PrevisaoPlan ORDER BY" & _
                                            " UltAptPrv DESC) IS NULL, 0, (SELECT TOP 1 UltAptPrv FROM PrevisaoPlan" & _
                                            " ORDER BY UltAptPrv DESC)) + (SELECT COUNT(*) FROM PrevisaoFicha" & _
                                            " WHERE A.UltAptFic = UltAptFic AND UltAptTrf IS NULL AND A.UltAptPrv >= UltAptPrv), '" & _
                                            FixString(Linha("CodOrdClb")) & "', A.CodTipReg, A.CodEspCld, A.NroHorPrv, " & _
                                            "A.CstEspCld, A.CodArtigo, A.QtdArtigo, A.CstArtigo, A.CodSrvico" & _
                                            ", A.DscSrvico, A.CodForNcd, A.ValAptPrv, A.CodConta_, " & CodIntFicha & " " & _
                                            "FROM PrevisaoFicha AS A " & _
                                            "WHERE A.UltAptFic = " & CodIntFicha & " " & _
                                            "AND A.UltAptTrf IS NULL " & _
                                            "ORDER BY UltAptPrv"
                            ElseIf PR.MotorBD = "SQL" Then
                                ' This is the SQL form of the task-free forecast insert. It is the
                                ' same query with ISNULL, and it also leaves UltAptTrf unset.
                                SQLInsert = "INSERT INTO PrevisaoPlan (UltAptPrv, CodOrdClb, CodTipReg, CodEspCld" & _
                                            ", NroHorPrv, CstEspCld, CodArtigo, QtdArtigo, CstArtigo, CodSrvico" & _
                                            ", DscSrvico, CodForNcd, ValAptPrv, CodConta_, UltAptFic)" & _
                                            " SELECT ISNULL((SELECT TOP 1 UltAptPrv FROM PrevisaoPlan ORDER BY" & _
                                            " UltAptPrv DESC), 0) + (SELECT COUNT(*) FROM PrevisaoFicha" & _
                                            " WHERE A.UltAptFic = UltAptFic AND UltAptTrf IS NULL AND A.UltAptPrv >= UltAptPrv), '" & _
                                            FixString(Linha("CodOrdClb")) & "', A.CodTipReg, A.CodEspCld, A.NroHorPrv, " & _
                                            "A.CstEspCld, A.CodArtigo, A.QtdArtigo, A.CstArtigo, A.CodSrvico" & _
                                            ", A.DscSrvico, A.CodForNcd, A.ValAptPrv, A.CodConta_, " & CodIntFicha & " " & _
                                            "FROM PrevisaoFicha AS A " & _
                                            "WHERE A.UltAptFic = " & CodIntFicha & " " & _
                                            "AND A.UltAptTrf IS NULL " & _
                                            "ORDER BY UltAptPrv"
                            End If
                            ' Once this runs, PrevisaoPlan holds this order's forecasts from the
                            ' ficha in three consecutive number blocks: 'B' tasks, then 'P' tasks,
                            ' then those with no task.
                            BDInserir(SQLInsert)

                            'Ferramentas de OT
                            SQLDelete = "DELETE FROM FerrOT" & _
                                        " WHERE CodOrdClb = '" & _
                                        FixString(Linha("CodOrdClb")) & "'" & _
                                        " AND UltAptFic = " & CodIntFicha
                            ' This removes the tools this ficha copied to the order earlier, so
                            ' the two inserts below rebuild them.
                            BDDelete(SQLDelete)
                            If PR.MotorBD = "JET" Then
                                ' This copies the tools of 'B' tasks. UltAptPrv is MAX(UltAptPrv)
                                ' over FerrOT, or 0 if FerrOT is empty, plus the tool's rank among
                                ' the ficha's 'B'-task tools. Example: with a maximum of 20 and
                                ' ficha tools 2 and 4, the new numbers are 21 and 22. UltAptTrf is
                                ' read from the matching TarefasOts row through CodPlnMan.
                                ' CodTipFer is always written as 'P'.
                                SQLInsert = "INSERT INTO FerrOT (UltAptPrv, CodOrdClb, UltAptFic, UltAptTrf" & _
                                            ", CodTipFer, CodTipObj, QtdFermta)" & _
                                            " SELECT IIF((SELECT MAX(UltAptPrv) FROM FerrOT) IS NULL, 0, (SELECT" & _
                                            " MAX(UltAptPrv) FROM FerrOT)) + (SELECT COUNT(*) FROM (FerrFicha" & _
                                            " LEFT JOIN TarefasFicha ON FerrFicha.UltAptFic = TarefasFicha.UltAptFic AND FerrFicha.UltAptTrf =" & _
                                            " TarefasFicha.UltAptTrf) WHERE A.UltAptFic = FerrFicha.UltAptFic" & _
                                            " AND TarefasFicha.CodTipPrp = 'B' AND A.UltAptPrv >= UltAptPrv), '" & _
                                            FixString(Linha("CodOrdClb")) & "', " & CodIntFicha & ", " & _
                                            "TarefasOts.UltAptTrf, 'P', A.CodTipObj, A.QtdFermta " & _
                                            "FROM ((FerrFicha AS A LEFT JOIN TarefasFicha" & _
                                            " ON A.UltAptFic = TarefasFicha.UltAptFic AND A.UltAptTrf = TarefasFicha.UltAptTrf) " & _
                                            "LEFT JOIN TarefasOts ON TarefasFicha.UltAptFic = TarefasOts.UltAptFic" & _
                                            " AND TarefasFicha.CodPlnMan = TarefasOts.CodPlnMan) " & _
                                            "WHERE A.UltAptFic = " & CodIntFicha & " " & _
                                            "AND TarefasOts.CodOrdClb = '" & FixString(Linha("CodOrdClb")) & "' " & _
                                            "AND TarefasFicha.CodTipPrp = 'B' " & _
                                            "ORDER BY A.UltAptPrv"
                            ElseIf PR.MotorBD = "SQL" Then
                                ' This is the SQL form of the 'B'-task tool insert, with ISNULL
                                ' around MAX(UltAptPrv) for the empty-table case and the same
                                ' CodPlnMan link to TarefasOts.
                                SQLInsert = "INSERT INTO FerrOT (UltAptPrv, CodOrdClb, UltAptFic, UltAptTrf" & _
                                            ", CodTipFer, CodTipObj, QtdFermta)" & _
                                            " SELECT ISNULL((SELECT MAX(UltAptPrv) FROM FerrOT), 0) + (SELECT" & _
                                            " COUNT(*) FROM (FerrFicha" & _
                                            " LEFT JOIN TarefasFicha ON FerrFicha.UltAptFic = TarefasFicha.UltAptFic AND FerrFicha.UltAptTrf =" & _
                                            " TarefasFicha.UltAptTrf) WHERE A.UltAptFic = FerrFicha.UltAptFic" & _
                                            " AND TarefasFicha.CodTipPrp = 'B' AND A.UltAptPrv >= UltAptPrv), '" & _
                                            FixString(Linha("CodOrdClb")) & "', " & CodIntFicha & ", " & _
                                            "TarefasOts.UltAptTrf, 'P', A.CodTipObj, A.QtdFermta " & _
                                            "FROM ((FerrFicha AS A LEFT JOIN TarefasFicha" & _
                                            " ON A.UltAptFic = TarefasFicha.UltAptFic AND A.UltAptTrf = TarefasFicha.UltAptTrf) " & _
                                            "LEFT JOIN TarefasOts ON TarefasFicha.UltAptFic = TarefasOts.UltAptFic" & _
                                            " AND TarefasFicha.CodPlnMan = TarefasOts.CodPlnMan) " & _
                                            "WHERE A.UltAptFic = " & CodIntFicha & " " & _
                                            "AND TarefasOts.CodOrdClb = '" & FixString(Linha("CodOrdClb")) & "' " & _
                                            "AND TarefasFicha.CodTipPrp = 'B' " & _
                                            "ORDER BY A.UltAptPrv"
                            End If
                            ' The task-free tool insert below takes its base from the FerrOT
                            ' maximum after these rows, so its numbers follow this block.
                            BDInserir(SQLInsert)

                            If PR.MotorBD = "JET" Then
                                ' This copies tools whose UltAptTrf is null in FerrFicha, with
                                ' UltAptTrf left out of the column list. The base is again the
                                ' FerrOT maximum. It is increased by the count of FerrFicha rows
                                ' of the same ficha whose UltAptPrv is at or below the current
                                ' one, since the test on A.UltAptTrf holds for every selected row.
                                SQLInsert = "INSERT INTO FerrOT (UltAptPrv, CodOrdClb, UltAptFic" & _
                                            ", CodTipFer, CodTipObj, QtdFermta)" & _
                                            " SELECT IIF((SELECT MAX(UltAptPrv) FROM FerrOT) IS NULL, 0, (SELECT" & _
                                            " MAX(UltAptPrv) FROM FerrOT)) + (SELECT COUNT(*) FROM FerrFicha" & _
                                            " WHERE A.UltAptFic = FerrFicha.UltAptFic AND A.UltAptTrf IS NULL AND A.UltAptPrv >= UltAptPrv), '" & _
                                            FixString(Linha("CodOrdClb")) & "', " & CodIntFicha & ", " & _
                                            "'P', A.CodTipObj, A.QtdFermta " & _
                                            "FROM (FerrFicha AS A LEFT JOIN TarefasFicha" & _
                                            " ON A.UltAptFic = TarefasFicha.UltAptFic AND A.UltAptTrf = TarefasFicha.UltAptTrf) " & _
                                            "WHERE A.UltAptFic = " & CodIntFicha & " " & _
                                            "AND A.UltAptTrf IS NULL " & _
                                            "ORDER BY A.UltAptPrv"
                            ElseIf PR.MotorBD = "SQL" Then
                                ' This is the SQL form of the task-free tool insert. It builds the
                                ' same rows, using ISNULL for an empty FerrOT.
                                SQLInsert = "INSERT INTO FerrOT (UltAptPrv, CodOrdClb, UltAptFic" & _
                                            ", CodTipFer, CodTipObj, QtdFermta)" & _
                                            " SELECT ISNULL((SELECT MAX(UltAptPrv) FROM FerrOT) , 0) + (SELECT" & _
                                            " COUNT(*) FROM FerrFicha" & _
                                            " WHERE A.UltAptFic = FerrFicha.UltAptFic AND A.UltAptTrf IS NULL AND A.UltAptPrv >= UltAptPrv), '" & _
                                            FixString(Linha("CodOrdClb")) & "', " & CodIntFicha & ", " & _
                                            "'P', A.CodTipObj, A.QtdFermta " & _
                                            "FROM (FerrFicha AS A LEFT JOIN TarefasFicha" & _
                                            " ON A.UltAptFic = TarefasFicha.UltAptFic AND A.UltAptTrf = TarefasFicha.UltAptTrf) " & _
                                            "WHERE A.UltAptFic = " & CodIntFicha & " " & _
                                            "AND A.UltAptTrf IS NULL " & _
                                            "ORDER BY A.UltAptPrv"
                            End If
                            ' The ficha's tools for 'P' tasks are not copied by this method. Only
                            ' the 'B'-task and task-free groups above reach FerrOT.
                            BDInserir(SQLInsert)

                            'Links das Ots
                            SQLDelete = "DELETE FROM LinksOts" & _
                                        " WHERE CodOrdClb = '" & _
                                        FixString(Linha("CodOrdClb")) & "'" & _
                                        " AND UltAptFic = " & CodIntFicha
                            ' This removes the links copied from this ficha for this CodOrdClb
                            ' before the three inserts below add them again. LinksOts has no
                            ' numbering column, so no offset is worked out.
                            BDDelete(SQLDelete)
                            ' This copies document links attached to 'B' tasks. The task is found
                            ' through TarefasOts on CodPlnMan, so each link points at the task's
                            ' new UltAptTrf. FlgImpDef is set to 'N' and CodTipDoc to 'P' on every
                            ' copied link.
                            SQLInsert = "INSERT INTO LinksOts (CodOrdClb, CodDocMto, URLDocMto, NomDocMto" & _
                                        ", FlgImpDef, CodTipDoc, UltAptTrf, UltAptFic)" & _
                                        " SELECT '" & FixString(Linha("CodOrdClb")) & "', LinksFichas.CodDocMto" & _
                                        ", LinksFichas.URLDocMto, LinksFichas.NomDocMto, 'N', 'P', TarefasOts.UltAptTrf, " & CodIntFicha & " " & _
                                        "FROM ((LinksFichas LEFT JOIN TarefasFicha" & _
                                        " ON LinksFichas.UltAptFic = TarefasFicha.UltAptFic AND LinksFichas.UltAptTrf" & _
                                        " = TarefasFicha.UltAptTrf) " & _
                                        "LEFT JOIN TarefasOts ON TarefasFicha.UltAptFic = TarefasOts.UltAptFic" & _
                                        " AND TarefasFicha.CodPlnMan = TarefasOts.CodPlnMan) " & _
                                        "WHERE LinksFichas.UltAptFic = " & CodIntFicha & " " & _
                                        "AND TarefasOts.CodOrdClb = '" & FixString(Linha("CodOrdClb")) & "' " & _
                                        "AND TarefasFicha.CodTipPrp = 'B'"
                            BDInserir(SQLInsert)
                            ' This copies document links attached to tasks of type 'p', matching
                            ' TarefasOts through CodPlnPrp as the 'P'-task forecasts do. The same
                            ' dialect-free text serves both JET and SQL because it uses no null
                            ' functions.
                            SQLInsert = "INSERT INTO LinksOts (CodOrdClb, CodDocMto, URLDocMto, NomDocMto" & _
                                        ", FlgImpDef, CodTipDoc, UltAptTrf, UltAptFic)" & _
                                        " SELECT '" & FixString(Linha("CodOrdClb")) & "', LinksFichas.CodDocMto" & _
                                        ", LinksFichas.URLDocMto, LinksFichas.NomDocMto, 'N', 'P', TarefasOts.UltAptTrf, " & CodIntFicha & " " & _
                                        "FROM ((LinksFichas LEFT JOIN TarefasFicha" & _
                                        " ON LinksFichas.UltAptFic = TarefasFicha.UltAptFic AND LinksFichas.UltAptTrf" & _
                                        " = TarefasFicha.UltAptTrf) " & _
                                        "LEFT JOIN TarefasOts ON TarefasFicha.UltAptFic = TarefasOts.UltAptFic" & _
                                        " AND TarefasFicha.CodPlnPrp = TarefasOts.CodPlnPrp) " & _
                                        "WHERE LinksFichas.UltAptFic = " & CodIntFicha & " " & _
                                        "AND TarefasOts.CodOrdClb = '" & FixString(Linha("CodOrdClb")) & "' " & _
                                        "AND TarefasFicha.CodTipPrp = 'p'"
                            BDInserir(SQLInsert)
                            ' This copies links that belong to the ficha itself rather than to a
                            ' task (UltAptTrf is null), so UltAptTrf stays unset in LinksOts.
                            SQLInsert = "INSERT INTO LinksOts (CodOrdClb, CodDocMto, URLDocMto, NomDocMto," & _
                                        " FlgImpDef, CodTipDoc, UltAptFic)" & _
                                        " SELECT '" & FixString(Linha("CodOrdClb")) & "', CodDocMto, URLDocMto, NomDocMto" & _
                                        ", 'N', 'P', " & CodIntFicha & " " & _
                                        "FROM LinksFichas " & _
                                        "WHERE UltAptFic = " & CodIntFicha & " " & _
                                        "AND UltAptTrf IS NULL"
                            BDInserir(SQLInsert)

                            'Leituras por concretizar
                            SQLDelete = "DELETE FROM Leituras" & _
                                        " WHERE CodOrdClb = '" & _
                                        FixString(Linha("CodOrdClb")) & "'" & _
                                        " AND UltAptFic = " & CodIntFicha
                            ' This removes the readings created earlier from this ficha for this
                            ' order, including any values they hold, before the insert recreates
                            ' one row per ficha point.
                            BDDelete(SQLDelete)
                            If PR.MotorBD = "JET" Then
                                ' This creates one reading row per PontosFicha point of the ficha.
                                ' UltPonto_ is the highest UltPonto_ in Leituras, or 0 if there is
                                ' none, plus the point's rank within its own CodObjeto by
                                ' CodPonto_. Example: with a maximum of 50 and one object whose
                                ' points are 1, 2 and 5, the new numbers are 51, 52 and 53.
                                SQLInsert = "INSERT INTO Leituras (UltPonto_, CodOrdClb, CodObjeto, CodPonto_" & _
                                            ", UltAptFic)" & _
                                            " SELECT IIF((SELECT TOP 1 UltPonto_ FROM Leituras ORDER BY UltPonto_ DESC) IS NULL, 0" & _
                                            ", (SELECT TOP 1 UltPonto_ FROM Leituras ORDER BY UltPonto_ DESC))" & _
                                            " + (SELECT COUNT(*) FROM PontosFicha WHERE UltAptFic = A.UltAptFic" & _
                                            " AND CodObjeto = A.CodObjeto AND CodPonto_ <= A.CodPonto_), '" & _
                                            FixString(Linha("CodOrdClb")) & "', " & _
                                            "A.CodObjeto, A.CodPonto_, " & CodIntFicha & " " & _
                                            "FROM PontosFicha AS A " & _
                                            "WHERE A.UltAptFic = " & CodIntFicha
                            ElseIf PR.MotorBD = "SQL" Then
                                ' This is the SQL form of the readings insert. It uses ISNULL for
                                ' an empty Leituras table and the same per-object rank.
                                SQLInsert = "INSERT INTO Leituras (UltPonto_, CodOrdClb, CodObjeto, CodPonto_" & _
                                            ", UltAptFic)" & _
                                            " SELECT ISNULL((SELECT TOP 1 UltPonto_ FROM Leituras ORDER BY UltPonto_ DESC), 0)" & _
                                            " + (SELECT COUNT(*) FROM PontosFicha WHERE UltAptFic = A.UltAptFic" & _
                                            " AND CodObjeto = A.CodObjeto AND CodPonto_ <= A.CodPonto_), '" & _
                                            FixString(Linha("CodOrdClb")) & "', " & _
                                            "A.CodObjeto, A.CodPonto_, " & CodIntFicha & " " & _
                                            "FROM PontosFicha AS A " & _
                                            "WHERE A.UltAptFic = " & CodIntFicha
                            End If
                            ' This is the last copy step for the row. The time update below
                            ' depends only on TarefasOts, which was filled earlier.
                            BDInserir(SQLInsert)

                            'Actualizar Tempo
                            TempoFic = 0
                            ' The starting value is the ficha's own time. When Tempo_Fic is null
                            ' the starting value is 0, so the sum of the task durations decides.
                            If Not Linha.IsNull("Tempo_Fic") Then

                                TempoFic = Linha("Tempo_Fic")

                            End If
                            ' The sum covers every TarefasOts row of this CodOrdClb, including
                            ' tasks copied from other fichas, not only the ones inserted above.
                            SQLSelect = "SELECT SUM(TdmPlnPrp) As Total FROM TarefasOts" & _
                                        " WHERE CodOrdClb = '" & FixString(Linha("CodOrdClb")) & "'"
                            Using Tarefas As DataSet = Me.BDSelect(SQLSelect)

                                ' The larger of the two values wins. Example: Tempo_Fic 2.0 with
                                ' tasks summing to 3.5 gives 3.5, while a sum of 1.5 keeps 2.0. An
                                ' empty or all-null sum leaves the ficha time in place.
                                If Tarefas.Tables.Count <> 0 _
                                    AndAlso Tarefas.Tables(0).Rows.Count <> 0 _
                                    AndAlso Not Tarefas.Tables(0).Rows(0).IsNull("Total") _
                                    AndAlso CDbl(Tarefas.Tables(0).Rows(0)("Total")) > TempoFic Then

                                    TempoFic = Tarefas.Tables(0).Rows(0)("Total")

                                End If
                                ' The table is cleared before the Using block disposes the
                                ' DataSet.
                                Tarefas.Clear()

                            End Using

                            ' Calibra is written only when it already has a time and that time
                            ' differs from the one worked out above. A null Tempo_Clb is never
                            ' filled in here, and an equal time skips both the time and the date
                            ' update.
                            If Not Linha.IsNull("Tempo_Clb") AndAlso CDbl(Linha("Tempo_Clb")) <> TempoFic Then

                                ' The bound 1 gives two elements. Fields are assigned straight
                                ' onto the array elements, which requires Functions.Param to be a
                                ' value type.
                                Dim Parametros(1) As Functions.Param

                                Parametros(0).Campo = "Tempo_Clb"
                                Parametros(0).Tipo = DbType.Double
                                Parametros(0).Valor = TempoFic

                                Parametros(1).Campo = "DatPrfClb"
                                ' DatPrfClb is always written together with the time. Depending on
                                ' the flags below, it receives a new date or its current value.
                                Parametros(1).Tipo = DbType.DateTime

                                ' The end date is recalculated only when FlgDatClb is present and
                                ' false. When the flag is null or true, the stored DatPrfClb is
                                ' written back unchanged.
                                If Not Linha.IsNull("FlgDatClb") AndAlso Not CBool(Linha("FlgDatClb")) Then

                                    ' A null start date, or one equal to Date.MaxValue, cannot be
                                    ' moved forward. In that case the start value itself, null or
                                    ' MaxValue, is written as the end date.
                                    If Not Linha.IsNull("DatProClb") AndAlso CDate(Linha("DatProClb")) <> Date.MaxValue Then

                                        Try

                                            ' The end date is the start date plus the new time in
                                            ' hours. Example: a start of 08:00 with TempoFic 3.5
                                            ' gives 11:30 on the same day.
                                            Parametros(1).Valor = CDate(Linha("DatProClb")).AddHours(TempoFic)

                                        Catch ex As Exception

                                            ' AddHours throws when the result would go past the
                                            ' DateTime range. In that case the end date falls back
                                            ' to the start date instead of failing the whole
                                            ' refresh.
                                            Parametros(1).Valor = Linha("DatProClb")

                                        End Try

                                    Else

                                        ' This covers both the null case and the Date.MaxValue
                                        ' case from the test above.
                                        Parametros(1).Valor = Linha("DatProClb")

                                    End If

                                Else

                                    ' This keeps the stored end date as it is, so only Tempo_Clb
                                    ' effectively changes.
                                    Parametros(1).Valor = Linha("DatPrfClb")

                                End If

                                ' BDActualizar writes both fields to every Calibra row with this
                                ' CodOrdClb.
                                Me.BDActualizar("Calibra", Parametros, "CodOrdClb = '" & FixString(Linha("CodOrdClb")) & "'")

                            End If

                            ' The code CYBEREN gets no change stamp. Any other code, including an
                            ' empty one, is written to CodUpdFun with the local time in DatUpdFun,
                            ' whether or not the time above changed.
                            If Not CodFuncionario = "CYBEREN" Then

                                ' This is a separate update from the time update, so the stamp is
                                ' written even when the time was left alone.
                                Dim ParametrosOrd(1) As Functions.Param
                                ParametrosOrd(0).Campo = "CodUpdFun"
                                ParametrosOrd(0).Tipo = DbType.String
                                ParametrosOrd(0).Valor = CodFuncionario
                                ParametrosOrd(1).Campo = "DatUpdFun"
                                ParametrosOrd(1).Tipo = DbType.DateTime
                                ParametrosOrd(1).Valor = Now
                                ' The stamp uses the same CodOrdClb filter as the time update. It
                                ' runs after all of the row's copies have succeeded, because an
                                ' exception earlier would have skipped it.
                                Me.BDActualizar("Calibra", ParametrosOrd, "CodOrdClb = '" & FixString(Linha("CodOrdClb")) & "'")

                            End If

                        End If

                    Next

                Catch ex As Exception

                    ' The Erro form receives the exception message in its CodErro control and is
                    ' shown modally. The method continues only after the user closes it.
                    With New Erro With {.Produto = Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With

                End Try

            End If

            ' The Ots table is cleared whether or not the loop finished, before the Using block
            ' disposes the DataSet.
            Ots.Clear()

        End Using

    End Sub

#End Region

End Class
