' Fills the request list view with items of type 'O' and opens the print dialog for the selected
' request. CarregarPedidosOutros first waits for the background refresh to end and stops the
' TPedidos timer. It then clears the list and the TotPedidos counters, runs a query built from the
' shared condition strings, and turns each row into a list item. Last, it updates the status
' labels, sorts, selects an item and restarts the timer. ImprimirPedido reads that selection and
' passes Modulo-specific filter conditions to FImprimirPedidoCmp.
Imports ObsaRen

Partial Public Class PedidosCmp
    Inherits System.Windows.Forms.Form

#Region "Variáveis"

#End Region

    Public Sub CarregarPedidosOutros()

        Dim comando As String = String.Empty
        ' Items are collected here and added in one AddRange call after the loop, not one at a
        ' time.
        Dim ListaItensPedidos As New List(Of ListViewItem)
        Dim Descricao As String = String.Empty

        Cursor = Cursors.WaitCursor

        ' Cancellation is requested first, then the loop pumps messages until ActualizarPedidos
        ' turns false, so the two loads never fill the list together.
        If ActualizarPedidos Then
            BWActualizarPedidos.CancelAsync()
            Do While ActualizarPedidos
                Cursor = Cursors.WaitCursor
                Application.DoEvents()
            Loop
        End If

        ' The timer stays stopped while the list is rebuilt and is started again at the end of
        ' this method.
        TPedidos.Stop()

        LVPedidos.Items.Clear()
        ' The sorter is removed so items are not re-sorted while loading; CSPedidosArtigos is set
        ' back and applied once after all items are in.
        LVPedidos.ListViewItemSorter = Nothing
        SLTotalPedidos.Text = ""
        SLNovosPedidos.Text = ""
        Application.DoEvents()

        ' All counters are zeroed, but this method only ever increments NroPendentes,
        ' NroAtendimento and NroRecTotais; the rest stay zero.
        With TotPedidos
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

        ' With an empty CondPedidos no query runs, so the list stays empty and the labels show no
        ' counts.
        If CondPedidos <> "" Then

            ' CondPedidos is appended directly after the joins, so it must open the WHERE clause,
            ' and every fixed clause after it starts with AND. Rows need a blank supplier or a
            ' Forneced row of type 'C', and a request status other than 'P' or 'N'.
            comando = "SELECT " _
                    & "ItReqCompra.UltReqCmp, " _
                    & "ReqCompra.DatNcsPed, " _
                    & "ReqEncCompra.UltRqcEnc, " _
                    & "ReqEnc.CodRqcEnc, " _
                    & "ItReqCompra.ItmEncSrv, " _
                    & "ItReqCompra.DscAptReg, " _
                    & "ItReqCompra.TotVlrEnc, " _
                    & "ItReqCompra.TotVlrRec, " _
                    & "ItReqCompra.PriPedTrb, " _
                    & "ItReqCompra.CodOrdClb, " _
                    & "ItReqCompra.CodObjeto, " _
                    & "ItReqCompra.FlgTipEnt, " _
                    & "ItReqCompra.CodCenCst, " _
                    & "ItReqCompra.CodCliNte " _
                    & "FROM ((((((((ItReqCompra " _
                    & "LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) " _
                    & "LEFT JOIN ReqEncCompra ON ItReqCompra.UltReqCmp = ReqEncCompra.UltReqCmp AND ItReqCompra.ItmEncSrv = ReqEncCompra.ItmCmpSrv) " _
                    & "LEFT JOIN ReqEnc ON ReqEncCompra.UltRqcEnc = ReqEnc.UltRqcEnc) " _
                    & "LEFT JOIN Funcionario ON ReqCompra.CodFunCnr = Funcionario.CodFunCnr) " _
                    & "LEFT JOIN Calibra ON ItReqCompra.CodOrdClb = Calibra.CodOrdClb) " _
                    & "LEFT JOIN Objectos ON ItReqCompra.CodObjeto = Objectos.CodObjeto) " _
                    & "LEFT JOIN Cencusto ON ItReqCompra.CodCenCst = Cencusto.CodCenCst) " _
                    & "LEFT JOIN Forneced ON ItReqCompra.CodCliNte = Forneced.NomFtsFcd) " _
                    & CondPedidos & CondPedidosOutros & CondLoginEntidade _
                    & "AND (ItReqCompra.CodCliNte IS NULL OR ItReqCompra.CodCliNte = '' OR (ItReqCompra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " _
                    & "AND (ItReqCompra.CodTipReg = 'O') " _
                    & "AND (ReqCompra.StaPedTrb <> 'P' AND ReqCompra.StaPedTrb <> 'N') "

            Using ObjQuery As DataSet = Funções.BDSelect(comando)
                If ObjQuery.Tables.Count <> 0 Then
                    Try
                        For Each reg As DataRow In ObjQuery.Tables(0).Rows
                            ' Rows without a request number or item number are skipped, since both
                            ' are formatted as integers below.
                            If Not reg.IsNull("UltReqCmp") AndAlso Not reg.IsNull("ItmEncSrv") Then
                                ' Tag keeps the numeric request number, while Text pads it to
                                ' seven digits, e.g. 42 becomes "0000042".
                                Dim it As New ListViewItem With {.Tag = CInt(reg("UltReqCmp"))}
                                it.Text = CInt(reg("UltReqCmp")).ToString("0000000")
                                it.SubItems.Add(If(reg.IsNull("DatNcsPed"), "", CDate(reg("DatNcsPed")).ToString(Propriedades.DateFormat & " HH:mm")))
                                ' The item number is padded to two digits, e.g. 3 becomes "03".
                                it.SubItems.Add(CInt(reg("ItmEncSrv")).ToString("00"))
                                Descricao = ""
                                If Not reg.IsNull("DscAptReg") AndAlso reg("DscAptReg") <> "" Then
                                    Descricao = CStr(reg("DscAptReg"))
                                    ' Only the first line of the trimmed description is shown,
                                    ' e.g. "Luvas" & NewLine & "Tamanho M" shows "Luvas".
                                    If Descricao.Trim.Contains(Environment.NewLine) Then
                                        it.SubItems.Add(Descricao.Trim.Substring(0, Descricao.Trim.IndexOf(Environment.NewLine)))
                                    Else
                                        it.SubItems.Add(Descricao.Trim)
                                    End If
                                Else
                                    it.SubItems.Add("")
                                End If
                                ' A null ordered value is shown as zero.
                                it.SubItems.Add(CDbl(If(Not reg.IsNull("TotVlrEnc"), reg("TotVlrEnc"), 0)).ToDecimal)
                                it.SubItems.Add(If(Not reg.IsNull("CodRqcEnc"), reg("CodRqcEnc"), ""))
                                ' Any non-null received value, even zero, marks the item complete
                                ' (image 1). Otherwise a linked order makes it in attendance
                                ' (image 3), and without one it is pending (image 0).
                                If Not reg.IsNull("TotVlrRec") Then
                                    it.SubItems.Add((CDbl(reg("TotVlrRec"))).ToDecimal)
                                    it.ImageIndex = 1
                                    With TotPedidos
                                        .NroRecTotais += 1
                                    End With
                                Else
                                    it.SubItems.Add((0R).ToDecimal)
                                    If Not reg.IsNull("UltRqcEnc") Then
                                        it.ImageIndex = 3
                                        With TotPedidos
                                            .NroAtendimento += 1
                                        End With
                                    Else
                                        it.ImageIndex = 0
                                        With TotPedidos
                                            .NroPendentes += 1
                                        End With
                                    End If
                                End If
                                ' Priority defaults to the same text as value 2; a null or
                                ' unlisted value keeps that default.
                                Descricao = Funções.LoadString("F1653")
                                If Not reg.IsNull("PriPedTrb") Then
                                    Select Case reg("PriPedTrb")
                                        Case 0 : Descricao = Funções.LoadString("F1651")
                                        Case 1 : Descricao = Funções.LoadString("F1652")
                                        Case 2 : Descricao = Funções.LoadString("F1653")
                                        Case 3 : Descricao = Funções.LoadString("F1667")
                                    End Select
                                End If
                                it.SubItems.Add(Descricao)
                                it.SubItems.Add(If(Not reg.IsNull("CodOrdClb"), reg("CodOrdClb"), ""))
                                it.SubItems.Add(If(Not reg.IsNull("CodObjeto"), reg("CodObjeto"), ""))
                                Descricao = ""
                                ' The destination column shows the cost centre for flag "I" and
                                ' the supplier code for "E", in either case; any other flag leaves
                                ' it empty.
                                If Not reg.IsNull("FlgTipEnt") AndAlso reg("FlgTipEnt").ToString.ToUpper = "I" Then
                                    Descricao = If(Not reg.IsNull("CodCenCst"), reg("CodCenCst"), "")
                                ElseIf Not reg.IsNull("FlgTipEnt") AndAlso reg("FlgTipEnt").ToString.ToUpper = "E" Then
                                    Descricao = If(Not reg.IsNull("CodCliNte"), reg("CodCliNte"), "")
                                End If
                                it.SubItems.Add(Descricao)
                                ListaItensPedidos.Add(it)
                            End If
                        Next reg
                        LVPedidos.Items.AddRange(ListaItensPedidos.ToArray)
                    Catch ex As Exception
                        With New Erro With {.Produto = Principal.Produto}
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
                ObjQuery.Clear()
            End Using
        End If

        ' Each label gets its count in brackets only when nonzero, e.g. "text (3)". NroRecParciais
        ' is never incremented here, so LBAtendimento shows no count after this load.
        LBPendente.Text = Funções.LoadString("F3202") & If(TotPedidos.NroPendentes <> 0, " (" & TotPedidos.NroPendentes & ")", "")
        LBAprovado.Text = Funções.LoadString("F1671") & If(TotPedidos.NroAtendimento <> 0, " (" & TotPedidos.NroAtendimento & ")", "")
        LBAtendimento.Text = Funções.LoadString("F3203") & If(TotPedidos.NroRecParciais <> 0, " (" & TotPedidos.NroRecParciais & ")", "")
        LBConcluido.Text = Funções.LoadString("F3204") & If(TotPedidos.NroRecTotais <> 0, " (" & TotPedidos.NroRecTotais & ")", "")

        With LVPedidos
            .ListViewItemSorter = CSPedidosArtigos
            .Sort()

            If .Items.Count Then
                ' FindItemWithText matches items whose text starts with NovoPedNotifier; when none
                ' match, nothing is selected. Without a notifier, the first sorted item is
                ' selected.
                If Not String.IsNullOrEmpty(NovoPedNotifier) Then
                    Dim ItemNovo As ListViewItem = LVPedidos.FindItemWithText(NovoPedNotifier)
                    If ItemNovo IsNot Nothing Then
                        ItemNovo.Selected = True
                        ItemNovo.Focused = True
                        ItemNovo.EnsureVisible()
                    End If
                Else
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If
            End If

            ' The total label stays empty when the list has no items.
            SLTotalPedidos.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0198"), "")

            .Focus()
            .Select()

        End With

        Funções.RedimListView(LVPedidos)

        LVColWidth = True
        TPedidos.Start()

        Cursor = Cursors.Default

    End Sub

    Public Sub ImprimirPedido()

        ' The count is used as a Boolean, so any selection opens the dialog; with none, only the
        ' F3279 message is shown.
        If LVPedidos.SelectedItems.Count Then
            With FImprimirPedidoCmp
                .Tag = Modulo
                ' For a Modulo outside these three, no options or conditions are set here, but the
                ' filter, order and dialog still apply.
                If Modulo = "Pedidos" Then
                    .Opcao1.Tag = LVPedidos.SelectedItems(0).Text
                    ' SubItems(2) is the item number, since sub-item 0 is the item text itself.
                    .Opcao1.Text = LVPedidos.SelectedItems(0).Text & " - " & LVPedidos.SelectedItems(0).SubItems(2).Text
                    .Opcao2.Text = LVPedidos.Items.Count & " " & Funções.LoadString("F3273")
                    .Condicao = CondImpPedidos & CondImpLoginEntidade
                ElseIf Modulo = "Artigos" Then
                    .Opcao1.Tag = LVPedidos.SelectedItems(0).Text
                    .Opcao1.Text = LVPedidos.SelectedItems(0).Text & " - " & LVPedidos.SelectedItems(0).SubItems(2).Text & " - " & LVPedidos.SelectedItems(0).SubItems(3).Text
                    .Opcao2.Tag = LVPedidos.SelectedItems(0).SubItems(2).Text
                    .Opcao2.Text = LVPedidos.Items.Count & " " & Funções.LoadString("F0431")
                    ' These conditions use braced {Table.Field} syntax for the print dialog, not
                    ' the SQL used above, and also exclude status 'H'.
                    .Condicao = CondImpPedidos & CondImpPedidosArtigos & CondImpLoginEntidade & "AND {ReqCompra.StaPedTrb} <> 'P' AND {ReqCompra.StaPedTrb} <> 'N' AND {ReqCompra.StaPedTrb} <> 'H' "
                    ' When NroNormaMateriais is nonzero, only new articles or items of the current
                    ' employee are kept; the employee code passes through FixString before being
                    ' quoted.
                    .CondicaoUtilizador = If(Principal.Utilizador.NroNormaMateriais <> 0,
                        "AND (((IsNull({ItReqCompra.FlgNewArt}) OR {ItReqCompra.FlgNewArt} = False) AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR {ItReqCompra.FlgNewArt} = True) ", "")
                ElseIf Modulo = "Outros" Then
                    .Opcao1.Tag = LVPedidos.SelectedItems(0).Text
                    ' For "Outros" the option reads request, item and description, e.g. "0000042 -
                    ' 03 - Luvas".
                    .Opcao1.Text = LVPedidos.SelectedItems(0).Text & " - " & LVPedidos.SelectedItems(0).SubItems(2).Text & " - " & LVPedidos.SelectedItems(0).SubItems(3).Text
                    .Opcao2.Tag = LVPedidos.SelectedItems(0).SubItems(2).Text
                    .Opcao2.Text = LVPedidos.Items.Count & " " & Funções.LoadString("F0198")
                    .Condicao = CondImpPedidos & CondImpPedidosOutros & CondImpLoginEntidade & "AND {ReqCompra.StaPedTrb} <> 'P' AND {ReqCompra.StaPedTrb} <> 'N' AND {ReqCompra.StaPedTrb} <> 'H' "
                End If
                .Filtro = FiltroPedidos
                .OrdImprimir = OrdemPedidos
                .ShowDialog()
            End With
        Else
            MsgBox(Funções.LoadString("F3279"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        ' Focus returns to the list after either the dialog or the message.
        LVPedidos.Select()
        LVPedidos.Focus()

    End Sub

End Class
