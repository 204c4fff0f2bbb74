' Fills the planned and the actual cost tabs of a work-order history form for the order whose key
' is held in CodOT.Tag. CarregarOTPrev reads forecast lines from PrevisaoPlan and
' CarregarOTRegistos reads posted lines from Cadap. Each one routes every row by CodTipReg into a
' labour ("H"), materials ("M") or other ("O") ListView, and sums hours and costs into labels.
' Both follow the same order: clear each list and detach its sorter inside BeginUpdate, build
' items into plain lists, then add them with one AddRange, reattach the sorter, sort, EndUpdate
' and select the first row. The two routines write to separate controls and can be called in
' either order.
Imports ObsaRen
Imports GalteTra

Partial Public Class RegOTHist
    Inherits System.Windows.Forms.Form

#Region "Declarações/Propriedades"

#Region "Propriedades"
#End Region

#End Region

#Region "Funções Privadas"
    ''' <summary>
    ''' Sub Rotina para mostrar as figuras previstas
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CarregarOTPrev()
        ' sSelect first holds the engine-specific filter and is then reused for the full query
        ' text.
        Dim sSelect As String = String.Empty
        Dim dCustoHH As Double = 0
        Dim dCustoMP As Double = 0
        Dim dCustoOP As Double = 0
        ' Totals accumulate over all accepted rows of each type and are written to the labels only
        ' at the end.
        Dim dMobHH As Double = 0
        ' Listas que vão guardar os objectos a constar das listas
        Dim objMPrevisto As List(Of ListViewItem) = New List(Of ListViewItem)
        Dim objWPrevisto As List(Of ListViewItem) = New List(Of ListViewItem)
        Dim objOPrevisto As List(Of ListViewItem) = New List(Of ListViewItem)
        Dim sNroFichaInt As String = String.Empty

        ' The sorter is detached before the bulk add so the items are sorted once, after all of
        ' them are in. BeginUpdate holds off repainting until the matching EndUpdate further down.
        LVPMaoObra.Items.Clear()
        LVPMaoObra.ListViewItemSorter = Nothing
        LVPMaoObra.BeginUpdate()

        LVPMateriais.Items.Clear()
        LVPMateriais.ListViewItemSorter = Nothing
        LVPMateriais.BeginUpdate()

        LVPOutros.Items.Clear()
        LVPOutros.ListViewItemSorter = Nothing
        LVPOutros.BeginUpdate()

        ' The filter keeps forecast lines that are not tied to a task, or that are tied to a task
        ' whose FlgActivo is set. JET takes the literal True while SQL needs 1. For any other
        ' MotorBD value the filter stays empty and every line of the order is read.
        If Propriedades.MotorBD = "JET" Then
            sSelect = "AND (PrevisaoPlan.UltAptTrf IS NULL OR (NOT PrevisaoPlan.UltAptTrf IS NULL AND TarefasOts.FlgActivo = True)) "
        ElseIf Propriedades.MotorBD = "SQL" Then
            sSelect = "AND (PrevisaoPlan.UltAptTrf IS NULL OR (NOT PrevisaoPlan.UltAptTrf IS NULL AND TarefasOts.FlgActivo = 1)) "
        End If

        ' The filter built above is concatenated before the variable is overwritten, so it ends up
        ' inside the WHERE clause. Both joins are LEFT joins, so lines without a task or a sheet
        ' still come back, with nulls in those columns. The order key from CodOT.Tag is passed
        ' through Funcoes.FixString before it is embedded in the SQL text.
        sSelect = "SELECT PrevisaoPlan.UltAptPrv, " &
                         "Fichas.CodFicha_, " &
                         "PrevisaoPlan.UltAptTrf, " &
                         "TarefasOts.CodTipPrp, " &
                         "TarefasOts.CodPlnMan, " &
                         "TarefasOts.FlgPlnMan, " &
                         "TarefasOts.CodPlnPrp, " &
                         "PrevisaoPlan.CodTipReg, " &
                         "PrevisaoPlan.CodEspCld, " &
                         "PrevisaoPlan.NroHorPrv, " &
                         "PrevisaoPlan.CodArtigo, " &
                         "PrevisaoPlan.DscArtigo, " &
                         "PrevisaoPlan.QtdArtigo, " &
                         "PrevisaoPlan.UndArtigo, " &
                         "PrevisaoPlan.CodSrvico, " &
                         "PrevisaoPlan.DscSrvico, " &
                         "PrevisaoPlan.CodForNcd, " &
                         "PrevisaoPlan.ValAptPrv, " &
                         "PrevisaoPlan.CodConta_ " &
                    "FROM ((PrevisaoPlan LEFT JOIN TarefasOts ON " &
                                        "PrevisaoPlan.UltAptTrf = TarefasOts.UltAptTrf AND " &
                                        "PrevisaoPlan.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN Fichas ON " &
                                                                                            "PrevisaoPlan.UltAptFic = Fichas.UltAptFic) " &
                             "WHERE PrevisaoPlan.CodOrdClb = '" & Funcoes.FixString(CodOT.Tag) & "' " &
                             sSelect &
                             "ORDER BY PrevisaoPlan.UltAptPrv"


        ' If the query returns no table, nothing is added and all three totals stay 0.
        Using DSRegistos As DataSet = Funcoes.BDSelect(sSelect) ' Carrega os dados na Lista de Figuras   
            If DSRegistos.Tables.Count <> 0 Then
                ' Any exception while reading a row ends the loop and shows its message in the
                ' Erro dialog. Items collected before the failure are still added to the lists
                ' below, and the totals reflect only those rows.
                Try
                    For Each DRRegistos As DataRow In DSRegistos.Tables(0).Rows
                        ' Rows missing the forecast key or the record type are skipped entirely
                        ' and add nothing to the totals.
                        If Not DRRegistos.IsNull("UltAptPrv") And Not DRRegistos.IsNull("CodTipReg") Then
                            ' The Tag keeps the forecast key, so a selected item can be traced
                            ' back to its PrevisaoPlan row.
                            Dim LIPrevisto As New ListViewItem With {.Tag = DRRegistos.Item("UltAptPrv")}

                            ' The item text starts from the sheet code, or empty when there is no
                            ' linked sheet.
                            sNroFichaInt = If(Not DRRegistos.IsNull("CodFicha_"), DRRegistos.Item("CodFicha_"), "")

                            ' For type B the maintenance plan code is appended with " / ". Sheet
                            ' F1 and plan PM3 give "F1 / PM3", and no sheet gives "PM3". Lines
                            ' whose FlgPlnMan is true are greyed.
                            If Not DRRegistos.IsNull("CodTipPrp") AndAlso DRRegistos.Item("CodTipPrp").ToString.ToUpper = "B" Then ' Manutenção baseada no Tempo (Plano de Manutenção)
                                If Not DRRegistos.IsNull("CodPlnMan") AndAlso DRRegistos.Item("CodPlnMan") <> "" Then ' Plano de Manutenção
                                    If sNroFichaInt <> "" Then
                                        sNroFichaInt &= " / " & DRRegistos.Item("CodPlnMan")
                                    Else
                                        sNroFichaInt = DRRegistos.Item("CodPlnMan")
                                    End If
                                End If
                                LIPrevisto.Text = sNroFichaInt
                                If Not DRRegistos.IsNull("FlgPlnMan") AndAlso DRRegistos.Item("FlgPlnMan") Then
                                    LIPrevisto.ForeColor = Color.Gray
                                Else
                                    LIPrevisto.ForeColor = SystemColors.WindowText
                                End If
                            ElseIf Not DRRegistos.IsNull("CodTipPrp") AndAlso DRRegistos.Item("CodTipPrp").ToString.ToUpper = "P" Then ' manutenção preventiva (Plano de Inspecção)
                                ' Type P follows the same joining rule with CodPlnPrp, but it
                                ' never greys the line.
                                If Not DRRegistos.IsNull("CodPlnPrp") AndAlso DRRegistos.Item("CodPlnPrp") <> "" Then ' Plano de Inspecção
                                    If sNroFichaInt <> "" Then
                                        sNroFichaInt &= " / " & DRRegistos.Item("CodPlnPrp")
                                    Else
                                        sNroFichaInt = DRRegistos.Item("CodPlnPrp")
                                    End If
                                End If
                                LIPrevisto.Text = sNroFichaInt
                                LIPrevisto.ForeColor = SystemColors.WindowText
                            Else
                                ' A null or any other CodTipPrp shows only the sheet code, which
                                ' may be empty.
                                LIPrevisto.Text = sNroFichaInt
                                LIPrevisto.ForeColor = SystemColors.WindowText
                            End If

                            ' CodTipReg, compared case-insensitively, picks the target list. Any
                            ' value other than H, M or O builds an item that is then discarded.
                            ' The subitem order sets which column each value lands in, so it must
                            ' stay aligned with that list's columns and its sorter.
                            If DRRegistos.Item("CodTipReg").ToString.ToUpper = "H" Then ' Mão de Obra
                                LIPrevisto.SubItems.Add(If(Not DRRegistos.IsNull("CodEspCld"), DRRegistos.Item("CodEspCld"), ""))
                                ' Null hours and values count as 0, both in the running totals and
                                ' in the shown cells.
                                dMobHH += If(Not DRRegistos.IsNull("NroHorPrv"), DRRegistos.Item("NroHorPrv"), 0)
                                LIPrevisto.SubItems.Add(CDbl(If(Not DRRegistos.IsNull("NroHorPrv"), DRRegistos.Item("NroHorPrv"), 0)).ToDecimal)
                                dCustoHH += If(Not DRRegistos.IsNull("ValAptPrv"), DRRegistos.Item("ValAptPrv"), 0)
                                LIPrevisto.SubItems.Add(CDbl(If(Not DRRegistos.IsNull("ValAptPrv"), DRRegistos.Item("ValAptPrv"), 0)).ToDecimal)
                                LIPrevisto.SubItems.Add(If(Not DRRegistos.IsNull("CodConta_"), DRRegistos.Item("CodConta_"), ""))
                                objMPrevisto.Add(LIPrevisto)
                            ElseIf DRRegistos.Item("CodTipReg").ToString.ToUpper = "M" Then ' Materiais
                                LIPrevisto.SubItems.Add(If(Not DRRegistos.IsNull("CodArtigo"), DRRegistos.Item("CodArtigo"), ""))
                                LIPrevisto.SubItems.Add(If(Not DRRegistos.IsNull("DscArtigo"), DRRegistos.Item("DscArtigo"), ""))
                                LIPrevisto.SubItems.Add(CDbl(If(Not DRRegistos.IsNull("QtdArtigo"), DRRegistos.Item("QtdArtigo"), 0)).ToDecimal)
                                LIPrevisto.SubItems.Add(If(Not DRRegistos.IsNull("UndArtigo"), DRRegistos.Item("UndArtigo"), ""))
                                dCustoMP += If(Not DRRegistos.IsNull("ValAptPrv"), DRRegistos.Item("ValAptPrv"), 0)
                                LIPrevisto.SubItems.Add(CDbl(If(Not DRRegistos.IsNull("ValAptPrv"), DRRegistos.Item("ValAptPrv"), 0)).ToDecimal)
                                LIPrevisto.SubItems.Add(If(Not DRRegistos.IsNull("CodConta_"), DRRegistos.Item("CodConta_"), ""))
                                objWPrevisto.Add(LIPrevisto)
                            ElseIf DRRegistos.Item("CodTipReg").ToString.ToUpper = "O" Then ' Outros
                                LIPrevisto.SubItems.Add(If(Not DRRegistos.IsNull("CodSrvico"), DRRegistos.Item("CodSrvico"), ""))
                                LIPrevisto.SubItems.Add(If(Not DRRegistos.IsNull("CodForNcd"), DRRegistos.Item("CodForNcd"), ""))
                                LIPrevisto.SubItems.Add(If(Not DRRegistos.IsNull("DscSrvico"), DRRegistos.Item("DscSrvico"), ""))
                                dCustoOP += If(Not DRRegistos.IsNull("ValAptPrv"), DRRegistos.Item("ValAptPrv"), 0)
                                LIPrevisto.SubItems.Add(CDbl(If(Not DRRegistos.IsNull("ValAptPrv"), DRRegistos.Item("ValAptPrv"), 0)).ToDecimal)
                                LIPrevisto.SubItems.Add(If(Not DRRegistos.IsNull("CodConta_"), DRRegistos.Item("CodConta_"), ""))
                                objOPrevisto.Add(LIPrevisto)
                            End If
                        End If
                    Next
                Catch ex As Exception
                    Dim FormFA As New Erro
                    FormFA.Produto = Principal.Produto
                    FormFA.CodErro.Text = ex.Message
                    FormFA.ShowDialog()
                    FormFA.Dispose()
                End Try
            End If
            ' The DataSet is emptied before the Using block disposes it.
            DSRegistos.Clear()
        End Using
        With LVPMaoObra
            ' The items enter in one AddRange, and the sorter is reattached and applied before
            ' EndUpdate releases the repaint.
            .Items.AddRange(objMPrevisto.ToArray)
            .ListViewItemSorter = CSPMaoObra
            .Sort()
            ' Actualiza a Linha Sorted
            .EndUpdate()

            ' Selecciona a primeira linha 
            If .Items.Count <> 0 Then
                ' The first row is selected, focused and scrolled into view only when the list is
                ' not empty, which avoids indexing item 0 of an empty list.
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If
        End With
        ' Funcoes.RedimListView is called after EndUpdate, once the final items are in place.
        Funcoes.RedimListView(LVPMaoObra)
        ' Clearing the helper list leaves the items already handed to the ListView untouched.
        objMPrevisto.Clear()

        With LVPMateriais
            ' The materials list follows the same add, sort, select sequence with its own sorter.
            .Items.AddRange(objWPrevisto.ToArray)
            .ListViewItemSorter = CSPMateriais
            .Sort()
            ' Actualiza a Linha Sorted
            .EndUpdate()

            ' Selecciona a primeira linha 
            If .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If
        End With
        Funcoes.RedimListView(LVPMateriais)
        objWPrevisto.Clear()
        With LVPOutros
            ' The other-costs list follows the same sequence with CSPOutros.
            .Items.AddRange(objOPrevisto.ToArray)
            .ListViewItemSorter = CSPOutros
            .Sort()
            ' Actualiza a Linha Sorted
            .EndUpdate()

            ' Selecciona a primeira linha 
            If .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If
        End With
        Funcoes.RedimListView(LVPOutros)
        objOPrevisto.Clear()
        ' The labels are written only after all three lists are filled. An order with no usable
        ' lines leaves every total at 0.
        MobHHP.Text = dMobHH.ToDecimal
        CustoPMaoObra.Text = dCustoHH.ToDecimal
        CustoPMateriais.Text = dCustoMP.ToDecimal
        CustoPOutros.Text = dCustoOP.ToDecimal
    End Sub
    ''' <summary>
    ''' Sub Rotina para mostrar as figuras reais
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CarregarOTRegistos()
        Dim sSelect As String = String.Empty
        Dim dCustoHH As Double = 0
        Dim dCustoMP As Double = 0
        Dim dCustoOP As Double = 0
        Dim dMobHH As Double = 0
        ' Listas que vão guardar os objectos a constar das listas
        Dim objMRealizado As List(Of ListViewItem) = New List(Of ListViewItem)
        Dim objWRealizado As List(Of ListViewItem) = New List(Of ListViewItem)
        Dim objORealizado As List(Of ListViewItem) = New List(Of ListViewItem)
        ' dQuantidadeAux and dDesignacao are shared across rows, but each is reassigned before use
        ' in every row, so no value carries over from the previous one.
        Dim dQuantidadeAux As Double = 0, dDesignacao As String = String.Empty

        ' The same clear, detach-sorter and BeginUpdate preparation is used as for the forecast
        ' lists.
        LVRMaoObra.Items.Clear()
        LVRMaoObra.ListViewItemSorter = Nothing
        LVRMaoObra.BeginUpdate()

        LVRMateriais.Items.Clear()
        LVRMateriais.ListViewItemSorter = Nothing
        LVRMateriais.BeginUpdate()

        LVROutros.Items.Clear()
        LVROutros.ListViewItemSorter = Nothing
        LVROutros.BeginUpdate()

        ' Mão de Obra
        sSelect = "SELECT UltAptReg, " &
                         "CodTipReg, " &
                         "CodDocCst, " &
                         "CodTipMov, " &
                         "CodRefere, " &
                         "DatAptReg, " &
                         "CodFunCnr, " &
                         "CodFactor, " &
                         "TotMaobra, " &
                         "CodArtigo, " &
                         "DscArtigo, " &
                         "UndArtigo, " &
                         "QtdArtigo, " &
                         "QtdArtDev, " &
                         "CodAptReg, " &
                         "DscAptReg, " &
                         "ValAptReg, " &
                         "CodConta_, " &
                         "FlgArmaze " &
               "FROM Cadap " &
               "WHERE CodOrdClb = '" & Funcoes.FixString(CodOT.Tag) & "' " &
               "ORDER BY DatAptReg"

        ' The actual lines come from Cadap for the same order key, ordered by DatAptReg. Unlike
        ' the forecast query, there is no engine-specific filter.
        Using DSRegistos As DataSet = Funcoes.BDSelect(sSelect) ' Carrega os dados na Lista de Ocorrências   
            If DSRegistos.Tables.Count <> 0 Then
                Try
                    For Each DRRegistos As DataRow In DSRegistos.Tables(0).Rows
                        ' Rows without the record key or the type are skipped and add nothing to
                        ' the totals.
                        If Not DRRegistos.IsNull("UltAptReg") And Not DRRegistos.IsNull("CodTipReg") Then
                            Dim LIRealizado As New ListViewItem With {.Tag = DRRegistos.Item("UltAptReg")}

                            ' The text is the cost document code when present. Otherwise it is the
                            ' movement type and the reference joined by "-": SAI with 123 gives
                            ' "SAI-123", and an empty type gives just "123".
                            dDesignacao = If(Not DRRegistos.IsNull("CodDocCst"), DRRegistos.Item("CodDocCst"), "")
                            If dDesignacao = "" Then
                                dDesignacao = If(Not DRRegistos.IsNull("CodTipMov"), DRRegistos.Item("CodTipMov"), "")
                                If Not DRRegistos.IsNull("CodRefere") AndAlso DRRegistos.Item("CodRefere") <> "" Then
                                    If dDesignacao <> "" Then
                                        dDesignacao &= "-"
                                    End If
                                    dDesignacao &= DRRegistos.Item("CodRefere")
                                End If
                            End If
                            LIRealizado.Text = dDesignacao
                            If DRRegistos.Item("CodTipReg").ToString.ToUpper = "H" Then ' Mão de Obra
                                ' Labour rows show worker, formatted date, hours, factor, value
                                ' and account. The factor is rounded to a whole number by "##0",
                                ' so 2.6 shows as "3".
                                LIRealizado.SubItems.Add(If(Not DRRegistos.IsNull("CodFunCnr"), DRRegistos.Item("CodFunCnr"), ""))
                                ' CDate is only reached for non-null dates. A value it cannot
                                ' convert raises an exception that lands in the Catch below.
                                LIRealizado.SubItems.Add(If(Not DRRegistos.IsNull("DatAptReg"), CDate(DRRegistos.Item("DatAptReg")).ToString(Propriedades.DateFormat), ""))
                                ' The hours total adds the ToDecimal result of each row rather
                                ' than the raw value, unlike the cost totals, which add ValAptReg
                                ' directly.
                                dMobHH += CDbl(If(Not DRRegistos.IsNull("TotMaobra"), DRRegistos.Item("TotMaobra"), 0)).ToDecimal
                                LIRealizado.SubItems.Add(CDbl(If(Not DRRegistos.IsNull("TotMaobra"), DRRegistos.Item("TotMaobra"), 0)).ToDecimal)
                                LIRealizado.SubItems.Add(CDbl(If(Not DRRegistos.IsNull("CodFactor"), DRRegistos.Item("CodFactor"), 0)).ToString("##0"))
                                dCustoHH += If(Not DRRegistos.IsNull("ValAptReg"), DRRegistos.Item("ValAptReg"), 0)
                                LIRealizado.SubItems.Add(CDbl(If(Not DRRegistos.IsNull("ValAptReg"), DRRegistos.Item("ValAptReg"), 0)).ToDecimal)
                                LIRealizado.SubItems.Add(If(Not DRRegistos.IsNull("CodConta_"), DRRegistos.Item("CodConta_"), ""))
                                ' ImageIndex marks the kind of line: 3 for labour, 1 or 2 for
                                ' materials, and 4 for other costs.
                                LIRealizado.ImageIndex = 3
                                objMRealizado.Add(LIRealizado)
                            ElseIf DRRegistos.Item("CodTipReg").ToString.ToUpper = "M" Then ' Materiais
                                LIRealizado.SubItems.Add(If(Not DRRegistos.IsNull("CodArtigo"), DRRegistos.Item("CodArtigo"), ""))
                                LIRealizado.SubItems.Add(If(Not DRRegistos.IsNull("DscArtigo"), DRRegistos.Item("DscArtigo"), ""))
                                LIRealizado.SubItems.Add(If(Not DRRegistos.IsNull("UndArtigo"), DRRegistos.Item("UndArtigo"), ""))
                                LIRealizado.SubItems.Add(If(Not DRRegistos.IsNull("DatAptReg"), CDate(DRRegistos.Item("DatAptReg")).ToString(Propriedades.DateFormat), ""))
                                ' The shown quantity is issued minus returned, floored at 0. 5
                                ' issued and 2 returned shows 3, and 2 issued and 5 returned shows
                                ' 0. A null QtdArtDev leaves the issued quantity as it is.
                                dQuantidadeAux = If(Not DRRegistos.IsNull("QtdArtigo"), DRRegistos.Item("QtdArtigo"), 0)
                                If Not DRRegistos.IsNull("QtdArtDev") Then ' devolvida
                                    If dQuantidadeAux - CDbl(DRRegistos.Item("QtdArtDev")) >= 0 Then
                                        dQuantidadeAux = dQuantidadeAux - CDbl(DRRegistos.Item("QtdArtDev"))
                                    Else
                                        ' poderá acontecer tentar devolver o que não tenho desde que não se tenha coberto o armazém
                                        dQuantidadeAux = 0
                                    End If
                                End If
                                LIRealizado.SubItems.Add(dQuantidadeAux.ToDecimal)
                                ' The value is added to the materials total before the visibility
                                ' test below, so a warehouse row that ends up hidden still counts
                                ' in the total.
                                dCustoMP += If(Not DRRegistos.IsNull("ValAptReg"), DRRegistos.Item("ValAptReg"), 0)
                                LIRealizado.SubItems.Add(CDbl(If(Not DRRegistos.IsNull("ValAptReg"), DRRegistos.Item("ValAptReg"), 0)).ToDecimal)
                                LIRealizado.SubItems.Add(If(Not DRRegistos.IsNull("CodConta_"), DRRegistos.Item("CodConta_"), ""))
                                ' A null FlgArmaze is taken as False. Warehouse rows get grey text
                                ' and image 2, and the others get default text and image 1.
                                Dim bArmaze As Boolean = If(Not DRRegistos.IsNull("FlgArmaze"), DRRegistos.Item("FlgArmaze"), False)
                                If bArmaze Then
                                    LIRealizado.ForeColor = Color.Gray
                                    ' trata-se de um movimento proveniente de armazém
                                    LIRealizado.ImageIndex = 2
                                Else
                                    LIRealizado.ForeColor = SystemColors.ControlText
                                    LIRealizado.ImageIndex = 1
                                End If
                                ' The row is shown if it is not from the warehouse, or if its net
                                ' quantity is not 0. A warehouse row fully returned (net 0) is
                                ' left out of the list.
                                If Not bArmaze Or (bArmaze And dQuantidadeAux <> 0) Then
                                    ' só apresenta o movimento proveniente de Armazém se afecta valor e quantidade
                                    objWRealizado.Add(LIRealizado)
                                End If
                            ElseIf DRRegistos.Item("CodTipReg").ToString.ToUpper = "O" Then ' Outros
                                ' dDesignacao is reused for the description column after the item
                                ' text was already set. Code X1 with description Pump gives "X1 -
                                ' Pump", and a missing code gives just the description.
                                dDesignacao = If(Not DRRegistos.IsNull("CodAptReg"), DRRegistos.Item("CodAptReg"), "")
                                If Not DRRegistos.IsNull("DscAptReg") Then
                                    If dDesignacao <> "" Then
                                        dDesignacao &= " - " & DRRegistos.Item("DscAptReg")
                                    Else
                                        dDesignacao = DRRegistos.Item("DscAptReg")
                                    End If
                                End If
                                LIRealizado.SubItems.Add(dDesignacao)
                                LIRealizado.SubItems.Add(If(Not DRRegistos.IsNull("DatAptReg"), CDate(DRRegistos.Item("DatAptReg")).ToString(Propriedades.DateFormat), ""))
                                dCustoOP += If(Not DRRegistos.IsNull("ValAptReg"), DRRegistos.Item("ValAptReg"), 0)
                                LIRealizado.SubItems.Add(CDbl(If(Not DRRegistos.IsNull("ValAptReg"), DRRegistos.Item("ValAptReg"), 0)).ToDecimal)
                                LIRealizado.SubItems.Add(If(Not DRRegistos.IsNull("CodConta_"), DRRegistos.Item("CodConta_"), ""))
                                LIRealizado.ImageIndex = 4
                                objORealizado.Add(LIRealizado)
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' As in the forecast routine, the error dialog is modal and disposed right
                    ' after it closes. Processing then continues with whatever rows were
                    ' collected.
                    Dim FormFA As New Erro
                    FormFA.Produto = Principal.Produto
                    FormFA.CodErro.Text = ex.Message
                    FormFA.ShowDialog()
                    FormFA.Dispose()
                End Try
            End If
            ' The DataSet is emptied before disposal at the end of the Using block.
            DSRegistos.Clear()
        End Using
        With LVRMaoObra
            ' Each actual-cost list is filled, sorted with its own comparer and given a first-row
            ' selection exactly as the forecast lists are.
            .Items.AddRange(objMRealizado.ToArray)
            .ListViewItemSorter = CSRMaoObra
            .Sort()
            ' Actualiza a Linha Sorted
            .EndUpdate()

            ' Selecciona a primeira linha 
            If .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If
        End With
        ' Funcoes.RedimListView runs only after the list holds its final sorted items.
        Funcoes.RedimListView(LVRMaoObra)
        objMRealizado.Clear()

        With LVRMateriais
            ' Hidden warehouse rows never reach this AddRange, so the row count can be lower than
            ' the number of M rows that fed the total.
            .Items.AddRange(objWRealizado.ToArray)
            .ListViewItemSorter = CSRMateriais
            .Sort()
            ' Actualiza a Linha Sorted
            .EndUpdate()

            ' Selecciona a primeira linha 
            If .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If
        End With
        Funcoes.RedimListView(LVRMateriais)
        objWRealizado.Clear()

        With LVROutros
            .Items.AddRange(objORealizado.ToArray)
            .ListViewItemSorter = CSROutros
            .Sort()
            ' Actualiza a Linha Sorted
            .EndUpdate()

            ' Selecciona a primeira linha 
            If .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If
        End With
        Funcoes.RedimListView(LVROutros)
        objORealizado.Clear()

        ' The actual totals go to the R labels, which mirror the P labels filled by
        ' CarregarOTPrev.
        MobHHR.Text = dMobHH.ToDecimal
        CustoRMaoObra.Text = dCustoHH.ToDecimal
        CustoRMateriais.Text = dCustoMP.ToDecimal
        CustoROutros.Text = dCustoOP.ToDecimal
    End Sub


#End Region

End Class
