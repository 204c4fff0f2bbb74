' Loads the billing view of one order (CodOT). It reads the order's registrations from Cadap,
' left-joined to specialty, article master, stock movement and stock article data, and sorts them
' by type code into labour ("H"), articles ("M") and other charges ("O"). Labour rows are first
' summed per specialty code into Funcao objects and only then turned into list items, while each
' article or other row becomes one item directly. Running totals feed the per-section and grand
' cost, margin and price fields. The order's discounts, VAT rates and notes are then read from
' Calibra, and Alterar stays False for the whole load until the last line sets it back to True.
Imports CrystalDecisions
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Imports ObsaRen.MyExtensions
Imports GalteTra


Partial Public Class RegOTFactura
    Inherits Form

#Region "Factura"

    ''' <summary>
    ''' Takes no arguments and returns nothing: it reads CodOT, Idioma, Produto and
    ''' Propriedades.TaxaIVA and writes its results into the three list views, the total fields, the
    ''' LCadap list and the Calibra-backed controls. Numeric cells show formatted text from
    ''' ToDecimal and keep the raw Double in their Tag.
    ''' </summary>
    Public Sub AbrirFactura()
        Dim DscComando As String = String.Empty
        Dim HH As Double = 0
        Dim TotHH As Double = 0
        Dim TotalMaoObra As Double = 0
        Dim TotQtd As Double = 0
        Dim TotalArtigos As Double = 0
        Dim TotOut As Double = 0
        Dim TotalOutros As Double = 0
        Dim LFuncao As New List(Of Funcao)
        Dim LitVwMaoObra As New List(Of ListViewItem)
        Dim LitVwArtigos As New List(Of ListViewItem)
        Dim LitVwOutros As New List(Of ListViewItem)
        Dim TxIVA As Double = 0

        ' Alterar is only set back to True on the last line, so any exception raised outside the
        ' two Try blocks, for example by BDSelect, leaves it False.
        Alterar = False
        ' LCadap is rebuilt from scratch on each call, with one RegCadap per labour row, so
        ' earlier contents never survive a reload.
        LCadap.Clear()
        LFuncao.Clear()

        LVMaoObra.Items.Clear()
        ' The sorters are detached before filling and reattached after AddRange, followed by a
        ' single Sort, so the items are not re-sorted as they are inserted.
        LVMaoObra.ListViewItemSorter = Nothing
        LVArtigos.Items.Clear()
        LVArtigos.ListViewItemSorter = Nothing
        LVOutros.Items.Clear()
        LVOutros.ListViewItemSorter = Nothing

        ' The left joins keep every Cadap row of the order, even one with no specialty, article or
        ' movement. PctArtigo comes from Artigos matched on both the warehouse and the article of
        ' the referenced movement. The article-description columns come from
        ' DscParam.DscMestreArtigos(Idioma), and the row overload used for the article text reads
        ' them back. CodOT passes through FixString before it is concatenated.
        DscComando = "SELECT Cadap.UltAptReg, Cadap.CodTipReg, Cadap.CodEspCld, Especialidade.DscEspCld, Especialidade.PrcEspCld, Cadap.TotMaobra, " &
                            "Cadap.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", Movimentos.CodArmaze, Cadap.FlgArmaze, " &
                        "Artigos.PctArtigo, Cadap.QtdArtigo, Cadap.QtdArtDev, Cadap.CodAptReg, Cadap.DscAptReg, Cadap.ValAptReg, Cadap.PctAptReg, " &
                        "Cadap.PrcAptReg FROM ((((Cadap LEFT JOIN Especialidade ON Cadap.CodEspCld = Especialidade.CodEspCld) " &
                    " LEFT JOIN MestreArtigos ON Cadap.CodArtigo = MestreArtigos.CodArtigo)" &
                    " LEFT JOIN Movimentos ON Cadap.UltMovMto = Movimentos.UltMovMto)" &
                    " LEFT JOIN Artigos ON Movimentos.CodArmaze = Artigos.CodArmaze AND Movimentos.CodArtigo = Artigos.CodArtigo)" &
                    " WHERE Cadap.CodOrdClb = '" & FixString(CodOT) & "'"


        Using DtsCadap As DataSet = BDSelect(DscComando)
            ' With no table returned, nothing is added, but the totals further down still run and
            ' end up as zeros.
            If DtsCadap.Tables.Count <> 0 Then
                Try
                    For Each DtrCadap As DataRow In DtsCadap.Tables(0).Rows
                        ' Type codes are compared after ToUpper, so "h" and "H" are treated the
                        ' same. Rows with a null or unknown code, and rows in any branch with a
                        ' null UltAptReg, are skipped.
                        If Not DtrCadap.IsNull("CodtipReg") AndAlso DtrCadap("CodTipReg").ToString.ToUpper = "H" Then
                            If Not DtrCadap.IsNull("UltAptReg") Then
                                Dim Cadap As RegOTFactura.RegCadap
                                Cadap = New RegCadap With {
                                        .CodIntRegisto = DtrCadap("UltAptReg")
                                    }
                                Dim EspCadap As Funcao
                                EspCadap = New Funcao
                                ' EspCadap starts as a new Funcao. When the row has a specialty
                                ' code, the instance already in LFuncao for that code is reused,
                                ' so hours, cost and price add up on the same object across rows.
                                ' A row with an empty or null code keeps its own fresh Funcao.
                                If Not DtrCadap.IsNull("CodEspCld") AndAlso DtrCadap.Item("CodEspCld") <> "" Then
                                    Cadap.CodEspecialidade = DtrCadap("CodEspCld")
                                    EspCadap = LFuncao.FirstOrDefault(Function(Funcao) Funcao.CodFuncao = DtrCadap("CodEspCld"))
                                    If EspCadap Is Nothing Then
                                        EspCadap = New Funcao With {
                                                .CodFuncao = DtrCadap("CodEspCld"),
                                                .Texto = DtrCadap("CodEspCld") & If(Not DtrCadap.IsNull("DscEspCld"), " - " & DtrCadap("DscEspCld"), "")
                                            }
                                    End If
                                End If
                                ' HH holds the row's labour hours here. The same variable later
                                ' holds net article quantities and per-specialty margins.
                                HH = If(Not DtrCadap.IsNull("TotMaobra"), DtrCadap("TotMaobra"), 0)
                                Cadap.Horas = HH
                                EspCadap.HH += HH
                                If Not DtrCadap.IsNull("ValAptReg") Then
                                    TotHH += CDbl(DtrCadap("ValAptReg"))
                                    Cadap.CustoHH = DtrCadap("ValAptReg")
                                    EspCadap.CustoHH += CDbl(DtrCadap("ValAptReg"))
                                End If
                                ' Price falls back in order: the stored PrcAptReg, then hours
                                ' times the specialty rate, then the cost. Example: 2.5 hours,
                                ' PrcEspCld 40 and no PrcAptReg add 100 to both TotalMaoObra and
                                ' the specialty's Preco.
                                If Not DtrCadap.IsNull("PrcAptReg") Then
                                    TotalMaoObra += CDbl(DtrCadap("PrcAptReg"))
                                    EspCadap.Preco += CDbl(DtrCadap("PrcAptReg"))
                                ElseIf Not DtrCadap.IsNull("PrcEspCld") Then
                                    TotalMaoObra += HH * CDbl(DtrCadap("PrcEspCld"))
                                    EspCadap.Preco += HH * CDbl(DtrCadap("PrcEspCld"))
                                ElseIf Not DtrCadap.IsNull("ValAptReg") Then
                                    TotalMaoObra += CDbl(DtrCadap("ValAptReg"))
                                    EspCadap.Preco += CDbl(DtrCadap("ValAptReg"))
                                End If
                                ' A specialty is added to LFuncao only the first time its code
                                ' appears. Later rows change the instance already held in the
                                ' list, so its totals keep growing.
                                If LFuncao.FirstOrDefault(Function(Funcao) Funcao.CodFuncao = DtrCadap("CodEspCld").ToString) Is Nothing Then LFuncao.Add(EspCadap)
                                LCadap.Add(Cadap)
                            End If
                            'Artigos
                        ElseIf Not DtrCadap.IsNull("CodtipReg") AndAlso DtrCadap("CodTipReg").ToString.ToUpper = "M" Then
                            If Not DtrCadap.IsNull("UltAptReg") Then
                                ' The item Tag holds the registration id as an Integer. Subitems
                                ' follow the layout 1 warehouse, 2 net quantity, 3 cost, 4 margin
                                ' %, 5 price, and the cells after them are read by those indexes.
                                Dim Lvi As New ListViewItem With {
                                        .Tag = CInt(DtrCadap("UltAptReg"))
                                    }
                                If Not DtrCadap.IsNull("CodArtigo") AndAlso DtrCadap.Item("CodArtigo") <> "" Then
                                    Lvi.Text = DtrCadap("CodArtigo") & DscParam.DscMestreArtigos(DtrCadap, Idioma, True)
                                End If
                                Lvi.SubItems.Add(If(Not DtrCadap.IsNull("CodArmaze"), DtrCadap("CodArmaze"), ""))
                                ' Net quantity is the issued amount minus the returned amount,
                                ' never below 0. Example: 5 issued and 2 returned gives 3, while 2
                                ' issued and 3 returned gives 0, and a row at 0 is left out of the
                                ' list at the end of this branch.
                                HH = (If(Not DtrCadap.IsNull("QtdArtigo"), DtrCadap("QtdArtigo"), 0) - If(Not DtrCadap.IsNull("QtdArtDev"), DtrCadap("QtdArtDev"), 0))
                                If HH < 0 Then HH = 0
                                Lvi.SubItems.Add(HH.ToDecimal)
                                If Not DtrCadap.IsNull("ValAptReg") Then
                                    TotQtd += CDbl(DtrCadap("ValAptReg"))
                                    Lvi.SubItems.Add(CDbl(DtrCadap("ValAptReg")).ToDecimal)
                                    Lvi.SubItems.Item(3).Tag = CDbl(DtrCadap("ValAptReg"))
                                Else
                                    Lvi.SubItems.Add(0.ToDecimal)
                                    Lvi.SubItems.Item(3).Tag = 0
                                End If
                                ' The margin cell uses the stored PctAptReg first. Otherwise it
                                ' uses the stock article's PctArtigo, but only when FlgArmaze is
                                ' True and PctArtigo is present. In every other case it shows 0,
                                ' formatted with "##0.00" rather than ToDecimal.
                                If Not DtrCadap.IsNull("PctAptReg") Then
                                    Lvi.SubItems.Add(CDbl(DtrCadap("PctAptReg")).ToDecimal)
                                    Lvi.SubItems.Item(4).Tag = CDbl(DtrCadap("PctAptReg"))
                                ElseIf Not DtrCadap.IsNull("FlgArmaze") Then
                                    If DtrCadap("FlgArmaze") Then
                                        If Not DtrCadap.IsNull("PctArtigo") Then
                                            Lvi.SubItems.Add(CDbl(DtrCadap("PctArtigo")).ToDecimal)
                                            Lvi.SubItems.Item(4).Tag = CDbl(DtrCadap("PctArtigo"))
                                        Else
                                            Lvi.SubItems.Add(0.0R.ToString("##0.00"))
                                            Lvi.SubItems.Item(4).Tag = 0
                                        End If
                                    Else
                                        Lvi.SubItems.Add(0.0R.ToString("##0.00"))
                                        Lvi.SubItems.Item(4).Tag = 0
                                    End If
                                Else
                                    Lvi.SubItems.Add(0.0R.ToString("##0.00"))
                                    Lvi.SubItems.Item(4).Tag = 0
                                End If
                                ' The price uses the stored PrcAptReg first. Otherwise it uses the
                                ' cost, marked up by PctArtigo when FlgArmaze is True and
                                ' PctArtigo exists. Example: cost 50 and PctArtigo 20 give 50 ×
                                ' 1.2 = 60. With neither a price nor a cost, the cell shows 0.
                                If Not DtrCadap.IsNull("PrcAptReg") Then
                                    TotalArtigos += CDbl(DtrCadap("PrcAptReg"))
                                    Lvi.SubItems.Add(CDbl(DtrCadap("PrcAptReg")).ToDecimal)
                                    Lvi.SubItems.Item(5).Tag = CDbl(DtrCadap("PrcAptReg"))
                                ElseIf Not DtrCadap.IsNull("ValAptReg") Then
                                    If Not DtrCadap.IsNull("FlgArmaze") Then
                                        If DtrCadap("FlgArmaze") Then
                                            If Not DtrCadap.IsNull("PctArtigo") Then
                                                TotalArtigos += (CDbl(DtrCadap("ValAptReg")) * (1 + CDbl(DtrCadap("PctArtigo")) / 100))
                                                Lvi.SubItems.Add((CDbl(DtrCadap("ValAptReg")) * (1 + CDbl(DtrCadap("PctArtigo")) / 100)).ToDecimal)
                                                Lvi.SubItems.Item(5).Tag = CDbl(DtrCadap("ValAptReg")) * (1 + CDbl(DtrCadap("PctArtigo")) / 100)
                                            Else
                                                TotalArtigos += CDbl(DtrCadap("ValAptReg"))
                                                Lvi.SubItems.Add(CDbl(DtrCadap("ValAptReg")).ToDecimal)
                                                Lvi.SubItems.Item(5).Tag = CDbl(DtrCadap("ValAptReg"))
                                            End If
                                        Else
                                            TotalArtigos += CDbl(DtrCadap("ValAptReg"))
                                            Lvi.SubItems.Add(CDbl(DtrCadap("ValAptReg")).ToDecimal)
                                            Lvi.SubItems.Item(5).Tag = CDbl(DtrCadap("ValAptReg"))
                                        End If
                                    Else
                                        TotalArtigos += CDbl(DtrCadap("ValAptReg"))
                                        Lvi.SubItems.Add(CDbl(DtrCadap("ValAptReg")).ToDecimal)
                                        Lvi.SubItems.Item(5).Tag = CDbl(DtrCadap("ValAptReg"))
                                    End If
                                Else
                                    Lvi.SubItems.Add(0.0R.ToString("#,##0.00"))
                                    Lvi.SubItems.Item(5).Tag = 0
                                End If
                                ' Only lines with a non-zero net quantity are shown.
                                If HH <> 0 Then LitVwArtigos.Add(Lvi)
                            End If
                            'Outros
                        ElseIf Not DtrCadap.IsNull("CodtipReg") AndAlso DtrCadap("CodTipReg").ToString.ToUpper = "O" Then
                            If Not DtrCadap.IsNull("UltAptReg") Then
                                ' Subitem layout for other charges: 1 cost, 2 margin %, 3 price.
                                ' The Tag holds the registration id.
                                Dim Lvi As New ListViewItem With {
                                        .Tag = CInt(DtrCadap("UltAptReg"))
                                    }
                                ' The text is the code and the description joined by " - ", and
                                ' the separator is added only when the code is not empty. Example:
                                ' "SRV" and "Transporte" give "SRV - Transporte", while a row with
                                ' no code shows just "Transporte".
                                Lvi.Text = If(Not DtrCadap.IsNull("CodAptReg"), DtrCadap("CodAptReg"), "")
                                If Not DtrCadap.IsNull("DscAptReg") AndAlso DtrCadap.Item("DscAptReg") <> "" Then
                                    Lvi.Text &= If(Not Lvi.Text = "", " - ", "") & DtrCadap("DscAptReg")
                                End If
                                If Not DtrCadap.IsNull("ValAptReg") Then
                                    TotOut += CDbl(DtrCadap("ValAptReg"))
                                    Lvi.SubItems.Add(CDbl(DtrCadap("ValAptReg")).ToDecimal)
                                    Lvi.SubItems.Item(1).Tag = CDbl(DtrCadap("ValAptReg"))
                                Else
                                    Lvi.SubItems.Add(0.ToDecimal)
                                    Lvi.SubItems.Item(1).Tag = 0
                                End If
                                If Not DtrCadap.IsNull("PctAptReg") Then
                                    Lvi.SubItems.Add(CDbl(DtrCadap("PctAptReg")).ToDecimal)
                                    Lvi.SubItems.Item(2).Tag = CDbl(DtrCadap("PctAptReg"))
                                Else
                                    Lvi.SubItems.Add(0.ToDecimal)
                                    Lvi.SubItems.Item(2).Tag = 0
                                End If
                                ' Price falls back to the cost when no price is stored. When both
                                ' are null, the price and the cost each show 0 and nothing is
                                ' added to the totals.
                                If Not DtrCadap.IsNull("PrcAptReg") Then
                                    TotalOutros += CDbl(DtrCadap("PrcAptReg"))
                                    Lvi.SubItems.Add(CDbl(DtrCadap("PrcAptReg")).ToDecimal)
                                    Lvi.SubItems.Item(3).Tag = CDbl(DtrCadap("PrcAptReg"))
                                ElseIf Not DtrCadap.IsNull("ValAptReg") Then
                                    TotalOutros += CDbl(DtrCadap("ValAptReg"))
                                    Lvi.SubItems.Add(CDbl(DtrCadap("ValAptReg")).ToDecimal)
                                    Lvi.SubItems.Item(3).Tag = CDbl(DtrCadap("ValAptReg"))
                                Else
                                    Lvi.SubItems.Add(0.ToDecimal)
                                    Lvi.SubItems.Item(3).Tag = 0
                                End If
                                LitVwOutros.Add(Lvi)
                            End If
                        End If
                    Next
                Catch ex As Exception
                    Dim f As New ObsaRen.Erro With {
                        .Produto = Produto
                        }
                    f.CodErro.Text = ex.Message
                    f.ShowDialog()
                End Try
            End If
            DtsCadap.Clear()
        End Using

        ' Each specialty becomes one labour line. Its margin is derived from the summed price over
        ' the summed cost: (Preco / CustoHH − 1) × 100. Example: cost 80 and price 100 give 25. A
        ' zero cost gives a margin of 0 instead of a division by zero.
        For Each Item As Funcao In LFuncao
            Dim lvi As New ListViewItem With {
                    .Tag = Item.CodFuncao,
                    .Text = Item.Texto
                }
            lvi.SubItems.Add(Item.HH.ToDecimal)
            lvi.SubItems.Item(1).Tag = Item.HH
            lvi.SubItems.Add(Item.CustoHH.ToDecimal)
            lvi.SubItems.Item(2).Tag = Item.CustoHH
            If Not Item.CustoHH = 0 Then
                HH = ((Item.Preco / Item.CustoHH) - 1) * 100
                lvi.SubItems.Add(HH.ToDecimal)
                lvi.SubItems.Item(3).Tag = HH
            Else
                lvi.SubItems.Add(0.ToDecimal)
                lvi.SubItems.Item(3).Tag = 0
            End If
            lvi.SubItems.Add(Item.Preco.ToDecimal)
            lvi.SubItems.Item(4).Tag = Item.Preco
            LitVwMaoObra.Add(lvi)
        Next

        ' Items.Count is used as a Boolean, so any non-zero count selects, focuses and scrolls to
        ' the first sorted item. With an empty list, the per-line cost, margin and price fields
        ' are reset to 0, because no item can be selected.
        With LVMaoObra
            .Items.AddRange(LitVwMaoObra.ToArray)
            .ListViewItemSorter = CSMaoObra
            .Sort()
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            Else
                CustoMaoObraReg.Tag = 0
                CustoMaoObraReg.Text = 0.ToDecimal
                MargemMaoObraReg.Tag = 0
                MargemMaoObraReg.Text = 0.ToDecimal
                PrecoMaoObraReg.Tag = 0
                PrecoMaoObraReg.Text = 0.ToDecimal
            End If
        End With
        RedimListView(LVMaoObra)

        ' Article lines go through the same fill, sort and select steps as labour, with their own
        ' sorter CSArtigos and their own per-line fields.
        With LVArtigos
            .Items.AddRange(LitVwArtigos.ToArray)
            .ListViewItemSorter = CSArtigos
            .Sort()
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            Else
                CustoArtigosReg.Tag = 0
                CustoArtigosReg.Text = 0.ToDecimal
                MargemArtigosReg.Tag = 0
                MargemArtigosReg.Text = 0.ToDecimal
                PrecoArtigosReg.Tag = 0
                PrecoArtigosReg.Text = 0.ToDecimal
            End If
        End With
        RedimListView(LVArtigos)

        ' Other-charge lines follow the same pattern, using CSOutros and the Outros per-line
        ' fields.
        With LVOutros
            .Items.AddRange(LitVwOutros.ToArray)
            .ListViewItemSorter = CSOutros
            .Sort()
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            Else
                CustoOutrosReg.Tag = 0
                CustoOutrosReg.Text = 0.ToDecimal
                MargemOutrosReg.Tag = 0
                MargemOutrosReg.Text = 0.ToDecimal
                PrecoOutrosReg.Tag = 0
                PrecoOutrosReg.Text = 0.ToDecimal
            End If
        End With
        RedimListView(LVOutros)

        ' Section margin is the markup over cost, (price / cost − 1) × 100, and it is 0 when the
        ' cost is 0. Example: labour cost 200 and price 260 give 30.
        CustoMaoObra.Tag = TotHH
        CustoMaoObra.Text = TotHH.ToDecimal
        MargemMaoObra.Tag = If(TotHH <> 0, ((TotalMaoObra / TotHH) - 1) * 100, 0)
        MargemMaoObra.Text = CDbl(MargemMaoObra.Tag).ToDecimal
        PrecoMaoObra.Tag = TotalMaoObra
        PrecoMaoObra.Text = TotalMaoObra.ToDecimal

        CustoArtigos.Tag = TotQtd
        CustoArtigos.Text = TotQtd.ToDecimal
        MargemArtigos.Tag = If(TotQtd <> 0, ((TotalArtigos / TotQtd) - 1) * 100, 0)
        MargemArtigos.Text = CDbl(MargemArtigos.Tag).ToDecimal
        PrecoArtigos.Tag = TotalArtigos
        PrecoArtigos.Text = TotalArtigos.ToDecimal

        CustoOutros.Tag = TotOut
        CustoOutros.Text = TotOut.ToDecimal
        MargemOutros.Tag = If(TotOut <> 0, ((TotalOutros / TotOut) - 1) * 100, 0)
        MargemOutros.Text = CDbl(MargemOutros.Tag).ToDecimal
        PrecoOutros.Tag = TotalOutros
        PrecoOutros.Text = TotalOutros.ToDecimal

        ' The grand margin is taken from the summed prices over the summed costs, not from an
        ' average of the section margins. Example: labour 100 → 150 and articles 300 → 330 give
        ' 480 / 400, which is 20%, whereas averaging 50% and 10% would give 30%.
        CustoTotal.Tag = TotHH + TotQtd + TotOut
        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
        MargemTotal.Tag = If(TotHH + TotQtd + TotOut <> 0, ((TotalMaoObra + TotalArtigos + TotalOutros) / (TotHH + TotQtd + TotOut) - 1) * 100, 0)
        MargemTotal.Text = CDbl(MargemTotal.Tag).ToDecimal
        PrecoTotal.Tag = TotalMaoObra + TotalArtigos + TotalOutros
        PrecoTotal.Text = CDbl(PrecoTotal.Tag).ToDecimal

        ' TxIVA is the default VAT rate, used for any section whose VAT column is null on the
        ' order.
        TxIVA = Propriedades.TaxaIVA
        DscComando = "SELECT DesMaobra, DesArtigo, DesCodSrv, IVAMaobra, IVAArtigo, IVACodSrv, ObsOrdClb " &
        "FROM Calibra WHERE CodOrdClb = '" & FixString(CodOT) & "'"
        Using DtsCalibra As DataSet = BDSelect(DscComando)
            If Not DtsCalibra.Tables.Count = 0 Then
                ' Only the first Calibra row is read. When there is no row, the discount, VAT and
                ' notes controls keep whatever they held before.
                If DtsCalibra.Tables(0).Rows.Count Then
                    Try
                        With DtsCalibra.Tables(0).Rows(0)
                            DescMaoObra.Text = CDbl(If(Not .IsNull("DesMaobra"), .Item("DesMaobra"), 0)).ToDecimal
                            If Not .IsNull("IVAMaobra") Then
                                ' The combo is matched on the exact ToDecimal text of the rate. A
                                ' stored rate that is not yet listed is appended and then
                                ' selected, so the order's rate always ends up selected even when
                                ' it is not among the preset entries.
                                If TXIVAMaoObra.FindStringExact(CDbl(.Item("IVAMaobra")).ToDecimal) <> -1 Then
                                    TXIVAMaoObra.SelectedIndex = TXIVAMaoObra.FindStringExact(CDbl(.Item("IVAMaobra")).ToDecimal)
                                Else
                                    TXIVAMaoObra.Items.Add(CDbl(.Item("IVAMaobra")).ToDecimal)
                                    TXIVAMaoObra.SelectedIndex = TXIVAMaoObra.FindStringExact(CDbl(.Item("IVAMaobra")).ToDecimal)
                                End If
                            Else
                                ' With no stored rate, the default TxIVA is added to the list if
                                ' it is missing and then selected.
                                If TXIVAMaoObra.FindStringExact(CDbl(TxIVA).ToDecimal) = -1 Then
                                    TXIVAMaoObra.Items.Add(CDbl(TxIVA).ToDecimal)
                                End If
                                TXIVAMaoObra.SelectedIndex = TXIVAMaoObra.FindStringExact(CDbl(TxIVA).ToDecimal)
                            End If
                            DescArtigos.Text = CDbl(If(Not .IsNull("DesArtigo"), .Item("DesArtigo"), 0)).ToDecimal
                            ' Articles and other charges use the same VAT rule as labour, each
                            ' with its own column and combo.
                            If Not .IsNull("IVAArtigo") Then
                                If TXIVAArtigos.FindStringExact(CDbl(.Item("IVAArtigo")).ToDecimal) <> -1 Then
                                    TXIVAArtigos.SelectedIndex = TXIVAArtigos.FindStringExact(CDbl(.Item("IVAArtigo")).ToDecimal)
                                Else
                                    TXIVAArtigos.Items.Add(CDbl(.Item("IVAArtigo")).ToDecimal)
                                    TXIVAArtigos.SelectedIndex = TXIVAArtigos.FindStringExact(CDbl(.Item("IVAArtigo")).ToDecimal)
                                End If
                            Else
                                If TXIVAArtigos.FindStringExact(CDbl(TxIVA).ToDecimal) = -1 Then
                                    TXIVAArtigos.Items.Add(CDbl(TxIVA).ToDecimal)
                                End If
                                TXIVAArtigos.SelectedIndex = TXIVAArtigos.FindStringExact(CDbl(TxIVA).ToDecimal)
                            End If
                            DescOutros.Text = CDbl(If(Not .IsNull("DesCodSrv"), .Item("DesCodSrv"), 0)).ToDecimal
                            If Not .IsNull("IVACodSrv") Then
                                If TXIVAOutros.FindStringExact(CDbl(.Item("IVACodSrv")).ToDecimal) <> -1 Then
                                    TXIVAOutros.SelectedIndex = TXIVAOutros.FindStringExact(CDbl(.Item("IVACodSrv")).ToDecimal)
                                Else
                                    TXIVAOutros.Items.Add(CDbl(.Item("IVACodSrv")).ToDecimal)
                                    TXIVAOutros.SelectedIndex = TXIVAOutros.FindStringExact(CDbl(.Item("IVACodSrv")).ToDecimal)
                                End If
                            Else
                                If TXIVAOutros.FindStringExact(CDbl(TxIVA).ToDecimal) = -1 Then
                                    TXIVAOutros.Items.Add(CDbl(TxIVA).ToDecimal)
                                End If
                                TXIVAOutros.SelectedIndex = TXIVAOutros.FindStringExact(CDbl(TxIVA).ToDecimal)
                            End If
                            ' A null ObsOrdClb clears the notes box, so notes from a previously
                            ' loaded order do not remain.
                            Observacoes.Text = If(Not .IsNull("ObsOrdClb"), .Item("ObsOrdClb"), "")
                        End With
                    Catch ex As Exception
                        Dim f As New ObsaRen.Erro With {
                                .Produto = Produto
                            }
                        f.CodErro.Text = ex.Message
                        f.ShowDialog()
                    End Try
                End If
            End If
            DtsCalibra.Clear()
        End Using
        ' Alterar becomes True only after every control has been filled.
        Alterar = True

    End Sub

#End Region

End Class
