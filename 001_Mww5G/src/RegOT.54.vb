' Repeats an existing work order. The order selected in the main window is the source. A new order
' is included through IncluirOT. The source's tasks, forecasts, reading points, planned tools and
' planned documents are then read by SELECT and inserted again under FichaOT.CodOT. Tasks are
' copied first because each copy records an old/new task code pair in ListaObjectTarefas, and the
' forecast, tool and document sections use those pairs to relink their rows. Each section has its
' own Try, so an exception shows the Erro dialog, ends that section's loop and lets the next
' section run. The form's tabs are refilled by the Carregar calls at the end.
Imports ObsaRen

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True once IncluirOT has succeeded, whatever happened in the five copy sections that
    ''' follow. The state it shares with the rest of the form is FichaOT.CodOT, the text of
    ''' CBCodTipoOT and the selection in the main window. CBCodTipoOT is both passed to IncluirOT
    ''' and used as the code prefix. The order of the sections matters, because the forecast, tool
    ''' and document sections look up the pairs that only the task section writes.
    ''' </summary>
    Public Function RepetirOT() As Boolean

        Dim CodOTRepetir As String = String.Empty
        ' The initial -1 is never read, because every use below assigns the variable first.
        Dim UltAptTrf As Integer = -1
        Dim strSQL As String = String.Empty
        ' Starts at 1 and changes only after a successful insert of a task whose type is neither
        ' 'A' nor 'C'.
        Dim ContadorTarefaBibl As Integer = 1
        ' Replaced by the count query when the new order already has 'A' tasks. Otherwise it keeps
        ' 1.
        Dim ContadorTarefaAuto As Integer = 1
        ' Works like the automatic counter, for 'C' tasks.
        Dim ContadorTarefaCiclica As Integer = 1

        ' Maps each source task code to the code its copy got in the new order. Only the task
        ' section fills it; the forecast, tool and document sections read it, so those sections
        ' must stay after it. Lookups use FirstOrDefault, so if the same old code were recorded
        ' twice, the first pair wins. A source task with a null UltAptTrf never enters the list,
        ' and neither does a task excluded by the pre/final flags.
        Dim ListaObjectTarefas As New List(Of Prep)

        ' The source order is the first selected item. Its code comes from the ListView in
        ' "Parque" and from the object list in "Trabalhos". For any other module value, it stays
        ' empty.
        If Principal.Modulo = "Parque" Then
            ' SelectedItems(0) throws when nothing is selected in the ListView, so a selected row
            ' is a precondition. The order code is read from that row's second column,
            ' SubItems(1).
            CodOTRepetir = OT.ListView.SelectedItems(0).SubItems(1).Text
        ElseIf Principal.Modulo = "Trabalhos" Then
            ' The first selected object must exist and must be a PrincipalOTObjListView. Otherwise
            ' the index or the CType cast throws before any data is touched.
            CodOTRepetir = CType(Principal.ListViewObj.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo
        End If

        ' The wait cursor stays on through every copy section and is set back to Default on both
        ' return paths.
        Cursor = Cursors.WaitCursor

        ' From here on, CodOTRepetir is only the source of the SELECTs. Every copied row is
        ' written under FichaOT.CodOT, which gets the type prefix below.
        FichaOT.CodOT = CodOTRepetir
        CodOT.Tag = ""
        ' LerOTRepetir is given the source code and runs before IncluirOT. Whatever it loads into
        ' the form is therefore in place when the new order is included with the type in
        ' CBCodTipoOT.
        LerOTRepetir(CodOTRepetir)

        ' Nothing is copied when the new order could not be included. This is the only path that
        ' returns False.
        If IncluirOT(CBCodTipoOT.Text) = False Then
            ' The cursor must be restored here, because this early return skips the reset at the
            ' end of the method.
            Cursor = Cursors.Default
            Return False
        End If
        ' The type code is prefixed only when one is selected. For example, type "MC" and code
        ' "123" give "MC-123". With no type, the code is used unchanged.
        If Not String.IsNullOrEmpty(CBCodTipoOT.Text) Then FichaOT.CodOT = CBCodTipoOT.Text & "-" & FichaOT.CodOT
        ' The type is locked once the order exists, because the new code above already carries it.
        CBCodTipoOT.Enabled = False

        ' Automatic ('A') and cyclic ('C') tasks already on the new order are counted, and
        ' numbering of the copies continues after them. For example, 3 existing 'A' rows set
        ' ContadorTarefaAuto to 4, so the first copied 'A' task becomes number 4. Library tasks
        ' always restart at 1. If this step throws, the counters keep their initial value of 1.
        If Trabalhos.VerificarTarefasAutomaticas(FichaOT.CodOT) Then
            ' The count runs on the new order's code, already prefixed, not on the source code.
            ' There is one result row per distinct CodTipTrf value. When the new order has no 'A'
            ' or 'C' rows, the table is empty and both counters stay at 1.
            strSQL = "SELECT CodTipTrf, COUNT(UltAptTrf) AS Total FROM TarefasOts " & _
                     "WHERE CodOrdClb = '" & FixString(FichaOT.CodOT) & "' AND " & _
                     "(CodTipTrf = 'A' OR CodTipTrf = 'C') GROUP BY CodTipTrf ORDER BY CodTipTrf"
            Using ds12 As DataSet = BDSelect(strSQL)
                ' A DataSet with no tables skips the counting, so the counters keep 1.
                If ds12.Tables.Count <> 0 Then
                    ' The Catch is empty, so no dialog is shown here. Rows are ordered by
                    ' CodTipTrf, so a failure on the 'C' row leaves an 'A' counter that was
                    ' already set.
                    Try
                        ' Only 'A' and 'C' rows can appear, because of the WHERE clause. Any other
                        ' row would simply match neither branch.
                        For Each dr13 As DataRow In ds12.Tables(0).Rows
                            ' ToUpper makes this test match a stored 'a' as well as 'A'. The null
                            ' check comes first, so IsNull short-circuits before ToString is
                            ' called.
                            If dr13.IsNull("CodTipTrf") = False AndAlso dr13.Item("CodTipTrf").ToString.ToUpper = "A" Then
                                ' COUNT(UltAptTrf) counts only rows where that column is not null.
                                ' A null total is treated as 0, so the counter is then 1.
                                ContadorTarefaAuto = CInt(IIf(dr13.IsNull("Total") = False, dr13.Item("Total"), 0) + 1)
                            ElseIf dr13.IsNull("CodTipTrf") = False AndAlso dr13.Item("CodTipTrf").ToString.ToUpper = "C" Then
                                ' For example, a Total of 2 for 'C' sets ContadorTarefaCiclica to
                                ' 3, so the first copied cyclic task is numbered 3 and the next 4.
                                ContadorTarefaCiclica = CInt(IIf(dr13.IsNull("Total") = False, dr13.Item("Total"), 0) + 1)
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
                ' The DataSet is cleared before the Using block disposes it. Each later section
                ' ends with the same step.
                ds12.Clear()
            End Using
        End If

        'vai reanular as trf que vao ser copiadas
        strSQL = "SELECT TarefasOts.UltAptTrf, TarefasOts.UltAptFic, TarefasOts.UltAptFma, TarefasOts.CodTipPrp, " & _
                 "TarefasOts.CodPlnMan, TarefasOts.DscPlnMan, TarefasOts.DscPlnManBA, " & _
                 "TarefasOts.DscPlnManBR, TarefasOts.DscPlnManCN, TarefasOts.DscPlnManCZ, " & _
                 "TarefasOts.DscPlnManDE, TarefasOts.DscPlnManEN, TarefasOts.DscPlnManES, " & _
                 "TarefasOts.DscPlnManFR, TarefasOts.DscPlnManHR, TarefasOts.DscPlnManHU, " & _
                 "TarefasOts.DscPlnManIT, TarefasOts.DscPlnManNL, TarefasOts.DscPlnManNO, " & _
                 "TarefasOts.DscPlnManPL, TarefasOts.DscPlnManRO, TarefasOts.DscPlnManRU, " & _
                 "TarefasOts.DscPlnManSA, TarefasOts.DscPlnManSR, TarefasOts.DscPlnManTH, " & _
                 "TarefasOts.DscPlnManVN, TarefasOts.FlgPlnMan, TarefasOts.CodPlnPrp, " & _
                 "TarefasOts.DscPlnPrp, TarefasOts.TdmPlnPrp, " & _
                 "TarefasOts.TxtPlnMan, TarefasOts.TxtPlnManBA, TarefasOts.TxtPlnManBR, " & _
                 "TarefasOts.TxtPlnManCN, TarefasOts.TxtPlnManCZ, TarefasOts.TxtPlnManDE, " & _
                 "TarefasOts.TxtPlnManEN, TarefasOts.TxtPlnManES, TarefasOts.TxtPlnManFR, " & _
                 "TarefasOts.TxtPlnManHR, TarefasOts.TxtPlnManHU, TarefasOts.TxtPlnManIT, " & _
                 "TarefasOts.TxtPlnManNL, TarefasOts.TxtPlnManNO, TarefasOts.TxtPlnManPL, " & _
                 "TarefasOts.TxtPlnManRO, TarefasOts.TxtPlnManRU, TarefasOts.TxtPlnManSA, " & _
                 "TarefasOts.TxtPlnManSR, TarefasOts.TxtPlnManTH, " & _
                 "TarefasOts.TxtPlnManVN, TarefasOts.CodTipTrf, " & _
                 "Biblioteca.TrfPrevia, Biblioteca.TrfFinal " & _
                 "FROM TarefasOts LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan " & _
                 "WHERE TarefasOts.CodOrdClb = '" & FixString(CodOTRepetir) & "' " & _
                 "ORDER BY TarefasOts.CodTipTrf, TarefasOts.NroPlnMan"
        ' Source rows are ordered by task type and then NroPlnMan. Renumbering within each type
        ' therefore keeps the source order. The LEFT JOIN leaves TrfPrevia and TrfFinal null for
        ' tasks with no Biblioteca entry, and those tasks are copied.
        Using ds As DataSet = BDSelect(strSQL)
            ' If this DataSet is empty, no task is copied and ListaObjectTarefas stays empty.
            ' Every forecast, tool and document copied later then gets an empty task code.
            If ds.Tables.Count <> 0 Then
                ' One Try covers the whole loop. An exception on any row ends the task copy for
                ' that row and every row after it. The dialog is shown and the method goes on to
                ' the forecasts with the pairs recorded so far.
                Try
                    For Each dr As DataRow In ds.Tables(0).Rows
                        ' Rows without an internal task code are skipped, because no old/new pair
                        ' could be recorded for them.
                        If dr.IsNull("UltAptTrf") = False Then
                            ' Library pre tasks and final tasks are not repeated. A null flag
                            ' counts as "not pre" and "not final".
                            If dr.IsNull("TrfPrevia") = True OrElse CBool(dr.Item("TrfPrevia")) = False Then
                                ' Both flags must be false or null for the task to be copied. For
                                ' example, a task whose library entry has TrfPrevia False and
                                ' TrfFinal True is still left out by this second test.
                                If dr.IsNull("TrfFinal") = True OrElse CBool(dr.Item("TrfFinal")) = False Then
                                    ' A new task code is taken for every copied task, and the
                                    ' old/new pair is recorded before the insert so that the
                                    ' forecast, tool and document sections can move their rows
                                    ' onto the new task. The pair is in ListaObjectTarefas even
                                    ' when BDInserir returns False.
                                    UltAptTrf = CalcularCódigoTarefasOT(FichaOT.CodOT)
                                    ' CInt on the source code throws for a value that does not fit
                                    ' an Integer, and that exception ends the task loop through
                                    ' the Catch below. The pair stores the code returned just
                                    ' above, before any insert for this row.
                                    ListaObjectTarefas.Add(New Prep With {.CodIntTrfAntiga = CInt(dr.Item("UltAptTrf")), .CodIntTrfNova = UltAptTrf})
                                    ' The array holds 57 entries, indexes 0 to 56, and every index
                                    ' is filled below. A new column needs the bound raised along
                                    ' with its entry.
                                    Dim Fields6(56) As ObsaRen.Functions.Param

                                    ' The new task code goes in the first entry. Entries 1 and 2
                                    ' copy the source's UltAptFic and UltAptFma unchanged.
                                    Fields6(0).Campo = "UltAptTrf"
                                    Fields6(0).Tipo = DbType.Double
                                    Fields6(0).Valor = UltAptTrf

                                    Fields6(1).Campo = "UltAptFic"
                                    Fields6(1).Tipo = DbType.Double
                                    ' Null source values are written as an empty string, or as
                                    ' False for flag columns. The same pattern repeats for each
                                    ' column below, whatever its DbType.
                                    Fields6(1).Valor = IIf(dr.IsNull("UltAptFic") = False, dr.Item("UltAptFic"), "")

                                    Fields6(2).Campo = "UltAptFma"
                                    Fields6(2).Tipo = DbType.Double
                                    Fields6(2).Valor = IIf(dr.IsNull("UltAptFma") = False, dr.Item("UltAptFma"), "")

                                    ' The new order's code goes here, never CodOTRepetir, so the
                                    ' copied task belongs to the new order.
                                    Fields6(3).Campo = "CodOrdClb"
                                    Fields6(3).Tipo = DbType.String
                                    Fields6(3).Valor = FichaOT.CodOT

                                    Fields6(4).Campo = "CodTipPrp"
                                    Fields6(4).Tipo = DbType.String
                                    Fields6(4).Valor = IIf(dr.IsNull("CodTipPrp") = False, dr.Item("CodTipPrp"), "")

                                    ' CodPlnMan is kept as in the source, so the copied task still
                                    ' points at the same Biblioteca entry that the pre/final
                                    ' filter looked at.
                                    Fields6(5).Campo = "CodPlnMan"
                                    Fields6(5).Tipo = DbType.String
                                    Fields6(5).Valor = IIf(dr.IsNull("CodPlnMan") = False, dr.Item("CodPlnMan"), "")

                                    ' Entries 6 to 26 copy the descriptions, one column per entry.
                                    ' The unsuffixed DscPlnMan sits at index 20, between the PL
                                    ' and RO variants.
                                    Fields6(6).Campo = "DscPlnManBA"
                                    Fields6(6).Tipo = DbType.String
                                    Fields6(6).Valor = IIf(dr.IsNull("DscPlnManBA") = False, dr.Item("DscPlnManBA"), "")

                                    Fields6(7).Campo = "DscPlnManBR"
                                    Fields6(7).Tipo = DbType.String
                                    Fields6(7).Valor = IIf(dr.IsNull("DscPlnManBR") = False, dr.Item("DscPlnManBR"), "")

                                    Fields6(8).Campo = "DscPlnManCN"
                                    Fields6(8).Tipo = DbType.String
                                    Fields6(8).Valor = IIf(dr.IsNull("DscPlnManCN") = False, dr.Item("DscPlnManCN"), "")

                                    Fields6(9).Campo = "DscPlnManCZ"
                                    Fields6(9).Tipo = DbType.String
                                    Fields6(9).Valor = IIf(dr.IsNull("DscPlnManCZ") = False, dr.Item("DscPlnManCZ"), "")

                                    Fields6(10).Campo = "DscPlnManDE"
                                    Fields6(10).Tipo = DbType.String
                                    Fields6(10).Valor = IIf(dr.IsNull("DscPlnManDE") = False, dr.Item("DscPlnManDE"), "")

                                    Fields6(11).Campo = "DscPlnManEN"
                                    Fields6(11).Tipo = DbType.String
                                    Fields6(11).Valor = IIf(dr.IsNull("DscPlnManEN") = False, dr.Item("DscPlnManEN"), "")

                                    Fields6(12).Campo = "DscPlnManES"
                                    Fields6(12).Tipo = DbType.String
                                    Fields6(12).Valor = IIf(dr.IsNull("DscPlnManES") = False, dr.Item("DscPlnManES"), "")

                                    Fields6(13).Campo = "DscPlnManFR"
                                    Fields6(13).Tipo = DbType.String
                                    Fields6(13).Valor = IIf(dr.IsNull("DscPlnManFR") = False, dr.Item("DscPlnManFR"), "")

                                    Fields6(14).Campo = "DscPlnManHR"
                                    Fields6(14).Tipo = DbType.String
                                    Fields6(14).Valor = IIf(dr.IsNull("DscPlnManHR") = False, dr.Item("DscPlnManHR"), "")

                                    Fields6(15).Campo = "DscPlnManHU"
                                    Fields6(15).Tipo = DbType.String
                                    Fields6(15).Valor = IIf(dr.IsNull("DscPlnManHU") = False, dr.Item("DscPlnManHU"), "")

                                    Fields6(16).Campo = "DscPlnManIT"
                                    Fields6(16).Tipo = DbType.String
                                    Fields6(16).Valor = IIf(dr.IsNull("DscPlnManIT") = False, dr.Item("DscPlnManIT"), "")

                                    Fields6(17).Campo = "DscPlnManNL"
                                    Fields6(17).Tipo = DbType.String
                                    Fields6(17).Valor = IIf(dr.IsNull("DscPlnManNL") = False, dr.Item("DscPlnManNL"), "")

                                    Fields6(18).Campo = "DscPlnManNO"
                                    Fields6(18).Tipo = DbType.String
                                    Fields6(18).Valor = IIf(dr.IsNull("DscPlnManNO") = False, dr.Item("DscPlnManNO"), "")

                                    Fields6(19).Campo = "DscPlnManPL"
                                    Fields6(19).Tipo = DbType.String
                                    Fields6(19).Valor = IIf(dr.IsNull("DscPlnManPL") = False, dr.Item("DscPlnManPL"), "")

                                    Fields6(20).Campo = "DscPlnMan"
                                    Fields6(20).Tipo = DbType.String
                                    Fields6(20).Valor = IIf(dr.IsNull("DscPlnMan") = False, dr.Item("DscPlnMan"), "")

                                    Fields6(21).Campo = "DscPlnManRO"
                                    Fields6(21).Tipo = DbType.String
                                    Fields6(21).Valor = IIf(dr.IsNull("DscPlnManRO") = False, dr.Item("DscPlnManRO"), "")

                                    Fields6(22).Campo = "DscPlnManRU"
                                    Fields6(22).Tipo = DbType.String
                                    Fields6(22).Valor = IIf(dr.IsNull("DscPlnManRU") = False, dr.Item("DscPlnManRU"), "")

                                    Fields6(23).Campo = "DscPlnManSA"
                                    Fields6(23).Tipo = DbType.String
                                    Fields6(23).Valor = IIf(dr.IsNull("DscPlnManSA") = False, dr.Item("DscPlnManSA"), "")

                                    Fields6(24).Campo = "DscPlnManSR"
                                    Fields6(24).Tipo = DbType.String
                                    Fields6(24).Valor = IIf(dr.IsNull("DscPlnManSR") = False, dr.Item("DscPlnManSR"), "")

                                    Fields6(25).Campo = "DscPlnManTH"
                                    Fields6(25).Tipo = DbType.String
                                    Fields6(25).Valor = IIf(dr.IsNull("DscPlnManTH") = False, dr.Item("DscPlnManTH"), "")

                                    Fields6(26).Campo = "DscPlnManVN"
                                    Fields6(26).Tipo = DbType.String
                                    Fields6(26).Valor = IIf(dr.IsNull("DscPlnManVN") = False, dr.Item("DscPlnManVN"), "")

                                    ' FlgPlnMan is the only copied flag in this row. A null
                                    ' becomes False rather than an empty string.
                                    Fields6(27).Campo = "FlgPlnMan"
                                    Fields6(27).Tipo = DbType.Boolean
                                    Fields6(27).Valor = IIf(dr.IsNull("FlgPlnMan") = False, dr.Item("FlgPlnMan"), False)

                                    ' CodPlnPrp, DscPlnPrp and TdmPlnPrp, at indexes 28 to 30, are
                                    ' copied from the source as they are.
                                    Fields6(28).Campo = "CodPlnPrp"
                                    Fields6(28).Tipo = DbType.String
                                    Fields6(28).Valor = IIf(dr.IsNull("CodPlnPrp") = False, dr.Item("CodPlnPrp"), "")

                                    Fields6(29).Campo = "DscPlnPrp"
                                    Fields6(29).Tipo = DbType.String
                                    Fields6(29).Valor = IIf(dr.IsNull("DscPlnPrp") = False, dr.Item("DscPlnPrp"), "")

                                    Fields6(30).Campo = "TdmPlnPrp"
                                    Fields6(30).Tipo = DbType.Double
                                    Fields6(30).Valor = IIf(dr.IsNull("TdmPlnPrp") = False, dr.Item("TdmPlnPrp"), "")

                                    ' Entries 31 to 51 copy the task texts in the same way as the
                                    ' descriptions. The unsuffixed TxtPlnMan is at index 45,
                                    ' between the PL and RO variants.
                                    Fields6(31).Campo = "TxtPlnManBA"
                                    Fields6(31).Tipo = DbType.String
                                    Fields6(31).Valor = IIf(dr.IsNull("TxtPlnManBA") = False, dr.Item("TxtPlnManBA"), "")

                                    Fields6(32).Campo = "TxtPlnManBR"
                                    Fields6(32).Tipo = DbType.String
                                    Fields6(32).Valor = IIf(dr.IsNull("TxtPlnManBR") = False, dr.Item("TxtPlnManBR"), "")

                                    Fields6(33).Campo = "TxtPlnManCN"
                                    Fields6(33).Tipo = DbType.String
                                    Fields6(33).Valor = IIf(dr.IsNull("TxtPlnManCN") = False, dr.Item("TxtPlnManCN"), "")

                                    Fields6(34).Campo = "TxtPlnManCZ"
                                    Fields6(34).Tipo = DbType.String
                                    Fields6(34).Valor = IIf(dr.IsNull("TxtPlnManCZ") = False, dr.Item("TxtPlnManCZ"), "")

                                    Fields6(35).Campo = "TxtPlnManDE"
                                    Fields6(35).Tipo = DbType.String
                                    Fields6(35).Valor = IIf(dr.IsNull("TxtPlnManDE") = False, dr.Item("TxtPlnManDE"), "")

                                    Fields6(36).Campo = "TxtPlnManEN"
                                    Fields6(36).Tipo = DbType.String
                                    Fields6(36).Valor = IIf(dr.IsNull("TxtPlnManEN") = False, dr.Item("TxtPlnManEN"), "")

                                    Fields6(37).Campo = "TxtPlnManES"
                                    Fields6(37).Tipo = DbType.String
                                    Fields6(37).Valor = IIf(dr.IsNull("TxtPlnManES") = False, dr.Item("TxtPlnManES"), "")

                                    Fields6(38).Campo = "TxtPlnManFR"
                                    Fields6(38).Tipo = DbType.String
                                    Fields6(38).Valor = IIf(dr.IsNull("TxtPlnManFR") = False, dr.Item("TxtPlnManFR"), "")

                                    Fields6(39).Campo = "TxtPlnManHR"
                                    Fields6(39).Tipo = DbType.String
                                    Fields6(39).Valor = IIf(dr.IsNull("TxtPlnManHR") = False, dr.Item("TxtPlnManHR"), "")

                                    Fields6(40).Campo = "TxtPlnManHU"
                                    Fields6(40).Tipo = DbType.String
                                    Fields6(40).Valor = IIf(dr.IsNull("TxtPlnManHU") = False, dr.Item("TxtPlnManHU"), "")

                                    Fields6(41).Campo = "TxtPlnManIT"
                                    Fields6(41).Tipo = DbType.String
                                    Fields6(41).Valor = IIf(dr.IsNull("TxtPlnManIT") = False, dr.Item("TxtPlnManIT"), "")

                                    Fields6(42).Campo = "TxtPlnManNL"
                                    Fields6(42).Tipo = DbType.String
                                    Fields6(42).Valor = IIf(dr.IsNull("TxtPlnManNL") = False, dr.Item("TxtPlnManNL"), "")

                                    Fields6(43).Campo = "TxtPlnManNO"
                                    Fields6(43).Tipo = DbType.String
                                    Fields6(43).Valor = IIf(dr.IsNull("TxtPlnManNO") = False, dr.Item("TxtPlnManNO"), "")

                                    Fields6(44).Campo = "TxtPlnManPL"
                                    Fields6(44).Tipo = DbType.String
                                    Fields6(44).Valor = IIf(dr.IsNull("TxtPlnManPL") = False, dr.Item("TxtPlnManPL"), "")

                                    Fields6(45).Campo = "TxtPlnMan"
                                    Fields6(45).Tipo = DbType.String
                                    Fields6(45).Valor = IIf(dr.IsNull("TxtPlnMan") = False, dr.Item("TxtPlnMan"), "")

                                    Fields6(46).Campo = "TxtPlnManRO"
                                    Fields6(46).Tipo = DbType.String
                                    Fields6(46).Valor = IIf(dr.IsNull("TxtPlnManRO") = False, dr.Item("TxtPlnManRO"), "")

                                    Fields6(47).Campo = "TxtPlnManRU"
                                    Fields6(47).Tipo = DbType.String
                                    Fields6(47).Valor = IIf(dr.IsNull("TxtPlnManRU") = False, dr.Item("TxtPlnManRU"), "")

                                    Fields6(48).Campo = "TxtPlnManSA"
                                    Fields6(48).Tipo = DbType.String
                                    Fields6(48).Valor = IIf(dr.IsNull("TxtPlnManSA") = False, dr.Item("TxtPlnManSA"), "")

                                    Fields6(49).Campo = "TxtPlnManSR"
                                    Fields6(49).Tipo = DbType.String
                                    Fields6(49).Valor = IIf(dr.IsNull("TxtPlnManSR") = False, dr.Item("TxtPlnManSR"), "")

                                    Fields6(50).Campo = "TxtPlnManTH"
                                    Fields6(50).Tipo = DbType.String
                                    Fields6(50).Valor = IIf(dr.IsNull("TxtPlnManTH") = False, dr.Item("TxtPlnManTH"), "")

                                    Fields6(51).Campo = "TxtPlnManVN"
                                    Fields6(51).Tipo = DbType.String
                                    Fields6(51).Valor = IIf(dr.IsNull("TxtPlnManVN") = False, dr.Item("TxtPlnManVN"), "")

                                    ' ObsPlnMan is not in the SELECT at all. The copy always gets
                                    ' it empty.
                                    Fields6(52).Campo = "ObsPlnMan"
                                    Fields6(52).Tipo = DbType.String
                                    Fields6(52).Valor = "" 'Não deve ser repetida OK!

                                    ' NroPlnMan is renumbered separately for each task type. 'A'
                                    ' uses the automatic counter, 'C' uses the cyclic counter, and
                                    ' any other type, including null, uses the library counter.
                                    Fields6(53).Campo = "NroPlnMan"
                                    ' The number is the current value of the counter for the row's
                                    ' type. For example, with ContadorTarefaAuto at 4 and two 'A'
                                    ' rows inserted in order, they receive 4 and then 5.
                                    Fields6(53).Tipo = DbType.Double

                                    ' dr.Item returns an Object, so this comparison with "A" is
                                    ' late-bound. The match is exact, so a row typed "a" is
                                    ' numbered with the library counter here.
                                    If dr.IsNull("CodTipTrf") = False AndAlso dr.Item("CodTipTrf") = "A" Then
                                        Fields6(53).Valor = ContadorTarefaAuto
                                    ElseIf dr.IsNull("CodTipTrf") = False AndAlso dr.Item("CodTipTrf") = "C" Then
                                        Fields6(53).Valor = ContadorTarefaCiclica
                                    Else
                                        ' Types such as 'B', a null type and any value other than
                                        ' exact "A" or "C" all share the library counter.
                                        Fields6(53).Valor = ContadorTarefaBibl
                                    End If

                                    ' The copy starts as not carried out and active, whatever the
                                    ' source task had.
                                    Fields6(54).Campo = "RlzPlnMan"
                                    Fields6(54).Tipo = DbType.Boolean
                                    Fields6(54).Valor = False

                                    Fields6(55).Campo = "FlgActivo"
                                    Fields6(55).Tipo = DbType.Boolean
                                    Fields6(55).Valor = True

                                    Fields6(56).Campo = "CodTipTrf"
                                    Fields6(56).Tipo = DbType.String
                                    ' A null task type is written as "B". The Else branch above
                                    ' already numbered it with the library counter, so the stored
                                    ' type and its numbering agree.
                                    Fields6(56).Valor = IIf(dr.IsNull("CodTipTrf") = False, dr.Item("CodTipTrf"), "B")

                                    ' A counter advances only when the insert succeeds, so numbers
                                    ' within a type stay consecutive. For example, if the source
                                    ' has library tasks X, Y and Z and the insert of Y fails, X
                                    ' gets 1 and Z gets 2.
                                    If BDInserir("TarefasOts", Fields6) Then
                                        ' These tests repeat those at the numbering step, so the
                                        ' counter that advances is the one whose value was just
                                        ' written into NroPlnMan.
                                        If dr.IsNull("CodTipTrf") = False AndAlso dr.Item("CodTipTrf") = "A" Then
                                            ContadorTarefaAuto += 1
                                        ElseIf dr.IsNull("CodTipTrf") = False AndAlso dr.Item("CodTipTrf") = "C" Then
                                            ContadorTarefaCiclica += 1
                                        Else
                                            ContadorTarefaBibl += 1
                                        End If

                                    End If

                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' The dialog shows only the exception message. After it closes, the task
                    ' section is over and the forecast section runs with whatever pairs
                    ' ListaObjectTarefas holds by then.
                    Dim frmErro As New Erro With {.Produto = Principal.Produto}
                    frmErro.CodErro.Text = ex.Message
                    frmErro.ShowDialog()
                End Try
            End If
            ds.Clear()
        End Using

        'Vai repetir previsões
        strSQL = "SELECT PrevisaoPlan.UltAptTrf, PrevisaoPlan.UltAptFic, PrevisaoPlan.UltAptFma, " & _
                 "PrevisaoPlan.CodTipReg, PrevisaoPlan.CodEspCld, PrevisaoPlan.NroHorPrv, " & _
                 "PrevisaoPlan.CstEspCld, PrevisaoPlan.CodArtigo, PrevisaoPlan.QtdArtigo, " & _
                 "PrevisaoPlan.CstArtigo, PrevisaoPlan.CodSrvico, " & _
                 "PrevisaoPlan.DscSrvico, PrevisaoPlan.CodForNcd, PrevisaoPlan.ValAptPrv, " & _
                 "PrevisaoPlan.CodConta_, Biblioteca.TrfPrevia, Biblioteca.TrfFinal " & _
                 "FROM ((PrevisaoPlan LEFT JOIN TarefasOts ON PrevisaoPlan.UltAptTrf = " & _
                 "TarefasOts.UltAptTrf AND PrevisaoPlan.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN " & _
                 "Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) " & _
                 "WHERE PrevisaoPlan.CodOrdClb = '" & FixString(CodOTRepetir) & "'"
        ' Forecasts are joined to the tasks of the same source order only to read the Biblioteca
        ' pre/final flags. Forecasts of excluded tasks are therefore left out, and forecasts with
        ' no matching task are copied.
        Using ds As DataSet = BDSelect(strSQL)
            ' An empty result leaves no forecasts to copy. Nothing in this section depends on the
            ' task section beyond the pairs in ListaObjectTarefas.
            If ds.Tables.Count <> 0 Then
                ' As in the task section, one Try wraps the loop. The first exception ends the
                ' forecast copy, and the remaining forecasts are not written.
                Try
                    For Each dr As DataRow In ds.Tables(0).Rows
                        ' The flags arrive through the join from PrevisaoPlan to TarefasOts to
                        ' Biblioteca. A forecast whose task has no library entry, or no matching
                        ' task at all, has both flags null and passes both tests.
                        If dr.IsNull("TrfPrevia") = True OrElse CBool(dr.Item("TrfPrevia")) = False Then
                            If dr.IsNull("TrfFinal") = True OrElse CBool(dr.Item("TrfFinal")) = False Then
                                ' Prep is Nothing when the forecast has no task code or its task
                                ' is not in ListaObjectTarefas. The new forecast is then written
                                ' with an empty task code instead of being dropped.
                                Dim Prep As Prep = If(dr.IsNull("UltAptTrf") = False, ListaObjectTarefas.FirstOrDefault(Function(x) x.CodIntTrfAntiga = CInt(dr.Item("UltAptTrf"))), Nothing)
                                ' UltAptTrf is reused here to hold the new forecast code. When the
                                ' call returns -1, this forecast is not copied.
                                UltAptTrf = CalcularCódigoPrevisãoOT()
                                ' Skipping on -1 does not stop the loop, and the next forecast
                                ' still asks for its own code.
                                If UltAptTrf <> -1 Then
                                    ' The array holds 17 entries, indexes 0 to 16.
                                    Dim Fields2(16) As ObsaRen.Functions.Param

                                    Fields2(0).Campo = "UltAptPrv"
                                    Fields2(0).Tipo = DbType.Double
                                    Fields2(0).Valor = UltAptTrf

                                    ' When a pair is found, this is the copied task's new code.
                                    ' For example, a forecast on source task 12, whose copy got
                                    ' code 40, is written with 40.
                                    Fields2(1).Campo = "UltAptTrf"
                                    Fields2(1).Tipo = DbType.Double
                                    Fields2(1).Valor = If(Prep IsNot Nothing, Prep.CodIntTrfNova, "")

                                    Fields2(2).Campo = "UltAptFic"
                                    Fields2(2).Tipo = DbType.Double
                                    Fields2(2).Valor = IIf(dr.IsNull("UltAptFic") = False, dr.Item("UltAptFic"), "")

                                    Fields2(3).Campo = "UltAptFma"
                                    Fields2(3).Tipo = DbType.Double
                                    Fields2(3).Valor = IIf(dr.IsNull("UltAptFma") = False, dr.Item("UltAptFma"), "")

                                    ' The forecast is written under the same code as the copied
                                    ' tasks, so it sits on the same order as the task it was
                                    ' relinked to.
                                    Fields2(4).Campo = "CodOrdClb"
                                    Fields2(4).Tipo = DbType.String
                                    Fields2(4).Valor = FichaOT.CodOT

                                    Fields2(5).Campo = "CodTipReg"
                                    Fields2(5).Tipo = DbType.String
                                    Fields2(5).Valor = IIf(dr.IsNull("CodTipReg") = False, dr.Item("CodTipReg"), "")

                                    Fields2(6).Campo = "CodEspCld"
                                    Fields2(6).Tipo = DbType.String
                                    Fields2(6).Valor = IIf(dr.IsNull("CodEspCld") = False, dr.Item("CodEspCld"), "")

                                    ' NroHorPrv, CstEspCld, QtdArtigo, CstArtigo and ValAptPrv are
                                    ' copied as they are, so the new forecast keeps the source's
                                    ' hours, quantities, costs and values.
                                    Fields2(7).Campo = "NroHorPrv"
                                    Fields2(7).Tipo = DbType.Double
                                    Fields2(7).Valor = IIf(dr.IsNull("NroHorPrv") = False, dr.Item("NroHorPrv"), "")

                                    Fields2(8).Campo = "CstEspCld"
                                    Fields2(8).Tipo = DbType.Double
                                    Fields2(8).Valor = IIf(dr.IsNull("CstEspCld") = False, dr.Item("CstEspCld"), "")

                                    Fields2(9).Campo = "CodArtigo"
                                    Fields2(9).Tipo = DbType.String
                                    Fields2(9).Valor = IIf(dr.IsNull("CodArtigo") = False, dr.Item("CodArtigo"), "")

                                    Fields2(10).Campo = "QtdArtigo"
                                    Fields2(10).Tipo = DbType.Double
                                    Fields2(10).Valor = IIf(dr.IsNull("QtdArtigo") = False, dr.Item("QtdArtigo"), "")

                                    Fields2(11).Campo = "CstArtigo"
                                    Fields2(11).Tipo = DbType.Double
                                    Fields2(11).Valor = IIf(dr.IsNull("CstArtigo") = False, dr.Item("CstArtigo"), "")

                                    Fields2(12).Campo = "CodSrvico"
                                    Fields2(12).Tipo = DbType.String
                                    Fields2(12).Valor = IIf(dr.IsNull("CodSrvico") = False, dr.Item("CodSrvico"), "")

                                    Fields2(13).Campo = "DscSrvico"
                                    Fields2(13).Tipo = DbType.String
                                    Fields2(13).Valor = IIf(dr.IsNull("DscSrvico") = False, dr.Item("DscSrvico"), "")

                                    Fields2(14).Campo = "CodForNcd"
                                    Fields2(14).Tipo = DbType.String
                                    Fields2(14).Valor = IIf(dr.IsNull("CodForNcd") = False, dr.Item("CodForNcd"), "")

                                    Fields2(15).Campo = "ValAptPrv"
                                    Fields2(15).Tipo = DbType.Double
                                    Fields2(15).Valor = IIf(dr.IsNull("ValAptPrv") = False, dr.Item("ValAptPrv"), "")

                                    Fields2(16).Campo = "CodConta_"
                                    Fields2(16).Tipo = DbType.String
                                    Fields2(16).Valor = IIf(dr.IsNull("CodConta_") = False, dr.Item("CodConta_"), "")

                                    ' The Boolean result of BDInserir is not used. A failed insert
                                    ' does not stop the loop, and this method keeps no record of
                                    ' it.
                                    BDInserir("PrevisaoPlan", Fields2)
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                    Dim frmErro As New Erro With {.Produto = Principal.Produto}
                    frmErro.CodErro.Text = ex.Message
                    frmErro.ShowDialog()
                End Try
            End If
            ds.Clear()
        End Using

        'Vai repetir Pontos de Leitura
        strSQL = "SELECT CodObjeto, CodPonto_ FROM Leituras WHERE CodOrdClb = '" & FixString(CodOTRepetir) & "'"
        ' Reading points are not tied to tasks, so there is no pre/final filter and no relinking.
        ' Every reading row of the source order is copied.
        Using ds = BDSelect(strSQL)
            If ds.Tables.Count <> 0 Then
                ' A single Try wraps the loop here too, so an exception on one reading stops the
                ' copy of the readings after it.
                Try
                    ' The variable is declared outside the loop and reassigned for each row, so it
                    ' always holds the code of the row being built.
                    Dim CodLeitura As Integer
                    For Each dr As DataRow In ds.Tables(0).Rows
                        ' The array holds 9 entries, indexes 0 to 8.
                        Dim Fields(8) As ObsaRen.Functions.Param

                        Fields(0).Campo = "UltPonto_"
                        Fields(0).Tipo = DbType.Double
                        ' Each reading gets its own new code, computed before its row is built.
                        CodLeitura = CalcularCódigoLeitura()
                        Fields(0).Valor = CodLeitura

                        Fields(1).Campo = "CodOrdClb"
                        Fields(1).Tipo = DbType.String
                        ' The reading is written under the new order's code.
                        Fields(1).Valor = FichaOT.CodOT

                        ' Only the object code and the point code are carried over from the source
                        ' reading.
                        Fields(2).Campo = "CodObjeto"
                        Fields(2).Tipo = DbType.String
                        Fields(2).Valor = IIf(dr.IsNull("CodObjeto") = False, dr.Item("CodObjeto"), "")

                        Fields(3).Campo = "CodPonto_"
                        Fields(3).Tipo = DbType.String
                        Fields(3).Valor = IIf(dr.IsNull("CodPonto_") = False, dr.Item("CodPonto_"), "")

                        ' CodFunCnr, DatLeitur, VlrLeitur and ObsLeitur, at indexes 4 to 7, are
                        ' written empty whatever the source held. The new points therefore start
                        ' with no recorded reading.
                        Fields(4).Campo = "CodFunCnr"
                        Fields(4).Tipo = DbType.String
                        Fields(4).Valor = ""

                        Fields(5).Campo = "DatLeitur"
                        Fields(5).Tipo = DbType.DateTime
                        Fields(5).Valor = ""

                        Fields(6).Campo = "VlrLeitur"
                        Fields(6).Tipo = DbType.Double
                        Fields(6).Valor = ""

                        Fields(7).Campo = "ObsLeitur"
                        Fields(7).Tipo = DbType.String
                        Fields(7).Valor = ""

                        Fields(8).Campo = "UltAptFic"
                        Fields(8).Tipo = DbType.Double
                        ' UltAptFic comes from RegFMP.CodIntFMP, not from the source reading.
                        Fields(8).Valor = RegFMP.CodIntFMP

                        ' As with forecasts, the result of the insert is not checked.
                        BDInserir("Leituras", Fields)
                    Next
                Catch ex As Exception
                    Dim frmErro As New Erro With {.Produto = Principal.Produto}
                    frmErro.CodErro.Text = ex.Message
                    frmErro.ShowDialog()
                End Try
            End If
            ds.Clear()
        End Using

        'Vai repetir ferramentas previstas
        strSQL = "SELECT FerrOT.UltAptFic, FerrOT.UltAptTrf, FerrOT.CodTipObj, FerrOT.QtdFermta, Biblioteca.TrfPrevia, " & _
                 "Biblioteca.TrfFinal " & _
                 "FROM ((FerrOT LEFT JOIN TarefasOts ON FerrOT.UltAptTrf = TarefasOts.UltAptTrf " & _
                 "AND FerrOT.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN Biblioteca " & _
                 "ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) " & _
                 "WHERE FerrOT.CodTipFer = 'P' AND FerrOT.CodOrdClb = '" & FixString(CodOTRepetir) & "'"
        ' Only tools of type 'P' are read, and they are written back as 'P'. Other tool types of
        ' the source order are not repeated.
        Using ds As DataSet = BDSelect(strSQL)
            If ds.Tables.Count <> 0 Then
                Try
                    For Each dr As DataRow In ds.Tables(0).Rows
                        ' Pre and final library tasks are excluded for tools just as for tasks.
                        ' The flags come through the join on the source TarefasOts row.
                        If dr.IsNull("TrfPrevia") = True OrElse CBool(dr.Item("TrfPrevia")) = False Then
                            If dr.IsNull("TrfFinal") = True OrElse CBool(dr.Item("TrfFinal")) = False Then
                                ' This is the same lookup as for forecasts. A tool on a copied
                                ' task gets that task's new code. A tool with a null UltAptTrf, or
                                ' on a task that was not copied, gets an empty one.
                                Dim Prep As Prep = If(dr.IsNull("UltAptTrf") = False, ListaObjectTarefas.FirstOrDefault(Function(x) x.CodIntTrfAntiga = CInt(dr.Item("UltAptTrf"))), Nothing)
                                ' The array holds 7 entries, indexes 0 to 6.
                                Dim Fields4(6) As ObsaRen.Functions.Param

                                Fields4(0).Campo = "UltAptPrv"
                                Fields4(0).Tipo = DbType.Double
                                ' Each tool row takes its new code at the moment it is built.
                                Fields4(0).Valor = CalcularCódigoFerramentaOT()

                                Fields4(1).Campo = "CodOrdClb"
                                Fields4(1).Tipo = DbType.String
                                Fields4(1).Valor = FichaOT.CodOT

                                ' FerrOT is written without UltAptFma, since the SELECT does not
                                ' read that column.
                                Fields4(2).Campo = "UltAptFic"
                                Fields4(2).Tipo = DbType.Double
                                Fields4(2).Valor = IIf(dr.IsNull("UltAptFic") = False, dr.Item("UltAptFic"), "")

                                Fields4(3).Campo = "UltAptTrf"
                                Fields4(3).Tipo = DbType.Double
                                Fields4(3).Valor = If(Prep IsNot Nothing, Prep.CodIntTrfNova, "")

                                Fields4(4).Campo = "CodTipFer"
                                Fields4(4).Tipo = DbType.String
                                Fields4(4).Valor = "P"

                                ' CodTipObj and QtdFermta are copied as they are, so the new order
                                ' plans the same tool kinds and quantities.
                                Fields4(5).Campo = "CodTipObj"
                                Fields4(5).Tipo = DbType.String
                                Fields4(5).Valor = IIf(dr.IsNull("CodTipObj") = False, dr.Item("CodTipObj"), "")

                                Fields4(6).Campo = "QtdFermta"
                                Fields4(6).Tipo = DbType.Double
                                Fields4(6).Valor = IIf(dr.IsNull("QtdFermta") = False, dr.Item("QtdFermta"), "")

                                ' The insert result is not checked here either, and the loop goes
                                ' on to the next tool.
                                BDInserir("FerrOT", Fields4)
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' The dialog shows only ex.Message. The document section still runs
                    ' afterwards.
                    Dim frmErro As New Erro With {.Produto = Principal.Produto}
                    frmErro.CodErro.Text = ex.Message
                    frmErro.ShowDialog()
                End Try
            End If
            ds.Clear()
        End Using

        'Vai repetir documentos previstos
        strSQL = "SELECT LinksOts.UltAptTrf, LinksOts.UltAptFic, LinksOts.UltAptFma, LinksOts.CodDocMto, LinksOts.URLDocMto, LinksOts.NomDocMto, LinksOts.FlgImpDef, " & _
                 "Biblioteca.TrfPrevia, Biblioteca.TrfFinal " & _
                 "FROM ((LinksOts LEFT JOIN TarefasOts ON LinksOts.UltAptTrf = TarefasOts.UltAptTrf " & _
                 "AND LinksOts.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN Biblioteca " & _
                 "ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) " & _
                 "WHERE LinksOts.CodTipDoc = 'P' AND LinksOts.CodOrdClb = '" & FixString(CodOTRepetir) & "'"
        ' Only documents of type 'P' are read, and they are written back as 'P'.
        Using ds As DataSet = BDSelect(strSQL)
            ' Documents follow the tool pattern: only 'P' rows, the same pre/final filter through
            ' the joined task, and the same relinking through ListaObjectTarefas.
            If ds.Tables.Count <> 0 Then
                Try
                    For Each dr As DataRow In ds.Tables(0).Rows
                        If dr.IsNull("TrfPrevia") = True OrElse CBool(dr.Item("TrfPrevia")) = False Then
                            If dr.IsNull("TrfFinal") = True OrElse CBool(dr.Item("TrfFinal")) = False Then
                                ' As with forecasts and tools, a document whose task was not
                                ' copied keeps an empty task code.
                                Dim Prep As Prep = If(dr.IsNull("UltAptTrf") = False, ListaObjectTarefas.FirstOrDefault(Function(x) x.CodIntTrfAntiga = CInt(dr.Item("UltAptTrf"))), Nothing)
                                ' The array holds 9 entries, indexes 0 to 8.
                                Dim Fields5(8) As ObsaRen.Functions.Param

                                Fields5(0).Campo = "UltAptTrf"
                                Fields5(0).Tipo = DbType.Double
                                ' A document on a copied task moves to that task's new code. For
                                ' example, a document on source task 12, whose copy got 40, is
                                ' written with 40.
                                Fields5(0).Valor = If(Prep IsNot Nothing, Prep.CodIntTrfNova, "")

                                Fields5(1).Campo = "UltAptFic"
                                Fields5(1).Tipo = DbType.Double
                                Fields5(1).Valor = IIf(dr.IsNull("UltAptFic") = False, dr.Item("UltAptFic"), "")

                                Fields5(2).Campo = "UltAptFma"
                                Fields5(2).Tipo = DbType.Double
                                Fields5(2).Valor = IIf(dr.IsNull("UltAptFma") = False, dr.Item("UltAptFma"), "")

                                Fields5(3).Campo = "CodOrdClb"
                                Fields5(3).Tipo = DbType.String
                                ' The document is written under the new order's code.
                                Fields5(3).Valor = FichaOT.CodOT

                                ' CodDocMto and NomDocMto are copied as they are.
                                Fields5(4).Campo = "CodDocMto"
                                Fields5(4).Tipo = DbType.String
                                Fields5(4).Valor = IIf(dr.IsNull("CodDocMto") = False, dr.Item("CodDocMto"), "")

                                Fields5(5).Campo = "URLDocMto"
                                Fields5(5).Tipo = DbType.Boolean
                                ' URLDocMto is written as a Boolean and defaults to False when
                                ' null.
                                Fields5(5).Valor = IIf(dr.IsNull("URLDocMto") = False, dr.Item("URLDocMto"), False)

                                Fields5(6).Campo = "NomDocMto"
                                Fields5(6).Tipo = DbType.String
                                Fields5(6).Valor = IIf(dr.IsNull("NomDocMto") = False, dr.Item("NomDocMto"), "")

                                Fields5(7).Campo = "FlgImpDef"
                                Fields5(7).Tipo = DbType.String
                                ' FlgImpDef defaults to "N" when null.
                                Fields5(7).Valor = IIf(dr.IsNull("FlgImpDef") = False, dr.Item("FlgImpDef"), "N")

                                Fields5(8).Campo = "CodTipDoc"
                                Fields5(8).Tipo = DbType.String
                                ' CodTipDoc is fixed to 'P', which matches the WHERE filter of the
                                ' source query.
                                Fields5(8).Valor = "P"

                                ' The result is not checked, so a failed insert moves on to the
                                ' next document.
                                BDInserir("LinksOts", Fields5)
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' After this dialog closes, the method still refills the tabs and returns
                    ' True.
                    Dim frmErro As New Erro With {.Produto = Principal.Produto}
                    frmErro.CodErro.Text = ex.Message
                    frmErro.ShowDialog()
                End Try
            End If
            ' This is the last copy section. After it, the Carregar calls run in the order tasks,
            ' forecasts, readings, tools and documents, and CarregarOTPrep is given True.
            ds.Clear()
        End Using

        'PREENCHE A TAB PLANO DAS TAREFAS E AS SEUS CÁLCULOS
        CarregarOTPrep(True)

        'PREENCHE A TAB PREVISÃO DA OT
        CarregarOTPrev()

        'PREENCHE A TAB LEITURAS
        CarregarOTPontosLeitura()

        'PREENCHE A TAB FERRAMENTA
        CarregarOTFerramentas()

        'PREENCHE A TAB DOCUMENTO
        CarregarOTDocs()

        ' The tabs above are reloaded only after every section has inserted its rows, so they show
        ' the copied data.
        Cursor = Cursors.Default

        ' True is returned even when a copy section showed an error dialog.
        Return True

    End Function

End Class
