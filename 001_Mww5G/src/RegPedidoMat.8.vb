' Runs the actions of a material request form against the database, keyed by the request's
' internal code CodIntPedido: it loads the purchase order lines linked to the request into
' LVPedCompra, marks an article line as a final delivery, attaches the selected article to a
' purchase order, replaces an article code from a stock lookup, and picks warehouse or account
' codes through shared picker dialogs. Each action reads the selected row of LVArtigosReq or
' LVMensagens and runs SQL through Funções.BDSelect, BDInserir or BDActualizar. On success it
' refreshes the lists through LerArtigosReq or VerificarRecepcaoPedido and enables the Aplicar
' button. Chosen codes are kept in control Tag properties (CodArmazem, CodRubrica, CodOT,
' CodObjecto, CodCenCusto) and read back when a purchase order line is inserted. Final deliveries
' and chosen orders are also collected in RemFinais and PedCompraSel.
Imports ObsaRen

Partial Public Class RegPedidoMat
    Inherits System.Windows.Forms.Form

#Region "Variáveis - Objectos - Propriedades - Funções"
#End Region

#Region "Variáveis de Trabalho"
#End Region

#Region "Arrays para Classificação das Listviews"
#End Region

#Region "Arrays para Remessas Finais"
#End Region

#Region "Array para Pedidos de Compra Seleccionados"
#End Region

#Region "Campos Listview Propagado"
#End Region

#Region "Controlos"
#End Region

#Region "Ler dados de Pedidos de Compra"

    ''' <summary>
    ''' Fills LVPedCompra with one row per purchase order line of type 'M' that belongs to this
    ''' request, and gives each row a status icon and status text. The rows are built into a
    ''' temporary list and added in one AddRange call. The list is then sorted with CSPedCompra and
    ''' its columns are resized.
    ''' </summary>
    Public Sub LerPedidosCompra()
        '---Ler os pedidos de compra associados ao pedido de matérias
        '--Definir as variáveis
        Dim Str1 As String = String.Empty
        Dim LvwParam As New List(Of ListViewItem)
        ' Holds the ordered quantity (QtdArtEnc), with null read as 0. It is used both for display
        ' and for the status decision below.
        Dim BytQtd As Double = 0
        ' Holds the received quantity (QtdArtRec), with null read as 0. It is compared with BytQtd
        ' to choose the status.
        Dim BytEnc As Double = 0
        ' True when QtdArtPed is not null. It tells the two "nothing received yet" statuses apart.
        Dim LógicoPed As Boolean = False
        Dim StrTemp As String = String.Empty

        Dim DataRow1 As DataRow
        Dim LvtItem As ListViewItem

        '--Limpar os items da lista
        With LVPedCompra
            .Items.Clear()
            ' The sorter is removed before filling so that the ListView does not re-sort on every
            ' insert. It is restored after AddRange.
            .ListViewItemSorter = Nothing
            .BeginUpdate()
        End With

        ' Joins the order lines to their order header and to the article master. The description
        ' column comes from DscParam for the current language. The LEFT JOINs can return lines
        ' whose header fields are null, and those rows are filtered out below.
        Str1 = "SELECT ReqCompra.UltReqCmp, ReqCompra.StaPedTrb, ReqCompra.DatNcsPed, ItReqCompra.ItmEncArt, ItReqCompra.CodArtigo, " _
                & DscParam.DscMestreArtigos(Idioma) & ", MestreArtigos.UndArtigo, ItReqCompra.QtdArtEnc, ItReqCompra.QtdArtPed," _
                & " ItReqCompra.QtdArtRec, ItReqCompra.FlgArtFim" _
                & " FROM ((ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp)" _
                & " LEFT JOIN MestreArtigos ON ItReqCompra.CodArtigo = MestreArtigos.CodArtigo)" _
                & " WHERE ItReqCompra.CodTipReg = 'M' AND ItReqCompra.UltReqInt = " & CodIntPedido

        Using DataSet1 As DataSet = Funções.BDSelect(Str1)
            If DataSet1.Tables.Count <> 0 Then
                Try
                    For Each DataRow1 In DataSet1.Tables(0).Rows
                        With DataRow1
                            ' A line whose UltReqCmp is null gets no row, because the order number
                            ' is both the row text and the row Tag.
                            If Not .IsNull("UltReqCmp") Then
                                LvtItem = New ListViewItem With {.Tag = DataRow1("UltReqCmp")}
                                ' Shows the order number padded to seven digits, for example 42
                                ' becomes "0000042". The raw value stays in Tag for later lookups.
                                LvtItem.Text = CInt(DataRow1("UltReqCmp")).ToString("0000000")
                                LvtItem.SubItems.Add(If(.IsNull("DatNcsPed"), "", CDate(DataRow1("DatNcsPed")).ToString(Propriedades.DateFormat & " HH:mm")))
                                ' Shows the item number padded to two digits, for example 3
                                ' becomes "03". A null item number leaves the cell empty.
                                LvtItem.SubItems.Add(If(.IsNull("ItmEncArt"), "", CInt(DataRow1("ItmEncArt")).ToString("00")))

                                StrTemp = ""
                                If Not .IsNull("CodArtigo") AndAlso DataRow1("CodArtigo") <> "" Then
                                    ' The article cell joins the code and the localized
                                    ' description into one text. An empty or null code leaves the
                                    ' cell blank.
                                    StrTemp = DataRow1("CodArtigo") & DscParam.DscMestreArtigos(DataRow1, Idioma, True)
                                End If
                                LvtItem.SubItems.Add(StrTemp)

                                ' Column order matters here: ordered quantity, requested quantity,
                                ' received quantity, unit, then status. Other code that reads
                                ' these SubItems by index depends on this order.
                                BytQtd = If(Not .IsNull("QtdArtEnc"), DataRow1("QtdArtEnc"), 0)
                                '-Qtd. Encomendada
                                LvtItem.SubItems.Add(Funções.FormatarNumero(BytQtd))
                                '-Qtd. Pedida
                                If Not .IsNull("QtdArtPed") Then
                                    LógicoPed = True
                                    LvtItem.SubItems.Add(Funções.FormatarNumero(DataRow1("QtdArtPed")))
                                Else
                                    LógicoPed = False
                                    LvtItem.SubItems.Add(Funções.FormatarNumero(0))
                                End If

                                BytEnc = If(Not .IsNull("QtdArtRec"), DataRow1("QtdArtRec"), 0)
                                LvtItem.SubItems.Add(Funções.FormatarNumero(BytEnc))
                                '-Unidade
                                LvtItem.SubItems.Add(If(Not .IsNull("UndArtigo") AndAlso DataRow1("UndArtigo") <> "", DataRow1("UndArtigo"), ""))

                                '-Verificar o estado do pedido
                                If Not .IsNull("FlgArtFim") AndAlso DataRow1("FlgArtFim") Then
                                    With LvtItem
                                        .ForeColor = Color.Gray
                                        .ImageIndex = 2
                                        .SubItems.Add(Funções.LoadString("F3204"))
                                    End With
                                ElseIf Not .IsNull("StaPedTrb") AndAlso DataRow1("StaPedTrb") = "N" Then
                                    With LvtItem
                                        .ForeColor = Color.Gray
                                        .ImageIndex = 7
                                        .SubItems.Add(Funções.LoadString("F1670"))
                                    End With
                                ElseIf BytQtd <> 0 And BytEnc >= BytQtd Then
                                    With LvtItem
                                        .ImageIndex = 2
                                        .SubItems.Add(Funções.LoadString("F3204"))
                                    End With
                                ElseIf BytQtd <> 0 And BytQtd > BytEnc And BytEnc <> 0 Then
                                    With LvtItem
                                        .ImageIndex = 1
                                        .SubItems.Add(Funções.LoadString("F3203"))
                                    End With
                                ElseIf BytQtd <> 0 And BytEnc = 0 Then
                                    If LógicoPed Then
                                        With LvtItem
                                            .ImageIndex = 6
                                            .SubItems.Add(Funções.LoadString("F1671"))
                                        End With
                                    Else
                                        With LvtItem
                                            .ImageIndex = 0
                                            .SubItems.Add(Funções.LoadString("F3202"))
                                        End With
                                    End If
                                Else
                                    With LvtItem
                                        .ImageIndex = 0
                                        .SubItems.Add(Funções.LoadString("F3202"))
                                    End With
                                End If

                                LvwParam.Add(LvtItem)
                            End If
                        End With
                    Next

                    ' Rows are added only after the loop completes. If any row throws, the Catch
                    ' runs before AddRange, so none of the rows built so far appear.
                    LVPedCompra.Items.AddRange(LvwParam.ToArray)

                Catch ex As Exception
                    ' Conversion or data errors while building rows are shown in the Erro dialog
                    ' with the exception message. The list is still re-sorted and ended normally
                    ' below.
                    Dim Frm As New Erro
                    With Frm
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DataSet1.Clear()
        End Using

        With LVPedCompra
            .ListViewItemSorter = CSPedCompra
            .Sort()
            ' Selection is set after sorting, so the selected row is the top one.
            If .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If
            .EndUpdate()
        End With

        ' Column widths are fitted after EndUpdate, so the width calculation sees the final
        ' content.
        Funções.RedimListView(LVPedCompra)
    End Sub

#End Region

#Region "Remessa Final para o Artigo"

    ''' <summary>
    ''' Flags the selected article line of the request as a final delivery (FlgArtFim) in
    ''' It_Req_Saida. It does this only after checking the stored flag and quantities and asking the
    ''' user to confirm. The row's look is updated in place instead of reloading the list.
    ''' </summary>
    Public Sub RemessaFinalArtigo()

        '---Definir as variáveis
        Dim Str1 As String = String.Empty
        Dim PmtCmp(0) As Functions.Param
        Dim BytArtEnc As Double = 0
        Dim BytArtPed As Double = 0
        Dim StaFinal As Boolean = False
        Dim LógicoArt As Boolean = False

        With LVArtigosReq
            If .SelectedItems.Count <> 0 Then
                ' Reads the current flag and quantities from the database rather than from the
                ' ListView, so the decision uses stored values. The line is found by the request
                ' code and the line number held in the row text.
                Str1 = "SELECT FlgArtFim, QtdMovArt, QtdFornec" _
                        & " FROM It_Req_Saida WHERE UltReqInt = " & CodIntPedido & " AND UltReqArt = " & CInt(.SelectedItems.Item(0).Text)

                Using mDataSet As DataSet = Funções.BDSelect(Str1)
                    If mDataSet.Tables.Count <> 0 AndAlso mDataSet.Tables(0).Rows.Count <> 0 Then
                        Try
                            With mDataSet.Tables(0).Rows(0)
                                ' If the query returns no row, the defaults stay in place: no flag
                                ' and both quantities 0.
                                LógicoArt = If(Not .IsNull("FlgArtFim"), .Item("FlgArtFim"), False)
                                BytArtPed = If(.IsNull("QtdMovArt"), 0, CDbl(.Item("QtdMovArt")))
                                BytArtEnc = If(.IsNull("QtdFornec"), 0, CDbl(.Item("QtdFornec")))
                            End With
                        Catch ex As Exception
                        End Try
                    End If
                    mDataSet.Clear()
                End Using

                '--Verificar a validade de colocar uma remessa final
                If LógicoArt Then
                    MsgBox(Funções.LoadString("F3235"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    StaFinal = True
                ElseIf BytArtEnc >= BytArtPed Then
                    MsgBox(Funções.LoadString("F3235"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    StaFinal = True
                End If

                If Not StaFinal Then
                    ' The confirmation names the article by the text of the row's second column.
                    ' It defaults to No, so only an explicit Yes writes the flag.
                    If MsgBox(Funções.LoadString("F2813") & Environment.NewLine & Environment.NewLine & .SelectedItems.Item(0).SubItems(1).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        '-Afectar a Remessa Final
                        PmtCmp(0).Campo = "FlgArtFim"
                        PmtCmp(0).Tipo = DbType.Boolean
                        PmtCmp(0).Valor = True

                        If Funções.BDActualizar("It_Req_Saida", PmtCmp, "UltReqInt = " & CodIntPedido & " AND UltReqArt = " & CInt(.SelectedItems.Item(0).Text)) Then
                            '--Actualizar a Listview com a Remessa Final
                            With .SelectedItems.Item(0)
                                ' Gray, icon 2 and F3204 in column 7 mirror what LerPedidosCompra
                                ' shows for a finished line. Icon 2 also makes
                                ' SeleccionarPedidoCompra treat the article as fully ordered.
                                .ForeColor = Color.Gray
                                .ImageIndex = 2
                                .SubItems.Item(7).Text = Funções.LoadString("F3204")
                            End With
                            '--Verificar se é o último artigo que está por entregar
                            VerificarRecepcaoPedido()
                            '--Adicionar o número do Artigo à Colecção
                            RemFinais.Add(CInt(.SelectedItems.Item(0).Text))

                            Aplicar.Enabled = True
                        End If
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

#End Region

#Region "Responder à Mensagem dos Pedidos"

    ''' <summary>
    ''' Opens the MensagemPedido dialog in reply mode for this request. A message row must be
    ''' selected first, but the dialog receives only the request code and the mode Tag, not which
    ''' message was selected.
    ''' </summary>
    Public Sub ResponderPedidoMensagem()

        '---Visualizar e responder às mensagens do pedido
        If LVMensagens.SelectedItems.Count <> 0 Then
            With New MensagemPedido
                .Tag = "ResponderMensagemPedMat"
                .CodIntPedido = CodIntPedido
                .ShowDialog()
            End With
        Else
            MsgBox(Funções.LoadString("F2243"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        With LVMensagens
            .Select()
            .Focus()
        End With
    End Sub

#End Region

#Region "Seleccionar Armazém para o Artigo"

    ''' <summary>
    ''' Opens the shared warehouse picker with the current warehouse preselected. On OK it stores
    ''' the chosen code in CodArmazem.Tag and lets CarregarArmazem refresh what is displayed.
    ''' </summary>
    Public Sub SeleccionarArmazem()

        '---Seleccionar os Armazéns
        Dim Frm As Param2 = Principal.SelArmazens
        With Frm
            If CodArmazem.Tag <> "" Then
                .Item = CodArmazem.Tag
            End If
            If .ShowDialog = DialogResult.OK Then
                ' The code is the text of the first selected row of the picker. This assumes OK is
                ' returned only when a row is selected.
                CodArmazem.Tag = .LVParam.SelectedItems.Item(0).Text
                CarregarArmazem()
            End If
        End With
    End Sub

#End Region

#Region "Seleccionar Pedido de Compra"

    ''' <summary>
    ''' Adds the selected request article to a purchase order in four steps. The user first picks a
    ''' quantity in SelArtQuantidade, then picks an order. The code rejects the order if the article
    ''' is already on it for this request. Otherwise it inserts an ItReqCompra line with the next
    ''' item number and opens the order editor on that line.
    ''' </summary>
    Public Sub SeleccionarPedidoCompra()

        '-Função para seleccionar um pedido de compra para uma determinada Requisição de matérias
        '--Definir variáveis
        Dim Str1 As String = String.Empty
        Dim SelArtFrm As New SelArtQuantidade
        ' Defaults to 1, which is the item number used when the order has no 'M' lines yet.
        Dim ORem As Integer = 1
        Dim ItemArtReq As SelArtQuantidade.Artigo
        ' Sixteen parameters, indexes 0 to 15, one per column written to the new ItReqCompra row.
        Dim PmtCmp(15) As Functions.Param
        Dim BytQtd As Double = 0
        Dim Lógico As Boolean = False
        Dim StrRubEnt As String = String.Empty
        Dim PriPedTrab As Integer

        With LVArtigosReq
            ' Only article rows whose Tag is 0 and whose second column Tag holds an article code
            ' can be ordered. Other rows get the F0427 message.
            If .SelectedItems.Count <> 0 AndAlso .SelectedItems.Item(0).Tag = 0 AndAlso .SelectedItems.Item(0).SubItems(1).Tag <> "" Then
                '-Verificar se o artigo já está totalmente encomendado
                If .SelectedItems(0).ImageIndex <> 2 Then
                    '-Calcular a prioridade de trabalho
                    PriPedTrab = GrauUrgenciaArtigo(.SelectedItems.Item(0).SubItems(1).Tag)

                    '--Escolher o armazém associado ao Artigo
                    With SelArtFrm
                        ' The quantity dialog receives the current warehouse and a single Artigo
                        ' entry. Its first result row is therefore the one read back.
                        .Armazem = CodArmazem.Tag

                        ItemArtReq = New SelArtQuantidade.Artigo With {.CodIntPedido = CodIntPedido, .Item = CInt(LVArtigosReq.SelectedItems.Item(0).Text), .CodArtigo = CStr(LVArtigosReq.SelectedItems.Item(0).SubItems(1).Tag)}
                        .Artigos.Add(ItemArtReq)
                        ' The quantity is taken from column 4 of the first result row, and only if
                        ' the dialog returned OK and the text is numeric. A cancel, non-numeric
                        ' text or 0 leaves Lógico False and stops the flow.
                        If .ShowDialog = DialogResult.OK AndAlso IsNumeric(SelArtFrm.LVArtigos.Items(0).SubItems(4).Text) Then
                            BytQtd = CDbl(SelArtFrm.LVArtigos.Items(0).SubItems(4).Text)
                        End If
                        If BytQtd <> 0 Then
                            Lógico = True
                        End If
                    End With

                    '--Seleccionar o Pedido de Compra
                    If Lógico Then
                        Dim Frm As Param2 = Principal.SelPedidosCompra
                        With Frm
                            ' Setting PedCompraAprovados to False before ShowDialog configures the
                            ' shared order picker. The selected order number comes from the row
                            ' Tag, not from its displayed text.
                            .PedCompraAprovados = False
                            If .ShowDialog = DialogResult.OK Then
                                Dim LngPedCompra As Integer = CInt(.LVParam.SelectedItems.Item(0).Tag)
                                '-Verificar se já existe o artigo no pedido de compra
                                Str1 = "SELECT CodArtigo FROM ItReqCompra" _
                               & " WHERE UltReqCmp = " & LngPedCompra _
                               & " AND CodTipReg = 'M' AND UltReqInt = " & CodIntPedido _
                               & " AND CodArtigo = '" & Funções.FixString(LVArtigosReq.SelectedItems.Item(0).SubItems(1).Tag) & "'"

                                Using DtSt As DataSet = Funções.BDSelect(Str1)
                                    ' Any existing row means this article is already on that order
                                    ' for this request. The user is warned with the order's text
                                    ' and column 2, and nothing is inserted.
                                    If DtSt.Tables.Count <> 0 AndAlso DtSt.Tables(0).Rows.Count <> 0 Then
                                        MsgBox(Funções.LoadString("F3346") & Environment.NewLine & Environment.NewLine & " - " & .LVParam.SelectedItems.Item(0).Text & " - " & .LVParam.SelectedItems.Item(0).SubItems(2).Text, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                        Lógico = False
                                    End If
                                    DtSt.Clear()
                                End Using

                                If Lógico Then
                                    ' A configured entry account (RubEntradas) takes priority over
                                    ' the account chosen on the form when CodConta_ is filled
                                    ' below.
                                    StrRubEnt = Propriedades.RubEntradas
                                    '--Calcular o número de Item
                                    Str1 = "SELECT TOP 1 ItmEncArt FROM ItReqCompra" _
                                           & " WHERE UltReqCmp = " & LngPedCompra _
                                           & " AND CodTipReg = 'M' ORDER BY ItmEncArt DESC"

                                    Using mDataSet As DataSet = Funções.BDSelect(Str1)
                                        If mDataSet.Tables.Count <> 0 AndAlso mDataSet.Tables(0).Rows.Count <> 0 Then
                                            Try
                                                ORem = If(Not mDataSet.Tables(0).Rows(0).IsNull("ItmEncArt"), CInt(mDataSet.Tables(0).Rows(0)("ItmEncArt")) + 1, 1)
                                            Catch ex As Exception
                                                ORem = 1
                                            End Try
                                        End If
                                        mDataSet.Clear()
                                    End Using

                                    PmtCmp(0).Campo = "UltReqCmp"
                                    PmtCmp(0).Tipo = DbType.Double
                                    PmtCmp(0).Valor = LngPedCompra
                                    PmtCmp(1).Campo = "CodTipReg"
                                    PmtCmp(1).Tipo = DbType.String
                                    PmtCmp(1).Valor = "M"
                                    PmtCmp(2).Campo = "UltReqInt"
                                    PmtCmp(2).Tipo = DbType.Double
                                    PmtCmp(2).Valor = CodIntPedido
                                    PmtCmp(3).Campo = "ItmEncArt"
                                    PmtCmp(3).Tipo = DbType.Double
                                    PmtCmp(3).Valor = ORem
                                    PmtCmp(4).Campo = "CodArtigo"
                                    PmtCmp(4).Tipo = DbType.String
                                    PmtCmp(4).Valor = LVArtigosReq.SelectedItems.Item(0).SubItems(1).Tag
                                    PmtCmp(5).Campo = "QtdArtEnc"
                                    PmtCmp(5).Tipo = DbType.Double
                                    PmtCmp(5).Valor = BytQtd
                                    PmtCmp(6).Campo = "FlgArmaze"
                                    PmtCmp(6).Tipo = DbType.Boolean
                                    PmtCmp(6).Valor = True
                                    PmtCmp(7).Campo = "CodArmaze"
                                    PmtCmp(7).Tipo = DbType.String
                                    PmtCmp(7).Valor = CodArmazem.Tag
                                    PmtCmp(8).Campo = "CodOrdClb"
                                    PmtCmp(8).Tipo = DbType.String
                                    PmtCmp(8).Valor = CodOT.Tag
                                    PmtCmp(9).Campo = "CodObjeto"
                                    PmtCmp(9).Tipo = DbType.String
                                    PmtCmp(9).Valor = CodObjecto.Tag
                                    PmtCmp(10).Campo = "CodSistem"
                                    PmtCmp(10).Tipo = DbType.String
                                    PmtCmp(10).Valor = CodSistema
                                    PmtCmp(11).Campo = "FlgTipEnt"
                                    PmtCmp(11).Tipo = DbType.String
                                    ' CenCusto.Tag selects the destination type. "CenCusto" writes
                                    ' "I" with the code in CodCenCst and an empty CodCliNte.
                                    ' "Cliente" writes "E" with the code in CodCliNte and an empty
                                    ' CodCenCst. Both take the code from CodCenCusto.Tag.
                                    If CenCusto.Tag = "CenCusto" Then
                                        PmtCmp(11).Valor = "I"
                                    ElseIf CenCusto.Tag = "Cliente" Then
                                        PmtCmp(11).Valor = "E"
                                    End If
                                    PmtCmp(12).Campo = "CodCenCst"
                                    PmtCmp(12).Tipo = DbType.String
                                    If CenCusto.Tag = "CenCusto" Then
                                        PmtCmp(12).Valor = CodCenCusto.Tag
                                    ElseIf CenCusto.Tag = "Cliente" Then
                                        PmtCmp(12).Valor = ""
                                    End If
                                    PmtCmp(13).Campo = "CodCliNte"
                                    PmtCmp(13).Tipo = DbType.String
                                    If CenCusto.Tag = "CenCusto" Then
                                        PmtCmp(13).Valor = ""
                                    ElseIf CenCusto.Tag = "Cliente" Then
                                        PmtCmp(13).Valor = CodCenCusto.Tag
                                    End If
                                    PmtCmp(14).Campo = "CodConta_"
                                    PmtCmp(14).Tipo = DbType.String
                                    PmtCmp(14).Valor = If(StrRubEnt <> "", StrRubEnt, CodRubrica.Tag)
                                    PmtCmp(15).Campo = "PriPedTrb"
                                    PmtCmp(15).Tipo = DbType.Double
                                    PmtCmp(15).Valor = PriPedTrab

                                    ' The order editor opens only after the insert succeeds,
                                    ' positioned on the new item through ItemArtigo. The follow-up
                                    ' work runs only if that editor returns OK.
                                    If Funções.BDInserir("ItReqCompra", PmtCmp) Then
                                        With New RegPedidoCmpNovo
                                            .Tag = "SeleccionarPedido"
                                            .CodIntPedido = LngPedCompra
                                            .ItemArtigo = ORem
                                            If .ShowDialog = DialogResult.OK Then
                                                Aplicar.Enabled = True
                                                ' Switches to the tab at index 2 and lets pending
                                                ' messages run before reloading. LerArtigosReq comes
                                                ' first, then VerificarRecepcaoPedido, so the
                                                ' reception check uses the reloaded articles.
                                                TBPedido.SelectedIndex = 2
                                                Application.DoEvents()
                                                LerArtigosReq()
                                                VerificarRecepcaoPedido()
                                                With LVPedCompra
                                                    .Select()
                                                    .Focus()
                                                End With
                                                ' PedCompraSel collects the orders touched in this
                                                ' session. An order can be added more than once if
                                                ' several articles are attached to it.
                                                PedCompraSel.Add(LngPedCompra)
                                            End If
                                        End With
                                    End If
                                End If
                            End If
                        End With
                    Else
                        With LVArtigosReq
                            .Select()
                            .Focus()
                        End With
                    End If
                Else
                    ' Icon 2 on the article row means it is already fully ordered or finalized, so
                    ' no new order line is offered.
                    MsgBox(Funções.LoadString("F3235"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    With LVArtigosReq
                        .Select()
                        .Focus()
                    End With
                End If
            Else
                MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                With LVArtigosReq
                    .Select()
                    .Focus()
                End With
            End If
        End With
    End Sub

#End Region

#Region "Seleccionar a Rubrica"

    ''' <summary>
    ''' Opens the shared account picker for a single selection outside parametrization mode, with
    ''' RubApontamento set. The current account is preselected. On OK it stores the chosen node's
    ''' Tag in CodRubrica.Tag and refreshes the display through CarregarRubrica.
    ''' </summary>
    Public Sub SeleccionarRubrica()

        'Função para seleccionar a rubrica
        Dim Frm As Param1 = Principal.SelRubricas
        With Frm
            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = True
            ' Nível1 is set only when an account is already chosen, so an empty Tag leaves the
            ' picker at its default position.
            If CodRubrica.Tag <> "" Then .Nível1 = CodRubrica.Tag
            If .ShowDialog = DialogResult.OK Then
                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()
            End If
        End With
    End Sub

#End Region

#Region "Ver Stocks do Armazém"

    ''' <summary>
    ''' Lets the user pick a stock article for this request in StockArmazens. On OK it writes that
    ''' article's code as CodArtigo into It_Req_Saida and reloads the article list.
    ''' </summary>
    Public Sub StocksArmazem()

        '--Definir variáveis
        Dim PmtCmp(0) As Functions.Param

        With LVArtigosReq
            If .SelectedItems.Count <> 0 Then
                ' Only rows whose Tag is 0 can be replaced from stock. Other rows show the F3237
                ' warning.
                If .SelectedItems.Item(0).Tag = 0 Then
                    Dim Frm As New StockArmazens
                    With Frm
                        .Tag = "PedidoArmazem"
                        .CodIntPedidoMat = CodIntPedido
                        If .ShowDialog = DialogResult.OK Then
                            PmtCmp(0).Campo = "CodArtigo"
                            PmtCmp(0).Tipo = DbType.String
                            ' The new code is the text of the first selected row in the stock
                            ' dialog's LV1 list.
                            PmtCmp(0).Valor = Frm.LV1.SelectedItems.Item(0).Text
                            ' The filter matches by article code, not line number, so every line
                            ' of this request with that code gets the new code. The code is read
                            ' from the selected row of LVArtigosReq.
                            If Funções.BDActualizar("It_Req_Saida", PmtCmp, "UltReqInt = " & CodIntPedido & " AND CodArtigo = '" & Funções.FixString(LVArtigosReq.SelectedItems.Item(0).SubItems(1).Tag) & "'") Then
                                ' The list is reloaded from the database after the update, so the
                                ' replaced code and its description appear without editing the row
                                ' by hand.
                                LerArtigosReq()
                                Aplicar.Enabled = True
                            End If
                        End If
                    End With
                Else
                    MsgBox(Funções.LoadString("F3237"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

#End Region

End Class
