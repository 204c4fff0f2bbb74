Partial Public Class RegArt
    Inherits System.Windows.Forms.Form

#Region " Procedimentos Registos "

    Public Function IncluirDocItemCusto() As Boolean

        ' The function stays False when validation fails or when the insert into Cadap fails.
        IncluirDocItemCusto = False
        ' Indices 0 to 29 give 30 parameters; a new field needs the array bound raised.
        Dim OrdPar(29) As ObsaRen.Functions.Param

        If ValidarDados() Then

            ' CodReg is taken before the insert and reused as UltAptReg, as the rollback key, in
            ' the list tag "M" & CodReg and in ArtigosNovos, so all of them refer to the same
            ' record.
            CodReg = Funções.CalcularCódigoRegisto

            ' Define o CodGastos 
            OrdPar(0).Campo = "CodGastos"
            OrdPar(0).Tipo = DbType.String
            OrdPar(0).Valor = CodIntDocCusto
            ' Define o Tipo de Registo do item a incluir como 'Aplicação de Item" 
            OrdPar(1).Campo = "CodTipReg"
            OrdPar(1).Tipo = DbType.String
            ' "M" is also the prefix of the list item tag built after the insert.
            OrdPar(1).Valor = "M"
            ' Define o Flag saída de armazem
            OrdPar(2).Campo = "FlgArmaze"
            OrdPar(2).Tipo = DbType.Boolean
            OrdPar(2).Valor = OPSaidaArmazem.Checked
            ' Define o cabeçalho de registo 
            OrdPar(3).Campo = "DatAptReg"
            OrdPar(3).Tipo = DbType.DateTime
            ' The date and the time text are joined into one string, so the value only becomes a
            ' DateTime when the string is parsed under the current culture.
            OrdPar(3).Valor = Data.DateValue & " " & Hora.Text
            ' Define o código do Artigo
            OrdPar(4).Campo = "ItmEncArt"
            OrdPar(4).Tipo = DbType.Double
            OrdPar(4).Valor = ItemArtigo
            OrdPar(5).Campo = "CodArtigo"
            OrdPar(5).Tipo = DbType.String
            OrdPar(5).Valor = CodArtigo.Tag
            ' Define a Quantidade
            OrdPar(6).Campo = "QtdArtigo"
            OrdPar(6).Tipo = DbType.Double
            OrdPar(6).Valor = Quantidade.Tag
            ' Define a Custo Unitario 
            OrdPar(7).Campo = "CstArtigo" ' Valor Global unitário
            OrdPar(7).Tipo = DbType.Double
            OrdPar(7).Valor = ConverterMoedaGlobal(CustoUnitario.Tag, RegMoeda)
            OrdPar(8).Campo = "CstArtigoLoc" ' Valor Local unitário
            OrdPar(8).Tipo = DbType.Double
            OrdPar(8).Valor = ConverterMoedaLocal(CustoUnitario.Tag, RegMoeda)
            ' Define o Custo
            OrdPar(9).Campo = "ValAptReg" ' Valor Global
            OrdPar(9).Tipo = DbType.Double
            ' Line cost is quantity times unit cost before conversion, e.g. 4 × 12.5 = 50 in the
            ' document currency.
            OrdPar(9).Valor = ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda)
            OrdPar(10).Campo = "ValAptRegLoc" ' Valor Local
            OrdPar(10).Tipo = DbType.Double
            OrdPar(10).Valor = ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda)
            ' Define a Taxa de Iva 
            OrdPar(11).Campo = "CodTaxIva"
            OrdPar(11).Tipo = DbType.Double
            OrdPar(11).Valor = TXIVA.Text
            ' Define o Valor total do Iva
            OrdPar(12).Campo = "ValIvaReg" ' Valor Global do Iva
            OrdPar(12).Tipo = DbType.Double
            OrdPar(12).Valor = ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda)
            OrdPar(13).Campo = "ValIvaRegLoc" ' Valor Local do Iva
            OrdPar(13).Tipo = DbType.Double
            OrdPar(13).Valor = ConverterMoedaLocal(CustoTotal.Tag, RegMoeda)
            ' Define o Valor total linha do Iva
            OrdPar(14).Campo = "ValVliReg" ' Valor Global total linha do Iva
            OrdPar(14).Tipo = DbType.Double
            ' VAT on the line is quantity × unit cost × rate / 100, e.g. 4 × 12.5 × 23 / 100 =
            ' 11.5. TXIVA.Text is turned into a number implicitly, so non-numeric text raises an
            ' InvalidCastException.
            OrdPar(14).Valor = ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (TXIVA.Text / 100), RegMoeda)
            OrdPar(15).Campo = "ValVliRegLoc" ' Valor Local total linha do Iva
            OrdPar(15).Tipo = DbType.Double
            OrdPar(15).Valor = ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (TXIVA.Text / 100), RegMoeda)
            ' Define o Flag Tipo Entidade 
            OrdPar(16).Campo = "FlgTipEnt"
            OrdPar(16).Tipo = DbType.String
            ' Only the "Cliente" tag marks an external entity; every other tag value gives "I".
            OrdPar(16).Valor = If(CenCusto.Tag = "Cliente", "E", "I")
            ' Define o O Codigo da Ordem associada ao Artigo 
            OrdPar(17).Campo = "CodOrdClb"
            OrdPar(17).Tipo = DbType.String
            OrdPar(17).Valor = CodOT.Tag
            ' Define o O Codigo do Objecto associada ao Artigo 
            OrdPar(18).Campo = "CodObjeto"
            OrdPar(18).Tipo = DbType.String
            OrdPar(18).Valor = CodObjecto.Tag
            ' Define o Código Sistema 
            OrdPar(19).Campo = "CodSistem"
            OrdPar(19).Tipo = DbType.String
            OrdPar(19).Valor = CodSistema
            ' Define o Centro de Custo
            OrdPar(20).Campo = "CodCenCst"
            OrdPar(20).Tipo = DbType.String
            ' Any tag other than "CenCusto" takes the cost centre from the client record.
            OrdPar(20).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, RegCliente.CodCenCst)
            ' Define o Cliente
            OrdPar(21).Campo = "CodCliNte"
            OrdPar(21).Tipo = DbType.String
            OrdPar(21).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            ' Define o Código da Rubrica
            OrdPar(22).Campo = "CodConta_"
            OrdPar(22).Tipo = DbType.String
            OrdPar(22).Valor = CodRubrica.Tag
            ' Define As Observações
            OrdPar(23).Campo = "ObsAptReg"
            OrdPar(23).Tipo = DbType.String
            OrdPar(23).Valor = Observacoes.Text
            ' Define o Código Registo 
            OrdPar(24).Campo = "UltAptReg"
            OrdPar(24).Tipo = DbType.Double
            OrdPar(24).Valor = CodReg
            ' Define o Código Registo Encomenda 
            OrdPar(25).Campo = "UltRqcEnc"
            OrdPar(25).Tipo = DbType.Double
            OrdPar(25).Valor = CodIntEncomenda
            ' Define a Moeda  
            OrdPar(26).Campo = "CodMoeda_"
            OrdPar(26).Tipo = DbType.String
            OrdPar(26).Valor = RegMoeda.CodMoeda
            ' Define o Valor da Moeda 
            OrdPar(27).Campo = "VlrMoeda_"
            OrdPar(27).Tipo = DbType.Double
            OrdPar(27).Valor = RegMoeda.Valor
            ' Regista o Código do Funcionário
            OrdPar(28).Campo = "CodRegFun"
            OrdPar(28).Tipo = DbType.String
            OrdPar(28).Valor = Utilizador.CodFuncionario
            ' Regista a data do registo
            OrdPar(29).Campo = "DatRegFun"
            OrdPar(29).Tipo = DbType.DateTime
            OrdPar(29).Valor = Now

            If Funções.BDInserir("Cadap", OrdPar) Then
                ' Regista uma Saida em Armazem
                If OPSaidaArmazem.Checked Then
                    If Not IncluirSaidaArmazem() Then
                        ' Undoes the Cadap insert when the warehouse issue fails, keyed on
                        ' UltAptReg, so CodReg must identify only this record. Returning here
                        ' skips the document save, the list entry and the order updates.
                        Funções.BDDelete("DELETE FROM Cadap WHERE UltAptReg = " & CodReg)
                        Return False
                    End If
                End If
                ' Grava o documento 
                GravarDocumentos()
                ' Incluir Registo na Lista 
                Dim ItemList As New ListViewItem With {
                    .Tag = "M" & CodReg,
                    .Text = RegArtigo.Texto &
                        If(Unidade.Text <> "", " - " & Unidade.Text, "") & " - " &
                        CDbl(Quantidade.Tag).ToDecimal()}
                ' Custo
                ItemList.SubItems.Add((CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)).ToDecimal())
                ' The sub-item text is the formatted cost, and the tag keeps the unrounded Double
                ' product.
                ItemList.SubItems(1).Tag = CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)
                ' Data
                ItemList.SubItems.Add(CDate(Data.DateValue).ToString(Propriedades.DateFormat))
                ' Ordem/Projecto 
                ItemList.SubItems.Add(If(Not String.IsNullOrEmpty(CodOT.Tag), CodOT.Tag, ""))
                ' Objecto
                ItemList.SubItems.Add(If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, ""))
                ' Centro de Custo 
                ItemList.SubItems.Add(If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, ""))
                ' Rubrica
                ItemList.SubItems.Add(If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, ""))
                ' Define a Cor de Letra que deve apresentar na lista se o item saiu de armazém
                ItemList.ForeColor = If(OPSaidaArmazem.Checked, Color.Gray, SystemColors.ControlText)
                ' Image 2 marks a line issued from the warehouse, and image 1 marks any other
                ' line.
                ItemList.ImageIndex = If(OPSaidaArmazem.Checked, 2, 1)

                ' Items.Add returns the item it added, and that item is then selected and scrolled
                ' into view.
                ItemList = RegDocCusto.ListView.Items.Add(ItemList)
                If ItemList IsNot Nothing Then
                    ItemList.Selected = True
                    ItemList.Focused = True
                    ItemList.EnsureVisible()
                End If

                ' Marks the cost document as changed once the new line is in its list.
                RegDocCusto.RegAlterado = True

                ' Actualiza as aplicações dos artigos com objectos associados 
                If RegArtigo.AplObjectos Then
                    ActualizarArtigosAplicados()
                End If

                ' Regista o número do registo 
                My.Forms.RegDocCusto.ArtigosNovos.Add(CodReg)
                ' Actualiza as entregas associadas à recepção 
                If CodIntEncomenda <> -1 Then

                    ' -1 means no linked purchase order. The reception, the order state and the
                    ' cost document/order link are only updated when an order is linked.
                    Encomendas.ActualizarRecepcaoEncomenda(CodIntEncomenda, Utilizador.CodFuncionario)
                    ' Actualiza o Estado da Encomenda 
                    ActualizarEncomenda(CodIntEncomenda)
                    ' Verifica a Tabela associativa dos documentos de Custo e o documento CnvEnc
                    VerificarDocumentoCustoEncomenda()
                End If

                ' Carrega a taxa de iva 
                Funções.CarregarIVACadap(TXIVA)
                ' Carrega a Tabela Indicadores
                If Not String.IsNullOrEmpty(CodOT.Tag) Then
                    ' Define os INPUT par a tabela dos indicadores 
                    Dim NovoIndicador As New ObsaRen.InputIndicador With {
                        .Ano = CDate(Data.DateValue).Year,
                        .CodObjeto = CodObjecto.Tag,
                        .CodSistema = CodSistema}

                    ' An unknown tag falls back to the cost centre with "I", which matches the
                    ' FlgTipEnt choice made for the insert.
                    If CenCusto.Tag = "CenCusto" Then
                        NovoIndicador.FlgTipEntidade = "I"
                        NovoIndicador.CodEntidade = RegCentroCusto.CodCenCusto
                    ElseIf CenCusto.Tag = "Cliente" Then
                        NovoIndicador.FlgTipEntidade = "E"
                        NovoIndicador.CodEntidade = RegCliente.CodCliente
                    Else
                        NovoIndicador.FlgTipEntidade = "I"
                        NovoIndicador.CodEntidade = RegCentroCusto.CodCenCusto
                    End If

                    ' Regista o item transaccao na lista 
                    FAguardarIndicadores.InputIndCustos.Add(NovoIndicador)
                    ' RunWorkerAsync raises an InvalidOperationException on a busy worker, so in
                    ' that case the new input is only added to the queue.
                    If Not FAguardarIndicadores.BWIndCustos.IsBusy Then FAguardarIndicadores.BWIndCustos.RunWorkerAsync()

                End If

                ' True is reached only after the insert succeeded and, if chosen, the warehouse
                ' issue succeeded too.
                Return True
            End If

        End If

    End Function

#End Region

End Class
