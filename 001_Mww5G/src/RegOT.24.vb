' Copies the active task rows of one record into the current order as new preparation tasks, one
' database insert per qualifying row, and mirrors each successful insert in the LVPreparacoes list
' and the TrfPrep collection. One 56-entry parameter array is built once; its fixed entries tie
' every insert to the record and order, and the rest are overwritten for each row. After a row is
' inserted, CarregarFMPPrev, CarregarFMPFerramentas and CarregarFMPDocs load its dependent data,
' keyed by the source task code and the new code. Numbering continues after the highest number
' already shown. Once the rows are processed, the list is sorted, given a selection and resized,
' and CBTarefas is shown only when the list has items.
Imports ObsaRen

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

#Region "FMP"

    ''' <summary>
    ''' Reads the tasks of the record CodIntFicha whose CodTipPrp is "B" or "P" and appends them to
    ''' the order whose code is held in CodOT.Tag, so calling it twice for the same record inserts
    ''' the tasks twice.
    ''' </summary>
    Sub CarregarFMPPrep(ByVal CodIntFicha As Integer)
        ' Placeholder only; each qualifying row replaces it with a freshly calculated code before
        ' that code is used.
        Dim CodIntPrep As Integer = -1
        Dim strFiltroActivo As String = String.Empty
        Dim NroPrep As Integer = 0
        ' VB array bounds are inclusive, so indices 0 to 55 give 56 entries; the index numbers
        ' used below must stay in step with this size.
        Dim parametros(55) As Functions.Param
        Dim TxtPlanoManutencao As String = String.Empty
        ' Items whose text is not numeric are skipped; for example, texts "001", "003" and "x"
        ' leave NroPrep at 3, so the first new item becomes 4, and an empty list starts at 1.
        For Each itmPrep As ListViewItem In LVPreparacoes.Items
            If IsNumeric(itmPrep.Text) AndAlso CInt(itmPrep.Text) > NroPrep Then NroPrep = CInt(itmPrep.Text)
        Next
        NroPrep += 1

        ' Empty values set here are placeholders that each row overwrites before the insert; only
        ' entries 1, 2, 30, 32, 54 and 55 keep the values given in this block.
        parametros(0).Campo = "UltAptTrf" : parametros(0).Tipo = DbType.Double : parametros(0).Valor = ""
        ' Every inserted row records the source record code, the same value used in the WHERE
        ' clause below.
        parametros(1).Campo = "UltAptFic" : parametros(1).Tipo = DbType.Double : parametros(1).Valor = CodIntFicha
        parametros(2).Campo = "CodOrdClb" : parametros(2).Tipo = DbType.String : parametros(2).Valor = CodOT.Tag
        ' Receives the upper-cased CodTipPrp of the row, so only "B" or "P" ever reaches the
        ' insert.
        parametros(3).Campo = "CodTipPrp" : parametros(3).Tipo = DbType.String : parametros(3).Valor = ""
        parametros(4).Campo = "CodPlnMan" : parametros(4).Tipo = DbType.String : parametros(4).Valor = ""
        parametros(5).Campo = "FlgPlnMan" : parametros(5).Tipo = DbType.Boolean : parametros(5).Valor = ""
        parametros(6).Campo = "CodPlnPrp" : parametros(6).Tipo = DbType.String : parametros(6).Valor = ""
        parametros(7).Campo = "DscPlnPrp" : parametros(7).Tipo = DbType.String : parametros(7).Valor = ""
        parametros(8).Campo = "TdmPlnPrp" : parametros(8).Tipo = DbType.Double : parametros(8).Valor = ""
        parametros(9).Campo = "TxtPlnManBA" : parametros(9).Tipo = DbType.String : parametros(9).Valor = ""
        ' Never overwritten, so every inserted task starts with an empty observation, matching the
        ' empty ObsPlnMan put into TrfPrep.
        parametros(10).Campo = "TxtPlnManBR" : parametros(10).Tipo = DbType.String : parametros(10).Valor = ""
        parametros(11).Campo = "TxtPlnManCN" : parametros(11).Tipo = DbType.String : parametros(11).Valor = ""
        parametros(12).Campo = "TxtPlnManCZ" : parametros(12).Tipo = DbType.String : parametros(12).Valor = ""
        parametros(13).Campo = "TxtPlnManDE" : parametros(13).Tipo = DbType.String : parametros(13).Valor = ""
        parametros(14).Campo = "TxtPlnManEN" : parametros(14).Tipo = DbType.String : parametros(14).Valor = ""
        parametros(15).Campo = "TxtPlnManES" : parametros(15).Tipo = DbType.String : parametros(15).Valor = ""
        parametros(16).Campo = "TxtPlnManFR" : parametros(16).Tipo = DbType.String : parametros(16).Valor = ""
        parametros(17).Campo = "TxtPlnManHR" : parametros(17).Tipo = DbType.String : parametros(17).Valor = ""
        parametros(18).Campo = "TxtPlnManHU" : parametros(18).Tipo = DbType.String : parametros(18).Valor = ""
        parametros(19).Campo = "TxtPlnManIT" : parametros(19).Tipo = DbType.String : parametros(19).Valor = ""
        parametros(20).Campo = "TxtPlnManNL" : parametros(20).Tipo = DbType.String : parametros(20).Valor = ""
        parametros(21).Campo = "TxtPlnManNO" : parametros(21).Tipo = DbType.String : parametros(21).Valor = ""
        parametros(22).Campo = "TxtPlnManPL" : parametros(22).Tipo = DbType.String : parametros(22).Valor = ""
        ' The unsuffixed TxtPlnMan column sits between the PL and RO entries here, and is copied
        ' into the TxtPlnManPT property of TarefasPrep after the insert.
        parametros(23).Campo = "TxtPlnMan" : parametros(23).Tipo = DbType.String : parametros(23).Valor = ""
        parametros(24).Campo = "TxtPlnManRO" : parametros(24).Tipo = DbType.String : parametros(24).Valor = ""
        parametros(25).Campo = "TxtPlnManRU" : parametros(25).Tipo = DbType.String : parametros(25).Valor = ""
        parametros(26).Campo = "TxtPlnManSA" : parametros(26).Tipo = DbType.String : parametros(26).Valor = ""
        parametros(27).Campo = "TxtPlnManSR" : parametros(27).Tipo = DbType.String : parametros(27).Valor = ""
        parametros(28).Campo = "TxtPlnManTH" : parametros(28).Tipo = DbType.String : parametros(28).Valor = ""
        parametros(29).Campo = "TxtPlnManVN" : parametros(29).Tipo = DbType.String : parametros(29).Valor = ""
        parametros(30).Campo = "ObsPlnMan" : parametros(30).Tipo = DbType.String : parametros(30).Valor = ""
        parametros(31).Campo = "NroPlnMan" : parametros(31).Tipo = DbType.Double : parametros(31).Valor = ""
        ' Every inserted task starts with RlzPlnMan False and FlgActivo True.
        parametros(32).Campo = "RlzPlnMan" : parametros(32).Tipo = DbType.Boolean : parametros(32).Valor = False
        parametros(33).Campo = "DscPlnManBA" : parametros(33).Tipo = DbType.String : parametros(33).Valor = ""
        parametros(34).Campo = "DscPlnManBR" : parametros(34).Tipo = DbType.String : parametros(34).Valor = ""
        ' Fixed at "B" for every inserted row, whether the source CodTipPrp is "B" or "P".
        parametros(35).Campo = "DscPlnManCN" : parametros(35).Tipo = DbType.String : parametros(35).Valor = ""
        parametros(36).Campo = "DscPlnManCZ" : parametros(36).Tipo = DbType.String : parametros(36).Valor = ""
        parametros(37).Campo = "DscPlnManDE" : parametros(37).Tipo = DbType.String : parametros(37).Valor = ""
        parametros(38).Campo = "DscPlnManEN" : parametros(38).Tipo = DbType.String : parametros(38).Valor = ""
        parametros(39).Campo = "DscPlnManES" : parametros(39).Tipo = DbType.String : parametros(39).Valor = ""
        parametros(40).Campo = "DscPlnManFR" : parametros(40).Tipo = DbType.String : parametros(40).Valor = ""
        parametros(41).Campo = "DscPlnManHR" : parametros(41).Tipo = DbType.String : parametros(41).Valor = ""
        parametros(42).Campo = "DscPlnManHU" : parametros(42).Tipo = DbType.String : parametros(42).Valor = ""
        parametros(43).Campo = "DscPlnManIT" : parametros(43).Tipo = DbType.String : parametros(43).Valor = ""
        parametros(44).Campo = "DscPlnManNL" : parametros(44).Tipo = DbType.String : parametros(44).Valor = ""
        parametros(45).Campo = "DscPlnManNO" : parametros(45).Tipo = DbType.String : parametros(45).Valor = ""
        parametros(46).Campo = "DscPlnManPL" : parametros(46).Tipo = DbType.String : parametros(46).Valor = ""
        parametros(47).Campo = "DscPlnMan" : parametros(47).Tipo = DbType.String : parametros(47).Valor = ""
        parametros(48).Campo = "DscPlnManRO" : parametros(48).Tipo = DbType.String : parametros(48).Valor = ""
        parametros(49).Campo = "DscPlnManRU" : parametros(49).Tipo = DbType.String : parametros(49).Valor = ""
        parametros(50).Campo = "DscPlnManSA" : parametros(50).Tipo = DbType.String : parametros(50).Valor = ""
        parametros(51).Campo = "DscPlnManSR" : parametros(51).Tipo = DbType.String : parametros(51).Valor = ""
        parametros(52).Campo = "DscPlnManTH" : parametros(52).Tipo = DbType.String : parametros(52).Valor = ""
        parametros(53).Campo = "DscPlnManVN" : parametros(53).Tipo = DbType.String : parametros(53).Valor = ""
        parametros(54).Campo = "FlgActivo" : parametros(54).Tipo = DbType.Boolean : parametros(54).Valor = True
        parametros(55).Campo = "CodTipTrf" : parametros(55).Tipo = DbType.String : parametros(55).Valor = "B"

        ' The boolean literal differs by engine; for any other MotorBD value the filter stays
        ' empty and inactive tasks are read as well.
        If Propriedades.MotorBD = "JET" Then
            strFiltroActivo = "AND TarefasFicha.FlgActivo = True "
        ElseIf Propriedades.MotorBD = "SQL" Then
            strFiltroActivo = "AND TarefasFicha.FlgActivo = 1 "
        End If

        ' LEFT JOINs keep tasks that have no matching Biblioteca or TiposTrbPdr row, whose
        ' description columns then come back null. Ordering by NroPlnMan makes the new numbers
        ' follow the source order. DscParam.DscTipPreparacao supplies the extra columns for the
        ' current Idioma.
        Dim strSQL As String = "SELECT TarefasFicha.UltAptTrf, TarefasFicha.CodTipPrp, TarefasFicha.CodPlnMan, TarefasFicha.FlgPlnMan, TarefasFicha.CodPlnPrp, TarefasFicha.DscPlnPrp, TarefasFicha.TdmPlnPrp" &
            ", TarefasFicha.TxtPlnMan, TarefasFicha.TxtPlnManBA, TarefasFicha.TxtPlnManBR, TarefasFicha.TxtPlnManCN, TarefasFicha.TxtPlnManCZ, TarefasFicha.TxtPlnManDE, TarefasFicha.TxtPlnManEN, TarefasFicha.TxtPlnManES" &
            ", TarefasFicha.TxtPlnManFR, TarefasFicha.TxtPlnManHR, TarefasFicha.TxtPlnManHU, TarefasFicha.TxtPlnManIT, TarefasFicha.TxtPlnManNL, TarefasFicha.TxtPlnManNO, TarefasFicha.TxtPlnManPL, TarefasFicha.TxtPlnManRO" &
            ", TarefasFicha.TxtPlnManRU, TarefasFicha.TxtPlnManSA, TarefasFicha.TxtPlnManSR, TarefasFicha.TxtPlnManTH, TarefasFicha.TxtPlnManVN" &
            ", Biblioteca.DscPlnMan, Biblioteca.DscPlnManBA, Biblioteca.DscPlnManBR, Biblioteca.DscPlnManCN, Biblioteca.DscPlnManCZ, Biblioteca.DscPlnManDE, Biblioteca.DscPlnManEN" &
            ", Biblioteca.DscPlnManES, Biblioteca.DscPlnManFR, Biblioteca.DscPlnManHR, Biblioteca.DscPlnManHU, Biblioteca.DscPlnManIT, Biblioteca.DscPlnManNL, Biblioteca.DscPlnManNO, Biblioteca.DscPlnManPL" &
            ", Biblioteca.DscPlnManRO,  Biblioteca.DscPlnManRU, Biblioteca.DscPlnManSA, Biblioteca.DscPlnManSR, Biblioteca.DscPlnManTH, Biblioteca.DscPlnManVN" &
            ", Biblioteca.CodTipPrd, " & DscParam.DscTipPreparacao(Idioma) & " " &
            "FROM ((TarefasFicha LEFT JOIN Biblioteca ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) " &
            "LEFT JOIN TiposTrbPdr ON Biblioteca.CodTipPrd = TiposTrbPdr.CodTipPrd) " &
            "WHERE TarefasFicha.UltAptFic = " & CodIntFicha & " " & strFiltroActivo & "ORDER BY TarefasFicha.NroPlnMan"
        ' The Using block disposes the DataSet even when an exception leaves the loop.
        Using DS As DataSet = Funções.BDSelect(strSQL)
            ' Comparing an Integer with Nothing compares it with 0, so the rows are read only when
            ' the query returned at least one table.
            If DS.Tables.Count <> Nothing Then
                ' An exception ends the loop at the failing row; rows inserted before it stay in
                ' the database and in the list, and the message is shown in the Erro dialog.
                Try
                    For Each rowTRF As DataRow In DS.Tables(0).Rows
                        ' Rows without a source task code or a CodTipPrp are skipped, which also
                        ' keeps the CInt calls on UltAptTrf below from receiving DBNull.
                        If Not rowTRF.IsNull("UltAptTrf") And Not rowTRF.IsNull("CodTipPrp") Then
                            ' The comparison is case-insensitive because of ToUpper; rows with any
                            ' other type are skipped and take no number.
                            If rowTRF.Item("CodTipPrp").ToString.ToUpper = "B" Or rowTRF.Item("CodTipPrp").ToString.ToUpper = "P" Then
                                ' A new code is calculated for every qualifying row before the
                                ' insert; if the insert fails, that code is simply dropped.
                                CodIntPrep = Funções.CalcularCódigoTarefasOT(CodOT.Tag)
                                Dim NewItem As New ListViewItem
                                NewItem.Group = LVPreparacoes.Groups("2")
                                NewItem.Tag = CodIntPrep
                                parametros(0).Valor = CodIntPrep
                                ' The display number is zero-padded to three digits, so 4 becomes
                                ' "004", and the same number is stored in NroPlnMan.
                                NewItem.Text = NroPrep.ToString("000") : parametros(31).Valor = NroPrep
                                ' The second column always shows RegFMP.CodFMP, whatever the row.
                                NewItem.SubItems.Add(RegFMP.CodFMP)
                                parametros(3).Valor = rowTRF.Item("CodTipPrp").ToString.ToUpper
                                'Textos planos de manutenção
                                parametros(33).Valor = If(Not rowTRF.IsNull("DscPlnManBA"), rowTRF.Item("DscPlnManBA"), "")
                                ' Each description falls back to an empty string when null, so no
                                ' DBNull reaches the insert; the unsuffixed DscPlnMan column fills
                                ' entry 47.
                                parametros(34).Valor = If(Not rowTRF.IsNull("DscPlnManBR"), rowTRF.Item("DscPlnManBR"), "")
                                parametros(35).Valor = If(Not rowTRF.IsNull("DscPlnManCN"), rowTRF.Item("DscPlnManCN"), "")
                                parametros(36).Valor = If(Not rowTRF.IsNull("DscPlnManCZ"), rowTRF.Item("DscPlnManCZ"), "")
                                parametros(37).Valor = If(Not rowTRF.IsNull("DscPlnManDE"), rowTRF.Item("DscPlnManDE"), "")
                                parametros(38).Valor = If(Not rowTRF.IsNull("DscPlnManEN"), rowTRF.Item("DscPlnManEN"), "")
                                parametros(39).Valor = If(Not rowTRF.IsNull("DscPlnManES"), rowTRF.Item("DscPlnManES"), "")
                                parametros(40).Valor = If(Not rowTRF.IsNull("DscPlnManFR"), rowTRF.Item("DscPlnManFR"), "")
                                parametros(41).Valor = If(Not rowTRF.IsNull("DscPlnManHR"), rowTRF.Item("DscPlnManHR"), "")
                                parametros(42).Valor = If(Not rowTRF.IsNull("DscPlnManHU"), rowTRF.Item("DscPlnManHU"), "")
                                parametros(43).Valor = If(Not rowTRF.IsNull("DscPlnManIT"), rowTRF.Item("DscPlnManIT"), "")
                                parametros(44).Valor = If(Not rowTRF.IsNull("DscPlnManNL"), rowTRF.Item("DscPlnManNL"), "")
                                parametros(45).Valor = If(Not rowTRF.IsNull("DscPlnManNO"), rowTRF.Item("DscPlnManNO"), "")
                                parametros(46).Valor = If(Not rowTRF.IsNull("DscPlnManPL"), rowTRF.Item("DscPlnManPL"), "")
                                parametros(47).Valor = If(Not rowTRF.IsNull("DscPlnMan"), rowTRF.Item("DscPlnMan"), "")
                                parametros(48).Valor = If(Not rowTRF.IsNull("DscPlnManRO"), rowTRF.Item("DscPlnManRO"), "")
                                parametros(49).Valor = If(Not rowTRF.IsNull("DscPlnManRU"), rowTRF.Item("DscPlnManRU"), "")
                                parametros(50).Valor = If(Not rowTRF.IsNull("DscPlnManSA"), rowTRF.Item("DscPlnManSA"), "")
                                parametros(51).Valor = If(Not rowTRF.IsNull("DscPlnManSR"), rowTRF.Item("DscPlnManSR"), "")
                                parametros(52).Valor = If(Not rowTRF.IsNull("DscPlnManTH"), rowTRF.Item("DscPlnManTH"), "")
                                parametros(53).Valor = If(Not rowTRF.IsNull("DscPlnManVN"), rowTRF.Item("DscPlnManVN"), "")

                                ' Reset for each row, so a row without a plan code shows an empty
                                ' column instead of the previous row's text.
                                TxtPlanoManutencao = ""
                                If rowTRF.Item("CodTipPrp").ToString.ToUpper = "B" Then
                                    ' For "B" rows the text is CodPlnMan followed by the result of
                                    ' DscParam.DscBiblioteca for the current Idioma, and it stays
                                    ' empty when the code is null or empty.
                                    If Not rowTRF.IsNull("CodPlnMan") AndAlso rowTRF.Item("CodPlnMan") <> "" Then
                                        TxtPlanoManutencao = rowTRF.Item("CodPlnMan") & DscParam.DscBiblioteca(rowTRF, Idioma, True)
                                    End If
                                    NewItem.SubItems.Add(TxtPlanoManutencao)
                                    parametros(4).Valor = If(Not rowTRF.IsNull("CodPlnMan"), rowTRF.Item("CodPlnMan"), "")
                                    ' Clearing the "P" fields is needed because the parameter
                                    ' array is reused, and a previous "P" row would otherwise
                                    ' leave its values here.
                                    parametros(6).Valor = "" : parametros(7).Valor = ""
                                    ' The item is shown in gray only when FlgPlnMan is present and
                                    ' True; a null flag keeps the normal window text color.
                                    NewItem.ForeColor = If(Not rowTRF.IsNull("FlgPlnMan") AndAlso CBool(rowTRF.Item("FlgPlnMan")) = True, Color.Gray, SystemColors.WindowText)
                                ElseIf rowTRF.Item("CodTipPrp").ToString.ToUpper = "P" Then
                                    If Not rowTRF.IsNull("CodPlnPrp") AndAlso rowTRF.Item("CodPlnPrp") <> "" Then
                                        ' For example, CodPlnPrp "A1" with DscPlnPrp "Desc" gives
                                        ' "A1 - Desc", and an empty or null description gives just
                                        ' "A1".
                                        TxtPlanoManutencao = rowTRF.Item("CodPlnPrp") & If(Not rowTRF.IsNull("DscPlnPrp") AndAlso rowTRF.Item("DscPlnPrp") <> "", " - " & rowTRF.Item("DscPlnPrp"), "")
                                    End If
                                    NewItem.SubItems.Add(TxtPlanoManutencao)
                                    ' Clears the "B" plan code and stores the row's own plan code
                                    ' and description, both empty when null.
                                    parametros(4).Valor = "" : parametros(6).Valor = If(Not rowTRF.IsNull("CodPlnPrp"), rowTRF.Item("CodPlnPrp"), "") : parametros(7).Valor = If(Not rowTRF.IsNull("DscPlnPrp"), rowTRF.Item("DscPlnPrp"), "")
                                    NewItem.ForeColor = SystemColors.WindowText
                                End If

                                ' The same variable is reused for the next column, so it is
                                ' cleared first.
                                TxtPlanoManutencao = ""
                                ' CodTipPrd comes from the joined Biblioteca row, so it is null
                                ' whenever the task has no library match, and the column then
                                ' stays empty.
                                If Not rowTRF.IsNull("CodTipPrd") AndAlso rowTRF.Item("CodTipPrd") <> "" Then
                                    TxtPlanoManutencao = rowTRF.Item("CodTipPrd") & DscParam.DscTipPreparacao(rowTRF, Idioma, True)
                                End If
                                NewItem.SubItems.Add(TxtPlanoManutencao)
                                ' New items start unchecked, use image 0 and carry the status text
                                ' loaded by LoadString("F2349").
                                NewItem.Checked = False
                                NewItem.ImageIndex = 0
                                NewItem.SubItems.Add(Funções.LoadString("F2349"))
                                ' A null FlgPlnMan is stored as False and a null TdmPlnPrp as 0,
                                ' so the Boolean and Double entries never receive DBNull.
                                parametros(5).Valor = If(Not rowTRF.IsNull("FlgPlnMan"), rowTRF.Item("FlgPlnMan"), False)
                                parametros(8).Valor = If(Not rowTRF.IsNull("TdmPlnPrp"), rowTRF.Item("TdmPlnPrp"), 0)
                                parametros(9).Valor = If(Not rowTRF.IsNull("TxtPlnManBA"), rowTRF.Item("TxtPlnManBA"), "")
                                parametros(10).Valor = If(Not rowTRF.IsNull("TxtPlnManBR"), rowTRF.Item("TxtPlnManBR"), "")
                                parametros(11).Valor = If(Not rowTRF.IsNull("TxtPlnManCN"), rowTRF.Item("TxtPlnManCN"), "")
                                parametros(12).Valor = If(Not rowTRF.IsNull("TxtPlnManCZ"), rowTRF.Item("TxtPlnManCZ"), "")
                                parametros(13).Valor = If(Not rowTRF.IsNull("TxtPlnManDE"), rowTRF.Item("TxtPlnManDE"), "")
                                parametros(14).Valor = If(Not rowTRF.IsNull("TxtPlnManEN"), rowTRF.Item("TxtPlnManEN"), "")
                                parametros(15).Valor = If(Not rowTRF.IsNull("TxtPlnManES"), rowTRF.Item("TxtPlnManES"), "")
                                parametros(16).Valor = If(Not rowTRF.IsNull("TxtPlnManFR"), rowTRF.Item("TxtPlnManFR"), "")
                                parametros(17).Valor = If(Not rowTRF.IsNull("TxtPlnManHR"), rowTRF.Item("TxtPlnManHR"), "")
                                parametros(18).Valor = If(Not rowTRF.IsNull("TxtPlnManHU"), rowTRF.Item("TxtPlnManHU"), "")
                                parametros(19).Valor = If(Not rowTRF.IsNull("TxtPlnManIT"), rowTRF.Item("TxtPlnManIT"), "")
                                parametros(20).Valor = If(Not rowTRF.IsNull("TxtPlnManNL"), rowTRF.Item("TxtPlnManNL"), "")
                                parametros(21).Valor = If(Not rowTRF.IsNull("TxtPlnManNO"), rowTRF.Item("TxtPlnManNO"), "")
                                parametros(22).Valor = If(Not rowTRF.IsNull("TxtPlnManPL"), rowTRF.Item("TxtPlnManPL"), "")
                                parametros(23).Valor = If(Not rowTRF.IsNull("TxtPlnMan"), rowTRF.Item("TxtPlnMan"), "")
                                parametros(24).Valor = If(Not rowTRF.IsNull("TxtPlnManRO"), rowTRF.Item("TxtPlnManRO"), "")
                                parametros(25).Valor = If(Not rowTRF.IsNull("TxtPlnManRU"), rowTRF.Item("TxtPlnManRU"), "")
                                parametros(26).Valor = If(Not rowTRF.IsNull("TxtPlnManSA"), rowTRF.Item("TxtPlnManSA"), "")
                                parametros(27).Valor = If(Not rowTRF.IsNull("TxtPlnManSR"), rowTRF.Item("TxtPlnManSR"), "")
                                parametros(28).Valor = If(Not rowTRF.IsNull("TxtPlnManTH"), rowTRF.Item("TxtPlnManTH"), "")
                                parametros(29).Valor = If(Not rowTRF.IsNull("TxtPlnManVN"), rowTRF.Item("TxtPlnManVN"), "")
                                ' The list item, the TrfPrep entry, the dependent loads and the
                                ' number increment all happen only after a successful insert, so a
                                ' failed insert leaves no gap in the numbering.
                                If Funções.BDInserir("TarefasOts", parametros) = True Then
                                    LVPreparacoes.Items.Add(NewItem)
                                    ' TrfPrep holds an in-memory copy of the plan texts keyed by
                                    ' the new code, with LigPlnMan taken from FlgPlnMan (False
                                    ' when null).
                                    TrfPrep.Add(New TarefasPrep With {.CodIntPrep = CodIntPrep, .LigPlnMan = If(Not rowTRF.IsNull("FlgPlnMan"), rowTRF.Item("FlgPlnMan"), False) _
                            , .TxtPlnManBA = If(Not rowTRF.IsNull("TxtPlnManBA"), rowTRF.Item("TxtPlnManBA"), "") _
                            , .TxtPlnManBR = If(Not rowTRF.IsNull("TxtPlnManBR"), rowTRF.Item("TxtPlnManBR"), "") _
                            , .TxtPlnManCN = If(Not rowTRF.IsNull("TxtPlnManCN"), rowTRF.Item("TxtPlnManCN"), "") _
                            , .TxtPlnManCZ = If(Not rowTRF.IsNull("TxtPlnManCZ"), rowTRF.Item("TxtPlnManCZ"), "") _
                            , .TxtPlnManDE = If(Not rowTRF.IsNull("TxtPlnManDE"), rowTRF.Item("TxtPlnManDE"), "") _
                            , .TxtPlnManEN = If(Not rowTRF.IsNull("TxtPlnManEN"), rowTRF.Item("TxtPlnManEN"), "") _
                            , .TxtPlnManES = If(Not rowTRF.IsNull("TxtPlnManES"), rowTRF.Item("TxtPlnManES"), "") _
                            , .TxtPlnManFR = If(Not rowTRF.IsNull("TxtPlnManFR"), rowTRF.Item("TxtPlnManFR"), "") _
                            , .TxtPlnManHR = If(Not rowTRF.IsNull("TxtPlnManHR"), rowTRF.Item("TxtPlnManHR"), "") _
                            , .TxtPlnManHU = If(Not rowTRF.IsNull("TxtPlnManHU"), rowTRF.Item("TxtPlnManHU"), "") _
                            , .TxtPlnManIT = If(Not rowTRF.IsNull("TxtPlnManIT"), rowTRF.Item("TxtPlnManIT"), "") _
                            , .TxtPlnManNL = If(Not rowTRF.IsNull("TxtPlnManNL"), rowTRF.Item("TxtPlnManNL"), "") _
                            , .TxtPlnManNO = If(Not rowTRF.IsNull("TxtPlnManNO"), rowTRF.Item("TxtPlnManNO"), "") _
                            , .TxtPlnManPL = If(Not rowTRF.IsNull("TxtPlnManPL"), rowTRF.Item("TxtPlnManPL"), "") _
                            , .TxtPlnManPT = If(Not rowTRF.IsNull("TxtPlnMan"), rowTRF.Item("TxtPlnMan"), "") _
                            , .TxtPlnManRO = If(Not rowTRF.IsNull("TxtPlnManRO"), rowTRF.Item("TxtPlnManRO"), "") _
                            , .TxtPlnManRU = If(Not rowTRF.IsNull("TxtPlnManRU"), rowTRF.Item("TxtPlnManRU"), "") _
                            , .TxtPlnManSA = If(Not rowTRF.IsNull("TxtPlnManSA"), rowTRF.Item("TxtPlnManSA"), "") _
                            , .TxtPlnManSR = If(Not rowTRF.IsNull("TxtPlnManSR"), rowTRF.Item("TxtPlnManSR"), "") _
                            , .TxtPlnManTH = If(Not rowTRF.IsNull("TxtPlnManTH"), rowTRF.Item("TxtPlnManTH"), "") _
                            , .TxtPlnManVN = If(Not rowTRF.IsNull("TxtPlnManVN"), rowTRF.Item("TxtPlnManVN"), "") _
                            , .ObsPlnMan = ""})
                                    ' The dependent data is read by the source task code and
                                    ' written under the new code; this runs after the insert so
                                    ' that the parent task row already exists.
                                    CarregarFMPPrev(CodIntFicha, CInt(rowTRF.Item("UltAptTrf")), CodIntPrep)
                                    CarregarFMPFerramentas(CodIntFicha, CInt(rowTRF.Item("UltAptTrf")), CodIntPrep)
                                    CarregarFMPDocs(CodIntFicha, CInt(rowTRF.Item("UltAptTrf")), CodIntPrep)
                                    ' Incrementing only here means the next inserted row takes the
                                    ' next number.
                                    NroPrep += 1
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' The dialog shows only the exception message.
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            ' Empties the DataSet before the Using block disposes it.
            DS.Clear()
        End Using

        With LVPreparacoes
            ' Sorting runs before EndUpdate, so the list is shown once in its final order.
            .Sort() : .EndUpdate()
            ' Selects and scrolls to the first item only when nothing is selected and the list has
            ' items; And evaluates both tests.
            If .SelectedItems.Count = 0 And .Items.Count <> 0 Then .Items.Item(0).Selected = True : .Items.Item(0).Focused = True : .Items.Item(0).EnsureVisible()
            ' The result 0 or 1 is converted to Boolean, so CBTarefas is hidden when the list is
            ' empty and shown otherwise.
            CBTarefas.Visible = If(.Items.Count = 0, 0, 1)
        End With
        ' Column widths are adjusted after all new items are in place.
        Funções.RedimListView(LVPreparacoes)
    End Sub

#End Region

End Class
