Imports ObsaRen

Partial Public Class RegOutro
    Inherits System.Windows.Forms.Form

#Region "Métodos Documento"

    ''' <summary>
    ''' Writes the cost document header to Gastos. When TipoDocumento is 0 the document is marked
    ''' fixed and every VAT and total field is stored as 0, so only the ImpGastos pair carries the
    ''' cost.
    ''' </summary>
    Public Sub IncluirDocCusto()

        'Dados Necessários para Efectuar o Calculo do Codigo do Movimento
        Dim Param(20) As Functions.Param
        ' Both arrays are sized by upper bound, so Param(20) holds 21 entries. Every index must be
        ' filled, and adding a field means raising the bound.
        Dim ParamEnc(1) As Functions.Param

        'Calculo do Código Interno do Documento
        CodIntDocCusto = Funções.CalcularCódigoDocCusto

        'Calculo do Codigo do Dosumento de Custo
        CodDocumentoCusto = CodDocCusto.Tag & "-" & RefDocumento.Text

        'Codigo Interno
        Param(0).Campo = "CodGastos"
        Param(0).Tipo = DbType.String
        Param(0).Valor = CodIntDocCusto

        'Fixo
        Param(1).Campo = "FixGastos"
        Param(1).Tipo = DbType.Boolean
        ' Type 0 is the only fixed document type; every other type stores its converted amounts.
        If RegTipoDocumento.TipoDocumento = 0 Then
            Param(1).Valor = True
        Else
            Param(1).Valor = False
        End If

        'Descrição do Dosumento
        Param(2).Campo = "DscGastos"
        Param(2).Tipo = DbType.String
        Param(2).Valor = DscDocCusto.Text

        'Data do Documento
        Param(3).Campo = "DatGastos"
        Param(3).Tipo = DbType.DateTime
        Param(3).Valor = Data.DateValue

        'Valor do Custo em Moeda Global
        Param(4).Campo = "VlrGastos"
        Param(4).Tipo = DbType.Double
        If RegTipoDocumento.TipoDocumento = 0 Then
            Param(4).Valor = 0
        Else
            Param(4).Valor = ConverterMoedaGlobal(Custo.Tag, RegMoeda)
        End If

        'Valor do Custo em Moeda Local
        Param(5).Campo = "VlrGastosLoc"
        Param(5).Tipo = DbType.Double
        If RegTipoDocumento.TipoDocumento = 0 Then
            Param(5).Valor = 0
        Else
            Param(5).Valor = ConverterMoedaLocal(Custo.Tag, RegMoeda)
        End If

        'Valor do Iva em Moeda Global
        Param(6).Campo = "IvaGastos"
        Param(6).Tipo = DbType.Double
        If RegTipoDocumento.TipoDocumento = 0 Then
            Param(6).Valor = 0
        Else
            Param(6).Valor = ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda)
        End If

        'Valor do Iva em Moeda Local
        Param(7).Campo = "IvaGastosLoc"
        Param(7).Tipo = DbType.Double
        If RegTipoDocumento.TipoDocumento = 0 Then
            Param(7).Valor = 0
        Else
            Param(7).Valor = ConverterMoedaLocal(CustoTotal.Tag, RegMoeda)
        End If

        'Valor do Total do Documento em Moeda Global
        Param(8).Campo = "VliGastos"
        Param(8).Tipo = DbType.Double
        If RegTipoDocumento.TipoDocumento = 0 Then
            Param(8).Valor = 0
        Else
            ' Rate is a percentage, e.g. Custo.Tag 200 with TXIVA 23 gives 200 * 0.23 = 46. CDbl
            ' parses TXIVA.Text with the current culture and throws if the text is not numeric.
            Param(8).Valor = ConverterMoedaGlobal(CDbl(Custo.Tag) * (CDbl(TXIVA.Text) / 100), RegMoeda)
        End If

        'Valor do Total do Documento em Moeda Local
        Param(9).Campo = "VliGastosLoc"
        Param(9).Tipo = DbType.Double
        If RegTipoDocumento.TipoDocumento = 0 Then
            Param(9).Valor = 0
        Else
            Param(9).Valor = ConverterMoedaLocal(CDbl(Custo.Tag) * (CDbl(TXIVA.Text) / 100), RegMoeda)
        End If

        'Valor sem Iva em Mooeda Global
        Param(10).Campo = "ImpGastos"
        Param(10).Tipo = DbType.Double
        ' Unlike the fields above, the amount without VAT is stored for every document type,
        ' including type 0.
        Param(10).Valor = ConverterMoedaGlobal(Custo.Tag, RegMoeda)

        'Valor sem Iva em Moeda Local
        Param(11).Campo = "ImpGastosLoc"
        Param(11).Tipo = DbType.Double
        Param(11).Valor = ConverterMoedaLocal(Custo.Tag, RegMoeda)

        'Codigo do Documento
        Param(12).Campo = "CodDocCst"
        Param(12).Tipo = DbType.String
        Param(12).Valor = CodDocumentoCusto

        'Código do Tipo de Documento
        Param(13).Campo = "CodTipMov"
        Param(13).Tipo = DbType.String
        Param(13).Valor = CodDocCusto.Tag

        'Referencia do documento
        Param(14).Campo = "CodRefere"
        Param(14).Tipo = DbType.String
        Param(14).Valor = RefDocumento.Text

        'Codigo do Fornecedor
        Param(15).Campo = "CodForNcd"
        Param(15).Tipo = DbType.String
        Param(15).Valor = CodFornecedor.Tag

        'Ultimo registo da encomenda de despesa
        Param(16).Campo = "UltRqcEnc"
        Param(16).Tipo = DbType.Double
        ' The header always gets -1 here; the link to an order is written as a separate GastosEnc
        ' row.
        Param(16).Valor = -1

        'Referencia 01
        Param(17).Campo = "CodRef01_"
        Param(17).Tipo = DbType.String
        Param(17).Valor = Ref01.Text

        'Referencia 02
        Param(18).Campo = "CodRef02_"
        Param(18).Tipo = DbType.String
        Param(18).Valor = Ref02.Text

        'Codigo do Funcionario
        Param(19).Campo = "CodFunCnr"
        Param(19).Tipo = DbType.String
        Param(19).Valor = Utilizador.CodFuncionario

        Param(20).Campo = "FlgActivo"
        Param(20).Tipo = DbType.Boolean
        Param(20).Valor = True

        ' The order link is inserted only if the header insert succeeded, so GastosEnc never
        ' points at a missing header.
        If Funções.BDInserir("Gastos", Param) Then

            ' -1 means the document is not a reception of an order.
            If CodIntEncomenda <> -1 Then

                ParamEnc(0).Campo = "CodGastos"
                ParamEnc(0).Tipo = DbType.String
                ParamEnc(0).Valor = CodIntDocCusto

                ParamEnc(1).Campo = "UltRqcEnc"
                ParamEnc(1).Tipo = DbType.Double
                ParamEnc(1).Valor = CodIntEncomenda

                Funções.BDInserir("GastosEnc", ParamEnc)

            End If

        End If

    End Sub

#End Region

#Region "Métodos Registos"

    ''' <summary>
    ''' Adds one cost line to Cadap. Returns True only when validation and the insert both succeed;
    ''' then it also updates the document list, any order reception, the VAT list and the cost
    ''' indicator queue.
    ''' </summary>
    Public Function IncluirDocItemCusto() As Boolean

        'Dados Necessários para Efectuar o Calculo do Codigo do Movimento
        Dim Param(27) As Functions.Param

        'Calculo do Codigo do Registo
        If ValidarDados() Then
            ' A disabled code box means the code is not typed, so it is calculated before use.
            If CodRegisto.Enabled = False Then CalcularCodRegisto()

            'Efectua o calculo do codigo do movimento
            CodReg = Funções.CalcularCódigoRegisto

            'Codigo Interno do documento de Custo
            Param(0).Campo = "CodGastos"
            Param(0).Tipo = DbType.String
            Param(0).Valor = CodIntDocCusto

            'Codigo do Documento
            Param(1).Campo = "CodDocCst"
            Param(1).Tipo = DbType.String
            Param(1).Valor = CodDocumentoCusto

            'Codigo do tipo de Documento
            Param(2).Campo = "CodTipMov"
            Param(2).Tipo = DbType.String
            Param(2).Valor = CodDocCusto.Tag

            'Referencia do Documento
            Param(3).Campo = "CodRefere"
            Param(3).Tipo = DbType.String
            Param(3).Valor = RefDocumento.Text

            'Codigo do Fornecedor
            Param(4).Campo = "CodForNcd"
            Param(4).Tipo = DbType.String
            Param(4).Valor = CodFornecedor.Tag

            'Codigo do Tipo de Registo
            Param(5).Campo = "CodTipReg"
            Param(5).Tipo = DbType.String
            Param(5).Valor = "O"

            'Codigo do ultimo serviço ou artigo
            Param(6).Campo = "UltCodSrv"
            Param(6).Tipo = DbType.Double
            ' UltCodSrv is taken from CodRegisto.Tag only when automatic item codes are on.
            If Propriedades.RegOutroItemAuto Then
                Param(6).Valor = CodRegisto.Tag
            Else
                Param(6).Valor = ""
            End If

            'Codigo do Registo
            Param(7).Campo = "CodAptReg"
            Param(7).Tipo = DbType.String
            Param(7).Valor = CodRegisto.Text

            'Descrição do Registo
            Param(8).Campo = "DscAptReg"
            Param(8).Tipo = DbType.String
            Param(8).Valor = DscRegisto.Text

            'Data do Registo
            Param(9).Campo = "DatAptReg"
            Param(9).Tipo = DbType.DateTime
            Param(9).Valor = Data.DateValue

            'Valor do Custo
            Param(10).Campo = "ValAptReg"
            Param(10).Tipo = DbType.Double
            Param(10).Valor = ConverterMoedaGlobal(Custo.Tag, RegMoeda)

            'Valor do Custo em Moeda Local
            Param(11).Campo = "ValAptRegLoc"
            Param(11).Tipo = DbType.Double
            Param(11).Valor = ConverterMoedaLocal(Custo.Tag, RegMoeda)

            'Taxa do Iva
            Param(12).Campo = "CodTaxIva"
            Param(12).Tipo = DbType.Double
            Param(12).Valor = TXIVA.Text

            'Valor do Iva
            Param(13).Campo = "ValIvaReg"
            Param(13).Tipo = DbType.Double
            Param(13).Valor = ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda)

            'Valor do Iva em Moeda Local
            Param(14).Campo = "ValIvaRegLoc"
            Param(14).Tipo = DbType.Double
            Param(14).Valor = ConverterMoedaLocal(CustoTotal.Tag, RegMoeda)

            'Valor Total da Linha em Moeda Global
            Param(15).Campo = "ValVliReg"
            Param(15).Tipo = DbType.Double
            Param(15).Valor = ConverterMoedaGlobal(CDbl(Custo.Tag) * (CDbl(TXIVA.Text) / 100), RegMoeda)

            'Valor Total da Linha em Moeda Local
            Param(16).Campo = "ValVliRegLoc"
            Param(16).Tipo = DbType.Double
            Param(16).Valor = ConverterMoedaLocal(CDbl(Custo.Tag) * (CDbl(TXIVA.Text) / 100), RegMoeda)

            'Tipo de Entidade
            Param(17).Campo = "FlgTipEnt"
            Param(17).Tipo = DbType.String
            ' Any tag other than "Cliente", including an unexpected one, is treated as an internal
            ' entity.
            If CenCusto.Tag = "CenCusto" Then
                Param(17).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                Param(17).Valor = "E"
            Else
                Param(17).Valor = "I"
            End If

            'Codigo da Obra
            Param(18).Campo = "CodOrdClb"
            Param(18).Tipo = DbType.String
            Param(18).Valor = CodOT.Tag

            'Codigo do Objecto
            Param(19).Campo = "CodObjeto"
            Param(19).Tipo = DbType.String
            Param(19).Valor = CodObjecto.Tag

            'Codigo do Sistema
            Param(20).Campo = "CodSistem"
            Param(20).Tipo = DbType.String
            Param(20).Valor = CodSistema

            'Codigo do centro de Custo
            Param(21).Campo = "CodCenCst"
            Param(21).Tipo = DbType.String
            ' Every tag except "CenCusto" reads the client's cost centre, so RegCliente must be
            ' loaded whenever the tag is not "CenCusto".
            If CenCusto.Tag = "CenCusto" Then
                Param(21).Valor = RegCentroCusto.CodCenCusto
            Else
                Param(21).Valor = RegCliente.CodCenCst
            End If

            'Codigo do Cliente
            Param(22).Campo = "CodCliNte"
            Param(22).Tipo = DbType.String
            ' Client code is filled only for client lines and is empty otherwise.
            If CenCusto.Tag = "Cliente" Then
                Param(22).Valor = RegCliente.CodCliente
            Else
                Param(22).Valor = ""
            End If

            'Codigo contabilistico
            Param(23).Campo = "CodConta_"
            Param(23).Tipo = DbType.String
            Param(23).Valor = CodRubrica.Tag

            'Observações do registo
            Param(24).Campo = "ObsAptReg"
            Param(24).Tipo = DbType.String
            Param(24).Valor = Observações.Text

            'Ultimo Codigo de Registo
            Param(25).Campo = "UltAptReg"
            Param(25).Tipo = DbType.Double
            Param(25).Valor = CodReg

            'Moeda
            Param(26).Campo = "CodMoeda_"
            Param(26).Tipo = DbType.String
            Param(26).Valor = RegMoeda.CodMoeda

            Param(27).Campo = "VlrMoeda_"
            Param(27).Tipo = DbType.Double
            Param(27).Valor = RegMoeda.Valor

            'Inclusão dos Registos da Tabela CADAP
            If Funções.BDInserir("Cadap", Param) Then


                ' The user record and documents are saved only after the Cadap row exists.
                ActualizarCadapRegUtilizador(CodReg, "I")
                GravarDocumentos()

                Dim ListViewItem As New ListViewItem

                ' Tag is "O" plus CodReg, matching the register type written above, and is the key
                ' used to find the item again below.
                ListViewItem.Tag = "O" & CodReg
                ListViewItem.Text = CodRegisto.Text.Trim & " - " & DscRegisto.Text.Trim
                ' Text shows the decimal value, while SubItems(1).Tag keeps the raw Double for
                ' later sums.
                ListViewItem.SubItems.Add(CDbl(Custo.Tag).ToDecimal)
                ListViewItem.SubItems(1).Tag = CDbl(Custo.Tag)
                ListViewItem.SubItems.Add(CDate(Data.DateValue).ToString(Propriedades.DateFormat))

                ' Subitems are added in a fixed order (cost, date, work order, object, cost
                ' centre, account); an empty string keeps the columns aligned when a tag is
                ' Nothing.
                If CodOT.Tag IsNot Nothing Then
                    ListViewItem.SubItems.Add(CodOT.Tag)
                Else
                    ListViewItem.SubItems.Add("")
                End If

                If CodObjecto.Tag IsNot Nothing Then
                    ListViewItem.SubItems.Add(CodObjecto.Tag)
                Else
                    ListViewItem.SubItems.Add("")
                End If

                If CodCenCusto.Tag IsNot Nothing Then
                    ListViewItem.SubItems.Add(CodCenCusto.Tag)
                Else
                    ListViewItem.SubItems.Add("")
                End If

                If CodRubrica.Tag IsNot Nothing Then
                    ListViewItem.SubItems.Add(CodRubrica.Tag)
                Else
                    ListViewItem.SubItems.Add("")
                End If

                ListViewItem.ImageIndex = 4

                RegDocCusto.ListView.Items.Add(ListViewItem)

                ' If two items share the same tag, only the first is selected.
                ListViewItem = RegDocCusto.ListView.Items.Cast(Of ListViewItem)().
                FirstOrDefault(Function(X) X.Tag = "O" & CodReg)

                If (ListViewItem IsNot Nothing) Then
                    ListViewItem.Selected = True
                    ListViewItem.Focused = True
                    ListViewItem.EnsureVisible()
                End If

                ' Marks the parent document as changed.
                RegDocCusto.RegAlterado = True

                'Se estamos perante uma recepção de uma encomenda entao actualizar a tabela de encomendas
                If CodIntEncomenda <> -1 Then
                    Encomendas.ActualizarRecepcaoEncomenda(CodIntEncomenda, Utilizador.CodFuncionario)
                    ActualizarEncomenda(CodIntEncomenda)
                    VerificarDocumentoCustoEncomenda()
                End If

                'Recarrega a Lista de Iva
                Funções.CarregarIVACadap(TXIVA)

                ' CStr of Nothing is an empty string, so indicators are queued only when a work
                ' order is set.
                If Not String.IsNullOrEmpty(CStr(CodOT.Tag)) Then
                    'Irá actualizar os indicadores de custos para cada um dos niveis
                    Dim NovoInputInd As New InputIndicador
                    NovoInputInd.Ano = CDate(Data.DateValue).Year
                    NovoInputInd.CodObjeto = CodObjecto.Tag
                    NovoInputInd.CodSistema = CodSistema
                    ' Entity choice mirrors FlgTipEnt: client lines use "E" and the client code,
                    ' and all other lines use "I" and the cost centre.
                    If CenCusto.Tag = "CenCusto" Then
                        NovoInputInd.FlgTipEntidade = "I"
                        NovoInputInd.CodEntidade = RegCentroCusto.CodCenCusto
                    ElseIf CenCusto.Tag = "Cliente" Then
                        NovoInputInd.FlgTipEntidade = "E"
                        NovoInputInd.CodEntidade = RegCliente.CodCliente
                    Else
                        NovoInputInd.FlgTipEntidade = "I"
                        NovoInputInd.CodEntidade = RegCentroCusto.CodCenCusto
                    End If

                    ' RunWorkerAsync throws InvalidOperationException on a busy BackgroundWorker,
                    ' so it is started only when idle; entries added while it runs stay in
                    ' InputIndCustos.
                    FAguardarIndicadores.InputIndCustos.Add(NovoInputInd)
                    If Not FAguardarIndicadores.BWIndCustos.IsBusy Then FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                End If
                Return True
            End If
        End If

        ' Reached when validation fails or the Cadap insert fails.
        Return False

    End Function

#End Region

End Class
