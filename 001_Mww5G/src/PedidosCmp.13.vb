' Links the rows selected in LVPedidos into an order that the user picks in the shared
' Principal.SelEncomendas dialog, and undoes those links if the order form is then cancelled. The
' method first waits for the background refresh to finish and stops the TPedidos timer. It then
' reads the chosen order's existing links and suppliers, and loads the selected rows of type 'O'
' from ItReqCompra. Each row not yet linked gets a new item number and inserts into ReqEncItem,
' ReqEncItemConsul, ReqEncConsultas and ReqEncCompra. The inserted pairs are recorded in
' ItensInseridos, so a Cancel in RegEncomenda can delete exactly those rows.
Imports ObsaRen.Encomendas

Partial Public Class PedidosCmp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Needs at least one selected row in LVPedidos. The four lists are local working state for one
    ''' call and are cleared after use. The chosen order's key is the Tag of the first selected item
    ''' in the dialog's LVParam, and every query and insert below reads it again from there.
    ''' </summary>
    Public Sub SeleccionarEncomendaOutros()
        Dim Dr As DataRow
        ' Holds the supplier codes that already have a ReqEncConsultas row for the chosen order.
        ' It grows whenever a new supplier row is inserted, so each later item gets a
        ' ReqEncItemConsul row for every supplier in this list.
        Dim Fornecedor As List(Of EncFornecedor) = New List(Of EncFornecedor)
        Dim CodForECmp As String = String.Empty
        Dim CodForEnc As String
        ' Item number for the new ReqEncItem rows. It is set to the current maximum for the order
        ' and then increased before each insert. For example, a maximum of 4 and two new rows
        ' gives 5 and 6.
        Dim ItmEnc As Integer = 0
        ' Read once, as a percentage, for the IVA values below.
        Dim TxaIva As Double = Propriedades.TaxaIVA
        ' Records each source request and new item number whose ReqEncCompra insert succeeded. The
        ' cancel branch deletes only these.
        Dim ItensInseridos As List(Of PedItems) = New List(Of PedItems)
        Dim ItensReq As List(Of ItReqCompra) = New List(Of ItReqCompra)
        ' Existing links of the chosen order, used to skip source rows that are already linked.
        Dim ReqCompra As List(Of ReqEncCompra) = New List(Of ReqEncCompra)

        ' With nothing selected, only a message is shown and control goes straight to refocusing
        ' the list.
        If LVPedidos.SelectedItems.Count = 0 Then
            MsgBox(Funções.LoadString("F0792"), vbInformation, Funções.LoadString("F0020"))
        Else

            ' Asks the background worker to cancel, then pumps messages until ActualizarPedidos
            ' turns False. The loop has no other exit, so the worker's completion must clear that
            ' flag.
            If ActualizarPedidos Then
                BWActualizarPedidos.CancelAsync()

                While ActualizarPedidos
                    Cursor = Cursors.WaitCursor
                    Application.DoEvents()
                End While
            End If

            Cursor = Cursors.Default
            ' Stops the periodic refresh while the dialog and the inserts run. It is restarted at
            ' the end of this same Else branch.
            TPedidos.Stop()
            With Principal.SelEncomendas
                ' Resets the shared dialog's code and both flags before showing it, so values left
                ' by an earlier use are not carried into this selection.
                .CodigoFornecedor = ""
                .EncEmitidas = False
                .EncTerminadas = False
                If .ShowDialog = DialogResult.OK Then


                    ' Only rows where both item columns are set count as links. ItmCmpSrv holds
                    ' the source row's ItmEncSrv, which is what the check at the start of the
                    ' insert loop compares against.
                    CodForECmp = "SELECT UltReqCmp, ItmCmpSrv FROM ReqEncCompra WHERE UltRqcEnc = " & CInt(.LVParam.SelectedItems(0).Tag) & " AND NOT ItmEncSrv IS NULL AND NOT ItmCmpSrv IS NULL"
                    Using DsECmp As DataSet = Funções.BDSelect(CodForECmp)
                        If DsECmp.Tables.Count <> 0 Then
                            Try
                                ' Any read error is swallowed, leaving ReqCompra possibly partial.
                                ' A source row missing from it is then treated as not linked.
                                For Each Dr In DsECmp.Tables(0).Rows
                                    If Not Dr.IsNull("UltReqCmp") AndAlso Not Dr.IsNull("ItmCmpSrv") Then ReqCompra.Add(New ReqEncCompra With {.UltReqCmp = CInt(Dr("UltReqCmp")), .ItmCmpSrv = CInt(Dr("ItmCmpSrv"))})
                                Next
                            Catch ex As Exception
                            End Try
                        End If

                        DsECmp.Clear()
                    End Using

                    ' Loads the suppliers already attached to the chosen order. Null or empty
                    ' codes are skipped, so Fornecedor holds only non-empty codes.
                    CodForEnc = "SELECT CodForNcd FROM ReqEncConsultas WHERE UltRqcEnc =  " & CInt(.LVParam.SelectedItems(0).Tag)
                    Using DsFEnc As DataSet = Funções.BDSelect(CodForEnc)
                        If DsFEnc.Tables.Count <> 0 Then
                            Try
                                For Each Dr In DsFEnc.Tables(0).Rows
                                    If Not Dr.IsNull("CodForNcd") AndAlso Dr("CodForNcd") <> "" Then Fornecedor.Add(New EncFornecedor With {.CodFornecedor = CStr(Dr("CodForNcd"))})
                                Next
                            Catch ex As Exception
                            End Try
                        End If

                        DsFEnc.Clear()
                    End Using


                    CodForEnc = ""
                    ' Builds an OR list of (request, item) pairs from the rows where Text and
                    ' SubItems(2) are both numeric. The first pair opens with "AND (" and later
                    ' ones join with " OR ". For example, rows 12/3 and 15/1 give "AND ((UltReqCmp
                    ' = 12 AND ItmEncSrv = 3) OR (UltReqCmp = 15 AND ItmEncSrv = 1)", and the
                    ' closing parenthesis is appended to the query below.
                    For Each Lv As ListViewItem In LVPedidos.SelectedItems
                        If IsNumeric(Lv.Text) And IsNumeric(Lv.SubItems(2).Text) Then CodForEnc = CodForEnc & If(CodForEnc = "", "AND (", " OR ") & "(UltReqCmp = " & CInt(Lv.Text) & " AND ItmEncSrv = " & CInt(Lv.SubItems(2).Text) & ")"
                    Next


                    ' If no selected row had numeric keys, nothing is read or inserted and only
                    ' the lists are cleared.
                    If CodForEnc <> "" Then
                        ' Restricts the query to CodTipReg 'O' and to the selected pairs.
                        CodForEnc = "SELECT UltReqCmp, ItmEncSrv, DscAptReg, TotVlrEnc, CodOrdClb, CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte, CodConta_, CodForNcd, ObsItmPed FROM ItReqCompra WHERE CodTipReg = 'O' " & CodForEnc & ")"
                        Using DSItReqC As DataSet = Funções.BDSelect(CodForEnc)
                            If DSItReqC.Tables.Count <> 0 Then
                                Try
                                    For Each Dr In DSItReqC.Tables(0).Rows
                                        If Not Dr.IsNull("UltReqCmp") AndAlso Not Dr.IsNull("ItmEncSrv") Then
                                            ' Null columns become an empty string, except
                                            ' TotVlrEnc, which becomes 0, and FlgTipEnt, which
                                            ' becomes "I".
                                            Dim ItReqC As New ItReqCompra With {.UltReqCmp = CInt(Dr("UltReqCmp")),
                                                .ItmEncSrv = CInt(Dr("ItmEncSrv")),
                                                .DscAptReg = CStr(If(Not Dr.IsNull("DscAptReg"), Dr("DscAptReg"), "")),
                                                .TotVlrEnc = CDbl(If(Not Dr.IsNull("TotVlrEnc"), Dr("TotVlrEnc"), 0)),
                                                .CodOrdClb = CStr(If(Not Dr.IsNull("CodOrdClb"), Dr("CodOrdClb"), "")),
                                                .CodObjeto = CStr(If(Not Dr.IsNull("CodObjeto"), Dr("CodObjeto"), "")),
                                                .CodSistem = CStr(If(Not Dr.IsNull("CodSistem"), Dr("CodSistem"), "")),
                                                .FlgTipEnt = CStr(If(Not Dr.IsNull("FlgTipEnt"), Dr("FlgTipEnt"), "I")),
                                                .CodCenCst = CStr(If(Not Dr.IsNull("CodCenCst"), Dr("CodCenCst"), "")),
                                                .CodCliNte = CStr(If(Not Dr.IsNull("CodCliNte"), Dr("CodCliNte"), "")),
                                                .CodConta = CStr(If(Not Dr.IsNull("CodConta_"), Dr("CodConta_"), "")),
                                                .CodForNcd = CStr(If(Not Dr.IsNull("CodForNcd"), Dr("CodForNcd"), "")),
                                                .ObsItmPed = CStr(If(Not Dr.IsNull("ObsItmPed"), Dr("ObsItmPed"), ""))
                                            }

                                            ItensReq.Add(ItReqC)
                                        End If
                                    Next
                                Catch ex As Exception
                                    ' Unlike the other reads, this error is shown to the user.
                                    ' Rows read before the failure stay in ItensReq and are still
                                    ' processed.
                                    Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                                    Erro.CodErro.Text = ex.Message
                                    Erro.ShowDialog()
                                End Try
                            End If

                            DSItReqC.Clear()
                        End Using

                        ' Highest existing 'O' item number for the order. With no rows, Total is
                        ' null and ItmEnc stays 0, so the first new item is 1.
                        CodForEnc = "SELECT MAX(ItmEncSrv) AS Total FROM ReqEncItem WHERE UltRqcEnc = " & CInt(.LVParam.SelectedItems(0).Tag) & " AND CodTipReg = 'O'"
                        Using DsRqiR As DataSet = Funções.BDSelect(CodForEnc)
                            If DsRqiR.Tables.Count <> 0 Then
                                If DsRqiR.Tables(0).Rows.Count <> 0 Then
                                    Try
                                        If Not DsRqiR.Tables(0).Rows(0).IsNull("Total") Then ItmEnc = CInt(DsRqiR.Tables(0).Rows(0)("Total"))
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If

                            DsRqiR.Clear()
                        End Using

                        For Each item As ItReqCompra In ItensReq
                            ' Skips a source row whose UltReqCmp and ItmEncSrv already appear as
                            ' UltReqCmp and ItmCmpSrv in a ReqEncCompra link for this order.
                            If ReqCompra.FirstOrDefault(Function(x) x.UltReqCmp = item.UltReqCmp And x.ItmCmpSrv = item.ItmEncSrv) Is Nothing Then
                                ' VB arrays take the upper bound, so this holds 13 parameters,
                                ' indices 0 to 12, one per ReqEncItem column set below.
                                Dim Param(12) As ObsaRen.Functions.Param

                                ' Increased before the insert, so a failed insert still consumes
                                ' the number and leaves a gap in the item sequence.
                                ItmEnc += 1
                                Param(0).Campo = "UltRqcEnc"
                                Param(0).Tipo = DbType.Double
                                Param(0).Valor = .LVParam.SelectedItems(0).Tag

                                Param(1).Campo = "CodTipReg"
                                Param(1).Tipo = DbType.String
                                Param(1).Valor = "O"

                                Param(2).Campo = "ItmEncSrv"
                                Param(2).Tipo = DbType.Double
                                Param(2).Valor = ItmEnc

                                Param(3).Campo = "DscAptReg"
                                Param(3).Tipo = DbType.String
                                Param(3).Valor = item.DscAptReg

                                Param(4).Campo = "CodOrdClb"
                                Param(4).Tipo = DbType.String
                                Param(4).Valor = item.CodOrdClb

                                Param(5).Campo = "CodObjeto"
                                Param(5).Tipo = DbType.String
                                Param(5).Valor = item.CodObjeto

                                Param(6).Campo = "CodSistem"
                                Param(6).Tipo = DbType.String
                                Param(6).Valor = item.CodSistem

                                Param(7).Campo = "FlgTipEnt"
                                Param(7).Tipo = DbType.String
                                Param(7).Valor = item.FlgTipEnt

                                Param(8).Campo = "CodCenCst"
                                Param(8).Tipo = DbType.String
                                Param(8).Valor = item.CodCenCst

                                Param(9).Campo = "CodCliNte"
                                Param(9).Tipo = DbType.String
                                Param(9).Valor = item.CodCliNte

                                Param(10).Campo = "CodConta_"
                                Param(10).Tipo = DbType.String
                                Param(10).Valor = item.CodConta

                                Param(11).Campo = "FlgReqCmp"
                                Param(11).Tipo = DbType.Boolean
                                Param(11).Valor = True

                                Param(12).Campo = "ObsRqcItm"
                                Param(12).Tipo = DbType.String
                                Param(12).Valor = item.ObsItmPed

                                ' Supplier rows and the ReqEncCompra link are written only if the
                                ' ReqEncItem row was inserted.
                                If Funções.BDInserir("ReqEncItem", Param) Then
                                    ' A row without a supplier code gets no consultation rows but
                                    ' is still linked below.
                                    If item.CodForNcd <> "" Then

                                        ' A supplier not yet consulted gets a header row with
                                        ' FlgConsul False and all totals 0. It joins Fornecedor
                                        ' only if that insert succeeds, so a failed insert leaves
                                        ' it out of the loop below.
                                        If Fornecedor.FirstOrDefault(Function(x) x.CodFornecedor = item.CodForNcd) Is Nothing Then
                                            Dim ConsultaFor(5) As ObsaRen.Functions.Param

                                            ConsultaFor(0).Campo = "UltRqcEnc"
                                            ConsultaFor(0).Tipo = DbType.Double
                                            ConsultaFor(0).Valor = .LVParam.SelectedItems(0).Tag

                                            ConsultaFor(1).Campo = "CodForNcd"
                                            ConsultaFor(1).Tipo = DbType.String
                                            ConsultaFor(1).Valor = item.CodForNcd

                                            ConsultaFor(2).Campo = "FlgConsul"
                                            ConsultaFor(2).Tipo = DbType.Boolean
                                            ConsultaFor(2).Valor = False

                                            ConsultaFor(3).Campo = "VlrTotArt"
                                            ConsultaFor(3).Tipo = DbType.Double
                                            ConsultaFor(3).Valor = 0

                                            ConsultaFor(4).Campo = "VlrTotSrv"
                                            ConsultaFor(4).Tipo = DbType.Double
                                            ConsultaFor(4).Valor = 0

                                            ConsultaFor(5).Campo = "VlrConsul"
                                            ConsultaFor(5).Tipo = DbType.Double
                                            ConsultaFor(5).Valor = 0

                                            If Funções.BDInserir("ReqEncConsultas", ConsultaFor) Then Fornecedor.Add(New EncFornecedor With {.CodFornecedor = item.CodForNcd})
                                        End If

                                        ' Writes one ReqEncItemConsul row per known supplier for
                                        ' this item. Only the row's own supplier gets the values
                                        ' and the others get 0. With TotVlrEnc 100 and TxaIva 23,
                                        ' the matching supplier gets SubVlrEnc 100, IvaVlrEnc 23
                                        ' and VliVlrEnc 123, while every other supplier gets 0 for
                                        ' all three.
                                        For Each Fn As EncFornecedor In Fornecedor
                                            Dim ConsultaFor(21) As ObsaRen.Functions.Param

                                            ConsultaFor(0).Campo = "UltRqcEnc"
                                            ConsultaFor(0).Tipo = DbType.Double
                                            ConsultaFor(0).Valor = .LVParam.SelectedItems(0).Tag

                                            ConsultaFor(1).Campo = "CodForNcd"
                                            ConsultaFor(1).Tipo = DbType.String
                                            ConsultaFor(1).Valor = Fn.CodFornecedor

                                            ConsultaFor(2).Campo = "CodTipReg"
                                            ConsultaFor(2).Tipo = DbType.String
                                            ConsultaFor(2).Valor = "O"

                                            ConsultaFor(3).Campo = "ItmEncSrv"
                                            ConsultaFor(3).Tipo = DbType.Double
                                            ConsultaFor(3).Valor = ItmEnc

                                            ConsultaFor(4).Campo = "DscAptReg"
                                            ConsultaFor(4).Tipo = DbType.String
                                            ConsultaFor(4).Valor = item.DscAptReg

                                            ConsultaFor(5).Campo = "SubVlrEnc"
                                            ConsultaFor(5).Tipo = DbType.Double
                                            ConsultaFor(5).Valor = If(Fn.CodFornecedor = item.CodForNcd, item.TotVlrEnc, 0)

                                            ConsultaFor(6).Campo = "DesVlrEnc"
                                            ConsultaFor(6).Tipo = DbType.Double
                                            ConsultaFor(6).Valor = 0

                                            ConsultaFor(7).Campo = "TotVlrEnc"
                                            ConsultaFor(7).Tipo = DbType.Double
                                            ConsultaFor(7).Valor = If(Fn.CodFornecedor = item.CodForNcd, item.TotVlrEnc, 0)

                                            ConsultaFor(8).Campo = "CodTaxIva"
                                            ConsultaFor(8).Tipo = DbType.Double
                                            ConsultaFor(8).Valor = TxaIva

                                            ConsultaFor(9).Campo = "IvaVlrEnc"
                                            ConsultaFor(9).Tipo = DbType.Double
                                            ConsultaFor(9).Valor = If(Fn.CodFornecedor = item.CodForNcd, item.TotVlrEnc * (TxaIva / 100), 0)

                                            ConsultaFor(10).Campo = "VliVlrEnc"
                                            ConsultaFor(10).Tipo = DbType.Double
                                            ConsultaFor(10).Valor = If(Fn.CodFornecedor = item.CodForNcd, item.TotVlrEnc * (1 + TxaIva / 100), 0)

                                            ConsultaFor(11).Campo = "CodOrdClb"
                                            ConsultaFor(11).Tipo = DbType.String
                                            ConsultaFor(11).Valor = item.CodOrdClb

                                            ConsultaFor(12).Campo = "CodObjeto"
                                            ConsultaFor(12).Tipo = DbType.String
                                            ConsultaFor(12).Valor = item.CodObjeto

                                            ConsultaFor(13).Campo = "CodSistem"
                                            ConsultaFor(13).Tipo = DbType.String
                                            ConsultaFor(13).Valor = item.CodSistem

                                            ConsultaFor(14).Campo = "FlgTipEnt"
                                            ConsultaFor(14).Tipo = DbType.String
                                            ConsultaFor(14).Valor = item.FlgTipEnt

                                            ConsultaFor(15).Campo = "CodCenCst"
                                            ConsultaFor(15).Tipo = DbType.String
                                            ConsultaFor(15).Valor = item.CodCenCst

                                            ConsultaFor(16).Campo = "CodCliNte"
                                            ConsultaFor(16).Tipo = DbType.String
                                            ConsultaFor(16).Valor = item.CodCliNte

                                            ConsultaFor(17).Campo = "CodConta_"
                                            ConsultaFor(17).Tipo = DbType.String
                                            ConsultaFor(17).Valor = item.CodConta

                                            ConsultaFor(18).Campo = "FlgReqCmp"
                                            ConsultaFor(18).Tipo = DbType.Boolean
                                            ConsultaFor(18).Valor = True

                                            ConsultaFor(19).Campo = "ObsRqcItm"
                                            ConsultaFor(19).Tipo = DbType.String
                                            ConsultaFor(19).Valor = item.ObsItmPed
                                            ConsultaFor(20).Campo = "CodUpdFun"
                                            ConsultaFor(20).Tipo = DbType.String
                                            ConsultaFor(20).Valor = Principal.Utilizador.CodFuncionario

                                            ConsultaFor(21).Campo = "DatUpdFun"
                                            ConsultaFor(21).Tipo = DbType.DateTime
                                            ConsultaFor(21).Valor = Now

                                            ' The result is not checked, so a failed consultation
                                            ' row does not stop the link insert below.
                                            Funções.BDInserir("ReqEncItemConsul", ConsultaFor)
                                        Next
                                    End If
                                    ' The link row maps the new item number to the source row's
                                    ' item number, stored as ItmCmpSrv. The duplicate check at the
                                    ' start of the loop matches on this pair on later runs.
                                    Dim Compra(3) As ObsaRen.Functions.Param

                                    Compra(0).Campo = "UltRqcEnc"
                                    Compra(0).Tipo = DbType.Double
                                    Compra(0).Valor = .LVParam.SelectedItems(0).Tag

                                    Compra(1).Campo = "UltReqCmp"
                                    Compra(1).Tipo = DbType.Double
                                    Compra(1).Valor = item.UltReqCmp

                                    Compra(2).Campo = "ItmEncSrv"
                                    Compra(2).Tipo = DbType.Double
                                    Compra(2).Valor = ItmEnc

                                    Compra(3).Campo = "ItmCmpSrv"
                                    Compra(3).Tipo = DbType.Double
                                    Compra(3).Valor = item.ItmEncSrv
                                    ' Only a successful link refreshes the source request and is
                                    ' recorded for a possible rollback. The item number is kept as
                                    ' text and converted back with CInt when deleting.
                                    If Funções.BDInserir("ReqEncCompra", Compra) Then
                                        Encomendas.ActualizarRecepcaoPedidoCompra(item.UltReqCmp)
                                        ItensInseridos.Add(New PedItems With {.CodIntPedido = item.UltReqCmp, .Item = CStr(ItmEnc)})
                                    End If
                                End If
                            End If
                        Next item
                        ' Called once after all rows are processed, with True and the current
                        ' user's code. The cancel branch calls it again with False.
                        Encomendas.ActualizarConsultaFornecedores(CInt(.LVParam.SelectedItems(0).Tag), True, Principal.Utilizador.CodFuncionario)
                        ' Reset before opening the order form.
                        RegAlterado = False
                        ' The Tag string selects how RegEncomenda opens. The order key is read
                        ' from Principal.SelEncomendas, the same dialog as the With block.
                        Dim Reg As New RegEncomenda With {.Tag = "AbrirEncomendaPedCompraOutro", .CodIntEncomenda = CInt(Principal.SelEncomendas.LVParam.SelectedItems(0).Tag)}
                        Reg.ShowDialog()
                        Application.DoEvents()

                        ' On Cancel, each recorded pair is removed from ReqEncCompra, ReqEncItem
                        ' and ReqEncItemConsul. The order key and the new item number identify the
                        ' rows, and the last two tables are also limited to type 'O'.
                        If Reg.DialogResult = DialogResult.Cancel Then
                            For Each item As PedItems In ItensInseridos
                                ' Matches the link by order, source request and new item number,
                                ' the same three values inserted above.
                                CodForEnc = "DELETE FROM ReqEncCompra WHERE UltRqcEnc = " & .LVParam.SelectedItems(0).Tag & " " & "AND UltReqCmp = " & item.CodIntPedido & " " & "AND ItmEncSrv = " & CInt(item.Item)
                                Funções.BDDelete(CodForEnc)

                                CodForEnc = "DELETE FROM ReqEncItem WHERE UltRqcEnc = " & .LVParam.SelectedItems(0).Tag & " " & "AND ItmEncSrv = " & CInt(item.Item) & " AND CodTipReg = 'O'"
                                Funções.BDDelete(CodForEnc)

                                CodForEnc = "DELETE FROM ReqEncItemConsul WHERE UltRqcEnc = " & .LVParam.SelectedItems(0).Tag & " " & "AND ItmEncSrv = " & CInt(item.Item) & " AND CodTipReg = 'O'"
                                Funções.BDDelete(CodForEnc)
                            Next
                            ' After the deletes, the order's supplier and ordered-item data are
                            ' refreshed with the current user's code.
                            Encomendas.ActualizarConsultaFornecedores(CInt(.LVParam.SelectedItems(0).Tag), False, Principal.Utilizador.CodFuncionario)
                            Encomendas.ActualizarItemsEncomendados(CInt(.LVParam.SelectedItems(0).Tag), Principal.Utilizador.CodFuncionario)
                        Else
                            ' When the form was not cancelled, the new request is opened and the
                            ' list is reloaded.
                            AbrirPedidoNovo()
                            CarregarPedidosOutros()
                        End If
                        ' Disposed only after its DialogResult has been read.
                        Reg.Dispose()
                    End If

                    ' Cleared so nothing from this selection remains in the local lists.
                    ItensReq.Clear()
                    Fornecedor.Clear()
                    ItensInseridos.Clear()
                    ReqCompra.Clear()

                End If
            End With
            ' Restarted only on this branch, which matches where it was stopped. With no selection
            ' the timer is never touched.
            TPedidos.Start()
        End If

        ' Returns focus to the list on every path, including the empty selection and a cancelled
        ' dialog.
        LVPedidos.Select()
        LVPedidos.Focus()
    End Sub

End Class
