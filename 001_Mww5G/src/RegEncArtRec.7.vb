' Saves the edited cost-application record in table Cadap from the article-receipt form, and
' returns whether the save went through. It validates the form, makes sure a cost document is
' linked when the cost type needs one, then fills 34 column/value pairs. Each amount is stored
' twice: once divided by the register's exchange rate, and once multiplied by the cost centre's or
' client's rate. The row is updated by its UltAptReg key. Only after that update succeeds does it
' refresh the selected line on the order form, cost document, VAT list, applied articles and
' supplier data, and queue management indicators for a background worker.
Partial Public Class RegEncArtRec
    Inherits System.Windows.Forms.Form

#Region "Gerir Cadap"

    ''' <summary>
    ''' Returns True only when validation passes, any needed cost document exists, and the database
    ''' update succeeds. Every other path returns False.
    ''' </summary>
    Public Function GravarRegCadap() As Boolean
        ' Bound 33 gives 34 slots (0 to 33), one per column, so adding a column means raising this
        ' bound.
        Dim ZDados(33) As ObsaRen.Functions.Param
        Dim ZTextoProc As String = String.Empty

        If Me.ValidarDados = True Then

            ' Runs before the CodIntDocCusto test below, which reads whatever state this call
            ' leaves.
            Call VerificarDocumentoCusto()

            ' When the cost type needs a cost document and none is linked, one is created only if
            ' both the licence check and access to "CST001" pass. Otherwise the save stops with
            ' False before anything is written.
            If Me.Propriedades.TipoCusto = True AndAlso Me.CodIntDocCusto = "" Then
                If Me.Licenciamento.VerificarCORC(Principal.Utilizador, True) = True AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                    Call IncluirDocCusto()
                    ' If creating the document still leaves no code, the save is abandoned before
                    ' the update.
                    If Me.CodIntDocCusto = "" Then Return False
                    DscDocCusto.Enabled = False
                Else
                    Return False
                End If

            End If

            ZDados(0).Campo = "CodTipReg"
            ZDados(0).Tipo = DbType.String
            ZDados(0).Valor = "M"
            ZDados(1).Campo = "CodGastos"
            ZDados(1).Tipo = DbType.String
            ZDados(1).Valor = Me.CodIntDocCusto
            ZDados(2).Campo = "CodDocCst"
            ZDados(2).Tipo = DbType.String
            ZDados(2).Valor = Me.CodDocumentoCusto

            ZDados(3).Campo = "CodTipMov"
            ZDados(3).Tipo = DbType.String
            ZDados(3).Valor = Me.CodTipoDocumento.Tag
            ZDados(4).Campo = "CodRefere"
            ZDados(4).Tipo = DbType.String
            ZDados(4).Valor = Me.RefDocumento.Text
            ZDados(5).Campo = "CodForNcd"
            ZDados(5).Tipo = DbType.String
            ZDados(5).Valor = Me.CodFornecedor.Tag
            ZDados(6).Campo = "FlgArmaze"
            ZDados(6).Tipo = DbType.Boolean
            ZDados(6).Valor = False
            ZDados(7).Campo = "DatAptReg"
            ZDados(7).Tipo = DbType.DateTime
            ' Date and time are joined as text with a space, so the value must parse as a DateTime
            ' when written.
            ZDados(7).Valor = String.Concat(Me.Data.DateValue, " ", Me.Hora.Text)

            ZDados(8).Campo = "CodArtigo"
            ZDados(8).Tipo = DbType.String
            ZDados(8).Valor = Me.CodArtigo.Tag
            ZDados(9).Campo = "CodArtFcd"
            ZDados(9).Tipo = DbType.String
            ZDados(9).Valor = Me.CodArtigoFornecedor.Text

            ZDados(10).Campo = "QtdArtigo"
            ZDados(10).Tipo = DbType.Double
            ZDados(10).Valor = Me.Quantidade.Tag
            ZDados(11).Campo = "CstArtigo"
            ZDados(11).Tipo = DbType.Double
            ' Unit cost is divided by the register's rate, and a zero rate keeps the raw cost to
            ' avoid dividing by zero. Example: cost 100 at rate 2 stores 50.
            ZDados(11).Valor = If(Me.RegMoeda.Valor <> 0,
                                    CDbl(Me.CustoUnitario.Tag) / Me.RegMoeda.Valor,
                                    Me.CustoUnitario.Tag)
            ZDados(12).Campo = "CstArtigoLoc"
            ZDados(12).Tipo = DbType.Double
            ' The local cost multiplies the raw unit cost by the cost centre's or client's rate,
            ' chosen by CenCusto.Tag, but only if that entity has a currency code. Otherwise the
            ' cost is stored unchanged. Example: cost 100 with rate 1.1 gives 110.
            If Me.CenCusto.Tag = "CenCusto" And Me.RegCentroCusto.CodMoeda <> "" Then
                ZDados(12).Valor = CDbl(Me.CustoUnitario.Tag) * Me.RegCentroCusto.VlrMoeda
            ElseIf Me.CenCusto.Tag = "Cliente" And Me.RegCliente.CodMoeda <> "" Then
                ZDados(12).Valor = CDbl(Me.CustoUnitario.Tag) * Me.RegCliente.VlrMoeda
            Else
                ZDados(12).Valor = CDbl(Me.CustoUnitario.Tag)
            End If
            ZDados(13).Campo = "ValAptReg"
            ZDados(13).Tipo = DbType.Double
            ' Line total in register currency: quantity times converted unit cost. Example:
            ' quantity 3, cost 100, rate 2 gives 150.
            ZDados(13).Valor = CDbl(Me.Quantidade.Tag) * If(Me.RegMoeda.Valor <> 0,
                                    CDbl(Me.CustoUnitario.Tag) / Me.RegMoeda.Valor,
                                    Me.CustoUnitario.Tag)
            ZDados(14).Campo = "ValAptRegLoc"
            ZDados(14).Tipo = DbType.Double
            If Me.CenCusto.Tag = "CenCusto" And Me.RegCentroCusto.CodMoeda <> "" Then
                ZDados(14).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) * Me.RegCentroCusto.VlrMoeda
            ElseIf Me.CenCusto.Tag = "Cliente" And Me.RegCliente.CodMoeda <> "" Then
                ZDados(14).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) * Me.RegCliente.VlrMoeda
            Else
                ZDados(14).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag)
            End If
            ZDados(15).Campo = "CodTaxIva"
            ZDados(15).Tipo = DbType.Double
            ' The rate text from TXIVA goes into a column declared as Double, so it must hold a
            ' number.
            ZDados(15).Valor = Me.TXIVA.Text
            ZDados(16).Campo = "ValIvaReg"
            ZDados(16).Tipo = DbType.Double
            ' This amount includes VAT: converted total times (1 + rate/100). Example: 150 at 23
            ' gives 184.5.
            ZDados(16).Valor = CDbl(Me.Quantidade.Tag) * If(Me.RegMoeda.Valor <> 0,
                                    CDbl(Me.CustoUnitario.Tag) / Me.RegMoeda.Valor,
                                    Me.CustoUnitario.Tag) * (1 + CDbl(Me.TXIVA.Text) / 100)
            ZDados(17).Campo = "ValIvaRegLoc"
            ZDados(17).Tipo = DbType.Double
            If Me.CenCusto.Tag = "CenCusto" And Me.RegCentroCusto.CodMoeda <> "" Then
                ZDados(17).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) * (1 + CDbl(Me.TXIVA.Text) / 100) * Me.RegCentroCusto.VlrMoeda
            ElseIf Me.CenCusto.Tag = "Cliente" And Me.RegCliente.CodMoeda <> "" Then
                ZDados(17).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) * (1 + CDbl(Me.TXIVA.Text) / 100) * Me.RegCliente.VlrMoeda
            Else
                ZDados(17).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) * (1 + CDbl(Me.TXIVA.Text) / 100)
            End If
            ZDados(18).Campo = "ValVliReg"
            ZDados(18).Tipo = DbType.Double
            ' This is the VAT part alone: converted total times rate/100. Example: 150 at 23 gives
            ' 34.5.
            ZDados(18).Valor = CDbl(Me.Quantidade.Tag) * If(Me.RegMoeda.Valor <> 0,
                                    CDbl(Me.CustoUnitario.Tag) / Me.RegMoeda.Valor,
                                    Me.CustoUnitario.Tag) * (CDbl(Me.TXIVA.Text) / 100)
            ZDados(19).Campo = "ValVliRegLoc"
            ZDados(19).Tipo = DbType.Double
            ' Same entity-rate precedence as the local cost above, applied to the VAT part only.
            If Me.CenCusto.Tag = "CenCusto" And Me.RegCentroCusto.CodMoeda <> "" Then
                ZDados(19).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) _
                                    * (CDbl(Me.TXIVA.Text) / 100) * Me.RegCentroCusto.VlrMoeda
            ElseIf Me.CenCusto.Tag = "Cliente" And Me.RegCliente.CodMoeda <> "" Then
                ZDados(19).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) _
                                    * (CDbl(Me.TXIVA.Text) / 100) * Me.RegCliente.VlrMoeda
            Else
                ZDados(19).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) _
                                    * (CDbl(Me.TXIVA.Text) / 100)
            End If

            ZDados(20).Campo = "FlgTipEnt"
            ZDados(20).Tipo = DbType.String
            ' The entity type is "E" only for a client. A cost centre, or any other tag, gives
            ' "I".
            If Me.CenCusto.Tag = "CenCusto" Then
                ZDados(20).Valor = "I"
            ElseIf Me.CenCusto.Tag = "Cliente" Then
                ZDados(20).Valor = "E"
            Else
                ZDados(20).Valor = "I"
            End If
            ZDados(21).Campo = "CodOrdClb"
            ZDados(21).Tipo = DbType.String
            ZDados(21).Valor = Me.CodOT.Tag
            ZDados(22).Campo = "CodObjeto"
            ZDados(22).Tipo = DbType.String
            ZDados(22).Valor = Me.CodObjecto.Tag
            ZDados(23).Campo = "CodSistem"
            ZDados(23).Tipo = DbType.String
            ZDados(23).Valor = Me.CodSistema
            ZDados(24).Campo = "CodCenCst"
            ZDados(24).Tipo = DbType.String
            ' Any tag other than "CenCusto", including an unset one, takes the client's cost
            ' centre.
            ZDados(24).Valor = If(Me.CenCusto.Tag = "CenCusto", Me.RegCentroCusto.CodCenCusto, Me.RegCliente.CodCenCst)
            ZDados(25).Campo = "CodCliNte"
            ZDados(25).Tipo = DbType.String
            ' The client code is filled only for a client entry and is an empty string otherwise.
            ZDados(25).Valor = If(Me.CenCusto.Tag = "Cliente", Me.RegCliente.CodCliente, "")
            ZDados(26).Campo = "CodConta_"
            ZDados(26).Tipo = DbType.String
            ZDados(26).Valor = Me.CodRubrica.Tag
            ZDados(27).Campo = "ObsAptReg"
            ZDados(27).Tipo = DbType.String
            ZDados(27).Valor = Me.Observacoes.Text
            ZDados(28).Campo = "UltRqcEnc"
            ZDados(28).Tipo = DbType.Double
            ZDados(28).Valor = Me.CodIntEncomenda
            ZDados(29).Campo = "ItmEncArt"
            ZDados(29).Tipo = DbType.Double
            ZDados(29).Valor = Me.EncItmArtigo
            ZDados(30).Campo = "CodMoeda_"
            ZDados(30).Tipo = DbType.String
            ' The stored currency code and rate follow the same precedence as the local amounts.
            ' They fall back to the register's own currency when the chosen entity has no currency
            ' code.
            If Me.CenCusto.Tag = "CenCusto" And Me.RegCentroCusto.CodMoeda <> "" Then
                ZDados(30).Valor = Me.RegCentroCusto.CodMoeda
            ElseIf Me.CenCusto.Tag = "Cliente" And Me.RegCliente.CodMoeda <> "" Then
                ZDados(30).Valor = Me.RegCliente.CodMoeda
            Else
                ZDados(30).Valor = Me.RegMoeda.CodMoeda
            End If
            ZDados(31).Campo = "VlrMoeda_"
            ZDados(31).Tipo = DbType.Double
            If Me.CenCusto.Tag = "CenCusto" And Me.RegCentroCusto.CodMoeda <> "" Then
                ZDados(31).Valor = Me.RegCentroCusto.VlrMoeda
            ElseIf Me.CenCusto.Tag = "Cliente" And Me.RegCliente.CodMoeda <> "" Then
                ZDados(31).Valor = Me.RegCliente.VlrMoeda
            Else
                ZDados(31).Valor = Me.RegMoeda.Valor
            End If

            ZDados(32).Campo = "CodUpdFun"
            ZDados(32).Tipo = DbType.String
            ZDados(32).Valor = Principal.Utilizador.CodFuncionario
            ZDados(33).Campo = "DatUpdFun"
            ZDados(33).Tipo = DbType.DateTime
            ZDados(33).Valor = Now

            ' The row key is built into the condition by concatenating CodIntCadap. Every
            ' follow-up step below runs only if this update reports success.
            If Funções.BDActualizar("Cadap", ZDados, "UltAptReg = " & CodIntCadap) = True Then

                ' Both follow-ups are given the saved row's key, so they work on the values just
                ' written.
                ActualizarValorItemCusto(CodIntCadap)
                Funções.ActualizarArtigoUltimaCompra(CodIntCadap)

                ' Only when the form was opened with tag "AbrirRecArtigo" is the order form's
                ' selected list line rewritten. SelectedItems(0) throws if no line is selected.
                If Me.Tag = "AbrirRecArtigo" Then
                    With RegEncomenda.LV2.SelectedItems(0)
                        .Text = CDate(String.Concat(Me.Data.DateValue, " ", Me.Hora.Text)).ToString(Me.Propriedades.DateFormat)
                        .SubItems(1).Text = Me.RegArtigo.Texto
                        .SubItems(2).Text = CDbl(Me.Quantidade.Tag).ToDecimal()
                        .SubItems(3).Text = Me.Unidade.Text
                        ' The shown total uses the raw unit cost, not the rate-divided value saved
                        ' in ValAptReg.
                        .SubItems(4).Text = (CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag)).ToDecimal()
                        .SubItems(5).Text = ""
                        ZTextoProc = ""
                        ' The description joins the OT, object and cost centre or client texts,
                        ' with " / " only between non-empty parts. Example: OT and cost centre
                        ' alone give "OT / CC".
                        If Not Me.CodOT.Tag Is Nothing Then ZTextoProc = Me.RegOT1.Texto
                        If Not Me.CodObjecto.Tag Is Nothing Then ZTextoProc &= If(ZTextoProc <> "", " / ", "") & Me.RegObjecto.Texto
                        If Me.CenCusto.Tag = "CenCusto" Then
                            If Not Me.CodCenCusto.Tag Is Nothing Then ZTextoProc &= If(ZTextoProc <> "", " / ", "") & Me.RegCentroCusto.Texto
                        ElseIf Me.CenCusto.Tag = "Cliente" Then
                            ' The client branch also tests CodCenCusto.Tag, not a client-specific
                            ' control.
                            If Not Me.CodCenCusto.Tag Is Nothing Then ZTextoProc &= If(ZTextoProc <> "", " / ", "") & Me.RegCliente.Texto
                        End If
                        .SubItems(6).Text = ZTextoProc
                        .SubItems(7).Text = If(Not String.IsNullOrEmpty(CType(Me.CodRubrica.Tag, String)), Me.CodRubrica.Tag, "")
                        .ForeColor = SystemColors.WindowText
                        .ImageIndex = 3
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With

                End If

                ' The cost document is refreshed when the cost type is active, or when a document
                ' is linked even without it.
                If Me.Propriedades.TipoCusto = True Or Me.CodIntDocCusto <> "" Then
                    Call ActualizarDocumentoCusto()
                End If

                ' Records the cost document code now stored in the database.
                Me.CodIntDocCustoBD = Me.CodIntDocCusto
                Funções.CarregarIVACadap(Me.TXIVA)
                ' Se o registo utilizar aplicação por objecto
                If Me.RegArtigo.AplObjectos = True Then Call ActualizarArtigosAplicados()
                ' Verificar se cria esta aplicação num documento de Encomenda a Fornecedor
                Call VerificarDocumentoCustoEncomenda()
                ' Adicionar indicadores de Gestão 
                Dim ZTrataIndCustos As New ObsaRen.InputIndicador
                ' The indicator entry carries the year of the record date plus the object, system
                ' and entity. It uses the same I/E rule as FlgTipEnt, with the cost centre as the
                ' fallback entity.
                ZTrataIndCustos.Ano = CDate(Me.Data.DateValue).Year
                ZTrataIndCustos.CodObjeto = Me.CodObjecto.Tag
                ZTrataIndCustos.CodSistema = Me.CodSistema
                If Me.CenCusto.Tag = "CenCusto" Then
                    ZTrataIndCustos.FlgTipEntidade = "I"
                    ZTrataIndCustos.CodEntidade = Me.RegCentroCusto.CodCenCusto
                ElseIf Me.CenCusto.Tag = "Cliente" Then
                    ZTrataIndCustos.FlgTipEntidade = "E"
                    ZTrataIndCustos.CodEntidade = Me.RegCliente.CodCliente
                Else
                    ZTrataIndCustos.FlgTipEntidade = "I"
                    ZTrataIndCustos.CodEntidade = Me.RegCentroCusto.CodCenCusto
                End If
                ' The entry is added to a shared list that stays in place whether or not the
                ' worker is running.
                Principal.FAguardarIndicadores.InputIndCustos.Add(ZTrataIndCustos)

                ' The worker is started only when idle, because RunWorkerAsync on a busy
                ' BackgroundWorker throws InvalidOperationException.
                If Principal.FAguardarIndicadores.BWIndCustos.IsBusy = False Then
                    Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                End If

                Call Funções.ActualizarArtigoFornecedorMestreArtigos(Me.CodIntCadap)

                ' Flags the order form as changed after a successful save.
                RegEncomenda.RegAlterado = True

                Return True

            End If

        End If

        ' Reached when validation fails or the database update does not succeed.
        Return False

    End Function

#End Region

End Class
