Partial Public Class RegEncArtRec
    Inherits System.Windows.Forms.Form

    ' Variáveis para funções da ObsaRen

    ' Parâmetros do Movimento

    ' Variáveis Públicas
    ' Variáveis Privadas

    ' Variáveis novas

    ' Controlos

    ' Funções públicas 
    Public Function IncluirRegEntradas() As Boolean

        ' Parâmetros para gravar o movimento
        Dim Parâmetro(26) As ObsaRen.Functions.Param

        ' Testar se os dados do movimento são válidos
        If ValidarDados() Then

            ' Verificar documento de custo
            VerificarDocumentoCusto()

            ' Caso um novo movimento - ainda não existe - verificar se licenciamento permite registar o documento de custo
            If CodIntEntrada = -1 Then

                ' Verificar se licenciamento MATS permite inserir artigos
                If Licenciamento.VerificarMATS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then

                    ' Inserir documento da entrada
                    IncluirDocEntrada()

                    ' Desactivar alterações à descrição do documento de custo
                    DscDocCusto.Enabled = False

                Else
                    ' Returns before anything is written, although VerificarDocumentoCusto has
                    ' already run.
                    Return False

                End If

            End If

            ' Apagar todos os artigos de uma entrada cujo gestão de lotes não permite múltiplos artigos
            ApagarArtigosEntrada()

            ' Calcular o item da entrada
            CalcularItemEntrada()

            ' Calcular código de movimento
            CodIntMovimento = Funções.CalcularCódigoMovimento()

            ' Inserir movimento de custo de aquisição
            'Ultimo Movimento de Custo de Aquisição
            Parâmetro(0).Campo = "UltMovMto"
            Parâmetro(0).Tipo = DbType.Double
            ' The same value becomes the list item tag and the lot movement key below.
            Parâmetro(0).Valor = CodIntMovimento
            'Código para identificação do movimento
            Parâmetro(1).Campo = "CodMovMto"
            Parâmetro(1).Tipo = DbType.String
            Parâmetro(1).Valor = "E"
            'Data do movimento de custo de aquisição
            Parâmetro(2).Campo = "DatMovMto"
            Parâmetro(2).Tipo = DbType.DateTime
            ' Date and time are joined as text. The value is a string even though the type is
            ' DateTime, so parsing follows the current culture.
            Parâmetro(2).Valor = Data.DateValue & " " & Hora.Text
            'Última entrada
            Parâmetro(3).Campo = "UltEntrda"
            Parâmetro(3).Tipo = DbType.Double
            Parâmetro(3).Valor = CodIntEntrada
            'Código do armazém
            Parâmetro(4).Campo = "CodArmaze"
            Parâmetro(4).Tipo = DbType.String
            Parâmetro(4).Valor = CodArmazem.Tag
            'Item do movimento de custo de aquisição
            Parâmetro(5).Campo = "ItmMovMto"
            Parâmetro(5).Tipo = DbType.Double
            ' Set by CalcularItemEntrada, which runs after ApagarArtigosEntrada, so the item
            ' number reflects any lines just removed.
            Parâmetro(5).Valor = CodItemMovimento
            'Código do artigo
            Parâmetro(6).Campo = "CodArtigo"
            Parâmetro(6).Tipo = DbType.String
            Parâmetro(6).Valor = CodArtigo.Tag
            'Código do lote
            Parâmetro(7).Campo = "CodLotArt"
            Parâmetro(7).Tipo = DbType.String
            Parâmetro(7).Valor = CodLote.Tag
            'Referência do artigo do fornecedor
            Parâmetro(8).Campo = "CodArtFcd"
            Parâmetro(8).Tipo = DbType.String
            Parâmetro(8).Valor = CodArtigoFornecedor.Text
            'Quantidade do artigo
            Parâmetro(9).Campo = "QtdMovMto"
            Parâmetro(9).Tipo = DbType.Double
            ' Quantity is taken from Tag, not Text.
            Parâmetro(9).Valor = Quantidade.Tag
            'Valor unitário do artigo
            Parâmetro(10).Campo = "CstMovMto"
            Parâmetro(10).Tipo = DbType.Double
            ' The warehouse exchange rate applies only when the warehouse has its own currency
            ' code; otherwise the rate is 1. Example: unit cost 10 at rate 1.1 is stored as 11.
            Parâmetro(10).Valor = CstUnitario * If(RegArmazem.CodMoeda <> "", RegArmazem.VlrMoeda, 1)
            'Valor total do artigo
            Parâmetro(11).Campo = "ValMovMto"
            Parâmetro(11).Tipo = DbType.Double
            ' Line value uses the same rate rule. Example: quantity 5 × cost 10 × rate 1 = 50.
            Parâmetro(11).Valor = CDbl(Quantidade.Tag) * CstUnitario * If(RegArmazem.CodMoeda <> "", RegArmazem.VlrMoeda, 1)
            ' IVA
            Parâmetro(12).Campo = "CodTaxIva"
            Parâmetro(12).Tipo = DbType.Double
            ' The rate text is stored as the VAT code and is also parsed with CDbl below, so it
            ' must be numeric.
            Parâmetro(12).Valor = TXIVA.Text
            ' Valor com IVA
            Parâmetro(13).Campo = "ValIvaMov"
            Parâmetro(13).Tipo = DbType.Double
            ' Gross value with VAT, converted like the line value. Example: 5 × 10 × (1 + 23 /
            ' 100) × 1 = 61.5.
            Parâmetro(13).Valor = CDbl(Quantidade.Tag) * CstUnitario * (1 + CDbl(TXIVA.Text) / 100) * If(RegArmazem.CodMoeda <> "", RegArmazem.VlrMoeda, 1)
            ' Valor IVA
            Parâmetro(14).Campo = "ValVliMov"
            Parâmetro(14).Tipo = DbType.Double
            ' VAT amount alone, so it equals ValIvaMov minus ValMovMto. Example: 5 × 10 × 0.23 =
            ' 11.5.
            Parâmetro(14).Valor = CDbl(Quantidade.Tag) * CstUnitario * (CDbl(TXIVA.Text) / 100) * If(RegArmazem.CodMoeda <> "", RegArmazem.VlrMoeda, 1)
            'Definição da entidade responsável pelo movimento de custo
            Parâmetro(15).Campo = "FlgTipEnt"
            Parâmetro(15).Tipo = DbType.String
            ' Only the "Cliente" tag yields "E"; the cost-centre tag and any other tag both yield
            ' "I".
            If CenCusto.Tag = "CenCusto" Then
                Parâmetro(15).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                Parâmetro(15).Valor = "E"
            Else
                Parâmetro(15).Valor = "I"
            End If
            'Centro de custo responsável pelo movimento de custos
            Parâmetro(16).Campo = "CodCenCst"
            Parâmetro(16).Tipo = DbType.String
            ' Only one of CodCenCst and CodCliNte holds a code; the other is written as an empty
            ' string.
            Parâmetro(16).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
            'Cliente responsável pelo movimento de custos
            Parâmetro(17).Campo = "CodCliNte"
            Parâmetro(17).Tipo = DbType.String
            Parâmetro(17).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            'Rubrica do movimento de custos
            Parâmetro(18).Campo = "CodConta_"
            Parâmetro(18).Tipo = DbType.String
            Parâmetro(18).Valor = CodRubrica.Tag
            'Observações da entrada
            Parâmetro(19).Campo = "ObsMovMto"
            Parâmetro(19).Tipo = DbType.String
            Parâmetro(19).Valor = Observacoes.Text
            'Ultimo Requisição de compra ou Encomenda de venda
            Parâmetro(20).Campo = "UltRqcEnc"
            Parâmetro(20).Tipo = DbType.Double
            Parâmetro(20).Valor = CodIntEncomenda
            'Actualizar campo se a linha foi Recebido ou Consumido
            Parâmetro(21).Campo = "FlgCnsLid"
            Parâmetro(21).Tipo = DbType.Boolean
            ' Every line saved here is marked as received.
            Parâmetro(21).Valor = True
            'Inserir item da requisição de compra ou encomenda de venda na linha de Entradas
            Parâmetro(22).Campo = "ItmEncArt"
            Parâmetro(22).Tipo = DbType.Double
            Parâmetro(22).Valor = EncItmArtigo
            'Inserir codigo de moeda
            Parâmetro(23).Campo = "CodMoeda_"
            Parâmetro(23).Tipo = DbType.String
            ' The warehouse currency takes precedence over the form currency. This must match the
            ' rate rule used for CstMovMto and ValMovMto, or stored amounts and currency disagree.
            Parâmetro(23).Valor = If(RegArmazem.CodMoeda <> "", RegArmazem.CodMoeda, RegMoeda.CodMoeda)
            'Inserir valor da moeda
            Parâmetro(24).Campo = "VlrMoeda_"
            Parâmetro(24).Tipo = DbType.Double
            ' The rate falls back to RegMoeda.Valor here, while the amounts above fall back to 1.
            Parâmetro(24).Valor = If(RegArmazem.CodMoeda <> "", RegArmazem.VlrMoeda, RegMoeda.Valor)
            Parâmetro(25).Campo = "CodFunCri"
            Parâmetro(25).Tipo = DbType.String
            Parâmetro(25).Valor = Principal.Utilizador.CodFuncionario
            Parâmetro(26).Campo = "DatCriado"
            Parâmetro(26).Tipo = DbType.DateTime
            ' The creation timestamp comes from the local clock, not the movement date.
            Parâmetro(26).Valor = Now

            ' A failed insert returns False, but the entry document and removals done earlier in
            ' this function stay in place.
            If Funções.BDInserir("Movimentos", Parâmetro) Then

                ' Actualizar artigos pendentes no registo de encomendas
                RegEncomenda.ActualizarArtigoRec(CodIntEncomenda)

                ' Caso a gestão de lotes esteja activo - gravar lotes
                If RegArtigo.Lotes Then
                    ' The lot movement reuses CodIntMovimento, so it must run after that value is
                    ' calculated and after the insert succeeds.
                    Funções.CriarMovimentoLote(CodIntMovimento)
                End If

                ' Verificar se a entrada em causa pode ser primeira entrada relativa à encomenda
                VerificarEntradaEncomenda()

                ' Existe à partida uma entrada de artigos
                If Tag = "IncluirRecArtigo" Then

                    ' Criar novo ListViewItem com o novo documento de entrada
                    Dim ItemListView As New ListViewItem With {.Tag = CodIntMovimento}

                    ' Definir dados do item 
                    'Data
                    ItemListView.Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat)
                    'Descrição do Artigo
                    ItemListView.SubItems.Add(RegArtigo.Texto)
                    'Quantidade
                    ItemListView.SubItems.Add(CDbl(Quantidade.Tag).ToDecimal)
                    'Unidade
                    ItemListView.SubItems.Add(Unidade.Text)
                    'Total
                    ItemListView.SubItems.Add((CDbl(Quantidade.Tag) * CstUnitario * RegMoeda.Valor).ToDecimal)
                    'Armazém
                    ItemListView.SubItems.Add(If(Not String.IsNullOrEmpty(CodArmazem.Tag), CodArmazem.Tag, ""))
                    'Projecto
                    ItemListView.SubItems.Add("")
                    'Rubrica
                    ItemListView.SubItems.Add(If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, ""))
                    ItemListView.ForeColor = Color.Gray
                    ItemListView.ImageIndex = 4

                    ' Adicionar novo item
                    ItemListView = RegEncomenda.LV2.Items.Add(ItemListView)

                    ' Verificar se o item é válido
                    If Not ItemListView Is Nothing Then

                        ' Seleccionar
                        ItemListView.Selected = True
                        ItemListView.Focused = True
                        ItemListView.EnsureVisible()
                    End If

                End If

                ' Actualizar documento de entrada
                ActualizarDocumentoEntrada()

                ' Actualizar variáveis globais relativas ao movimento
                CodIntEntradaBD = CodIntEntrada

                ' Consolidar stocks
                Funções.ConsolidarArtigo(CodArmazem.Tag, CodArtigo.Tag)

                ' Actualizar saldo do artigos
                Main.ActualizarSaldoArtigo(CodArmazem.Tag, CodArtigo.Tag)

                ' Actualizar artigo fornecedor
                Funções.ActualizarArtigoFornecedorArmazem(CodIntEntrada, CodArmazem.Tag)

                ' Carregar TXIVA 
                Funções.CarregarIVAMovimentos(TXIVA)

                ' Alterar estado para modificado
                RegEncomenda.RegAlterado = True

                ' Sucesso
                Return True

            End If

        End If

        ' Insucesso
        Return False

    End Function

    ''' <summary>
    ''' Loads one Cadap record, selected by CodIntCadap, into the form for editing. Alterar stays
    ''' False while the fields are filled and becomes True only at the end.
    ''' </summary>
    Public Sub LerRegCadap()

        ' Declarações
        Dim DBComando As String = String.Empty

        ' Inicializar variáveis
        RegMoeda.CodMoeda = If(Principal.MoedaGlobal <> "", Principal.MoedaGlobal, Propriedades.UnidadeMonetária)
        ' The default rate is 1. It is replaced below when the linked requisition or order has a
        ' fixed currency.
        RegMoeda.Valor = 1
        OPAplDirecta.Checked = True
        Alterar = False

        ' Definição do comando SQL
        DBComando = "SELECT Cadap.CodGastos, Cadap.CodDocCst, Cadap.CodTipMov, Cadap.CodRefere, Cadap.CodForNcd, Cadap.CodArtigo, Cadap.CodArtFcd, Cadap.DatAptReg, Cadap.QtdArtigo, Cadap.CstArtigo, Cadap.CodTaxIva, Cadap.ValIvaReg, Cadap.FlgTipEnt, Cadap.CodOrdClb, Cadap.CodObjeto, Cadap.CodCenCst, Cadap.CodCliNte, Cadap.CodConta_, Cadap.ObsAptReg, Gastos.FlgActivo, Cadap.CodMoeda_, Cadap.VlrMoeda_, ReqEnc.CodMoeda_ AS CodMoedaReqEnc, ReqEnc.VlrMoeda_ As VlrMoedaReqEnc " &
                    "FROM ((Cadap LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) LEFT JOIN ReqEnc ON Cadap.UltRqcEnc = ReqEnc.UltRqcEnc) WHERE Cadap.UltAptReg = " & CStr(CodIntCadap)

        ' Declaração do dataset
        Using DBDataset As DataSet = Funções.BDSelect(DBComando)

            ' Verificar se o DataSet possui dados
            If DBDataset.Tables.Count <> 0 AndAlso DBDataset.Tables(0).Rows.Count <> 0 Then

                ' Guardar o código base do documento
                Try
                    ' Only the first row is used.
                    With DBDataset.Tables(0).Rows(0)

                        ' Variáveis Privadas
                        CodIntDocCustoBD = If(.IsNull("CodGastos"), "", .Item("CodGastos"))
                        ' CodIntDocCustoBD keeps the stored value. CodIntDocCusto starts equal to
                        ' it and may change afterwards.
                        CodIntDocCusto = CodIntDocCustoBD

                        ' Definir código do tipo de documento
                        CodTipoDocumento.Tag = If(.IsNull("CodTipMov"), "", .Item("CodTipMov"))

                        ' Carregar os dados do documento
                        CarregarTipoDocumento()

                        ' Definir a referência externa do documento
                        RefDocumento.Text = If(.IsNull("CodRefere"), "", .Item("CodRefere"))

                        ' Definir código do fornecedor do documento
                        CodFornecedor.Tag = If(.IsNull("CodForNcd"), "", .Item("CodForNcd"))

                        ' Carregar os dados do fornecedor
                        CarregarFornecedor()

                        ' Verificar documento de custos
                        VerificarDocumentoCusto()

                        ' Código do documento de custos
                        CodDocumentoCusto = If(.IsNull("CodDocCst"), "", .Item("CodDocCst"))
                        ' The left join can leave FlgActivo null. In that case the document is not
                        ' treated as archived.
                        DocCustoArquivado = If(Not .IsNull("FlgActivo"), Not CBool(.Item("FlgActivo")), False)

                        ' Se a a moeda da requisição de compra - moeda fixa então é diferente de vazio
                        If Not .IsNull("CodMoedaReqEnc") AndAlso .Item("CodMoedaReqEnc") <> "" Then
                            ' Código da Moeda
                            RegMoeda.CodMoeda = .Item("CodMoedaReqEnc")
                        End If
                        ' Valor da Moeda
                        RegMoeda.Valor = If(Not .IsNull("VlrMoedaReqEnc"), .Item("VlrMoedaReqEnc"), 1)

                        ' Definir Artigo
                        CodArtigo.Tag = If(.IsNull("CodArtigo"), "", .Item("CodArtigo"))

                        ' Carregar Artigo
                        CarregarArtigo()

                        ' Código de artigo do fornecedor
                        CodArtigoFornecedor.Text = If(Not .IsNull("CodArtFcd"), .Item("CodArtFcd"), "")

                        ' Data
                        Data.DateValue = If(Not .IsNull("DatAptReg"), CDate(.Item("DatAptReg")).ToString(Propriedades.DateFormat), "")
                        ' Seconds are dropped. A later save rebuilds the timestamp from the date
                        ' and this HH:mm text.
                        Hora.Text = If(Not .IsNull("DatAptReg"), CDate(.Item("DatAptReg")).ToString("HH:mm"), "")

                        ' Definir Quantidade
                        Quantidade.Tag = If(Not .IsNull("QtdArtigo"), .Item("QtdArtigo"), 0)
                        Quantidade.Text = Quantidade.Tag

                        ' Definir Custo Unitário
                        CstUnitario = If(Not .IsNull("CstArtigo"), .Item("CstArtigo"), 0)
                        ' CstUnitario keeps the stored cost, and only the displayed value is
                        ' converted. Example: 10 × 1.1 shows as "11.000".
                        CustoUnitario.Tag = If(RegMoeda.Valor <> 0, CstUnitario * RegMoeda.Valor, CstUnitario)
                        CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")

                        ' Definir a Taxa de I.V.A.
                        If Not .IsNull("CodTaxIva") Then
                            ' An existing list entry is selected. Otherwise the rate is typed in
                            ' as free text.
                            If TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal) <> -1 Then
                                TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal)
                            Else
                                TXIVA.Text = CDbl(.Item("CodTaxIva")).ToDecimal
                            End If
                        End If

                        ' Definir o valor total
                        CustoTotal.Tag = If(Not .IsNull("ValIvaReg"), .Item("ValIvaReg"), 0)
                        ' The stored total is converted with the same rate as the unit cost.
                        ' Example: 61.5 × 1.1 = 67.65.
                        CustoTotal.Tag = If(RegMoeda.Valor <> 0, CDbl(CustoTotal.Tag) * RegMoeda.Valor, CDbl(CustoTotal.Tag))
                        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal

                        ' Definir a Ordem de Trabalho
                        CodOT.Tag = If(Not .IsNull("CodOrdClb"), .Item("CodOrdClb"), "")

                        ' Carregar dados da OT
                        CarregarOT()

                        ' Verificar se a OT está activa ou histórica
                        RegBloqueado = (RegOT1.EstadoOT = "HI")

                        ' Definir Objecto
                        CodObjecto.Tag = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")

                        ' Carregar dados do objecto
                        CarregarObjecto()

                        ' Definir a entidade responsável
                        If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then

                            ' Definir "Centro de Custo"
                            CenCusto.Tag = "CenCusto"

                            ' Verificar Entidade
                            VerificarEntidade()

                            ' Definir Centro de Custo
                            CodCenCusto.Tag = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")

                            ' Carregar centro de custo
                            CarregarCentroCusto()

                            ' Definir moeda do Centro de Custo
                            If Not .IsNull("CodMoeda_") AndAlso .Item("CodMoeda_") <> "" Then
                                ' The stored currency overrides the one CarregarCentroCusto just
                                ' loaded, so this must follow that call.
                                RegCentroCusto.CodMoeda = .Item("CodMoeda_")
                            End If
                            ' Definir taxa de câmbio da moeda do Centro de Custo
                            If Not .IsNull("VlrMoeda_") Then
                                ' A null stored rate leaves the rate loaded with the cost centre
                                ' unchanged.
                                RegCentroCusto.VlrMoeda = .Item("VlrMoeda_")
                            End If

                        ElseIf Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then

                            ' Definir "Cliente"
                            CenCusto.Tag = "Cliente"

                            ' Verificar Entidade
                            VerificarEntidade()

                            ' Definir Cliente
                            CodCenCusto.Tag = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")

                            ' Carregar dados do cliente
                            CarregarCliente()

                            ' Definir moeda do Cliente
                            If Not .IsNull("CodMoeda_") AndAlso .Item("CodMoeda_") <> "" Then
                                ' The stored currency overrides the one CarregarCliente just
                                ' loaded, so this must follow that call.
                                RegCliente.CodMoeda = .Item("CodMoeda_")
                            End If
                            ' Definir taxa de câmbio da moeda do Cliente
                            If Not .IsNull("VlrMoeda_") Then
                                ' A null stored rate leaves the rate loaded with the client
                                ' unchanged.
                                RegCliente.VlrMoeda = .Item("VlrMoeda_")
                            End If

                        Else

                            ' Definir "Centro de Custo"
                            CenCusto.Tag = "CenCusto"

                            ' Verificar Entidade
                            VerificarEntidade()

                            ' Definir Centro de Custo
                            CodCenCusto.Tag = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")

                            ' Carregar centro de custo
                            CarregarCentroCusto()

                            ' Definir moeda do Centro de Custo
                            If Not .IsNull("CodMoeda_") AndAlso .Item("CodMoeda_") <> "" Then
                                ' Same override as the cost-centre branch above. Records with no
                                ' or unknown FlgTipEnt are loaded as cost-centre records.
                                RegCentroCusto.CodMoeda = .Item("CodMoeda_")
                            End If
                            ' Definir taxa de câmbio da moeda do Centro de Custo
                            If Not .IsNull("VlrMoeda_") Then
                                RegCentroCusto.VlrMoeda = .Item("VlrMoeda_")
                            End If

                        End If

                        ' Definir Rubrica
                        CodRubrica.Tag = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "")

                        ' Carregar dados da rubrica
                        CarregarRubrica()
                        Observacoes.Text = If(Not .IsNull("ObsAptReg"), .Item("ObsAptReg"), "")

                    End With

                Catch ex As Exception

                    ' Erro do sistema 
                    With New ObsaRen.Erro
                        ' Fields filled before the exception keep their values; only the message
                        ' is shown.
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With

                End Try
            End If

            ' Limpar dataset
            DBDataset.Clear()

        End Using

        ' Supplier and article cannot be changed on an existing record.
        Fornecedor.Enabled = False
        CodFornecedor.Enabled = False
        Artigo.Enabled = False
        CodArtigo.Enabled = False

        Data.Enabled = True
        Hora.Enabled = True
        Quantidade.Enabled = True
        ' Unit and total cost are editable only when EncomendaAlterarCusto is set.
        CustoUnitario.Enabled = EncomendaAlterarCusto
        ' The label shows the currency after any requisition override above.
        LBMoedaUnitario.Text = RegMoeda.CodMoeda
        CustoTotal.Enabled = EncomendaAlterarCusto
        LBMoedaTotal.Text = RegMoeda.CodMoeda

        ' Configuração dos botões
        VerificarBotoes()
        ' Set last, so the record counts as open for change only once loading and button setup are
        ' done.
        Alterar = True

    End Sub

End Class
