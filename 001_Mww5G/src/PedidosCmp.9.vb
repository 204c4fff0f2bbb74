' Turns the purchase-request lines selected in LVPedidos into a new supplier order with a price
' consultation. The one method first pauses the background refresh and the TPedidos timer and
' inserts an order header. It then reads the selected lines with their open quantities and writes,
' in order: supplier consultation headers, order lines, one priced consultation row per line and
' supplier, and links back to the source requests. Afterwards it updates the touched requests,
' opens the order in RegEncomenda, and reloads the lists if RegAlterado comes back True. All child
' rows share numEnc, and each new line number is the article's one-based position in itReqCmpEnc.
Imports ObsaRen.Functions
Imports ObsaRen.Encomendas

Partial Public Class PedidosCmp
    Inherits System.Windows.Forms.Form

    Public Sub IncluirEncomendaArtigos()

        ' itReqCmpEnc collects one entry per usable selected row. lstFornecedor holds only
        ' suppliers whose ReqEncConsultas header was inserted. colCmp holds each distinct source
        ' request number, so each request is updated once at the end.
        Dim itReqCmpEnc = New List(Of ItReqCompra)()
        Dim numEnc = 0
        Dim lstPedidos = String.Empty
        ' Starts at Double.MinValue, the same value the supplier cost lookup below is checked
        ' against to mean no supplier price was found.
        Dim custoartigo = Double.MinValue
        Dim encParam = New ObsaRen.EncomendasParam()
        Dim lstFornecedor = New List(Of EncFornecedor)
        Dim tax = Propriedades.TaxaIVA
        Dim colCmp As New List(Of Integer)

        ' A VB upper bound of 3 gives four elements, indexes 0 to 3, one per header column; the
        ' arrays below are sized the same way.
        Dim param(3) As Param

        ' With nothing selected the method returns before the timer is stopped, so the timer state
        ' is left untouched on this path.
        If LVPedidos.SelectedItems.Count = 0 Then
            Call MsgBox(Me.Funções.LoadString("F0427"), MsgBoxStyle.Information, Me.Funções.LoadString("F0020"))
            LVPedidos.Select()
            LVPedidos.Focus()
            Exit Sub
        End If

        ' Requests cancellation of the background refresh, then pumps the message loop until
        ' ActualizarPedidos turns False. This keeps the worker from reloading LVPedidos while its
        ' selection is being read.
        If ActualizarPedidos Then
            Me.BWActualizarPedidos.CancelAsync()
            Do While ActualizarPedidos = True
                Me.Cursor = Cursors.WaitCursor
                Windows.Forms.Application.DoEvents()
            Loop
        End If
        Me.Cursor = Cursors.Default

        ' Stopped here and restarted at the end on every path past the empty-selection check,
        ' including when the header insert fails.
        Me.TPedidos.Stop()

        ' The instance created above is replaced; only PreparacaoAutomatica is read from this
        ' object.
        encParam = Me.Propriedades.EncomendaParam

        param(0).Campo = "DscRqcEnc"
        param(0).Tipo = DbType.String
        param(0).Valor = Me.Funções.LoadString("F3280") & " - " & Me.Funções.LoadString("F0431")
        param(1).Campo = "StaRqcEnc"
        param(1).Tipo = DbType.String
        ' The header gets status ENC when automatic preparation is on, otherwise DRF.
        param(1).Valor = If(encParam.PreparacaoAutomatica, "ENC", "DRF")
        param(2).Campo = "CodFunCnr"
        param(2).Tipo = DbType.String
        ' The user code CYBEREN is stored as an empty string; any other user's code is stored as
        ' is.
        param(2).Valor = If(Principal.Utilizador.CodFuncionario <> "CYBEREN", Principal.Utilizador.CodFuncionario, "")
        param(3).Campo = "DatRqcEnc"
        param(3).Tipo = DbType.DateTime
        param(3).Valor = Now

        ' Everything below depends on this header insert; if it fails, no child rows are written
        ' and the method goes straight to restarting the timer.
        If Me.Funções.BDInserir("ReqEnc", param) Then
            'nr. da encomenda
            numEnc = Me.Funções.CalcularCódigoEncomenda()

            For Each item As ListViewItem In Me.LVPedidos.SelectedItems
                ' The row text is taken as UltReqCmp and sub-item 2 as ItmEncArt. Rows where
                ' either is not numeric are skipped silently, so only integers converted by CInt
                ' enter the SQL.
                If IsNumeric(item.Text) And IsNumeric(item.SubItems(2).Text) Then
                    ' Builds one parenthesised pair per row joined by OR. For rows 12/1 and 15/3
                    ' this gives "AND ((ItReqCompra.UltReqCmp = 12 AND ItReqCompra.ItmEncArt = 1)
                    ' OR (ItReqCompra.UltReqCmp = 15 AND ItReqCompra.ItmEncArt = 3)" once the
                    ' closing bracket is added below.
                    lstPedidos &= If(lstPedidos = "", "AND (", " OR ") & "(ItReqCompra.UltReqCmp = " & CInt(item.Text) & " AND ItReqCompra.ItmEncArt = " & CInt(item.SubItems(2).Text) & ")"
                End If
            Next

            ' If no selected row was numeric, no lines are written, but the header already exists
            ' and the RegEncomenda dialog still opens for it.
            If lstPedidos <> "" Then
                ' The same variable is reused, now holding the full query. The LEFT JOIN keeps
                ' request lines whose article has no MestreArtigos row; their CstMedArt is then
                ' null and becomes 0.
                lstPedidos = "SELECT ItReqCompra.UltReqCmp, ItReqCompra.ItmEncArt, ItReqCompra.CodArtigo, ItReqCompra.QtdArtEnc, ItReqCompra.QtdArtPed, ItReqCompra.CstArtigo, MestreArtigos.CstMedArt, ItReqCompra.FlgArmaze, ItReqCompra.CodArmaze, ItReqCompra.CodOrdClb, ItReqCompra.CodObjeto, ItReqCompra.CodSistem, ItReqCompra.FlgTipEnt, ItReqCompra.CodCenCst, ItReqCompra.CodCliNte, ItReqCompra.CodConta_, ItReqCompra.CodForNcd, ItReqCompra.ObsItmPed FROM (ItReqCompra LEFT JOIN MestreArtigos ON ItReqCompra.CodArtigo = MestreArtigos.CodArtigo) WHERE ItReqCompra.CodTipReg = 'M' " & lstPedidos & ")"
                Using ds = Me.Funções.BDSelect(lstPedidos)
                    If ds.Tables.Count <> 0 Then
                        Try
                            For Each dtRow As DataRow In ds.Tables(0).Rows
                                ' Rows without request number, line number or article code, or
                                ' with an empty article code, are dropped.
                                If Not dtRow.IsNull("UltReqCmp") AndAlso Not dtRow.IsNull("ItmEncArt") AndAlso Not dtRow.IsNull("CodArtigo") AndAlso dtRow("CodArtigo") <> "" Then

                                    Dim rowreqCompra = New ItReqCompra With {
                                         .UltReqCmp = CType(dtRow("UltReqCmp"), Integer),
                                         .ItmEncArt = CType(dtRow("ItmEncArt"), Integer),
                                         .CodArtigo = CType(dtRow("CodArtigo"), String)
                                     }

                                    ' Orders only what is still open. With 10 requested and 4
                                    ' already ordered, 6 is ordered. A line never ordered (QtdArtPed
                                    ' null) gets the full QtdArtEnc, a fully ordered one none. When QtdArtEnc is
                                    ' null, QtdArtPed is not set here.
                                    If Not dtRow.IsNull("QtdArtEnc") AndAlso Not dtRow.IsNull("QtdArtPed") AndAlso CType(dtRow("QtdArtEnc"), Double) - CType(dtRow("QtdArtPed"), Double) > 0 Then
                                        rowreqCompra.QtdArtPed = CType(dtRow("QtdArtEnc"), Double) - CType(dtRow("QtdArtPed"), Double)
                                    ElseIf Not dtRow.IsNull("QtdArtEnc") AndAlso dtRow.IsNull("QtdArtPed") Then
                                        rowreqCompra.QtdArtPed = CType(dtRow("QtdArtEnc"), Double)
                                    End If

                                    ' Null numeric columns default to 0, flags to False, and text
                                    ' columns to an empty string, except FlgTipEnt, which defaults
                                    ' to "I".
                                    rowreqCompra.CstArtigo = If(Not dtRow.IsNull("CstArtigo"), CType(dtRow("CstArtigo"), Double), 0)
                                    rowreqCompra.CstMedArt = If(Not dtRow.IsNull("CstMedArt"), CType(dtRow("CstMedArt"), Double), 0)
                                    rowreqCompra.FlgArmaze = If(Not dtRow.IsNull("FlgArmaze"), CType(dtRow("FlgArmaze"), Boolean), False)
                                    rowreqCompra.CodArmaze = If(Not dtRow.IsNull("CodArmaze"), CType(dtRow("CodArmaze"), String), "")
                                    rowreqCompra.CodOrdClb = If(Not dtRow.IsNull("CodOrdClb"), CType(dtRow("CodOrdClb"), String), "")
                                    rowreqCompra.CodObjeto = If(Not dtRow.IsNull("CodObjeto"), CType(dtRow("CodObjeto"), String), "")
                                    rowreqCompra.CodSistem = If(Not dtRow.IsNull("CodSistem"), CType(dtRow("CodSistem"), String), "")
                                    rowreqCompra.FlgTipEnt = If(Not dtRow.IsNull("FlgTipEnt"), CType(dtRow("FlgTipEnt"), String), "I")
                                    rowreqCompra.CodCenCst = If(Not dtRow.IsNull("CodCenCst"), CType(dtRow("CodCenCst"), String), "")
                                    rowreqCompra.CodCliNte = If(Not dtRow.IsNull("CodCliNte"), CType(dtRow("CodCliNte"), String), "")
                                    rowreqCompra.CodConta = If(Not dtRow.IsNull("CodConta_"), CType(dtRow("CodConta_"), String), "")
                                    rowreqCompra.CodForNcd = If(Not dtRow.IsNull("CodForNcd"), CType(dtRow("CodForNcd"), String), "")
                                    rowreqCompra.ObsItmPed = If(Not dtRow.IsNull("ObsItmPed"), CType(dtRow("ObsItmPed"), String), "")
                                    itReqCmpEnc.Add(rowreqCompra)

                                End If
                            Next
                        Catch ex As Exception
                            ' An exception while reading rows shows the error dialog. Entries
                            ' already added to itReqCmpEnc are kept and are still written to the
                            ' order.
                            Dim ero As ObsaRen.Erro = New ObsaRen.Erro
                            ero.Produto = Principal.Produto
                            ero.CodErro.Text = ex.Message
                            ero.ShowDialog()
                        End Try
                    End If
                    ' Clears the loaded rows; all later steps use only itReqCmpEnc.
                    ds.Clear()
                End Using

                For Each artigo As ItReqCompra In itReqCmpEnc

                    ' Only lines with a non-zero quantity and a supplier code open a supplier
                    ' consultation. Lines without a supplier still become order lines but add no
                    ' supplier of their own.
                    If artigo.QtdArtPed <> 0 And artigo.CodForNcd <> "" Then

                        Dim checkExist = lstFornecedor.FirstOrDefault(Function(a) a.CodFornecedor = artigo.CodForNcd)
                        ' Each supplier gets one ReqEncConsultas header. If the insert fails, the
                        ' supplier is not recorded, so the next line with the same supplier tries
                        ' the insert again.
                        If checkExist Is Nothing Then
                            Dim param2(5) As Param
                            param2(0).Campo = "UltRqcEnc"
                            param2(0).Tipo = DbType.Double
                            param2(0).Valor = numEnc
                            param2(1).Campo = "CodForNcd"
                            param2(1).Tipo = DbType.String
                            param2(1).Valor = artigo.CodForNcd
                            param2(2).Campo = "FlgConsul"
                            param2(2).Tipo = DbType.Boolean
                            param2(2).Valor = False
                            param2(3).Campo = "VlrTotArt"
                            param2(3).Tipo = DbType.Double
                            param2(3).Valor = 0
                            param2(4).Campo = "VlrTotSrv"
                            param2(4).Tipo = DbType.Double
                            param2(4).Valor = 0
                            param2(5).Campo = "VlrConsul"
                            param2(5).Tipo = DbType.Double
                            param2(5).Valor = 0

                            If Me.Funções.BDInserir("ReqEncConsultas", param2) Then
                                lstFornecedor.Add(New EncFornecedor() With {.CodFornecedor = artigo.CodForNcd})
                            End If
                        End If

                    End If

                Next

                'colocar os produtos na tabela ReqEncItem
                For Each itemReq As ItReqCompra In itReqCmpEnc

                    If itemReq.QtdArtPed <> 0 Then

                        Dim param1(15) As Param
                        param1(0).Campo = "UltRqcEnc"
                        param1(0).Tipo = DbType.Double
                        param1(0).Valor = numEnc
                        param1(1).Campo = "CodTipReg"
                        param1(1).Tipo = DbType.String
                        param1(1).Valor = "M"
                        param1(2).Campo = "ItmEncArt"
                        param1(2).Tipo = DbType.Double
                        ' The new line number is the entry's one-based position in itReqCmpEnc.
                        ' The original request line number is kept separately in
                        ' ReqEncCompra.ItmCmpArt.
                        param1(2).Valor = (itReqCmpEnc.IndexOf(itemReq) + 1)
                        param1(3).Campo = "CodArtigo"
                        param1(3).Tipo = DbType.String
                        param1(3).Valor = itemReq.CodArtigo
                        param1(4).Campo = "QtdArtEnc"
                        param1(4).Tipo = DbType.Double
                        ' The open quantity computed from the request becomes the ordered quantity
                        ' on the new line.
                        param1(4).Valor = itemReq.QtdArtPed
                        param1(5).Campo = "FlgArmaze"
                        param1(5).Tipo = DbType.Boolean
                        param1(5).Valor = itemReq.FlgArmaze
                        param1(6).Campo = "CodArmaze"
                        param1(6).Tipo = DbType.String
                        param1(6).Valor = itemReq.CodArmaze
                        param1(7).Campo = "CodOrdClb"
                        param1(7).Tipo = DbType.String
                        param1(7).Valor = itemReq.CodOrdClb
                        param1(8).Campo = "CodObjeto"
                        param1(8).Tipo = DbType.String
                        param1(8).Valor = itemReq.CodObjeto
                        param1(9).Campo = "CodSistem"
                        param1(9).Tipo = DbType.String
                        param1(9).Valor = itemReq.CodSistem
                        param1(10).Campo = "FlgTipEnt"
                        param1(10).Tipo = DbType.String
                        param1(10).Valor = itemReq.FlgTipEnt
                        param1(11).Campo = "CodCenCst"
                        param1(11).Tipo = DbType.String
                        param1(11).Valor = itemReq.CodCenCst
                        param1(12).Campo = "CodCliNte"
                        param1(12).Tipo = DbType.String
                        param1(12).Valor = itemReq.CodCliNte
                        param1(13).Campo = "CodConta_"
                        param1(13).Tipo = DbType.String
                        param1(13).Valor = itemReq.CodConta
                        param1(14).Campo = "FlgReqCmp"
                        param1(14).Tipo = DbType.Boolean
                        param1(14).Valor = True
                        param1(15).Campo = "ObsRqcItm"
                        param1(15).Tipo = DbType.String
                        param1(15).Valor = itemReq.ObsItmPed

                        If Me.Funções.BDInserir("ReqEncItem", param1) Then

                            ' Every order line gets one consultation row for each supplier in
                            ' lstFornecedor. With suppliers A and B and three lines, six
                            ' ReqEncItemConsul rows are written.
                            For Each f As EncFornecedor In lstFornecedor

                                ' For a supplier other than the line's own, the price is looked up
                                ' per article and supplier. If the lookup returns Double.MinValue,
                                ' the article's average cost is used instead.
                                If f.CodFornecedor <> itemReq.CodForNcd Then
                                    custoartigo = Me.Encomendas.CalcularCustoArtigo(itemReq.CodArtigo, f.CodFornecedor)
                                    If custoartigo = Double.MinValue Then
                                        custoartigo = itemReq.CstMedArt
                                    End If

                                End If

                                Dim param2(25) As Param
                                param2(0).Campo = "UltRqcEnc"
                                param2(0).Tipo = DbType.Double
                                param2(0).Valor = numEnc
                                param2(1).Campo = "CodForNcd"
                                param2(1).Tipo = DbType.String
                                param2(1).Valor = f.CodFornecedor
                                param2(2).Campo = "CodTipReg"
                                param2(2).Tipo = DbType.String
                                param2(2).Valor = "M"
                                param2(3).Campo = "ItmEncArt"
                                param2(3).Tipo = DbType.Double
                                param2(3).Valor = (itReqCmpEnc.IndexOf(itemReq) + 1)
                                param2(4).Campo = "CodArtigo"
                                param2(4).Tipo = DbType.String
                                param2(4).Valor = itemReq.CodArtigo
                                param2(5).Campo = "QtdArtEnc"
                                param2(5).Tipo = DbType.Double
                                param2(5).Valor = itemReq.QtdArtPed
                                param2(6).Campo = "CstArtEnc"
                                param2(6).Tipo = DbType.Double
                                ' The line's own supplier is priced at the request's CstArtigo,
                                ' every other supplier at custoartigo.
                                param2(6).Valor = If(f.CodFornecedor = itemReq.CodForNcd, itemReq.CstArtigo, custoartigo)
                                param2(7).Campo = "SubVlrEnc"
                                param2(7).Tipo = DbType.Double
                                ' With no discount written, SubVlrEnc and TotVlrEnc are the same
                                ' amount: quantity times unit cost.
                                param2(7).Valor = If(f.CodFornecedor = itemReq.CodForNcd, (itemReq.QtdArtPed * itemReq.CstArtigo), (itemReq.QtdArtPed * custoartigo))
                                param2(8).Campo = "DesVlrEnc"
                                param2(8).Tipo = DbType.Double
                                param2(8).Valor = 0
                                param2(9).Campo = "TotVlrEnc"
                                param2(9).Tipo = DbType.Double
                                param2(9).Valor = If(f.CodFornecedor = itemReq.CodForNcd, (itemReq.QtdArtPed * itemReq.CstArtigo), (itemReq.QtdArtPed * custoartigo))
                                param2(10).Campo = "CodTaxIva"
                                param2(10).Tipo = DbType.Double
                                param2(10).Valor = tax
                                param2(11).Campo = "IvaVlrEnc"
                                param2(11).Tipo = DbType.Double
                                ' Treats tax as a percentage. With 6 units at 2.5 and tax 23,
                                ' SubVlrEnc is 15, IvaVlrEnc 3.45 and VliVlrEnc 18.45.
                                param2(11).Valor = If(f.CodFornecedor = itemReq.CodForNcd, itemReq.QtdArtPed * itemReq.CstArtigo * (tax / 100), itemReq.QtdArtPed * custoartigo * (tax / 100))
                                param2(12).Campo = "VliVlrEnc"
                                param2(12).Tipo = DbType.Double
                                param2(12).Valor = If(f.CodFornecedor = itemReq.CodForNcd, itemReq.QtdArtPed * itemReq.CstArtigo * (1 + tax / 100), itemReq.QtdArtPed * custoartigo * (1 + tax / 100))
                                param2(13).Campo = "FlgArmaze"
                                param2(13).Tipo = DbType.Boolean
                                param2(13).Valor = itemReq.FlgArmaze
                                param2(14).Campo = "CodArmaze"
                                param2(14).Tipo = DbType.String
                                param2(14).Valor = itemReq.CodArmaze
                                param2(15).Campo = "CodOrdClb"
                                param2(15).Tipo = DbType.String
                                param2(15).Valor = itemReq.CodOrdClb
                                param2(16).Campo = "CodObjeto"
                                param2(16).Tipo = DbType.String
                                param2(16).Valor = itemReq.CodObjeto
                                param2(17).Campo = "CodSistem"
                                param2(17).Tipo = DbType.String
                                param2(17).Valor = itemReq.CodSistem
                                param2(18).Campo = "FlgTipEnt"
                                param2(18).Tipo = DbType.String
                                param2(18).Valor = itemReq.FlgTipEnt
                                param2(19).Campo = "CodCenCst"
                                param2(19).Tipo = DbType.String
                                param2(19).Valor = itemReq.CodCenCst
                                param2(20).Campo = "CodCliNte"
                                param2(20).Tipo = DbType.String
                                param2(20).Valor = itemReq.CodCliNte
                                param2(21).Campo = "CodConta_"
                                param2(21).Tipo = DbType.String
                                param2(21).Valor = itemReq.CodConta
                                param2(22).Campo = "FlgReqCmp"
                                param2(22).Tipo = DbType.Boolean
                                param2(22).Valor = True
                                param2(23).Campo = "ObsRqcItm"
                                param2(23).Tipo = DbType.String
                                param2(23).Valor = itemReq.ObsItmPed
                                param2(24).Campo = "CodUpdFun"
                                param2(24).Tipo = DbType.String
                                param2(24).Valor = Principal.Utilizador.CodFuncionario
                                param2(25).Campo = "DatUpdFun"
                                param2(25).Tipo = DbType.DateTime
                                param2(25).Valor = Now
                                ' The result of this insert is not checked; the loop carries on
                                ' with the next supplier.
                                Me.Funções.BDInserir("ReqEncItemConsul", param2)
                            Next
                        End If

                        'colocar na tabela ReqEncCompra
                        Dim param3(4) As Param
                        ' This link row is written whether or not the ReqEncItem insert above
                        ' succeeded.
                        param3(0).Campo = "UltRqcEnc"
                        param3(0).Tipo = DbType.Double
                        param3(0).Valor = numEnc
                        param3(1).Campo = "UltReqCmp"
                        param3(1).Tipo = DbType.Double
                        param3(1).Valor = itemReq.UltReqCmp
                        param3(2).Campo = "ItmEncArt"
                        param3(2).Tipo = DbType.Double
                        param3(2).Valor = (itReqCmpEnc.IndexOf(itemReq) + 1)
                        param3(3).Campo = "ItmCmpArt"
                        param3(3).Tipo = DbType.Double
                        param3(3).Valor = itemReq.ItmEncArt
                        param3(4).Campo = "QtdArtEnc"
                        param3(4).Tipo = DbType.Double
                        param3(4).Valor = itemReq.QtdArtPed

                        If Me.Funções.BDInserir("ReqEncCompra", param3) Then
                            ' A request number is added once, and only after its link row is
                            ' inserted, so ActualizarRecepcaoPedidoCompra runs once per request.
                            If colCmp.IndexOf(itemReq.UltReqCmp) = -1 Then
                                colCmp.Add(itemReq.UltReqCmp)
                            End If
                        End If
                    End If

                Next

                ' Called once per order, after all lines and consultation rows exist, and only
                ' when a query was run.
                Me.Encomendas.ActualizarConsultaFornecedores(numEnc, False, Principal.Utilizador.CodFuncionario)

            End If

            ' When no query was run, colCmp is empty and no request is updated.
            For Each codCmp As Integer In colCmp
                Me.Encomendas.ActualizarRecepcaoPedidoCompra(codCmp)
            Next

            ' RegAlterado is cleared before the dialog opens and read after it closes. The
            ' pending-request lists are reloaded only when it is True.
            RegAlterado = False
            Dim newreg As New RegEncomenda
            ' The dialog receives this Tag and the new order number through CodIntEncomenda before
            ' it is shown modally.
            newreg.Tag = "IncluirEncomendaPedCompraArtigo"
            newreg.CodIntEncomenda = numEnc
            newreg.ShowDialog()
            newreg.Dispose()
            If RegAlterado Then
                AbrirPedidoNovo()
                CarregarPedidosArtigos()
            End If

            itReqCmpEnc.Clear()
            lstFornecedor.Clear()
            colCmp.Clear()
        End If

        ' Restarts the periodic refresh stopped earlier; then focus goes back to LVPedidos.
        Me.TPedidos.Start()

        LVPedidos.Select()
        LVPedidos.Focus()

    End Sub


End Class
