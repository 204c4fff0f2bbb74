' Loads one internal material request, identified by CodIntPedido, into the form. LerPedido reads
' the header row, fills the header controls and EstadoOriginal, and then calls LerArtigosReq,
' LerPedidosCompra, LerMensagens and VerificarEstadoPedido in that order. Alterar stays False for
' the whole load and is set True only at the end. The two list loaders follow the same pattern:
' clear the ListView, detach its sorter, suspend drawing, query through Funções.BDSelect, and
' buffer the items in a List. They then add the items in one AddRange, reattach the sorter and
' resize the columns. Errors raised while processing rows are shown in an ObsaRen.Erro dialog
' instead of being rethrown.
Imports GalteTra
Imports ObsaRen

Partial Public Class RegPedidoMat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one ListView row per request line. The columns are: line number as Text, code and
    ''' description in SubItems(1) with CodArtigo in its Tag, requested quantity, needed quantity,
    ''' received quantity, unit, priority and delivery status. Because of the LEFT JOIN to
    ''' ItReqCompra, one request line can come back as several rows. Catalogue rows with the same
    ''' code are therefore merged into a single item.
    ''' </summary>
    Public Sub LerArtigosReq()
        Dim strSQL As String = String.Empty
        Dim strSQLUnique As String = String.Empty
        Dim lstViewItem As New List(Of ListViewItem)()
        Dim NewItem As ListViewItem
        Dim dQtdNecessario As Double    'Nec. Comprador
        Dim dQtdReqArtigo As Double     'Qtd Req
        Dim dQtdRecebido As Double      'Qtd Entregue
        Dim bArtFornecido As Boolean
        Dim strCodDsc As String = String.Empty

        'Apagar Todas as Linhas do Listview
        LVArtigosReq.Items.Clear()
        ' The sorter is removed while items are added and is reattached only after the whole list
        ' is filled.
        LVArtigosReq.ListViewItemSorter = Nothing
        ' Paired with the EndUpdate after the sorter and selection are set, so drawing resumes
        ' only once the list is complete.
        LVArtigosReq.BeginUpdate()

        'Encontrar os Artigos da Requisicao
        strSQLUnique = "SELECT " &
            "It_Req_Saida.UltReqArt, " &
            "It_Req_Saida.FlgNewArt, " &
            "It_Req_Saida.CodArtigo, " &
            DscParam.DscMestreArtigos(Idioma) & ", " &
            "It_Req_Saida.CodNewArt, " &
            "It_Req_Saida.DscNewArt, " &
            "It_Req_Saida.QtdMovArt, " &
            "ItReqCompra.QtdArtEnc, " &
            "ReqCompra.StaPedTrb, " &
            "It_Req_Saida.QtdFornec, " &
            "MestreArtigos.UndArtigo, " &
            "It_Req_Saida.UndNewArt, " &
            "It_Req_Saida.PriPedTrb, " &
            "It_Req_Saida.FlgArtFim " &
            "FROM ((It_Req_Saida LEFT JOIN MestreArtigos ON It_Req_Saida.CodArtigo = MestreArtigos.CodArtigo) " &
            "LEFT JOIN ItReqCompra ON It_Req_Saida.UltReqInt = ItReqCompra.UltReqInt AND It_Req_Saida.CodArtigo = ItReqCompra.CodArtigo) " &
            "LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp " &
            "WHERE It_Req_Saida.UltReqInt = " & CodIntPedido & " " &
            "ORDER BY It_Req_Saida.UltReqArt"

        'Processar Linhas
        Using dsArtigos = Funções.BDSelect(strSQLUnique)
            ' If there is no result table, the list stays empty, but the sorter, selection and
            ' resize steps below still run.
            If dsArtigos.Tables.Count <> 0 Then
                Try
                    For Each DRow As DataRow In dsArtigos.Tables(0).Rows
                        ' Rows without a line number produce no item.
                        If Not DRow.IsNull("UltReqArt") Then
                            NewItem = New ListViewItem()
                            ' An item already in the buffer is reused only if its Tag is 0, the
                            ' current row is a catalogue article (FlgNewArt False), and the row's
                            ' CodArtigo matches the code kept in SubItems(1).Tag. New articles and
                            ' rows with a null FlgNewArt are therefore never merged.
                            Dim bArtRepetido As Boolean = False
                            'Artigos SGR estao repetidos.. apenas um artigo devido as quantidades fornecidas
                            If lstViewItem.FirstOrDefault(Function(X As ListViewItem) X.Tag = 0 AndAlso Not DRow.IsNull("FlgNewArt") AndAlso DRow("FlgNewArt") = False AndAlso X.SubItems(1).Tag = DRow("CodArtigo")) IsNot Nothing Then
                                ' The same search runs again to obtain the matched item, which
                                ' then only has its needed-quantity column updated.
                                NewItem = lstViewItem.FirstOrDefault(Function(X As ListViewItem) X.Tag = 0 AndAlso Not DRow.IsNull("FlgNewArt") AndAlso DRow("FlgNewArt") = False AndAlso X.SubItems(1).Tag = DRow("CodArtigo"))
                                bArtRepetido = True
                            End If

                            ' Only the first row for an item fills the number, description and
                            ' requested quantity, so later merged rows keep the first row's
                            ' values.
                            If bArtRepetido = False Then
                                'Numero do Artigo do Pedido
                                NewItem.Text = CInt(DRow("UltReqArt")).ToString("00")

                                'Codigo e Descricao do Artigo
                                strSQL = ""
                                ' strSQL is reused here to hold the bare article code, which ends
                                ' up in SubItems(1).Tag for duplicate matching.
                                strCodDsc = ""
                                If Not DRow.IsNull("FlgNewArt") AndAlso DRow("FlgNewArt") = False Then
                                    'Codigo e Descricao
                                    NewItem.Tag = 0
                                    ' An empty or null code leaves both the description and the
                                    ' matching code blank.
                                    If Not DRow.IsNull("CodArtigo") AndAlso DRow("CodArtigo") <> "" Then
                                        strSQL = DRow("CodArtigo")
                                        strCodDsc = DRow("CodArtigo") & DscParam.DscMestreArtigos(DRow, Idioma, True)
                                    End If

                                ElseIf Not DRow.IsNull("FlgNewArt") AndAlso DRow("FlgNewArt") = True Then
                                    'Descricao
                                    NewItem.Tag = 1
                                    If Not DRow.IsNull("CodNewArt") AndAlso DRow("CodNewArt") <> "" Then
                                        ' Example: CodNewArt "X1" with DscNewArt "Bolt" gives the
                                        ' F3201 text followed by " (X1 - Bolt)". With an empty
                                        ' description, only " (X1)" is appended.
                                        strCodDsc = Funções.LoadString("F3201") & " (" & DRow("CodNewArt") & If(Not DRow.IsNull("DscNewArt") AndAlso DRow("DscNewArt") <> "", " - " & DRow("DscNewArt"), "") & ")"
                                    Else
                                        strCodDsc = Funções.LoadString("F3201")
                                    End If
                                Else
                                    ' A null FlgNewArt is treated like a catalogue article for the
                                    ' Tag, but its description and unit stay blank.
                                    NewItem.Tag = 0
                                End If

                                'Codigo
                                NewItem.SubItems.Add(strCodDsc)
                                ' Only catalogue items keep a code in this Tag. New articles get
                                ' "" so the duplicate search cannot match them.
                                NewItem.SubItems.Item(1).Tag = If(NewItem.Tag = 0, strSQL, "")

                                'Quantidade
                                dQtdReqArtigo = 0
                                If Not DRow.IsNull("QtdMovArt") Then
                                    dQtdReqArtigo = DRow("QtdMovArt")
                                End If
                                NewItem.SubItems.Add(Funções.FormatarNumero(dQtdReqArtigo))
                            End If

                            'Quantidade
                            dQtdNecessario = 0
                            ' The needed quantity is a running sum. A new item starts at zero,
                            ' while a merged row starts from the total already shown in column 3.
                            bArtFornecido = False
                            If bArtRepetido Then
                                ' The shown total is parsed back from its formatted text. If that
                                ' text is not numeric, the sum restarts at zero.
                                If IsNumeric(NewItem.SubItems(3).Text) Then dQtdNecessario = CDbl(NewItem.SubItems(3).Text)
                            End If

                            ' A purchase quantity counts only when a purchase request line exists
                            ' and its status is present and not "N". Example: rows with QtdArtEnc
                            ' 5 (status "A") and 3 (status "A") for the same article show 8. If
                            ' the second row had status "N", the total would be 5.
                            If Not DRow.IsNull("QtdArtEnc") AndAlso Not DRow.IsNull("StaPedTrb") AndAlso DRow("StaPedTrb") <> "N" Then
                                bArtFornecido = True
                                dQtdNecessario = dQtdNecessario + CDbl(DRow("QtdArtEnc"))
                            End If

                            If bArtRepetido Then
                                NewItem.SubItems(3).Text = Funções.FormatarNumero(dQtdNecessario)
                            Else
                                ' For a new item this Add creates column 3, because exactly three
                                ' columns (description, requested, needed) were added before it.
                                NewItem.SubItems.Add(Funções.FormatarNumero(dQtdNecessario))
                            End If

                            ' Received quantity, unit, priority and status are set only from the
                            ' first row of an item. bArtFornecido therefore reflects that first
                            ' row alone.
                            If bArtRepetido = False Then
                                'Quantidade Entregue
                                dQtdRecebido = 0
                                If Not DRow.IsNull("QtdFornec") Then
                                    dQtdRecebido = DRow("QtdFornec")
                                End If
                                NewItem.SubItems.Add(Funções.FormatarNumero(dQtdRecebido))

                                'Unidades
                                If Not DRow.IsNull("FlgNewArt") AndAlso DRow("FlgNewArt") = False Then
                                    ' The unit comes from the catalogue for catalogue articles and
                                    ' from the request line for new articles. It is blank when the
                                    ' flag is null.
                                    NewItem.SubItems.Add(If(Not DRow.IsNull("UndArtigo"), DRow("UndArtigo"), ""))
                                ElseIf Not DRow.IsNull("FlgNewArt") AndAlso DRow("FlgNewArt") = True Then
                                    NewItem.SubItems.Add(If(Not DRow.IsNull("UndNewArt"), DRow("UndNewArt"), ""))
                                Else
                                    NewItem.SubItems.Add("")
                                End If

                                'Prioridade de Compra
                                strCodDsc = Funções.LoadString("F1653")
                                ' F1653 is both the default and the value for priority 2, so a
                                ' null priority or one outside 0..3 displays as priority 2.
                                If Not DRow.IsNull("PriPedTrb") Then
                                    ' The priority column value is compared against the integer
                                    ' cases 0 to 3.
                                    Select Case DRow("PriPedTrb")
                                        Case 0
                                            strCodDsc = Funções.LoadString("F1651")
                                        Case 1
                                            strCodDsc = Funções.LoadString("F1652")
                                        Case 2
                                            strCodDsc = Funções.LoadString("F1653")
                                        Case 3
                                            strCodDsc = Funções.LoadString("F1667")
                                    End Select
                                End If
                                NewItem.SubItems.Add(strCodDsc)


                                'Estado de Entrega
                                If Not DRow.IsNull("FlgArtFim") AndAlso DRow("FlgArtFim") = True Then
                                    ' A line marked finished is greyed out and shown as delivered,
                                    ' whatever its quantities are.
                                    NewItem.ForeColor = Color.Gray
                                    NewItem.ImageIndex = 2
                                    NewItem.SubItems.Add(Funções.LoadString("F3204"))
                                ElseIf dQtdReqArtigo <> 0 And dQtdReqArtigo <= dQtdRecebido Then
                                    NewItem.ImageIndex = 2
                                    NewItem.SubItems.Add(Funções.LoadString("F3204"))
                                ElseIf dQtdReqArtigo <> 0 And dQtdReqArtigo <> dQtdRecebido And dQtdRecebido <> 0 Then
                                    NewItem.ImageIndex = 1
                                    NewItem.SubItems.Add(Funções.LoadString("F3203"))
                                ElseIf dQtdReqArtigo <> 0 And dQtdRecebido = 0 Then
                                    If bArtFornecido Then
                                        NewItem.ImageIndex = 6
                                        NewItem.SubItems.Add(Funções.LoadString("F1671"))
                                    Else
                                        NewItem.ImageIndex = 0
                                        NewItem.SubItems.Add(Funções.LoadString("F3202"))
                                    End If
                                Else
                                    NewItem.ImageIndex = 0
                                    NewItem.SubItems.Add(Funções.LoadString("F3202"))
                                End If

                                'Guardar Artigo
                                lstViewItem.Add(NewItem)
                            End If
                        End If
                    Next

                    'Adicioanr Artigos a Listview
                    LVArtigosReq.Items.AddRange(lstViewItem.ToArray())

                Catch ex As Exception
                    'Mostrar Erro
                    Dim FormErro As New ObsaRen.Erro With {
                        .Produto = Principal.Produto
                    }
                    ' AddRange comes after the loop inside the Try, so an exception on any row
                    ' leaves the list empty rather than partly filled.
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try
            End If
            ' The DataSet is cleared before the Using block disposes it.
            dsArtigos.Clear()
        End Using

        'Sort
        With LVArtigosReq
            ' The column sorter is attached again only now, after every item has been added in a
            ' single AddRange.
            .ListViewItemSorter = CSArtigosReq
            If .Items.Count <> 0 Then
                ' Me.Tag decides the initial selection. "AbrirPedido" selects the first item.
                ' "AbrirPedidoArtigo" looks for the line whose number text matches column 2 of row
                ' Reg in PedidosMat.ListView.
                If Me.Tag = "AbrirPedido" Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                ElseIf Me.Tag = "AbrirPedidoArtigo" Then
                    ' The match is by text, so both sides must use the same "00" format (for
                    ' example "03").
                    Dim ListViewItem = LVArtigosReq.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X As ListViewItem) X.Text = PedidosMat.ListView.Items(Reg).SubItems(2).Text)
                    If ListViewItem IsNot Nothing Then
                        ListViewItem.Selected = True
                        ListViewItem.Focused = True
                        ListViewItem.EnsureVisible()
                    End If

                End If
            End If
            .EndUpdate()
        End With

        'Redimensionar
        Funções.RedimListView(LVArtigosReq)
    End Sub

    ''' <summary>
    ''' Bold font for unread messages. It is created once per form and shared by all message items.
    ''' </summary>
    Private FonteMsgNegrito As Font

    ''' <summary>
    ''' Fills the message list newest first. It marks unread messages in bold and writes the unread
    ''' count into the messages tab caption, for example the F2217 text followed by " (2)".
    ''' </summary>
    Public Sub LerMensagens()
        Dim strSQL As String = String.Empty
        Dim lstViewItem As New List(Of ListViewItem)()
        Dim NewItem As ListViewItem
        Dim iNrMsgNovas As Integer = 0
        Dim strFuncao As String = String.Empty

        'Apagar todas as linhas do Listview
        LVMensagens.Items.Clear()
        LVMensagens.ListViewItemSorter = Nothing
        LVMensagens.BeginUpdate()
        ' The font is created, and its Disposed handler registered, only on the first call, so
        ' repeated reloads reuse it.
        If FonteMsgNegrito Is Nothing Then
            FonteMsgNegrito = New Font(LVMensagens.Font.Name, LVMensagens.Font.Size, FontStyle.Bold)
            ' The font is disposed together with the form, not when the list is reloaded.
            AddHandler Me.Disposed, Sub(s, e) FonteMsgNegrito.Dispose()
        End If

        'Encontrar todas as Mensagens do Pedido
        strSQL = "SELECT " &
            "MensagensReqSaida.UltMsgPed, " &
            "MensagensReqSaida.CodFunCnr, " &
            "Funcionario.NomFunCnr, " &
            "MensagensReqSaida.DatMsgPed, " &
            "MensagensReqSaida.TxtMsgPed, " &
            "MensagensReqSaida.ScrMsgPed, " &
            "MensagensReqSaida.FlgMsgPed " &
            "FROM (MensagensReqSaida LEFT JOIN Funcionario ON MensagensReqSaida.CodFunCnr = Funcionario.CodFunCnr) " &
            "WHERE MensagensReqSaida.UltReqInt = " & CodIntPedido & " " &
            "ORDER BY MensagensReqSaida.DatMsgPed DESC"

        'Processar Linhas
        Using dsMensagens = Funções.BDSelect(strSQL)
            ' With no result table, the tab caption still updates, showing no unread count.
            If dsMensagens.Tables.Count <> 0 Then
                Try
                    For Each DRow As DataRow In dsMensagens.Tables(0).Rows
                        ' The Tag keeps the message id, or -1 when it is null.
                        NewItem = New ListViewItem With {.Tag = If(Not DRow.IsNull("UltMsgPed"), DRow("UltMsgPed"), -1)}

                        'Utilizador
                        strFuncao = ""
                        ' The user column shows "code - name", or just the code when the name is
                        ' missing, and is blank when there is no code.
                        If Not DRow.IsNull("CodFunCnr") AndAlso DRow("CodFunCnr") <> "" Then
                            strFuncao = DRow("CodFunCnr") & If(Not DRow.IsNull("NomFunCnr") AndAlso DRow("NomFunCnr") <> "", " - " & DRow("NomFunCnr"), "")
                        End If
                        ' strFuncao is reused for the message text below.
                        NewItem.Text = strFuncao

                        'Data
                        NewItem.SubItems.Add(If(Not DRow.IsNull("DatMsgPed"), CDate(DRow("DatMsgPed")).ToString(Propriedades.DateFormat & " HH:mm"), ""))

                        'Mensagem
                        strFuncao = If(Not DRow.IsNull("TxtMsgPed"), DRow("TxtMsgPed"), "")
                        ' Text starting with "_" is shown blank. Multi-line text shows only its
                        ' first line; for example, "Ok" + NewLine + "thanks" shows "Ok".
                        If strFuncao.StartsWith("_") Then
                            strFuncao = ""
                        ElseIf strFuncao.Contains(Environment.NewLine) Then
                            strFuncao = strFuncao.Substring(0, strFuncao.IndexOf(Environment.NewLine))
                        End If
                        NewItem.SubItems.Add(strFuncao)

                        'Mensagem Flag
                        Dim bFlgMsgSel As Boolean = If(Not DRow.IsNull("ScrMsgPed"), CBool(DRow("ScrMsgPed")), False)

                        'Mensagens Nao Lidas
                        NewItem.Font = LVMensagens.Font
                        ' Image 4 with the normal font is the read state. A message is marked
                        ' unread (bold, image 5) only when FlgMsgPed is True and ScrMsgPed is not
                        ' True.
                        NewItem.ImageIndex = 4
                        If bFlgMsgSel = False AndAlso Not DRow.IsNull("FlgMsgPed") AndAlso CBool(DRow("FlgMsgPed")) Then
                            ' This counter is shown in the messages tab caption after the list is
                            ' filled.
                            iNrMsgNovas = iNrMsgNovas + 1
                            NewItem.Font = FonteMsgNegrito
                            NewItem.ImageIndex = 5
                        End If

                        'Guardar em ListView
                        lstViewItem.Add(NewItem)
                    Next

                    'Adicioanr Artigos a Listview
                    LVMensagens.Items.AddRange(lstViewItem.ToArray())

                Catch ex As Exception
                    'Mostrar Erro
                    Dim FormErro As New ObsaRen.Erro With {
                        .Produto = Principal.Produto
                    }
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try
            End If
            dsMensagens.Clear()
        End Using

        'ListViewSorter
        With LVMensagens
            ' Unlike the article list, the messages are explicitly sorted here, once, after all
            ' items are added.
            .ListViewItemSorter = CSMensagens
            .Sort()
            .EndUpdate()
        End With

        'Redimensionar
        Funções.RedimListView(LVMensagens)

        'TabMensagens
        TBMensagens.Text = Funções.LoadString("F2217") & If(iNrMsgNovas <> 0, " (" & iNrMsgNovas & ")", "")
    End Sub

    ''' <summary>
    ''' Reloads the whole request. It fills the header from Req_Saida, records the loaded state in
    ''' EstadoOriginal, loads the lists, and then runs VerificarEstadoPedido.
    ''' </summary>
    Public Sub LerPedido()
        Dim strSQL As String = String.Empty
        ' Alterar remains False until every loader and the state check have finished. If one of
        ' them throws, it stays False.
        Alterar = False

        'Reiniciar
        LVArtigosReq.Items.Clear()
        LVArtigosEnt.Items.Clear()
        LVPedCompra.Items.Clear()
        LVMensagens.Items.Clear()
        Mensagem.Text = ""

        ' EstadoOriginal is reset so that, when the header row is missing, no values remain from a
        ' previously loaded request.
        With EstadoOriginal
            .CodFuncionario = ""
            .DataAprov = Nothing
            .Estado = ""
            .EstAlterado = False
        End With

        'Escolher Cabecalho Req
        strSQL = "SELECT " &
            "Req_Saida.DscPedTrb, " &
            "Req_Saida.DatNcsPed, " &
            "Req_Saida.StaPedTrb, " &
            "Req_Saida.DatConClu, " &
            "Req_Saida.CodFunCnr, " &
            "Req_Saida.AprUser__, " &
            "Funcionario.NomFunCnr, " &
            "Req_Saida.DatAprPed, " &
            "Req_Saida.CodArmaze, " &
            "Req_Saida.CodOrdClb, " &
            "Req_Saida.CodObjeto, " &
            "Req_Saida.CodSistem, " &
            "Req_Saida.FlgTipEnt, " &
            "Req_Saida.CodCenCst, " &
            "Req_Saida.CodCliNte, " &
            "Req_Saida.CodConta_, " &
            "Req_Saida.FlgNovoPt, " &
            "Req_Saida.FlgStaPed " &
            "FROM (Req_Saida LEFT JOIN Funcionario ON Req_Saida.AprUser__ = Funcionario.CodFunCnr) " &
            "WHERE Req_Saida.UltReqInt = " & CodIntPedido

        'Processar Linha
        Using dsPedido = Funções.BDSelect(strSQL)
            ' If the header is not found, the header controls keep their previous text, but the
            ' lists are still loaded below.
            If dsPedido.Tables.Count <> 0 AndAlso dsPedido.Tables(0).Rows.Count <> 0 Then
                Try
                    ' Only the first row is used; the WHERE clause targets a single UltReqInt.
                    Dim DRow As DataRow = dsPedido.Tables(0).Rows(0)

                    'Titulo
                    Titulo.Text = If(Not DRow.IsNull("DscPedTrb"), DRow("DscPedTrb"), "")

                    'Numero
                    NroPedido.Text = CodIntPedido.ToString("0000000")

                    'Data
                    DataPedido.Text = If(Not DRow.IsNull("DatNcsPed"), CDate(DRow("DatNcsPed")).ToString(Propriedades.DateFormat), "")

                    ' The same DatNcsPed value is split into a date field and an "HH:mm" time
                    ' field.
                    HoraPedido.Text = If(Not DRow.IsNull("DatNcsPed"), CDate(DRow("DatNcsPed")).ToString("HH:mm"), "")

                    'Estado
                    Estado.Tag = If(Not DRow.IsNull("StaPedTrb"), DRow("StaPedTrb").ToString.ToUpper, "")
                    ' Status codes outside P, A, N, E, T and H leave the status text blank and
                    ' LBAprovadoPor unchanged.
                    Estado.Text = ""
                    If Not DRow.IsNull("StaPedTrb") Then
                        Select Case DRow("StaPedTrb").ToString.ToUpper
                            Case "P"
                                Estado.Text = Funções.LoadString("F1668")
                                LBAprovadoPor.Text = ""
                            Case "A"
                                Estado.Text = Funções.LoadString("F1669")
                                LBAprovadoPor.Text = Funções.LoadString("F2467") & ":"
                            Case "N"
                                Estado.Text = Funções.LoadString("F1670")
                                LBAprovadoPor.Text = Funções.LoadString("F2468") & ":"
                            Case "E"
                                Estado.Text = Funções.LoadString("F1671")
                                LBAprovadoPor.Text = Funções.LoadString("F2467") & ":"
                            Case "T"
                                Estado.Text = Funções.LoadString("F1672")
                                LBAprovadoPor.Text = Funções.LoadString("F2467") & ":"
                            Case "H"
                                Estado.Text = Funções.LoadString("F1673")
                                LBAprovadoPor.Text = Funções.LoadString("F2467") & ":"
                        End Select
                    End If
                    ' The uppercased status code becomes the original state used for later
                    ' comparisons.
                    EstadoOriginal.Estado = Estado.Tag

                    'Flag de Concluiso
                    PedConcluido = False
                    ' FlgStaPed takes priority. Only when it is null does status "H" alone mark
                    ' the request as concluded.
                    If Not DRow.IsNull("FlgStaPed") Then
                        PedConcluido = CBool(DRow("FlgStaPed"))
                    ElseIf Estado.Tag = "H" Then
                        PedConcluido = True
                    End If

                    'Data da Concluiso
                    If Estado.Tag = "N" Or Estado.Tag = "H" Or PedConcluido = True Then
                        ' The conclusion date is shown for statuses N and H or for a concluded
                        ' request, and blanked otherwise.
                        DataConclusao.Text = If(Not DRow.IsNull("DatConClu"), CDate(DRow("DatConClu")).ToString(Propriedades.DateFormat), "")
                        HoraConclusao.Text = If(Not DRow.IsNull("DatConClu"), CDate(DRow("DatConClu")).ToString("HH:mm"), "")
                    Else
                        DataConclusao.Text = ""
                        HoraConclusao.Text = ""
                    End If

                    'Utilizador Requisicao
                    Utilizador.Tag = If(Not DRow.IsNull("CodFunCnr"), DRow("CodFunCnr"), "")
                    CarregarFuncionario()

                    'Aprovado Por
                    AprovadoPor.Tag = ""
                    AprovadoPor.Text = ""
                    ' A pending ("P") request shows no approver, and its EstadoOriginal approver
                    ' fields stay as reset.
                    If Estado.Tag <> "P" Then
                        ' With AprUser__ set, the field shows "code - name". Without it, statuses
                        ' other than "N" show the F3171 text, and "N" leaves the field blank.
                        If Not DRow.IsNull("AprUser__") AndAlso DRow("AprUser__") <> "" Then
                            AprovadoPor.Tag = DRow("AprUser__")
                            AprovadoPor.Text = AprovadoPor.Tag & If(Not DRow.IsNull("NomFunCnr") AndAlso DRow("NomFunCnr") <> "", " - " & DRow("NomFunCnr"), "")
                        ElseIf Estado.Tag <> "N" Then
                            AprovadoPor.Tag = ""
                            AprovadoPor.Text = Funções.LoadString("F3171")
                        End If
                        EstadoOriginal.CodFuncionario = AprovadoPor.Tag
                        ' The approval date is stored as read, or Nothing when it is null.
                        EstadoOriginal.DataAprov = If(Not DRow.IsNull("DatAprPed"), DRow("DatAprPed"), Nothing)
                    End If


                    'Armazem
                    CodArmazem.Tag = If(Not DRow.IsNull("CodArmaze"), DRow("CodArmaze"), "")
                    CarregarArmazem()

                    'OT
                    CodOT.Tag = If(Not DRow.IsNull("CodOrdClb"), DRow("CodOrdClb"), "")
                    CarregarOT()

                    'Objecto
                    CodObjecto.Tag = If(Not DRow.IsNull("CodObjeto"), DRow("CodObjeto"), "")
                    CarregarObjecto()

                    'Sistema
                    CodSistema = If(Not DRow.IsNull("CodSistem"), DRow("CodSistem"), "")

                    'CenCusto/Cliente
                    If Not DRow.IsNull("FlgTipEnt") AndAlso DRow("FlgTipEnt").ToString.ToUpper = "I" Then
                        ' FlgTipEnt "I" means cost centre and "E" means client. A null or other
                        ' value defaults to cost centre.
                        CenCusto.Tag = "CenCusto"
                    ElseIf Not DRow.IsNull("FlgTipEnt") AndAlso DRow("FlgTipEnt").ToString.ToUpper = "E" Then
                        CenCusto.Tag = "Cliente"
                    Else
                        CenCusto.Tag = "CenCusto"
                    End If
                    ' VerificarOrigem runs after CenCusto.Tag is set, and before the matching cost
                    ' centre or client is loaded.
                    VerificarOrigem()

                    'Centro de Custo
                    If CenCusto.Tag = "CenCusto" Then
                        ' Only the branch chosen by CenCusto.Tag is loaded; the other code column
                        ' is ignored.
                        RegCentroCusto.CodCenCusto = If(Not DRow.IsNull("CodCenCst"), DRow("CodCenCst"), "")
                        CarregarCentroCusto()
                    ElseIf CenCusto.Tag = "Cliente" Then
                        RegCliente.CodCliente = If(Not DRow.IsNull("CodCliNte"), DRow("CodCliNte"), "")
                        CarregarCliente()
                    End If

                    'Rubrica
                    CodRubrica.Tag = If(Not DRow.IsNull("CodConta_"), DRow("CodConta_"), "")
                    CarregarRubrica()

                    'Novo Pedido
                    If Not DRow.IsNull("FlgNovoPt") AndAlso CBool(DRow("FlgNovoPt")) Then
                        ' AbrirPedidoNovo runs only when FlgNovoPt is True, and while Alterar is
                        ' still False.
                        AbrirPedidoNovo()
                    End If

                Catch ex As Exception
                    'Mostrar Erro
                    Dim FormErro As New ObsaRen.Erro With {
                        .Produto = Principal.Produto
                    }
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try
            End If
            dsPedido.Clear()
        End Using

        'Ler Eventos
        LerArtigosReq()
        ' The three loaders run after the header and before VerificarEstadoPedido, even when the
        ' header row was not found.
        LerPedidosCompra()
        LerMensagens()

        'Ver Estado do Pedido
        VerificarEstadoPedido()

        'Alterar
        Alterar = True
    End Sub

End Class
