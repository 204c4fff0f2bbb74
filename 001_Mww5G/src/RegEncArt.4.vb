' Code behind an order-item form that turns the on-screen article, quantity, cost and allocation
' fields into database updates for the order line, its supplier quotation rows and any linked
' purchase request. Each Carregar routine fills a shared record (article, warehouse, object, work
' order, cost centre, client, account) from the code held in a control's Tag and writes the code
' and upper-cased text back into that control. CalcularCustoTotal derives subtotal and total from
' Tag values, which the Actualizar routines then persist. GravarEncArtigo is the entry point: it
' validates, writes the line, then calls the other updates in a fixed order and refreshes the
' parent order's list view.
Imports ObsaRen.Functions
Imports ObsaRen.Parametros

Partial Public Class RegEncArt
    Inherits System.Windows.Forms.Form

    Public Sub ActualizarFornecedor()

        ' Indices 0 to 24 give 25 column/value pairs, one per column written to the supplier
        ' quotation row.
        Dim Param(24) As Param

        ' With no supplier chosen there is no supplier-specific row to update, so nothing is
        ' written.
        If Not Fornecedor.Tag Is Nothing Then

            Param(0).Campo = "UltRqcEnc"
            Param(0).Tipo = DbType.Double
            Param(0).Valor = CodIntEncomenda
            Param(1).Campo = "CodForNcd"
            Param(1).Tipo = DbType.String
            Param(1).Valor = Fornecedor.Tag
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
            Param(6).Valor = CustoArtigo.Tag
            Param(7).Campo = "SubVlrEnc"
            Param(7).Tipo = DbType.Double
            Param(7).Valor = CustoSubTotal.Tag
            Param(8).Campo = "DesVlrEnc"
            Param(8).Tipo = DbType.Double
            Param(8).Valor = Desconto.Tag
            Param(9).Campo = "TotVlrEnc"
            Param(9).Tipo = DbType.Double
            ' Net value after discount, taken from Tags rather than the formatted text; for
            ' example, a subtotal of 200 with a 10 discount gives 200 × 0.9 = 180.
            Param(9).Valor = CDbl(CustoSubTotal.Tag) * (1 - (CDbl(Desconto.Tag) / 100))
            Param(10).Campo = "CodTaxIva"
            Param(10).Tipo = DbType.Double
            Param(10).Valor = TXIVA.Text
            Param(11).Campo = "IvaVlrEnc"
            Param(11).Tipo = DbType.Double
            ' VAT on the discounted value, using the rate typed in TXIVA; with 180 net and a rate
            ' of 23 this gives 41.4.
            Param(11).Valor = CDbl(CustoSubTotal.Tag) * (1 - (CDbl(Desconto.Tag) / 100)) * (CDbl(TXIVA.Text) / 100)
            Param(12).Campo = "VliVlrEnc"
            Param(12).Tipo = DbType.Double
            Param(12).Valor = CustoTotal.Tag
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
            ' CenCusto.Tag selects whether the line is charged internally ("I", cost centre) or
            ' externally ("E", client); any other Tag leaves this value unassigned.
            If CenCusto.Tag = "CenCusto" Then
                Param(18).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                Param(18).Valor = "E"
            End If
            Param(19).Campo = "CodCenCst"
            Param(19).Tipo = DbType.String
            ' Only the code for the active entity type is stored; the other column is blanked so a
            ' line never carries both a cost centre and a client.
            Param(19).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
            Param(20).Campo = "CodCliNte"
            Param(20).Tipo = DbType.String
            Param(20).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            Param(21).Campo = "CodConta_"
            Param(21).Tipo = DbType.String
            Param(21).Valor = CodRubrica.Tag
            Param(22).Campo = "FlgReqCmp"
            Param(22).Tipo = DbType.Boolean
            ' Flags the line as coming from a purchase request whenever a request number is held.
            Param(22).Valor = CodIntPedido <> 0
            Param(23).Campo = "CodUpdFun"
            Param(23).Tipo = DbType.String
            Param(23).Valor = Principal.Utilizador.CodFuncionario
            Param(24).Campo = "DatUpdFun"
            Param(24).Tipo = DbType.DateTime
            Param(24).Valor = Now
            ' The filter matches exactly one quotation row: order, supplier, manual type 'M' and
            ' item number; the supplier code is passed through FixString before being placed in
            ' quotes.
            Funcoes.BDActualizar("ReqEncItemConsul", Param, "UltRqcEnc = " & CodIntEncomenda & " AND CodForNcd = '" & Funcoes.FixString(Fornecedor.Tag) & "' AND CodTipReg = 'M' AND ItmEncArt = " & CInt(Item.Text))

        End If

    End Sub

    Public Sub ActualizarPedidoCompra()

        ' For numeric fields, comparing to Nothing means comparing to zero, so this runs only when
        ' both the request and its line number are set.
        If CodIntPedido <> Nothing And CodIntPedidoArtigo <> Nothing Then

            Dim Param(0) As Param

            Param(0).Campo = "QtdArtEnc"
            Param(0).Tipo = DbType.Double
            Param(0).Valor = QtdArtigo.Text

            ' The request line's account is updated only if the quantity update succeeded, so the
            ' two tables move together.
            If Funcoes.BDActualizar("ReqEncCompra", Param, "UltRqcEnc = " & CodIntEncomenda & " AND UltReqCmp = " & CodIntPedido & " AND ItmEncArt = " & CInt(Item.Text) & "AND ItmCmpArt = " & CodIntPedidoArtigo) Then

                Dim Param2(0) As Param

                Param2(0).Campo = "CodConta_"
                Param2(0).Tipo = DbType.String
                Param2(0).Valor = CodRubrica.Tag

                ' The request's reception state is recalculated only after both writes report
                ' success.
                If Funcoes.BDActualizar("ItReqCompra", Param2, "UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M' AND ItmEncArt = " & CodIntPedidoArtigo) Then Encomendas.ActualizarRecepcaoPedidoCompra(CodIntPedido)

            End If
        End If

    End Sub

    Public Sub CalcularCustoTotal()

        ' Subtotal is quantity Tag times unit cost Tag, or 0.0 when either is not numeric; for
        ' example, 4 × 50 = 200.
        CustoSubTotal.Tag = If(IsNumeric(QtdArtigo.Tag) And IsNumeric(CustoArtigo.Tag), CDbl(QtdArtigo.Tag) * CDbl(CustoArtigo.Tag), 0.0)
        CustoSubTotal.Text = CDbl(CustoSubTotal.Tag).ToDecimal

        ' The subtotal Tag is always numeric after the line above, so the branches in practice
        ' depend only on whether the discount and the VAT rate are numeric.
        If IsNumeric(CustoSubTotal.Tag) And IsNumeric(Desconto.Tag) And IsNumeric(TXIVA.Text) Then
            ' Discount first, then VAT: 200 with a 10 discount and a rate of 23 gives 200 × 0.9 ×
            ' 1.23 = 221.4; with only the discount it is 180, with only VAT it is 246.
            CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 - (CDbl(Desconto.Tag) / 100)) * (1 + (CDbl(TXIVA.Text) / 100))
        ElseIf IsNumeric(CustoSubTotal.Tag) And IsNumeric(Desconto.Tag) Then
            CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 - (CDbl(Desconto.Tag) / 100))
        ElseIf IsNumeric(CustoSubTotal.Tag) And IsNumeric(TXIVA.Text) Then
            CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 + (CDbl(TXIVA.Text) / 100))
        Else
            CustoTotal.Tag = 0
        End If

        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal

    End Sub

    Public Sub CarregarArmazem()
        With RegArmazem

            ' The warehouse is reloaded only when the cached record is empty or holds a different
            ' code from the control, avoiding a query on every call.
            If String.IsNullOrEmpty(.CodArmazem) OrElse .CodArmazem <> CodArmazem.Tag Then
                .CodArmazem = CodArmazem.Tag
                Parametros.CarregarArmazem(RegArmazem, Principal.Utilizador, True)
            End If

            CodArmazem.Tag = .CodArmazem
            CodArmazem.Text = .Texto

        End With
    End Sub
    Public Sub CarregarArtigo()

        Dim Custo As Double = 0.0
        Dim Carregar As Boolean = False

        With RegArtigo

            ' Same cache rule as the warehouse: reload only when the code changes; Carregar
            ' remembers that a fresh load happened.
            If String.IsNullOrEmpty(.CodArtigo) OrElse .CodArtigo <> CodArtigo.Tag Then
                .CodArtigo = CodArtigo.Tag
                ' In edit mode the lookup uses the logged-in user; otherwise it uses a new
                ' Funcionario instance.
                Funcoes.CarregarArtigo(RegArtigo, If(Alterar, Principal.Utilizador, New Funcionario))
                Carregar = True
            End If

            CodArtigo.ForeColor = If(.Inactivo = True, Color.Gray, SystemColors.WindowText)
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper
            UndArtigo.Text = .UndArtigo

            ' The unit cost is replaced only on a fresh article load and only when the cost field
            ' is editable, so a manually entered cost survives repeated calls with the same
            ' article.
            If Carregar And CustoArtigo.Enabled Then

                Custo = Encomendas.CalcularCustoArtigo(.CodArtigo, Fornecedor.Tag)

                ' Double.MinValue is the "no supplier cost found" result, in which case the
                ' article's own stored cost is used.
                If Custo = Double.MinValue Then Custo = .CstArtigo

                CustoArtigo.Tag = Custo
                CustoArtigo.Text = Custo.ToString("#,##0.000")

                If Alterar Then CalcularCustoTotal()

            End If
        End With
    End Sub
    Public Sub CarregarCentroCusto()
        With RegCentroCusto

            ' When a login entity code is set, the cost centre is loaded by that code; otherwise
            ' it is loaded by the user. There is no cache check, so this always queries.
            If Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
            End If

            CodCenCusto.ForeColor = If(.Inactivo = True, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub
    Public Sub CarregarCliente()
        With RegCliente
            If Principal.LoginEntidade.CodeText <> "" Then
                Funcoes.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
            Else
                Funcoes.CarregarCliente(RegCliente, Principal.Utilizador)
            End If
            ' The client is shown in the same CodCenCusto control as a cost centre; CenCusto.Tag
            ' records which of the two it holds.
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = .CodCliente
            CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub
    Public Sub CarregarObjecto()
        With RegObjecto
            ' Reload only when the object code changed; the lookup is restricted by the login
            ' entity's type and code when one is set, otherwise by user.
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodObjecto.Tag Then
                .CodObjecto = CodObjecto.Tag

                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funcoes.CarregarObjecto(RegObjecto, Principal.Utilizador)
                End If

            End If

            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            CodObjecto.ForeColor = If(.Activo = True, SystemColors.WindowText, Color.Gray)
            ' The object dictates the charging entity: the type switch and VerificarEntidade run
            ' only when the type actually changes, then the matching cost centre or client is
            ' loaded.
            If .TipoEntidade = "I" Then
                If CenCusto.Tag <> "CenCusto" Then
                    CenCusto.Tag = "CenCusto"
                    VerificarEntidade()
                End If
                RegCentroCusto.CodCenCusto = .CodCenCusto
                CarregarCentroCusto()

            ElseIf .TipoEntidade = "E" Then

                If CenCusto.Tag <> "Cliente" Then
                    CenCusto.Tag = "Cliente"
                    VerificarEntidade()
                End If
                RegCliente.CodCliente = .CodCliente
                CarregarCliente()

            End If
            ' The object's system code is kept for later writes as CodSistem.
            CodSistema = .CodSistema
            If Alterar = True Then VerificarBotoes()
        End With
    End Sub
    Public Sub CarregarOT()
        With RegOT
            If String.IsNullOrEmpty(.CodOT) OrElse .CodOT <> CodOT.Tag Then
                .CodOT = CodOT.Tag

                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarOT(RegOT, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarOT(RegOT, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funcoes.CarregarOT(RegOT, Principal.Utilizador)
                End If

            End If

            CodOT.Tag = .CodOT
            CodOT.Text = .Texto.ToUpper
            ' An empty work-order code leaves object, entity and system untouched.
            If .CodOT <> "" Then
                CodObjecto.Tag = .CodObjecto
                CarregarObjecto()
                ' Loading the object above may already set the entity; this block then re-applies
                ' the work order's own entity, so the work order's values win.
                If .TipoEntidade = "I" Then
                    If CenCusto.Tag <> "CenCusto" Then
                        CenCusto.Tag = "CenCusto"
                        VerificarEntidade()
                    End If
                    RegCentroCusto.CodCenCusto = .CodCenCusto
                    CarregarCentroCusto()
                ElseIf .TipoEntidade = "E" Then
                    If CenCusto.Tag <> "Cliente" Then
                        CenCusto.Tag = "Cliente"
                        VerificarEntidade()
                    End If
                    RegCliente.CodCliente = .CodCliente
                    CarregarCliente()
                End If
                ' Overrides the system code just set by CarregarObjecto with the work order's.
                CodSistema = .CodSistema
            End If
            ' In edit mode VerificarBotoes can run twice here, once inside CarregarObjecto and
            ' once now.
            If Alterar = True Then VerificarBotoes()
        End With
    End Sub
    Public Sub CarregarRubrica()
        ' Direct application uses the outgoing-account record and warehouse entry uses the
        ' incoming one; with neither option checked the account control is left unchanged.
        If OPAplDirecta.Checked Then
            With RegRubricaSaida
                If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubrica.Tag Then
                    .CodRubrica = CodRubrica.Tag
                    Parametros.CarregarRubrica(RegRubricaSaida, True)
                End If
                CodRubrica.Tag = .CodRubrica
                CodRubrica.Text = .Texto.ToUpper
            End With
        ElseIf OPEntArmazem.Checked Then
            With RegRubricaEntrada
                If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubrica.Tag Then
                    .CodRubrica = CodRubrica.Tag
                    Parametros.CarregarRubrica(RegRubricaEntrada, True)
                End If
                CodRubrica.Tag = .CodRubrica
                CodRubrica.Text = .Texto.ToUpper
            End With

        End If

    End Sub

    Public Function GravarEncArtigo() As Boolean

        ' Eleven common fields shared by the order line and every supplier quotation row for it;
        ' pricing is not included.
        Dim Param(10) As Param

        If ValidarDados() Then

            Param(0).Campo = "QtdArtEnc"
            Param(0).Tipo = DbType.Double
            Param(0).Valor = QtdArtigo.Text
            Param(1).Campo = "FlgArmaze"
            Param(1).Tipo = DbType.Boolean
            Param(1).Valor = OPEntArmazem.Checked
            Param(2).Campo = "CodArmaze"
            Param(2).Tipo = DbType.String
            Param(2).Valor = CodArmazem.Tag
            Param(3).Campo = "CodOrdClb"
            Param(3).Tipo = DbType.String
            Param(3).Valor = CodOT.Tag
            Param(4).Campo = "CodObjeto"
            Param(4).Tipo = DbType.String
            Param(4).Valor = CodObjecto.Tag
            Param(5).Campo = "CodSistem"
            Param(5).Tipo = DbType.String
            Param(5).Valor = CodSistema
            Param(6).Campo = "FlgTipEnt"
            Param(6).Tipo = DbType.String
            If CenCusto.Tag = "CenCusto" Then
                Param(6).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                Param(6).Valor = "E"
            End If
            Param(7).Campo = "CodCenCst"
            Param(7).Tipo = DbType.String
            Param(7).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
            Param(8).Campo = "CodCliNte"
            Param(8).Tipo = DbType.String
            Param(8).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            Param(9).Campo = "CodConta_"
            Param(9).Tipo = DbType.String
            Param(9).Valor = CodRubrica.Tag
            Param(10).Campo = "ObsRqcItm"
            Param(10).Tipo = DbType.String
            Param(10).Valor = Observacoes.Text

            ' The write succeeds only after ValidarDados passes; if this update fails, the whole
            ' save returns False and nothing further is written.
            If Funcoes.BDActualizar("ReqEncItem", Param, "UltRqcEnc = " & CodIntEncomenda & "AND CodTipReg = 'M' AND ItmEncArt = " & CInt(Item.Text)) Then

                ' No supplier filter, so these common fields are copied to every supplier's
                ' quotation row for this item; the result is not checked.
                Funcoes.BDActualizar("ReqEncItemConsul", Param, "UltRqcEnc = " & CodIntEncomenda & " AND CodTipReg = 'M' AND ItmEncArt = " & CInt(Item.Text))
                ActualizarConsultas()
                ActualizarPedidoCompra()
                ' Runs after the generic update so the current supplier's row also receives its
                ' pricing, VAT and total columns.
                ActualizarFornecedor()
                Encomendas.ActualizarConsultaFornecedores(CodIntEncomenda, False, Principal.Utilizador.CodFuncionario)

                ' Reg is the row of this item in the parent order's list; it is refreshed in place
                ' and selected so the user sees the change.
                With RegEncomenda.LV1.Items(Reg)
                    .SubItems(3).Text = QtdArtigo.Text
                    .SubItems(5).Text = RegArtigo.UndArtigo

                    If Not Fornecedor.Tag Is Nothing Then
                        .SubItems(6).Text = CDbl(CustoArtigo.Text).ToString("#,##0.000")
                        .SubItems(7).Text = Desconto.Text
                        ' Shows the net value after discount, the same figure written as
                        ' TotVlrEnc.
                        .SubItems(8).Text = (CDbl(CustoSubTotal.Tag) * (1 - (CDbl(Desconto.Tag) / 100))).ToDecimal
                    End If

                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With

                RegEncomenda.RegAlterado = True

                ' Reloads the VAT rate control only when a supplier is set, matching when pricing
                ' was written.
                If Not Fornecedor.Tag Is Nothing Then Funcoes.CarregarIVAReqEncItemConsul(TXIVA)

                Return True

            End If
        End If

        ' Reached when validation fails or the order line update fails.
        Return False

    End Function

End Class
