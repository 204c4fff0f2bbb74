' Removes entries from this order form's lists (other receptions, linked purchase requests and
' attached documents) and records which supplier quote was chosen for the order. Each removal
' follows the same path: require a selected row, confirm through a localized message box, delete
' the database rows keyed by the item's Tag or text, then remove the list item, select a neighbour
' and enable Aplicar so the form knows it has changed. CodIntEncomenda identifies the current
' order in every query. Some removals then call the form's refresh and cost routines, so their
' totals reflect the deleted rows.
Imports ObsaRen

Partial Public Class RegEncomenda
    Inherits System.Windows.Forms.Form

    '--------------------------------------------------------------------------------------------------------

    '----------------------------------------------------------------------------------------------------
    ' EXCLUIR UM REGISTO DE OUTRO DE RECEPçãO
    '----------------------------------------------------------------------------------------------------
    Public Sub ExcluirOutroRec()
        Dim Ano As Integer = 0
        Dim CodOrdFabrico As String = String.Empty
        Dim CodOrdCliente As String = String.Empty
        Dim Query As String = String.Empty
        Dim StaOrdClb As String = String.Empty
        Dim InputInd As New InputIndicador
        ' Starts as True, so deletion is blocked unless one of the permission branches below
        ' explicitly sets it to False.
        Dim Desmarcar As Boolean = True

        With LVOutrosRec
            If .SelectedItems.Count <> 0 Then
                ' Gray rows can never be deleted, whatever the user's permissions.
                If .SelectedItems(0).ForeColor = Color.Gray Then
                    Desmarcar = True
                Else
                    'Verificar se tem acesso a eliminar custos em que o utilizador não intervenha
                    If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(.SelectedItems(0).Tag), False) = True And Funções.VerificarAcesso(Principal.Utilizador, "CST006", False) = False Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "CST003", False) = False Then
                            Desmarcar = True
                        Else
                            Desmarcar = False
                        End If
                    Else
                        ' Reached when VerificarUtilizadorItemCusto is False or the user has
                        ' CST006. Only CST006 unblocks here; otherwise Desmarcar keeps its initial
                        ' True.
                        If Funções.VerificarAcesso(Principal.Utilizador, "CST006", False) = True Then
                            Desmarcar = False
                        End If
                    End If
                End If

                If Desmarcar = False Then
                    ' Loads the cost document, year, calibration order and its state, plus the
                    ' entity data. The indicator update queued after the delete needs these, and
                    ' they cannot be read once the Cadap row is gone.
                    Query = "SELECT Cadap.CodGastos, " &
                            "Cadap.DatAptReg, " &
                            "Cadap.CodOrdClb, " &
                            "Calibra.StaOrdClb, " &
                            "Cadap.CodObjeto, " &
                            "Cadap.CodSistem, " &
                            "Cadap.FlgTipEnt, " &
                            "Cadap.CodCenCst, " &
                            "Cadap.CodCliNte " &
                            "FROM (Cadap " &
                            "LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " &
                            "WHERE Cadap.UltAptReg = " & .SelectedItems(0).Tag
                    ' If the query returns no row, every value keeps its empty default: StaOrdClb
                    ' is not "HI", so deletion proceeds, and no cost document or indicator update
                    ' follows.
                    Using ObjCmd As DataSet = Funções.BDSelect(Query)
                        If ObjCmd.Tables.Count <> 0 AndAlso ObjCmd.Tables(0).Rows.Count <> 0 Then
                            ' Any read error is swallowed, leaving whatever fields were already
                            ' assigned. Later steps test those fields for empty before using them.
                            Try
                                With ObjCmd.Tables(0).Rows(0)
                                    CodOrdFabrico = CStr(If(.IsNull("CodGastos") = False, .Item("CodGastos"), ""))
                                    ' A null date leaves Ano at 0, and that 0 is what goes into
                                    ' InputInd.Ano.
                                    If .IsNull("DatAptReg") = False Then Ano = CDate(.Item("DatAptReg")).Year
                                    CodOrdCliente = CStr(If(.IsNull("CodOrdClb") = False, .Item("CodOrdClb"), ""))
                                    StaOrdClb = CStr(If(.IsNull("StaOrdClb") = False, .Item("StaOrdClb"), ""))
                                    ' The indicator input is only built when the record is tied to
                                    ' a calibration order, matching the later test that decides
                                    ' whether to queue it.
                                    If Not CodOrdCliente = "" Then
                                        InputInd.Ano = Ano
                                        InputInd.CodObjeto = CStr(If(.IsNull("CodObjeto") = False, .Item("CodObjeto"), ""))
                                        InputInd.CodSistema = CStr(If(.IsNull("CodSistem") = False, .Item("CodSistem"), ""))
                                        InputInd.FlgTipEntidade = CStr(If(.IsNull("FlgTipEnt") = False, .Item("FlgTipEnt"), ""))
                                        ' "I" and any unknown flag both take the cost-centre code;
                                        ' only "E" takes the client code.
                                        If InputInd.FlgTipEntidade = "I" Then
                                            InputInd.CodEntidade = CStr(If(.IsNull("CodCenCst") = False, .Item("CodCenCst"), ""))
                                        ElseIf InputInd.FlgTipEntidade = "E" Then
                                            InputInd.CodEntidade = CStr(If(.IsNull("CodCliNte") = False, .Item("CodCliNte"), ""))
                                        Else
                                            InputInd.CodEntidade = CStr(If(.IsNull("CodCenCst") = False, .Item("CodCenCst"), ""))
                                        End If
                                    End If
                                End With

                            Catch ex As Exception

                            End Try
                        End If
                        ObjCmd.Clear()
                    End Using

                    ' A record whose calibration order has state "HI" is never deleted; the user
                    ' only gets a warning.
                    If StaOrdClb = "HI" Then
                        MsgBox(Funções.LoadString("F2951"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Else
                        If MsgBox(Funções.LoadString("F0900") & " " & .SelectedItems(0).SubItems(1).Text & "  ?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question + MsgBoxStyle.YesNo, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                            ' Follow-up work runs only when BDDelete reports success, so a failed
                            ' delete leaves the list and costs untouched.
                            Dim Apagou As Boolean = Funções.BDDelete("DELETE FROM Cadap WHERE UltAptReg = " & .SelectedItems(0).Tag)
                            If Apagou = True Then
                                'Actualizar o Custo
                                'Apagar o Item da Bar de Utilizador movido para Custo
                                If Not CodOrdFabrico = String.Empty Then Main.ActualizarValorDocumentoCusto(CodOrdFabrico)
                                '
                                Main.ExcluirItemCusto("O" & .SelectedItems(0).Tag)
                                '
                                If Not CodOrdCliente = "" Then
                                    ' Queues the indicator input for background recalculation. The
                                    ' worker is started only when idle, and a running worker is
                                    ' left alone after the Add.
                                    Principal.FAguardarIndicadores.InputIndCustos.Add(InputInd)
                                    If Principal.FAguardarIndicadores.BWIndCustos.IsBusy <> True Then
                                        Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                                    End If
                                End If
                                '
                                Dim Index As Integer = .SelectedItems(0).Index
                                .Items.RemoveAt(Index)
                                If .Items.Count <> 0 Then
                                    ' Keeps the selection on the same position, or on the new last
                                    ' item when the removed item was last. With 5 items and index
                                    ' 4 removed, 4 items remain, 4 <= 4, so index 3 is selected.
                                    If .Items.Count <= Index Then Index = .Items.Count - 1
                                    .Items(Index).Selected = True
                                    .Items(Index).Focused = True
                                End If
                                ' After the row is gone, the list, reception state and
                                ' other-reception costs are recomputed from the database in this
                                ' order.
                                Funções.RedimListView(LVOutrosRec)
                                '
                                ActualizarOutroRec(CodIntEncomenda)
                                '
                                VerificarRecepcaoEncomenda()
                                '
                                CalcularCustoOutrosRec()

                                ' Marks the form as changed so the user can apply it.
                                Aplicar.Enabled = True
                            End If
                        End If
                    End If
                Else
                    ' Shown whenever the permission checks left Desmarcar True, including for gray
                    ' rows.
                    MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            Else
                ' No selection: nothing is deleted, and focus still returns to the list below.
                MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub ExcluirPedidoCompra()
        Dim Query As String = String.Empty

        With LVPedidos
            If .SelectedItems.Count <> 0 Then
                ' The confirmation names the purchase request (first two columns) and the order
                ' (type, structure and description).
                If MsgBox(Funções.LoadString("F3303") & " " & LVPedidos.SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(2).Text & Environment.NewLine & Environment.NewLine &
                          Funções.LoadString("F3322") & ": " & CodTipoEncomenda.Text.Trim & "-" & CodEstrutura.Text.Trim & " - " & DscEncomenda.Text.Trim & " ?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question + MsgBoxStyle.YesNo, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' Each ReqEncCompra row for this order and request points to either an article
                    ' item (ItmEncArt) or a service item (ItmEncSrv).
                    Query = "SELECT ItmEncArt, ItmEncSrv FROM ReqEncCompra WHERE UltRqcEnc = " & CodIntEncomenda & " AND UltReqCmp = " & .SelectedItems(0).Tag
                    Using ObjCmd As DataSet = Funções.BDSelect(Query)
                        If ObjCmd.Tables.Count <> 0 Then
                            Try
                                ' Order items are deleted before the ReqEncCompra link itself,
                                ' which is removed after the loop.
                                For Each row In ObjCmd.Tables(0).Rows
                                    'Artigo
                                    If Not CType(row, DataRow).IsNull("ItmEncArt") Then
                                        ' Article items are the rows of type 'M'. Their
                                        ' consultation rows and list entry are removed only if
                                        ' this delete succeeds.
                                        Query = "DELETE FROM ReqEncItem WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodTipReg = 'M' AND ItmEncArt = " & CType(row, DataRow).Item("ItmEncArt")
                                        Dim Apagou As Boolean = Funções.BDDelete(Query)
                                        If Apagou = True Then
                                            Query = "DELETE FROM ReqEncItemConsul WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodTipReg = 'M' AND ItmEncArt = " & CType(row, DataRow).Item("ItmEncArt")
                                            Funções.BDDelete(Query)
                                            ' Finds the list entry whose text, as an integer,
                                            ' equals the item number. The lookup is repeated for
                                            ' the Remove call.
                                            If LVArtigosEnc.Items.Cast(Of ListViewItem).FirstOrDefault(Function(I) CInt(I.Text) = CInt(CType(row, DataRow).Item("ItmEncArt"))) IsNot Nothing Then
                                                LVArtigosEnc.Items.Remove(LVArtigosEnc.Items.Cast(Of ListViewItem).FirstOrDefault(Function(I) CInt(I.Text) = CInt(CType(row, DataRow).Item("ItmEncArt"))))
                                            End If
                                        End If

                                        'Outros
                                    ElseIf Not CType(row, DataRow).IsNull("ItmEncSrv") Then
                                        ' Service items use type 'O' and the LVOutrosEnc list, and
                                        ' follow the same steps as articles.
                                        Query = "DELETE FROM ReqEncItem WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodTipReg = 'O' AND ItmEncSrv = " & CType(row, DataRow).Item("ItmEncSrv")
                                        Dim Apagou As Boolean = Funções.BDDelete(Query)
                                        If Apagou = True Then
                                            Query = "DELETE FROM ReqEncItemConsul WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodTipReg = 'O' AND ItmEncSrv = " & CType(row, DataRow).Item("ItmEncSrv")
                                            Funções.BDDelete(Query)
                                            If LVOutrosEnc.Items.Cast(Of ListViewItem).FirstOrDefault(Function(I) CInt(I.Text) = CInt(CType(row, DataRow).Item("ItmEncSrv"))) IsNot Nothing Then
                                                LVOutrosEnc.Items.Remove(LVOutrosEnc.Items.Cast(Of ListViewItem).FirstOrDefault(Function(I) CInt(I.Text) = CInt(CType(row, DataRow).Item("ItmEncSrv"))))
                                            End If
                                        End If
                                    End If
                                Next
                            Catch ex As Exception

                            End Try
                        End If
                        ObjCmd.Clear()
                    End Using
                    ' Runs even if the item loop failed or found nothing, so the request link is
                    ' deleted in any case.
                    Query = "DELETE FROM ReqEncCompra WHERE UltRqcEnc = " & CodIntEncomenda & " AND UltReqCmp = " & .SelectedItems(0).Tag
                    Dim ApagouPedido As Boolean = Funções.BDDelete(Query)
                    If ApagouPedido = True Then
                        ' Updates the ordered quantities for the order and the reception state of
                        ' the purchase request, using the Tag that is still selected before
                        ' RemoveAt.
                        Encomendas.ActualizarItemsEncomendados(CodIntEncomenda, Principal.Utilizador.CodFuncionario)
                        Encomendas.ActualizarRecepcaoPedidoCompra(.SelectedItems(0).Tag)
                        '
                        Dim Index As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(Index)
                        If .Items.Count <> 0 Then
                            ' Same neighbour selection as in ExcluirOutroRec: clamp to the last
                            ' index when the removed row was last.
                            If .Items.Count <= Index Then index = .Items.Count - 1
                            .Items.Item(index).Selected = True
                            .Items.Item(index).Focused = True
                        End If
                        '
                        ActualizarItemsArtigo()
                        ActualizarItemsOutro()
                        CarregarEncConsultas()
                        CalcularCustoArtigosEnc()
                        CalcularCustoOutrosEnc()
                        Aplicar.Enabled = True
                    End If
                End If
            Else
                ' No purchase request selected; focus still returns to the list.
                MsgBox(Funções.LoadString("F3279"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub ExcluirRegDocumento()
        Dim Query As String = String.Empty

        With LVDocumentos
            If .SelectedItems.Count <> 0 Then
                If MsgBox(Funções.LoadString("F0668") & " " & .SelectedItems(0).Text & " ?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question + MsgBoxStyle.YesNo, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' Documents are matched by name within this order. Quotes are doubled so a
                    ' name containing an apostrophe stays inside the SQL literal.
                    Query = "DELETE FROM LinksReqEnc WHERE UltRqcEnc = " & CodIntEncomenda & " AND NomDocMto = '" & .SelectedItems(0).Text.Replace("'", "''") & "' "
                    Dim Apagou As Boolean = Funções.BDDelete(Query)
                    If Apagou = True Then
                        Dim Index As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(Index)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= Index Then Index = .Items.Count - 1
                            .Items(Index).Selected = True
                            .Items(Index).Focused = True
                        End If
                        Aplicar.Enabled = True
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    '----------------------------------------------------------------------------------------------------
    ' GRAVAR CONSULTAS REALIZADAS
    '----------------------------------------------------------------------------------------------------
    Public Sub GravarConsultas()
        ' One parameter is reused for both updates below; only its value changes between them.
        Dim BDParamet(0) As Functions.Param
        BDParamet(0).Campo = "FlgConsul"
        BDParamet(0).Tipo = DbType.Boolean
        BDParamet(0).Valor = False
        ' Clears the chosen flag on every consultation of the order first, so that at most one
        ' supplier stays marked after the second update.
        Funções.BDActualizar("ReqEncConsultas", BDParamet, "UltRqcEnc = " & CodIntEncomenda)

        'Consulta Escolhida
        If Not CodIntFornecedor = "" Then
            ' With an empty CodIntFornecedor, all consultations stay unmarked after the reset
            ' above.
            BDParamet(0).Valor = True
            Funções.BDActualizar("ReqEncConsultas", BDParamet, "UltRqcEnc = " & CodIntEncomenda & " AND " & "CodForNcd = '" & Funções.FixString(CodIntFornecedor) & "'")
        End If
    End Sub

End Class
