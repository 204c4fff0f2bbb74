' Copies the request lines selected in LVPedidos into the entry chosen in the
' Principal.SelEncomendas dialog, then opens that entry in a RegEncomenda form. It first halts the
' background refresh and the TPedidos timer. It then reads which request lines are already linked
' to the entry (ReqEncCompra), which suppliers the entry already has (ReqEncConsultas), and the
' selected lines from ItReqCompra with their outstanding quantity. Each new line with a nonzero
' quantity gets a ReqEncItem row numbered after the current maximum, one ReqEncItemConsul row per
' known supplier when the line carries a supplier code, and a ReqEncCompra link row. If the
' RegEncomenda form returns Cancel, the rows recorded in PedidosItems are deleted again.
Imports ObsaRen

Partial Public Class PedidosCmp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every query and insert below is keyed on the Tag of the first selected row in the dialog's
    ''' LVParam list. That Tag is read again each time it is used and is never cached.
    ''' </summary>
    Public Sub SeleccionarEncomendaArtigos()

        Dim ArtigosReq As New List(Of ItReqCompra)
        Dim UltReqCmpStr As String = String.Empty
        ' Double.MinValue is the sentinel that Encomendas.CalcularCustoArtigo returns when it
        ' finds no price. The value is not reset between lines, but it is only read for suppliers
        ' other than the line's own, and it is reassigned just before each such read.
        Dim CstArtNFor As Double = Double.MinValue
        Dim ForEncomendas As New List(Of ObsaRen.Encomendas.EncFornecedor)
        ' Starts at 0 and is replaced by the entry's highest item number. It is then incremented
        ' once per inserted line, so with an existing maximum of 4, two new lines become items 5
        ' and 6.
        Dim ItmEncArt As Integer = 0
        ' Read once so that every per-supplier row in this run uses the same rate. It is treated
        ' as a percentage and divided by 100 in the tax calculations.
        Dim TaxaIVA As Double = Propriedades.TaxaIVA
        Dim PedidosItems As New List(Of PedItems)
        Dim PedItemsFaturados As New List(Of ReqEncCompra)

        ' With nothing selected, only a message is shown. Focus still returns to the list at the
        ' end.
        If LVPedidos.SelectedItems.Count = 0 Then
            MsgBox(Funções.LoadString("F0427"), vbInformation, Funções.LoadString("F0020"))
        Else

            ' If the background refresh is running, cancellation is requested and the loop spins
            ' until ActualizarPedidos becomes False. DoEvents keeps processing window messages
            ' while it waits, and the wait cursor is set on each pass.
            If ActualizarPedidos = True Then
                BWActualizarPedidos.CancelAsync()
                While ActualizarPedidos = True
                    Cursor = System.Windows.Forms.Cursors.WaitCursor
                    Application.DoEvents()
                End While
            End If
            Cursor = Cursors.Default
            ' The timer is stopped for the whole operation so it cannot fire while rows are being
            ' written. It is restarted at the end of this branch whatever the dialog result.
            TPedidos.Stop()

            With Principal.SelEncomendas

                ' The dialog filters are reset before every showing so that earlier settings do
                ' not carry over.
                .CodigoFornecedor = ""
                .EncEmitidas = False
                .EncTerminadas = False
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                    ' Collects the request/item pairs already linked to the chosen entry.
                    ' ItmCmpArt holds the request's own item number, matching what the link insert
                    ' below writes.
                    UltReqCmpStr = "SELECT UltReqCmp, ItmCmpArt " &
                                "FROM ReqEncCompra " &
                                "WHERE UltRqcEnc =  " & CInt(.LVParam.SelectedItems(0).Tag) & " AND NOT ItmEncArt IS NULL AND NOT ItmCmpArt IS NULL"
                    Using RsArtFatSql As DataSet = Funções.BDSelect(UltReqCmpStr)
                        If RsArtFatSql.Tables.Count <> 0 Then
                            ' Any exception while reading ends the loop, and the pairs collected
                            ' up to that point are kept.
                            Try
                                Dim RsArtFat As DataTable = RsArtFatSql.Tables(0)
                                For Each Reg As DataRow In RsArtFat.Rows

                                    ' Rows missing either key are ignored. The list is used later
                                    ' to skip lines that were linked in an earlier run.
                                    If Not Reg.IsNull("UltReqCmp") AndAlso Not Reg.IsNull("ItmCmpArt") Then
                                        With PedItemsFaturados
                                            .Add(New ReqEncCompra With {
                                                .UltReqCmp = Reg.Item("UltReqCmp"),
                                                .ItmCmpArt = Reg.Item("ItmCmpArt")
                                        })
                                        End With
                                    End If
                                Next

                            Catch ex As Exception
                            End Try
                        End If
                        RsArtFatSql.Clear()
                    End Using


                    ' Loads the suppliers already attached to the entry. Per-supplier item rows
                    ' are written for each of them, and a line's own supplier is only added when
                    ' it is missing from this list.
                    UltReqCmpStr = "SELECT CodForNcd FROM ReqEncConsultas WHERE UltRqcEnc =  " & CInt(.LVParam.SelectedItems(0).Tag)
                    Using Ds = Funções.BDSelect(UltReqCmpStr)
                        If Ds.Tables.Count <> 0 Then
                            Try
                                For Each Reg As DataRow In Ds.Tables(0).Rows
                                    ' Null and empty supplier codes are both skipped.
                                    If Not Reg.IsNull("CodForNcd") Then If Reg.Item("CodForNcd") <> "" Then _
                                        ForEncomendas.Add(New ObsaRen.Encomendas.EncFornecedor() With {.CodFornecedor = Reg.Item("CodForNcd")})

                                Next
                            Catch ex As Exception
                            End Try
                        End If

                        Ds.Clear()
                    End Using

                    ' The variable is reused here to build an OR filter from the selected rows.
                    ' With rows 12/3 and 15/1 it becomes "AND ((ItReqCompra.UltReqCmp = 12 AND
                    ' ItReqCompra.ItmEncArt = 3) OR (ItReqCompra.UltReqCmp = 15 AND
                    ' ItReqCompra.ItmEncArt = 1)". The final parenthesis is added when the SELECT
                    ' is built.
                    UltReqCmpStr = ""
                    For Each Item As ListViewItem In LVPedidos.SelectedItems
                        ' Only rows whose text and third column are both numeric take part, so
                        ' other rows are silently left out.
                        If IsNumeric(Item.Text) And IsNumeric(Item.SubItems(2).Text) Then
                            UltReqCmpStr = UltReqCmpStr & If(UltReqCmpStr = "", "AND (", " OR ") & "(ItReqCompra.UltReqCmp = " & CInt(Item.Text) & " AND ItReqCompra.ItmEncArt = " & CInt(Item.SubItems(2).Text) & ")"
                        End If
                    Next

                    ' When no selected row qualified, nothing is inserted and the RegEncomenda
                    ' form is not opened. The working lists are still cleared.
                    If UltReqCmpStr <> "" Then
                        ' The LEFT JOIN keeps lines whose article has no MestreArtigos row. For
                        ' those lines CstMedArt comes back null and is stored as 0.
                        UltReqCmpStr = "SELECT ItReqCompra.UltReqCmp, ItReqCompra.ItmEncArt, ItReqCompra.CodArtigo, ItReqCompra.QtdArtEnc, " &
                                        "ItReqCompra.QtdArtPed, ItReqCompra.CstArtigo, MestreArtigos.CstMedArt, ItReqCompra.FlgArmaze, " &
                                        "ItReqCompra.CodArmaze, ItReqCompra.CodOrdClb, ItReqCompra.CodObjeto, ItReqCompra.CodSistem, " &
                                        "ItReqCompra.FlgTipEnt, ItReqCompra.CodCenCst, ItReqCompra.CodCliNte, ItReqCompra.CodConta_, ItReqCompra.CodForNcd, " &
                                        "ItReqCompra.ObsItmPed " &
                                        "FROM (ItReqCompra LEFT JOIN MestreArtigos ON ItReqCompra.CodArtigo = MestreArtigos.CodArtigo) " &
                                        "WHERE ItReqCompra.CodTipReg = 'M' " & UltReqCmpStr & ")"

                        Using Ds = Funções.BDSelect(UltReqCmpStr)
                            If Ds.Tables.Count <> 0 Then
                                Try
                                    For Each Reg As DataRow In Ds.Tables(0).Rows
                                        ' A line is only loaded when both keys are present and the
                                        ' article code is not empty.
                                        If Not Reg.IsNull("UltReqCmp") AndAlso Not Reg.IsNull("ItmEncArt") AndAlso Not Reg.IsNull("CodArtigo") AndAlso Reg.Item("CodArtigo") <> "" Then
                                            Dim _Item = New ItReqCompra With {.UltReqCmp = Reg.Item("UltReqCmp"), .ItmEncArt = Reg.Item("ItmEncArt"), .CodArtigo = Reg.Item("CodArtigo")}
                                            ' The quantity stored in QtdArtPed is what remains
                                            ' outstanding: QtdArtEnc minus QtdArtPed when
                                            ' positive, so 10 and 4 give 6. When QtdArtPed is null
                                            ' the full QtdArtEnc is used. In every other case the
                                            ' property is not assigned, and the loop below skips
                                            ' the line when it holds zero.
                                            If Not Reg.IsNull("QtdArtEnc") AndAlso Not Reg.IsNull("QtdArtPed") AndAlso CDbl(Reg.Item("QtdArtEnc")) - CDbl(Reg.Item("QtdArtPed")) > 0 Then
                                                _Item.QtdArtPed = CDbl(Reg.Item("QtdArtEnc")) - CDbl(Reg.Item("QtdArtPed"))
                                            ElseIf Not Reg.IsNull("QtdArtEnc") AndAlso Reg.IsNull("QtdArtPed") Then
                                                _Item.QtdArtPed = Reg.Item("QtdArtEnc")
                                            End If

                                            ' Null columns fall back to defaults: 0 for costs,
                                            ' False for the flag, "I" for FlgTipEnt and an empty
                                            ' string for codes. The CodConta_ column maps to the
                                            ' CodConta property.
                                            _Item.CstArtigo = If(Not Reg.IsNull("CstArtigo"), Reg.Item("CstArtigo"), 0)
                                            _Item.CstMedArt = If(Not Reg.IsNull("CstMedArt"), Reg.Item("CstMedArt"), 0)

                                            _Item.FlgArmaze = If(Not Reg.IsNull("FlgArmaze"), Reg.Item("FlgArmaze"), False)
                                            _Item.CodArmaze = If(Not Reg.IsNull("CodArmaze"), Reg.Item("CodArmaze"), "")
                                            _Item.CodOrdClb = If(Not Reg.IsNull("CodOrdClb"), Reg.Item("CodOrdClb"), "")
                                            _Item.CodObjeto = If(Not Reg.IsNull("CodObjeto"), Reg.Item("CodObjeto"), "")
                                            _Item.CodSistem = If(Not Reg.IsNull("CodSistem"), Reg.Item("CodSistem"), "")
                                            _Item.FlgTipEnt = If(Not Reg.IsNull("FlgTipEnt"), Reg.Item("FlgTipEnt"), "I")
                                            _Item.CodCenCst = If(Not Reg.IsNull("CodCenCst"), Reg.Item("CodCenCst"), "")
                                            _Item.CodCliNte = If(Not Reg.IsNull("CodCliNte"), Reg.Item("CodCliNte"), "")
                                            _Item.CodConta = If(Not Reg.IsNull("CodConta_"), Reg.Item("CodConta_"), "")
                                            _Item.CodForNcd = If(Not Reg.IsNull("CodForNcd"), Reg.Item("CodForNcd"), "")
                                            _Item.ObsItmPed = If(Not Reg.IsNull("ObsItmPed"), Reg.Item("ObsItmPed"), "")
                                            ArtigosReq.Add(_Item)

                                        End If
                                    Next
                                Catch ex As Exception
                                    ' A read error is shown in the Erro dialog and stops reading
                                    ' the rest of the result. Lines added before the error are
                                    ' still processed.
                                    With New Erro With {.Produto = Principal.Produto} : .CodErro.Text = ex.Message : .ShowDialog() : End With
                                End Try

                            End If
                            Ds.Clear()
                        End Using

                        ' Finds the highest existing item number of this type on the entry. If the
                        ' entry has none, the counter stays at 0 and the first new item is 1.
                        UltReqCmpStr = "SELECT MAX(ItmEncArt) AS Total FROM ReqEncItem WHERE UltRqcEnc = " & CInt(.LVParam.SelectedItems(0).Tag) & " AND CodTipReg = 'M'"
                        Using Ds = Funções.BDSelect(UltReqCmpStr)
                            If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then
                                Try
                                    If Not Ds.Tables(0).Rows(0).IsNull("Total") Then ItmEncArt = Ds.Tables(0).Rows(0).Item("Total")
                                Catch ex As Exception
                                End Try
                            End If
                            Ds.Clear()
                        End Using

                        For Each Reg In ArtigosReq

                            ' Lines with nothing outstanding produce no rows.
                            If Reg.QtdArtPed = 0 Then Continue For

                            ' Lines already linked to this entry are skipped. The list is not
                            ' updated during this loop, so it only reflects links that existed
                            ' before the run.
                            If PedItemsFaturados.FirstOrDefault(Function(ArtL) ArtL.UltReqCmp = Reg.UltReqCmp AndAlso ArtL.ItmCmpArt = Reg.ItmEncArt) Is Nothing Then
                                Dim Params(15) As Functions.Param
                                ' The counter advances before the insert, so a failed insert
                                ' leaves a gap in the numbering and creates no further rows for
                                ' that line.
                                ItmEncArt = ItmEncArt + 1
                                Params(0).Campo = "UltRqcEnc" : Params(0).Tipo = DbType.Double : Params(0).Valor = .LVParam.SelectedItems(0).Tag
                                Params(1).Campo = "CodTipReg" : Params(1).Tipo = DbType.String : Params(1).Valor = "M"
                                Params(2).Campo = "ItmEncArt" : Params(2).Tipo = DbType.Double : Params(2).Valor = ItmEncArt
                                Params(3).Campo = "CodArtigo" : Params(3).Tipo = DbType.String : Params(3).Valor = Reg.CodArtigo
                                ' The entry quantity is the outstanding quantity calculated above,
                                ' not the original requested quantity.
                                Params(4).Campo = "QtdArtEnc" : Params(4).Tipo = DbType.Double : Params(4).Valor = Reg.QtdArtPed
                                Params(5).Campo = "FlgArmaze" : Params(5).Tipo = DbType.Boolean : Params(5).Valor = Reg.FlgArmaze
                                Params(6).Campo = "CodArmaze" : Params(6).Tipo = DbType.String : Params(6).Valor = Reg.CodArmaze
                                Params(7).Campo = "CodOrdClb" : Params(7).Tipo = DbType.String : Params(7).Valor = Reg.CodOrdClb
                                Params(8).Campo = "CodObjeto" : Params(8).Tipo = DbType.String : Params(8).Valor = Reg.CodObjeto
                                Params(9).Campo = "CodSistem" : Params(9).Tipo = DbType.String : Params(9).Valor = Reg.CodSistem
                                Params(10).Campo = "FlgTipEnt" : Params(10).Tipo = DbType.String : Params(10).Valor = Reg.FlgTipEnt
                                Params(11).Campo = "CodCenCst" : Params(11).Tipo = DbType.String : Params(11).Valor = Reg.CodCenCst
                                Params(12).Campo = "CodCliNte" : Params(12).Tipo = DbType.String : Params(12).Valor = Reg.CodCliNte
                                Params(13).Campo = "CodConta_" : Params(13).Tipo = DbType.String : Params(13).Valor = Reg.CodConta
                                Params(14).Campo = "FlgReqCmp" : Params(14).Tipo = DbType.Boolean : Params(14).Valor = True
                                Params(15).Campo = "ObsRqcItm" : Params(15).Tipo = DbType.String : Params(15).Valor = Reg.ObsItmPed

                                ' The supplier, per-supplier and link rows are only written when
                                ' the item row was inserted.
                                If Funções.BDInserir("ReqEncItem", Params) Then


                                    If Reg.CodForNcd <> "" Then 'Inserir em ReqEncConsutas o fornecedor por defeito pois trata-se de serviços
                                        ' A supplier new to the entry gets a ReqEncConsultas row
                                        ' with zero totals. It is added to the list only when that
                                        ' insert succeeds; otherwise the next line with the same
                                        ' supplier retries the insert, and the loop below does not
                                        ' cover it.
                                        If ForEncomendas.FirstOrDefault(Function(ForE) ForE.CodFornecedor = Reg.CodForNcd) Is Nothing Then
                                            Dim ParamFor(5) As Functions.Param
                                            ParamFor(0).Campo = "UltRqcEnc" : ParamFor(0).Tipo = DbType.Double : ParamFor(0).Valor = .LVParam.SelectedItems(0).Tag
                                            ParamFor(1).Campo = "CodForNcd" : ParamFor(1).Tipo = DbType.String : ParamFor(1).Valor = Reg.CodForNcd
                                            ParamFor(2).Campo = "FlgConsul" : ParamFor(2).Tipo = DbType.Boolean : ParamFor(2).Valor = False
                                            ParamFor(3).Campo = "VlrTotArt" : ParamFor(3).Tipo = DbType.Double : ParamFor(3).Valor = 0
                                            ParamFor(4).Campo = "VlrTotSrv" : ParamFor(4).Tipo = DbType.Double : ParamFor(4).Valor = 0
                                            ParamFor(5).Campo = "VlrConsul" : ParamFor(5).Tipo = DbType.Double : ParamFor(5).Valor = 0
                                            If Funções.BDInserir("ReqEncConsultas", ParamFor) Then
                                                ForEncomendas.Add(New ObsaRen.Encomendas.EncFornecedor() With {.CodFornecedor = Reg.CodForNcd})
                                            End If

                                        End If

                                        ' Writes one ReqEncItemConsul row for this item per
                                        ' supplier in the list, including suppliers that were
                                        ' already on the entry before this run.
                                        For Each ForL In ForEncomendas


                                            ' For any supplier other than the line's own, the
                                            ' price comes from CalcularCustoArtigo, falling back
                                            ' to the article's average cost when the sentinel is
                                            ' returned.
                                            If ForL.CodFornecedor <> Reg.CodForNcd Then 'Como pode haver mais que 1 fornecedor verifica-se se se trata de um fornecedor diferente
                                                'do fornecedor principlal (uma substituição de preço do artigo por um valor diferente)
                                                CstArtNFor = Encomendas.CalcularCustoArtigo(Reg.CodArtigo, ForL.CodFornecedor)
                                                If CstArtNFor = Double.MinValue Then CstArtNFor = Reg.CstMedArt
                                            End If
                                            'Caso contrário é o fornecedor principal e o preço já foi dinamicamente calculado do item do pedido

                                            Dim ParamsConsul(25) As Functions.Param


                                            ParamsConsul(0).Campo = "UltRqcEnc" : ParamsConsul(0).Tipo = DbType.Double : ParamsConsul(0).Valor = .LVParam.SelectedItems(0).Tag
                                            ParamsConsul(1).Campo = "CodForNcd" : ParamsConsul(1).Tipo = DbType.String : ParamsConsul(1).Valor = ForL.CodFornecedor
                                            ParamsConsul(2).Campo = "CodTipReg" : ParamsConsul(2).Tipo = DbType.String : ParamsConsul(2).Valor = "M"
                                            ParamsConsul(3).Campo = "ItmEncArt" : ParamsConsul(3).Tipo = DbType.Double : ParamsConsul(3).Valor = ItmEncArt
                                            ParamsConsul(4).Campo = "CodArtigo" : ParamsConsul(4).Tipo = DbType.String : ParamsConsul(4).Valor = Reg.CodArtigo
                                            ParamsConsul(5).Campo = "QtdArtEnc" : ParamsConsul(5).Tipo = DbType.Double : ParamsConsul(5).Valor = Reg.QtdArtPed
                                            ' The line's own supplier uses the line cost; others
                                            ' use CstArtNFor. For example, quantity 6 at 2.5 with
                                            ' a rate of 23 gives 15 subtotal and total, 3.45 tax
                                            ' and 18.45 with tax.
                                            ParamsConsul(6).Campo = "CstArtEnc" : ParamsConsul(6).Tipo = DbType.Double : ParamsConsul(6).Valor = If(ForL.CodFornecedor = Reg.CodForNcd, Reg.CstArtigo, CstArtNFor)
                                            ParamsConsul(7).Campo = "SubVlrEnc" : ParamsConsul(7).Tipo = DbType.Double : ParamsConsul(7).Valor = If(ForL.CodFornecedor = Reg.CodForNcd, Reg.QtdArtPed * Reg.CstArtigo, Reg.QtdArtPed * CstArtNFor)
                                            ParamsConsul(8).Campo = "DesVlrEnc" : ParamsConsul(8).Tipo = DbType.Double : ParamsConsul(8).Valor = 0 'A divisão é feita com o valor na fatura
                                            ' The total equals the subtotal because the discount
                                            ' is written as 0.
                                            ParamsConsul(9).Campo = "TotVlrEnc" : ParamsConsul(9).Tipo = DbType.Double : ParamsConsul(9).Valor = If(ForL.CodFornecedor = Reg.CodForNcd, Reg.QtdArtPed * Reg.CstArtigo, Reg.QtdArtPed * CstArtNFor)
                                            ParamsConsul(10).Campo = "CodTaxIva" : ParamsConsul(10).Tipo = DbType.Double : ParamsConsul(10).Valor = TaxaIVA 'Da fatura
                                            ParamsConsul(11).Campo = "IvaVlrEnc" : ParamsConsul(11).Tipo = DbType.Double : ParamsConsul(11).Valor = If(ForL.CodFornecedor = Reg.CodForNcd, Reg.QtdArtPed * Reg.CstArtigo * (TaxaIVA / 100), Reg.QtdArtPed * CstArtNFor * (TaxaIVA / 100))
                                            ParamsConsul(12).Campo = "VliVlrEnc" : ParamsConsul(12).Tipo = DbType.Double : ParamsConsul(12).Valor = If(ForL.CodFornecedor = Reg.CodForNcd, Reg.QtdArtPed * Reg.CstArtigo * (1 + TaxaIVA / 100), Reg.QtdArtPed * CstArtNFor * (1 + TaxaIVA / 100))
                                            ParamsConsul(13).Campo = "FlgArmaze" : ParamsConsul(13).Tipo = DbType.Boolean : ParamsConsul(13).Valor = Reg.FlgArmaze
                                            ParamsConsul(14).Campo = "CodArmaze" : ParamsConsul(14).Tipo = DbType.String : ParamsConsul(14).Valor = Reg.CodArmaze
                                            ParamsConsul(15).Campo = "CodOrdClb" : ParamsConsul(15).Tipo = DbType.String : ParamsConsul(15).Valor = Reg.CodOrdClb
                                            ParamsConsul(16).Campo = "CodObjeto" : ParamsConsul(16).Tipo = DbType.String : ParamsConsul(16).Valor = Reg.CodObjeto
                                            ParamsConsul(17).Campo = "CodSistem" : ParamsConsul(17).Tipo = DbType.String : ParamsConsul(17).Valor = Reg.CodSistem
                                            ParamsConsul(18).Campo = "FlgTipEnt" : ParamsConsul(18).Tipo = DbType.String : ParamsConsul(18).Valor = Reg.FlgTipEnt
                                            ParamsConsul(19).Campo = "CodCenCst" : ParamsConsul(19).Tipo = DbType.String : ParamsConsul(19).Valor = Reg.CodCenCst
                                            ParamsConsul(20).Campo = "CodCliNte" : ParamsConsul(20).Tipo = DbType.String : ParamsConsul(20).Valor = Reg.CodCliNte
                                            ParamsConsul(21).Campo = "CodConta_" : ParamsConsul(21).Tipo = DbType.String : ParamsConsul(21).Valor = Reg.CodConta
                                            ParamsConsul(22).Campo = "FlgReqCmp" : ParamsConsul(22).Tipo = DbType.Boolean : ParamsConsul(22).Valor = True
                                            ParamsConsul(23).Campo = "ObsRqcItm" : ParamsConsul(23).Tipo = DbType.String : ParamsConsul(23).Valor = Reg.ObsItmPed
                                            ' Each per-supplier row is stamped with the current
                                            ' user and the local time of the insert.
                                            ParamsConsul(24).Campo = "CodUpdFun" : ParamsConsul(24).Tipo = DbType.String : ParamsConsul(24).Valor = Principal.Utilizador.CodFuncionario
                                            ParamsConsul(25).Campo = "DatUpdFun" : ParamsConsul(25).Tipo = DbType.DateTime : ParamsConsul(25).Valor = Now

                                            ' The result of this insert is not checked, so a
                                            ' failing row does not stop the remaining suppliers.
                                            Funções.BDInserir("ReqEncItemConsul", ParamsConsul)
                                        Next
                                    End If


                                    ' The link row ties the new entry item number to the request
                                    ' and its own item number. The first query reads these rows
                                    ' back to skip the line in later runs.
                                    Dim Param(4) As Functions.Param
                                    Param(0).Campo = "UltRqcEnc" : Param(0).Tipo = DbType.Double : Param(0).Valor = .LVParam.SelectedItems(0).Tag
                                    Param(1).Campo = "UltReqCmp" : Param(1).Tipo = DbType.Double : Param(1).Valor = Reg.UltReqCmp
                                    Param(2).Campo = "ItmEncArt" : Param(2).Tipo = DbType.Double : Param(2).Valor = ItmEncArt
                                    Param(3).Campo = "ItmCmpArt" : Param(3).Tipo = DbType.Double : Param(3).Valor = Reg.ItmEncArt
                                    Param(4).Campo = "QtdArtEnc" : Param(4).Tipo = DbType.Double : Param(4).Valor = Reg.QtdArtPed

                                    ' Only after the link row is written is the request refreshed
                                    ' and the request/item pair recorded in PedidosItems for the
                                    ' cancel path.
                                    If Funções.BDInserir("ReqEncCompra", Param) Then
                                        Encomendas.ActualizarRecepcaoPedidoCompra(Reg.UltReqCmp)
                                        PedidosItems.Add(New PedItems() With {.CodIntPedido = Reg.UltReqCmp, .Item = ItmEncArt})
                                    End If

                                End If
                            End If
                        Next

                        ' Called with True once all lines are processed. The cancel path calls it
                        ' again with False.
                        Encomendas.ActualizarConsultaFornecedores(.LVParam.SelectedItems(0).Tag, True, Principal.Utilizador.CodFuncionario)
                        RegAlterado = False

                        ' The entry code is read from Principal.SelEncomendas directly, which is
                        ' the same object as the enclosing With.
                        Dim FrmRegEncomenda As New RegEncomenda With {.Tag = "AbrirEncomendaPedCompraArtigo", .CodIntEncomenda = Principal.SelEncomendas.LVParam.SelectedItems(0).Tag}
                        FrmRegEncomenda.ShowDialog()
                        Application.DoEvents()
                        ' On Cancel, each recorded pair is removed from the link, item and
                        ' per-supplier tables by entry and item number. The request is then
                        ' refreshed, and the entry's supplier and item state are updated
                        ' afterwards.
                        If FrmRegEncomenda.DialogResult = System.Windows.Forms.DialogResult.Cancel Then

                            For Each ped As PedItems In PedidosItems
                                ' The link delete also filters by request, while the item and
                                ' per-supplier deletes use only entry, type and item number.
                                UltReqCmpStr = "DELETE FROM ReqEncCompra WHERE UltRqcEnc = " & .LVParam.SelectedItems(0).Tag & " " _
                                    & "AND UltReqCmp = " & ped.CodIntPedido & " " _
                                    & "AND ItmEncArt = " & CInt(ped.Item)

                                Funções.BDDelete(UltReqCmpStr)
                                UltReqCmpStr = "DELETE FROM ReqEncItem WHERE UltRqcEnc = " & .LVParam.SelectedItems(0).Tag & " " _
                                    & "AND CodTipReg = 'M' AND ItmEncArt = " & CInt(ped.Item)

                                Funções.BDDelete(UltReqCmpStr)

                                UltReqCmpStr = "DELETE FROM ReqEncItemConsul WHERE UltRqcEnc = " & .LVParam.SelectedItems(0).Tag & " " _
                                   & "AND CodTipReg = 'M' AND ItmEncArt = " & CInt(ped.Item)

                                Funções.BDDelete(UltReqCmpStr)

                                Encomendas.ActualizarRecepcaoPedidoCompra(ped.CodIntPedido)

                            Next

                            Encomendas.ActualizarConsultaFornecedores(.LVParam.SelectedItems(0).Tag, False, Principal.Utilizador.CodFuncionario)

                            Encomendas.ActualizarItemsEncomendados(.LVParam.SelectedItems(0).Tag, Principal.Utilizador.CodFuncionario)
                        Else
                            ' When the entry form is closed with any result other than Cancel,
                            ' AbrirPedidoNovo and then CarregarPedidosArtigos are called.
                            AbrirPedidoNovo()
                            CarregarPedidosArtigos()
                        End If
                        ' A form shown with ShowDialog is not disposed when it closes, so it is
                        ' disposed explicitly here.
                        FrmRegEncomenda.Dispose()
                    End If

                    ' The working lists are emptied whether or not anything was inserted.
                    ArtigosReq.Clear()
                    ForEncomendas.Clear()
                    PedidosItems.Clear()
                    PedItemsFaturados.Clear()
                End If
            End With

            ' Restarts the timer stopped above. This happens even when the selection dialog was
            ' cancelled.
            TPedidos.Start()
        End If

        ' Focus returns to the list on every path, including the empty-selection message.
        LVPedidos.Select()
        LVPedidos.Focus()

    End Sub

End Class
