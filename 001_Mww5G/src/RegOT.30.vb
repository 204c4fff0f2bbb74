' Loads the forecast rows of the order whose key is in CodOT.Tag into three list views,
' LVPMaoObra, LVPMateriais and LVPOutros, and writes their totals to the form. CarregarOTPrev
' builds one query, reads each row and sorts it by its CodTipReg code into one of three item
' buffers, adding its values to running totals as it goes. The buffers are loaded into the list
' views only after the query has been read. The sorters are then restored, the first item of each
' list is selected, and the totals are written before CalcularCustos is called.
Imports ObsaRen
Imports GalteTra
Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    Sub CarregarOTPrev()
        Dim WhereC As String = String.Empty
        Dim PMaoObra As Double = 0
        Dim PMateriais As Double = 0
        Dim POutros As Double = 0
        Dim PMdHHP As Double = 0
        Dim LVIPMaoObra As New List(Of ListViewItem)
        Dim LVIPMateriais As New List(Of ListViewItem)
        Dim LVIPOutros As New List(Of ListViewItem)
        Dim Lista As String = String.Empty
        Dim CodTipReg As String = String.Empty
        ' Each list view loses its sorter before it is filled so the items are not re-sorted on
        ' load. BeginUpdate here pairs with the EndUpdate in each With block below, so the list
        ' stays frozen until those run.
        LVPMaoObra.Items.Clear()
        LVPMaoObra.ListViewItemSorter = Nothing
        LVPMaoObra.BeginUpdate()
        LVPMateriais.Items.Clear()
        LVPMateriais.ListViewItemSorter = Nothing
        LVPMateriais.BeginUpdate()
        LVPOutros.Items.Clear()
        LVPOutros.ListViewItemSorter = Nothing
        LVPOutros.BeginUpdate()
        ' The boolean literal for TarefasOts.FlgActivo depends on the engine: True for JET and 1
        ' for SQL. For any other MotorBD value, WhereC stays empty and the active-task filter is
        ' dropped.
        If Propriedades.MotorBD = "JET" Then
            WhereC = "AND (PrevisaoPlan.UltAptTrf IS NULL OR (NOT PrevisaoPlan.UltAptTrf IS NULL AND TarefasOts.FlgActivo = True)) "
        ElseIf Propriedades.MotorBD = "SQL" Then
            WhereC = "AND (PrevisaoPlan.UltAptTrf IS NULL OR (NOT PrevisaoPlan.UltAptTrf IS NULL AND TarefasOts.FlgActivo = 1)) "
        End If
        ' The LEFT JOINs keep forecast rows that have no linked task or article. The WhereC filter
        ' keeps rows with no UltAptTrf, or rows whose linked task is active. The rows are ordered
        ' by UltAptPrv.
        Lista = "SELECT PrevisaoPlan.UltAptPrv, PrevisaoPlan.UltAptFic, PrevisaoPlan.UltAptTrf, TarefasOts.CodTipPrp, TarefasOts.CodPlnMan, TarefasOts.FlgPlnMan, TarefasOts.CodPlnPrp, " &
                "PrevisaoPlan.CodTipReg, PrevisaoPlan.CodEspCld, PrevisaoPlan.NroHorPrv, PrevisaoPlan.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", PrevisaoPlan.QtdArtigo, MestreArtigos.UndArtigo, " &
            "PrevisaoPlan.CodSrvico, PrevisaoPlan.DscSrvico, PrevisaoPlan.CodForNcd, PrevisaoPlan.ValAptPrv, PrevisaoPlan.CodConta_ " &
            "FROM ((PrevisaoPlan LEFT JOIN TarefasOts ON PrevisaoPlan.UltAptTrf = TarefasOts.UltAptTrf AND PrevisaoPlan.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN MestreArtigos ON PrevisaoPlan.CodArtigo = MestreArtigos.CodArtigo) " &
            "WHERE PrevisaoPlan.CodOrdClb = '" + Funções.FixString(CodOT.Tag) + "' " +
            WhereC +
            "ORDER BY PrevisaoPlan.UltAptPrv"
        Using RegistoPrev As DataSet = Funções.BDSelect(Lista)
            If RegistoPrev.Tables.Count <> 0 Then
                Try
                    For Each RegRowPr As DataRow In RegistoPrev.Tables.Item(0).Rows
                        ' Rows without UltAptPrv or CodTipReg are skipped entirely. Each kept row
                        ' stores its UltAptPrv in the item Tag.
                        If Not RegRowPr.IsNull("UltAptPrv") And Not RegRowPr.IsNull("CodTipReg") Then
                            Dim DadosOT As New ListViewItem With {
                                .Tag = RegRowPr.Item("UltAptPrv")
                            }
                            ' Lista is reused here as the item text. It starts as RegFMP.CodFMP
                            ' when UltAptFic is set, then the plan code is appended with a
                            ' separator. For example, "F1" and CodPlnMan "PM2" give "F1 / PM2",
                            ' while a row without UltAptFic gives just "PM2".
                            Lista = If(Not RegRowPr.IsNull("UltAptFic"), RegFMP.CodFMP, "")
                            If Not RegRowPr.IsNull("CodTipPrp") AndAlso RegRowPr.Item("CodTipPrp").ToString.ToUpper = "B" Then
                                If Not RegRowPr.IsNull("CodPlnMan") AndAlso RegRowPr.Item("CodPlnMan") <> "" Then
                                    Lista = Lista & If(Lista <> "", " / ", "") & RegRowPr.Item("CodPlnMan")
                                End If
                                ' For type "B", the item is shown in gray when FlgPlnMan is true.
                                ' All other cases use the normal window text color.
                                DadosOT.ForeColor = If(Not RegRowPr.IsNull("FlgPlnMan") AndAlso CBool(RegRowPr.Item("FlgPlnMan")), Color.Gray, SystemColors.WindowText)
                            ElseIf Not RegRowPr.IsNull("CodTipPrp") AndAlso RegRowPr.Item("CodTipPrp").ToString.ToUpper = "P" Then
                                If Not RegRowPr.IsNull("CodPlnPrp") AndAlso RegRowPr.Item("CodPlnPrp") <> "" Then
                                    Lista = Lista & If(Lista <> "", " / ", "") & RegRowPr.Item("CodPlnPrp")
                                End If
                                DadosOT.ForeColor = SystemColors.WindowText
                            Else
                                DadosOT.ForeColor = SystemColors.WindowText
                            End If
                            DadosOT.Text = Lista
                            ' CodTipReg is upper-cased, so lowercase codes reach the same
                            ' branches. Codes other than H, M, O and U add no item and no total.
                            CodTipReg = If(Not RegRowPr.IsNull("CodTipReg"), RegRowPr.Item("CodTipReg").ToString.ToUpper, "")
                            If CodTipReg = "H" Then
                                ' The subitem order in each branch sets the column layout of its
                                ' list. It must stay in step with that list's columns and with its
                                ' sorter.
                                DadosOT.SubItems.Add(If(Not RegRowPr.IsNull("CodEspCld"), RegRowPr.Item("CodEspCld"), ""))
                                PMdHHP += If(Not RegRowPr.IsNull("NroHorPrv"), RegRowPr.Item("NroHorPrv"), 0)
                                DadosOT.SubItems.Add((If(Not RegRowPr.IsNull("NroHorPrv"), CDbl(RegRowPr.Item("NroHorPrv")), 0)).ToDecimal)
                                PMaoObra += If(Not RegRowPr.IsNull("ValAptPrv"), RegRowPr.Item("ValAptPrv"), 0)
                                DadosOT.SubItems.Add((If(Not RegRowPr.IsNull("ValAptPrv"), CDbl(RegRowPr.Item("ValAptPrv")), 0)).ToDecimal)
                                DadosOT.SubItems.Add(If(Not RegRowPr.IsNull("CodConta_"), RegRowPr.Item("CodConta_"), ""))
                                LVIPMaoObra.Add(DadosOT)
                            ElseIf CodTipReg = "M" Then
                                DadosOT.SubItems.Add(If(Not RegRowPr.IsNull("CodArtigo"), RegRowPr.Item("CodArtigo"), ""))
                                DadosOT.SubItems.Add(DscParam.DscMestreArtigos(RegRowPr, Idioma, False))
                                DadosOT.SubItems.Add((If(Not RegRowPr.IsNull("QtdArtigo"), CDbl(RegRowPr.Item("QtdArtigo")), 0)).ToDecimal)
                                DadosOT.SubItems.Add(If(Not RegRowPr.IsNull("UndArtigo"), RegRowPr.Item("UndArtigo"), ""))
                                PMateriais += If(Not RegRowPr.IsNull("ValAptPrv"), RegRowPr.Item("ValAptPrv"), 0)
                                DadosOT.SubItems.Add((If(Not RegRowPr.IsNull("ValAptPrv"), CDbl(RegRowPr.Item("ValAptPrv")), 0)).ToDecimal)
                                DadosOT.SubItems.Add(If(Not RegRowPr.IsNull("CodConta_"), RegRowPr.Item("CodConta_"), ""))
                                LVIPMateriais.Add(DadosOT)
                            ElseIf CodTipReg = "O" Or CodTipReg = "U" Then
                                DadosOT.SubItems.Add(If(Not RegRowPr.IsNull("CodSrvico"), RegRowPr.Item("CodSrvico"), ""))
                                DadosOT.SubItems.Add(If(Not RegRowPr.IsNull("CodForNcd"), RegRowPr.Item("CodForNcd"), ""))
                                DadosOT.SubItems.Add(If(Not RegRowPr.IsNull("DscSrvico"), RegRowPr.Item("DscSrvico"), ""))
                                POutros += If(Not RegRowPr.IsNull("ValAptPrv"), RegRowPr.Item("ValAptPrv"), 0)
                                DadosOT.SubItems.Add((If(Not RegRowPr.IsNull("ValAptPrv"), CDbl(RegRowPr.Item("ValAptPrv")), 0)).ToDecimal)
                                DadosOT.SubItems.Add(If(Not RegRowPr.IsNull("CodConta_"), RegRowPr.Item("CodConta_"), ""))
                                LVIPOutros.Add(DadosOT)
                            End If
                        End If
                    Next
                Catch ex As Exception
                    Dim Er As New Erro With {
                        .Produto = Principal.Produto
                    }
                    Er.CodErro.Text = ex.Message
                    Er.ShowDialog()
                End Try
            End If
            RegistoPrev.Clear()
        End Using
        ' All items are added in one AddRange. After that the sorter is restored and Sort runs
        ' once, and EndUpdate ends the freeze from the start of the method. The first item is
        ' selected and scrolled into view only when the list is not empty.
        With LVPMaoObra
            .Items.AddRange(LVIPMaoObra.ToArray)
            .ListViewItemSorter = CSPMaoObra
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        Funções.RedimListView(LVPMaoObra)
        ' The buffer is cleared only after ToArray has copied its items into the list view.
        LVIPMaoObra.Clear()
        With LVPMateriais
            .Items.AddRange(LVIPMateriais.ToArray)
            .ListViewItemSorter = CSPMateriais
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        Funções.RedimListView(LVPMateriais)
        LVIPMateriais.Clear()
        With LVPOutros
            .Items.AddRange(LVIPOutros.ToArray)
            .ListViewItemSorter = CSPOutros
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        Funções.RedimListView(LVPOutros)
        LVIPOutros.Clear()
        ' The totals are written only after every row has been read. CalcularCustos runs last,
        ' once all four values are in place.
        MobHHP.Text = PMdHHP.ToDecimal
        CustoPMaoObra.Text = PMaoObra.ToDecimal
        CustoPMateriais.Text = PMateriais.ToDecimal
        CustoPOutros.Text = POutros.ToDecimal
        CalcularCustos()
    End Sub

End Class
