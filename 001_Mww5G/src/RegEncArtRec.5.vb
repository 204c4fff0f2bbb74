' Fills the goods-receipt form for one ordered article and keeps its linked lookup fields in step.
' CarregarEncArtigo reads the order's currency, the order's line and cost totals, and the
' article's own line. From these it sets quantity, unit cost and currency labels. It then follows
' either the warehouse path or the direct-application path, which covers work order, object and
' cost centre or client. The supplier, lot, object and work-order loaders share one pattern: each
' reloads its Reg record through Funções only when the record's key is empty or differs from the
' control's Tag, then writes the key back to the Tag and shows the record. CarregarOT calls
' CarregarObjecto, and both can switch the entity between cost centre and client, so the last call
' made decides what is shown.
Partial Public Class RegEncArtRec
    Inherits Form

    ' Ficheiros da Funções
    ' Variáveis Internas

    ' Registos Específicos

    ' Variáveis Públicas

    ' Criar a função 'CarregarEncArtigo'
    Public Sub CarregarEncArtigo()
        Dim Sql As String = String.Empty
        Dim QtdTotalEnc As Double = 0
        ' CstTotalEnc becomes the line total plus the order's extra costs; it stays 0 when the
        ' ReqEncCustos sum is null, which turns off the cost spreading below.
        Dim CstTotalEnc As Double = 0
        ' Despite its name, this holds the summed TotVlrEnc of this supplier's lines and is the
        ' divisor of the cost-spreading ratio; it stays 0 on a null sum or a swallowed error.
        Dim TxDesTipEntrada As Double = 0 ' 20190401
        ' Defaults to the global currency, or to the configured monetary unit when that is empty,
        ' at rate 1; an order with no currency row or a null rate keeps these values.
        RegMoeda.CodMoeda = If(Principal.MoedaGlobal = "", Propriedades.UnidadeMonetária, Principal.MoedaGlobal)
        RegMoeda.Valor = 1
        ' Only the first row is read, and any exception while reading it is swallowed, leaving the
        ' defaults above in place.
        Sql = "SELECT ReqEnc.CodMoeda_, Moedas.VlrMoeda_ FROM (ReqEnc LEFT JOIN Moedas ON ReqEnc.CodMoeda_ = Moedas.CodMoeda_) WHERE ReqEnc.UltRqcEnc = " & CodIntEncomenda
        Using BDTable As DataSet = Funções.BDSelect(Sql)
            If BDTable.Tables.Count <> 0 AndAlso BDTable.Tables(0).Rows.Count <> 0 Then
                With BDTable.Tables(0).Rows(0)
                    Try
                        ' Dados da Moeda
                        If Not .IsNull("CodMoeda_") AndAlso .Item("CodMoeda_") <> "" Then RegMoeda.CodMoeda = CStr(.Item("CodMoeda_"))
                        ' Dados da Moeda
                        If Not .IsNull("VlrMoeda_") Then RegMoeda.Valor = CDbl(.Item("VlrMoeda_"))
                    Catch ex As Exception
                    End Try
                End With
            End If
            BDTable.Clear()
        End Using
        ' Pesquisar as quantidades da Encomenda Total
        Sql = "SELECT SUM(TotVlrEnc) As TotEnc FROM ReqEncItemConsul WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodForNcd = '" & Funções.FixString(CodIntFornecedor) & "'"
        ' The sum covers only the lines of this order for this supplier, and its result goes into
        ' TxDesTipEntrada.
        Using BDTable As DataSet = Funções.BDSelect(Sql)
            If BDTable.Tables.Count <> 0 AndAlso BDTable.Tables(0).Rows.Count <> 0 Then
                With BDTable.Tables(0).Rows(0)
                    Try
                        ' Valor Total da Encomenda
                        If Not .IsNull("TotEnc") Then TxDesTipEntrada = CDbl(.Item("TotEnc"))
                    Catch ex As Exception
                    End Try
                End With
            End If
            BDTable.Clear()
        End Using
        ' Costs are summed for the whole order, not per supplier, and are added on top of the line
        ' total just read.
        Sql = "SELECT SUM(VlrRqcCst) As TotEnc FROM ReqEncCustos WHERE UltRqcEnc = " & CodIntEncomenda
        Using BDTable As DataSet = Funções.BDSelect(Sql)
            If BDTable.Tables.Count <> 0 AndAlso BDTable.Tables(0).Rows.Count <> 0 Then
                With BDTable.Tables(0).Rows(0)
                    Try
                        ' Valor Total da Encomenda
                        If Not .IsNull("TotEnc") Then CstTotalEnc = TxDesTipEntrada + CDbl(.Item("TotEnc"))
                    Catch ex As Exception
                    End Try
                End With
            End If
            BDTable.Clear()
        End Using

        ' Carregar os artigos da Encomenda
        Sql =
            "SELECT QtdArtEnc, QtdArtRec, CstArtEnc, DesVlrEnc, FlgArmaze, CodArmaze, CodOrdClb, CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte, CodConta_ " &
            "FROM ReqEncItemConsul " &
            "WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodForNcd = '" & Funções.FixString(CodIntFornecedor) & "' AND CodTipReg = 'M' AND " &
            "ItmEncArt = " & EncItmArtigo & " AND CodArtigo = '" & Funções.FixString(EncCodArtigo) & "'"
        ' Only the line of register type 'M' matching the item number and article is used; if none
        ' is found, the form fields are left untouched but the controls after this block are still
        ' locked.
        Using BDTable As DataSet = Funções.BDSelect(Sql)
            If BDTable.Tables.Count <> 0 AndAlso BDTable.Tables(0).Rows.Count <> 0 Then
                Try
                    With BDTable.Tables(0).Rows(0)
                        ' Carregar o Fornecedor
                        CodFornecedor.Tag = CodIntFornecedor : CarregarFornecedor()
                        ' Carregar o Artigo
                        CodArtigo.Tag = EncCodArtigo : CarregarArtigo()
                        ' Quantidade a Encomendar
                        QtdEncomendar = CDbl(If(.IsNull("QtdArtEnc"), 0, .Item("QtdArtEnc")))
                        ' Keeps the ordered quantity before received units are subtracted, for use
                        ' in the cost formula below.
                        QtdTotalEnc = QtdEncomendar
                        ' A quantidade que já foi recebida
                        If Not .IsNull("QtdArtRec") Then QtdEncomendar -= CDbl(.Item("QtdArtRec"))
                        ' Verificar se a quantidade a encomendar é superior a 0. Porque pode não haver quantidade pedida e houver existência do artigo a receber
                        ' substituição do parametro SubEncArtigos
                        If QtdEncomendar < 0 Then QtdEncomendar = 0
                        ' Pending quantity is ordered minus received, floored at 0; for example,
                        ' ordered 10 and received 12 gives 0 rather than -2.
                        Quantidade.Tag = QtdEncomendar : Quantidade.Text = CStr(QtdEncomendar)
                        ' Unit cost starts at CstArtEnc and, when DesVlrEnc is numeric, is reduced
                        ' by that percentage; for example, 10 with a discount of 5 becomes 9.5.
                        CstUnitario = CDbl(If(.IsNull("CstArtEnc"), 0, .Item("CstArtEnc")))
                        ' alterado em 20220517
                        If Not .IsNull("DesVlrEnc") AndAlso IsNumeric(.Item("DesVlrEnc")) Then CstUnitario *= (1 - CDbl(.Item("DesVlrEnc") / 100))
                        ' The quantity cancels out, so the net effect is unit cost times
                        ' CstTotalEnc / TxDesTipEntrada, spreading the extra costs in proportion
                        ' to value. For example, lines worth 1000 and costs of 100 give a ratio of
                        ' 1.1, turning 9.5 into 10.45. The step is skipped when any of the three
                        ' is zero, which also avoids a division by zero.
                        If Not (QtdTotalEnc = 0) And Not (CstTotalEnc = 0) And Not (TxDesTipEntrada = 0) Then
                            ' adicionado em 20220526
                            CstUnitario = QtdTotalEnc * CstUnitario * CstTotalEnc / TxDesTipEntrada / QtdTotalEnc
                        End If
                        ' The box is filled before the division by RegMoeda.Valor, so it shows the
                        ' undivided cost while CstUnitario carries the divided value onward; with
                        ' rate 2, the box reads 10.450 and CstUnitario becomes 5.225. A rate of 0
                        ' skips the division.
                        CustoUnitario.Tag = CstUnitario : CustoUnitario.Text = CstUnitario.ToString("#,##0.000")
                        ' Verificar se o valor do Unitário é superior a 0 de modo a poder calcular os valores em moeda
                        If RegMoeda.Valor <> 0 Then CstUnitario /= RegMoeda.Valor

                        ' criação 20190401
                        ' Verificar se a encomenda é para Entrada em Armazém ou Aplicação Directa
                        If Not .IsNull("FlgArmaze") AndAlso CBool(.Item("FlgArmaze")) Then
                            ' Carregar as listas com os Documentos de entrada
                            CarregarRefDocEntradas()
                            ' On the warehouse path, VAT rates for stock movements are loaded
                            ' before CalcularCustoTotal, which then works with the quantity and
                            ' unit cost set above.
                            Funções.CarregarIVAMovimentos(TXIVA)
                            CalcularCustoTotal()
                            OPEntArmazem.Checked = True
                            OPAplDirecta.Checked = False
                            ' The warehouse comes from the line, and the work order and object are
                            ' cleared because they belong only to direct application.
                            CodArmazem.Tag = If(.IsNull("CodArmaze"), "", .Item("CodArmaze"))
                            CarregarArmazem()
                            CodOT.Tag = "" : CodOT.Text = ""
                            CodObjecto.Tag = "" : CodObjecto.Text = ""
                            ' Verificar o Tipo de Entidade
                            If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                ' FlgTipEnt "I" and any other or null value both lead to a cost
                                ' centre; only "E", in either case, selects a client.
                                CenCusto.Tag = "CenCusto" : CenCusto.Text = Funções.LoadString("F0052")
                                CodCenCusto.Tag = If(.IsNull("CodCenCst"), "", .Item("CodCenCst")) : CarregarCentroCusto()
                            Else
                                If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                    ' criado 20200129
                                    CenCusto.Tag = "Cliente" : CenCusto.Text = Funções.LoadString("F0053")
                                    ' A client's code goes into CodCenCusto.Tag, the same control
                                    ' that holds cost-centre codes.
                                    CodCenCusto.Tag = If(.IsNull("CodCliNte"), "", .Item("CodCliNte")) : CarregarCliente()
                                Else
                                    CenCusto.Tag = "CenCusto" : CenCusto.Text = Funções.LoadString("F0052")
                                    CodCenCusto.Tag = If(.IsNull("CodCenCst"), "", .Item("CodCenCst")) : CarregarCentroCusto()
                                End If
                            End If
                        Else
                            ' Carregar a lista com os Documentos de compras/Cadprod
                            CarregarRefDocCadap()
                            ' On the direct-application path, the purchase document list and VAT
                            ' rates are loaded instead, and totals are then recalculated.
                            Funções.CarregarIVACadap(TXIVA)
                            CalcularCustoTotal()
                            OPEntArmazem.Checked = False
                            OPAplDirecta.Checked = True
                            ' CarregarOT, called next, can load the work order's own object and
                            ' entity; the line's CodObjeto and FlgTipEnt, applied afterwards,
                            ' override those.
                            CodArmazem.Tag = "" : CodArmazem.Text = ""
                            ' Carregar os dados para a Ordem de Trabalho
                            CodOT.Tag = If(.IsNull("CodOrdClb"), "", .Item("CodOrdClb")) : CarregarOT()
                            ' Carregar os dados para o Objecto
                            CodObjecto.Tag = If(.IsNull("CodObjeto"), "", .Item("CodObjeto")) : CarregarObjecto()
                            ' Carregar o Sistema
                            CodSistema = CStr(If(.IsNull("CodSistem"), "", .Item("CodSistem")))
                            ' 20200129 modificado
                            If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                CenCusto.Tag = "CenCusto" : CenCusto.Text = Funções.LoadString("F0052")
                                CodCenCusto.Tag = If(.IsNull("CodCenCst"), "", .Item("CodCenCst")) : CarregarCentroCusto()
                            ElseIf Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                CenCusto.Tag = "Cliente" : CenCusto.Text = Funções.LoadString("F0053")
                                ' Here the client case sets RegCliente.CodCliente rather than
                                ' CodCenCusto.Tag before CarregarCliente.
                                RegCliente.CodCliente = CStr(If(.IsNull("CodCliNte"), "", .Item("CodCliNte"))) : CarregarCliente()
                            Else
                                CenCusto.Tag = "CenCusto" : CenCusto.Text = Funções.LoadString("F0052")
                                ' 20200129 modificado
                                CodCenCusto.Tag = If(.IsNull("CodCenCst"), "", .Item("CodCenCst")) : CarregarCentroCusto()
                            End If
                        End If

                        'criação 20190401
                        CodRubrica.Tag = If(.IsNull("CodConta_"), "", .Item("CodConta_")) : CarregarRubrica()
                        ' fim de criação 20190401
                    End With
                Catch ex As Exception
                    ' Any error while filling the form is shown in a dialog with the exception
                    ' message; fields set before the error keep their values.
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            BDTable.Clear()
        End Using
        ' Desactivar o Fornecedor
        Fornecedor.Enabled = False : CodFornecedor.Enabled = False
        ' Desactivar o botão de Artigo e CodArtigo
        Artigo.Enabled = False : CodArtigo.Enabled = False
        ' alterado em 20220208
        CustoUnitario.Enabled = EncomendaAlterarCusto : LBMoedaUnitario.Text = RegMoeda.CodMoeda
        ' Supplier and article are locked whether or not the line was found. The cost fields are
        ' editable only when EncomendaAlterarCusto is set, and both currency labels show the
        ' order's currency code.
        CustoTotal.Enabled = EncomendaAlterarCusto : LBMoedaTotal.Text = RegMoeda.CodMoeda
    End Sub
    ' Criar as funções 'CarregarFornecedor'
    Public Sub CarregarFornecedor()
        With RegFornecedor
            ' The lookup runs only when the cached record is empty or belongs to a different
            ' supplier than the Tag, which avoids repeated database reads.
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedor.Tag Then
                .CodFornecedor = CStr(CodFornecedor.Tag)
                Funções.CarregarFornecedor(RegFornecedor)
            End If
            ' The Tag is rewritten from the record, so after loading it matches the code Funções
            ' actually loaded.
            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
        End With
    End Sub
    ' Criar as funções 'CarregarLote'
    Public Sub CarregarLote()
        With RegLote
            ' An empty or changed value in any of warehouse, article or lot forces a reload, so
            ' all three Tags must be set before this call.
            If String.IsNullOrEmpty(.CodArmazem) OrElse .CodArmazem <> CodArmazem.Tag OrElse
                String.IsNullOrEmpty(.CodArtigo) OrElse .CodArtigo <> CodArtigo.Tag OrElse
                String.IsNullOrEmpty(.CodLote) OrElse .CodLote <> CodLote.Tag Then
                .CodArmazem = CStr(CodArmazem.Tag)
                .CodArtigo = CStr(CodArtigo.Tag)
                .CodLote = CStr(CodLote.Tag)
                Funções.CarregarLote(RegLote)
            End If
            CodLote.Tag = .CodLote
            ' The text shows the lot code itself, not a description.
            CodLote.Text = .CodLote
        End With
    End Sub
    ' Criar a função 'CarregarObjecto'
    Public Sub CarregarObjecto()
        With RegObjecto
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodObjecto.Tag Then
                .CodObjecto = CStr(CodObjecto.Tag)
                ' For a cost-centre login with a code, the lookup is restricted with "I" and that
                ' code; for a client login, "E" is used; otherwise the lookup goes by user.
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                Else
                    If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                        Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                    Else
                        Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
                    End If
                End If
            End If
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            ' Verificar o estado do Objecto
            If .Activo Then
                ' Active objects use the normal text colour, and inactive ones are shown in gray.
                CodObjecto.ForeColor = SystemColors.WindowText
            Else
                CodObjecto.ForeColor = Color.Gray
            End If
            ' Verificar o Estado da Entidade
            If .TipoEntidade = "I" Then
                ' VerificarEntidade runs only when the entity kind actually switches, while the
                ' cost-centre or client code is reloaded every time.
                If CenCusto.Tag <> "CenCusto" Then
                    CenCusto.Tag = "CenCusto" : VerificarEntidade()
                End If
                CodCenCusto.Tag = .CodCenCusto : CarregarCentroCusto()
            ElseIf .TipoEntidade = "E" Then
                If CenCusto.Tag <> "Cliente" Then
                    CenCusto.Tag = "Cliente" : VerificarEntidade()
                End If
                CodCenCusto.Tag = .CodCliente : CarregarCliente()
            End If
            ' CodSistema is copied from the record on every call, even when no reload happened.
            CodSistema = .CodSistema
        End With
        ' Verificar os Botões
        If Alterar Then VerificarBotoes()
    End Sub
    ' Criar as funções 'CarregarOT'
    Public Sub CarregarOT()
        With RegOT1
            ' This uses the same cache rule and login-entity filter as CarregarObjecto.
            If String.IsNullOrEmpty(.CodOT) OrElse .CodOT <> CodOT.Tag Then
                .CodOT = CStr(CodOT.Tag)
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarOT(RegOT1, "I", Principal.LoginEntidade.CodeText)
                Else
                    If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                        Funções.CarregarOT(RegOT1, "E", Principal.LoginEntidade.CodeText)
                    Else
                        Funções.CarregarOT(RegOT1, Principal.Utilizador)
                    End If
                End If
            End If
            CodOT.Tag = .CodOT
            CodOT.Text = .Texto.ToUpper
            ' Verificar o estado da Ordem de Trabalho
            Select Case .EstadoOT
                ' Known state codes map to localized texts, and any other value, including empty,
                ' clears the state label.
                Case "PR" : EstadoOT.Text = Funções.LoadString("F0417")
                Case "EM" : EstadoOT.Text = Funções.LoadString("F0418")
                Case "TM" : EstadoOT.Text = Funções.LoadString("F0419")
                Case "HI" : EstadoOT.Text = Funções.LoadString("F2943")
                Case "NR" : EstadoOT.Text = Funções.LoadString("F2349")
                Case Else : EstadoOT.Text = ""
            End Select
            ' Verificar o Centro de Custo
            If .CodOT <> "" Then
                ' Carregar o Objecto
                CodObjecto.Tag = .CodObjecto : CarregarObjecto()
                ' Carregar a Entidade
                If .TipoEntidade = "I" Then
                    ' The CarregarObjecto call just before this may already have set the entity
                    ' from the object; the work order's entity applied here takes its place. This
                    ' block runs only when a work-order code is present.
                    If CenCusto.Tag <> "CenCusto" Then
                        CenCusto.Tag = "CenCusto" : VerificarEntidade()
                    End If
                    CodCenCusto.Tag = .CodCenCusto : CarregarCentroCusto()
                ElseIf .TipoEntidade = "E" Then
                    If CenCusto.Tag <> "Cliente" Then
                        CenCusto.Tag = "Cliente" : VerificarEntidade()
                    End If
                    ' CodSistema is then overwritten with the work order's system, replacing the
                    ' value CarregarObjecto copied from the object.
                    CodCenCusto.Tag = .CodCliente : CarregarCliente()
                End If
                ' Guardar o Sistema
                CodSistema = .CodSistema
            End If
        End With
        ' Verificar os Botões
        If Alterar Then VerificarBotoes()
    End Sub
End Class
