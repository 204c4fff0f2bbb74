' Fills the LVEstatisticas list with the 15 most recent records of one kind for the article in
' CodArtigo.Tag and the current warehouse: open supplier order lines, consolidated receipt
' movements ('E') or consolidated inventory movements ('I'). Each loader runs the same steps:
' clear the list and detach the sorter, build a query whose boolean literal depends on
' Propriedades.MotorBD, read it through Funcoes.BDSelect, map each row to a ListViewItem with
' empty or zero defaults for nulls, then add all items at once. After that it resizes the columns,
' reattaches the CSEstatisticas sorter, sorts, and writes the item count to SLEstatisticas.
' LVEstatisticas, SLEstatisticas and CSEstatisticas are shared by all three loaders.
Imports ObsaRen

Partial Public Class EstatisticasArtigo
    Inherits System.Windows.Forms.Form

    Public Sub CarregarEncomendas()
        Dim FlgNAnul As String = String.Empty
        Dim ListVI As New List(Of ListViewItem)
        Dim Fornec As String = String.Empty

        LVEstatisticas.Items.Clear()
        ' The sorter is detached while the list is refilled and reattached only after all items
        ' are added, so items are not sorted as each one is inserted.
        LVEstatisticas.ListViewItemSorter = Nothing
        SLEstatisticas.Text = ""

        ' Access (JET) compares the flag with True/False, while SQL Server compares it with 0/1.
        ' If MotorBD is neither value, FlgNAnul stays empty and cancelled orders are not filtered
        ' out.
        If Propriedades.MotorBD = "JET" Then
            FlgNAnul = "AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = False) "
        ElseIf Propriedades.MotorBD = "SQL" Then
            FlgNAnul = "AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = 0) "
        End If

        Dim Query As String
        ' The query joins order lines to their header on both UltRqcEnc and CodForNcd, then joins
        ' the header to its supplier. The WHERE tests on ReqEnc and Forneced columns discard rows
        ' where those LEFT JOINs found no match. TOP 15 with descending DatNcdEnc keeps the newest
        ' orders, and headers with status 'DRF' or 'ENC' are excluded.
        Query = "SELECT TOP 15 ReqEnc.UltRqcEnc, ReqEnc.DatNcdEnc, ReqEnc.CodRqcEnc, ReqEnc.CodForNcd, " &
                     "Forneced.NomFtsFcd, ReqEncItemConsul.QtdArtEnc, ReqEncItemConsul.CstArtEnc, " &
                     "ReqEncItemConsul.QtdArtRec, ReqEncItemConsul.FlgArtFim " &
                     "FROM ((ReqEncItemConsul LEFT JOIN ReqEnc ON ReqEncItemConsul.UltRqcEnc = ReqEnc.UltRqcEnc " &
                     "AND ReqEncItemConsul.CodForNcd = ReqEnc.CodForNcd) " &
                     "LEFT JOIN Forneced ON ReqEnc.CodForNcd = Forneced.CodForncd) " &
                     "WHERE ReqEnc.StaRqcEnc <> 'DRF' AND ReqEnc.StaRqcEnc <> 'ENC' " &
                     "AND Forneced.CodTipEnt = 'F' " &
                     "AND ReqEncItemConsul.CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' " &
                     "AND ReqEncItemConsul.CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' " &
                     FlgNAnul &
                     "ORDER BY ReqEnc.DatNcdEnc DESC"

        Using rsEncom = Funcoes.BDSelect(Query)
            ' The Tables.Count check skips row mapping when BDSelect returns no table, but the
            ' list is still resized, sorted and given an empty status text below.
            If rsEncom.Tables.Count <> 0 Then
                Try
                    For Each rowEncom As DataRow In rsEncom.Tables(0).Rows
                        ' Tag holds the order's UltRqcEnc value, not the text that is displayed.
                        Dim LVItem As New ListViewItem With {.Tag = rowEncom("UltRqcEnc")}
                        ' A null date gives an empty cell. Otherwise the configured date format is
                        ' followed by the 24-hour time.
                        LVItem.Text = If(rowEncom.IsNull("DatNcdEnc"), "", CDate(rowEncom("DatNcdEnc")).ToString(Propriedades.DateFormat & " HH:mm"))
                        LVItem.SubItems.Add(If(Not rowEncom.IsNull("CodRqcEnc") AndAlso rowEncom("CodRqcEnc") <> "", rowEncom("CodRqcEnc"), ""))
                        Fornec = ""
                        ' The supplier cell is "code - name", for example "F01 - Alfa". It is just
                        ' "F01" when the name is empty, and it is blank when there is no code,
                        ' even if a name exists.
                        If Not rowEncom.IsNull("CodForNcd") AndAlso rowEncom("CodForNcd") <> "" Then
                            Fornec = rowEncom("CodForNcd")
                            If Not rowEncom.IsNull("NomFtsFcd") AndAlso rowEncom("NomFtsFcd") <> "" Then Fornec &= " - " & rowEncom("NomFtsFcd")
                        End If
                        LVItem.SubItems.Add(Fornec)
                        ' Null quantities and costs become 0 before the ToDecimal conversion.
                        LVItem.SubItems.Add(CDbl(If(Not rowEncom.IsNull("QtdArtEnc"), rowEncom("QtdArtEnc"), 0)).ToDecimal)
                        LVItem.SubItems.Add(CDbl(If(Not rowEncom.IsNull("CstArtEnc"), rowEncom("CstArtEnc"), 0)).ToDecimal)
                        ' A line flagged as finished is greyed out and always gets image 5,
                        ' whatever its quantities are.
                        If Not rowEncom.IsNull("FlgArtFim") AndAlso CBool(rowEncom("FlgArtFim")) Then
                            LVItem.ForeColor = Color.Gray
                            LVItem.ImageIndex = 5
                        Else
                            ' A null received quantity counts as not yet received (image 2). For
                            ' an ordered quantity of 10, receiving 0 gives image 2, receiving 4
                            ' gives image 4, and receiving 10 or more gives image 5. An ordered
                            ' quantity of 0 matches no branch, so the item keeps its default
                            ' image.
                            If Not rowEncom.IsNull("QtdArtRec") Then
                                If Not rowEncom.IsNull("QtdArtEnc") AndAlso CDbl(rowEncom("QtdArtEnc")) <> 0 And CDbl(rowEncom("QtdArtRec")) = 0 Then
                                    LVItem.ImageIndex = 2 'Por receber
                                ElseIf Not rowEncom.IsNull("QtdArtEnc") AndAlso CDbl(rowEncom("QtdArtEnc")) <> 0 And CDbl(rowEncom("QtdArtEnc")) > CDbl(rowEncom("QtdArtRec")) Then
                                    LVItem.ImageIndex = 4 'Recebido parcialmente
                                ElseIf Not rowEncom.IsNull("QtdArtEnc") AndAlso CDbl(rowEncom("QtdArtEnc")) <> 0 And CDbl(rowEncom("QtdArtEnc")) <= CDbl(rowEncom("QtdArtRec")) Then
                                    LVItem.ImageIndex = 5 'Recebido
                                End If
                            Else
                                LVItem.ImageIndex = 2 'Por receber
                            End If
                        End If
                        ListVI.Add(LVItem)
                    Next
                    ' AddRange runs only after the loop finishes, so an exception on any row
                    ' leaves the list empty instead of partly filled.
                    LVEstatisticas.Items.AddRange(ListVI.ToArray)
                Catch ex As Exception
                    ' Any failure while mapping rows, such as a failed cast, is reported through
                    ' the Erro dialog, and the method then carries on to resize and sort.
                    Dim ErrorErro As New Erro With {.Produto = Principal.Produto}
                    ErrorErro.CodErro.Text = ex.Message
                    ErrorErro.ShowDialog()
                End Try
            End If

            rsEncom.Clear()
        End Using

        ' Column sizing runs after the items are in place, so it sees the final contents.
        Funcoes.RedimListView(LVEstatisticas)
        With LVEstatisticas
            ' Reattaching the sorter and calling Sort reorder the 15 rows by CSEstatisticas's
            ' column and direction, so the final order can differ from the query's date order.
            ' SetSortIcon then marks that column header.
            .ListViewItemSorter = CSEstatisticas
            .Sort()
            .SetSortIcon(CSEstatisticas.SortColumn, CSEstatisticas.Order)
            ' The status text shows the count followed by resource string F2658, for example "15
            ' …", and is blank when the list is empty.
            SLEstatisticas.Text = If(.Items.Count <> 0, $"{.Items.Count} {Funcoes.LoadString("F2658")}", "")
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub CarregarEntradas()
        Dim FlgCslid As String = String.Empty
        Dim ListVI As New List(Of ListViewItem)
        Dim Fornec As String = String.Empty
        LVEstatisticas.Items.Clear()
        LVEstatisticas.ListViewItemSorter = Nothing
        SLEstatisticas.Text = ""

        ' This string opens the WHERE clause: consolidated entry movements ('E') from suppliers of
        ' type 'F'. The query appends its own conditions to it with AND.
        If Propriedades.MotorBD = "JET" Then
            FlgCslid = "WHERE Movimentos.CodMovMto = 'E' AND Movimentos.FlgCnsLid = True AND Forneced.CodTipEnt = 'F' "
        ElseIf Propriedades.MotorBD = "SQL" Then
            FlgCslid = "WHERE Movimentos.CodMovMto = 'E' AND Movimentos.FlgCnsLid = 1 AND Forneced.CodTipEnt = 'F' "
        End If

        Dim Query As String
        ' Movements are linked to their receipt header and supplier. Sorting by date and then by
        ' UltMovMto, both descending, means that when several movements share a timestamp, the
        ' latest one comes first before TOP 15 cuts the list.
        Query = "SELECT TOP 15 Movimentos.DatMovMto, Entradas.CodEntrda, " &
                "Entradas.CodForNcd, Forneced.NomFtsFcd, Movimentos.QtdMovMto, Movimentos.CstMovMto " &
                "FROM ((Movimentos LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) " &
                "LEFT JOIN Forneced ON Entradas.CodForNcd = Forneced.CodForncd) " &
                FlgCslid & "AND Movimentos.CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' " &
                "AND Movimentos.CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' ORDER BY Movimentos.DatMovMto DESC, Movimentos.UltMovMto DESC"
        Using rsMovimento = Funcoes.BDSelect(Query)
            If rsMovimento.Tables.Count <> 0 Then
                Try
                    For Each rowMovimento As DataRow In rsMovimento.Tables(0).Rows
                        Dim LVItem As New ListViewItem
                        ' An empty date cell still leaves the row in the list; only the text is
                        ' blank.
                        LVItem.Text = If(rowMovimento.IsNull("DatMovMto"), "", CDate(rowMovimento("DatMovMto")).ToString(Propriedades.DateFormat & " HH:mm"))
                        LVItem.SubItems.Add(If(Not rowMovimento.IsNull("CodEntrda") AndAlso rowMovimento("CodEntrda") <> "", rowMovimento("CodEntrda"), ""))
                        Fornec = ""
                        If Not rowMovimento.IsNull("CodForNcd") AndAlso rowMovimento("CodForNcd") <> "" Then
                            Fornec = rowMovimento("CodForNcd")
                            If Not rowMovimento.IsNull("NomFtsFcd") AndAlso rowMovimento("NomFtsFcd") <> "" Then Fornec &= " - " & rowMovimento("NomFtsFcd")
                        End If
                        LVItem.SubItems.Add(Fornec)
                        LVItem.SubItems.Add(CDbl(If(Not rowMovimento.IsNull("QtdMovMto"), rowMovimento("QtdMovMto"), 0)).ToDecimal)
                        ' Unlike the order list, cost here is a formatted string with grouping and
                        ' three decimals. For example, 1234.5 shows as 1,234.500, with separators
                        ' that follow the current culture.
                        LVItem.SubItems.Add(CDbl(If(Not rowMovimento.IsNull("CstMovMto"), rowMovimento("CstMovMto"), 0)).ToString("#,##0.000"))
                        ' Every receipt row shares icon 0, because no received-state logic applies
                        ' here.
                        LVItem.ImageIndex = 0 'Entradas
                        ListVI.Add(LVItem)
                    Next
                    LVEstatisticas.Items.AddRange(ListVI.ToArray)
                Catch ex As Exception
                    Dim ErrorErro As New Erro With {.Produto = Principal.Produto}
                    ErrorErro.CodErro.Text = ex.Message
                    ErrorErro.ShowDialog()
                End Try
            End If

            rsMovimento.Clear()
        End Using

        Funcoes.RedimListView(LVEstatisticas)
        With LVEstatisticas
            .ListViewItemSorter = CSEstatisticas
            .Sort()
            .SetSortIcon(CSEstatisticas.SortColumn, CSEstatisticas.Order)
            ' Resource string F1971 labels the count for receipts.
            SLEstatisticas.Text = If(.Items.Count <> 0, $"{.Items.Count} {Funcoes.LoadString("F1971")}", "")
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub CarregarInventarios()
        Dim FlgCslid As String = String.Empty
        Dim ListVI As New List(Of ListViewItem)
        LVEstatisticas.Items.Clear()
        LVEstatisticas.ListViewItemSorter = Nothing
        SLEstatisticas.Text = ""

        If Propriedades.MotorBD = "JET" Then
            ' Inventory movements ('I') are not joined to suppliers, so unlike receipts there is
            ' no CodTipEnt filter.
            FlgCslid = "WHERE Movimentos.CodMovMto = 'I' AND Movimentos.FlgCnsLid = True "
        ElseIf Propriedades.MotorBD = "SQL" Then
            FlgCslid = "WHERE Movimentos.CodMovMto = 'I' AND Movimentos.FlgCnsLid = 1 "
        End If

        Dim Query As String
        ' Inventario supplies the count's code and description through UltInvTar. A movement with
        ' no matching inventory row still appears, with blank code and description cells.
        Query = "SELECT TOP 15 Movimentos.DatMovMto, Inventario.CodInvTar, " &
               "Inventario.DscInvTar, Movimentos.QtdMovMto, Movimentos.CstMovMto " &
               "FROM (Movimentos LEFT JOIN Inventario ON Movimentos.UltInvTar = Inventario.UltInvTar) " &
               FlgCslid & "AND Movimentos.CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' " &
               "AND Movimentos.CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' " &
               "ORDER BY Movimentos.DatMovMto DESC, Movimentos.UltMovMto DESC"
        Using rsMovimento = Funcoes.BDSelect(Query)
            If rsMovimento.Tables.Count <> 0 Then
                Try
                    For Each rowMovimento As DataRow In rsMovimento.Tables(0).Rows
                        Dim LVItem As New ListViewItem
                        LVItem.Text = If(rowMovimento.IsNull("DatMovMto"), "", CDate(rowMovimento("DatMovMto")).ToString(Propriedades.DateFormat & " HH:mm"))
                        LVItem.SubItems.Add(If(Not rowMovimento.IsNull("CodInvTar") AndAlso rowMovimento("CodInvTar") <> "", rowMovimento("CodInvTar"), ""))
                        ' The description column takes the place that the supplier column has in
                        ' the other two lists.
                        LVItem.SubItems.Add(If(Not rowMovimento.IsNull("DscInvTar") AndAlso rowMovimento("DscInvTar") <> "", rowMovimento("DscInvTar"), ""))
                        LVItem.SubItems.Add(CDbl(If(Not rowMovimento.IsNull("QtdMovMto"), rowMovimento("QtdMovMto"), 0)).ToDecimal)
                        ' Cost uses the same three-decimal string format as the receipt list.
                        LVItem.SubItems.Add(CDbl(If(Not rowMovimento.IsNull("CstMovMto"), rowMovimento("CstMovMto"), 0)).ToString("#,##0.000"))
                        LVItem.ImageIndex = 0 'Inventários
                        ListVI.Add(LVItem)
                    Next
                    LVEstatisticas.Items.AddRange(ListVI.ToArray)
                Catch ex As Exception
                    Dim ErrorErro As New Erro With {.Produto = Principal.Produto}
                    ErrorErro.CodErro.Text = ex.Message
                    ErrorErro.ShowDialog()
                End Try
            End If

            rsMovimento.Clear()
        End Using

        Funcoes.RedimListView(LVEstatisticas)
        With LVEstatisticas
            .ListViewItemSorter = CSEstatisticas
            .Sort()
            .SetSortIcon(CSEstatisticas.SortColumn, CSEstatisticas.Order)
            ' Resource string F2040 labels the count for inventories.
            SLEstatisticas.Text = If(.Items.Count <> 0, $"{.Items.Count} {Funcoes.LoadString("F2040")}", "")
            .Select()
            .Focus()
        End With
    End Sub
End Class
