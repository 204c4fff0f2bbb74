' Fills the three list views of the new purchase-request window for the request CodIntPedido: its
' requested articles, the purchase orders that hold the selected article, and its messages. Each
' loader follows the same steps. It clears the list and detaches its sorter, builds the items from
' one query into a buffer, and adds them with a single AddRange. It then reattaches the sorter,
' sorts and resizes the columns with RedimListView. LerEncomendaArtigo reads the Tag that LerItems
' puts on each article line, so it needs an article selected in LVPedArtigos.
Imports ObsaRen

Partial Public Class RegPedidoCmpNovo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the requested articles of the request (ItReqCompra, type M) into LVPedArtigos, with the
    ''' columns and icons that RegPedidoCmp.LerItems gives its article list; the first line is selected.
    ''' </summary>
    Public Sub LerItems()
        Dim DscParam As New DscParametros
        Dim Idioma As Integer = Propriedades.Idioma
        Dim Linhas As New List(Of ListViewItem)
        LVPedArtigos.Items.Clear()
        ' The sorter is detached while the list is filled, and LVPedArtigos is sorted once at the
        ' end.
        LVPedArtigos.ListViewItemSorter = Nothing
        ' Only type M lines of this request are read, in item-number order. CodIntPedido is
        ' concatenated into the SQL as a number.
        Dim Sql As String = "SELECT ItReqCompra.ItmEncArt, ItReqCompra.FlgNewArt, ItReqCompra.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", ItReqCompra.CodNewArt, ItReqCompra.DscNewArt, MestreArtigos.UndArtigo, ItReqCompra.UndNewArt, ItReqCompra.QtdArtEnc, ItReqCompra.QtdArtPed, ItReqCompra.QtdArtRec, ItReqCompra.CstArtigo, ItReqCompra.CodForNcd, Forneced.NomFtsFcd, ItReqCompra.PriPedTrb, ItReqCompra.FlgArtFim " &
                            "FROM ((ItReqCompra LEFT JOIN MestreArtigos ON ItReqCompra.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Forneced ON ItReqCompra.CodForNcd = Forneced.CodForNcd) " &
                            "WHERE ItReqCompra.UltReqCmp = " & CodIntPedido & " AND ItReqCompra.CodTipReg = 'M' ORDER BY ItReqCompra.ItmEncArt"
        Using Ds As DataSet = Funções.BDSelect(Sql)
            If Ds.Tables.Count <> 0 Then
                Try
                    For Each Dr As DataRow In Ds.Tables(0).Rows
                        ' A row without an item number is skipped, since that number is both the
                        ' item's Tag and its text.
                        If Dr.IsNull("ItmEncArt") Then Continue For
                        Dim Novo As Boolean = Not Dr.IsNull("FlgNewArt") AndAlso CBool(Dr("FlgNewArt"))
                        ' Shown with two digits: item 3 becomes "03", and 12 stays "12".
                        Dim Item As New ListViewItem With {.Tag = Dr("ItmEncArt"), .Text = CInt(Dr("ItmEncArt")).ToString("00")}
                        If Novo Then
                            ' A new article shows the F3201 label followed by "(code -
                            ' description)". The description appears only with a code, and the
                            ' parentheses are left out when there is no code.
                            Item.SubItems.Add(Funções.LoadString("F3201") & If(Not Dr.IsNull("CodNewArt") AndAlso Dr("CodNewArt") <> "", " (" & Dr("CodNewArt") & If(Not Dr.IsNull("DscNewArt") AndAlso Dr("DscNewArt") <> "", " - " & Dr("DscNewArt"), "") & ")", ""))
                        Else
                            Item.SubItems.Add(If(Not Dr.IsNull("CodArtigo") AndAlso Dr("CodArtigo") <> "", Dr("CodArtigo") & DscParam.DscMestreArtigos(Dr, Idioma, True), ""))
                            ' The bare catalogue code goes on sub-item 1's Tag, or "" when null.
                            ' Lines for new articles get no such Tag.
                            Item.SubItems(1).Tag = If(Dr.IsNull("CodArtigo"), "", Dr("CodArtigo"))
                        End If
                        ' A null quantity counts as 0 both in the columns and in the icon choice
                        ' below.
                        Dim Qtd As Double = If(Dr.IsNull("QtdArtEnc"), 0, CDbl(Dr("QtdArtEnc")))
                        Dim Recebido As Double = If(Dr.IsNull("QtdArtRec"), 0, CDbl(Dr("QtdArtRec")))
                        Item.SubItems.Add(Funções.FormatarNumero(Qtd))
                        Item.SubItems.Add(Funções.FormatarNumero(If(Dr.IsNull("QtdArtPed"), 0, CDbl(Dr("QtdArtPed")))))
                        Item.SubItems.Add(Funções.FormatarNumero(Recebido))
                        Item.SubItems.Add(If(Novo, If(Dr.IsNull("UndNewArt"), "", Dr("UndNewArt")), If(Dr.IsNull("UndArtigo"), "", Dr("UndArtigo"))))
                        ' Value is the ordered quantity times the unit cost; for example, 4 × 2.5
                        ' gives 10. A null cost gives 0.
                        Item.SubItems.Add(If(Dr.IsNull("CstArtigo"), 0.0, Qtd * CDbl(Dr("CstArtigo"))).ToDecimal)
                        Item.SubItems.Add(If(Not Dr.IsNull("CodForNcd") AndAlso Dr("CodForNcd") <> "", Dr("CodForNcd") & If(Not Dr.IsNull("NomFtsFcd") AndAlso Dr("NomFtsFcd") <> "", " - " & Dr("NomFtsFcd"), ""), ""))
                        ' PriPedTrb is clamped to 0..3 to pick one of four texts: 5 gives F1667,
                        ' -1 gives F1651, and null gives F1653, the same as 2.
                        Item.SubItems.Add(Funções.LoadString(If(Dr.IsNull("PriPedTrb"), "F1653", {"F1651", "F1652", "F1653", "F1667"}(Math.Max(0, Math.Min(3, CInt(Dr("PriPedTrb"))))))))
                        ' A closed article is grey with icon 2. Otherwise icon 2 means fully
                        ' received (ordered 10, received 10 or more), icon 1 means partly received
                        ' (10 and 4), and icon 0 means nothing received or nothing ordered.
                        If Not Dr.IsNull("FlgArtFim") AndAlso CBool(Dr("FlgArtFim")) Then
                            Item.ForeColor = Color.Gray
                            Item.ImageIndex = 2
                        Else
                            Item.ImageIndex = If(Qtd <> 0 And Recebido >= Qtd, 2, If(Qtd <> 0 And Recebido <> 0, 1, 0))
                        End If
                        Linhas.Add(Item)
                    Next
                    ' AddRange comes after the loop inside the Try, so an error on any row leaves
                    ' the list empty and shows the error window.
                    LVPedArtigos.Items.AddRange(Linhas.ToArray)
                Catch ex As Exception
                    With New ObsaRen.Erro With {.Produto = Principal.Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
        End Using
        With LVPedArtigos
            .ListViewItemSorter = CSArtigosPed
            .Sort()
            ' The first line, in the sorter's order, is selected only when the list has items.
            If .Items.Count <> 0 Then .Items(0).Selected = True : .Items(0).Focused = True
        End With
        Funções.RedimListView(LVPedArtigos)
    End Sub

    ''' <summary>
    ''' Loads the purchase orders holding the selected requested article (ReqEncCompra) into
    ''' LVEncArtigos: order, supplier, state, date and value, with RegPedidoCmp's order icons.
    ''' </summary>
    Public Sub LerEncomendaArtigo()
        Dim Linhas As New List(Of ListViewItem)
        LVEncArtigos.Items.Clear()
        LVEncArtigos.ListViewItemSorter = Nothing
        ' DISTINCT keeps each order once when it is linked to the same article more than once. The
        ' WHERE clause on ReqEncCompra keeps only linked orders with a code. SelectedItems(0)
        ' requires a selected article.
        Dim Sql As String = "SELECT DISTINCT(ReqEnc.UltRqcEnc), ReqEnc.CodRqcEnc, ReqEnc.DscRqcEnc, ReqEnc.CodForNcd, Forneced.NomFtsFcd, ReqEnc.StaRqcEnc, ReqEnc.DatNcdEnc, ReqEnc.VlrTotEnc, ReqEnc.FlgAnulda " &
                            "FROM ((ReqEnc LEFT JOIN Forneced ON ReqEnc.CodForNcd = Forneced.CodForncd) LEFT JOIN ReqEncCompra ON ReqEnc.UltRqcEnc = ReqEncCompra.UltRqcEnc) " &
                            "WHERE ReqEncCompra.UltReqCmp = " & CodIntPedido & " AND ReqEncCompra.ItmEncArt = " & CInt(LVPedArtigos.SelectedItems(0).Tag) & " AND ReqEnc.CodRqcEnc <> '' ORDER BY ReqEnc.CodRqcEnc"
        Using Ds As DataSet = Funções.BDSelect(Sql)
            If Ds.Tables.Count <> 0 Then
                For Each Dr As DataRow In Ds.Tables(0).Rows
                    If Dr.IsNull("UltRqcEnc") Then Continue For
                    Dim Item As New ListViewItem With {.Tag = Dr("UltRqcEnc"), .Text = If(Dr.IsNull("CodRqcEnc"), "", Dr("CodRqcEnc")) & If(Not Dr.IsNull("DscRqcEnc") AndAlso Dr("DscRqcEnc") <> "", " - " & Dr("DscRqcEnc"), "")}
                    Item.SubItems.Add(If(Not Dr.IsNull("CodForNcd") AndAlso Dr("CodForNcd") <> "", Dr("CodForNcd") & If(Not Dr.IsNull("NomFtsFcd") AndAlso Dr("NomFtsFcd") <> "", " - " & Dr("NomFtsFcd"), ""), ""))
                    ' An order is late when its date is before today: yesterday plus one day
                    ' equals today, so it is late. Today plus one day is tomorrow, so it is not.
                    Dim Atrasada As Boolean = Not Dr.IsNull("DatNcdEnc") AndAlso CDate(Dr("DatNcdEnc")).Date.AddDays(1) <= Now.Date
                    ' State codes are compared in upper case. Null or unknown codes fall to F2699
                    ' with icon 10.
                    Select Case If(Dr.IsNull("StaRqcEnc"), "", Dr("StaRqcEnc").ToString.ToUpper)
                        Case "DRF" : Item.SubItems.Add(Funções.LoadString("F5125")) : Item.ImageIndex = 11
                        ' Issued and partly received orders switch to icon 6 when late.
                        Case "EMI" : Item.SubItems.Add(Funções.LoadString("F2700")) : Item.ImageIndex = If(Atrasada, 6, 5)
                        Case "PAR" : Item.SubItems.Add(Funções.LoadString("F2701")) : Item.ImageIndex = If(Atrasada, 6, 8)
                        Case "REC" : Item.SubItems.Add(Funções.LoadString("F2702")) : Item.ImageIndex = 7
                        Case Else : Item.SubItems.Add(Funções.LoadString("F2699")) : Item.ImageIndex = 10
                    End Select
                    Item.SubItems.Add(If(Dr.IsNull("DatNcdEnc"), "", CDate(Dr("DatNcdEnc")).ToString(Propriedades.DateFormat)))
                    Item.SubItems.Add(If(Dr.IsNull("VlrTotEnc"), "", CDbl(Dr("VlrTotEnc")).ToDecimal))
                    ' A cancelled order is grey with icon 9, whatever its state.
                    If Not Dr.IsNull("FlgAnulda") AndAlso CBool(Dr("FlgAnulda")) Then Item.ForeColor = Color.Gray : Item.ImageIndex = 9
                    Linhas.Add(Item)
                Next
                LVEncArtigos.Items.AddRange(Linhas.ToArray)
            End If
        End Using
        LVEncArtigos.ListViewItemSorter = CSArtigosEnc
        LVEncArtigos.Sort()
        Funções.RedimListView(LVEncArtigos)
    End Sub

    ''' <summary>
    ''' Loads the request's messages (newest first) into LVMensagens, unread ones in bold, and shows
    ''' their count on the messages tab, as RegPedidoCmp.LerMensagens does.
    ''' </summary>
    Public Sub LerMensagens()
        Dim Linhas As New List(Of ListViewItem)
        Dim NaoLidas As Integer = 0
        LVMensagens.Items.Clear()
        LVMensagens.ListViewItemSorter = Nothing
        Dim Sql As String = "SELECT MensagensReqCompra.UltMsgPed, MensagensReqCompra.CodFunCnr, Funcionario.NomFunCnr, MensagensReqCompra.DatMsgPed, MensagensReqCompra.TxtMsgPed, MensagensReqCompra.ScrMsgPed, MensagensReqCompra.FlgMsgPed " &
                            "FROM (MensagensReqCompra LEFT JOIN Funcionario ON MensagensReqCompra.CodFunCnr = Funcionario.CodFunCnr) WHERE MensagensReqCompra.UltReqCmp = " & CodIntPedido & " ORDER BY MensagensReqCompra.DatMsgPed DESC"
        Using Ds As DataSet = Funções.BDSelect(Sql)
            If Ds.Tables.Count <> 0 Then
                For Each Dr As DataRow In Ds.Tables(0).Rows
                    ' A message without an id is tagged -1.
                    Dim Item As New ListViewItem With {.Tag = If(Dr.IsNull("UltMsgPed"), -1, Dr("UltMsgPed")),
                        .Text = If(Not Dr.IsNull("CodFunCnr") AndAlso Dr("CodFunCnr") <> "", Dr("CodFunCnr") & If(Not Dr.IsNull("NomFunCnr") AndAlso Dr("NomFunCnr") <> "", " - " & Dr("NomFunCnr"), ""), "")}
                    Item.SubItems.Add(If(Dr.IsNull("DatMsgPed"), "", CDate(Dr("DatMsgPed")).ToString(Propriedades.DateFormat & " HH:mm")))
                    Dim Texto As String = If(Dr.IsNull("TxtMsgPed"), "", CStr(Dr("TxtMsgPed")))
                    ' Text starting with "_" is blanked. Otherwise only the first line is shown:
                    ' "Hello" + NewLine + "more" shows "Hello".
                    If Texto.StartsWith("_") Then Texto = "" Else If Texto.Contains(Environment.NewLine) Then Texto = Texto.Substring(0, Texto.IndexOf(Environment.NewLine))
                    Item.SubItems.Add(Texto)
                    Dim Escrita As Boolean = Not Dr.IsNull("ScrMsgPed") AndAlso CBool(Dr("ScrMsgPed"))
                    ' A message counts as unread only when FlgMsgPed is true and ScrMsgPed is not
                    ' true.
                    Dim Lida As Boolean = Escrita OrElse Dr.IsNull("FlgMsgPed") OrElse Not CBool(Dr("FlgMsgPed"))
                    ' Each item gets its own font, built from the list's font name and size, bold
                    ' when unread.
                    Item.Font = New Font(LVMensagens.Font.Name, LVMensagens.Font.Size, If(Lida, FontStyle.Regular, FontStyle.Bold))
                    Item.ImageIndex = If(Lida, 3, 4)
                    If Not Lida Then NaoLidas += 1
                    Linhas.Add(Item)
                Next
                LVMensagens.Items.AddRange(Linhas.ToArray)
            End If
        End Using
        With LVMensagens
            .ListViewItemSorter = CSMensagens
            .Sort()
            If .Items.Count <> 0 Then .Items(0).Selected = True : .Items(0).Focused = True
        End With
        Funções.RedimListView(LVMensagens)
        ' With 3 unread the tab reads the F2217 text followed by " (3)". With none it shows the
        ' text alone.
        TBMensagens.Text = Funções.LoadString("F2217") & If(NaoLidas <> 0, " (" & NaoLidas & ")", "")
    End Sub

End Class
