' For each pending task link in LinkTarefas, the method reads that source task's active rows and
' copies them into the order held in CodOT.Tag, numbering the copies from 1 across all links. It
' then copies the same task's forecast lines, its P-type tools and its P-type document links,
' replacing their old task code with the new number. A per-link list of old-to-new pairs carries
' that number from the first pass to the other three, so the passes must keep this order. Every
' successful insert also produces a ListViewItem, kept in a local buffer; the list views are
' frozen and unsorted at the start and only filled, sorted and unfrozen after the last link.
' Shared form state changes along the way: TrfPrep is rebuilt, Documentos is appended to, the cost
' fields are written, and CalcularCustos runs last among the cost steps.
Imports ObsaRen

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes no arguments and reads LinkTarefas, CodOT.Tag, Idioma and MotorBD from the form.
    ''' CodOT.Tag is written as CodOrdClb on every inserted task, forecast, tool and document row,
    ''' so it must already hold the target order code before the call. NroPrep restarts at 1 on each
    ''' call and TrfPrep is emptied, but Documentos is only appended to, so a second call adds its
    ''' document records after those already held. Each pass checks the Boolean that BDInserir
    ''' returns and builds a display row only when it is True.
    ''' </summary>
    Public Sub IncluirRegPrepPendente()
        ' CmdTxt is reused for all four queries of each link. The task query builds it in two
        ' steps: first the WHERE text, then the full SELECT wrapped around that text.
        Dim CmdTxt As String = String.Empty
        ' The three cost totals and the hour total build up over every link, and the cost text
        ' boxes receive them only once, after the loop. Each total grows only from forecast rows
        ' whose insert succeeded and whose CodTipReg is H, M or O.
        Dim CustoPrepMO As Double = 0D
        Dim CustoPrepMT As Double = 0D
        Dim CustoPrepOC As Double = 0D
        ' MOHHP sums NroHorPrv of H rows only, with null counted as 0. For example, rows of 2.5
        ' and 1.5 hours give 4.
        Dim MOHHP As Double = 0D
        ' There is one buffer per list view. Items are gathered here during the loop and passed to
        ' AddRange in a single call per view at the end, and each buffer is cleared once its items
        ' belong to the view.
        Dim ListaItemMaoObra As New List(Of ListViewItem)
        Dim ListaItemMateriais As New List(Of ListViewItem)
        Dim ListaItemOutros As New List(Of ListViewItem)
        Dim ListaItemDocumentos As New List(Of ListViewItem)
        Dim ListaItemFerramentas As New List(Of ListViewItem)
        Dim ListaItemPreparacoes As New List(Of ListViewItem)
        ' Holds the next forecast code from CalcularCódigoPrevisãoOT before each forecast insert.
        ' A result of -1 skips the row entirely: nothing is inserted and no display item is made.
        Dim UltimoCodigoObjecto As Integer = 0
        ' Maps each old task code (UltAptTrf of the source order) to the new number given in this
        ' order. The list is filled during the task pass and read by the forecast, tool and
        ' document passes. It is emptied at the start of each source order, and every lookup takes
        ' the first entry whose old code matches. If an old code repeats within one order, every
        ' later lookup resolves to the first new number recorded for it.
        ' The list is also cleared after the loop ends.
        Dim ListaRegTrfPrep As New List(Of RegOT.Prep)
        ' Scratch text, reset to "" before each use. In the task pass it becomes the plan code
        ' plus its chosen description. In the forecast, tool and document passes it first holds
        ' the plan code for Item.Text, and in the tool pass it is then reused for the object type
        ' text.
        Dim DscTipPrp As String = String.Empty
        ' The new task number given to each copied task. It is not reset per link, so numbering
        ' runs across all links of one call: a first link with two tasks gets 1 and 2, and a
        ' second link with one task gets 3.
        Dim NroPrep As Integer = 1


        ' Each list view is emptied, its sorter removed and its updating suspended before anything
        ' is added. With the sorter detached, the final AddRange calls do not sort on insertion;
        ' each sorter is put back and Sort runs once per view. Every BeginUpdate here is matched
        ' by an EndUpdate in the closing With blocks. A return placed between them would leave the
        ' view suspended.
        LVPreparacoes.Items.Clear()
        LVPreparacoes.ListViewItemSorter = Nothing
        LVPreparacoes.BeginUpdate()

        ' TrfPrep is rebuilt from scratch. After the loop it holds one TarefasPrep for each task
        ' whose insert succeeded, in insertion order, with CodIntPrep equal to that task's new
        ' number.
        TrfPrep.Clear()


        ' The preparation detail area is reset: both captions are reloaded through LoadString with
        ' a trailing colon, and both text boxes are emptied and made read-only.
        LBTrfPreparacoes.Text = LoadString("F0284") & ":"
        TrfPreparacoes.Text = ""
        TrfPreparacoes.ReadOnly = True
        LBObsPreparacoes.Text = LoadString("F0134") & ":"
        ObsPreparacoes.Text = ""
        ObsPreparacoes.ReadOnly = True
        ' The labour, material, other-cost, tool and document views get the same clear, unsort and
        ' suspend steps as the task view, so all six views stay frozen until their closing blocks.
        LVPMaoObra.Items.Clear()
        LVPMaoObra.ListViewItemSorter = Nothing
        LVPMaoObra.BeginUpdate()
        LVPMateriais.Items.Clear()
        LVPMateriais.ListViewItemSorter = Nothing
        LVPMateriais.BeginUpdate()
        LVPOutros.Items.Clear()
        LVPOutros.ListViewItemSorter = Nothing
        LVPOutros.BeginUpdate()
        LVPFerramentas.Items.Clear()
        LVPFerramentas.ListViewItemSorter = Nothing
        LVPFerramentas.BeginUpdate()
        Me.LVPDocumentos.Items.Clear()
        Me.LVPDocumentos.ListViewItemSorter = Nothing
        Me.LVPDocumentos.BeginUpdate()

        ' One iteration per pending link. Each link names a source order (CodOrdClb) and one task
        ' code in it (CodIntTrf). Every query below filters on both values, so each pass only sees
        ' rows of that single source task. Forecasts, tools and documents look up the new number
        ' that the task pass records, so the task pass has to run first.
        For Each TrfPndOT As LinkTrfPendentes In LinkTarefas
            ListaRegTrfPrep.Clear()

            ' Ler Tarefas de Preparação 
            CmdTxt = "WHERE TarefasOts.CodOrdClb = '" & FixString(TrfPndOT.CodOrdClb) & "' AND TarefasOts.UltAptTrf = " & CStr(TrfPndOT.CodIntTrf) & " "
            ' The literal for the active flag depends on the engine: True for JET, 1 for SQL. For
            ' any other MotorBD value no active filter is added, so inactive tasks are copied as
            ' well.
            If (MotorBD = "JET") Then
                CmdTxt = CmdTxt & "AND TarefasOts.FlgActivo = True "
            ElseIf (MotorBD = "SQL") Then
                CmdTxt = CmdTxt & "AND TarefasOts.FlgActivo = 1 "
            End If
            ' Task columns come from TarefasOts. Every description column is also read from
            ' Biblioteca under a B prefix, so an empty task description can fall back to the
            ' library text. Both joins are LEFT, so a task with no matching library entry still
            ' comes back, with all B columns null. The select list ends with the column text
            ' DscParam.DscTipPreparacao gives for the current Idioma, and the same rows are later
            ' passed to its row overload with that Idioma.
            CmdTxt = "SELECT TarefasOts.UltAptTrf, " _
                           & "TarefasOts.CodTipPrp, " _
                           & "TarefasOts.CodPlnMan, " _
                           & "TarefasOts.DscPlnMan, " _
                           & "TarefasOts.DscPlnManBA, " _
                           & "TarefasOts.DscPlnManBR, " _
                           & "TarefasOts.DscPlnManCN, " _
                           & "TarefasOts.DscPlnManCZ, " _
                           & "TarefasOts.DscPlnManDE, " _
                           & "TarefasOts.DscPlnManEN, " _
                           & "TarefasOts.DscPlnManES, " _
                           & "TarefasOts.DscPlnManFR, " _
                           & "TarefasOts.DscPlnManHR, " _
                           & "TarefasOts.DscPlnManHU, " _
                           & "TarefasOts.DscPlnManIT, " _
                           & "TarefasOts.DscPlnManNL, " _
                           & "TarefasOts.DscPlnManNO, " _
                           & "TarefasOts.DscPlnManPL, " _
                           & "TarefasOts.DscPlnManRO, " _
                           & "TarefasOts.DscPlnManRU, " _
                           & "TarefasOts.DscPlnManSA, " _
                           & "TarefasOts.DscPlnManSR, " _
                           & "TarefasOts.DscPlnManTH, " _
                           & "TarefasOts.DscPlnManVN, " _
                           & "Biblioteca.DscPlnManBA AS BDscPlnManBA, " _
                           & "Biblioteca.DscPlnManBR AS BDscPlnManBR, " _
                           & "Biblioteca.DscPlnManCN AS BDscPlnManCN, " _
                           & "Biblioteca.DscPlnManCZ AS BDscPlnManCZ, " _
                           & "Biblioteca.DscPlnManDE AS BDscPlnManDE, " _
                           & "Biblioteca.DscPlnManEN AS BDscPlnManEN, " _
                           & "Biblioteca.DscPlnManES AS BDscPlnManES, " _
                           & "Biblioteca.DscPlnManFR AS BDscPlnManFR, " _
                           & "Biblioteca.DscPlnManHR AS BDscPlnManHR, " _
                           & "Biblioteca.DscPlnManHU AS BDscPlnManHU, " _
                           & "Biblioteca.DscPlnManIT AS BDscPlnManIT, " _
                           & "Biblioteca.DscPlnManNL AS BDscPlnManNL, " _
                           & "Biblioteca.DscPlnManNO AS BDscPlnManNO, " _
                           & "Biblioteca.DscPlnManPL AS BDscPlnManPL, " _
                           & "Biblioteca.DscPlnMan AS BDscPlnMan, " _
                           & "Biblioteca.DscPlnManRO AS BDscPlnManRO, " _
                           & "Biblioteca.DscPlnManRU AS BDscPlnManRU, " _
                           & "Biblioteca.DscPlnManSA AS BDscPlnManSA, " _
                           & "Biblioteca.DscPlnManSR AS BDscPlnManSR, " _
                           & "Biblioteca.DscPlnManTH AS BDscPlnManTH, " _
                           & "Biblioteca.DscPlnManVN AS BDscPlnManVN, " _
                           & "TarefasOts.CodPlnPrp, " _
                           & "TarefasOts.DscPlnPrp, " _
                           & "TarefasOts.TdmPlnPrp, " _
                           & "TarefasOts.TxtPlnMan, " _
                           & "TarefasOts.TxtPlnManBA, " _
                           & "TarefasOts.TxtPlnManBR, " _
                           & "TarefasOts.TxtPlnManCN, " _
                           & "TarefasOts.TxtPlnManCZ, " _
                           & "TarefasOts.TxtPlnManDE, " _
                           & "TarefasOts.TxtPlnManEN, " _
                           & "TarefasOts.TxtPlnManES, " _
                           & "TarefasOts.TxtPlnManFR, " _
                           & "TarefasOts.TxtPlnManHR, " _
                           & "TarefasOts.TxtPlnManHU, " _
                           & "TarefasOts.TxtPlnManIT, " _
                           & "TarefasOts.TxtPlnManNL, " _
                           & "TarefasOts.TxtPlnManNO, " _
                           & "TarefasOts.TxtPlnManPL, " _
                           & "TarefasOts.TxtPlnManRO, " _
                           & "TarefasOts.TxtPlnManRU, " _
                           & "TarefasOts.TxtPlnManSA, " _
                           & "TarefasOts.TxtPlnManSR, " _
                           & "TarefasOts.TxtPlnManTH, " _
                           & "TarefasOts.TxtPlnManVN, " _
                           & "TarefasOts.ObsPlnMan, " _
                           & "Biblioteca.CodTipPrd, " _
                           & DscParam.DscTipPreparacao(Idioma) _
                           & " FROM ((TarefasOts LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) LEFT JOIN TiposTrbPdr ON Biblioteca.CodTipPrd = TiposTrbPdr.CodTipPrd) " & CmdTxt & "ORDER BY TarefasOts.UltAptTrf"

            ' Tables.Count is checked before Tables(0) is read. A DataSet with no tables skips
            ' only this pass for the link; the forecast, tool and document passes still run.
            Using Tb As DataSet = BDSelect(CmdTxt)
                If (Tb.Tables.Count <> 0) Then
                    ' A failure anywhere in the row loop shows its message in the Erro dialog and
                    ' drops the remaining task rows of this link. Rows already inserted stay in
                    ' the database, in the buffers and in TrfPrep, and the next passes for the
                    ' link still run with whatever pairs were recorded.
                    Try
                        ' The 56 parameters, indices 0 to 55, are built once per link and reused
                        ' for every row. Only row-dependent values are overwritten inside the
                        ' loop. Index 1 and indices 25, 50, 52, 53, 54 and 55 keep the constants
                        ' set here for every row.
                        Dim Param(55) As Functions.Param
                        Param(0).Campo = "UltAptTrf"
                        Param(0).Tipo = DbType.Double
                        ' Every copy is written under the order held in CodOT.Tag, not under the
                        ' link's source order.
                        Param(1).Campo = "CodOrdClb"
                        Param(1).Tipo = DbType.String
                        Param(1).Valor = CodOT.Tag
                        Param(2).Campo = "CodTipPrp"
                        Param(2).Tipo = DbType.String
                        Param(3).Campo = "CodPlnMan"
                        Param(3).Tipo = DbType.String
                        Param(4).Campo = "DscPlnManBA"
                        Param(4).Tipo = DbType.String
                        Param(5).Campo = "DscPlnManBR"
                        Param(5).Tipo = DbType.String
                        Param(6).Campo = "DscPlnManCN"
                        Param(6).Tipo = DbType.String
                        Param(7).Campo = "DscPlnManCZ"
                        Param(7).Tipo = DbType.String
                        Param(8).Campo = "DscPlnManDE"
                        Param(8).Tipo = DbType.String
                        Param(9).Campo = "DscPlnManEN"
                        Param(9).Tipo = DbType.String
                        Param(10).Campo = "DscPlnManES"
                        Param(10).Tipo = DbType.String
                        Param(11).Campo = "DscPlnManFR"
                        Param(11).Tipo = DbType.String
                        Param(12).Campo = "DscPlnManHR"
                        Param(12).Tipo = DbType.String
                        Param(13).Campo = "DscPlnManHU"
                        Param(13).Tipo = DbType.String
                        Param(14).Campo = "DscPlnManIT"
                        Param(14).Tipo = DbType.String
                        Param(15).Campo = "DscPlnManNL"
                        Param(15).Tipo = DbType.String
                        Param(16).Campo = "DscPlnManNO"
                        Param(16).Tipo = DbType.String
                        Param(17).Campo = "DscPlnManPL"
                        Param(17).Tipo = DbType.String
                        Param(18).Campo = "DscPlnMan"
                        Param(18).Tipo = DbType.String
                        Param(19).Campo = "DscPlnManRO"
                        Param(19).Tipo = DbType.String
                        Param(20).Campo = "DscPlnManRU"
                        Param(20).Tipo = DbType.String
                        Param(21).Campo = "DscPlnManSA"
                        Param(21).Tipo = DbType.String
                        Param(22).Campo = "DscPlnManSR"
                        Param(22).Tipo = DbType.String
                        Param(23).Campo = "DscPlnManTH"
                        Param(23).Tipo = DbType.String
                        Param(24).Campo = "DscPlnManVN"
                        Param(24).Tipo = DbType.String
                        ' FlgPlnMan is written as False on every copied task, whatever the source
                        ' row holds, since that column is not read.
                        Param(25).Campo = "FlgPlnMan"
                        Param(25).Tipo = DbType.Boolean
                        Param(25).Valor = False
                        Param(26).Campo = "CodPlnPrp"
                        Param(26).Tipo = DbType.String
                        Param(27).Campo = "DscPlnPrp"
                        Param(27).Tipo = DbType.String
                        Param(28).Campo = "TdmPlnPrp"
                        Param(28).Tipo = DbType.Double
                        Param(29).Campo = "TxtPlnManBA"
                        Param(29).Tipo = DbType.String
                        Param(30).Campo = "TxtPlnManBR"
                        Param(30).Tipo = DbType.String
                        Param(31).Campo = "TxtPlnManCN"
                        Param(31).Tipo = DbType.String
                        Param(32).Campo = "TxtPlnManCZ"
                        Param(32).Tipo = DbType.String
                        Param(33).Campo = "TxtPlnManDE"
                        Param(33).Tipo = DbType.String
                        Param(34).Campo = "TxtPlnManEN"
                        Param(34).Tipo = DbType.String
                        Param(35).Campo = "TxtPlnManES"
                        Param(35).Tipo = DbType.String
                        Param(36).Campo = "TxtPlnManFR"
                        Param(36).Tipo = DbType.String
                        Param(37).Campo = "TxtPlnManHR"
                        Param(37).Tipo = DbType.String
                        Param(38).Campo = "TxtPlnManHU"
                        Param(38).Tipo = DbType.String
                        Param(39).Campo = "TxtPlnManIT"
                        Param(39).Tipo = DbType.String
                        Param(40).Campo = "TxtPlnManNL"
                        Param(40).Tipo = DbType.String
                        Param(41).Campo = "TxtPlnManNO"
                        Param(41).Tipo = DbType.String
                        Param(42).Campo = "TxtPlnManPL"
                        Param(42).Tipo = DbType.String
                        Param(43).Campo = "TxtPlnMan"
                        Param(43).Tipo = DbType.String
                        Param(44).Campo = "TxtPlnManRO"
                        Param(44).Tipo = DbType.String
                        Param(45).Campo = "TxtPlnManRU"
                        Param(45).Tipo = DbType.String
                        Param(46).Campo = "TxtPlnManSA"
                        Param(46).Tipo = DbType.String
                        Param(47).Campo = "TxtPlnManSR"
                        Param(47).Tipo = DbType.String
                        Param(48).Campo = "TxtPlnManTH"
                        Param(48).Tipo = DbType.String
                        Param(49).Campo = "TxtPlnManVN"
                        Param(49).Tipo = DbType.String
                        ' ObsPlnMan is written as an empty string on every copy. The source note
                        ' is still read, and it is kept in the TarefasPrep record built after the
                        ' insert.
                        Param(50).Campo = "ObsPlnMan"
                        Param(50).Tipo = DbType.String
                        Param(50).Valor = ""
                        ' NroPlnMan receives the same value as UltAptTrf in the row loop, the
                        ' current NroPrep, so both columns carry the new number.
                        Param(51).Campo = "NroPlnMan"
                        Param(51).Tipo = DbType.Double
                        ' Every copy is written active, with task type B, and with RlzPlnMan and
                        ' ResPlnMan both False, whatever the source row held.
                        Param(52).Campo = "RlzPlnMan"
                        Param(52).Tipo = DbType.Boolean
                        Param(52).Valor = False
                        Param(53).Campo = "ResPlnMan"
                        Param(53).Tipo = DbType.Boolean
                        Param(53).Valor = False
                        Param(54).Campo = "FlgActivo"
                        Param(54).Tipo = DbType.Boolean
                        Param(54).Valor = True
                        Param(55).Campo = "CodTipTrf"
                        Param(55).Tipo = DbType.String
                        Param(55).Valor = "B"
                        For Each Rw As DataRow In Tb.Tables(0).Rows
                            ' Copia Tarefas de Preparação
                            ' The old-to-new pair for this row is recorded only after BDInserir
                            ' succeeds, where NroPrep also advances. If the insert fails, no pair
                            ' is recorded, and the next row is given the same NroPrep.
                            Param(0).Valor = NroPrep
                            ' Code columns become "" when null. An empty value is copied as empty,
                            ' with no library fallback.
                            Param(2).Valor = IIf(Rw.IsNull("CodTipPrp"), "", Rw("CodTipPrp"))
                            Param(3).Valor = IIf(Rw.IsNull("CodPlnMan"), "", Rw("CodPlnMan"))
                            ' Each description parameter takes the task's own text when it is
                            ' non-null and non-empty, then the library text under the B prefix,
                            ' then "". Example: an empty DscPlnManBA and a filled BDscPlnManBA
                            ' give the library text, and both null give "". OrElse stops the
                            ' empty-string comparison from running on a null value.
                            Param(4).Valor = IIf(Rw.IsNull("DscPlnManBA") OrElse Rw("DscPlnManBA") = "", IIf(Rw.IsNull("BDscPlnManBA"), "", Rw("BDscPlnManBA")), Rw("DscPlnManBA"))
                            Param(5).Valor = IIf(Rw.IsNull("DscPlnManBR") OrElse Rw("DscPlnManBR") = "", IIf(Rw.IsNull("BDscPlnManBR"), "", Rw("BDscPlnManBR")), Rw("DscPlnManBR"))
                            Param(6).Valor = IIf(Rw.IsNull("DscPlnManCN") OrElse Rw("DscPlnManCN") = "", IIf(Rw.IsNull("BDscPlnManCN"), "", Rw("BDscPlnManCN")), Rw("DscPlnManCN"))
                            Param(7).Valor = IIf(Rw.IsNull("DscPlnManCZ") OrElse Rw("DscPlnManCZ") = "", IIf(Rw.IsNull("BDscPlnManCZ"), "", Rw("BDscPlnManCZ")), Rw("DscPlnManCZ"))
                            Param(8).Valor = IIf(Rw.IsNull("DscPlnManDE") OrElse Rw("DscPlnManDE") = "", IIf(Rw.IsNull("BDscPlnManDE"), "", Rw("BDscPlnManDE")), Rw("DscPlnManDE"))
                            Param(9).Valor = IIf(Rw.IsNull("DscPlnManEN") OrElse Rw("DscPlnManEN") = "", IIf(Rw.IsNull("BDscPlnManEN"), "", Rw("BDscPlnManEN")), Rw("DscPlnManEN"))
                            Param(10).Valor = IIf(Rw.IsNull("DscPlnManES") OrElse Rw("DscPlnManES") = "", IIf(Rw.IsNull("BDscPlnManES"), "", Rw("BDscPlnManES")), Rw("DscPlnManES"))
                            Param(11).Valor = IIf(Rw.IsNull("DscPlnManFR") OrElse Rw("DscPlnManFR") = "", IIf(Rw.IsNull("BDscPlnManFR"), "", Rw("BDscPlnManFR")), Rw("DscPlnManFR"))
                            Param(12).Valor = IIf(Rw.IsNull("DscPlnManHR") OrElse Rw("DscPlnManHR") = "", IIf(Rw.IsNull("BDscPlnManHR"), "", Rw("BDscPlnManHR")), Rw("DscPlnManHR"))
                            Param(13).Valor = IIf(Rw.IsNull("DscPlnManHU") OrElse Rw("DscPlnManHU") = "", IIf(Rw.IsNull("BDscPlnManHU"), "", Rw("BDscPlnManHU")), Rw("DscPlnManHU"))
                            Param(14).Valor = IIf(Rw.IsNull("DscPlnManIT") OrElse Rw("DscPlnManIT") = "", IIf(Rw.IsNull("BDscPlnManIT"), "", Rw("BDscPlnManIT")), Rw("DscPlnManIT"))
                            Param(15).Valor = IIf(Rw.IsNull("DscPlnManNL") OrElse Rw("DscPlnManNL") = "", IIf(Rw.IsNull("BDscPlnManNL"), "", Rw("BDscPlnManNL")), Rw("DscPlnManNL"))
                            Param(16).Valor = IIf(Rw.IsNull("DscPlnManNO") OrElse Rw("DscPlnManNO") = "", IIf(Rw.IsNull("BDscPlnManNO"), "", Rw("BDscPlnManNO")), Rw("DscPlnManNO"))
                            Param(17).Valor = IIf(Rw.IsNull("DscPlnManPL") OrElse Rw("DscPlnManPL") = "", IIf(Rw.IsNull("BDscPlnManPL"), "", Rw("BDscPlnManPL")), Rw("DscPlnManPL"))
                            ' Index 18 uses the unsuffixed DscPlnMan column and falls back to
                            ' Biblioteca.DscPlnMan, which the query reads as BDscPlnMan.
                            Param(18).Valor = IIf(Rw.IsNull("DscPlnMan") OrElse Rw("DscPlnMan") = "", IIf(Rw.IsNull("BDscPlnMan"), "", Rw("BDscPlnMan")), Rw("DscPlnMan"))
                            Param(19).Valor = IIf(Rw.IsNull("DscPlnManRO") OrElse Rw("DscPlnManRO") = "", IIf(Rw.IsNull("BDscPlnManRO"), "", Rw("BDscPlnManRO")), Rw("DscPlnManRO"))
                            Param(20).Valor = IIf(Rw.IsNull("DscPlnManRU") OrElse Rw("DscPlnManRU") = "", IIf(Rw.IsNull("BDscPlnManRU"), "", Rw("BDscPlnManRU")), Rw("DscPlnManRU"))
                            Param(21).Valor = IIf(Rw.IsNull("DscPlnManSA") OrElse Rw("DscPlnManSA") = "", IIf(Rw.IsNull("BDscPlnManSA"), "", Rw("BDscPlnManSA")), Rw("DscPlnManSA"))
                            Param(22).Valor = IIf(Rw.IsNull("DscPlnManSR") OrElse Rw("DscPlnManSR") = "", IIf(Rw.IsNull("BDscPlnManSR"), "", Rw("BDscPlnManSR")), Rw("DscPlnManSR"))
                            Param(23).Valor = IIf(Rw.IsNull("DscPlnManTH") OrElse Rw("DscPlnManTH") = "", IIf(Rw.IsNull("BDscPlnManTH"), "", Rw("BDscPlnManTH")), Rw("DscPlnManTH"))
                            Param(24).Valor = IIf(Rw.IsNull("DscPlnManVN") OrElse Rw("DscPlnManVN") = "", IIf(Rw.IsNull("BDscPlnManVN"), "", Rw("BDscPlnManVN")), Rw("DscPlnManVN"))
                            ' Preparation plan fields are copied as they are, with null turned
                            ' into "", or into 0 for TdmPlnPrp.
                            Param(26).Valor = IIf(Rw.IsNull("CodPlnPrp"), "", Rw("CodPlnPrp"))
                            Param(27).Valor = IIf(Rw.IsNull("DscPlnPrp"), "", Rw("DscPlnPrp"))
                            Param(28).Valor = IIf(Rw.IsNull("TdmPlnPrp"), 0, Rw("TdmPlnPrp"))
                            ' The TxtPlnMan texts have no library fallback: null becomes "", and
                            ' an empty value stays empty.
                            Param(29).Valor = IIf(Rw.IsNull("TxtPlnManBA"), "", Rw("TxtPlnManBA"))
                            Param(30).Valor = IIf(Rw.IsNull("TxtPlnManBR"), "", Rw("TxtPlnManBR"))
                            Param(31).Valor = IIf(Rw.IsNull("TxtPlnManCN"), "", Rw("TxtPlnManCN"))
                            Param(32).Valor = IIf(Rw.IsNull("TxtPlnManCZ"), "", Rw("TxtPlnManCZ"))
                            Param(33).Valor = IIf(Rw.IsNull("TxtPlnManDE"), "", Rw("TxtPlnManDE"))
                            Param(34).Valor = IIf(Rw.IsNull("TxtPlnManEN"), "", Rw("TxtPlnManEN"))
                            Param(35).Valor = IIf(Rw.IsNull("TxtPlnManES"), "", Rw("TxtPlnManES"))
                            Param(36).Valor = IIf(Rw.IsNull("TxtPlnManFR"), "", Rw("TxtPlnManFR"))
                            Param(37).Valor = IIf(Rw.IsNull("TxtPlnManHR"), "", Rw("TxtPlnManHR"))
                            Param(38).Valor = IIf(Rw.IsNull("TxtPlnManHU"), "", Rw("TxtPlnManHU"))
                            Param(39).Valor = IIf(Rw.IsNull("TxtPlnManIT"), "", Rw("TxtPlnManIT"))
                            Param(40).Valor = IIf(Rw.IsNull("TxtPlnManNL"), "", Rw("TxtPlnManNL"))
                            Param(41).Valor = IIf(Rw.IsNull("TxtPlnManNO"), "", Rw("TxtPlnManNO"))
                            Param(42).Valor = IIf(Rw.IsNull("TxtPlnManPL"), "", Rw("TxtPlnManPL"))
                            Param(43).Valor = IIf(Rw.IsNull("TxtPlnMan"), "", Rw("TxtPlnMan"))
                            Param(44).Valor = IIf(Rw.IsNull("TxtPlnManRO"), "", Rw("TxtPlnManRO"))
                            Param(45).Valor = IIf(Rw.IsNull("TxtPlnManRU"), "", Rw("TxtPlnManRU"))
                            Param(46).Valor = IIf(Rw.IsNull("TxtPlnManSA"), "", Rw("TxtPlnManSA"))
                            Param(47).Valor = IIf(Rw.IsNull("TxtPlnManSR"), "", Rw("TxtPlnManSR"))
                            Param(48).Valor = IIf(Rw.IsNull("TxtPlnManTH"), "", Rw("TxtPlnManTH"))
                            Param(49).Valor = IIf(Rw.IsNull("TxtPlnManVN"), "", Rw("TxtPlnManVN"))
                            Param(51).Valor = NroPrep
                            ' Only a True result from BDInserir leads to a display item, a
                            ' TarefasPrep record, a mapping pair and the NroPrep increment. A
                            ' False result leaves all four untouched, and the loop moves to the
                            ' next row.
                            If BDInserir("TarefasOts", Param) Then
                                ' Separa Tarefas de Preparação
                                Dim Item As New ListViewItem
                                ' The item is tagged with the new task number and shown as three
                                ' digits, so NroPrep 7 becomes 007. It goes into the view's group
                                ' keyed 2 and gets an empty first column.
                                Item.Tag = NroPrep
                                Item.Group = LVPreparacoes.Groups("2")
                                Item.Text = NroPrep.ToString("000")
                                Item.SubItems.Add("")
                                ' DscTipPrp is built from the row type. Type B, in any case, gives
                                ' the maintenance plan code, then a dash and the first non-empty
                                ' description found for the current language. Type P gives the
                                ' preparation plan code, adding its description when there is one.
                                ' A null or empty code, or any other type, leaves it empty.
                                DscTipPrp = ""
                                If Not (Rw.IsNull("CodTipPrp")) Then
                                    If (Rw("CodTipPrp").ToString.ToUpper = "B") Then
                                        If Not (Rw.IsNull("CodPlnMan")) Then
                                            ' If every description source is empty, DscTipPrp
                                            ' stays as the bare plan code with no dash.
                                            If Not (Rw("CodPlnMan") = "") Then
                                                DscTipPrp = Rw("CodPlnMan")
                                                ' Each language branch tries four sources in order:
                                                ' the task text in that language, the library text
                                                ' in that language, the task text in the unsuffixed
                                                ' column, and the library text in the unsuffixed
                                                ' column. The first non-null, non-empty one is
                                                ' added. Example with Idioma 0: an empty DscPlnManEN
                                                ' and a filled BDscPlnManEN give the code plus the
                                                ' library English text.
                                                If (Idioma = 0) Then ' Inglês
                                                    If Not (Rw.IsNull("DscPlnManEN")) AndAlso Rw("DscPlnManEN") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManEN")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManEN")) AndAlso Rw("BDscPlnManEN") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManEN")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 1) Then 'Espanhol
                                                    If Not (Rw.IsNull("DscPlnManES")) AndAlso Rw("DscPlnManES") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManES")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManES")) AndAlso Rw("BDscPlnManES") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManES")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 2) Then ' Português
                                                    If Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 3) Then ' Romano
                                                    If Not (Rw.IsNull("DscPlnManRO")) AndAlso Rw("DscPlnManRO") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManRO")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManRO")) AndAlso Rw("BDscPlnManRO") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManRO")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 4) Then ' Francês
                                                    If Not (Rw.IsNull("DscPlnManFR")) AndAlso Rw("DscPlnManFR") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManFR")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManFR")) AndAlso Rw("BDscPlnManFR") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManFR")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 5) Then
                                                    If Not (Rw.IsNull("DscPlnManBR")) AndAlso Rw("DscPlnManBR") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManBR")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManBR")) AndAlso Rw("BDscPlnManBR") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManBR")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 6) Then ' Russo
                                                    If Not (Rw.IsNull("DscPlnManRU")) AndAlso Rw("DscPlnManRU") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManRU")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManRU")) AndAlso Rw("BDscPlnManRU") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManRU")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 7) Then ' Vietnamita
                                                    If Not (Rw.IsNull("DscPlnManVN")) AndAlso Rw("DscPlnManVN") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManVN")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManVN")) AndAlso Rw("BDscPlnManVN") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManVN")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 8) Then ' Italiano
                                                    If Not (Rw.IsNull("DscPlnManIT")) AndAlso Rw("DscPlnManIT") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManIT")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManIT")) AndAlso Rw("BDscPlnManIT") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManIT")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 9) Then ' Checo
                                                    If Not (Rw.IsNull("DscPlnManCZ")) AndAlso Rw("DscPlnManCZ") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManCZ")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManCZ")) AndAlso Rw("BDscPlnManCZ") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManCZ")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 10) Then ' Polaco
                                                    If Not (Rw.IsNull("DscPlnManPL")) AndAlso Rw("DscPlnManPL") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManPL")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManPL")) AndAlso Rw("BDscPlnManPL") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManPL")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 11) Then ' Norvegiano
                                                    If Not (Rw.IsNull("DscPlnManNO")) AndAlso Rw("DscPlnManNO") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManNO")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManNO")) AndAlso Rw("BDscPlnManNO") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManNO")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 12) Then ' Tailandês
                                                    If Not (Rw.IsNull("DscPlnManTH")) AndAlso Rw("DscPlnManTH") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManTH")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManTH")) AndAlso Rw("BDscPlnManTH") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManTH")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 13) Then ' Alemão
                                                    If Not (Rw.IsNull("DscPlnManDE")) AndAlso Rw("DscPlnManDE") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManDE")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManDE")) AndAlso Rw("BDscPlnManDE") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManDE")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 14) Then ' Chines
                                                    If Not (Rw.IsNull("DscPlnManCN")) AndAlso Rw("DscPlnManCN") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManCN")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManCN")) AndAlso Rw("BDscPlnManCN") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManCN")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 15) Then ' Árabe
                                                    If Not (Rw.IsNull("DscPlnManSA")) AndAlso Rw("DscPlnManSA") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManSA")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManSA")) AndAlso Rw("BDscPlnManSA") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManSA")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 16) Then ' Neerlandês
                                                    If Not (Rw.IsNull("DscPlnManNL")) AndAlso Rw("DscPlnManNL") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManNL")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManNL")) AndAlso Rw("BDscPlnManNL") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManNL")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 17) Then ' Húngaro
                                                    If Not (Rw.IsNull("DscPlnManHU")) AndAlso Rw("DscPlnManHU") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManHU")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManHU")) AndAlso Rw("BDscPlnManHU") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManHU")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 18) Then ' Croata
                                                    If Not (Rw.IsNull("DscPlnManHR")) AndAlso Rw("DscPlnManHR") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManHR")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManHR")) AndAlso Rw("BDscPlnManHR") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManHR")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 19) Then ' Bósnio
                                                    If Not (Rw.IsNull("DscPlnManBA")) AndAlso Rw("DscPlnManBA") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManBA")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManBA")) AndAlso Rw("BDscPlnManBA") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManBA")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                ElseIf (Idioma = 20) Then ' Sérvio
                                                    If Not (Rw.IsNull("DscPlnManSR")) AndAlso Rw("DscPlnManSR") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnManSR")
                                                    ElseIf Not (Rw.IsNull("BDscPlnManSR")) AndAlso Rw("BDscPlnManSR") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnManSR")
                                                    ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                Else
                                                    If Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("DscPlnMan")
                                                    ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                        DscTipPrp = DscTipPrp & " - " & Rw("BDscPlnMan")
                                                    End If
                                                End If
                                            End If
                                        End If
                                    ElseIf Not (Rw.IsNull("CodTipPrp")) Then
                                        If (Rw("CodTipPrp").ToString.ToUpper = "P") Then
                                            If Not (Rw.IsNull("CodPlnPrp")) Then
                                                If Not (Rw("CodPlnPrp") = "") Then
                                                    ' Example: CodPlnPrp P1 with DscPlnPrp Clean gives
                                                    ' P1 - Clean. With a null or empty description it
                                                    ' gives just P1.
                                                    DscTipPrp = Rw("CodPlnPrp") & If(Not (Rw.IsNull("DscPlnPrp")) AndAlso Rw("DscPlnPrp") <> "", " - " & Rw("DscPlnPrp"), "")
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                Item.SubItems.Add(DscTipPrp)
                                ' The third column joins the library product type code ("" when
                                ' null or empty) directly to the text DscParam.DscTipPreparacao
                                ' returns for this row and language, with no separator between
                                ' them.
                                Item.SubItems.Add(If(Not (Rw.IsNull("CodTipPrd")), If((Rw("CodTipPrd") = ""), "", Rw("CodTipPrd")), "") & DscParam.DscTipPreparacao(Rw, Idioma, True))
                                ' New items start unchecked with image 0, and the last column gets
                                ' the text LoadString returns for F2349.
                                Item.Checked = False
                                Item.ImageIndex = 0
                                Item.SubItems.Add(LoadString("F2349"))
                                ListaItemPreparacoes.Add(Item)
                                ' Adiciona Tarefas de Preparação
                                Dim RegTrfPrep As New TarefasPrep
                                RegTrfPrep.CodIntPrep = NroPrep
                                ' DscPrep is filled only for type B rows, using the same four-step
                                ' language fallback as the display text but without the plan code
                                ' in front. For any other type, or when every source is empty,
                                ' DscPrep keeps its default value.
                                If Not (Rw.IsNull("CodTipPrp")) Then
                                    If (Rw("CodTipPrp").ToString.ToUpper = "B") Then
                                        If (Idioma = 0) Then ' Inglês
                                            If Not (Rw.IsNull("DscPlnManEN")) AndAlso Rw("DscPlnManEN") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManEN")
                                            ElseIf Not (Rw.IsNull("BDscPlnManEN")) AndAlso Rw("BDscPlnManEN") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManEN")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 1) Then 'Espanhol
                                            If Not (Rw.IsNull("DscPlnManES")) AndAlso Rw("DscPlnManES") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManES")
                                            ElseIf Not (Rw.IsNull("BDscPlnManES")) AndAlso Rw("BDscPlnManES") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManES")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 2) Then ' Português
                                            If Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 3) Then ' Romano
                                            If Not (Rw.IsNull("DscPlnManRO")) AndAlso Rw("DscPlnManRO") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManRO")
                                            ElseIf Not (Rw.IsNull("BDscPlnManRO")) AndAlso Rw("BDscPlnManRO") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManRO")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 4) Then ' Francês
                                            If Not (Rw.IsNull("DscPlnManFR")) AndAlso Rw("DscPlnManFR") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManFR")
                                            ElseIf Not (Rw.IsNull("BDscPlnManFR")) AndAlso Rw("BDscPlnManFR") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManFR")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 5) Then
                                            If Not (Rw.IsNull("DscPlnManBR")) AndAlso Rw("DscPlnManBR") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManBR")
                                            ElseIf Not (Rw.IsNull("BDscPlnManBR")) AndAlso Rw("BDscPlnManBR") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManBR")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 6) Then ' Russo
                                            If Not (Rw.IsNull("DscPlnManRU")) AndAlso Rw("DscPlnManRU") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManRU")
                                            ElseIf Not (Rw.IsNull("BDscPlnManRU")) AndAlso Rw("BDscPlnManRU") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManRU")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 7) Then ' Vietnamita
                                            If Not (Rw.IsNull("DscPlnManVN")) AndAlso Rw("DscPlnManVN") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManVN")
                                            ElseIf Not (Rw.IsNull("BDscPlnManVN")) AndAlso Rw("BDscPlnManVN") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManVN")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 8) Then ' Italiano
                                            If Not (Rw.IsNull("DscPlnManIT")) AndAlso Rw("DscPlnManIT") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManIT")
                                            ElseIf Not (Rw.IsNull("BDscPlnManIT")) AndAlso Rw("BDscPlnManIT") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManIT")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 9) Then ' Checo
                                            If Not (Rw.IsNull("DscPlnManCZ")) AndAlso Rw("DscPlnManCZ") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManCZ")
                                            ElseIf Not (Rw.IsNull("BDscPlnManCZ")) AndAlso Rw("BDscPlnManCZ") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManCZ")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 10) Then ' Polaco
                                            If Not (Rw.IsNull("DscPlnManPL")) AndAlso Rw("DscPlnManPL") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManPL")
                                            ElseIf Not (Rw.IsNull("BDscPlnManPL")) AndAlso Rw("BDscPlnManPL") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManPL")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 11) Then ' Norvegiano
                                            If Not (Rw.IsNull("DscPlnManNO")) AndAlso Rw("DscPlnManNO") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManNO")
                                            ElseIf Not (Rw.IsNull("BDscPlnManNO")) AndAlso Rw("BDscPlnManNO") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManNO")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 12) Then ' Tailandês
                                            If Not (Rw.IsNull("DscPlnManTH")) AndAlso Rw("DscPlnManTH") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManTH")
                                            ElseIf Not (Rw.IsNull("BDscPlnManTH")) AndAlso Rw("BDscPlnManTH") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManTH")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 13) Then ' Alemão
                                            If Not (Rw.IsNull("DscPlnManDE")) AndAlso Rw("DscPlnManDE") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManDE")
                                            ElseIf Not (Rw.IsNull("BDscPlnManDE")) AndAlso Rw("BDscPlnManDE") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManDE")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 14) Then ' Chines
                                            If Not (Rw.IsNull("DscPlnManCN")) AndAlso Rw("DscPlnManCN") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManCN")
                                            ElseIf Not (Rw.IsNull("BDscPlnManCN")) AndAlso Rw("BDscPlnManCN") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManCN")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 15) Then ' Árabe
                                            If Not (Rw.IsNull("DscPlnManSA")) AndAlso Rw("DscPlnManSA") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManSA")
                                            ElseIf Not (Rw.IsNull("BDscPlnManSA")) AndAlso Rw("BDscPlnManSA") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManSA")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 16) Then ' Neerlandês
                                            If Not (Rw.IsNull("DscPlnManNL")) AndAlso Rw("DscPlnManNL") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManNL")
                                            ElseIf Not (Rw.IsNull("BDscPlnManNL")) AndAlso Rw("BDscPlnManNL") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManNL")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 17) Then ' Húngaro
                                            If Not (Rw.IsNull("DscPlnManHU")) AndAlso Rw("DscPlnManHU") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManHU")
                                            ElseIf Not (Rw.IsNull("BDscPlnManHU")) AndAlso Rw("BDscPlnManHU") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManHU")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 18) Then ' Croata
                                            If Not (Rw.IsNull("DscPlnManHR")) AndAlso Rw("DscPlnManHR") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManHR")
                                            ElseIf Not (Rw.IsNull("BDscPlnManHR")) AndAlso Rw("BDscPlnManHR") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManHR")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 19) Then ' Bósnio
                                            If Not (Rw.IsNull("DscPlnManBA")) AndAlso Rw("DscPlnManBA") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManBA")
                                            ElseIf Not (Rw.IsNull("BDscPlnManBA")) AndAlso Rw("BDscPlnManBA") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManBA")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        ElseIf (Idioma = 20) Then ' Sérvio
                                            If Not (Rw.IsNull("DscPlnManSR")) AndAlso Rw("DscPlnManSR") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnManSR")
                                            ElseIf Not (Rw.IsNull("BDscPlnManSR")) AndAlso Rw("BDscPlnManSR") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnManSR")
                                            ElseIf Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        Else
                                            If Not (Rw.IsNull("DscPlnMan")) AndAlso Rw("DscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("DscPlnMan")
                                            ElseIf Not (Rw.IsNull("BDscPlnMan")) AndAlso Rw("BDscPlnMan") <> "" Then
                                                RegTrfPrep.DscPrep = Rw("BDscPlnMan")
                                            End If
                                        End If
                                    End If
                                End If
                                ' LigPlnMan is set to False on each record built here.
                                RegTrfPrep.LigPlnMan = False
                                ' The note texts are copied per language, with null becoming "".
                                ' The unsuffixed TxtPlnMan column fills the PT property.
                                RegTrfPrep.TxtPlnManBA = IIf(Rw.IsNull("TxtPlnManBA"), "", Rw("TxtPlnManBA"))
                                RegTrfPrep.TxtPlnManBR = IIf(Rw.IsNull("TxtPlnManBR"), "", Rw("TxtPlnManBR"))
                                RegTrfPrep.TxtPlnManCN = IIf(Rw.IsNull("TxtPlnManCN"), "", Rw("TxtPlnManCN"))
                                RegTrfPrep.TxtPlnManCZ = IIf(Rw.IsNull("TxtPlnManCZ"), "", Rw("TxtPlnManCZ"))
                                RegTrfPrep.TxtPlnManDE = IIf(Rw.IsNull("TxtPlnManDE"), "", Rw("TxtPlnManDE"))
                                RegTrfPrep.TxtPlnManEN = IIf(Rw.IsNull("TxtPlnManEN"), "", Rw("TxtPlnManEN"))
                                RegTrfPrep.TxtPlnManES = IIf(Rw.IsNull("TxtPlnManES"), "", Rw("TxtPlnManES"))
                                RegTrfPrep.TxtPlnManFR = IIf(Rw.IsNull("TxtPlnManFR"), "", Rw("TxtPlnManFR"))
                                RegTrfPrep.TxtPlnManHR = IIf(Rw.IsNull("TxtPlnManHR"), "", Rw("TxtPlnManHR"))
                                RegTrfPrep.TxtPlnManHU = IIf(Rw.IsNull("TxtPlnManHU"), "", Rw("TxtPlnManHU"))
                                RegTrfPrep.TxtPlnManIT = IIf(Rw.IsNull("TxtPlnManIT"), "", Rw("TxtPlnManIT"))
                                RegTrfPrep.TxtPlnManNL = IIf(Rw.IsNull("TxtPlnManNL"), "", Rw("TxtPlnManNL"))
                                RegTrfPrep.TxtPlnManNO = IIf(Rw.IsNull("TxtPlnManNO"), "", Rw("TxtPlnManNO"))
                                RegTrfPrep.TxtPlnManPL = IIf(Rw.IsNull("TxtPlnManPL"), "", Rw("TxtPlnManPL"))
                                RegTrfPrep.TxtPlnManPT = IIf(Rw.IsNull("TxtPlnMan"), "", Rw("TxtPlnMan"))
                                RegTrfPrep.TxtPlnManRO = IIf(Rw.IsNull("TxtPlnManRO"), "", Rw("TxtPlnManRO"))
                                RegTrfPrep.TxtPlnManRU = IIf(Rw.IsNull("TxtPlnManRU"), "", Rw("TxtPlnManRU"))
                                RegTrfPrep.TxtPlnManSA = IIf(Rw.IsNull("TxtPlnManSA"), "", Rw("TxtPlnManSA"))
                                RegTrfPrep.TxtPlnManSR = IIf(Rw.IsNull("TxtPlnManSR"), "", Rw("TxtPlnManSR"))
                                RegTrfPrep.TxtPlnManTH = IIf(Rw.IsNull("TxtPlnManTH"), "", Rw("TxtPlnManTH"))
                                RegTrfPrep.TxtPlnManVN = IIf(Rw.IsNull("TxtPlnManVN"), "", Rw("TxtPlnManVN"))
                                ' The database copy gets ObsPlnMan as "", but this record keeps
                                ' the source note.
                                RegTrfPrep.ObsPlnMan = IIf(Rw.IsNull("ObsPlnMan"), "", Rw("ObsPlnMan"))
                                ' Adiciona Reg Prep a Lista
                                TrfPrep.Add(RegTrfPrep)
                                ' The WHERE clause already requires UltAptTrf to equal the link's
                                ' task code. So this test holds for every row this query returns,
                                ' and the old code in each pair is always that code.
                                If Not (Rw.IsNull("UltAptTrf")) Then
                                    ' Lista Codigos Tarefas Anterior e Nova para ligações com registos de MO, Materiais, Outros e Ferramentas
                                    ListaRegTrfPrep.Add(New Prep With {.CodIntTrfAntiga = Rw("UltAptTrf"), .CodIntTrfNova = NroPrep})
                                End If
                                ' NroPrep is incremented only on success, so the new numbers have
                                ' no gaps even when some inserts fail.
                                NroPrep = NroPrep + 1
                            End If
                        Next
                    Catch ex As Exception
                        ' The error dialog receives the product from Principal and the exception
                        ' text. ShowDialog blocks until the dialog closes, and the method then
                        ' goes on to the forecast pass for the same link.
                        Dim ObjErr As New Erro
                        ObjErr.Produto = Principal.Produto
                        ObjErr.CodErro.Text = ex.Message
                        ObjErr.ShowDialog()
                    End Try
                End If
                ' The table data is cleared before the Using block disposes of the DataSet.
                Tb.Clear()
            End Using

            ' Ler Registos Previsão
            CmdTxt = "SELECT PrevisaoPlan.UltAptTrf, " _
                           & "TarefasOts.CodTipPrp, " _
                           & "TarefasOts.CodPlnMan, " _
                           & "TarefasOts.CodPlnPrp, " _
                           & "PrevisaoPlan.CodTipReg, " _
                           & "PrevisaoPlan.CodEspCld, " _
                           & "PrevisaoPlan.NroHorPrv, " _
                           & "PrevisaoPlan.CstEspCld, " _
                           & "PrevisaoPlan.CodArtigo, " _
                           & DscParam.DscMestreArtigos(Idioma) & ", " _
                           & "MestreArtigos.UndArtigo, " _
                           & "PrevisaoPlan.QtdArtigo, " _
                           & "PrevisaoPlan.CstArtigo, " _
                           & "PrevisaoPlan.CodSrvico, " _
                           & "PrevisaoPlan.DscSrvico, " _
                           & "PrevisaoPlan.CodForNcd, " _
                           & "PrevisaoPlan.ValAptPrv, " _
                           & "PrevisaoPlan.CodConta_ " _
                           & "FROM ((PrevisaoPlan LEFT JOIN TarefasOts ON PrevisaoPlan.UltAptTrf = TarefasOts.UltAptTrf " _
                           & "AND PrevisaoPlan.CodOrdClb = TarefasOts.CodOrdClb) " _
                           & "LEFT JOIN MestreArtigos ON PrevisaoPlan.CodArtigo = MestreArtigos.CodArtigo) " _
                           & "WHERE PrevisaoPlan.CodOrdClb = '" & FixString(TrfPndOT.CodOrdClb) & "' " _
                           & "AND PrevisaoPlan.UltAptTrf = " & CStr(TrfPndOT.CodIntTrf) & " " _
                           & "ORDER BY PrevisaoPlan.UltAptTrf"
            ' The forecast query reads every PrevisaoPlan row of the source order and task. It
            ' joins each row to the source task for its plan codes and to MestreArtigos for the
            ' unit and the language column that DscParam.DscMestreArtigos picks. Both joins are
            ' LEFT, so a forecast row with no matching task or article still comes back, with
            ' nulls in those columns.
            Using Tb As DataSet = BDSelect(CmdTxt)
                If (Tb.Tables.Count <> 0) Then
                    Try
                        ' Each forecast row is copied into the target order under a newly computed
                        ' forecast code, with its task code replaced by the new number.
                        For Each Rw As DataRow In Tb.Tables(0).Rows
                            ' Idx is the same DataRow as Rw; the lookup lambdas below read the old
                            ' task code through it.
                            Dim Idx = Rw
                            ' A new code is requested for each row. If it is -1, the row is
                            ' skipped with nothing inserted or displayed, and the loop moves on.
                            UltimoCodigoObjecto = CalcularCódigoPrevisãoOT()
                            If Not (UltimoCodigoObjecto = -1) Then
                                Dim Param(14) As Functions.Param
                                Param(0).Campo = "UltAptPrv"
                                Param(0).Tipo = DbType.Double
                                Param(0).Valor = UltimoCodigoObjecto
                                ' UltAptTrf takes the new number mapped from the old code. All
                                ' rows here share the link's task code, so they all map to the
                                ' first number the task pass recorded for this link: tasks copied
                                ' as 4 and 5 from code 7 give every forecast row 4. If no task
                                ' insert succeeded, the list is empty and the value is written as
                                ' an empty string.
                                Param(1).Campo = "UltAptTrf"
                                Param(1).Tipo = DbType.Double
                                ' Actualiza UltAptTrf com Novo Código de Tarefas de Preparação
                                If Not Rw.IsNull("UltAptTrf") AndAlso ListaRegTrfPrep.FirstOrDefault(Function(f) f.CodIntTrfAntiga = Idx("UltAptTrf")) IsNot Nothing Then Param(1).Valor = ListaRegTrfPrep.FirstOrDefault(Function(f) f.CodIntTrfAntiga = Idx("UltAptTrf")).CodIntTrfNova Else Param(1).Valor = ""
                                ' Fim Actualização TarefaPrevista
                                Param(2).Campo = "CodOrdClb"
                                Param(2).Tipo = DbType.String
                                ' Forecasts go under the target order, the same as the copied
                                ' tasks.
                                Param(2).Valor = CodOT.Tag
                                Param(3).Campo = "CodTipReg"
                                Param(3).Tipo = DbType.String
                                ' Every other forecast column is copied as it is, with null
                                ' replaced by an empty string. This includes the numeric hours,
                                ' quantity, cost and value columns, whose parameters are typed
                                ' Double.
                                Param(3).Valor = IIf(Rw.IsNull("CodTipReg"), "", Rw("CodTipReg"))
                                Param(4).Campo = "CodEspCld"
                                Param(4).Tipo = DbType.String
                                Param(4).Valor = IIf(Rw.IsNull("CodEspCld"), "", Rw("CodEspCld"))
                                Param(5).Campo = "NroHorPrv"
                                Param(5).Tipo = DbType.Double
                                Param(5).Valor = IIf(Rw.IsNull("NroHorPrv"), "", Rw("NroHorPrv"))
                                Param(6).Campo = "CstEspCld"
                                Param(6).Tipo = DbType.Double
                                Param(6).Valor = IIf(Rw.IsNull("CstEspCld"), "", Rw("CstEspCld"))
                                Param(7).Campo = "CodArtigo"
                                Param(7).Tipo = DbType.String
                                Param(7).Valor = IIf(Rw.IsNull("CodArtigo"), "", Rw("CodArtigo"))
                                Param(8).Campo = "QtdArtigo"
                                Param(8).Tipo = DbType.Double
                                Param(8).Valor = IIf(Rw.IsNull("QtdArtigo"), "", Rw("QtdArtigo"))
                                Param(9).Campo = "CstArtigo"
                                Param(9).Tipo = DbType.Double
                                Param(9).Valor = IIf(Rw.IsNull("CstArtigo"), "", Rw("CstArtigo"))
                                Param(10).Campo = "CodSrvico"
                                Param(10).Tipo = DbType.String
                                Param(10).Valor = IIf(Rw.IsNull("CodSrvico"), "", Rw("CodSrvico"))
                                Param(11).Campo = "DscSrvico"
                                Param(11).Tipo = DbType.String
                                Param(11).Valor = IIf(Rw.IsNull("DscSrvico"), "", Rw("DscSrvico"))
                                Param(12).Campo = "CodForNcd"
                                Param(12).Tipo = DbType.String
                                Param(12).Valor = IIf(Rw.IsNull("CodForNcd"), "", Rw("CodForNcd"))
                                Param(13).Campo = "ValAptPrv"
                                Param(13).Tipo = DbType.Double
                                Param(13).Valor = IIf(Rw.IsNull("ValAptPrv"), "", Rw("ValAptPrv"))
                                Param(14).Campo = "CodConta_"
                                Param(14).Tipo = DbType.String
                                Param(14).Valor = IIf(Rw.IsNull("CodConta_"), "", Rw("CodConta_"))
                                ' Only a successful insert leads to a display item and adds to the
                                ' totals.
                                If BDInserir("PrevisaoPlan", Param) Then
                                    Dim Item As New ListViewItem
                                    ' The item is tagged with the new forecast code, not the
                                    ' source one.
                                    Item.Tag = UltimoCodigoObjecto
                                    DscTipPrp = ""
                                    ' Item.Text shows the source task's plan code. It is CodPlnMan
                                    ' for type B and CodPlnPrp for type P, and it is empty for any
                                    ' other or null type, or when the task join found nothing.
                                    If Not (Rw.IsNull("CodTipPrp")) Then
                                        If (Rw("CodTipPrp").ToString.ToUpper = "B") Then
                                            DscTipPrp = IIf(Rw.IsNull("CodPlnMan"), "", Rw("CodPlnMan"))
                                        ElseIf (Rw("CodTipPrp").ToString.ToUpper = "P") Then
                                            DscTipPrp = IIf(Rw.IsNull("CodPlnPrp"), "", Rw("CodPlnPrp"))
                                        End If
                                    End If
                                    Item.Text = DscTipPrp

                                    ' CodTipReg, compared in upper case, chooses the target view
                                    ' and the total that grows. H goes to labour (speciality,
                                    ' hours, value, account), M to materials (article,
                                    ' description, quantity, unit, value, account) and O to other
                                    ' costs (service, supplier, description, value, account). Any
                                    ' other or null type is still inserted, but gets no item and
                                    ' changes no total.
                                    If Not (Rw.IsNull("CodTipReg")) Then
                                        If (Rw("CodTipReg").ToString.ToUpper = "H") Then
                                            Item.SubItems.Add(If(Not (Rw.IsNull("CodEspCld")), Rw("CodEspCld"), ""))
                                            ' Null hours and values count as 0, both in the totals
                                            ' and in the displayed figures, each formatted through
                                            ' MyExtensions.ToDecimal.
                                            MOHHP += CDbl(If(Not (Rw.IsNull("NroHorPrv")), Rw("NroHorPrv"), 0))
                                            Item.SubItems.Add(MyExtensions.ToDecimal(CDbl(If(Not (Rw.IsNull("NroHorPrv")), Rw("NroHorPrv"), 0))))
                                            ' Example: two H rows with values 50 and 30 add 80 to
                                            ' CustoPrepMO.
                                            CustoPrepMO += CDbl(If(Not (Rw.IsNull("ValAptPrv")), Rw("ValAptPrv"), 0))
                                            Item.SubItems.Add(MyExtensions.ToDecimal(CDbl(If(Not (Rw.IsNull("ValAptPrv")), Rw("ValAptPrv"), 0))))
                                            Item.SubItems.Add(If(Not (Rw.IsNull("CodConta_")), Rw("CodConta_"), ""))
                                            ' Separar Mão-de-Obra
                                            ListaItemMaoObra.Add(Item)
                                        ElseIf (Rw("CodTipReg").ToString.ToUpper = "M") Then
                                            Item.SubItems.Add(If(Not (Rw.IsNull("CodArtigo")), Rw("CodArtigo"), ""))
                                            ' The article description column comes from
                                            ' DscParam.DscMestreArtigos applied to this row with
                                            ' the current language, matching the column it chose
                                            ' for the query.
                                            Item.SubItems.Add(DscParam.DscMestreArtigos(Rw, Idioma, False))
                                            Item.SubItems.Add(MyExtensions.ToDecimal(CDbl(If(Not (Rw.IsNull("QtdArtigo")), Rw("QtdArtigo"), 0))))
                                            Item.SubItems.Add(If(Not (Rw.IsNull("UndArtigo")), Rw("UndArtigo"), ""))
                                            CustoPrepMT += CDbl(If(Not (Rw.IsNull("ValAptPrv")), Rw("ValAptPrv"), 0))
                                            Item.SubItems.Add(MyExtensions.ToDecimal(CDbl(If(Not (Rw.IsNull("ValAptPrv")), Rw("ValAptPrv"), 0))))
                                            Item.SubItems.Add(If(Not (Rw.IsNull("CodConta_")), Rw("CodConta_"), ""))
                                            ' Separa Materiais 
                                            ListaItemMateriais.Add(Item)
                                        ElseIf (Rw("CodTipReg").ToString.ToUpper = "O") Then
                                            Item.SubItems.Add(If(Not (Rw.IsNull("CodSrvico")), Rw("CodSrvico"), ""))
                                            Item.SubItems.Add(If(Not (Rw.IsNull("CodForNcd")), Rw("CodForNcd"), ""))
                                            Item.SubItems.Add(If(Not (Rw.IsNull("DscSrvico")), Rw("DscSrvico"), ""))
                                            CustoPrepOC += CDbl(If(Not (Rw.IsNull("ValAptPrv")), Rw("ValAptPrv"), 0))
                                            Item.SubItems.Add(MyExtensions.ToDecimal(CDbl(If(Not (Rw.IsNull("ValAptPrv")), Rw("ValAptPrv"), 0))))
                                            Item.SubItems.Add(If(Not (Rw.IsNull("CodConta_")), Rw("CodConta_"), ""))
                                            ' Separa Outros Custos 
                                            ListaItemOutros.Add(Item)
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        ' As in the task pass, an exception drops the remaining forecast rows of
                        ' this link, and the tool pass still runs.
                        Dim ObjErr As New Erro
                        ObjErr.Produto = Principal.Produto
                        ObjErr.CodErro.Text = ex.Message
                        ObjErr.ShowDialog()
                    End Try
                End If
                Tb.Clear()
            End Using

            ' Ler Ferramentas de Preparação
            CmdTxt = "SELECT FerrOT.UltAptTrf, " _
                           & "TarefasOts.CodTipPrp, " _
                           & "TarefasOts.CodPlnMan, " _
                           & "TarefasOts.CodPlnPrp, " _
                           & "FerrOT.CodTipObj, " _
                           & DscParam.DscTipObjecto(Idioma) & ", " _
                           & "FerrOT.QtdFermta " _
                           & "FROM ((FerrOT LEFT JOIN TarefasOts ON FerrOT.CodOrdClb = TarefasOts.CodOrdClb AND FerrOT.UltAptTrf = TarefasOts.UltAptTrf) " _
                           & "LEFT JOIN TipObjeto ON FerrOT.CodTipObj = TipObjeto.CodTipObj) " _
                           & "WHERE FerrOT.CodOrdClb = '" & FixString(TrfPndOT.CodOrdClb) & "' " _
                           & "AND FerrOT.UltAptTrf = " & CStr(TrfPndOT.CodIntTrf) & " AND FerrOT.CodTipFer = 'P' " _
                           & "ORDER BY FerrOT.UltAptTrf"

            ' Only tool rows with CodTipFer P are read for the source order and task. They are
            ' joined to the source task for its plan codes and to TipObjeto for the object type
            ' text that DscParam.DscTipObjecto chooses by language.
            Using Tb As DataSet = BDSelect(CmdTxt)
                If (Tb.Tables.Count <> 0) Then
                    Try
                        For Each Rw As DataRow In Tb.Tables(0).Rows
                            Dim Idx = Rw
                            ' A fresh six-entry parameter array is built for each tool row.
                            ' Nothing is carried over from the previous row.
                            Dim Param(5) As Functions.Param
                            Param(0).Campo = "UltAptPrv"
                            Param(0).Tipo = DbType.Double
                            ' The value that CalcularCódigoFerramentaOT returns is written as
                            ' UltAptPrv and reused later as the item tag, so both carry the same
                            ' code.
                            Param(0).Valor = CalcularCódigoFerramentaOT()
                            Param(1).Campo = "CodOrdClb"
                            Param(1).Tipo = DbType.String
                            Param(1).Valor = CodOT.Tag
                            ' The task code is remapped as in the forecast pass: the first new
                            ' number of this link, or an empty string when none was recorded.
                            Param(2).Campo = "UltAptTrf"
                            Param(2).Tipo = DbType.Double
                            ' Actualiza UltAptTrf com Novo Código de Tarefas de Preparação
                            If Not Rw.IsNull("UltAptTrf") AndAlso ListaRegTrfPrep.FirstOrDefault(Function(f) f.CodIntTrfAntiga = Idx("UltAptTrf")) IsNot Nothing Then Param(2).Valor = ListaRegTrfPrep.FirstOrDefault(Function(f) f.CodIntTrfAntiga = Idx("UltAptTrf")).CodIntTrfNova Else Param(2).Valor = ""
                            ' Fim Actualização TarefaPrevista
                            Param(3).Campo = "CodTipFer"
                            Param(3).Tipo = DbType.String
                            ' The copy keeps the P tool type, matching the query's filter.
                            Param(3).Valor = "P"
                            Param(4).Campo = "CodTipObj"
                            Param(4).Tipo = DbType.String
                            Param(4).Valor = IIf(Rw.IsNull("CodTipObj"), "", Rw("CodTipObj"))
                            Param(5).Campo = "QtdFermta"
                            Param(5).Tipo = DbType.Double
                            Param(5).Valor = IIf(Rw.IsNull("QtdFermta"), "", Rw("QtdFermta"))
                            If BDInserir("FerrOT", Param) Then
                                Dim Item As New ListViewItem
                                ' The tag is the same value written as UltAptPrv for this row.
                                Item.Tag = Param(0).Valor
                                DscTipPrp = ""
                                If Not (Rw.IsNull("CodTipPrp")) Then
                                    If (Rw("CodTipPrp").ToString.ToUpper = "B") Then
                                        DscTipPrp = IIf(Rw.IsNull("CodPlnMan"), "", Rw("CodPlnMan"))
                                    ElseIf (Rw("CodTipPrp").ToString.ToUpper = "P") Then
                                        DscTipPrp = IIf(Rw.IsNull("CodPlnPrp"), "", Rw("CodPlnPrp"))
                                    End If
                                End If
                                Item.Text = DscTipPrp
                                ' DscTipPrp is reused here. It is cleared after filling Item.Text,
                                ' then set to the object type code followed directly by the
                                ' DscParam.DscTipObjecto text. It stays empty when the code is
                                ' null or empty.
                                DscTipPrp = ""
                                If Not (Rw.IsNull("CodTipObj")) AndAlso Rw("CodTipObj") <> "" Then
                                    DscTipPrp = Rw("CodTipObj") & DscParam.DscTipObjecto(Rw, Idioma, True)
                                End If
                                Item.SubItems.Add(DscTipPrp)
                                ' The quantity is shown through MyExtensions.ToDecimal, with null
                                ' shown as 0.
                                Item.SubItems.Add(MyExtensions.ToDecimal(CDbl(If(Not (Rw.IsNull("QtdFermta")), Rw("QtdFermta"), 0))))
                                ListaItemFerramentas.Add(Item)
                            End If
                        Next
                    Catch ex As Exception
                        ' An exception drops the remaining tool rows of this link, and the
                        ' document pass still runs.
                        Dim ObjErr As New Erro
                        ObjErr.Produto = Principal.Produto
                        ObjErr.CodErro.Text = ex.Message
                        ObjErr.ShowDialog()
                    End Try
                End If
                Tb.Clear()
            End Using


            ' Ler Documentos de plano de Manutenção relativo à Preparação
            CmdTxt = "SELECT LinksOts.UltAptTrf, TarefasOts.CodTipPrp, TarefasOts.CodPlnMan, TarefasOts.CodPlnPrp, LinksOts.CodDocMto, LinksOts.URLDocMto, LinksOts.NomDocMto " _
                        & "FROM (LinksOts LEFT JOIN TarefasOts ON LinksOts.UltAptTrf = TarefasOts.UltAptTrf AND LinksOts.CodOrdClb = TarefasOts.CodOrdClb) " _
                        & "WHERE LinksOts.CodOrdClb = '" & FixString(TrfPndOT.CodOrdClb) & "' " _
                        & "AND LinksOts.UltAptTrf = " & CStr(TrfPndOT.CodIntTrf) & " AND LinksOts.CodTipDoc = 'P' " _
                        & "ORDER BY LinksOts.UltAptTrf"
            ' Only document links with CodTipDoc P are read for the source order and task. They
            ' are joined to the source task for its plan codes.
            Using Tb As DataSet = BDSelect(CmdTxt)
                If (Tb.Tables.Count <> 0) Then
                    Try
                        For Each Rw As DataRow In Tb.Tables(0).Rows
                            Dim Idx = Rw
                            Dim Param(6) As Functions.Param
                            ' UltAptTrf is remapped as in the earlier passes. The empty-string
                            ' fallback applies when the task pass recorded nothing for this link.
                            Param(0).Campo = "UltAptTrf"
                            Param(0).Tipo = DbType.Double
                            ' Actualiza UltAptTrf com Novo Código de Tarefas de Preparação
                            If Not Rw.IsNull("UltAptTrf") AndAlso ListaRegTrfPrep.FirstOrDefault(Function(f) f.CodIntTrfAntiga = Idx("UltAptTrf")) IsNot Nothing Then Param(0).Valor = ListaRegTrfPrep.FirstOrDefault(Function(f) f.CodIntTrfAntiga = Idx("UltAptTrf")).CodIntTrfNova Else Param(0).Valor = ""
                            ' Fim Actualização TarefaPrevista
                            Param(1).Campo = "CodOrdClb"
                            Param(1).Tipo = DbType.String
                            Param(1).Valor = CodOT.Tag
                            Param(2).Campo = "CodDocMto"
                            Param(2).Tipo = DbType.String
                            Param(2).Valor = IIf(Rw.IsNull("CodDocMto"), "", Rw("CodDocMto"))
                            Param(3).Campo = "URLDocMto"
                            ' URLDocMto is a Boolean column, and null becomes False.
                            Param(3).Tipo = DbType.Boolean
                            Param(3).Valor = IIf(Rw.IsNull("URLDocMto"), False, Rw("URLDocMto"))
                            Param(4).Campo = "NomDocMto"
                            Param(4).Tipo = DbType.String
                            Param(4).Valor = IIf(Rw.IsNull("NomDocMto"), "", Rw("NomDocMto"))
                            ' Copies are written with FlgImpDef N and CodTipDoc P. The source
                            ' FlgImpDef is not read.
                            Param(5).Campo = "FlgImpDef"
                            Param(5).Tipo = DbType.String
                            Param(5).Valor = "N"
                            Param(6).Campo = "CodTipDoc"
                            Param(6).Tipo = DbType.String
                            Param(6).Valor = "P"
                            If BDInserir("LinksOts", Param) Then
                                Dim Item As New ListViewItem
                                ' The tag comes from CalcularCódigoLinksDocumentos after the
                                ' insert has run, whereas the tool pass computes its code before
                                ' inserting. The same value becomes the UltAptDoc of the document
                                ' record below.
                                Item.Tag = CalcularCódigoLinksDocumentos("LinksOts")
                                DscTipPrp = ""
                                If Not (Rw.IsNull("CodTipPrp")) Then
                                    If (Rw("CodTipPrp").ToString.ToUpper = "B") Then
                                        DscTipPrp = IIf(Rw.IsNull("CodPlnMan"), "", Rw("CodPlnMan"))
                                    ElseIf (Rw("CodTipPrp").ToString.ToUpper = "P") Then
                                        DscTipPrp = IIf(Rw.IsNull("CodPlnPrp"), "", Rw("CodPlnPrp"))
                                    End If
                                End If
                                Item.Text = DscTipPrp
                                Item.SubItems.Add(If(Not (Rw.IsNull("CodDocMto")), Rw("CodDocMto"), ""))
                                Item.SubItems.Add(If(Not (Rw.IsNull("NomDocMto")), Rw("NomDocMto"), ""))
                                ' The item starts unchecked, and its last column holds the text
                                ' LoadString returns for F0068.
                                Item.Checked = False
                                Item.SubItems.Add(LoadString("F0068"))
                                ' Separa Documentos 
                                ListaItemDocumentos.Add(Item)
                                ' Criar Documento
                                Dim RegDoc As New ObsaRen.URLDoc
                                ' The URLDoc record mirrors the inserted link: it takes the
                                ' display tag as its code, the new task number, and the code, URL
                                ' flag and name from the source row.
                                RegDoc.UltAptDoc = CInt(Item.Tag)
                                ' Here a missing mapping gives 0, whereas the database row got an
                                ' empty string in the same case.
                                If Not Rw.IsNull("UltAptTrf") AndAlso ListaRegTrfPrep.FirstOrDefault(Function(f) f.CodIntTrfAntiga = Idx("UltAptTrf")) IsNot Nothing Then RegDoc.UltAptTrf = ListaRegTrfPrep.FirstOrDefault(Function(f) f.CodIntTrfAntiga = Idx("UltAptTrf")).CodIntTrfNova Else RegDoc.UltAptTrf = 0
                                RegDoc.CodDocMto = If(Not (Rw.IsNull("CodDocMto")), Rw("CodDocMto"), "")
                                RegDoc.URLDocMto = If(Not (Rw.IsNull("URLDocMto")), Rw("URLDocMto"), False)
                                RegDoc.NomDocMto = If(Not (Rw.IsNull("NomDocMto")), Rw("NomDocMto"), "")
                                ' Documentos is only appended to in this method and is never
                                ' cleared here.
                                Documentos.Add(RegDoc)
                            End If
                        Next
                    Catch ex As Exception
                        ' An exception drops the remaining document rows of this link, and the
                        ' loop goes on to the next link.
                        Dim ObjErr As New Erro
                        ObjErr.Produto = Principal.Produto
                        ObjErr.CodErro.Text = ex.Message
                        ObjErr.ShowDialog()
                    End Try
                End If
                Tb.Clear()
            End Using
        Next
        ' The mapping list is emptied once the loop ends, and nothing after this point reads it.
        ListaRegTrfPrep.Clear()
        ' All collected task items enter the view in one AddRange. The CSPreparacoes sorter is
        ' then put back and Sort runs once before updating resumes.
        LVPreparacoes.Items.AddRange(ListaItemPreparacoes.ToArray)
        With LVPreparacoes
            .ListViewItemSorter = CSPreparacoes
            .Sort()
            .EndUpdate()
            ' CBTarefas is shown only when at least one task was copied. In that case the first
            ' item in sorted order is selected, focused and scrolled into view.
            If .Items.Count <> 0 Then
                CBTarefas.Visible = True
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            Else
                CBTarefas.Visible = False
            End If
        End With
        ' Columns are sized through RedimListView on the filled, unfrozen view. The buffer is then
        ' cleared, since its items now belong to the view.
        RedimListView(LVPreparacoes)
        ListaItemPreparacoes.Clear()
        ' VerificarResPrep and VerificarModoFalhaDiag are called after the task view is filled,
        ' sorted and updating again, and before the cost views are loaded.
        VerificarResPrep()
        VerificarModoFalhaDiag()

        ' The labour, materials and other-cost views follow the same add, sort, resume and select
        ' sequence as the task view, each with its own sorter. None of them toggles another
        ' control when it is empty.
        LVPMaoObra.Items.AddRange(ListaItemMaoObra.ToArray)
        With LVPMaoObra
            .ListViewItemSorter = CSPMaoObra
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        RedimListView(LVPMaoObra)
        ListaItemMaoObra.Clear()
        LVPMateriais.Items.AddRange(ListaItemMateriais.ToArray)
        With LVPMateriais
            .ListViewItemSorter = CSPMateriais
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        RedimListView(LVPMateriais)
        ListaItemMateriais.Clear()
        LVPOutros.Items.AddRange(ListaItemOutros.ToArray)
        With LVPOutros
            .ListViewItemSorter = CSPOutros
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        RedimListView(LVPOutros)
        ListaItemOutros.Clear()

        ' The forecast totals are written only now, after all links, each formatted with
        ' MyExtensions.ToDecimal. MobHHR and the three CustoR fields are set to a formatted 0.
        Me.MobHHP.Text = MyExtensions.ToDecimal(MOHHP)
        Me.CustoPMaoObra.Text = MyExtensions.ToDecimal(CustoPrepMO)
        Me.CustoPMateriais.Text = MyExtensions.ToDecimal(CustoPrepMT)
        Me.CustoPOutros.Text = MyExtensions.ToDecimal(CustoPrepOC)
        Me.MobHHR.Text = MyExtensions.ToDecimal(0)
        Me.CustoRMaoObra.Text = MyExtensions.ToDecimal(0)
        Me.CustoRMateriais.Text = MyExtensions.ToDecimal(0)
        Me.CustoROutros.Text = MyExtensions.ToDecimal(0)

        ' CalcularCustos runs after all eight cost and hour text boxes hold their new values.
        CalcularCustos()

        ' The tools and documents views are filled last, using the same add, sort, resume and
        ' select sequence as the other views.
        LVPFerramentas.Items.AddRange(ListaItemFerramentas.ToArray)
        With LVPFerramentas
            .ListViewItemSorter = CSPFerramentas
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        RedimListView(LVPFerramentas)
        ListaItemFerramentas.Clear()
        LVPDocumentos.Items.AddRange(ListaItemDocumentos.ToArray)
        With LVPDocumentos
            .ListViewItemSorter = CSPDocumentos
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        ' Each view is resized after its EndUpdate, and its buffer is then cleared, which ends the
        ' last of the frozen states set at the start.
        RedimListView(LVPDocumentos)
        ListaItemDocumentos.Clear()
    End Sub
End Class
