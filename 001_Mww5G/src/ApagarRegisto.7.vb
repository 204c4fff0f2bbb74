' Three loaders fill the one list view LVErro from the first table of DS: work requests, material
' requests, and plan rows with period and cost columns. Each detaches the CSErro sorter and clears
' the list, builds one item per row, then reattaches CSErro, sorts, sets the sort icon and writes
' a count to LBRegistos. DS must already be filled by the caller, and CarregarPedidosMat empties
' it afterwards. Any exception while building rows is shown in an ObsaRen.Erro dialog instead of
' being raised.
Imports ObsaRen

Partial Public Class ApagarRegisto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one item per DS row. The columns are the request number, the person, the description,
    ''' the object with its cost centre or client, the need date, the priority label and the state
    ''' label. The state also sets the icon and a one-letter Tag. Rows flagged FlgNovoPt are bolded
    ''' and counted in X for the label.
    ''' </summary>
    Public Sub CarregarPedidosMan()
        Dim VStrAux As String
        Dim DtPedido As Date
        Dim PrdPedido As Integer
        Dim LstItemsEMR As New List(Of ListViewItem)()
        Dim X As Integer = 0
        Dim PedManParam As PedidosManParam
        ' PedManParam supplies the hour limits per priority (0, 1, 2) used below to colour open
        ' requests by lateness.
        PedManParam = Propriedades.PedidosManParam
        ' PrdAviso is declared outside the loop and not reset per row. It is only read when the
        ' priority is 0 to 2, and each of those cases sets it first, so a value left over from an
        ' earlier row is never used.
        Dim PrdAviso As Double = 0
        LVErro.Items.Clear()
        ' The sorter is removed while items are built so the list does not re-sort; CSErro is
        ' attached again once filling ends.
        LVErro.ListViewItemSorter = Nothing
        ' Paired with EndUpdate after sorting. It suspends repainting while the list is cleared,
        ' filled and sorted.
        LVErro.BeginUpdate()
        ' The table count is used as a Boolean, and zero means False. With no tables the list
        ' stays empty and the label blank, but the sorter is still reattached below.
        If DS.Tables.Count Then
            Try
                With DS.Tables(0)
                    For Each DtRow As DataRow In .Rows
                        Dim Item As New ListViewItem
                        ' Numbers are zero-padded to five digits: 42 gives "00042". A longer value
                        ' such as 123456 is not cut. A null or non-numeric value leaves the item
                        ' text blank.
                        Item.Text = If(Not DtRow.IsNull("NroPedTrb") AndAlso IsNumeric(DtRow("NroPedTrb")), CInt(DtRow("NroPedTrb")).ToString("00000"), "")
                        VStrAux = ""
                        ' AndAlso makes the null test run first, so a DBNull value is never
                        ' compared with "".
                        If Not DtRow.IsNull("CodFunCnr") AndAlso DtRow("CodFunCnr") <> "" Then
                            ' The code and name are joined with " - ". Code "10" with name "Abc"
                            ' gives "10 - Abc", and a blank name gives just "10".
                            VStrAux = DtRow("CodFunCnr") & If(Not DtRow.IsNull("NomFunCnr") AndAlso DtRow("NomFunCnr") <> "", " - " & DtRow("NomFunCnr"), "")
                        End If
                        Item.SubItems.Add(VStrAux)
                        Item.SubItems.Add(If(Not DtRow.IsNull("DscPedTrb"), DtRow("DscPedTrb"), ""))
                        VStrAux = ""
                        If Not DtRow.IsNull("CodObjeto") AndAlso DtRow("CodObjeto") <> "" Then
                            VStrAux = DtRow("CodObjeto") & If(Not DtRow.IsNull("DscObjeto") AndAlso DtRow("DscObjeto") <> "", " - " & DtRow("DscObjeto"), "")
                        End If
                        ' Entity type "I" appends the cost centre code plus
                        ' DscParam.DscCentroCusto's text. "E" appends the client code and name. "
                        ' / " separates this only when object text already exists, so object "M1"
                        ' with cost centre "C2" starts "M1 / C2". Any other type shows only the
                        ' object.
                        If Not DtRow.IsNull("FlgTipEnt") AndAlso CStr(DtRow("FlgTipEnt")).ToUpper = "I" Then
                            If Not DtRow.IsNull("CodCenCst") AndAlso DtRow("CodCenCst") <> "" Then
                                VStrAux = VStrAux & If(VStrAux <> "", " / ", "") & DtRow("CodCenCst") & DscParam.DscCentroCusto(CType(DtRow, DataRow), Me.Idioma, True)
                            End If
                        ElseIf Not DtRow.IsNull("FlgTipEnt") AndAlso CStr(DtRow("FlgTipEnt")).ToUpper = "E" Then
                            If Not DtRow.IsNull("CodCliNte") AndAlso DtRow("CodCliNte") <> "" Then
                                VStrAux = VStrAux & If(VStrAux <> "", " / ", "") & DtRow("CodCliNte") &
                                    If(Not DtRow.IsNull("NomFtsFcd") AndAlso DtRow("NomFtsFcd") <> "", " - " & DtRow("NomFtsFcd"), "")
                            End If
                        End If
                        Item.SubItems.Add(VStrAux)
                        ' A null need date becomes Date.MinValue. The date column below then stays
                        ' blank.
                        DtPedido = If(Not DtRow.IsNull("DatNcsPed"), DtRow("DatNcsPed"), Date.MinValue) ' Data de Necessidade do Pedido de Trabalho
                        Item.SubItems.Add(If(DtPedido <> Date.MinValue, DtPedido.ToString(Propriedades.DateFormat & " HH:mm"), ""))
                        ' A null priority is treated as 3. Case Else also forces 3 for any
                        ' unlisted value.
                        PrdPedido = If(Not DtRow.IsNull("PriPedTrb"), DtRow("PriPedTrb"), 3)
                        ' F1667 is the default label. It stays for a null or unlisted priority,
                        ' and Case 3 sets the same text.
                        VStrAux = Funções.LoadString("F1667")
                        If Not DtRow.IsNull("PriPedTrb") Then
                            Select Case DtRow("PriPedTrb")
                                Case 0
                                    PrdAviso = PedManParam.PedidosEmergentes
                                    VStrAux = Funções.LoadString("F1651")
                                Case 1
                                    PrdAviso = PedManParam.PedidosUrgentes
                                    VStrAux = Funções.LoadString("F1652")
                                Case 2
                                    PrdAviso = PedManParam.PedidosNormais
                                    VStrAux = Funções.LoadString("F1653")
                                Case 3
                                    VStrAux = Funções.LoadString("F1667")
                                Case Else
                                    PrdPedido = 3
                            End Select
                        End If
                        Item.SubItems.Add(VStrAux)
                        VStrAux = ""
                        ' States are compared in upper case, so "a" and "A" match alike, and the
                        ' Tag always holds the upper-case letter. An unknown or null state leaves
                        ' the label blank, no icon and Tag Nothing.
                        If Not DtRow.IsNull("StaPedTrb") AndAlso CStr(DtRow("StaPedTrb")).ToUpper = "P" Then
                            VStrAux = Funções.LoadString("F1668") 'Pedido Suspenso
                            Item.ImageIndex = 29
                            Item.Tag = "P"
                        ElseIf Not DtRow.IsNull("StaPedTrb") AndAlso CStr(DtRow("StaPedTrb")).ToUpper = "O" Then
                            VStrAux = Funções.LoadString("F2215") ' Em Observação
                            Item.ImageIndex = 36 ' Icone do estado
                            Item.Tag = "O"
                        ElseIf Not DtRow.IsNull("StaPedTrb") AndAlso CStr(DtRow("StaPedTrb")).ToUpper = "A" Then
                            VStrAux = Funções.LoadString("F1669") ' Aberto
                            ' A null or unlisted priority counts as 3, so an open request with no
                            ' or unlisted priority always gets icon 12 and is never marked late.
                            If PrdPedido = 3 Then
                                Item.ImageIndex = 12
                            ElseIf Now <= DtPedido.AddHours(PrdAviso * 0.8) Then
                                Item.ImageIndex = 12
                            ElseIf (Now > DtPedido.AddHours(PrdAviso * 0.8)) And (Now <= DtPedido.AddHours(PrdAviso)) Then
                                Item.ImageIndex = 13
                            Else
                                Item.ImageIndex = 14
                            End If
                            Item.Tag = "A"
                        ElseIf Not DtRow.IsNull("StaPedTrb") AndAlso CStr(DtRow("StaPedTrb")).ToUpper = "N" Then
                            VStrAux = Funções.LoadString("F1670") ' Não Executado
                            Item.Tag = "N"
                            Item.ImageIndex = 11
                        ElseIf Not DtRow.IsNull("StaPedTrb") AndAlso CStr(DtRow("StaPedTrb")).ToUpper = "E" Then
                            VStrAux = Funções.LoadString("F1671") ' Em Curso
                            Item.ImageIndex = 15
                            Item.Tag = "E"
                        ElseIf Not DtRow.IsNull("StaPedTrb") AndAlso CStr(DtRow("StaPedTrb")).ToUpper = "T" Then
                            VStrAux = Funções.LoadString("F1672") ' Terminado
                            Item.ImageIndex = 43
                            Item.Tag = "T"
                        ElseIf Not DtRow.IsNull("StaPedTrb") AndAlso CStr(DtRow("StaPedTrb")).ToUpper = "H" Then
                            VStrAux = Funções.LoadString("F1673") ' Histórico
                            Item.ImageIndex = 16
                            Item.Tag = "H"
                        End If
                        Item.SubItems.Add(VStrAux)
                        ' New rows are bolded and counted. X later adds the second part of the
                        ' label.
                        If Not DtRow.IsNull("FlgNovoPt") AndAlso CBool(DtRow("FlgNovoPt")) Then
                            X += 1
                            ' Each bold item gets its own Font built from the list's font name and
                            ' size.
                            Item.Font = New Font(LVErro.Font.Name, LVErro.Font.Size, FontStyle.Bold)
                        End If
                        LstItemsEMR.Add(Item)
                    Next DtRow
                End With
                ' Items are added in one call after the loop. If any row throws, the error is
                ' shown, no rows are shown and the label stays blank.
                LVErro.Items.AddRange(LstItemsEMR.ToArray)
            Catch ex As Exception
                ' The dialog shows only the exception message, and the method then goes on to
                ' re-sort and relabel the list.
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try
        End If
        ' Reattaching CSErro after AddRange sorts once, by CSErro.SortColumn and CSErro.Order, and
        ' the header icon follows the same column and order.
        LVErro.ListViewItemSorter = CSErro
        LVErro.Sort()
        LVErro.SetSortIcon(CSErro.SortColumn, CSErro.Order)
        LVErro.EndUpdate()
        Funções.RedimListView(LVErro)
        ' The label shows the item count followed by the F1645 text, or nothing for an empty list.
        ' X, used as a Boolean, adds " - 3 " plus the F1675 text when three rows are new.
        LBRegistos.Text = If(LVErro.Items.Count <> 0, LVErro.Items.Count & " " & Funções.LoadString("F1645"), "")
        LBRegistos.Text += If(X, " - " & CStr(X) & " " & Funções.LoadString("F1675"), "")
    End Sub

    ''' <summary>
    ''' Builds one item per row that has a UltReqInt value, and rows without it are skipped. Unlike
    ''' CarregarPedidosMan, the Tag holds UltReqInt rather than a state letter. No priority or
    ''' lateness is shown, and an open row always gets icon 12.
    ''' </summary>
    Public Sub CarregarPedidosMat()
        Dim LstItemsEMR As New List(Of ListViewItem)()
        Dim X As Integer = 0
        LVErro.Items.Clear()
        LVErro.ListViewItemSorter = Nothing
        If DS.Tables.Count Then
            Try
                With DS.Tables(0)
                    For Each DtRow As DataRow In .Rows
                        Dim StrValor As String
                        If Not DtRow.IsNull("UltReqInt") Then
                            ' Numbers are zero-padded to seven digits: 42 gives "0000042". A null
                            ' or non-numeric value gives blank text.
                            Dim Item As New ListViewItem With {.Tag = DtRow("UltReqInt"),
                                                               .Text = If(Not DtRow.IsNull("NroReqInt") AndAlso IsNumeric(DtRow("NroReqInt")), CInt(DtRow("NroReqInt")).ToString("0000000"), "")}
                            ' Two statements on one line: the text is reset, then filled only when
                            ' a person code exists.
                            StrValor = "" : If Not DtRow.IsNull("CodFunCnr") AndAlso DtRow("CodFunCnr") <> "" Then StrValor = DtRow("CodFunCnr") & If(Not DtRow.IsNull("NomFunCnr") AndAlso DtRow("NomFunCnr") <> "", " - " & DtRow("NomFunCnr"), "")
                            Item.SubItems.Add(StrValor)
                            Item.SubItems.Add(If(Not DtRow.IsNull("DscPedTrb"), DtRow("DscPedTrb"), ""))
                            ' The object column here starts with the CodOrdClb code and
                            ' description. The object and then the cost centre or client follow,
                            ' each joined with " / ".
                            StrValor = "" : If Not DtRow.IsNull("CodOrdClb") AndAlso DtRow("CodOrdClb") <> "" Then StrValor = DtRow("CodOrdClb") & If(Not DtRow.IsNull("DscOrdClb") AndAlso DtRow("DscOrdClb") <> "", " - " & DtRow("DscOrdClb"), "")
                            If Not DtRow.IsNull("CodObjeto") AndAlso DtRow("CodObjeto") <> "" Then StrValor = StrValor & If(StrValor <> "", " / ", "") & DtRow("CodObjeto") & If(Not DtRow.IsNull("DscObjeto") AndAlso DtRow("DscObjeto") <> "", " - " & DtRow("DscObjeto"), "")
                            If Not DtRow.IsNull("FlgTipEnt") AndAlso CStr(DtRow("FlgTipEnt")).ToUpper = "I" Then
                                If Not DtRow.IsNull("CodCenCst") AndAlso DtRow("CodCenCst") <> "" Then StrValor = StrValor & If(StrValor <> "", " / ", "") & DtRow("CodCenCst") & DscParam.DscCentroCusto(CType(DtRow, DataRow), Me.Idioma, True)
                            ElseIf Not DtRow.IsNull("FlgTipEnt") AndAlso CStr(DtRow("FlgTipEnt")).ToUpper = "E" Then
                                If Not DtRow.IsNull("CodCliNte") AndAlso DtRow("CodCliNte") <> "" Then StrValor = StrValor & If(StrValor <> "", " / ", "") & DtRow("CodCliNte") & If(Not DtRow.IsNull("NomFtsFcd") AndAlso DtRow("NomFtsFcd") <> "", " - " & DtRow("NomFtsFcd"), "")
                            End If
                            Item.SubItems.Add(StrValor)
                            ' CDate converts the stored need date. A null date leaves the column
                            ' blank, with no Date.MinValue fallback.
                            Item.SubItems.Add(If(Not DtRow.IsNull("DatNcsPed"), CDate(DtRow("DatNcsPed")).ToString(Propriedades.DateFormat & " HH:mm"), ""))
                            StrValor = ""
                            If Not DtRow.IsNull("StaPedTrb") Then
                                ' States N, T and H are drawn in grey, and the others keep the
                                ' default colour. An unknown state leaves the label blank and sets
                                ' no icon.
                                Select Case CStr(DtRow("StaPedTrb")).ToUpper
                                    Case "P"
                                        StrValor = Funções.LoadString("F1668") 'Pedido Suspenso
                                        Item.ImageIndex = 29
                                    Case "A"
                                        StrValor = Funções.LoadString("F1669") ' Aberto
                                        Item.ImageIndex = 12
                                    Case "N"
                                        StrValor = Funções.LoadString("F1670") ' Não Executado
                                        Item.ForeColor = Color.Gray
                                        Item.ImageIndex = 11
                                    Case "E"
                                        StrValor = Funções.LoadString("F1671") ' Em Curso
                                        Item.ImageIndex = 15
                                    Case "T"
                                        StrValor = Funções.LoadString("F1672") ' Terminado
                                        Item.ForeColor = Color.Gray
                                        Item.ImageIndex = 43
                                    Case "H"
                                        StrValor = Funções.LoadString("F1673") ' Histórico
                                        Item.ForeColor = Color.Gray
                                        Item.ImageIndex = 16
                                End Select
                            End If
                            Item.SubItems.Add(StrValor)
                            If Not DtRow.IsNull("FlgNovoPt") AndAlso CBool(DtRow("FlgNovoPt")) Then
                                X += 1
                                ' This Font overload keeps the list font's family and size and
                                ' sets only the bold style.
                                Item.Font = New Font(LVErro.Font, FontStyle.Bold)
                            End If
                            LstItemsEMR.Add(Item)
                        End If
                    Next DtRow
                End With
                LVErro.Items.AddRange(LstItemsEMR.ToArray)
            Catch ex As Exception
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try
        End If
        ' DS is emptied after every load, even after an error, so a second call without refilling
        ' DS shows an empty list.
        DS.Clear()
        LVErro.ListViewItemSorter = CSErro
        LVErro.Sort()
        LVErro.SetSortIcon(CSErro.SortColumn, CSErro.Order)
        Funções.RedimListView(LVErro)
        ' The texts F3215 and F3217 label the count and the new rows. The second part is added
        ' only when X is non-zero.
        LBRegistos.Text = If(LVErro.Items.Count <> 0, LVErro.Items.Count & " " & Funções.LoadString("F3215"), "")
        If X Then LBRegistos.Text += " - " + CStr(X) + " " + Funções.LoadString("F3217")
    End Sub

    ''' <summary>
    ''' CarregarDSObjectos is called first. For each row, DSObjectos is searched by CodObjeto to add
    ''' the object description and its ObjRegUnd value. Items are added one at a time, so rows built
    ''' before an exception stay in the list.
    ''' </summary>
    Public Sub CarregarPlanosManutenção()
        Dim VecDRow As DataRow() = Nothing

        Dim IA As Integer = 0
        Dim QtPeriodo As Integer = 0
        Dim VStrAux As String = String.Empty

        LVErro.Items.Clear()
        LVErro.ListViewItemSorter = Nothing

        If DS.Tables.Count Then
            Try
                CarregarDSObjectos()
                ' Rows are walked by index. The With block makes each unqualified .IsNull and
                ' .Item refer to the current row.
                For IA = 0 To DS.Tables(0).Rows.Count - 1
                    With DS.Tables(0).Rows(IA)
                        Dim Item As New ListViewItem()
                        VStrAux = ""
                        If Not .IsNull("CodObjeto") AndAlso .Item("CodObjeto") <> "" Then
                            VStrAux = .Item("CodObjeto")
                            If DSObjectos.Tables.Count Then
                                ' FixString is applied to the code before it goes inside the
                                ' quoted Select filter. Only the first match is used.
                                VecDRow = DSObjectos.Tables(0).Select("CodObjeto = '" & Funções.FixString(.Item("CodObjeto")) & "'")
                                If VecDRow.Length AndAlso Not VecDRow(0).IsNull("DscObjeto") Then VStrAux &= " - " & VecDRow(0).Item("DscObjeto")
                            End If
                        End If
                        Item.Text = VStrAux
                        Item.SubItems.Add(If(Not .IsNull("CodFicha_"), .Item("CodFicha_"), ""))
                        Item.SubItems.Add(If(Not .IsNull("DscFicha_"), .Item("DscFicha_"), ""))
                        If Not .IsNull("Tempo_Fic") Then
                            ' Times are shown with two decimals: 2.5 gives "2.50", and a null
                            ' gives "0.00".
                            Item.SubItems.Add(Format(.Item("Tempo_Fic"), "#0.00"))
                        Else
                            Item.SubItems.Add(Format(0, "#0.00"))
                        End If
                        ' A null period type becomes 0. Types 3 and above first show the formatted
                        ' NroPrdReg (0 when null), plus the object's ObjRegUnd when that object is
                        ' found in DSObjectos.
                        QtPeriodo = If(Not .IsNull("PrdFicha_"), .Item("PrdFicha_"), 0)
                        VStrAux = ""
                        If QtPeriodo >= 3 Then  'Apartir de Dia temos Campo Numeric Justificado Direita
                            If Not .IsNull("NroPrdReg") Then
                                VStrAux = Format(.Item("NroPrdReg"), "### ### ###")
                            Else
                                VStrAux = Format(0, "### ### ###")
                            End If
                            ' Rows.Count is checked as well as Tables.Count, so an empty
                            ' DSObjectos table skips the lookup.
                            If Not .IsNull("CodObjeto") AndAlso DSObjectos.Tables.Count AndAlso DSObjectos.Tables(0).Rows.Count Then
                                VecDRow = DSObjectos.Tables(0).Select("CodObjeto = '" & Funções.FixString(.Item("CodObjeto")) & "'")
                                If VecDRow.Length AndAlso Not VecDRow(0).IsNull("ObjRegUnd") Then VStrAux &= " " & VecDRow(0).Item("ObjRegUnd")
                            End If
                        End If
                        ' Types 6 and -1 get no NroPrdFic or unit text. Type 6 still shows
                        ' NroPrdReg from the block above. For type 4 with NroPrdFic 3 the text
                        ' becomes the formatted NroPrdReg and its unit, then " / 3 " and the F0687
                        ' text.
                        If Not (QtPeriodo = 6 Or QtPeriodo = -1) Then
                            If Not .IsNull("NroPrdFic") Then VStrAux &= If(VStrAux <> "", " / ", "") & .Item("NroPrdFic")
                            ' Types 0 and 3, 1 and 4, and 2 and 5 share the same unit text. Any
                            ' other type, such as 7, gets the number with no unit.
                            Select Case QtPeriodo
                                Case 0
                                    VStrAux &= " " & Funções.LoadString("F0686") '//Horas
                                Case 1
                                    VStrAux &= " " & Funções.LoadString("F0687") '//Dia/s
                                Case 2
                                    VStrAux &= " " & Funções.LoadString("F0688") '//Semana/s
                                Case 3
                                    VStrAux &= " " & Funções.LoadString("F0686") '//Hora/s Útel
                                Case 4
                                    VStrAux &= " " & Funções.LoadString("F0687") '//Dia/s Útel
                                Case 5
                                    VStrAux &= " " & Funções.LoadString("F0688") '//Semana/s Útel
                            End Select
                        End If
                        Item.SubItems.Add(VStrAux)
                        ' Hours default to "0.00". Total cost uses a thousands separator, so
                        ' 1234.5 gives "1,234.50" under a culture that uses a comma as the group
                        ' separator.
                        Item.SubItems.Add(If(Not .IsNull("NroHH_Fic"), Format(.Item("NroHH_Fic"), "##0.00"), Format(0, "##0.00")))
                        Item.SubItems.Add(If(Not .IsNull("CstTotFic"), Format(.Item("CstTotFic"), "#,##0.00"), Format(0, "#,##0.00")))
                        LVErro.Items.Add(Item)
                    End With
                Next
            Catch ex As Exception
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try
            ' DSObjectos is cleared only when DS had a table, and that happens after success or
            ' error.
            DSObjectos.Clear()
        End If
        LVErro.ListViewItemSorter = CSErro
        LVErro.Sort()
        LVErro.SetSortIcon(CSErro.SortColumn, CSErro.Order)
        Funções.RedimListView(LVErro)
        ' The item count is used as a Boolean, so an empty list blanks the label instead of
        ' showing "0".
        If LVErro.Items.Count Then
            LBRegistos.Text = LVErro.Items.Count & " " & Funções.LoadString("F0425")
        Else
            LBRegistos.Text = ""
        End If
    End Sub

End Class
