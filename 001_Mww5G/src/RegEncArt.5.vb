' Adds an article line with record type "M" to the order identified by CodIntEncomenda and mirrors
' it in related tables and on the order form. IncluirEncArtigo validates the form and inserts the
' line into ReqEncItem. Only if that insert succeeds does it call IncluirFornecedores, which
' copies the line into ReqEncItemConsul once for each supplier listed in ReqEncConsultas, each
' priced for that supplier. It then runs ActualizarFornecedor, writes a ReqEncCompra row,
' refreshes the supplier consultation and appends the line to RegEncomenda's list view. Both
' methods read the same form controls and shared values (CodSistema, RegArtigo, RegCentroCusto,
' RegCliente), so every copy carries the same item, quantity, warehouse and charging data.
Imports ObsaRen

Partial Public Class RegEncArt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the ReqEncItem insert succeeds. The results of the follow-up inserts
    ''' do not change the return value.
    ''' </summary>
    Public Function IncluirEncArtigo() As Boolean

        ' Holds 15 entries, indices 0 to 14, one for each ReqEncItem column written below.
        Dim Param(14) As Functions.Param
        Dim ParamU(3) As Functions.Param

        ' A False from ValidarDados ends the method before any row is written.
        If Not ValidarDados() Then
            IncluirEncArtigo = False
            Exit Function
        End If

        Param(0).Campo = "UltRqcEnc"
        Param(0).Tipo = DbType.Double
        Param(0).Valor = CodIntEncomenda

        Param(1).Campo = "CodTipReg"
        Param(1).Tipo = DbType.String
        Param(1).Valor = "M"

        Param(2).Campo = "ItmEncArt"
        Param(2).Tipo = DbType.Double
        Param(2).Valor = Item.Text

        Param(3).Campo = "CodArtigo"
        Param(3).Tipo = DbType.String
        Param(3).Valor = CodArtigo.Tag

        Param(4).Campo = "QtdArtEnc"
        Param(4).Tipo = DbType.Double
        Param(4).Valor = QtdArtigo.Text

        Param(5).Campo = "FlgArmaze"
        Param(5).Tipo = DbType.Boolean
        Param(5).Valor = OPEntArmazem.Checked

        Param(6).Campo = "CodArmaze"
        Param(6).Tipo = DbType.String
        Param(6).Valor = CodArmazem.Tag

        Param(7).Campo = "CodOrdClb"
        Param(7).Tipo = DbType.String
        Param(7).Valor = CodOT.Tag

        Param(8).Campo = "CodObjeto"
        Param(8).Tipo = DbType.String
        Param(8).Valor = CodObjecto.Tag

        Param(9).Campo = "CodSistem"
        Param(9).Tipo = DbType.String
        Param(9).Valor = CodSistema

        Param(10).Campo = "FlgTipEnt"
        Param(10).Tipo = DbType.String
        ' CenCusto.Tag selects who is charged. "CenCusto" gives "I" plus a cost centre code, and
        ' "Cliente" gives "E" plus a client code. The other party's column receives an empty
        ' string, and any other tag leaves this Valor unassigned here.
        If CenCusto.Tag = "CenCusto" Then
            Param(10).Valor = "I"
        ElseIf CenCusto.Tag = "Cliente" Then
            Param(10).Valor = "E"
        End If

        Param(11).Campo = "CodCenCst"
        Param(11).Tipo = DbType.String
        Param(11).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")

        Param(12).Campo = "CodCliNte"
        Param(12).Tipo = DbType.String
        Param(12).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")

        Param(13).Campo = "CodConta_"
        Param(13).Tipo = DbType.String
        Param(13).Valor = CodRubrica.Tag

        Param(14).Campo = "ObsRqcItm"
        Param(14).Tipo = DbType.String
        Param(14).Valor = Observacoes.Text

        ' The supplier rows, the ReqEncCompra row and the list view row are only produced after
        ' this insert reports success.
        If Funcoes.BDInserir("ReqEncItem", Param) Then
            ' The per-supplier rows are written before ActualizarFornecedor runs.
            IncluirFornecedores()
            ActualizarFornecedor()
            ' Writes the order, item number and quantity, with UltReqCmp fixed at -1. The result
            ' of this insert is not checked.
            ParamU(0).Campo = "UltRqcEnc"
            ParamU(0).Tipo = DbType.Double
            ParamU(0).Valor = CodIntEncomenda
            ParamU(1).Campo = "UltReqCmp"
            ParamU(1).Tipo = DbType.Double
            ParamU(1).Valor = -1
            ParamU(2).Campo = "ItmEncArt"
            ParamU(2).Tipo = DbType.Double
            ParamU(2).Valor = CInt(Item.Text)
            ParamU(3).Campo = "QtdArtEnc"
            ParamU(3).Tipo = DbType.Double
            ParamU(3).Valor = QtdArtigo.Text
            Funcoes.BDInserir("ReqEncCompra", ParamU)
            ' The order code, True and the current user's code are passed on so the supplier
            ' consultation reflects the new line.
            Encomendas.ActualizarConsultaFornecedores(CodIntEncomenda, True, Principal.Utilizador.CodFuncionario)
            ' The new row shows the item number as Text and keeps the article code in Tag. Nine
            ' subitems follow in column order, and the empty strings hold the positions of columns
            ' that are not filled here.
            Dim MyListViewItem As New ListViewItem With {.Tag = CodArtigo.Tag, .Text = Item.Text}
            MyListViewItem.SubItems.Add(RegArtigo.Texto)
            MyListViewItem.SubItems.Add("")
            MyListViewItem.SubItems.Add(QtdArtigo.Text)
            MyListViewItem.SubItems.Add("")
            MyListViewItem.SubItems.Add(RegArtigo.UndArtigo)
            ' Cost, discount and net value appear only when a supplier is chosen (Fornecedor.Tag
            ' set). The cost is shown with three decimals, so 2.5 displays as "2.500".
            MyListViewItem.SubItems.Add(If(Fornecedor.Tag IsNot Nothing, CDbl(CustoArtigo.Text).ToString("#,##0.000"), ""))
            MyListViewItem.SubItems.Add(If(Fornecedor.Tag IsNot Nothing, Desconto.Text, ""))
            ' Net value is the subtotal less the percentage discount. For example, a
            ' CustoSubTotal.Tag of 25 and a Desconto.Tag of 10 give 25 × (1 − 0.1) = 22.5.
            MyListViewItem.SubItems.Add(If(Fornecedor.Tag IsNot Nothing, MyExtensions.ToDecimal(CDbl(CustoSubTotal.Tag) * (1 - CDbl(Desconto.Tag) / 100)), ""))
            MyListViewItem.SubItems.Add("")
            MyListViewItem.ImageIndex = 0
            ' Items.Add returns the item it added, and that item is then selected, focused and
            ' scrolled into view.
            MyListViewItem = RegEncomenda.LV1.Items.Add(MyListViewItem)
            If MyListViewItem IsNot Nothing Then
                MyListViewItem.Selected = True
                MyListViewItem.Focused = True
                MyListViewItem.EnsureVisible()
            End If
            ' Marks the order form as modified.
            RegEncomenda.RegAlterado = True
            If Fornecedor.Tag IsNot Nothing Then
                ' The VAT rate is reloaded into TXIVA only when a supplier is chosen.
                Funcoes.CarregarIVAReqEncItemConsul(TXIVA)
            End If
            IncluirEncArtigo = True
        Else
            IncluirEncArtigo = False
        End If

    End Function

    ''' <summary>
    ''' Writes one ReqEncItemConsul row per supplier already consulted for CodIntEncomenda. Each row
    ''' uses that supplier's cost for the article.
    ''' </summary>
    Public Sub IncluirFornecedores()

        Dim CustoFornecedor As Double
        Dim SQL As String
        ' Holds 25 entries, indices 0 to 24. The array is reused for every supplier, and each
        ' entry is reassigned before each insert.
        Dim Param(24) As Functions.Param

        ' Returns the supplier codes recorded for the current order.
        SQL = "SELECT CodForNcd FROM ReqEncConsultas WHERE UltRqcEnc = " & CodIntEncomenda
        Using dsReqEncConsultas As DataSet = Funcoes.BDSelect(SQL)

            ' The integer counts convert to Boolean, so the loop runs only when there is at least
            ' one table and at least one row.
            If dsReqEncConsultas.Tables.Count AndAlso
                dsReqEncConsultas.Tables(0).Rows.Count Then
                ' An exception for one supplier ends the loop and is shown; rows already inserted
                ' remain. A blank VAT rate (no supplier chosen) counts as 0.
                Try
                    For Each Registo As DataRow In dsReqEncConsultas.Tables(0).Rows
                        ' Rows with a null or empty supplier code are skipped. IsNull is checked
                        ' first because AndAlso then stops before a DBNull value is compared with
                        ' "".
                        If Not Registo.IsNull("CodForNcd") AndAlso Registo("CodForNcd") <> "" Then
                            Param(0).Campo = "UltRqcEnc"
                            Param(0).Tipo = DbType.Double
                            Param(0).Valor = CodIntEncomenda
                            Param(1).Campo = "CodForNcd"
                            Param(1).Tipo = DbType.String
                            Param(1).Valor = Registo("CodForNcd")
                            Param(2).Campo = "CodTipReg"
                            Param(2).Tipo = DbType.String
                            Param(2).Valor = "M"
                            Param(3).Campo = "ItmEncArt"
                            Param(3).Tipo = DbType.Double
                            Param(3).Valor = Item.Text
                            Param(4).Campo = "CodArtigo"
                            Param(4).Tipo = DbType.String
                            Param(4).Valor = CodArtigo.Tag
                            Param(5).Campo = "QtdArtEnc"
                            Param(5).Tipo = DbType.Double
                            Param(5).Valor = QtdArtigo.Text
                            Param(6).Campo = "CstArtEnc"
                            Param(6).Tipo = DbType.Double
                            CustoFornecedor = Encomendas.CalcularCustoArtigo(CodArtigo.Tag, Registo("CodForNcd"))
                            ' A result of Double.MinValue from CalcularCustoArtigo falls back to
                            ' the article's own cost in RegArtigo.CstArtigo.
                            If CustoFornecedor = Double.MinValue Then
                                CustoFornecedor = RegArtigo.CstArtigo
                            End If
                            Param(6).Valor = CustoFornecedor

                            Param(7).Campo = "SubVlrEnc"
                            Param(7).Tipo = DbType.Double
                            ' The subtotal is quantity × supplier cost. For example, 10 × 2.5 =
                            ' 25.
                            Param(7).Valor = CDbl(QtdArtigo.Text) * (CustoFornecedor)
                            Param(8).Campo = "DesVlrEnc"
                            Param(8).Tipo = DbType.Double
                            Param(8).Valor = Desconto.Tag

                            Param(9).Campo = "TotVlrEnc"
                            Param(9).Tipo = DbType.Double
                            ' The total applies the percentage discount to the subtotal. For
                            ' example, 25 × (1 − 10/100) = 22.5.
                            Param(9).Valor = CDbl(QtdArtigo.Text) * (CustoFornecedor) * (1 - CDbl(Desconto.Tag) / 100)
                            Param(10).Campo = "CodTaxIva"
                            Param(10).Tipo = DbType.Double
                            Param(10).Valor = TXIVA.Text
                            Param(11).Campo = "IvaVlrEnc"
                            Param(11).Tipo = DbType.Double
                            ' VAT is the discounted total × rate / 100. At a rate of 23 this gives
                            ' 22.5 × 0.23 = 5.175.
                            Param(11).Valor = CDbl(QtdArtigo.Text) * (CustoFornecedor) * (1 - CDbl(Desconto.Tag) / 100) * (CDbl(If(IsNumeric(TXIVA.Text), TXIVA.Text, 0)) / 100)
                            Param(12).Campo = "VliVlrEnc"
                            Param(12).Tipo = DbType.Double
                            ' The gross value is the discounted total × (1 + rate/100). At a rate
                            ' of 23 this gives 22.5 × 1.23 = 27.675, which equals the total plus
                            ' the VAT.
                            Param(12).Valor = CDbl(QtdArtigo.Text) * (CustoFornecedor) * (1 - CDbl(Desconto.Tag) / 100) * (1 + CDbl(If(IsNumeric(TXIVA.Text), TXIVA.Text, 0)) / 100)
                            Param(13).Campo = "FlgArmaze"
                            Param(13).Tipo = DbType.Boolean
                            Param(13).Valor = OPEntArmazem.Checked
                            Param(14).Campo = "CodArmaze"
                            Param(14).Tipo = DbType.String
                            Param(14).Valor = CodArmazem.Tag
                            Param(15).Campo = "CodOrdClb"
                            Param(15).Tipo = DbType.String
                            Param(15).Valor = CodOT.Tag
                            Param(16).Campo = "CodObjeto"
                            Param(16).Tipo = DbType.String
                            Param(16).Valor = CodObjecto.Tag
                            Param(17).Campo = "CodSistem"
                            Param(17).Tipo = DbType.String
                            Param(17).Valor = CodSistema
                            Param(18).Campo = "FlgTipEnt"
                            Param(18).Tipo = DbType.String
                            If CenCusto.Tag = "CenCusto" Then
                                Param(18).Valor = "I"
                            ElseIf CenCusto.Tag = "Cliente" Then
                                Param(18).Valor = "E"
                            End If
                            Param(19).Campo = "CodCenCst"
                            Param(19).Tipo = DbType.String
                            Param(19).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
                            Param(20).Campo = "CodCliNte"
                            Param(20).Tipo = DbType.String
                            Param(20).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
                            Param(21).Campo = "CodConta_"
                            Param(21).Tipo = DbType.String
                            Param(21).Valor = CodRubrica.Tag
                            Param(22).Campo = "ObsRqcItm"
                            Param(22).Tipo = DbType.String
                            Param(22).Valor = Observacoes.Text
                            Param(23).Campo = "CodUpdFun"
                            Param(23).Tipo = DbType.String
                            ' Records the current user and, just below, the local time of the
                            ' insert.
                            Param(23).Valor = Principal.Utilizador.CodFuncionario
                            Param(24).Campo = "DatUpdFun"
                            Param(24).Tipo = DbType.DateTime
                            Param(24).Valor = Now
                            ' The insert result is not checked, so the loop moves on to the next
                            ' supplier either way.
                            Funcoes.BDInserir("ReqEncItemConsul", Param)
                        End If
                    Next
                Catch ex As Exception
                    Dim ErroF As New Erro With {.Produto = Principal.Produto}
                    ErroF.CodErro.Text = ex.Message
                    ErroF.ShowDialog()
                End Try
            End If
            ' Empties the data set before Using disposes it.
            dsReqEncConsultas.Clear()
        End Using

    End Sub

End Class
