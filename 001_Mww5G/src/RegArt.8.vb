' Fills the article-movement form from codes kept in each control's Tag, and keeps the related
' fields in step when one of them changes. Each loader writes the code into its record, fills the
' record through a shared routine and writes the returned code and upper-case text back to the
' control. Changes cascade: a new warehouse clears and reloads the article, a new article resets
' the lot and unit cost, and a new object or order line sets the cost centre or client, which sets
' RegMoeda. The total always comes from Quantidade.Tag, CustoUnitario.Tag and TXIVA, and most
' recalculation happens only while Alterar is set.
Imports Mww5G.Funções
Imports ObsaRen
Imports ObjectListView
Partial Public Class RegArt

#Region "Localização"

    ''' <summary>
    ''' Total is quantity times unit cost, with VAT added when TXIVA is numeric. For example,
    ''' quantity 2, unit cost 10 and rate 23 give 2 * 10 * 1.23 = 24.6, and without a numeric rate
    ''' they give 20. If either the quantity or the unit cost is not numeric, the total is 0.
    ''' </summary>
    Public Sub CalcularCustoTotal()
        If IsNumeric(Quantidade.Tag) And IsNumeric(CustoUnitario.Tag) And IsNumeric(TXIVA.Text) Then
            CustoTotal.Tag = CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (1 + CDbl(TXIVA.Text) / 100)
        ElseIf IsNumeric(Quantidade.Tag) And IsNumeric(CustoUnitario.Tag) Then
            CustoTotal.Tag = CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)
        Else
            CustoTotal.Tag = 0
        End If
        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
    End Sub

    Public Sub CarregarArmazem()
        Dim Alteracao As Boolean = False
        With RegArmazem
            ' The warehouse is reloaded only when the record has no code yet or the code in the
            ' Tag differs. This keeps repeated calls cheap and leaves Alteracao false when nothing
            ' changed.
            If String.IsNullOrEmpty(.CodArmazem) OrElse .CodArmazem <> CodArmazem.Tag Then
                .CodArmazem = CodArmazem.Tag
                Parametros.CarregarArmazem(RegArmazem, Principal.Utilizador, True)
                Alteracao = True
            End If
            CodArmazem.Tag = .CodArmazem
            CodArmazem.Text = .Texto.ToUpper
            ' The article belongs to the old warehouse, so its code is cleared. CarregarArtigo
            ' then sees a different code, which resets the lot and the unit cost.
            If Alteracao Then
                CodArtigo.Tag = ""
                CarregarArtigo()
            End If
            ' The cost document for warehouse exits is suggested only while editing, with the exit
            ' option checked, and when the form Tag is neither of the two cost-item modes.
            If Alterar And OPSaidaArmazem.Checked And Tag <> "AbrirDocItemCusto" And Tag <> "IncluirDocItemCusto" Then
                CarregarDocumentoCustoSaidasArmazem()
            End If
        End With
    End Sub

    Public Sub CarregarArtigo()
        ' Sinaliza se houve alguma alterção ao artigo
        Dim Alteracao As Boolean = False
        With RegArtigo
            ' Compared before the Tag is written into the record, so Alteracao reflects a real
            ' change of article and not a reload.
            If .CodArtigo <> CodArtigo.Tag Then
                Alteracao = True
            End If
            .CodArtigo = CodArtigo.Tag
            ' Outside edit mode an empty employee record is passed instead of the current user.
            Funções.CarregarArtigo(RegArtigo, If(Alterar, Principal.Utilizador, New Parametros.Funcionario))
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper
            ToolTip.SetToolTip(Quantidade, "")
            Unidade.Text = .UndArtigo
            CodArtigo.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            ' Carrega os Dados dos Lotes
            LBLote.Enabled = False
            CodLote.Enabled = False
            Lote.Enabled = False
            ' Only a new article replaces the lot and unit cost, so a cost typed for the same
            ' article survives a reload. For example, 1234.5 shows as 1,234.500 under a culture
            ' with comma grouping and point decimals.
            If Alteracao Then
                CodLote.Tag = ""
                CodLote.Text = ""
                CustoUnitario.Tag = .CstArtigo
                CustoUnitario.Text = .CstArtigo.ToString("#,##0.000")
                If Alterar Then CalcularCustoTotal()
            End If
        End With
    End Sub

    Public Sub CarregarArtigoArmazem()
        ' Sinaliza se houve alguma alterção ao artigo
        Dim Alteracao As Boolean = False
        With RegArtigo
            If .CodArtigo <> CodArtigo.Tag Then
                Alteracao = True
            End If
            .CodArtigo = CodArtigo.Tag
            Funções.CarregarArtigoArmazem(RegArtigo, CodArmazem.Tag, If(Alterar, Principal.Utilizador, New Parametros.Funcionario))
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper
            Unidade.Text = .UndArtigo
            CodArtigo.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            ' Carrega os Dados dos Lotes
            If Alterar Then
                LBLote.Enabled = .Lotes
                CodLote.Enabled = .Lotes
                Lote.Enabled = .Lotes
            End If
            If Alteracao Then
                CodLote.Tag = ""
                CodLote.Text = ""
                ' The lot record is emptied so the lot-based cost below starts without a lot from
                ' the previous article.
                RegLote.CodArmazem = ""
                RegLote.CodArtigo = ""
                RegLote.CodLote = ""
                ' The cost and stock are taken at the movement's date and time. When Data and Hora
                ' do not form a valid date, they are skipped and the article cost keeps whatever
                ' the loader returned.
                If IsDate(Data.DateValue & " " & Hora.Text) Then
                    If RegArtigo.Lotes Then
                        CalcularCustoArtigoLote(RegLote, RegArtigo, CDate(Data.DateValue & " " & Hora.Text))
                    Else
                        Funções.CalcularCustoArtigo(CodArmazem.Tag, RegArtigo, CDate(Data.DateValue & " " & Hora.Text))
                    End If
                    ToolTip.SetToolTip(Quantidade, FormatarNumero(.Existencia) & " " & .UndArtigo)
                End If
                ' Runs even when the date was invalid, so the unit cost always follows
                ' RegArtigo.CstArtigo after an article change.
                CalcularCustoArtigo(RegArtigo.CstArtigo)
                If Alterar Then CalcularCustoTotal()
            End If
        End With
    End Sub

    Public Sub CarregarArtigoEncomenda()
        Dim strSQL As String = String.Empty
        Dim RegMoedaEnc As New Parametros.Moeda
        ' Reads the currency code and rate of the order that this line came from. An empty result
        ' or a read error leaves RegMoedaEnc at its defaults, and then no conversion is done.
        strSQL = "SELECT ReqEnc.CodMoeda_, Moedas.VlrMoeda_ FROM (ReqEnc LEFT JOIN Moedas ON ReqEnc.CodMoeda_ = Moedas.CodMoeda_) WHERE ReqEnc.UltRqcEnc = " & RegArtigoEncomenda.CodIntEncomenda
        Using RsConsulta As DataSet = BDSelect(strSQL)
            If Not RsConsulta.Tables.Count = 0 AndAlso Not RsConsulta.Tables(0).Rows.Count = 0 Then
                Try
                    If Not RsConsulta.Tables(0).Rows(0).IsNull("CodMoeda_") Then RegMoedaEnc.CodMoeda = RsConsulta.Tables(0).Rows(0)("CodMoeda_")
                    If Not RsConsulta.Tables(0).Rows(0).IsNull("VlrMoeda_") Then RegMoedaEnc.Valor = RsConsulta.Tables(0).Rows(0)("VlrMoeda_")
                Catch ex As Exception
                End Try
            End If
            RsConsulta.Clear()
        End Using
        With RegArtigoEncomenda
            RegArtigo.CodArtigo = .CodArtigo
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper
            Unidade.Text = .UndArtigo
            ItemArtigo = .ItmArtigo
            Quantidade.Tag = .QtdArtigo
            Quantidade.Text = .QtdArtigo
            ' Conversion needs both a currency code and a non-zero rate, which also keeps the
            ' division below away from zero.
            If RegMoedaEnc.CodMoeda <> "" And RegMoedaEnc.Valor <> 0 Then
                ' With a separate local currency, the cost is brought back from the order rate and
                ' then into RegMoeda's rate. For example, 100 / 2 * 5 = 250 for an order rate of 2
                ' and a RegMoeda rate of 5. Without one, only the division by the order rate
                ' applies, so 100 / 2 = 50. The result is written back onto
                ' RegArtigoEncomenda.CstArtigo.
                If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                    If RegMoedaEnc.CodMoeda <> Principal.MoedaLocal Then
                        .CstArtigo = .CstArtigo / RegMoedaEnc.Valor
                        .CstArtigo = .CstArtigo * RegMoeda.Valor
                    End If
                Else
                    If RegMoedaEnc.CodMoeda <> Principal.MoedaGlobal Then
                        .CstArtigo = .CstArtigo / RegMoedaEnc.Valor
                    End If
                End If
            End If
            CustoUnitario.Tag = .CstArtigo
            CustoUnitario.Text = .CstArtigo.ToString("#,##0.000")
            ' If the rate is one of the combo's entries it is selected, otherwise it is typed into
            ' the combo as free text.
            If TXIVA.FindStringExact(CDbl(.TaxaIVA).ToDecimal) <> -1 Then TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(.TaxaIVA).ToDecimal) Else TXIVA.Text = CDbl(.TaxaIVA).ToDecimal
            CalcularCustoTotal()
            ' Lines for a warehouse keep their OT, object, cost centre and rubric as they are.
            If Not .FlgArmazem Then
                CodOT.Tag = .CodOT
                CarregarOT()
                ' CarregarObjecto may already set a cost centre or client from the object. The
                ' order line's own entity loaded below then replaces it.
                CodObjecto.Tag = .CodObjeto
                CarregarObjecto()
                CodSistema = .CodSistema
                ' Only "E" selects a client. "I" and any other value fall back to a cost centre.
                If .FlgTipEnt = "I" Then
                    CenCusto.Tag = "CenCusto"
                ElseIf .FlgTipEnt = "E" Then
                    CenCusto.Tag = "Cliente"
                Else
                    CenCusto.Tag = "CenCusto"
                End If
                VerificarOrigem()
                If CenCusto.Tag = "CenCusto" Then
                    CodCenCusto.Tag = .CodCencusto
                    CarregarCentroCusto()
                ElseIf CenCusto.Tag = "Cliente" Then
                    CodCenCusto.Tag = .CodCliente
                    CarregarCliente()
                End If
                CodRubrica.Tag = .CodRubrica
                CarregarRubrica()
            End If
        End With
    End Sub

    Public Sub CarregarCentroCusto()
        ' Sinaliza se houve alguma alterção ao centro de custo
        Dim Alteracao As Boolean = False
        With RegCentroCusto
            ' Reloads only when the Tag is empty or names a different cost centre. When a login
            ' entity is set, its code restricts the lookup in place of the user.
            If String.IsNullOrEmpty(CodCenCusto.Tag) OrElse CodCenCusto.Tag <> .CodCenCusto Then
                RegCentroCusto.CodCenCusto = CodCenCusto.Tag
                If Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
                Else
                    Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
                End If
                Alteracao = True
            End If
            CodCenCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = .Texto.ToUpper
            ' The cost centre's own currency is shown only when it has one and a local currency
            ' distinct from the global one is configured. Otherwise the form's Moeda is shown.
            LBMoedaUnitario.Text = If(.CodMoeda <> "" AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, .CodMoeda, Moeda)
            LBMoedaTotal.Text = If(.CodMoeda <> "" AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, .CodMoeda, Moeda)
            ' A new cost centre brings its currency and rate into RegMoeda, which
            ' CarregarArtigoEncomenda uses for conversion. In edit mode the unit cost is then
            ' recomputed from the article's base cost.
            If Alteracao Then
                RegMoeda.CodMoeda = .CodMoeda
                RegMoeda.Valor = .VlrMoeda
                If Alterar Then CalcularCustoArtigo(RegArtigo.CstArtigo)
            End If
        End With
    End Sub

    Public Sub CarregarCliente()
        ' Sinaliza se houve alguma alterção ao cliente
        Dim Alteracao As Boolean = False
        With RegCliente
            ' Same reload rule and currency handling as CarregarCentroCusto, but the text is never
            ' greyed for an inactive client.
            If String.IsNullOrEmpty(CodCenCusto.Tag) OrElse CodCenCusto.Tag <> .CodCliente Then
                RegCliente.CodCliente = CodCenCusto.Tag
                If Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarCliente(RegCliente, Principal.Utilizador)
                End If
                Alteracao = True
            End If
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = .CodCliente
            CodCenCusto.Text = .Texto.ToUpper
            LBMoedaUnitario.Text = If(.CodMoeda <> "" AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, .CodMoeda, Moeda)
            LBMoedaTotal.Text = If(.CodMoeda <> "" AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, .CodMoeda, Moeda)
            If Alteracao Then
                RegMoeda.CodMoeda = .CodMoeda
                RegMoeda.Valor = .VlrMoeda
                If Alterar Then CalcularCustoArtigo(RegArtigo.CstArtigo)
            End If
        End With
    End Sub

    Public Sub CarregarDocumentoCusto()
        Dim UltimaRequisicao As Integer = -1
        Dim StrSQL As String = String.Empty
        Dim RegCampos(1) As Functions.Param
        Dim Existe As Boolean = False
        ' Three steps in this order: read the existing cost document, make sure it is linked to
        ' its request, and clear every field when no document could be read.
        If Not String.IsNullOrEmpty(CodIntDocCusto) Then
            StrSQL = "SELECT CodTipMov, CodRefere, DscGastos, CodForNcd, CodRef01_, CodRef02_, UltRqcEnc " &
                     "FROM Gastos " &
                     "WHERE CodGastos = '" & FixString(CodIntDocCusto) & "'"
            Using RsConsulta As DataSet = BDSelect(StrSQL)
                If Not RsConsulta.Tables.Count = 0 AndAlso Not RsConsulta.Tables(0).Rows.Count = 0 Then
                    Try
                        With RsConsulta.Tables(0).Rows(0)
                            CodDocCusto.Tag = If(Not .IsNull("CodTipMov"), .Item("CodTipMov"), "")
                            CarregarTipoDocumento()
                            RefDocumento.Text = If(Not .IsNull("CodRefere"), .Item("CodRefere"), "")
                            DscDocCusto.Text = If(Not .IsNull("DscGastos"), .Item("DscGastos"), "")
                            ' The description belongs to a stored document, so it is locked here
                            ' and only unlocked again when the form is cleared.
                            DscDocCusto.Enabled = False
                            CodFornecedor.Tag = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")
                            CarregarFornecedor()
                            Ref01.Text = If(Not .IsNull("CodRef01_"), .Item("CodRef01_"), "")
                            Ref02.Text = If(Not .IsNull("CodRef02_"), .Item("CodRef02_"), "")
                            ' -1 means the document has no request, and the link step below is
                            ' skipped.
                            UltimaRequisicao = If(Not .IsNull("UltRqcEnc"), .Item("UltRqcEnc"), -1)
                        End With
                        ' Set only after every field was read. On an exception the error dialog is
                        ' shown and the fields are then cleared as if the document did not exist.
                        Existe = True
                    Catch ex As Exception
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
                RsConsulta.Clear()
            End Using
        End If
        If Existe And Not UltimaRequisicao = -1 Then
            StrSQL = "SELECT UltRqcEnc FROM GastosEnc WHERE CodGastos = '" & FixString(CodIntDocCusto) & "' AND UltRqcEnc = " & UltimaRequisicao
            Using RsConsulta As DataSet = BDSelect(StrSQL)
                ' The link row is inserted only when the query returns a table with no rows, so an
                ' existing link is never duplicated.
                If Not RsConsulta.Tables.Count = 0 AndAlso RsConsulta.Tables(0).Rows.Count = 0 Then
                    RegCampos(0).Campo = "CodGastos"
                    RegCampos(0).Tipo = DbType.String
                    RegCampos(0).Valor = CodIntDocCusto
                    RegCampos(1).Campo = "UltRqcEnc"
                    RegCampos(1).Tipo = DbType.Double
                    RegCampos(1).Valor = UltimaRequisicao
                    BDInserir("GastosEnc", RegCampos)
                End If
                RsConsulta.Clear()
            End Using
        End If
        If Not Existe Then
            ' Clearing CodIntDocCusto here makes a missing or unreadable document look like no
            ' document at all. The empty supplier is reloaded, which in edit mode also runs
            ' VerificarDocumentoCusto.
            CodIntDocCusto = ""
            CodDocCusto.Tag = ""
            CarregarTipoDocumento()
            RefDocumento.Text = ""
            DscDocCusto.Text = ""
            DscDocCusto.Enabled = True
            CodFornecedor.Tag = ""
            CarregarFornecedor()
            Ref01.Text = ""
            Ref02.Text = ""
        End If
    End Sub

    Public Sub CarregarDocumentoCustoSaidasArmazem()
        Dim StrSQL As String = String.Empty
        ' Nothing is suggested unless cost typing is on and the licence check passes. SugDocCusto
        ' 0 uses the fixed document from the parameters, 1 uses the latest one for the warehouse,
        ' and any other value leaves the document as it was.
        If Propriedades.TipoCusto AndAlso Licenciamento.VerificarCORC(Principal.Utilizador, False) Then
            If MateriaisParam.SugDocCusto = 0 Then
                CodIntDocCusto = MateriaisParam.CodDocCusto
                CarregarDocumentoCusto()
            ElseIf MateriaisParam.SugDocCusto = 1 Then
                ' Cleared first, so an empty warehouse or no matching row ends with
                ' CarregarDocumentoCusto clearing the form.
                CodIntDocCusto = ""
                If Not String.IsNullOrEmpty(CodArmazem.Tag) Then
                    ' The flag is a boolean column, written as True for JET and as 1 for SQL
                    ' Server.
                    If Propriedades.MotorBD = "JET" Then
                        StrSQL = "WHERE Cadap.FlgArmaze = True "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        StrSQL = "WHERE Cadap.FlgArmaze = 1 "
                    End If
                    ' Takes the most recent warehouse cost record, by DatAptReg, whose movement
                    ' belongs to the current warehouse.
                    StrSQL = "SELECT TOP 1 Cadap.CodGastos " &
                             "FROM Cadap LEFT JOIN Movimentos ON Cadap.UltMovMto = Movimentos.UltMovMto " &
                                   StrSQL &
                                   "AND Movimentos.CodArmaze = '" & FixString(CodArmazem.Tag) & "' " &
                             "ORDER BY Cadap.DatAptReg DESC"
                    Using RsConsulta As DataSet = BDSelect(StrSQL)
                        If Not RsConsulta.Tables.Count = 0 AndAlso Not RsConsulta.Tables(0).Rows.Count = 0 Then
                            Try
                                CodIntDocCusto = If(Not RsConsulta.Tables(0).Rows(0).IsNull("CodGastos"), RsConsulta.Tables(0).Rows(0)("CodGastos"), "")
                            Catch ex As Exception
                            End Try
                        End If
                        RsConsulta.Clear()
                    End Using
                End If
                CarregarDocumentoCusto()
            End If
        End If

    End Sub

    Public Sub CarregarFornecedor()
        With RegFornecedor
            ' Unlike the other loaders, the supplier is reloaded on every call with no change
            ' check.
            .CodFornecedor = CodFornecedor.Tag
            Funções.CarregarFornecedor(RegFornecedor)
            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
            If Alterar Then VerificarDocumentoCusto()
        End With
    End Sub

    Public Sub CarregarFuncionario()
        With RegFuncionario
            .CodFuncionario = CodFuncionario.Tag
            ' A login entity of type "CenCusto" restricts the lookup with "I", and "Cliente" with
            ' "E", each with the entity's code. Otherwise the user is used.
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "E", Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarFuncionario(RegFuncionario, Principal.Utilizador)
            End If
            CodFuncionario.Tag = .CodFuncionario
            CodFuncionario.Text = .Texto.ToUpper
            ' Inactive employees are greyed only for the three product codes listed.
            CodFuncionario.ForeColor = If(.Inactivo And (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW"), Color.Gray, SystemColors.ControlText)
        End With
    End Sub

    Public Sub CarregarLote()
        ' Sinaliza se houve alguma alterção ao lote
        Dim Alteracao As Boolean = False
        With RegLote
            ' Compared before the warehouse, article and lot codes are written, because the lot is
            ' keyed by all three.
            If .CodLote <> CodLote.Tag Then
                Alteracao = True
            End If
            .CodArmazem = CodArmazem.Tag
            .CodArtigo = CodArtigo.Tag
            .CodLote = CodLote.Tag
            Funções.CarregarLote(RegLote)
            CodLote.Tag = .CodLote
            CodLote.Text = .CodLote
            ' A new lot recomputes the cost and stock at the movement's date and time, by lot or
            ' by warehouse as the article requires. Unlike CarregarArtigoArmazem, the unit cost is
            ' refreshed here only when the date is valid.
            If Alteracao Then
                If IsDate(Data.DateValue & " " & Hora.Text) Then
                    If RegArtigo.Lotes Then
                        CalcularCustoArtigoLote(RegLote, RegArtigo, CDate(Data.DateValue & " " & Hora.Text))
                    Else
                        Funções.CalcularCustoArtigo(CodArmazem.Tag, RegArtigo, CDate(Data.DateValue & " " & Hora.Text))
                    End If
                    CalcularCustoArtigo(RegArtigo.CstArtigo)
                    ToolTip.SetToolTip(Quantidade, FormatarNumero(RegArtigo.Existencia) & " " & RegArtigo.UndArtigo)
                End If
                If Alterar Then CalcularCustoTotal()
            End If
        End With
    End Sub

    Public Sub CarregarObjecto()
        With RegObjecto
            .CodObjecto = CodObjecto.Tag
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            ' Greyed when not Activo, where the other loaders test Inactivo.
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
            ' Type "I" binds the object to a cost centre and "E" to a client. VerificarOrigem runs
            ' only when the entity kind actually changes, and any other type leaves the current
            ' cost centre or client untouched.
            If .TipoEntidade = "I" Then
                If CenCusto.Tag <> "CenCusto" Then
                    CenCusto.Tag = "CenCusto"
                    VerificarOrigem()
                End If
                CodCenCusto.Tag = .CodCenCusto
                CarregarCentroCusto()
            ElseIf .TipoEntidade = "E" Then
                If CenCusto.Tag <> "Cliente" Then
                    CenCusto.Tag = "Cliente"
                    VerificarOrigem()
                End If
                CodCenCusto.Tag = .CodCliente
                CarregarCliente()
            End If
            CodSistema = .CodSistema
            If Alterar Then VerificarBotões()
        End With
    End Sub

#End Region
End Class
