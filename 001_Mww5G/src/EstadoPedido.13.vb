' Fills this order-status form's budget lists and its work-order list for the current order,
' CodPedido. LerOrcamento reads the order's forecast lines. It sends each line, by its record
' type, to the labour, article or other-cost list, sums the values into per-list totals and a
' grand total, and then calls LerDocumentosOrcamento. LerOT reads the Calibra work orders linked
' to the order and builds a location text, status text, dates and a status icon for each one. Both
' methods detach each list's sorter and suspend drawing while filling, then sort once and resize
' the columns. Query errors are shown in the Erro dialog instead of being raised.
Imports System.Windows.Forms
Imports ObsaRen
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class EstadoPedido
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by every instance of the form rather than held per form, so the clear in LerOT
    ''' empties it for all open instances.
    ''' </summary>
    Public Shared ListaOT As New List(Of String)

    ''' <summary>
    ''' Rebuilds the labour (LVMaoObra), article (LVArtigos) and other-cost (LVOutros) lists from
    ''' the order's forecast lines and updates the six cost boxes.
    ''' </summary>
    Public Sub LerOrcamento()
        Dim SQLQuery As String
        Dim ListViewItem As ListViewItem
        ' The accumulators start at zero, so an unchecked CBOrcamento or an empty result leaves
        ' every cost box at zero.
        Dim ValorMO As Double = 0, CustoT As Double
        Dim Valor1 As Double = 0
        Dim Valor2 As Double = 0
        Dim Valor3 As Double = 0
        Dim Row As DataRow

        ' Removing the sorter stops the list from re-sorting on each Add. BeginUpdate holds
        ' painting until the EndUpdate calls at the end, which run whether or not the query runs.
        LVMaoObra.Items.Clear()
        LVMaoObra.ListViewItemSorter = Nothing
        LVMaoObra.BeginUpdate()

        LVArtigos.Items.Clear()
        LVArtigos.ListViewItemSorter = Nothing
        LVArtigos.BeginUpdate()

        LVOutros.Items.Clear()
        LVOutros.ListViewItemSorter = Nothing
        LVOutros.BeginUpdate()

        ' When the box is unchecked, the lists stay empty and the totals stay zero, but
        ' LerDocumentosOrcamento is still called.
        If CBOrcamento.Checked = True Then
            'query que traz as previsoes do pedido
            SQLQuery = "SELECT PrevisaoPTs.UltAptPrv, PrevisaoPTs.CodTipReg, PrevisaoPTs.CodEspCld, Especialidade.DscEspCld, PrevisaoPTs.NroHorPrv, PrevisaoPTs.CodArtigo," & DscParam.DscMestreArtigos(Idioma) & ", PrevisaoPTs.QtdArtigo, MestreArtigos.UndArtigo, PrevisaoPTs.CodSrvico, PrevisaoPTs.CodForNcd, PrevisaoPTs.DscSrvico, PrevisaoPTs.ValAptPrv, PrevisaoPTs.PrcAptPrv, PrevisaoPTs.CodConta_ "
            ' The order code goes into the query as a quoted literal after passing through
            ' FixString.
            SQLQuery += " FROM ((PrevisaoPTs LEFT JOIN Especialidade ON PrevisaoPTs.CodEspCld = Especialidade.CodEspCld) LEFT JOIN MestreArtigos ON PrevisaoPTs.CodArtigo = MestreArtigos.CodArtigo) WHERE PrevisaoPTs.NroPedTrb = '" & Funções.FixString(CodPedido) & "'"

            Using DS As DataSet = Funções.BDSelect(SQLQuery)
                If DS.Tables.Count <> 0 Then
                    Try
                        ' Each row goes to exactly one list by its uppercased CodTipReg: H to
                        ' labour, M to articles, O to others. Rows whose type is null or any other
                        ' value are skipped and add nothing to the totals.
                        For Each Row In DS.Tables(0).Rows
                            If Row.IsNull("CodTipReg") = False AndAlso Row("CodTipReg").ToString.ToUpper = "H" Then
                                ' The Tag keeps UltAptPrv, or an empty string when it is null, for
                                ' each of the three row kinds.
                                ListViewItem = New ListViewItem() With {.Tag = If(Row.IsNull("UltAptPrv") = False, Row("UltAptPrv"), "")}

                                ' Builds the label as code plus description, for example "C1 -
                                ' Electrician", or just "C1" when the description is empty. When
                                ' the code is null or empty the item text stays blank.
                                If Row.IsNull("CodEspCld") = False AndAlso Row("CodEspCld") <> "" Then
                                    ListViewItem.Text = Row("CodEspCld") & If(Row.IsNull("DscEspCld") = False AndAlso Row("DscEspCld") <> "", " - " & Row("DscEspCld"), "")
                                End If

                                Valor1 += If(Row.IsNull("NroHorPrv") = False, Row("NroHorPrv"), 0)
                                ListViewItem.SubItems.Add(CDbl(If(Row.IsNull("NroHorPrv") = False, Row("NroHorPrv"), 0)).ToDecimal)

                                ' Only the labour rows' ValAptPrv values feed ValorMO. Valor2 and
                                ' Valor3 collect the same column for articles and others.
                                ValorMO += If(Row.IsNull("ValAptPrv") = False, Row("ValAptPrv"), 0)
                                ListViewItem.SubItems.Add(CDbl(If(Row.IsNull("ValAptPrv") = False, Row("ValAptPrv"), 0)).ToDecimal)

                                ListViewItem.SubItems.Add(CDbl(If(Row.IsNull("PrcAptPrv") = False, Row("PrcAptPrv"), 0)).ToDecimal)

                                ListViewItem.SubItems.Add(If(Row.IsNull("CodConta_") = False, Row("CodConta_"), ""))
                                LVMaoObra.Items.Add(ListViewItem)
                            ElseIf Row.IsNull("CodTipReg") = False AndAlso Row("CodTipReg").ToString.ToUpper = "M" Then
                                ListViewItem = New ListViewItem() With {.Tag = If(Row.IsNull("UltAptPrv") = False, Row("UltAptPrv"), "")}

                                ListViewItem.Text = If(Row.IsNull("CodArtigo") = False, Row("CodArtigo"), "")

                                ' The description comes from DscParam using the row and the
                                ' current language, matching the article column added to the
                                ' query.
                                ListViewItem.SubItems.Add(DscParam.DscMestreArtigos(Row, Idioma, False))

                                ListViewItem.SubItems.Add(CDbl(If(Row.IsNull("QtdArtigo") = False, Row("QtdArtigo"), 0)).ToDecimal)

                                ListViewItem.SubItems.Add(If(Row.IsNull("UndArtigo") = False, Row("UndArtigo"), ""))

                                Valor2 += If(Row.IsNull("ValAptPrv") = False, Row("ValAptPrv"), 0)
                                ListViewItem.SubItems.Add(CDbl(If(Row.IsNull("ValAptPrv") = False, Row("ValAptPrv"), 0)).ToDecimal)

                                ListViewItem.SubItems.Add(CDbl(If(Row.IsNull("PrcAptPrv") = False, Row("PrcAptPrv"), 0)).ToDecimal)

                                ListViewItem.SubItems.Add(If(Row.IsNull("CodConta_") = False, Row("CodConta_"), ""))
                                LVArtigos.Items.Add(ListViewItem)
                            ElseIf Row.IsNull("CodTipReg") = False AndAlso Row("CodTipReg").ToString.ToUpper = "O" Then
                                ListViewItem = New ListViewItem() With {.Tag = If(Row.IsNull("UltAptPrv") = False, Row("UltAptPrv"), "")}

                                ListViewItem.Text = If(Row.IsNull("CodSrvico") = False, Row("CodSrvico"), "")

                                ListViewItem.SubItems.Add(If(Row.IsNull("CodForNcd") = False, Row("CodForNcd"), ""))

                                ListViewItem.SubItems.Add(If(Row.IsNull("DscSrvico") = False, Row("DscSrvico"), ""))

                                Valor3 += If(Row.IsNull("ValAptPrv") = False, Row("ValAptPrv"), 0)
                                ListViewItem.SubItems.Add(CDbl(If(Row.IsNull("ValAptPrv") = False, Row("ValAptPrv"), 0)).ToDecimal)

                                ListViewItem.SubItems.Add(CDbl(If(Row.IsNull("PrcAptPrv") = False, Row("PrcAptPrv"), 0)).ToDecimal)

                                ListViewItem.SubItems.Add(If(Row.IsNull("CodConta_") = False, Row("CodConta_"), ""))
                                LVOutros.Items.Add(ListViewItem)
                            End If
                        Next
                    Catch ex As Exception
                        ' Rows already added before the failure stay in the lists, and the totals
                        ' then cover only those rows.
                        Dim Frm As New Erro With {.Produto = Principal.Produto}
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()
                    End Try
                End If
                DS.Clear()
            End Using
        End If

        ' The sorter goes back on only after filling, so each list is sorted once and then
        ' repainted.
        LVMaoObra.ListViewItemSorter = CSMaoObra
        LVMaoObra.Sort()
        LVMaoObra.EndUpdate()
        Funções.RedimListView(LVMaoObra)

        LVArtigos.ListViewItemSorter = CSArtigos
        LVArtigos.Sort()
        LVArtigos.EndUpdate()
        Funções.RedimListView(LVArtigos)

        LVOutros.ListViewItemSorter = CSOutros
        LVOutros.Sort()
        LVOutros.EndUpdate()
        Funções.RedimListView(LVOutros)

        ' The grand total is shown on each of the three tabs. For example, labour 100, articles 40
        ' and others 10 put 150 in all three total boxes.
        CustoT = ValorMO + Valor2 + Valor3
        CustoMaoObra.Text = ValorMO.ToDecimal
        CustoTotalMaoObra.Text = CustoT.ToDecimal
        CustoArtigos.Text = Valor2.ToDecimal
        CustoTotalArtigos.Text = CustoT.ToDecimal
        CustoOutros.Text = Valor3.ToDecimal
        CustoTotalOutros.Text = CustoT.ToDecimal

        ' Runs after the totals are set, whether or not any forecast was read.
        LerDocumentosOrcamento()
    End Sub

    ''' <summary>
    ''' Rebuilds LVOT with the work orders tied to this order, giving each a status text, dates and
    ''' an icon chosen from its status and, for pending orders, from the alarm check.
    ''' </summary>
    Public Sub LerOT()
        Dim Row As DataRow
        Dim ListViewItem As ListViewItem
        Dim Alarme As New OTAlarme
        Dim DscLocalEqp As String
        Dim Data As DateTime
        Dim SQLQuery As String
        Dim ListViewItems As New List(Of ListViewItem)
        Dim EstadoOT As String

        LVOT.Items.Clear()
        LVOT.ListViewItemSorter = Nothing
        LVOT.BeginUpdate()
        ' Both order lists are emptied before any reload, even when the status check below skips
        ' the query.
        ListaOT.Clear()
        ListaOTSel.Clear()

        ' Orders are listed only when the order's Estado tag is N, E, T or H. For any other value
        ' LVOT is left empty but is still sorted and resized below.
        If Estado.Tag = "N" Or Estado.Tag = "E" Or Estado.Tag = "T" Or Estado.Tag = "H" Then
            ' Keeps internal orders (FlgTipEnt I) and external orders whose entity has CodTipEnt
            ' C, filtered through CalibraPTs to the current order.
            SQLQuery = "SELECT Calibra.CodOrdClb, Calibra.DscOrdClb, Calibra.FlgTipEnt, Calibra.CodObjeto, Objectos.DscObjeto, Calibra.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", Calibra.CodCliNte, Forneced.NomFtsFcd, Calibra.StaOrdClb, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, Calibra.DatUltClb, Calibra.PrdOrdClb, Calibra.NroPrdClb, Calibra.NroPrdReg, Objectos.ObjFunDia, Calibra.DatProClb, Calibra.DatIniClb, Calibra.DatFimClb, Calibra.DatLimExe FROM (((((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) LEFT JOIN CalibraPTs ON Calibra.CodOrdClb = CalibraPTs.CodOrdClb) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) WHERE CalibraPTs.NroPedTrb = '" & Funções.FixString(CodPedido) & "' AND ((Calibra.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C') OR Calibra.FlgTipEnt = 'I')"

            Using DS As DataSet = Funções.BDSelect(SQLQuery)
                If DS.Tables.Count <> 0 Then
                    Try
                        ' The alarm thresholds are loaded only when at least one row exists.
                        ' Otherwise the new OTAlarme created above is kept.
                        If DS.Tables(0).Rows.Count <> 0 Then Alarme = Propriedades.OTAlarmes
                        For Each Row In DS.Tables(0).Rows
                            ListViewItem = New ListViewItem() With {.Text = If(Row.IsNull("CodOrdClb") = False, Row("CodOrdClb"), "")}

                            ListViewItem.SubItems.Add(If(Row.IsNull("DscOrdClb") = False, Row("DscOrdClb"), ""))

                            DscLocalEqp = ""
                            ' Builds the location text. Object X1 "Pump" with internal cost centre
                            ' CC2 gives "X1 - Pump / CC2" followed by the DscCentroCusto text. An
                            ' external order with client C10 "Acme" gives "X1 - Pump / C10 -
                            ' Acme".
                            If Row.IsNull("CodObjeto") = False AndAlso Row("CodObjeto") <> "" Then
                                DscLocalEqp = Row("CodObjeto") & If(Row.IsNull("DscObjeto") = False AndAlso Row("DscObjeto") <> "", " - " & Row("DscObjeto"), "")
                            End If

                            If Row.IsNull("FlgTipEnt") = False AndAlso Row("FlgTipEnt").ToString.ToUpper = "I" Then
                                If Row.IsNull("CodCenCst") = False AndAlso Row("CodCenCst") <> "" Then
                                    DscLocalEqp &= If(DscLocalEqp <> "", " / ", "") & Row("CodCenCst") & DscParam.DscCentroCusto(Row, Idioma, True)
                                End If
                            ElseIf Row.IsNull("FlgTipEnt") = False AndAlso Row("FlgTipEnt").ToString.ToUpper = "E" Then
                                If Row.IsNull("CodCliNte") = False AndAlso Row("CodCliNte") <> "" Then
                                    DscLocalEqp &= If(DscLocalEqp <> "", " / ", "") & Row("CodCliNte") & If(Row.IsNull("NomFtsFcd") = False AndAlso Row("NomFtsFcd") <> "", " - " & Row("NomFtsFcd"), "")
                                End If
                            End If

                            ListViewItem.SubItems.Add(DscLocalEqp)

                            ' The Tag holds the uppercased status code so other code can test the
                            ' status without parsing the displayed text.
                            ListViewItem.Tag = If(Row.IsNull("StaOrdClb") = False, Row("StaOrdClb").ToString.ToUpper, "")

                            EstadoOT = If(Row.IsNull("StaOrdClb") = False, Row("StaOrdClb").ToString.ToUpper, "")

                            DscLocalEqp = ""
                            If Row.IsNull("StaOrdClb") = False Then
                                ' Any status code not listed leaves the status column empty.
                                Select Case Row("StaOrdClb").ToString.ToUpper
                                    Case "PR" : DscLocalEqp = Funções.LoadString("F0417") 'Por Realizar
                                    Case "EM" : DscLocalEqp = Funções.LoadString("F0418") 'Em Execução
                                    Case "HI" : DscLocalEqp = Funções.LoadString("F2943") 'Cancelada
                                    Case "TM" : DscLocalEqp = Funções.LoadString("F0419") 'Terminada
                                    Case "NR" : DscLocalEqp = Funções.LoadString("F2349") 'Não se Realiza
                                End Select
                            End If
                            ListViewItem.SubItems.Add(DscLocalEqp)

                            ' Nothing for a DateTime is DateTime.MinValue, so a null date becomes
                            ' MinValue and is shown as an empty cell.
                            Data = If(Row.IsNull("DatProClb") = False, Row("DatProClb"), Nothing)
                            ListViewItem.SubItems.Add(If(Data <> Nothing, Data.ToString(Propriedades.DateFormat), ""))

                            ' Only pending (PR) orders get an alarm icon. The colour returned by
                            ' VerificarOTAlarme maps green to 0, yellow to 1, orange to 10 and red
                            ' to 2. Any other colour leaves the default image.
                            If EstadoOT = "PR" Then
                                Dim OTPeriodicidade As New OTPeriodicidade With {.DataProgramada = Data,
                                                                                 .DataUltima = If(Row.IsNull("DatUltClb") = False, Row("DatUltClb"), Nothing),
                                                                                 .Sistematica = Row.IsNull("FlgPlando") = False AndAlso Row("FlgPlando") AndAlso Row.IsNull("FlgSistem") = False AndAlso Row("FlgSistem"),
                                                                                 .UnidadeCalendario = If(Row.IsNull("PrdOrdClb") = False, Row("PrdOrdClb"), 0),
                                                                                 .PeriodicidadeCalendario = If(Row.IsNull("NroPrdClb") = False, Row("NroPrdClb"), 0),
                                                                                 .PeriodicidadeRegistos = If(Row.IsNull("NroPrdReg") = False, Row("NroPrdReg"), 0),
                                                                                 .FMD = If(Row.IsNull("ObjFunDia") = False, Row("ObjFunDia"), 0)}

                                Select Case Trabalhos.VerificarOTAlarme(Alarme, OTPeriodicidade)
                                    Case Color.Green : ListViewItem.ImageIndex = 0
                                    Case Color.Yellow : ListViewItem.ImageIndex = 1
                                    Case Color.Orange : ListViewItem.ImageIndex = 10
                                    Case Color.Red : ListViewItem.ImageIndex = 2
                                End Select
                            End If

                            Data = Nothing
                            ' A start date is shown only once an order has left the pending and
                            ' not-performed states.
                            If EstadoOT <> "PR" And EstadoOT <> "NR" Then
                                Data = If(Row.IsNull("DatIniClb") = False, Row("DatIniClb"), Nothing)
                            End If
                            ListViewItem.SubItems.Add(If(Data <> Nothing, Data.ToString(Propriedades.DateFormat), ""))

                            Data = Nothing
                            ' An end date is shown only for finished (TM) or cancelled (HI)
                            ' orders.
                            If EstadoOT = "TM" Or EstadoOT = "HI" Then
                                Data = If(Row.IsNull("DatFimClb") = False, Row("DatFimClb"), Nothing)
                            End If
                            ListViewItem.SubItems.Add(If(Data <> Nothing, Data.ToString(Propriedades.DateFormat), ""))

                            ' PR has no case here, so a pending order keeps the alarm icon set
                            ' above.
                            Select Case EstadoOT
                                Case "EM"
                                    ListViewItem.ForeColor = SystemColors.WindowText
                                    Data = If(Row.IsNull("DatLimExe") = False, Row("DatLimExe"), Nothing)
                                    ' An order in execution whose DatLimExe is now or earlier gets
                                    ' image 5. A future or null limit, which is MinValue, gets 3.
                                    ListViewItem.ImageIndex = If(Data <> Nothing And Data <= Now, 5, 3)
                                Case "TM"
                                    ListViewItem.ForeColor = SystemColors.WindowText
                                    ListViewItem.ImageIndex = 4
                                Case "HI"
                                    ListViewItem.ForeColor = Color.Gray
                                    ListViewItem.ImageIndex = 9
                                Case "NR"
                                    ListViewItem.ForeColor = SystemColors.WindowText
                                    ListViewItem.ImageIndex = 8
                                Case ""
                                    ListViewItem.ForeColor = SystemColors.WindowText
                                    ListViewItem.ImageIndex = -1
                            End Select

                            ListViewItems.Add(ListViewItem)
                        Next

                        ' All items are added in one AddRange. Because this is inside the Try, an
                        ' exception part-way through the loop adds none of the rows.
                        LVOT.Items.AddRange(ListViewItems.ToArray)
                    Catch ex As Exception
                        Dim Frm As New Erro With {.Produto = Principal.Produto}
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()
                    End Try
                End If
                DS.Clear()
            End Using
            ListViewItems.Clear()
        End If

        ' As in LerOrcamento, the sorter is attached only after the batch add, so LVOT is sorted
        ' once before painting resumes.
        LVOT.ListViewItemSorter = CSOT
        LVOT.Sort()
        LVOT.EndUpdate()
        Funções.RedimListView(LVOT)
    End Sub

End Class
