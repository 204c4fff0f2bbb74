' Rebuilds the purchase-request list shown in LVPedidos with one row per request item, read from a
' single joined query. It first stops any background refresh and the refresh timer, then clears
' the list, the status texts and the TotPedidos counters. Each row is classified by its ordered,
' received and pedido quantities into fully received, partially received, in progress or pending,
' and that state increments one counter. The counters then feed the state labels and the status
' bar. The method ends by sorting, restoring a selection and restarting TPedidos, so a
' timer-driven reload cannot start while the list is half built.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Threading
Imports System.ComponentModel
Imports ObsaRen
Imports WindowsControl
Imports System.Net.Mail
Imports GalteTra

Partial Public Class PedidosCmp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must run on the UI thread, since it touches controls directly and pumps messages with
    ''' Application.DoEvents both while waiting for the refresh and before querying.
    ''' </summary>
    Sub CarregarPedidosArtigos()
        Dim CodArtigo As String = String.Empty
        Dim SQLExtra As String = String.Empty
        Dim SQLQuery As String = String.Empty
        Dim NewList As New List(Of ListViewItem)
        Dim QtdArtEnc As Double = 0
        Dim QtdArtRec As Double = 0
        Dim PedidoEmAtendimento As Boolean = False
        Dim TextoItem As String = String.Empty

        Me.Cursor = Cursors.WaitCursor
        ' The loop only ends once ActualizarPedidos becomes False, so whatever clears that flag
        ' must still be able to run while this loop keeps pumping messages; until then the cursor
        ' is forced back to the wait cursor.
        If ActualizarPedidos = True Then
            Me.BWActualizarPedidos.CancelAsync()
            While ActualizarPedidos
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()
            End While
        End If
        ' The timer is stopped for the whole reload and restarted only as the last step, after the
        ' list, labels and selection are complete.
        TPedidos.Stop()
        Me.LVPedidos.Items.Clear()
        ' The sorter is detached before the bulk insert and CSPedidosArtigos is attached again
        ' after loading, so sorting happens once rather than during the insert.
        Me.LVPedidos.ListViewItemSorter = Nothing
        SLTotalPedidos.Text = ""
        SLNovosPedidos.Text = ""
        Application.DoEvents()

        ' ----------------------------- Pesquisa dos Pedidos de Compras --------------------------------

        ' Inicializar o número de Pedidos
        With TotPedidos
            ' Every row counted below increments exactly one of NroRecTotais, NroRecParciais,
            ' NroAtendimento or NroPendentes, and possibly NovosPedidos; the other counters are
            ' zeroed here but never incremented by this method.
            .NovosPedidos = 0
            .NroPendentes = 0
            .NroAprovados = 0
            .NroRejeitados = 0
            .NroAtendimento = 0
            .NroAtendidos = 0
            .NroConcluidos = 0
            .NroRecParciais = 0
            .NroRecTotais = 0
        End With

        ' With an empty CondPedidos no query runs, the list stays empty, and the labels below show
        ' their texts with no counts.
        If CondPedidos <> "" Then
            ' When NroNormaMateriais is non-zero, ordinary items are limited to articles whose
            ' class, family and subfamily map in ARQ03Func to the user's CodFuncionario, while
            ' new-article items always pass. JET takes False/True where SQL takes 0/1. For any
            ' other MotorBD value SQLExtra stays empty and nothing is restricted.
            If Principal.Utilizador.NroNormaMateriais <> 0 AndAlso Propriedades.MotorBD = "JET" Then
                SQLExtra = "AND (((ItReqCompra.FlgNewArt IS NULL OR ItReqCompra.FlgNewArt = False) AND ARQ03Func.CodFunCnr = '" + Funções.FixString(Principal.Utilizador.CodFuncionario) + "') OR ItReqCompra.FlgNewArt = True) "
            ElseIf Principal.Utilizador.NroNormaMateriais <> 0 AndAlso Propriedades.MotorBD = "SQL" Then
                SQLExtra = "AND (((ItReqCompra.FlgNewArt IS NULL OR ItReqCompra.FlgNewArt = 0) AND ARQ03Func.CodFunCnr = '" + Funções.FixString(Principal.Utilizador.CodFuncionario) + "') OR ItReqCompra.FlgNewArt = 1) "
            End If

            ' The fixed tail begins with AND, so the concatenated CondPedidos fragments must
            ' already open the WHERE clause. The tail keeps only material items (CodTipReg 'M')
            ' with either no entity or an entity whose Forneced type is 'C'. It also drops
            ' requests in states P and N. DISTINCT removes duplicate rows the joins can produce.
            SQLQuery = "SELECT DISTINCT ReqCompra.UltReqCmp, ReqCompra.DatNcsPed, ItReqCompra.ItmEncArt, ItReqCompra.FlgNewArt, ItReqCompra.CodArtigo, " + DscParam.DscMestreArtigos(Idioma) + ", ItReqCompra.CodNewArt, ItReqCompra.DscNewArt, MestreArtigos.UndArtigo, ItReqCompra.UndNewArt, ItReqCompra.UltReqInt, Req_Saida.CodFunCnr, ItReqCompra.QtdArtEnc, ItReqCompra.QtdArtPed, ReqEnc.CodRqcEnc, ItReqCompra.QtdArtRec, ItReqCompra.FlgArtFim, ItReqCompra.PriPedTrb, ItReqCompra.FlgArmaze, ItReqCompra.CodArmaze, ItReqCompra.CodOrdClb, ItReqCompra.CodObjeto, ItReqCompra.FlgTipEnt, ItReqCompra.CodCenCst, ItReqCompra.CodCliNte, ReqCompra.FlgNovoPt, ReqCompra.FlgBakMsg " &
                            "FROM ((((((((((((ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) LEFT JOIN ReqEncCompra ON ItReqCompra.UltReqCmp = ReqEncCompra.UltReqCmp AND ItReqCompra.ItmEncArt = ReqEncCompra.ItmCmpArt) LEFT JOIN Req_Saida ON ItReqCompra.UltReqInt = Req_Saida.UltReqInt) LEFT JOIN ReqEnc ON ReqEncCompra.UltRqcEnc = ReqEnc.UltRqcEnc) " &
                            "LEFT JOIN Funcionario ON ReqCompra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN MestreArtigos ON ItReqCompra.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Armazem ON ItReqCompra.CodArmaze = Armazem.CodArmaze) LEFT JOIN Calibra ON ItReqCompra.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON ItReqCompra.CodObjeto = Objectos.CodObjeto) " &
                            "LEFT JOIN Cencusto ON ItReqCompra.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON ItReqCompra.CodCliNte = Forneced.NomFtsFcd) LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " & CondPedidos + CondPedidosArtigos + CondLoginEntidade & SQLExtra &
                            "AND (ItReqCompra.CodCliNte IS NULL OR ItReqCompra.CodCliNte = '' OR (ItReqCompra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) AND (ItReqCompra.CodTipReg = 'M') AND (ReqCompra.StaPedTrb <> 'P' AND ReqCompra.StaPedTrb <> 'N') "

            Using DSPedidos As DataSet = Funções.BDSelect(SQLQuery)
                ' Tables.Count is used as a Boolean, so any non-zero table count enters; only the
                ' first table is read.
                If DSPedidos.Tables.Count Then
                    ' If a row throws, the Erro dialog appears and AddRange is skipped, so the
                    ' list stays empty. Counters already incremented for earlier rows are kept and
                    ' still reach the labels.
                    Try
                        For Each DRPedidos As DataRow In DSPedidos.Tables(0).Rows
                            ' Rows without a request number or item number are skipped entirely
                            ' and count toward no state.
                            If Not DRPedidos.IsNull("UltReqCmp") And Not DRPedidos.IsNull("ItmEncArt") Then
                                ' Numero do Pedido de Compra / Pedido de Compra
                                Dim ItemPedido As New ListViewItem With {.Tag = CInt(DRPedidos("UltReqCmp")), .Text = CInt(DRPedidos("UltReqCmp")).ToString("0000000")}
                                With ItemPedido
                                    ' Data da Necessidade
                                    .SubItems.Add(If(DRPedidos.IsNull("DatNcsPed"), "", CDate(DRPedidos("DatNcsPed")).ToString(Propriedades.DateFormat + " HH:mm")))
                                    ' Item do Pedido de Compra
                                    .SubItems.Add(CInt(DRPedidos("ItmEncArt")).ToString("00"))
                                    ' Artigo
                                    CodArtigo = ""
                                    ' Column order matters because later lines index subitems by
                                    ' position: 3 is the article and 5 the internal request. A
                                    ' null or false FlgNewArt means a catalogue article; otherwise
                                    ' the F3201 text, plus the new-article code when present, is
                                    ' shown.
                                    If DRPedidos.IsNull("FlgNewArt") Or (Not DRPedidos.IsNull("FlgNewArt") AndAlso Not CBool(DRPedidos("FlgNewArt"))) Then
                                        If Not DRPedidos.IsNull("CodArtigo") AndAlso DRPedidos("CodArtigo") <> "" Then
                                            CodArtigo = DRPedidos("CodArtigo")
                                            .SubItems.Add(DRPedidos("CodArtigo"))
                                            .SubItems.Add(DscParam.DscMestreArtigos(DRPedidos, Idioma, False))
                                        Else
                                            .SubItems.Add("")
                                            .SubItems.Add("")
                                        End If
                                    ElseIf Not DRPedidos.IsNull("FlgNewArt") AndAlso DRPedidos("FlgNewArt") Then
                                        If Not DRPedidos.IsNull("CodNewArt") AndAlso DRPedidos("CodNewArt") <> "" Then
                                            .SubItems.Add(Funções.LoadString("F3201") & " (" & DRPedidos("CodNewArt") & ")")
                                            .SubItems.Add(If(Not DRPedidos.IsNull("DscNewArt"), DRPedidos("DscNewArt"), ""))
                                        Else
                                            .SubItems.Add(Funções.LoadString("F3201"))
                                            .SubItems.Add("")
                                        End If
                                    End If
                                    ' The article column's Tag holds only the catalogue code; for
                                    ' new articles it stays empty even though the text shows their
                                    ' code.
                                    .SubItems(3).Tag = CodArtigo
                                    ' Requisicao Interna
                                    If Not DRPedidos.IsNull("UltReqInt") Then
                                        .SubItems.Add(CInt(DRPedidos("UltReqInt")).ToString("0000000"))
                                        ' When the internal request has a requester code, that
                                        ' code is appended in parentheses to the request number in
                                        ' column 5.
                                        If Not DRPedidos.IsNull("CodFunCnr") AndAlso DRPedidos("CodFunCnr") <> "" Then .SubItems(5).Text = .SubItems(5).Text & " (" & DRPedidos("CodFunCnr") & ")"
                                    Else
                                        .SubItems.Add("")
                                    End If
                                    ' Quantidade Artigo Encomendado
                                    QtdArtEnc = If(Not DRPedidos.IsNull("QtdArtEnc"), DRPedidos("QtdArtEnc"), 0)
                                    .SubItems.Add(Funções.FormatarNumero(QtdArtEnc))
                                    ' Quantidade Artigo Pedido
                                    If Not DRPedidos.IsNull("QtdArtPed") Then
                                        PedidoEmAtendimento = True
                                        .SubItems.Add(Funções.FormatarNumero(DRPedidos("QtdArtPed")))
                                    Else
                                        PedidoEmAtendimento = False
                                        .SubItems.Add(Funções.FormatarNumero(0))
                                    End If
                                    ' Requisicao Encomenda
                                    .SubItems.Add(If(Not DRPedidos.IsNull("CodRqcEnc"), DRPedidos("CodRqcEnc"), ""))
                                    ' Quantidade Artigo Recebido
                                    QtdArtRec = If(Not DRPedidos.IsNull("QtdArtRec"), DRPedidos("QtdArtRec"), 0)
                                    .SubItems.Add(Funções.FormatarNumero(QtdArtRec))
                                    ' Unidade do Artigo
                                    If DRPedidos.IsNull("FlgNewArt") Or (Not DRPedidos.IsNull("FlgNewArt") AndAlso Not CBool(DRPedidos("FlgNewArt"))) Then
                                        .SubItems.Add(If(Not DRPedidos.IsNull("UndArtigo"), DRPedidos("UndArtigo"), ""))
                                    ElseIf Not DRPedidos.IsNull("FlgNewArt") AndAlso DRPedidos("FlgNewArt") Then
                                        .SubItems.Add(If(Not DRPedidos.IsNull("UndNewArt"), DRPedidos("UndNewArt"), ""))
                                    Else
                                        .SubItems.Add("")
                                    End If
                                    ' Estado do Pedido
                                    TextoItem = Funções.LoadString("F1653")
                                    If Not DRPedidos.IsNull("PriPedTrb") Then
                                        Select Case DRPedidos("PriPedTrb")
                                            Case 0
                                                TextoItem = Funções.LoadString("F1651")
                                            Case 1
                                                TextoItem = Funções.LoadString("F1652")
                                            Case 2
                                                TextoItem = Funções.LoadString("F1653")
                                            Case 3
                                                TextoItem = Funções.LoadString("F1667")
                                        End Select
                                    End If
                                    .SubItems.Add(TextoItem)
                                    ' Armazem
                                    TextoItem = ""
                                    ' The warehouse code is shown only when FlgArmaze is set, even
                                    ' if CodArmaze has a value.
                                    If Not DRPedidos.IsNull("FlgArmaze") AndAlso DRPedidos("FlgArmaze") Then TextoItem = If(Not DRPedidos.IsNull("CodArmaze"), DRPedidos("CodArmaze"), "")
                                    .SubItems.Add(TextoItem)
                                    ' Lote
                                    .SubItems.Add(If(Not DRPedidos.IsNull("CodOrdClb"), DRPedidos("CodOrdClb"), ""))
                                    ' Objecto
                                    .SubItems.Add(If(Not DRPedidos.IsNull("CodObjeto"), DRPedidos("CodObjeto"), ""))
                                    ' Entidade
                                    TextoItem = ""
                                    ' Type I (any case) shows the cost centre and type E shows the
                                    ' client code; a null or any other type leaves the column
                                    ' blank.
                                    If Not DRPedidos.IsNull("FlgTipEnt") AndAlso DRPedidos("FlgTipEnt").ToString().ToUpper = "I" Then
                                        TextoItem = If(Not DRPedidos.IsNull("CodCenCst"), DRPedidos("CodCenCst"), "")
                                    ElseIf Not DRPedidos.IsNull("FlgTipEnt") AndAlso DRPedidos("FlgTipEnt").ToString().ToUpper = "E" Then
                                        TextoItem = If(Not DRPedidos.IsNull("CodCliNte"), DRPedidos("CodCliNte"), "")
                                    End If
                                    .SubItems.Add(TextoItem)

                                    ' One branch runs per row. FlgArtFim set: grey, image 1, fully
                                    ' received. Ordered 10, received 10 or 12: image 1, fully
                                    ' received. Ordered 10, received 4: image 6, partial. Ordered
                                    ' 10, received 0: image 3 if in progress, else image 0,
                                    ' pending. Ordered 0: always pending, whatever was received.
                                    If Not DRPedidos.IsNull("FlgArtFim") AndAlso DRPedidos("FlgArtFim") Then
                                        .ForeColor = Color.Gray
                                        .ImageIndex = 1
                                        TotPedidos.NroRecTotais += 1
                                    ElseIf QtdArtEnc <> 0 And QtdArtRec >= QtdArtEnc Then
                                        .ImageIndex = 1
                                        TotPedidos.NroRecTotais += 1
                                    ElseIf QtdArtEnc <> 0 And QtdArtEnc > QtdArtRec And QtdArtRec <> 0 Then
                                        .ImageIndex = 6
                                        TotPedidos.NroRecParciais += 1
                                    ElseIf QtdArtEnc <> 0 And QtdArtRec = 0 Then
                                        If PedidoEmAtendimento Then
                                            .ImageIndex = 3
                                            TotPedidos.NroAtendimento += 1
                                        Else
                                            .ImageIndex = 0
                                            TotPedidos.NroPendentes += 1
                                        End If
                                    Else
                                        .ImageIndex = 0
                                        TotPedidos.NroPendentes += 1
                                    End If

                                    ' A row with FlgNovoPt or FlgBakMsg is bolded and counted once
                                    ' as new, even when both flags are set.
                                    If Not DRPedidos.IsNull("FlgNovoPt") AndAlso DRPedidos("FlgNovoPt") Then
                                        TotPedidos.NovosPedidos += 1
                                        .Font = New Font(LVPedidos.Font, FontStyle.Bold)
                                    ElseIf Not DRPedidos.IsNull("FlgBakMsg") AndAlso DRPedidos("FlgBakMsg") Then
                                        TotPedidos.NovosPedidos += 1
                                        .Font = New Font(LVPedidos.Font, FontStyle.Bold)
                                    End If
                                End With
                                NewList.Add(ItemPedido)
                            End If
                        Next
                        ' All rows go in through one AddRange call while no sorter is attached.
                        LVPedidos.Items.AddRange(NewList.ToArray)
                    Catch ex As Exception
                        Dim Erro As New Erro
                        Erro.Produto = Principal.Produto
                        Erro.CodErro.Text = ex.Message
                        Erro.ShowDialog()
                    End Try
                End If
                DSPedidos.Clear()
            End Using
        End If

        ' The Integer counter acts as the If condition, so the count appears only when non-zero,
        ' e.g. 3 adds " (3)" and 0 adds nothing. LBAprovado shows NroAtendimento and LBAtendimento
        ' shows NroRecParciais.
        LBPendente.Text = Funções.LoadString("F3202") + If(TotPedidos.NroPendentes, " (" + CType(TotPedidos.NroPendentes, String) + ")", "")
        LBAprovado.Text = Funções.LoadString("F1671") + If(TotPedidos.NroAtendimento, " (" + CType(TotPedidos.NroAtendimento, String) + ")", "")
        LBAtendimento.Text = Funções.LoadString("F3203") + If(TotPedidos.NroRecParciais, " (" + CType(TotPedidos.NroRecParciais, String) + ")", "")
        LBConcluido.Text = Funções.LoadString("F3204") + If(TotPedidos.NroRecTotais, " (" + CType(TotPedidos.NroRecTotais, String) + ")", "")

        With Me.LVPedidos
            ' The comparer is attached only after every item is present, and Sort applies it once.
            .ListViewItemSorter = CSPedidosArtigos
            .Sort()

            ' Caso esteja vazia a ListView a selecção abaixo é ignorada.
            ' Só sera efectuada quando existirem dados na ListView
            If .Items.Count Then
                ' When NovoPedNotifier is set, the first row whose text begins with it is selected
                ' instead of the first row. If none matches, nothing is selected. The value is not
                ' cleared here, so later reloads keep targeting it.
                If Not String.IsNullOrEmpty(NovoPedNotifier) Then
                    Dim ItemsWithText = LVPedidos.FindItemWithText(NovoPedNotifier)
                    If ItemsWithText IsNot Nothing Then
                        ItemsWithText.Selected = True
                        ItemsWithText.Focused = True
                        ItemsWithText.EnsureVisible()
                    End If
                Else
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If
            End If

            ' Both status texts are blank when their count is zero, using the same
            ' Integer-as-Boolean test as the labels.
            SLTotalPedidos.Text = If(.Items.Count, CType(.Items.Count, String) + " " + Funções.LoadString("F0431"), "")
            SLNovosPedidos.Text = If(TotPedidos.NovosPedidos, CType(TotPedidos.NovosPedidos, String) + " " + Funções.LoadString("F3939"), "")
            .Focus()
            .Select()
        End With

        ' Procedimento que permite o Redimensionamento automático das colunas 
        ' da ListView considerando apenas os itens visíveis.

        Funções.RedimListView(LVPedidos)

        ' Permitir o Redimensionamento automático das colunas da ListView.
        LVColWidth = True
        ' The timer restarts only after resizing and the LVColWidth flag are done, so the next
        ' timed reload always sees a finished list.
        TPedidos.Start()
        Me.Cursor = Cursors.Default
    End Sub

End Class
