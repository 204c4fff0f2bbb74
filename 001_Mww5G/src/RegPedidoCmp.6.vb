' Fills three list views on the purchase request form from the database, for the request
' identified by CodIntPedido: the orders linked to it, its article lines (type 'M') and its other
' lines (type 'O'). Each list is loaded the same way: clear it, detach its sorter and suspend
' drawing, run a query through Funções.BDSelect, build ListViewItems into a buffer, add them with
' one AddRange, then reattach the sorter, resume drawing and resize the columns with
' Funções.RedimListView. The form's Tag decides which row, if any, is selected after loading.
' LerItems ends by calling CalcularCustoTotal, so that call sees both item lists already filled.
Imports System.Resources
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports WindowsControl

Partial Public Class RegPedidoCmp
    Inherits Form


    ''' <summary>
    ''' Rebuilds LVEncomendas from the ReqEnc orders joined to this request through ReqEncCompra,
    ''' with one item per row whose UltRqcEnc is not null. Each item's Tag holds UltRqcEnc. Its
    ''' columns, in order, are code and description, supplier, status label, date, total value and
    ''' notes. A row with a supplier code passes the query only when the joined Forneced row has
    ''' CodTipEnt 'F'.
    ''' </summary>
    Public Sub LerEncomendas()

        Dim TransSql As String = String.Empty
        Dim DataRow As DataRow
        ' Items are buffered here and added in a single call after the loop, so the list view is
        ' filled in one pass instead of one insert per row.
        Dim LstItems As New List(Of ListViewItem)
        Dim Txt As String = String.Empty

        ' Assumimos que não há cliente, anulamos os valores existentes
        Encomendas.Clear()

        '' Indicamos que não há registos na BD, anulamos os valores existentes
        LVEncomendas.Items.Clear()

        '' Desligar sort
        LVEncomendas.ListViewItemSorter = Nothing

        ' Desligar a atualização para melhorar a performance
        LVEncomendas.BeginUpdate()

        ' Preparamos a SQL
        ' 20/09/2024
        TransSql = "SELECT DISTINCT(ReqEnc.UltRqcEnc), ReqEnc.CodRqcEnc, ReqEnc.DscRqcEnc, ReqEnc.CodForNcd, Forneced.NomFtsFcd, ReqEnc.StaRqcEnc, ReqEnc.DatNcdEnc, ReqEnc.VlrTotEnc, ReqEnc.ObsRqcEnc, ReqEnc.FlgAnulda FROM ((ReqEnc LEFT JOIN Forneced ON ReqEnc.CodForNcd = Forneced.CodForncd) LEFT JOIN ReqEncCompra ON ReqEnc.UltRqcEnc = ReqEncCompra.UltRqcEnc) WHERE ReqEncCompra.UltReqCmp = " & CodIntPedido & " AND ReqEnc.CodRqcEnc <> '' AND (ReqEnc.CodForNCd IS NULL OR ReqEnc.CodForNcd = '' OR (ReqEnc.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) ORDER BY ReqEnc.CodRqcEnc"

        ' Abrimos uma nova transação com a Base de Dados e retornamos os dados
        Using Ds As DataSet = Funções.BDSelect(TransSql)
            ' Tables.Count is used as a Boolean, so any non-zero count enters this block. A table
            ' with no rows still enters and simply adds an empty range.
            If Ds.Tables.Count Then

                ' An exception on any row stops the whole loop before AddRange, so none of the
                ' buffered items reach the list. The list stays empty, and the sorter and
                ' EndUpdate below still run.
                Try
                    ' DISTINCT applies to the whole select list, so an order linked to this
                    ' request more than once through ReqEncCompra gives only one row here.
                    For Each DataRow In Ds.Tables(0).Rows

                        ' Dados da Encomenda
                        If Not DataRow.IsNull("UltRqcEnc") Then

                            ' Get Data
                            Dim LstItem As New ListViewItem With {
                                .Tag = DataRow.Item("UltRqcEnc"),
                                .Text = If(Not DataRow.IsNull("CodRqcEnc") AndAlso DataRow.Item("CodRqcEnc") <> "", DataRow.Item("CodRqcEnc"), "")
                            }

                            ' The description is appended only when a code exists, giving 'code -
                            ' description'. With no code, the first column stays empty even if a
                            ' description is present.
                            If LstItem.Text <> "" Then
                                If Not DataRow.IsNull("DscRqcEnc") AndAlso DataRow.Item("DscRqcEnc") <> "" Then
                                    LstItem.Text = LstItem.Text & " - " & DataRow.Item("DscRqcEnc")
                                End If
                            End If

                            ' Txt is shared across iterations, so it is reset for each row. The
                            ' supplier cell becomes 'code - name', just the code when the name is
                            ' empty, or empty when there is no code.
                            Txt = ""
                            If Not DataRow.IsNull("CodForNcd") AndAlso DataRow.Item("CodForNcd") <> "" Then
                                Txt = DataRow.Item("CodForNcd")
                                If Not DataRow.IsNull("NomFtsFcd") AndAlso DataRow.Item("NomFtsFcd") <> "" Then Txt = Txt & " - " & DataRow.Item("NomFtsFcd")
                            End If
                            LstItem.SubItems.Add(Txt)

                            ' The status is compared in upper case, so 'emi' and 'EMI' match
                            ' alike. Each known code sets its own localized label and image. A
                            ' null or unknown status falls to the Else branch, which uses the same
                            ' label and image as 'ENC'.
                            If Not DataRow.IsNull("StaRqcEnc") AndAlso DataRow.Item("StaRqcEnc").ToString.ToUpper = "DRF" Then
                                LstItem.SubItems.Add(Funções.LoadString("F5125"))
                                LstItem.ImageIndex = 11

                            ElseIf Not DataRow.IsNull("StaRqcEnc") AndAlso DataRow.Item("StaRqcEnc").ToString.ToUpper = "ENC" Then
                                LstItem.SubItems.Add(Funções.LoadString("F2699"))
                                LstItem.ImageIndex = 10

                            ElseIf Not DataRow.IsNull("StaRqcEnc") AndAlso DataRow.Item("StaRqcEnc").ToString.ToUpper = "EMI" Then
                                LstItem.SubItems.Add(Funções.LoadString("F2700"))
                                ' For 'EMI' and 'PAR', image 6 is chosen when the date plus one
                                ' day is on or before today, that is, when the date is before
                                ' today. For example, yesterday's date gives image 6, while
                                ' today's date gives 5 for 'EMI' or 8 for 'PAR'. A null date keeps
                                ' the second image.
                                LstItem.ImageIndex = If(Not DataRow.IsNull("DatNcdEnc") AndAlso CDate(DataRow.Item("DatNcdEnc")).Date.AddDays(1) <= Now.Date, 6, 5)

                            ElseIf Not DataRow.IsNull("StaRqcEnc") AndAlso DataRow.Item("StaRqcEnc").ToString.ToUpper = "PAR" Then
                                LstItem.SubItems.Add(Funções.LoadString("F2701"))
                                LstItem.ImageIndex = If(Not DataRow.IsNull("DatNcdEnc") AndAlso CDate(DataRow.Item("DatNcdEnc")).Date.AddDays(1) <= Now.Date, 6, 8)

                            ElseIf Not DataRow.IsNull("StaRqcEnc") AndAlso DataRow.Item("StaRqcEnc").ToString.ToUpper = "REC" Then
                                LstItem.SubItems.Add(Funções.LoadString("F2702"))
                                LstItem.ImageIndex = 7

                            Else
                                LstItem.SubItems.Add(Funções.LoadString("F2699"))
                                LstItem.ImageIndex = 10
                            End If

                            ' A null date gives an empty cell. Otherwise the date is formatted
                            ' with Propriedades.DateFormat, so its display follows the application
                            ' setting rather than the machine culture.
                            LstItem.SubItems.Add(If(DataRow.IsNull("DatNcdEnc"), "", CDate(DataRow.Item("DatNcdEnc")).ToString(Propriedades.DateFormat)))

                            ' A null total leaves the cell empty rather than showing zero.
                            LstItem.SubItems.Add(If(Not DataRow.IsNull("VlrTotEnc"), CDbl(DataRow.Item("VlrTotEnc")).ToDecimal, ""))

                            LstItem.SubItems.Add(If(Not DataRow.IsNull("ObsRqcEnc"), DataRow.Item("ObsRqcEnc"), ""))

                            ' 20/09/2024
                            If Not DataRow.IsNull("FlgAnulda") AndAlso DataRow.Item("FlgAnulda") Then
                                ' This check runs after the status branch, so a cancelled order
                                ' (FlgAnulda true) is greyed and its image 9 replaces whatever
                                ' image the status chose.
                                LstItem.ForeColor = Color.Gray
                                LstItem.ImageIndex = 9
                            Else
                                ' The normal text colour is set explicitly so that only cancelled
                                ' rows appear grey.
                                LstItem.ForeColor = SystemColors.WindowText
                            End If

                            LstItems.Add(LstItem)
                        End If
                    Next DataRow

                    ' Adicionamos a lista ao Listview de uma forma mais rápida
                    LVEncomendas.Items.AddRange(LstItems.ToArray)

                Catch ex As Exception
                    ' The error dialog is modal, so loading waits until the user closes it. Only
                    ' the exception message is passed to it.
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            Ds.Clear()
        End Using


        ' The sorter is reattached and Sort is called before EndUpdate, so the list is drawn once
        ' and already ordered by CSEncomendas, which can differ from the query's ORDER BY.
        With LVEncomendas
            .ListViewItemSorter = CSEncomendas
            .Sort()
            .EndUpdate()
        End With
        ' Column widths are recalculated only after the final content and order are in place.
        Funções.RedimListView(LVEncomendas)

    End Sub

    ''' <summary>
    ''' Rebuilds LVArtigos from the article lines (CodTipReg 'M') and LVOutros from the other lines
    ''' (CodTipReg 'O') of this request. It then restores the selection according to the form's Tag
    ''' and recalculates the total cost. Both queries keep only lines that have no supplier, or
    ''' whose supplier has CodTipEnt 'F'.
    ''' </summary>
    Public Sub LerItems()

        Dim TransSql As String = String.Empty
        Dim DataRow As DataRow
        Dim LstItems As New List(Of ListViewItem)
        ' Qtd and TotRec carry the current row's ordered and received quantities from the
        ' column-building steps to the image choice at the end of the row. For that reason, both
        ' are reassigned for every row.
        Dim Qtd As Double = 0
        Dim TotRec As Double = 0
        Dim FlgItmRecep As Boolean = False
        Dim Txt As String = String.Empty

        '' Indicamos que não há registos na BD, anulamos os valores existentes
        LVArtigos.Items.Clear()

        '' Desligar sort
        LVArtigos.ListViewItemSorter = Nothing

        ' Desligar a atualização para melhorar a performance
        LVArtigos.BeginUpdate()

        ' Preparamos a SQL  Os artigos encontram-se sob a forma de tradução
        ' 21/09/2024 Retirar Encomendas com Forncedor Cliente
        Dim DscArt As String = DscParam.DscMestreArtigos(Idioma)
        ' DscArt is the description column expression for the language in Idioma, inserted into
        ' the select list. The same helper is later called with the row itself to build the
        ' displayed description.
        TransSql = "SELECT ItReqCompra.ItmEncArt, ItReqCompra.FlgNewArt, ItReqCompra.CodArtigo, " & DscArt & ", ItReqCompra.CodNewArt, ItReqCompra.DscNewArt, MestreArtigos.UndArtigo, ItReqCompra.UndNewArt, ItReqCompra.QtdArtEnc, ItReqCompra.QtdArtPed, ItReqCompra.QtdArtRec, ItReqCompra.CstArtigo, ItReqCompra.CodForNcd, Forneced.NomFtsFcd, ItReqCompra.PriPedTrb, ItReqCompra.FlgArtFim FROM ((ItReqCompra LEFT JOIN MestreArtigos ON ItReqCompra.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Forneced ON ItReqCompra.CodForNcd = Forneced.CodForNcd) WHERE ItReqCompra.UltReqCmp = " & CodIntPedido & " AND ItReqCompra.CodTipReg = 'M' AND (ItReqCompra.CodForNcd IS NULL OR ItReqCompra.CodForNcd = '' OR (ItReqCompra.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) ORDER BY ItReqCompra.ItmEncArt"

        ' Abrimos uma nova transação com a Base de Dados e retornamos os dados
        Using Ds As DataSet = Funções.BDSelect(TransSql)
            If Ds.Tables.Count Then

                Try
                    For Each DataRow In Ds.Tables(0).Rows

                        ' Dados do Artigo
                        If Not DataRow.IsNull("ItmEncArt") AndAlso IsNumeric(DataRow.Item("ItmEncArt")) Then

                            ' Get Data
                            Dim LstItem As New ListViewItem With {
                                .Tag = DataRow.Item("ItmEncArt"),
                                .Text = CInt(DataRow.Item("ItmEncArt")).ToString("00")
                            }

                            ' CodArtigo stays empty for new articles, so SubItems(1).Tag carries a
                            ' code only for catalogue articles.
                            Dim CodArtigo As String = ""
                            Dim DscArtigo As String = ""

                            ' A null FlgNewArt counts as a catalogue article. Or evaluates both
                            ' sides, but the right side checks for null itself, so CBool is
                            ' applied only to non-null values.
                            If DataRow.IsNull("FlgNewArt") Or (Not DataRow.IsNull("FlgNewArt") AndAlso Not CBool(DataRow.Item("FlgNewArt"))) Then

                                If Not DataRow.IsNull("CodArtigo") AndAlso DataRow.Item("CodArtigo") <> "" Then
                                    CodArtigo = DataRow.Item("CodArtigo")
                                    ' The displayed description starts with the article code,
                                    ' followed by the text DscParam.DscMestreArtigos returns for
                                    ' this row and language.
                                    DscArtigo = DataRow.Item("CodArtigo") & DscParam.DscMestreArtigos(DataRow, Idioma, True)

                                End If

                            ElseIf Not DataRow.IsNull("FlgNewArt") AndAlso CBool(DataRow.Item("FlgNewArt")) Then

                                If Not DataRow.IsNull("CodNewArt") AndAlso DataRow.Item("CodNewArt") <> "" Then
                                    ' A new article shows a localized label followed by '(code -
                                    ' description)', or by '(code)' when the description is empty.
                                    ' With no code, only the label is shown.
                                    DscArtigo = Funções.LoadString("F3201") & " (" & DataRow.Item("CodNewArt") & If(Not DataRow.IsNull("DscNewArt") AndAlso DataRow.Item("DscNewArt") <> "", " - " & DataRow.Item("DscNewArt"), "") & ")"
                                Else
                                    DscArtigo = Funções.LoadString("F3201")
                                End If

                            End If

                            LstItem.SubItems.Add(DscArtigo)
                            LstItem.SubItems(1).Tag = CodArtigo
                            ' A null quantity counts as zero. Qtd, the ordered quantity, also
                            ' feeds the cost column below as Qtd times CstArtigo; for example, 4
                            ' units at 2.5 give 10.
                            Qtd = If(Not DataRow.IsNull("QtdArtEnc"), CDbl(DataRow.Item("QtdArtEnc")), 0)
                            LstItem.SubItems.Add(Funções.FormatarNumero(Qtd))
                            LstItem.SubItems.Add(Funções.FormatarNumero(If(Not DataRow.IsNull("QtdArtPed"), CDbl(DataRow.Item("QtdArtPed")), 0)))
                            TotRec = If(Not DataRow.IsNull("QtdArtRec"), CDbl(DataRow.Item("QtdArtRec")), 0)
                            LstItem.SubItems.Add(Funções.FormatarNumero(TotRec))

                            ' The unit follows the same catalogue-or-new split as the description.
                            ' Catalogue articles take the unit from MestreArtigos, and new
                            ' articles take their own UndNewArt.
                            If DataRow.IsNull("FlgNewArt") Or (Not DataRow.IsNull("FlgNewArt") AndAlso Not CBool(DataRow.Item("FlgNewArt"))) Then
                                LstItem.SubItems.Add(If(Not DataRow.IsNull("UndArtigo") AndAlso DataRow.Item("UndArtigo") <> "", DataRow.Item("UndArtigo"), ""))
                            ElseIf Not DataRow.IsNull("FlgNewArt") AndAlso CBool(DataRow.Item("FlgNewArt")) Then
                                LstItem.SubItems.Add(If(Not DataRow.IsNull("UndNewArt") AndAlso DataRow.Item("UndNewArt") <> "", DataRow.Item("UndNewArt"), ""))
                            Else
                                LstItem.SubItems.Add("")
                            End If

                            '' Custo
                            LstItem.SubItems.Add(If(Not DataRow.IsNull("CstArtigo"), Qtd * CDbl(DataRow.Item("CstArtigo")), CDbl(0)).ToDecimal)

                            '' Fornecedor Final
                            Txt = ""
                            ' Same supplier format as the orders list: 'code - name', just the
                            ' code, or empty.
                            If Not DataRow.IsNull("CodForNcd") AndAlso DataRow.Item("CodForNcd") <> "" Then
                                Txt = DataRow.Item("CodForNcd")
                                If Not DataRow.IsNull("NomFtsFcd") AndAlso DataRow.Item("NomFtsFcd") <> "" Then Txt = Txt & " - " & DataRow.Item("NomFtsFcd")
                            End If
                            LstItem.SubItems.Add(Txt)

                            ' Prioridade
                            Txt = Funções.LoadString("F1653")
                            ' The default label is also the one for value 2, so a null priority,
                            ' or a value outside 0 to 3, shows the same as priority 2.
                            If Not DataRow.IsNull("PriPedTrb") Then
                                Select Case CInt(DataRow.Item("PriPedTrb"))
                                    Case 0
                                        Txt = Funções.LoadString("F1651")
                                    Case 1
                                        Txt = Funções.LoadString("F1652")
                                    Case 2
                                        Txt = Funções.LoadString("F1653")
                                    Case 3
                                        Txt = Funções.LoadString("F1667")
                                End Select
                            End If
                            LstItem.SubItems.Add(Txt)

                            ' Definir Imagem
                            If Not DataRow.IsNull("FlgArtFim") AndAlso CBool(DataRow.Item("FlgArtFim")) Then
                                ' A finished line (FlgArtFim true) is greyed and gets image 2
                                ' whatever its quantities are.
                                LstItem.ForeColor = Color.Gray
                                LstItem.ImageIndex = 2
                            Else
                                ' The image comes from the quantities. For example, with 10
                                ' ordered: 10 or more received gives image 2, 4 received gives
                                ' image 1, and 0 received gives image 0, or 5 when FlgItmRecep is
                                ' set. When nothing is ordered, the image is 0.
                                If Qtd <> 0 And TotRec >= Qtd Then
                                    LstItem.ImageIndex = 2
                                ElseIf Qtd <> 0 And Qtd > TotRec And TotRec <> 0 Then
                                    LstItem.ImageIndex = 1
                                ElseIf Qtd <> 0 And TotRec = 0 Then
                                    LstItem.ImageIndex = If(FlgItmRecep, 5, 0)
                                Else
                                    LstItem.ImageIndex = 0
                                End If
                            End If

                            LstItems.Add(LstItem)

                        End If
                    Next DataRow

                    ' Adicionamos a lista ao Listview de uma forma mais rápida
                    LVArtigos.Items.AddRange(LstItems.ToArray)

                Catch ex As Exception
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            Ds.Clear()
        End Using


        With LVArtigos

            ' Count is used as a Boolean, so selection is tried only when the list has items, and
            ' Items(0) is never read on an empty list.
            If .Items.Count Then
                ' Selecionamos o 1º registo apenas quando a partir da Lista
                If Tag = "AbrirPedido" Then
                    ' When opened with Tag 'AbrirPedido', the first line is selected, focused and
                    ' scrolled into view.
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If

                ' When opened with Tag 'AbrirPedidoArtigo', the line whose number equals the third
                ' column of the row selected in PedidosCmp.ListView is selected. Both texts must
                ' be numeric and are compared with CInt, so '03' matches '3'.
                If Tag = "AbrirPedidoArtigo" Then
                    If PedidosCmp.ListView.SelectedItems.Count Then
                        For Each LstItem As ListViewItem In .Items
                            If IsNumeric(LstItem.Text) AndAlso IsNumeric(PedidosCmp.ListView.SelectedItems(0).SubItems(2).Text) AndAlso CInt(LstItem.Text) = CInt(PedidosCmp.ListView.SelectedItems(0).SubItems(2).Text) Then
                                LstItem.Selected = True
                                LstItem.Focused = True
                                LstItem.EnsureVisible()
                                ' Only the first matching line is selected.
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

            ' CSArtigos is reattached only after the bulk AddRange, so no comparisons run while
            ' items are being inserted. EndUpdate then redraws the list once.
            .ListViewItemSorter = CSArtigos
            .EndUpdate()
        End With
        Funções.RedimListView(LVArtigos)


        ' Indicamos que não há registos na BD, anulamos os valores existentes
        LVOutros.Items.Clear()

        '' Desligar sort
        LVOutros.ListViewItemSorter = Nothing

        ' Desligar a atualização para melhorar a performance
        LVOutros.BeginUpdate()
        ' The buffer still holds the article items from the first pass. It must be cleared here,
        ' or those items would be added to LVOutros as well.
        LstItems.Clear()

        ' Preparamos a SQL a - Outros
        ' 21/09/2024
        TransSql = "SELECT ItReqCompra.ItmEncSrv, ItReqCompra.DscAptReg, ItReqCompra.TotVlrEnc, ItReqCompra.TotVlrRec, ReqEncCompra.UltRqcEnc, ItReqCompra.CodForNcd, Forneced.NomFtsFcd, ItReqCompra.PriPedTrb, ItReqCompra.ObsItmPed FROM ((ItReqCompra LEFT JOIN Forneced ON ItReqCompra.CodForNcd = Forneced.CodForNcd) LEFT JOIN ReqEncCompra ON ItReqCompra.UltReqCmp = ReqEncCompra.UltReqCmp AND ItReqCompra.ItmEncSrv = ReqEncCompra.ItmCmpSrv) WHERE ItReqCompra.UltReqCmp = " & CodIntPedido & " AND ItReqCompra.CodTipReg = 'O' AND (ItReqCompra.CodForNcd IS NULL OR ItReqCompra.CodForNcd = '' OR (ItReqCompra.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) ORDER BY ItReqCompra.ItmEncSrv"

        ' Abrimos uma nova transação com a Base de Dados e retornamos os dados
        Using Ds As DataSet = Funções.BDSelect(TransSql)
            ' Same pattern as above: any non-zero table count enters the block, and an exception
            ' in the loop leaves LVOutros empty.
            If Ds.Tables.Count Then

                Try
                    For Each DataRow In Ds.Tables(0).Rows

                        ' Dados do Artigo
                        If Not DataRow.IsNull("ItmEncSrv") Then

                            ' Get Data
                            Dim LstItem As New ListViewItem With {
                                .Tag = DataRow.Item("ItmEncSrv"),
                                .Text = CInt(DataRow.Item("ItmEncSrv")).ToString("00")
                            }

                            ' Txt is reset for each row. An empty or null description gives an
                            ' empty cell.
                            Txt = ""
                            If Not DataRow.IsNull("DscAptReg") AndAlso DataRow.Item("DscAptReg") <> "" Then
                                Txt = DataRow.Item("DscAptReg")
                                ' Only the first line of the trimmed description is shown. For
                                ' example, 'Pintura' followed by a NewLine and 'detalhe' shows
                                ' only 'Pintura'.
                                If Txt.Trim.Contains(Environment.NewLine) Then
                                    LstItem.SubItems.Add(Txt.Trim.Substring(0, Txt.Trim.IndexOf(Environment.NewLine)))
                                Else
                                    LstItem.SubItems.Add(Txt.Trim)
                                End If
                            Else
                                LstItem.SubItems.Add("")
                            End If

                            ' A null ordered value is taken as 0 before the conversion.
                            LstItem.SubItems.Add(CDbl(If(Not DataRow.IsNull("TotVlrEnc"), DataRow.Item("TotVlrEnc"), 0)).ToDecimal)

                            ' A non-null received total, even zero, sets image 2.
                            If Not DataRow.IsNull("TotVlrRec") Then
                                LstItem.SubItems.Add(CDbl(DataRow.Item("TotVlrRec")).ToDecimal)
                                LstItem.ImageIndex = 2

                            Else
                                LstItem.SubItems.Add(CDbl(0).ToDecimal)
                                ' Without a received total, image 5 marks a line linked to an
                                ' order through ReqEncCompra, matched on the request and
                                ' ItmCmpSrv. Image 0 marks a line with no such link.
                                LstItem.ImageIndex = If(Not DataRow.IsNull("UltRqcEnc"), 5, 0)
                            End If

                            ' Fornecedor Final
                            Txt = ""
                            If Not DataRow.IsNull("CodForNcd") AndAlso DataRow.Item("CodForNcd") <> "" Then
                                ' The supplier text is built in one expression but follows the
                                ' same 'code - name' rule as the other lists.
                                Txt = DataRow.Item("CodForNcd") & If(Not DataRow.IsNull("NomFtsFcd") AndAlso DataRow.Item("NomFtsFcd") <> "", " - " & DataRow.Item("NomFtsFcd"), "")
                            End If
                            LstItem.SubItems.Add(Txt)

                            ' Prioridade
                            Txt = Funções.LoadString("F1653")
                            ' As in the article list, a null or out-of-range priority shows the
                            ' same label as value 2.
                            If Not DataRow.IsNull("PriPedTrb") Then
                                Select Case CInt(DataRow.Item("PriPedTrb"))
                                    Case 0
                                        Txt = Funções.LoadString("F1651")
                                    Case 1
                                        Txt = Funções.LoadString("F1652")
                                    Case 2
                                        Txt = Funções.LoadString("F1653")
                                    Case 3
                                        Txt = Funções.LoadString("F1667")
                                End Select
                            End If
                            LstItem.SubItems.Add(Txt)

                            ' Observações
                            LstItem.SubItems.Add(If(Not DataRow.IsNull("ObsItmPed"), DataRow.Item("ObsItmPed"), ""))

                            LstItems.Add(LstItem)
                        End If
                    Next DataRow

                    ' Adicionamos a lista ao Listview de uma forma mais rápida
                    LVOutros.Items.AddRange(LstItems.ToArray)

                Catch ex As Exception
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            Ds.Clear()
        End Using

        With LVOutros
            If .Items.Count Then
                ' Selecionamos o 1º registo apenas quando a partir da Lista
                If Tag = "AbrirPedido" Then
                    ' Selecting the first line with Tag 'AbrirPedido' applies to this list too, so
                    ' both lists open with their first line selected.
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If

                ' With Tag 'AbrirPedidoOutro', the line is matched against the third column of the
                ' row selected in PedidosCmp.ListView, using the same numeric comparison as for
                ' articles.
                If Tag = "AbrirPedidoOutro" Then
                    If PedidosCmp.ListView.SelectedItems.Count Then
                        For Each LstItem As ListViewItem In .Items
                            If IsNumeric(LstItem.Text) AndAlso IsNumeric(PedidosCmp.ListView.SelectedItems(0).SubItems(2).Text) AndAlso CInt(LstItem.Text) = CInt(PedidosCmp.ListView.SelectedItems(0).SubItems(2).Text) Then
                                LstItem.Selected = True
                                LstItem.Focused = True
                                LstItem.EnsureVisible()
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

            ' The sorter is restored after AddRange, in the same way as for LVArtigos, before
            ' drawing resumes.
            .ListViewItemSorter = CSOutros
            .EndUpdate()
        End With
        ' Columns are resized once the list is final. The total cost is then recalculated, after
        ' both item lists have been filled.
        Funções.RedimListView(LVOutros)

        ' Calcular Custo Total
        CalcularCustoTotal()

    End Sub

End Class
