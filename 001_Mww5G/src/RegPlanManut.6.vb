' Pushes the edits made to one maintenance plan (rows with CodTipPrp 'B' and the code in
' CodPlanManut) out to the records linked to it through CodPlnMan. Those records are TarefasFicha
' rows, TarefasOts rows of Calibra orders whose StaOrdClb is 'PR', and the forecast, tool and
' document-link tables hanging off both. ActualizarFMPOT decides what to touch by comparing each
' control's Text or Checked value with the baseline kept in its Tag, and by reading the
' PrevAlterado, FerrAlterado and DocAlterado members. Child tables are rebuilt by deleting the
' derived rows and re-inserting them from the library tables reached through Biblioteca. The
' totals on Fichas and Calibra are then recomputed and NroPlnMan positions renumbered, each
' statement in a JET or an SQL form chosen by Propriedades.MotorBD and run through the Funções BD
' helpers.
Partial Public Class RegPlanManut
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs a fixed chain of guarded blocks, each skipped unless its trigger holds: plan texts and
    ''' TDM, forecast rebuild, tool rebuild, link rebuild, card totals, order time, then the
    ''' inactive toggle with renumbering and a second card-total pass. The order matters because the
    ''' card totals read PrevisaoFicha after the forecast rebuild, and the order-time pass sums
    ''' TdmPlnPrp after the first updates have written it. Apart from the renumbering loops, which
    ''' stop when BDActualizar returns False, the results of the Funções calls are not inspected.
    ''' </summary>
    Public Sub ActualizarFMPOT()
        ' OrigCmToCheck only holds the comma-separated UltAptFic list in the final JET totals
        ' pass. CmToCheck is one buffer reused for every statement, and several blocks first build
        ' a subquery in it and then embed that text in the next assignment.
        Dim OrigCmToCheck As String = String.Empty
        Dim CmToCheck As String = String.Empty
        ' Per-card totals gathered by the JET branch of the card-total pass, one item per
        ' UltAptFic, before they are written to Fichas.
        Dim TempoFMPList As List(Of TempoFMP) = New List(Of TempoFMP)
        ' Running position (1, 2, 3 …) given out by the JET NroPlnMan renumbering loops; each loop
        ' resets it to 1 whenever a new group starts.
        Dim IndRegistos As Integer = 0
        Dim ActualizarFMP As Boolean = False

        ActualizarFMP = False
        ' ActualizarFMP turns True only when both TDM.Tag (the baseline) and TDM.Text are numeric
        ' and their CDbl values differ. Tag "2" against Text "02" converts to 2 on both sides and
        ' leaves it False, and a non-numeric Text leaves it False as well.
        If IsNumeric(TDM.Tag) AndAlso IsNumeric(TDM.Text) Then
            If CDbl(TDM.Tag) <> CDbl(TDM.Text) Then ActualizarFMP = True
        End If

        ' Runs when TDM changed or the trimmed Tarefas text differs from its Tag. Tarefas.Tag must
        ' be non-Nothing here because ToString is called on it, and TDM.Text must convert with
        ' CDbl in the statement below even when only Tarefas changed.
        If ActualizarFMP Or (Tarefas.Tag.ToString.Trim <> Tarefas.Text.ToString.Trim) Then
            ' The flag filter is built first because the UPDATE below appends CmToCheck as its
            ' tail; JET compares the Boolean column with True, SQL with 1. With any other MotorBD
            ' value the tail stays empty and no FlgPlnMan filter is applied.
            If Propriedades.MotorBD = "JET" Then
                CmToCheck = "AND FlgPlnMan = True"
            ElseIf Propriedades.MotorBD = "SQL" Then
                CmToCheck = "AND FlgPlnMan = 1"
            End If
            ' The right-hand side reads CmToCheck before overwriting it, which is how the flag
            ' filter lands after the WHERE clause. TDM.Text is formatted with InvariantCulture so
            ' the literal always uses a dot: 1,5 parsed under a comma-decimal culture is written
            ' as 1.5. Each DscTarefa value passes through Funções.FixString before being placed
            ' between quotes, and DescricaoPT goes to the unsuffixed TxtPlnMan column.
            CmToCheck = "UPDATE TarefasFicha SET TdmPlnPrp = " & CDbl(TDM.Text).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " &
                                                "TxtPlnManBA = '" & Funções.FixString(DscTarefa.DescricaoBA) & "', " &
                                                "TxtPlnManBR = '" & Funções.FixString(DscTarefa.DescricaoBR) & "', " &
                                                "TxtPlnManCN = '" & Funções.FixString(DscTarefa.DescricaoCN) & "', " &
                                                "TxtPlnManCZ = '" & Funções.FixString(DscTarefa.DescricaoCZ) & "', " &
                                                "TxtPlnManDE = '" & Funções.FixString(DscTarefa.DescricaoDE) & "', " &
                                                "TxtPlnManEN = '" & Funções.FixString(DscTarefa.DescricaoEN) & "', " &
                                                "TxtPlnManES = '" & Funções.FixString(DscTarefa.DescricaoES) & "', " &
                                                "TxtPlnManFR = '" & Funções.FixString(DscTarefa.DescricaoFR) & "', " &
                                                "TxtPlnManHR = '" & Funções.FixString(DscTarefa.DescricaoHR) & "', " &
                                                "TxtPlnManHU = '" & Funções.FixString(DscTarefa.DescricaoHU) & "', " &
                                                "TxtPlnManIT = '" & Funções.FixString(DscTarefa.DescricaoIT) & "', " &
                                                "TxtPlnManNL = '" & Funções.FixString(DscTarefa.DescricaoNL) & "', " &
                                                "TxtPlnManNO = '" & Funções.FixString(DscTarefa.DescricaoNO) & "', " &
                                                "TxtPlnManPL = '" & Funções.FixString(DscTarefa.DescricaoPL) & "', " &
                                                "TxtPlnMan = '" & Funções.FixString(DscTarefa.DescricaoPT) & "', " &
                                                "TxtPlnManRO = '" & Funções.FixString(DscTarefa.DescricaoRO) & "', " &
                                                "TxtPlnManRU = '" & Funções.FixString(DscTarefa.DescricaoRU) & "', " &
                                                "TxtPlnManSA = '" & Funções.FixString(DscTarefa.DescricaoSA) & "', " &
                                                "TxtPlnManSR = '" & Funções.FixString(DscTarefa.DescricaoSR) & "', " &
                                                "TxtPlnManTH = '" & Funções.FixString(DscTarefa.DescricaoTH) & "', " &
                                                "TxtPlnManVN = '" & Funções.FixString(DscTarefa.DescricaoVN) & "' " &
                         "WHERE CodTipPrp = 'B' AND CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " & CmToCheck
            ' Only TarefasFicha rows of type 'B' for this plan with the flag set are rewritten;
            ' rows on the same cards that point at other plans are left alone.
            Funções.BDActualizar(CmToCheck)
        End If

        ' Order tasks also carry the plan description (the DscPlnMan columns, filled from
        ' DscParam), so this block also runs on a description change, besides the two triggers
        ' above. Only tasks whose Calibra order has StaOrdClb 'PR' are changed; orders with any
        ' other StaOrdClb keep their copied texts and time.
        If DscPlanManut.Tag.ToString <> DscPlanManut.Text.ToString Or ActualizarFMP Or (Tarefas.Tag.ToString.Trim <> Tarefas.Text.ToString.Trim) Then
            If Propriedades.MotorBD = "JET" Then
                ' JET puts the join straight after UPDATE and before SET. Both dialects write the
                ' same 21 DscPlnMan columns, TdmPlnPrp and 21 TxtPlnMan columns, with the PT value
                ' again going to the unsuffixed column.
                CmToCheck = "UPDATE TarefasOts INNER JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb " &
                             "SET DscPlnManBA = '" & Funções.FixString(DscParam.DescricaoBA) & "', " &
                                 "DscPlnManBR = '" & Funções.FixString(DscParam.DescricaoBR) & "', " &
                                 "DscPlnManCN = '" & Funções.FixString(DscParam.DescricaoCN) & "', " &
                                 "DscPlnManCZ = '" & Funções.FixString(DscParam.DescricaoCZ) & "', " &
                                 "DscPlnManDE = '" & Funções.FixString(DscParam.DescricaoDE) & "', " &
                                 "DscPlnManEN = '" & Funções.FixString(DscParam.DescricaoEN) & "', " &
                                 "DscPlnManES = '" & Funções.FixString(DscParam.DescricaoES) & "', " &
                                 "DscPlnManFR = '" & Funções.FixString(DscParam.DescricaoFR) & "', " &
                                 "DscPlnManHR = '" & Funções.FixString(DscParam.DescricaoHR) & "', " &
                                 "DscPlnManHU = '" & Funções.FixString(DscParam.DescricaoHU) & "', " &
                                 "DscPlnManIT = '" & Funções.FixString(DscParam.DescricaoIT) & "', " &
                                 "DscPlnManNL = '" & Funções.FixString(DscParam.DescricaoNL) & "', " &
                                 "DscPlnManNO = '" & Funções.FixString(DscParam.DescricaoNO) & "', " &
                                 "DscPlnManPL = '" & Funções.FixString(DscParam.DescricaoPL) & "', " &
                                 "DscPlnMan = '" & Funções.FixString(DscParam.DescricaoPT) & "', " &
                                 "DscPlnManRO = '" & Funções.FixString(DscParam.DescricaoRO) & "', " &
                                 "DscPlnManRU = '" & Funções.FixString(DscParam.DescricaoRU) & "', " &
                                 "DscPlnManSA = '" & Funções.FixString(DscParam.DescricaoSA) & "', " &
                                 "DscPlnManSR = '" & Funções.FixString(DscParam.DescricaoSR) & "', " &
                                 "DscPlnManTH = '" & Funções.FixString(DscParam.DescricaoTH) & "', " &
                                 "DscPlnManVN = '" & Funções.FixString(DscParam.DescricaoVN) & "', " &
                                 "TdmPlnPrp = " & CDbl(TDM.Text).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " &
                                 "TxtPlnManBA = '" & Funções.FixString(DscTarefa.DescricaoBA) & "', " &
                                 "TxtPlnManBR = '" & Funções.FixString(DscTarefa.DescricaoBR) & "', " &
                                 "TxtPlnManCN = '" & Funções.FixString(DscTarefa.DescricaoCN) & "', " &
                                 "TxtPlnManCZ = '" & Funções.FixString(DscTarefa.DescricaoCZ) & "', " &
                                 "TxtPlnManDE = '" & Funções.FixString(DscTarefa.DescricaoDE) & "', " &
                                 "TxtPlnManEN = '" & Funções.FixString(DscTarefa.DescricaoEN) & "', " &
                                 "TxtPlnManES = '" & Funções.FixString(DscTarefa.DescricaoES) & "', " &
                                 "TxtPlnManFR = '" & Funções.FixString(DscTarefa.DescricaoFR) & "', " &
                                 "TxtPlnManHR = '" & Funções.FixString(DscTarefa.DescricaoHR) & "', " &
                                 "TxtPlnManHU = '" & Funções.FixString(DscTarefa.DescricaoHU) & "', " &
                                 "TxtPlnManIT = '" & Funções.FixString(DscTarefa.DescricaoIT) & "', " &
                                 "TxtPlnManNL = '" & Funções.FixString(DscTarefa.DescricaoNL) & "', " &
                                 "TxtPlnManNO = '" & Funções.FixString(DscTarefa.DescricaoNO) & "', " &
                                 "TxtPlnManPL = '" & Funções.FixString(DscTarefa.DescricaoPL) & "', " &
                                 "TxtPlnMan = '" & Funções.FixString(DscTarefa.DescricaoPT) & "', " &
                                 "TxtPlnManRO = '" & Funções.FixString(DscTarefa.DescricaoRO) & "', " &
                                 "TxtPlnManRU = '" & Funções.FixString(DscTarefa.DescricaoRU) & "', " &
                                 "TxtPlnManSA = '" & Funções.FixString(DscTarefa.DescricaoSA) & "', " &
                                 "TxtPlnManSR = '" & Funções.FixString(DscTarefa.DescricaoSR) & "', " &
                                 "TxtPlnManTH = '" & Funções.FixString(DscTarefa.DescricaoTH) & "', " &
                                 "TxtPlnManVN = '" & Funções.FixString(DscTarefa.DescricaoVN) & "' " &
                             "WHERE TarefasOts.CodTipPrp = 'B' " &
                                 "AND TarefasOts.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                 "AND TarefasOts.FlgPlnMan = True " &
                                 "AND Calibra.StaOrdClb = 'PR'"
            ElseIf Propriedades.MotorBD = "SQL" Then
                ' The SQL form expresses the same join as UPDATE … SET … FROM, which lets
                ' TarefasOts be updated while filtering on Calibra.StaOrdClb; FlgPlnMan is
                ' compared with 1 instead of True.
                CmToCheck = "UPDATE TarefasOts SET DscPlnManBA = '" & Funções.FixString(DscParam.DescricaoBA) & "', " &
                                                  "DscPlnManBR = '" & Funções.FixString(DscParam.DescricaoBR) & "', " &
                                                  "DscPlnManCN = '" & Funções.FixString(DscParam.DescricaoCN) & "', " &
                                                  "DscPlnManCZ = '" & Funções.FixString(DscParam.DescricaoCZ) & "', " &
                                                  "DscPlnManDE = '" & Funções.FixString(DscParam.DescricaoDE) & "', " &
                                                  "DscPlnManEN = '" & Funções.FixString(DscParam.DescricaoEN) & "', " &
                                                  "DscPlnManES = '" & Funções.FixString(DscParam.DescricaoES) & "', " &
                                                  "DscPlnManFR = '" & Funções.FixString(DscParam.DescricaoFR) & "', " &
                                                  "DscPlnManHR = '" & Funções.FixString(DscParam.DescricaoHR) & "', " &
                                                  "DscPlnManHU = '" & Funções.FixString(DscParam.DescricaoHU) & "', " &
                                                  "DscPlnManIT = '" & Funções.FixString(DscParam.DescricaoIT) & "', " &
                                                  "DscPlnManNL = '" & Funções.FixString(DscParam.DescricaoNL) & "', " &
                                                  "DscPlnManNO = '" & Funções.FixString(DscParam.DescricaoNO) & "', " &
                                                  "DscPlnManPL = '" & Funções.FixString(DscParam.DescricaoPL) & "', " &
                                                  "DscPlnMan = '" & Funções.FixString(DscParam.DescricaoPT) & "', " &
                                                  "DscPlnManRO = '" & Funções.FixString(DscParam.DescricaoRO) & "', " &
                                                  "DscPlnManRU = '" & Funções.FixString(DscParam.DescricaoRU) & "', " &
                                                  "DscPlnManSA = '" & Funções.FixString(DscParam.DescricaoSA) & "', " &
                                                  "DscPlnManSR = '" & Funções.FixString(DscParam.DescricaoSR) & "', " &
                                                  "DscPlnManTH = '" & Funções.FixString(DscParam.DescricaoTH) & "', " &
                                                  "DscPlnManVN = '" & Funções.FixString(DscParam.DescricaoVN) & "', " &
                                                  "TdmPlnPrp = " & CDbl(TDM.Text).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " &
                                                  "TxtPlnManBA = '" & Funções.FixString(DscTarefa.DescricaoBA) & "', " &
                                                  "TxtPlnManBR = '" & Funções.FixString(DscTarefa.DescricaoBR) & "', " &
                                                  "TxtPlnManCN = '" & Funções.FixString(DscTarefa.DescricaoCN) & "', " &
                                                  "TxtPlnManCZ = '" & Funções.FixString(DscTarefa.DescricaoCZ) & "', " &
                                                  "TxtPlnManDE = '" & Funções.FixString(DscTarefa.DescricaoDE) & "', " &
                                                  "TxtPlnManEN = '" & Funções.FixString(DscTarefa.DescricaoEN) & "', " &
                                                  "TxtPlnManES = '" & Funções.FixString(DscTarefa.DescricaoES) & "', " &
                                                  "TxtPlnManFR = '" & Funções.FixString(DscTarefa.DescricaoFR) & "', " &
                                                  "TxtPlnManHR = '" & Funções.FixString(DscTarefa.DescricaoHR) & "', " &
                                                  "TxtPlnManHU = '" & Funções.FixString(DscTarefa.DescricaoHU) & "', " &
                                                  "TxtPlnManIT = '" & Funções.FixString(DscTarefa.DescricaoIT) & "', " &
                                                  "TxtPlnManNL = '" & Funções.FixString(DscTarefa.DescricaoNL) & "', " &
                                                  "TxtPlnManNO = '" & Funções.FixString(DscTarefa.DescricaoNO) & "', " &
                                                  "TxtPlnManPL = '" & Funções.FixString(DscTarefa.DescricaoPL) & "', " &
                                                  "TxtPlnMan = '" & Funções.FixString(DscTarefa.DescricaoPT) & "', " &
                                                  "TxtPlnManRO = '" & Funções.FixString(DscTarefa.DescricaoRO) & "', " &
                                                  "TxtPlnManRU = '" & Funções.FixString(DscTarefa.DescricaoRU) & "', " &
                                                  "TxtPlnManSA = '" & Funções.FixString(DscTarefa.DescricaoSA) & "', " &
                                                  "TxtPlnManSR = '" & Funções.FixString(DscTarefa.DescricaoSR) & "', " &
                                                  "TxtPlnManTH = '" & Funções.FixString(DscTarefa.DescricaoTH) & "', " &
                                                  "TxtPlnManVN = '" & Funções.FixString(DscTarefa.DescricaoVN) & "' " &
                               "FROM TarefasOts INNER JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb " &
                               "WHERE TarefasOts.CodTipPrp = 'B' " &
                                     "AND TarefasOts.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                     "AND TarefasOts.FlgPlnMan = 1 " &
                                     "AND Calibra.StaOrdClb = 'PR'"
            End If
            Funções.BDActualizar(CmToCheck)
        End If

        ' PrevAlterado triggers a full rebuild of the forecast copies: PrevisaoFicha for cards
        ' first, then PrevisaoPlan for 'PR' orders, each as a delete followed by an insert. The
        ' delete has to come first, otherwise the library rows would be added next to the old
        ' copies, and the insert numbering reads the highest UltAptPrv left after the delete.
        If PrevAlterado = True Then
            If Propriedades.MotorBD = "JET" Then
                ' Forecasts are matched to tasks on both UltAptFic and UltAptTrf, so only
                ' forecasts of this plan's flagged tasks go; forecasts of other tasks on the same
                ' card stay. JET needs DELETE DISTINCTROW with Table.* to delete from one table of
                ' a join.
                CmToCheck = "DELETE DISTINCTROW PrevisaoFicha.* " &
                            "FROM (PrevisaoFicha INNER JOIN TarefasFicha ON PrevisaoFicha.UltAptFic = TarefasFicha.UltAptFic " &
                                  "AND PrevisaoFicha.UltAptTrf = TarefasFicha.UltAptTrf) " &
                            "WHERE TarefasFicha.CodTipPrp = 'B' " &
                                  "AND TarefasFicha.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                  "AND TarefasFicha.FlgPlnMan = True"
            ElseIf Propriedades.MotorBD = "SQL" Then
                ' SQL deletes from the joined set by naming the target table before FROM; the
                ' parentheses around the join are accepted as they are.
                CmToCheck = "DELETE PrevisaoFicha " &
                            "FROM (PrevisaoFicha INNER JOIN TarefasFicha ON PrevisaoFicha.UltAptFic = TarefasFicha.UltAptFic " &
                                  "AND PrevisaoFicha.UltAptTrf = TarefasFicha.UltAptTrf) " &
                            "WHERE TarefasFicha.CodTipPrp = 'B' " &
                                  "AND TarefasFicha.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                  "AND TarefasFicha.FlgPlnMan = 1"
            End If
            Funções.BDDelete(CmToCheck)

            If Propriedades.MotorBD = "JET" Then
                ' UltAptPrv is numbered per card: the highest UltAptPrv still present for that
                ' UltAptFic (0 when none, through IIF … IS NULL) plus the rank of the library row
                ' inside its plan, counted as library rows with UltAptPrv up to its own. Example:
                ' a card holding rows up to 3 and library values 10, 12 and 15 give ranks 1, 2, 3
                ' and new values 4, 5, 6. Each library row is inserted once per matching
                ' TarefasFicha row, with description and unit taken from MestreArtigos.
                CmToCheck = "INSERT INTO PrevisaoFicha (UltAptPrv, " &
                                                       "UltAptFic, " &
                                                       "CodFicha_, " &
                                                       "CodObjeto, " &
                                                       "CodTipReg, " &
                                                       "CodEspCld, " &
                                                       "NroHorPrv, " &
                                                       "CstEspCld, " &
                                                       "CodArtigo, " &
                                                       "DscArtigo, " &
                                                       "UndArtigo, " &
                                                       "QtdArtigo, " &
                                                       "CstArtigo, " &
                                                       "CodSrvico, " &
                                                       "DscSrvico, " &
                                                       "CodForNcd, " &
                                                       "ValAptPrv, " &
                                                       "CodConta_, " &
                                                       "UltAptTrf) " &
                            "SELECT IIF((SELECT TOP 1 UltAptPrv FROM PrevisaoFicha WHERE UltAptFic = TarefasFicha.UltAptFic ORDER BY UltAptPrv DESC) IS NULL " &
                                      ", 0" &
                                      ", (SELECT TOP 1 UltAptPrv FROM PrevisaoFicha WHERE UltAptFic = TarefasFicha.UltAptFic ORDER BY UltAptPrv DESC)" &
                                      ") + (SELECT COUNT(*) FROM PrevisaoBiblio WHERE A.UltPlnMan = PrevisaoBiblio.UltPlnMan AND A.UltAptPrv >= PrevisaoBiblio.UltAptPrv)" &
                                                   ", TarefasFicha.UltAptFic" &
                                                   ", Fichas.CodFicha_" &
                                                   ", Fichas.CodObjeto" &
                                                   ", A.CodTipReg" &
                                                   ", A.CodEspCld" &
                                                   ", A.NroHorPrv" &
                                                   ", A.CstEspCld" &
                                                   ", A.CodArtigo" &
                                                   ", MestreArtigos.DscArtigo" &
                                                   ", MestreArtigos.UndArtigo" &
                                                   ", A.QtdArtigo" &
                                                   ", A.CstArtigo" &
                                                   ", A.CodSrvico" &
                                                   ", A.DscSrvico" &
                                                   ", A.CodForNcd" &
                                                   ", A.ValAptPrv" &
                                                   ", A.CodConta_" &
                                                   ", TarefasFicha.UltAptTrf" &
                            " FROM ((((PrevisaoBiblio AS A LEFT JOIN Biblioteca ON A.UltPlnMan = Biblioteca.UltPlnMan) " &
                                                            "LEFT JOIN TarefasFicha ON Biblioteca.CodPlnMan = TarefasFicha.CodPlnMan) " &
                                                            "LEFT JOIN Fichas ON TarefasFicha.UltAptFic = Fichas.UltAptFic) " &
                                                            "LEFT JOIN MestreArtigos ON A.CodArtigo = MestreArtigos.CodArtigo) " &
                             "WHERE TarefasFicha.CodTipPrp = 'B' " &
                                   "AND TarefasFicha.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                   "AND TarefasFicha.FlgPlnMan = True " &
                             "ORDER BY TarefasFicha.UltAptFic, A.UltAptPrv"
            ElseIf Propriedades.MotorBD = "SQL" Then
                ' ISNULL(…, 0) takes the place of the JET IIF; the rank subquery, joins, filter
                ' and ordering are the same as in the JET form.
                CmToCheck = "INSERT INTO PrevisaoFicha (UltAptPrv, " &
                                                       "UltAptFic, " &
                                                       "CodFicha_, " &
                                                       "CodObjeto, " &
                                                       "CodTipReg, " &
                                                       "CodEspCld, " &
                                                       "NroHorPrv, " &
                                                       "CstEspCld, " &
                                                       "CodArtigo, " &
                                                       "DscArtigo, " &
                                                       "UndArtigo, " &
                                                       "QtdArtigo, " &
                                                       "CstArtigo, " &
                                                       "CodSrvico, " &
                                                       "DscSrvico, " &
                                                       "CodForNcd, " &
                                                       "ValAptPrv, " &
                                                       "CodConta_, " &
                                                       "UltAptTrf) " &
                            "SELECT ISNULL((SELECT TOP 1 UltAptPrv FROM PrevisaoFicha WHERE UltAptFic = TarefasFicha.UltAptFic ORDER BY UltAptPrv DESC), 0) + (SELECT COUNT(*) FROM PrevisaoBiblio WHERE A.UltPlnMan = PrevisaoBiblio.UltPlnMan AND A.UltAptPrv >= PrevisaoBiblio.UltAptPrv)" &
                                                   ", TarefasFicha.UltAptFic" &
                                                   ", Fichas.CodFicha_" &
                                                   ", Fichas.CodObjeto" &
                                                   ", A.CodTipReg" &
                                                   ", A.CodEspCld" &
                                                   ", A.NroHorPrv" &
                                                   ", A.CstEspCld" &
                                                   ", A.CodArtigo" &
                                                   ", MestreArtigos.DscArtigo" &
                                                   ", MestreArtigos.UndArtigo" &
                                                   ", A.QtdArtigo" &
                                                   ", A.CstArtigo" &
                                                   ", A.CodSrvico" &
                                                   ", A.DscSrvico" &
                                                   ", A.CodForNcd" &
                                                   ", A.ValAptPrv" &
                                                   ", A.CodConta_" &
                                                   ", TarefasFicha.UltAptTrf" &
                            " FROM ((((PrevisaoBiblio AS A LEFT JOIN Biblioteca ON A.UltPlnMan = Biblioteca.UltPlnMan) " &
                                                            "LEFT JOIN TarefasFicha ON Biblioteca.CodPlnMan = TarefasFicha.CodPlnMan) " &
                                                            "LEFT JOIN Fichas ON TarefasFicha.UltAptFic = Fichas.UltAptFic) " &
                                                            "LEFT JOIN MestreArtigos ON A.CodArtigo = MestreArtigos.CodArtigo) " &
                             "WHERE TarefasFicha.CodTipPrp = 'B' " &
                                   "AND TarefasFicha.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                   "AND TarefasFicha.FlgPlnMan = 1 " &
                             "ORDER BY TarefasFicha.UltAptFic, A.UltAptPrv"
            End If
            ' BDInserir receives the whole INSERT … SELECT, so every forecast copy for the plan's
            ' cards is created by one statement.
            Funções.BDInserir(CmToCheck)

            If Propriedades.MotorBD = "JET" Then
                ' Order forecasts are removed only when they match a task of this plan on
                ' CodOrdClb and UltAptTrf and the order's StaOrdClb is 'PR'; orders with other
                ' StaOrdClb values keep their forecasts.
                CmToCheck = "DELETE DISTINCTROW PrevisaoPlan.* " &
                            "FROM ((PrevisaoPlan INNER JOIN TarefasOts ON PrevisaoPlan.CodOrdClb = TarefasOts.CodOrdClb " &
                                  "AND PrevisaoPlan.UltAptTrf = TarefasOts.UltAptTrf) " &
                                  "INNER JOIN Calibra ON PrevisaoPlan.CodOrdClb = Calibra.CodOrdClb) " &
                            "WHERE TarefasOts.CodTipPrp = 'B' " &
                                  "AND TarefasOts.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                  "AND TarefasOts.FlgPlnMan = True " &
                                  "AND Calibra.StaOrdClb = 'PR'"
            ElseIf Propriedades.MotorBD = "SQL" Then
                CmToCheck = "DELETE PrevisaoPlan " &
                            "FROM ((PrevisaoPlan INNER JOIN TarefasOts ON PrevisaoPlan.CodOrdClb = TarefasOts.CodOrdClb " &
                                  "AND PrevisaoPlan.UltAptTrf = TarefasOts.UltAptTrf) " &
                                  "INNER JOIN Calibra ON PrevisaoPlan.CodOrdClb = Calibra.CodOrdClb) " &
                            "WHERE TarefasOts.CodTipPrp = 'B' " &
                                  "AND TarefasOts.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                  "AND TarefasOts.FlgPlnMan = 1 " &
                                  "AND Calibra.StaOrdClb = 'PR'"
            End If
            Funções.BDDelete(CmToCheck)

            If Propriedades.MotorBD = "JET" Then
                ' PrevisaoPlan is numbered over the whole table: MAX(UltAptPrv) of PrevisaoPlan,
                ' plus the library row's rank, plus (library rows in the plan) × (TarefasOts rows
                ' of this plan, flag and StaOrdClb with CodOrdClb up to this one, minus 1).
                ' Example: base 100, three library rows, orders O1 and O2 with one task each: O1
                ' gets 101, 102, 103 and O2, offset 3 × 1, gets 104, 105, 106. The count is of
                ' task rows, so an order with two matching tasks moves later blocks by two.
                CmToCheck = "INSERT INTO PrevisaoPlan (UltAptPrv, " &
                                                      "CodOrdClb, " &
                                                      "CodTipReg, " &
                                                      "CodEspCld, " &
                                                      "NroHorPrv, " &
                                                      "CstEspCld, " &
                                                      "CodArtigo, " &
                                                      "DscArtigo, " &
                                                      "UndArtigo, " &
                                                      "QtdArtigo, " &
                                                      "CstArtigo, " &
                                                      "CodSrvico, " &
                                                      "DscSrvico, " &
                                                      "CodForNcd, " &
                                                      "ValAptPrv, " &
                                                      "CodConta_, " &
                                                      "UltAptTrf, " &
                                                      "UltAptFic) " &
                            "SELECT IIF((SELECT MAX(UltAptPrv) FROM PrevisaoPlan) IS NULL, " &
                                       "0, " &
                                       "(SELECT MAX(UltAptPrv) FROM PrevisaoPlan)) + (SELECT COUNT(*) FROM PrevisaoBiblio WHERE A.UltPlnMan = PrevisaoBiblio.UltPlnMan AND A.UltAptPrv >= PrevisaoBiblio.UltAptPrv) + " &
                                      "(SELECT COUNT(*) FROM PrevisaoBiblio WHERE A.UltPlnMan = PrevisaoBiblio.UltPlnMan) * " &
                                           "(SELECT COUNT(*) - 1 FROM (TarefasOts LEFT JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb) " &
                                                                          "WHERE C.StaOrdClb = Calibra.StaOrdClb AND B.FlgPlnMan = TarefasOts.FlgPlnMan AND B.CodTipPrp = TarefasOts.CodTipPrp AND B.CodPlnMan = TarefasOts.CodPlnMan AND B.CodOrdClb >= TarefasOts.CodOrdClb), " &
                                                   "B.CodOrdClb, " &
                                                   "A.CodTipReg, " &
                                                   "A.CodEspCld, " &
                                                   "A.NroHorPrv, " &
                                                   "A.CstEspCld, " &
                                                   "A.CodArtigo, " &
                                                   "MestreArtigos.DscArtigo, " &
                                                   "MestreArtigos.UndArtigo, " &
                                                   "A.QtdArtigo, " &
                                                   "A.CstArtigo, " &
                                                   "A.CodSrvico, " &
                                                   "A.DscSrvico, " &
                                                   "A.CodForNcd, " &
                                                   "A.ValAptPrv, " &
                                                   "A.CodConta_, " &
                                                   "B.UltAptTrf, " &
                                                   "Fichas.UltAptFic " &
                            "FROM (((((PrevisaoBiblio AS A LEFT JOIN Biblioteca ON A.UltPlnMan = Biblioteca.UltPlnMan) " &
                                                           "LEFT JOIN TarefasOts AS B ON Biblioteca.CodPlnMan = B.CodPlnMan) " &
                                                           "LEFT JOIN Calibra AS C ON B.CodOrdClb = C.CodOrdClb) " &
                                                           "LEFT JOIN Fichas ON C.CodObjeto = Fichas.CodObjeto AND C.CodFicha_ = Fichas.CodFicha_) " &
                                                           "LEFT JOIN MestreArtigos ON A.CodArtigo = MestreArtigos.CodArtigo) " &
                                  "WHERE B.CodTipPrp = 'B' " &
                                        "AND B.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                        "AND B.FlgPlnMan = True " &
                                        "AND C.StaOrdClb = 'PR' " &
                                  "ORDER BY B.CodOrdClb, A.UltAptPrv"
            ElseIf Propriedades.MotorBD = "SQL" Then
                ' SQL replaces the block arithmetic with ROW_NUMBER over the same ordering, so
                ' values run on consecutively from the base: with base 100 and six rows the new
                ' UltAptPrv values are 101 to 106. Fichas, aliased F, is matched to the order
                ' through CodObjeto and CodFicha_ to fill UltAptFic.
                CmToCheck = "INSERT INTO PrevisaoPlan (UltAptPrv, " &
                                                      "CodOrdClb, " &
                                                      "CodTipReg, " &
                                                      "CodEspCld, " &
                                                      "NroHorPrv, " &
                                                      "CstEspCld, " &
                                                      "CodArtigo, " &
                                                      "DscArtigo, " &
                                                      "UndArtigo, " &
                                                      "QtdArtigo, " &
                                                      "CstArtigo, " &
                                                      "CodSrvico, " &
                                                      "DscSrvico, " &
                                                      "CodForNcd, " &
                                                      "ValAptPrv, " &
                                                      "CodConta_, " &
                                                      "UltAptTrf, " &
                                                      "UltAptFic) " &
                            "SELECT ISNULL((SELECT MAX(UltAptPrv) FROM PrevisaoPlan) , 0) + ROW_NUMBER() OVER(ORDER BY B.CodOrdClb, A.UltAptPrv), " &
                                   "B.CodOrdClb, " &
                                   "A.CodTipReg, " &
                                   "A.CodEspCld, " &
                                   "A.NroHorPrv, " &
                                   "A.CstEspCld, " &
                                   "A.CodArtigo, " &
                                   "MestreArtigos.DscArtigo, " &
                                   "MestreArtigos.UndArtigo, " &
                                   "A.QtdArtigo, " &
                                   "A.CstArtigo, " &
                                   "A.CodSrvico, " &
                                   "A.DscSrvico, " &
                                   "A.CodForNcd, " &
                                   "A.ValAptPrv, " &
                                   "A.CodConta_, " &
                                   "B.UltAptTrf, " &
                                   "F.UltAptFic " &
                            "FROM (((((PrevisaoBiblio AS A LEFT JOIN Biblioteca ON A.UltPlnMan = Biblioteca.UltPlnMan) " &
                                                           "LEFT JOIN TarefasOts AS B ON Biblioteca.CodPlnMan = B.CodPlnMan) " &
                                                           "LEFT JOIN Calibra AS C ON B.CodOrdClb = C.CodOrdClb) " &
                                                           "LEFT JOIN Fichas AS F ON C.CodObjeto = F.CodObjeto AND C.CodFicha_ = F.CodFicha_) " &
                                                           "LEFT JOIN MestreArtigos ON A.CodArtigo = MestreArtigos.CodArtigo) " &
                                  "WHERE B.CodTipPrp = 'B' " &
                                        "AND B.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                        "AND B.FlgPlnMan = 1 " &
                                        "AND C.StaOrdClb = 'PR' " &
                                  "ORDER BY B.CodOrdClb, A.UltAptPrv"
            End If
            Funções.BDInserir(CmToCheck)
        End If

        ' FerrAlterado rebuilds the tool copies the same way: FerrFicha for cards, then the 'P'
        ' rows of FerrOT for 'PR' orders, each deleted and then re-inserted from FerrBiblio.
        If FerrAlterado = True Then
            If Propriedades.MotorBD = "JET" Then
                ' The join is written as LEFT JOIN, but the WHERE tests on TarefasFicha columns
                ' discard tool rows that have no matching task, so only tools of this plan's
                ' flagged tasks are deleted.
                CmToCheck = "DELETE DISTINCTROW FerrFicha.* " &
                            "FROM (FerrFicha LEFT JOIN TarefasFicha ON FerrFicha.UltAptFic = TarefasFicha.UltAptFic " &
                                  "AND FerrFicha.UltAptTrf = TarefasFicha.UltAptTrf) " &
                            "WHERE TarefasFicha.CodTipPrp = 'B' " &
                                  "AND TarefasFicha.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                  "AND TarefasFicha.FlgPlnMan = True"
            ElseIf Propriedades.MotorBD = "SQL" Then
                CmToCheck = "DELETE FerrFicha " &
                            "FROM (FerrFicha LEFT JOIN TarefasFicha ON FerrFicha.UltAptFic = TarefasFicha.UltAptFic " &
                                  "AND FerrFicha.UltAptTrf = TarefasFicha.UltAptTrf) " &
                            "WHERE TarefasFicha.CodTipPrp = 'B' " &
                                  "AND TarefasFicha.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                  "AND TarefasFicha.FlgPlnMan = 1"
            End If
            Funções.BDDelete(CmToCheck)

            If Propriedades.MotorBD = "JET" Then
                ' UltAptPrv is numbered over the whole FerrFicha table: MAX (0 when empty) plus
                ' the tool's rank inside its FerrBiblio plan plus (tools in the plan) × (flagged
                ' TarefasFicha rows of the plan with UltAptFic up to this one, minus 1). Example:
                ' base 0, two library tools and one task each on cards 5 and 9 give 1, 2 for card
                ' 5 and 3, 4 for card 9.
                CmToCheck = "INSERT INTO FerrFicha (UltAptPrv, " &
                                                   "UltAptFic, " &
                                                   "UltAptTrf, " &
                                                   "CodTipObj, " &
                                                   "QtdFermta) " &
                            "SELECT IIF((SELECT MAX(UltAptPrv) FROM FerrFicha) IS NULL, " &
                                       "0, " &
                                       "(SELECT MAX(UltAptPrv) FROM FerrFicha)" &
                                       ") + " &
                                   "(SELECT COUNT(*) FROM FerrBiblio WHERE A.UltPlnMan = FerrBiblio.UltPlnMan AND A.UltAptPrv >= FerrBiblio.UltAptPrv)" &
                                   " + " &
                                   "(SELECT COUNT(*) FROM FerrBiblio WHERE A.UltPlnMan = FerrBiblio.UltPlnMan) * " &
                                   "(SELECT COUNT(*) - 1 FROM TarefasFicha WHERE T.CodTipPrp = TarefasFicha.CodTipPrp AND T.CodPlnMan = TarefasFicha.CodPlnMan AND T.FlgPlnMan = TarefasFicha.FlgPlnMan AND T.UltAptFic >= TarefasFicha.UltAptFic), " &
                                   "T.UltAptFic, " &
                                   "T.UltAptTrf, " &
                                   "A.CodTipObj, " &
                                   "A.QtdFermta " &
                            "FROM ((FerrBiblio AS A LEFT JOIN Biblioteca ON A.UltPlnMan = Biblioteca.UltPlnMan) " &
                                                   "LEFT JOIN TarefasFicha AS T ON Biblioteca.CodPlnMan = T.CodPlnMan) " &
                             "WHERE T.CodTipPrp = 'B' " &
                                   "AND T.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                   "AND T.FlgPlnMan = True " &
                             "ORDER BY T.UltAptFic, A.UltAptPrv"
            ElseIf Propriedades.MotorBD = "SQL" Then
                ' ROW_NUMBER ordered by T.UltAptFic then A.UltAptPrv gives the same consecutive
                ' numbering from MAX(UltAptPrv) in a single pass.
                CmToCheck = "INSERT INTO FerrFicha (UltAptPrv, " &
                                                   "UltAptFic, " &
                                                   "UltAptTrf, " &
                                                   "CodTipObj, " &
                                                   "QtdFermta) " &
                            "SELECT ISNULL((SELECT MAX(UltAptPrv) FROM FerrFicha), 0) + ROW_NUMBER() OVER(ORDER BY T.UltAptFic, A.UltAptPrv), " &
                                   "T.UltAptFic, " &
                                   "T.UltAptTrf, " &
                                   "A.CodTipObj, " &
                                   "A.QtdFermta " &
                            "FROM ((FerrBiblio AS A LEFT JOIN Biblioteca ON A.UltPlnMan = Biblioteca.UltPlnMan) " &
                                                   "LEFT JOIN TarefasFicha AS T ON Biblioteca.CodPlnMan = T.CodPlnMan) " &
                             "WHERE T.CodTipPrp = 'B' " &
                                   "AND T.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                   "AND T.FlgPlnMan = 1 " &
                             "ORDER BY T.UltAptFic, A.UltAptPrv"
            End If
            Funções.BDInserir(CmToCheck)

            If Propriedades.MotorBD = "JET" Then
                ' Only FerrOT rows with CodTipFer 'P' are removed, the same literal the insert
                ' below writes; tool rows of any other CodTipFer on these tasks remain.
                CmToCheck = "DELETE DISTINCTROW FerrOT.* " &
                            "FROM ((FerrOT LEFT JOIN TarefasOts ON FerrOT.CodOrdClb = TarefasOts.CodOrdClb " &
                                  "AND FerrOT.UltAptTrf = TarefasOts.UltAptTrf) " &
                                  "LEFT JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb) " &
                            "WHERE FerrOT.CodTipFer = 'P' " &
                                  "AND TarefasOts.CodTipPrp = 'B' " &
                                  "AND TarefasOts.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                  "AND TarefasOts.FlgPlnMan = True " &
                                  "AND Calibra.StaOrdClb = 'PR'"
            ElseIf Propriedades.MotorBD = "SQL" Then
                CmToCheck = "DELETE FerrOT " &
                            "FROM ((FerrOT LEFT JOIN TarefasOts ON FerrOT.CodOrdClb = TarefasOts.CodOrdClb " &
                                  "AND FerrOT.UltAptTrf = TarefasOts.UltAptTrf) " &
                                  "LEFT JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb) " &
                            "WHERE FerrOT.CodTipFer = 'P' " &
                                  "AND TarefasOts.CodTipPrp = 'B' " &
                                  "AND TarefasOts.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                  "AND TarefasOts.FlgPlnMan = 1 " &
                                  "AND Calibra.StaOrdClb = 'PR'"
            End If
            Funções.BDDelete(CmToCheck)

            If Propriedades.MotorBD = "JET" Then
                ' Same block arithmetic as FerrFicha, with the offset counting TarefasOts rows of
                ' the plan with CodOrdClb up to this one. That offset subquery does not look at
                ' Calibra, so tasks of orders with other StaOrdClb values also advance it, while
                ' the rows themselves are limited to 'PR' orders. CodTipFer is written as 'P' so
                ' the next rebuild's delete finds them again.
                CmToCheck = "INSERT INTO FerrOT (UltAptPrv, " &
                                                "CodOrdClb, " &
                                                "UltAptFic, " &
                                                "UltAptTrf, " &
                                                "CodTipFer, " &
                                                "CodTipObj, " &
                                                "QtdFermta) " &
                            "SELECT IIF((SELECT MAX(UltAptPrv) FROM FerrOT) IS NULL, " &
                                       "0, " &
                                       "(SELECT MAX(UltAptPrv) FROM FerrOT)" &
                                       ") + " &
                                     "(SELECT COUNT(*) FROM FerrBiblio WHERE A.UltPlnMan = FerrBiblio.UltPlnMan AND A.UltAptPrv >= FerrBiblio.UltAptPrv)" &
                                     " + " &
                                     "(SELECT COUNT(*) FROM FerrBiblio WHERE A.UltPlnMan = FerrBiblio.UltPlnMan) * " &
                                     "(SELECT COUNT(*) - 1 FROM TarefasOts WHERE T.CodTipPrp = TarefasOts.CodTipPrp AND T.CodPlnMan = TarefasOts.CodPlnMan AND T.FlgPlnMan = TarefasOts.FlgPlnMan AND T.CodOrdClb >= TarefasOts.CodOrdClb), " &
                                   "T.CodOrdClb, " &
                                   "T.UltAptFic, " &
                                   "T.UltAptTrf, " &
                                   "'P', " &
                                   "A.CodTipObj, " &
                                   "A.QtdFermta " &
                            "FROM (((FerrBiblio AS A LEFT JOIN Biblioteca ON A.UltPlnMan = Biblioteca.UltPlnMan) " &
                                                   "LEFT JOIN TarefasOts AS T ON Biblioteca.CodPlnMan = T.CodPlnMan) " &
                                                   "LEFT JOIN Calibra ON T.CodOrdClb = Calibra.CodOrdClb) " &
                             "WHERE T.CodTipPrp = 'B' " &
                                   "AND T.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                   "AND T.FlgPlnMan = True " &
                                   "AND Calibra.StaOrdClb = 'PR' " &
                             "ORDER BY T.CodOrdClb, A.UltAptPrv"
            ElseIf Propriedades.MotorBD = "SQL" Then
                ' ROW_NUMBER ordered by CodOrdClb and then the library order replaces the JET
                ' arithmetic, numbering from MAX(UltAptPrv) of FerrOT.
                CmToCheck = "INSERT INTO FerrOT (UltAptPrv, " &
                                                "CodOrdClb, " &
                                                "UltAptFic, " &
                                                "UltAptTrf, " &
                                                "CodTipFer, " &
                                                "CodTipObj, " &
                                                "QtdFermta) " &
                            "SELECT ISNULL((SELECT MAX(UltAptPrv) FROM FerrOT), 0) + ROW_NUMBER() OVER(ORDER BY T.CodOrdClb, A.UltAptPrv), " &
                                   "T.CodOrdClb, " &
                                   "T.UltAptFic, " &
                                   "T.UltAptTrf, " &
                                   "'P', " &
                                   "A.CodTipObj, " &
                                   "A.QtdFermta " &
                            "FROM (((FerrBiblio AS A LEFT JOIN Biblioteca ON A.UltPlnMan = Biblioteca.UltPlnMan) " &
                                                   "LEFT JOIN TarefasOts AS T ON Biblioteca.CodPlnMan = T.CodPlnMan) " &
                                                   "LEFT JOIN Calibra ON T.CodOrdClb = Calibra.CodOrdClb) " &
                             "WHERE T.CodTipPrp = 'B' " &
                                   "AND T.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                   "AND T.FlgPlnMan = 1 " &
                                   "AND Calibra.StaOrdClb = 'PR' " &
                             "ORDER BY T.CodOrdClb, A.UltAptPrv"
            End If
            Funções.BDInserir(CmToCheck)
        End If

        ' DocAlterado rebuilds the document links: LinksFichas for cards, then the 'P' rows of
        ' LinksOts for 'PR' orders, each deleted and then copied from LinksBiblio.
        If DocAlterado = True Then
            If Propriedades.MotorBD = "JET" Then
                ' As with the tools, the WHERE on TarefasFicha columns limits the LEFT JOIN to
                ' links of this plan's flagged tasks, matched on UltAptFic and UltAptTrf.
                CmToCheck = "DELETE DISTINCTROW LinksFichas.* " &
                            "FROM (LinksFichas LEFT JOIN TarefasFicha ON LinksFichas.UltAptFic = TarefasFicha.UltAptFic " &
                                  "AND LinksFichas.UltAptTrf = TarefasFicha.UltAptTrf) " &
                            "WHERE TarefasFicha.CodTipPrp = 'B' " &
                                  "AND TarefasFicha.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                  "AND TarefasFicha.FlgPlnMan = True"
            ElseIf Propriedades.MotorBD = "SQL" Then
                CmToCheck = "DELETE LinksFichas " &
                            "FROM (LinksFichas LEFT JOIN TarefasFicha ON LinksFichas.UltAptFic = TarefasFicha.UltAptFic " &
                                  "AND LinksFichas.UltAptTrf = TarefasFicha.UltAptTrf) " &
                            "WHERE TarefasFicha.CodTipPrp = 'B' " &
                                  "AND TarefasFicha.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                  "AND TarefasFicha.FlgPlnMan = 1"
            End If
            Funções.BDDelete(CmToCheck)

            If Propriedades.MotorBD = "JET" Then
                ' Links carry no generated number, so the insert just copies CodDocMto, URLDocMto
                ' and NomDocMto from LinksBiblio once per flagged task of the plan, taking
                ' CodFicha_ and CodObjeto from Fichas.
                CmToCheck = "INSERT INTO LinksFichas (UltAptFic, " &
                                                     "CodFicha_, " &
                                                     "CodObjeto, " &
                                                     "CodDocMto, " &
                                                     "URLDocMto, " &
                                                     "NomDocMto, " &
                                                     "UltAptTrf) " &
                            "SELECT Fichas.UltAptFic" &
                                   ", Fichas.CodFicha_" &
                                   ", Fichas.CodObjeto" &
                                   ", LinksBiblio.CodDocMto" &
                                   ", LinksBiblio.URLDocMto" &
                                   ", LinksBiblio.NomDocMto" &
                                   ", TarefasFicha.UltAptTrf " &
                            "FROM (((LinksBiblio LEFT JOIN Biblioteca ON LinksBiblio.UltPlnMan = Biblioteca.UltPlnMan) " &
                                                  "LEFT JOIN TarefasFicha ON Biblioteca.CodPlnMan = TarefasFicha.CodPlnMan) " &
                                                  "LEFT JOIN Fichas ON TarefasFicha.UltAptFic = Fichas.UltAptFic) " &
                             "WHERE TarefasFicha.CodTipPrp = 'B' " &
                                   "AND TarefasFicha.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                   "AND TarefasFicha.FlgPlnMan = True " &
                             "ORDER BY TarefasFicha.UltAptFic"
            ElseIf Propriedades.MotorBD = "SQL" Then
                CmToCheck = "INSERT INTO LinksFichas (UltAptFic, " &
                                                     "CodFicha_, " &
                                                     "CodObjeto, " &
                                                     "CodDocMto, " &
                                                     "URLDocMto, " &
                                                     "NomDocMto, " &
                                                     "UltAptTrf) " &
                            "SELECT Fichas.UltAptFic" &
                                   ", Fichas.CodFicha_" &
                                   ", Fichas.CodObjeto" &
                                   ", LinksBiblio.CodDocMto" &
                                   ", LinksBiblio.URLDocMto" &
                                   ", LinksBiblio.NomDocMto" &
                                   ", TarefasFicha.UltAptTrf " &
                            "FROM (((LinksBiblio LEFT JOIN Biblioteca ON LinksBiblio.UltPlnMan = Biblioteca.UltPlnMan) " &
                                                  "LEFT JOIN TarefasFicha ON Biblioteca.CodPlnMan = TarefasFicha.CodPlnMan) " &
                                                  "LEFT JOIN Fichas ON TarefasFicha.UltAptFic = Fichas.UltAptFic) " &
                             "WHERE TarefasFicha.CodTipPrp = 'B' " &
                                   "AND TarefasFicha.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                   "AND TarefasFicha.FlgPlnMan = 1 " &
                             "ORDER BY TarefasFicha.UltAptFic"
            End If
            Funções.BDInserir(CmToCheck)

            If Propriedades.MotorBD = "JET" Then
                ' Only LinksOts rows with CodTipDoc 'P' are removed, matching the literal the
                ' insert writes; here Calibra is joined through LinksOts.CodOrdClb.
                CmToCheck = "DELETE DISTINCTROW LinksOts.* " &
                            "FROM ((LinksOts LEFT JOIN TarefasOts ON LinksOts.CodOrdClb = TarefasOts.CodOrdClb " &
                                  "AND LinksOts.UltAptTrf = TarefasOts.UltAptTrf) " &
                                  "LEFT JOIN Calibra ON LinksOts.CodOrdClb = Calibra.CodOrdClb) " &
                            "WHERE LinksOts.CodTipDoc = 'P' " &
                                  "AND TarefasOts.CodTipPrp = 'B' " &
                                  "AND TarefasOts.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                  "AND TarefasOts.FlgPlnMan = True " &
                                  "AND Calibra.StaOrdClb = 'PR'"
            ElseIf Propriedades.MotorBD = "SQL" Then
                CmToCheck = "DELETE LinksOts " &
                            "FROM ((LinksOts LEFT JOIN TarefasOts ON LinksOts.CodOrdClb = TarefasOts.CodOrdClb " &
                                  "AND LinksOts.UltAptTrf = TarefasOts.UltAptTrf) " &
                                  "LEFT JOIN Calibra ON LinksOts.CodOrdClb = Calibra.CodOrdClb) " &
                            "WHERE LinksOts.CodTipDoc = 'P' " &
                                  "AND TarefasOts.CodTipPrp = 'B' " &
                                  "AND TarefasOts.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                  "AND TarefasOts.FlgPlnMan = 1 " &
                                  "AND Calibra.StaOrdClb = 'PR'"
            End If
            Funções.BDDelete(CmToCheck)

            If Propriedades.MotorBD = "JET" Then
                ' Each order link is created with FlgImpDef 'N' and CodTipDoc 'P', and UltAptFic
                ' is copied from the task row rather than looked up in Fichas.
                CmToCheck = "INSERT INTO LinksOts (CodOrdClb, " &
                                                  "CodDocMto, " &
                                                  "URLDocMto, " &
                                                  "NomDocMto, " &
                                                  "FlgImpDef, " &
                                                  "CodTipDoc, " &
                                                  "UltAptTrf, " &
                                                  "UltAptFic) " &
                            "SELECT TarefasOts.CodOrdClb" &
                                   ", LinksBiblio.CodDocMto" &
                                   ", LinksBiblio.URLDocMto" &
                                   ", LinksBiblio.NomDocMto" &
                                   ", 'N'" &
                                   ", 'P'" &
                                   ", TarefasOts.UltAptTrf" &
                                   ", TarefasOts.UltAptFic " &
                            "FROM (((LinksBiblio LEFT JOIN Biblioteca ON LinksBiblio.UltPlnMan = Biblioteca.UltPlnMan) " &
                                                  "LEFT JOIN TarefasOts ON Biblioteca.CodPlnMan = TarefasOts.CodPlnMan) " &
                                                  "LEFT JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb) " &
                             "WHERE TarefasOts.CodTipPrp = 'B' " &
                                   "AND TarefasOts.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                   "AND TarefasOts.FlgPlnMan = True " &
                                   "AND Calibra.StaOrdClb = 'PR' " &
                             "ORDER BY TarefasOts.CodOrdClb"
            ElseIf Propriedades.MotorBD = "SQL" Then
                CmToCheck = "INSERT INTO LinksOts (CodOrdClb, " &
                                                  "CodDocMto, " &
                                                  "URLDocMto, " &
                                                  "NomDocMto, " &
                                                  "FlgImpDef, " &
                                                  "CodTipDoc, " &
                                                  "UltAptTrf, " &
                                                  "UltAptFic) " &
                            "SELECT TarefasOts.CodOrdClb" &
                                   ", LinksBiblio.CodDocMto" &
                                   ", LinksBiblio.URLDocMto" &
                                   ", LinksBiblio.NomDocMto" &
                                   ", 'N'" &
                                   ", 'P'" &
                                   ", TarefasOts.UltAptTrf" &
                                   ", TarefasOts.UltAptFic " &
                            "FROM (((LinksBiblio LEFT JOIN Biblioteca ON LinksBiblio.UltPlnMan = Biblioteca.UltPlnMan) " &
                                                  "LEFT JOIN TarefasOts ON Biblioteca.CodPlnMan = TarefasOts.CodPlnMan) " &
                                                  "LEFT JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb) " &
                             "WHERE TarefasOts.CodTipPrp = 'B' " &
                                   "AND TarefasOts.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                   "AND TarefasOts.FlgPlnMan = 1 " &
                                   "AND Calibra.StaOrdClb = 'PR' " &
                             "ORDER BY TarefasOts.CodOrdClb"
            End If
            Funções.BDInserir(CmToCheck)
        End If

        ' Card totals are recomputed whenever task times or forecasts may have moved. Only cards
        ' holding a flagged task of this plan are visited, but the sums include that card's tasks
        ' and forecasts from other plans as well.
        If ActualizarFMP Or PrevAlterado Then
            If Propriedades.MotorBD = "JET" Then
                ' This first string is only a subquery; the next assignment embeds it in IN (…) to
                ' sum TdmPlnPrp of the active tasks per card.
                CmToCheck = "SELECT UltAptFic FROM TarefasFicha " &
                            "WHERE CodTipPrp = 'B' " &
                                  "AND CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                  "AND FlgPlnMan = True "
                ' Example: active tasks of 2 and 1.5 on card 7 give TotalTDM 3.5; inactive tasks
                ' on the card are left out of the sum.
                CmToCheck = "SELECT UltAptFic, SUM(TarefasFicha.TdmPlnPrp) AS TotalTDM FROM TarefasFicha " &
                            "WHERE UltAptFic IN (" & CmToCheck & ") AND FlgActivo = True " &
                            "GROUP BY UltAptFic " &
                            "ORDER BY UltAptFic"
                ' Rows with a null UltAptFic are skipped and a null sum becomes 0. Any exception
                ' inside the loop ends it and is discarded, keeping the items added before it.
                Using DsReader As DataSet = Funções.BDSelect(CmToCheck)
                    If Not DsReader.Tables.Count = 0 Then
                        If DsReader.Tables(0).Rows.Count <> 0 Then
                            Try
                                For Each DbRowCol As DataRow In DsReader.Tables(0).Rows
                                    If Not DbRowCol.IsNull("UltAptFic") Then
                                        Dim ItemFMP As New TempoFMP
                                        ItemFMP.UltAptFic = CInt(DbRowCol("UltAptFic"))
                                        ItemFMP.TotalTDM = If(DbRowCol.IsNull("TotalTDM"), 0, CDbl(DbRowCol("TotalTDM")))
                                        TempoFMPList.Add(ItemFMP)
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                    DsReader.Clear()
                End Using

                CmToCheck = "SELECT UltAptFic FROM TarefasFicha " &
                            "WHERE CodTipPrp = 'B' " &
                                  "AND CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                  "AND FlgPlnMan = True "
                ' Second pass: forecast hours and values summed per card from PrevisaoFicha, using
                ' the same card subquery and no FlgActivo filter.
                CmToCheck = "SELECT UltAptFic, SUM(NroHorPrv) As TotalHH, SUM(ValAptPrv) As Total FROM PrevisaoFicha " &
                            "WHERE UltAptFic IN (" & CmToCheck & ") " &
                            "GROUP BY UltAptFic " &
                            "ORDER BY UltAptFic"
                Using DsReader As DataSet = Funções.BDSelect(CmToCheck)
                    If Not DsReader.Tables.Count = 0 Then
                        If DsReader.Tables(0).Rows.Count <> 0 Then
                            Try
                                For Each DbRowCol As DataRow In DsReader.Tables(0).Rows
                                    If Not DbRowCol.IsNull("UltAptFic") Then
                                        ' Forecast sums are merged into the list item with the
                                        ' same UltAptFic; a card with forecasts but no active
                                        ' tasks has no item, so its forecast totals are not
                                        ' written by this pass.
                                        Dim ItemFMP = TempoFMPList.FirstOrDefault(Function(f) f.UltAptFic = CInt(DbRowCol("UltAptFic")))
                                        If ItemFMP IsNot Nothing Then
                                            ItemFMP.TotalHH = If(DbRowCol.IsNull("TotalHH"), 0, CDbl(DbRowCol("TotalHH")))
                                            ItemFMP.Total = If(DbRowCol.IsNull("Total"), 0, CDbl(DbRowCol("Total")))
                                        End If
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                    DsReader.Clear()
                End Using

                For Each ItemFMP As TempoFMP In TempoFMPList

                    ' One parameterised update per card writes Tempo_Fic, NroHH_Fic and CstTotFic
                    ' as Double parameters, filtered by the integer UltAptFic written into the
                    ' condition.
                    Funções.BDActualizar("Fichas",
                                         {New ObsaRen.Functions.Param With {.Campo = "Tempo_Fic",
                                                                  .Tipo = Data.DbType.Double,
                                                                  .Valor = ItemFMP.TotalTDM},
                                          New ObsaRen.Functions.Param With {.Campo = "NroHH_Fic",
                                                                  .Tipo = Data.DbType.Double,
                                                                  .Valor = ItemFMP.TotalHH},
                                          New ObsaRen.Functions.Param With {.Campo = "CstTotFic",
                                                                  .Tipo = Data.DbType.Double,
                                                                  .Valor = ItemFMP.Total}
                                          },
                                         "UltAptFic = " & CStr(ItemFMP.UltAptFic))

                Next

            ElseIf Propriedades.MotorBD = "SQL" Then
                ' SQL computes the same totals set-wise, through a derived table A joined back to
                ' Fichas. A card whose tasks are all inactive produces no row in A, so its
                ' Tempo_Fic is left as it was.
                CmToCheck = "UPDATE Fichas SET " &
                                    "Tempo_Fic = A.TotalTDM " &
                            "FROM (SELECT UltAptFic, ISNULL(SUM(TarefasFicha.TdmPlnPrp), 0) AS TotalTDM FROM TarefasFicha " &
                                   "WHERE UltAptFic IN (" & "SELECT UltAptFic FROM TarefasFicha " &
                                                            "WHERE CodTipPrp = 'B' " &
                                                                  "AND CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                                                  "AND FlgPlnMan = 1) " &
                                               "AND FlgActivo = 1 " &
                                   "GROUP BY UltAptFic) AS A " &
                            "WHERE Fichas.UltAptFic = A.UltAptFic"
                Funções.BDActualizar(CmToCheck)

                ' Forecast totals are updated separately; a card with no PrevisaoFicha rows has no
                ' row in A and keeps its previous NroHH_Fic and CstTotFic.
                CmToCheck = "UPDATE Fichas SET " &
                                    "NroHH_Fic = A.TotalHH, " &
                                    "CstTotFic = A.Total " &
                            "FROM (SELECT UltAptFic, ISNULL(SUM(NroHorPrv), 0) As TotalHH, ISNULL(SUM(ValAptPrv), 0) As Total FROM PrevisaoFicha " &
                                   "WHERE UltAptFic IN (" & "SELECT UltAptFic FROM TarefasFicha " &
                                                            "WHERE CodTipPrp = 'B' " &
                                                                  "AND CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                                                  "AND FlgPlnMan = 1) " &
                                  "GROUP BY UltAptFic) AS A " &
                            "WHERE Fichas.UltAptFic = A.UltAptFic"
                Funções.BDActualizar(CmToCheck)
            End If
        End If

        ' Only a TDM change triggers the order-time pass: for each 'PR' order holding a flagged
        ' task of this plan, the active task times are summed and compared with Calibra.Tempo_Clb.
        If (ActualizarFMP = True) Then
            If Propriedades.MotorBD = "JET" Then
                CmToCheck = "SELECT TarefasOts.CodOrdClb FROM (TarefasOts LEFT JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb) " &
                                                        "WHERE TarefasOts.CodTipPrp = 'B' " &
                                                              "AND TarefasOts.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                                              "AND TarefasOts.FlgPlnMan = True " &
                                                              "AND Calibra.StaOrdClb = 'PR'"
                ' T sums TdmPlnPrp of the order's active tasks from every plan, because only the
                ' list of orders is restricted to this plan.
                CmToCheck = "SELECT C.CodOrdClb, T.TotalTDM, C.Tempo_Clb, C.FlgDatClb, C.DatProClb, C.DatPrfClb " &
                            "FROM Calibra AS C INNER JOIN (SELECT TarefasOts.CodOrdClb, SUM(TarefasOts.TdmPlnPrp) AS TotalTDM FROM TarefasOts " &
                                                         "WHERE TarefasOts.CodOrdClb IN (" & CmToCheck & ") AND FlgActivo = True " &
                                                         "GROUP BY TarefasOts.CodOrdClb) AS T " &
                            "ON C.CodOrdClb = T.CodOrdClb "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CmToCheck = "SELECT TarefasOts.CodOrdClb FROM (TarefasOts LEFT JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb) " &
                                                        "WHERE TarefasOts.CodTipPrp = 'B' " &
                                                              "AND TarefasOts.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                                              "AND TarefasOts.FlgPlnMan = 1 " &
                                                              "AND Calibra.StaOrdClb = 'PR'"
                CmToCheck = "SELECT C.CodOrdClb, T.TotalTDM, C.Tempo_Clb, C.FlgDatClb, C.DatProClb, C.DatPrfClb " &
                            "FROM Calibra AS C INNER JOIN (SELECT TarefasOts.CodOrdClb, SUM(TarefasOts.TdmPlnPrp) AS TotalTDM FROM TarefasOts " &
                                                         "WHERE TarefasOts.CodOrdClb IN (" & CmToCheck & ") AND FlgActivo = 1 " &
                                                         "GROUP BY TarefasOts.CodOrdClb) AS T " &
                            "ON C.CodOrdClb = T.CodOrdClb "
            End If
            Using DsReader As DataSet = Funções.BDSelect(CmToCheck)
                If Not DsReader.Tables.Count = 0 Then
                    If DsReader.Tables(0).Rows.Count <> 0 Then
                        Try
                            For Each DbRowCol As DataRow In DsReader.Tables(0).Rows
                                ' Orders with a null or empty CodOrdClb, or a null sum or
                                ' Tempo_Clb, are skipped; only orders whose total really differs
                                ' are written, so DatPrfClb is not rewritten for unchanged orders.
                                If Not DbRowCol.IsNull("CodOrdClb") AndAlso DbRowCol("CodOrdClb") <> "" AndAlso Not DbRowCol.IsNull("TotalTDM") AndAlso Not DbRowCol.IsNull("Tempo_Clb") Then
                                    If Not CDbl(DbRowCol("TotalTDM")) = CDbl(DbRowCol("Tempo_Clb")) Then
                                        ' Two parameters: the new Tempo_Clb and a DatPrfClb chosen
                                        ' by the rules below.
                                        Dim DbCm(1) As ObsaRen.Functions.Param
                                        DbCm(0).Campo = "Tempo_Clb"
                                        DbCm(0).Tipo = Data.DbType.Double
                                        DbCm(0).Valor = DbRowCol("TotalTDM")
                                        DbCm(1).Campo = "DatPrfClb"
                                        DbCm(1).Tipo = Data.DbType.DateTime
                                        ' DatPrfClb is recalculated only when FlgDatClb is present
                                        ' and False and DatProClb is a real date (neither null nor
                                        ' Date.MaxValue): DatProClb at 08:00 with TotalTDM 2.5
                                        ' gives 10:30 the same day.
                                        If Not DbRowCol.IsNull("FlgDatClb") AndAlso CBool(DbRowCol("FlgDatClb")) = False Then
                                            If Not DbRowCol.IsNull("DatProClb") AndAlso CDate(DbRowCol("DatProClb")) <> Date.MaxValue Then
                                                ' AddHours throws when the result would leave the
                                                ' DateTime range; the fallback then writes DatProClb
                                                ' itself.
                                                Try
                                                    DbCm(1).Valor = CDate(DbRowCol("DatProClb")).AddHours(CDbl(DbRowCol("TotalTDM")))
                                                Catch ex As Exception
                                                    DbCm(1).Valor = DbRowCol("DatProClb")
                                                End Try
                                            Else
                                                ' A null or Date.MaxValue DatProClb is copied across
                                                ' as it stands.
                                                DbCm(1).Valor = DbRowCol("DatProClb")
                                            End If
                                        Else
                                            ' FlgDatClb True or null: the current DatPrfClb is
                                            ' written back, so only Tempo_Clb changes.
                                            DbCm(1).Valor = DbRowCol("DatPrfClb")
                                        End If
                                        Funções.BDActualizar("Calibra", DbCm, "CodOrdClb = '" & Funções.FixString(CStr(DbRowCol("CodOrdClb"))) & "'")
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                End If
                DsReader.Clear()
            End Using
        End If

        ' The inactive checkbox is compared with the Boolean in its Tag, which must convert with
        ' CBool. A change flips FlgActivo on the plan's Fmea rows, its TarefasFicha rows and the
        ' tasks of 'PR' orders, then renumbers NroPlnMan and recomputes card hours and costs.
        If CBInactivo.Checked <> CBool(CBInactivo.Tag) Then
            If CBInactivo.Checked Then
                ' Deactivation also sets NroPlnMan to -1; a row reactivated later therefore sorts
                ' ahead of the numbered rows in the renumbering below and takes position 1.
                Funções.BDActualizar("Fmea",
                                     {New ObsaRen.Functions.Param With {.Campo = "NroPlnMan",
                                                              .Tipo = Data.DbType.Double,
                                                              .Valor = -1},
                                      New ObsaRen.Functions.Param With {.Campo = "FlgActivo",
                                                              .Tipo = Data.DbType.Boolean,
                                                              .Valor = False}
                                     },
                                     "CodTipPrp = 'B' AND CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "'")
                ' Same pair of values on TarefasFicha; this update has no FlgPlnMan filter, so
                ' every task of the plan is switched, flagged or not.
                Funções.BDActualizar("TarefasFicha",
                                     {New ObsaRen.Functions.Param With {.Campo = "NroPlnMan",
                                                              .Tipo = Data.DbType.Double,
                                                              .Valor = -1},
                                      New ObsaRen.Functions.Param With {.Campo = "FlgActivo",
                                                              .Tipo = Data.DbType.Boolean,
                                                              .Valor = False}
                                     },
                                     "CodTipPrp = 'B' AND CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "'")

                ' Order tasks are switched only for 'PR' orders; FlgPlnMan is not tested here
                ' either.
                If Propriedades.MotorBD = "JET" Then
                    CmToCheck = "UPDATE TarefasOts INNER JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb " &
                                "SET FlgActivo = False " &
                                "WHERE TarefasOts.CodTipPrp = 'B' AND " &
                                      "TarefasOts.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' AND " &
                                      "Calibra.StaOrdClb = 'PR'"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CmToCheck = "UPDATE TarefasOts SET FlgActivo = 0 " &
                                "FROM (TarefasOts INNER JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb) " &
                                "WHERE TarefasOts.CodTipPrp = 'B' AND " &
                                      "TarefasOts.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' AND " &
                                      "Calibra.StaOrdClb = 'PR'"
                End If
                Funções.BDActualizar(CmToCheck)
            Else
                ' Reactivation sets FlgActivo back to True and leaves NroPlnMan at -1 until the
                ' renumbering below assigns the final positions.
                Funções.BDActualizar("Fmea",
                                     {New ObsaRen.Functions.Param With {.Campo = "FlgActivo",
                                                              .Tipo = Data.DbType.Boolean,
                                                              .Valor = True}
                                     },
                                     "CodTipPrp = 'B' AND CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "'")
                Funções.BDActualizar("TarefasFicha",
                                     {New ObsaRen.Functions.Param With {.Campo = "FlgActivo",
                                                              .Tipo = Data.DbType.Boolean,
                                                              .Valor = True}
                                     },
                                     "CodTipPrp = 'B' AND CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "'")

                If Propriedades.MotorBD = "JET" Then
                    CmToCheck = "UPDATE TarefasOts INNER JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb " &
                                "SET FlgActivo = True " &
                                "WHERE TarefasOts.CodTipPrp = 'B' AND " &
                                      "TarefasOts.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' AND " &
                                      "Calibra.StaOrdClb = 'PR'"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CmToCheck = "UPDATE TarefasOts SET FlgActivo = 1 " &
                                "FROM (TarefasOts INNER JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb) " &
                                "WHERE TarefasOts.CodTipPrp = 'B' AND " &
                                      "TarefasOts.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' AND " &
                                      "Calibra.StaOrdClb = 'PR'"
                End If
                Funções.BDActualizar(CmToCheck)
            End If

            ' Fmea positions are renumbered within each group of CodTipObj, UltAptOrg, CodSintom
            ' and CodCausa_ that contains a row of this plan, counting active rows only. Example:
            ' active positions 1, 2, 3 with row 2 just deactivated become 1, 2; a reactivated row
            ' at -1 in front of rows 1 and 2 becomes 1 and moves them to 2 and 3.
            If Propriedades.MotorBD = "JET" Then
                CmToCheck = "SELECT Fmea.UltAptFma, Fmea.CodTipObj, Fmea.UltAptOrg, Fmea.CodSintom, Fmea.CodCausa_, Fmea.NroPlnMan " &
                            "FROM Fmea " &
                            "INNER JOIN (SELECT CodTipObj, UltAptOrg, CodSintom, CodCausa_ " &
                                    "FROM Fmea WHERE CodTipPrp = 'B' AND CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                    "GROUP BY CodTipObj, UltAptOrg, CodSintom, CodCausa_) AS A " &
                                    "ON Fmea.CodTipObj = A.CodTipObj AND Fmea.UltAptOrg = A.UltAptOrg AND Fmea.CodSintom = A.CodSintom AND Fmea.CodCausa_ = A.CodCausa_ " &
                            "WHERE Fmea.FlgActivo = True " &
                            "ORDER BY Fmea.CodTipObj, Fmea.UltAptOrg, Fmea.CodSintom, Fmea.CodCausa_, Fmea.NroPlnMan, Fmea.CodPlnMan"
                ' The loop relies on the ORDER BY: rows of one group arrive together, and inside a
                ' group by ascending NroPlnMan, then CodPlnMan.
                Using DsReader As DataSet = Funções.BDSelect(CmToCheck)
                    If Not DsReader.Tables.Count = 0 Then
                        Try
                            Dim CodTipObj As String = ""
                            Dim UltAptOrg As Integer = -1
                            Dim CodSintom As String = ""
                            Dim CodCausa_ As String = ""
                            IndRegistos = 1
                            For Each DbRowCol As DataRow In DsReader.Tables(0).Rows
                                If Not DbRowCol.IsNull("UltAptFma") AndAlso Not DbRowCol.IsNull("NroPlnMan") Then
                                    ' The tracked key starts as empty strings and -1; a row
                                    ' differing from it in any non-null key column opens a new
                                    ' group and resets IndRegistos to 1.
                                    If (Not DbRowCol.IsNull("CodTipObj") AndAlso DbRowCol("CodTipObj") <> CodTipObj) OrElse
                                       (Not DbRowCol.IsNull("UltAptOrg") AndAlso DbRowCol("UltAptOrg") <> UltAptOrg) OrElse
                                       (Not DbRowCol.IsNull("CodSintom") AndAlso DbRowCol("CodSintom") <> CodSintom) OrElse
                                       (Not DbRowCol.IsNull("CodCausa_") AndAlso DbRowCol("CodCausa_") <> CodCausa_) Then
                                        CodTipObj = DbRowCol("CodTipObj")
                                        UltAptOrg = DbRowCol("UltAptOrg")
                                        CodSintom = DbRowCol("CodSintom")
                                        CodCausa_ = DbRowCol("CodCausa_")
                                        IndRegistos = 1
                                    End If
                                    ' Only rows whose stored position differs are written; a False
                                    ' result from BDActualizar stops the pass, and later rows keep
                                    ' their old positions.
                                    If CInt(DbRowCol("NroPlnMan")) <> IndRegistos Then
                                        Dim DbCm As New ObsaRen.Functions.Param
                                        DbCm.Campo = "NroPlnMan"
                                        DbCm.Tipo = Data.DbType.Double
                                        DbCm.Valor = IndRegistos
                                        If Not Funções.BDActualizar("Fmea", {DbCm}, "UltAptFma = " & CInt(DbRowCol("UltAptFma"))) Then Exit For
                                    End If
                                    IndRegistos = IndRegistos + 1
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    DsReader.Clear()
                End Using
            ElseIf Propriedades.MotorBD = "SQL" Then
                ' SQL numbers each group in one statement with ROW_NUMBER partitioned by the four
                ' key columns and ordered by NroPlnMan, CodPlnMan, the same order the JET loop
                ' follows; rows already in place are rewritten with the same value.
                CmToCheck = "UPDATE Fmea SET " &
                                    "NroPlnMan = P.RowID " &
                            "FROM (SELECT UltAptFma, ROW_NUMBER() OVER(PARTITION BY Fmea.CodTipObj, Fmea.UltAptOrg, Fmea.CodSintom, Fmea.CodCausa_ ORDER BY NroPlnMan, CodPlnMan) AS RowID " &
                           "FROM Fmea " &
                           "INNER JOIN (SELECT CodTipObj, UltAptOrg, CodSintom, CodCausa_ " &
                                   "FROM Fmea WHERE CodTipPrp = 'B' AND CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                   "GROUP BY CodTipObj, UltAptOrg, CodSintom, CodCausa_) AS A " &
                                   "ON Fmea.CodTipObj = A.CodTipObj AND Fmea.UltAptOrg = A.UltAptOrg AND Fmea.CodSintom = A.CodSintom AND Fmea.CodCausa_ = A.CodCausa_ " &
                           "WHERE Fmea.FlgActivo = 1) AS P " &
                            "WHERE Fmea.UltAptFma = P.UltAptFma"
                Funções.BDActualizar(CmToCheck)
            End If

            If Propriedades.MotorBD = "JET" Then
                ' Task positions on each card are renumbered the same way, over the active
                ' TarefasFicha rows of every card that has a row for this plan, ordered by
                ' NroPlnMan, then CodPlnMan.
                CmToCheck = "SELECT TarefasFicha.UltAptFic, TarefasFicha.UltAptTrf, TarefasFicha.NroPlnMan FROM TarefasFicha " &
                            "INNER JOIN (SELECT UltAptFic FROM TarefasFicha " &
                                        "WHERE CodTipPrp = 'B' AND CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                        "GROUP BY UltAptFic) AS A " &
                                        "ON TarefasFicha.UltAptFic = A.UltAptFic " &
                            "WHERE TarefasFicha.FlgActivo = True " &
                            "ORDER BY TarefasFicha.UltAptFic, TarefasFicha.NroPlnMan, TarefasFicha.CodPlnMan"
                Using DsReader As DataSet = Funções.BDSelect(CmToCheck)
                    If Not DsReader.Tables.Count = 0 Then
                        Dim UltAptFic As Integer = -1
                        IndRegistos = 1
                        For Each DbRowCol As DataRow In DsReader.Tables(0).Rows
                            If Not DbRowCol.IsNull("UltAptFic") AndAlso Not DbRowCol.IsNull("UltAptTrf") AndAlso Not DbRowCol.IsNull("NroPlnMan") Then
                                ' A new UltAptFic restarts the count at 1.
                                If UltAptFic <> DbRowCol("UltAptFic") Then
                                    UltAptFic = DbRowCol("UltAptFic")
                                    IndRegistos = 1
                                End If
                                If CInt(DbRowCol("NroPlnMan")) <> IndRegistos Then
                                    Dim DbCm As New ObsaRen.Functions.Param
                                    DbCm.Campo = "NroPlnMan"
                                    DbCm.Tipo = Data.DbType.Double
                                    DbCm.Valor = IndRegistos
                                    ' This pass has no Try; a False result from BDActualizar jumps
                                    ' to SairWhile, which still clears the DataSet inside the
                                    ' Using block.
                                    If Not Funções.BDActualizar("TarefasFicha", {DbCm}, "UltAptFic = " & CInt(DbRowCol("UltAptFic")) & " AND UltAptTrf = " & CInt(DbRowCol("UltAptTrf"))) Then GoTo SairWhile
                                End If
                                IndRegistos = IndRegistos + 1
                            End If
                        Next
                    End If
SairWhile:
                    DsReader.Clear()
                End Using
            ElseIf Propriedades.MotorBD = "SQL" Then
                ' ROW_NUMBER partitioned by UltAptFic gives each card's active tasks positions 1 …
                ' n in one statement, matched back on UltAptFic and UltAptTrf.
                CmToCheck = "UPDATE TarefasFicha SET " &
                                    "NroPlnMan = P.RowID " &
                            "FROM (SELECT TarefasFicha.UltAptFic, TarefasFicha.UltAptTrf, ROW_NUMBER() OVER(PARTITION BY TarefasFicha.UltAptFic ORDER BY TarefasFicha.NroPlnMan, TarefasFicha.CodPlnMan) AS RowID " &
                           "FROM TarefasFicha " &
                           "INNER JOIN (SELECT UltAptFic FROM TarefasFicha " &
                                       "WHERE CodTipPrp = 'B' AND CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                       "GROUP BY UltAptFic) AS A " &
                                       "ON TarefasFicha.UltAptFic = A.UltAptFic " &
                           "WHERE TarefasFicha.FlgActivo = 1) AS P " &
                            "WHERE TarefasFicha.UltAptFic = P.UltAptFic AND TarefasFicha.UltAptTrf = P.UltAptTrf"
                Funções.BDActualizar(CmToCheck)
            End If

            If Propriedades.MotorBD = "JET" Then
                ' Order positions are renumbered per CodOrdClb. The active and 'PR' tests sit only
                ' in the inner query that picks the orders, so every task row of a picked order is
                ' numbered, active or not.
                CmToCheck = "SELECT TarefasOts.CodOrdClb, TarefasOts.UltAptTrf, TarefasOts.NroPlnMan FROM TarefasOts " &
                            "INNER JOIN (SELECT TarefasOts.CodOrdClb FROM (TarefasOts LEFT JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb) " &
                                        "WHERE CodTipPrp = 'B' AND CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' AND Calibra.StaOrdClb = 'PR' AND TarefasOts.FlgActivo = True " &
                                        "GROUP BY TarefasOts.CodOrdClb) AS A " &
                                        "ON TarefasOts.CodOrdClb = A.CodOrdClb " &
                            "ORDER BY TarefasOts.CodOrdClb, TarefasOts.NroPlnMan, TarefasOts.CodPlnMan"
                Using DsReader As DataSet = Funções.BDSelect(CmToCheck)
                    If Not DsReader.Tables.Count = 0 Then
                        Try
                            Dim OrdClb As String = ""
                            IndRegistos = 1
                            For Each DbRowCol As DataRow In DsReader.Tables(0).Rows
                                If Not DbRowCol.IsNull("CodOrdClb") AndAlso Not DbRowCol.IsNull("UltAptTrf") AndAlso Not DbRowCol.IsNull("NroPlnMan") Then
                                    ' A new CodOrdClb restarts the count; the comparison with the
                                    ' DataRow value is resolved late-bound.
                                    If DbRowCol("CodOrdClb") <> OrdClb Then
                                        OrdClb = DbRowCol("CodOrdClb")
                                        IndRegistos = 1
                                    End If
                                    If CInt(DbRowCol("NroPlnMan")) <> IndRegistos Then
                                        Dim DbCm As New ObsaRen.Functions.Param
                                        DbCm.Campo = "NroPlnMan"
                                        DbCm.Tipo = Data.DbType.Double
                                        DbCm.Valor = IndRegistos
                                        If Not Funções.BDActualizar("TarefasOts", {DbCm}, "CodOrdClb = '" & Funções.FixString(CStr(DbRowCol("CodOrdClb"))) & "' AND UltAptTrf = " & CInt(DbRowCol("UltAptTrf"))) Then Exit For
                                    End If
                                    IndRegistos = IndRegistos + 1
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                    DsReader.Clear()
                End Using
            ElseIf Propriedades.MotorBD = "SQL" Then
                ' Same rule as the JET branch: the outer selection has no FlgActivo filter, and
                ' positions follow NroPlnMan, then CodPlnMan within each order.
                CmToCheck = "UPDATE TarefasOts SET " &
                                    "NroPlnMan = P.RowID " &
                            "FROM (SELECT TarefasOts.CodOrdClb, TarefasOts.UltAptTrf, ROW_NUMBER() OVER(PARTITION BY TarefasOts.CodOrdClb ORDER BY TarefasOts.NroPlnMan, TarefasOts.CodPlnMan) AS RowID " &
                           "FROM TarefasOts " &
                           "INNER JOIN (SELECT TarefasOts.CodOrdClb FROM (TarefasOts LEFT JOIN Calibra ON TarefasOts.CodOrdClb = Calibra.CodOrdClb) " &
                                       "WHERE CodTipPrp = 'B' AND CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' AND Calibra.StaOrdClb = 'PR' AND TarefasOts.FlgActivo = 1 " &
                                       "GROUP BY TarefasOts.CodOrdClb) AS A " &
                                       "ON TarefasOts.CodOrdClb = A.CodOrdClb) AS P " &
                            "WHERE TarefasOts.CodOrdClb = P.CodOrdClb AND TarefasOts.UltAptTrf = P.UltAptTrf"
                Funções.BDActualizar(CmToCheck)
            End If

            ' Card hours and costs are recomputed for each card with a task of this plan, counting
            ' forecasts whose task is active or that have no matching task row. The active switch
            ' changes which forecasts count, so these totals have to follow it.
            If Propriedades.MotorBD = "JET" Then
                ' Stored NroHH_Fic and CstTotFic are read with nulls turned into 0 so they can be
                ' compared with the fresh sums below.
                CmToCheck = "SELECT Fichas.UltAptFic, " &
                                   "IIF(Fichas.NroHH_Fic IS NULL, 0, Fichas.NroHH_Fic) AS TotalHH, " &
                                   "IIF(Fichas.CstTotFic IS NULL, 0, Fichas.CstTotFic) AS Total " &
                            "FROM (Fichas INNER JOIN TarefasFicha ON Fichas.UltAptFic = TarefasFicha.UltAptFic) " &
                                 "WHERE TarefasFicha.CodTipPrp = 'B' AND " &
                                       "TarefasFicha.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "'"
                Using DsReader As DataSet = Funções.BDSelect(CmToCheck)
                    If Not DsReader.Tables.Count = 0 Then
                        Try
                            OrigCmToCheck = ""
                            For Each DbRowCol As DataRow In DsReader.Tables(0).Rows
                                If Not DbRowCol.IsNull("UltAptFic") Then
                                    ' UltAptFic values are joined into a comma list for an IN
                                    ' clause: cards 4 and 7 give "4, 7". A card with several tasks
                                    ' of the plan appears more than once, which IN tolerates.
                                    OrigCmToCheck &= If(OrigCmToCheck = "", "", ", ") & DbRowCol("UltAptFic")
                                End If
                            Next
                            If OrigCmToCheck <> "" Then
                                Dim DsCalibraAuto As New DataSet
                                Dim DbParamAuto(1) As ObsaRen.Functions.Param
                                ' The LEFT JOIN keeps forecasts with no matching task (UltAptTrf
                                ' IS NULL) and drops only those whose task exists and is inactive.
                                CmToCheck = "SELECT PrevisaoFicha.UltAptFic, " &
                                                   "IIF(SUM(PrevisaoFicha.NroHorPrv) IS NULL, 0, SUM(PrevisaoFicha.NroHorPrv)) AS TotalHH, " &
                                                   "IIF(SUM(PrevisaoFicha.ValAptPrv) IS NULL, 0, SUM(PrevisaoFicha.ValAptPrv)) AS Total " &
                                            "FROM (PrevisaoFicha LEFT JOIN TarefasFicha ON PrevisaoFicha.UltAptFic = TarefasFicha.UltAptFic AND PrevisaoFicha.UltAptTrf = TarefasFicha.UltAptTrf) " &
                                                 "WHERE PrevisaoFicha.UltAptFic IN (" & OrigCmToCheck & ") AND " &
                                                       "(TarefasFicha.UltAptTrf IS NULL OR (NOT TarefasFicha.UltAptTrf IS NULL AND TarefasFicha.FlgActivo = True)) " &
                                                 "GROUP BY PrevisaoFicha.UltAptFic"
                                ' One row per card with its counted sums; a card with no counted
                                ' forecasts has no row here.
                                DsCalibraAuto = Funções.BDSelect(CmToCheck)

                                ' Field names and types are set once; only Valor changes from card
                                ' to card.
                                DbParamAuto(0).Campo = "NroHH_Fic"
                                DbParamAuto(0).Tipo = Data.DbType.Double
                                DbParamAuto(1).Campo = "CstTotFic"
                                DbParamAuto(1).Tipo = Data.DbType.Double

                                For Each DbRowCol As DataRow In DsReader.Tables(0).Rows
                                    If Not DbRowCol.IsNull("UltAptFic") Then
                                        If Not DsCalibraAuto.Tables.Count = 0 Then
                                            ' DataTable.Select finds this card's fresh sums in
                                            ' memory instead of querying once per card.
                                            Dim DbRowColAuto As DataRow() = DsCalibraAuto.Tables(0).Select("UltAptFic = " & DbRowCol("UltAptFic"))
                                            If Not DbRowColAuto.Length = 0 Then
                                                ' A card is written only when a fresh total differs
                                                ' from the stored one; Continue For then skips the
                                                ' zero check below.
                                                If DbRowCol("TotalHH") <> DbRowColAuto(0)("TotalHH") OrElse DbRowCol("Total") <> DbRowColAuto(0)("Total") Then
                                                    DbParamAuto(0).Valor = If(Not DbRowColAuto(0).IsNull("TotalHH"), DbRowColAuto(0)("TotalHH"), 0)
                                                    DbParamAuto(1).Valor = If(Not DbRowColAuto(0).IsNull("Total"), DbRowColAuto(0)("Total"), 0)
                                                    Funções.BDActualizar("Fichas", DbParamAuto, "UltAptFic = " & DbRowCol("UltAptFic"))
                                                    Continue For
                                                End If
                                            End If
                                            ' A card with no counted forecasts gets 0 for both
                                            ' totals, but only when it currently holds a nonzero
                                            ' value.
                                            If DbRowColAuto.Length = 0 Then
                                                If DbRowCol("TotalHH") <> 0 OrElse DbRowCol("Total") <> 0 Then
                                                    DbParamAuto(0).Valor = 0
                                                    DbParamAuto(1).Valor = 0
                                                    Funções.BDActualizar("Fichas", DbParamAuto, "UltAptFic = " & DbRowCol("UltAptFic"))
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                                DsCalibraAuto.Clear()
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                    DsReader.Clear()
                End Using
            ElseIf Propriedades.MotorBD = "SQL" Then
                ' SQL does the same in one statement: OUTER APPLY yields NULL sums for cards with
                ' no counted forecasts, ISNULL turns them into 0, and each selected card is
                ' rewritten without comparing first.
                CmToCheck = "UPDATE Fichas SET " &
                                    "NroHH_Fic = ISNULL(P.TotalHH, 0) , " &
                                    "CstTotFic = ISNULL(P.Total, 0) " &
                            "FROM Fichas AS A " &
                            "OUTER APPLY (SELECT P.UltAptFic, " &
                                                "SUM(P.NroHorPrv) AS TotalHH, " &
                                                "SUM(P.ValAptPrv) AS Total " &
                                         "FROM (PrevisaoFicha AS P LEFT JOIN TarefasFicha ON P.UltAptFic = TarefasFicha.UltAptFic AND P.UltAptTrf = TarefasFicha.UltAptTrf) " &
                                         "WHERE A.UltAptFic = P.UltAptFic AND " &
                                               "(TarefasFicha.UltAptTrf IS NULL OR (NOT TarefasFicha.UltAptTrf IS NULL AND TarefasFicha.FlgActivo = 1)) " &
                                         "GROUP BY P.UltAptFic) AS P " &
                            "WHERE A.UltAptFic IN (SELECT Fichas.UltAptFic FROM (Fichas INNER JOIN TarefasFicha ON Fichas.UltAptFic = TarefasFicha.UltAptFic) " &
                                                  "WHERE TarefasFicha.CodTipPrp = 'B' AND " &
                                                        "TarefasFicha.CodPlnMan = '" & Funções.FixString(CodPlanManut.Text) & "' " &
                                                  "GROUP BY Fichas.UltAptFic)"
                Funções.BDActualizar(CmToCheck)
            End If
        End If

    End Sub
End Class
