' Saves a cost document and the items attached to it, using the controls of the RegDocCusto form
' and the Gastos and Cadap tables. IncluirDocumentoCusto first allocates CodIntDocCusto and
' inserts a bare Gastos row. IncluirArtigoEncomenda, IncluirOutrosEncomenda and the RegAbast
' dialog then add Cadap rows keyed by that code and mirror them in LVDocCusto.
' GravarDocumentoCusto later updates the Gastos row from the form, calls GravarItemsCusto to copy
' the header fields into every Cadap row of the document, and updates or adds the document's row
' in Principal.ListView. CodIntDocCusto, RegMoedaDocCusto and the ArtigosNovos list are the state
' these methods share, so CodIntDocCusto must be set before any item is inserted.
Imports WindowsControl
Imports ObsaRen

Partial Public Class RegDocCusto
    Inherits System.Windows.Forms.Form

    '----------------------------------------------------------------------------------------------------
    '                                             ESTRUTURAS
    '----------------------------------------------------------------------------------------------------

    '    *** Módulos Globais ***

    '----------------------------------------------------------------------------------------------------
    '                                      VARIÁVEIS GLOBAIS PRIVADAS
    '----------------------------------------------------------------------------------------------------

    '-----------------------------------
    '   Gravação de documento de custo
    '-----------------------------------
    Public Function GravarDocumentoCusto() As Boolean

        ' Stays False unless the Gastos update succeeds; the function result is never set on that
        ' path either, so a failed update also returns the default False.
        Dim RegGravado As Boolean = False

        ' Nothing is written when ValidarDados fails.
        If ValidarDados() Then

            ' The fixed-value checkbox decides whether the header amounts are stored; unchecked,
            ' only the first eleven fields are written and any amounts already in the row are left
            ' untouched.
            If CBValorFixo.Checked Then

                Dim vParam(16) As Functions.Param

                ' RegMoedaDocCusto is reloaded through Parametros.CarregarMoeda only when the
                ' document has items; with an empty list the conversions below use whatever
                ' RegMoedaDocCusto already holds.
                If LVDocCusto.Items.Count <> 0 Then
                    Parametros.CarregarMoeda(RegMoedaDocCusto)
                End If

                vParam(0).Campo = "CodDocCst" : vParam(0).Tipo = DbType.String : vParam(0).Valor = CodDocCusto
                vParam(1).Campo = "CodTipMov" : vParam(1).Tipo = DbType.String : vParam(1).Valor = CodTipoDocumento.Tag
                vParam(2).Campo = "CodRefere" : vParam(2).Tipo = DbType.String : vParam(2).Valor = RefDocumento.Text
                ' Data.DateValue, Valor.Tag, ValorIVA.Tag and ValorTotal.Tag must hold a date and
                ' numbers, because CDate and CDbl here and below throw on anything else.
                vParam(3).Campo = "DatGastos" : vParam(3).Tipo = DbType.DateTime : vParam(3).Valor = Data.DateValue
                vParam(4).Campo = "CodRef01_" : vParam(4).Tipo = DbType.String : vParam(4).Valor = Ref01.Text
                vParam(5).Campo = "CodRef02_" : vParam(5).Tipo = DbType.String : vParam(5).Valor = Ref02.Text
                vParam(6).Campo = "DscGastos" : vParam(6).Tipo = DbType.String : vParam(6).Valor = DscDocumento.Text
                vParam(7).Campo = "FlgFunCnr" : vParam(7).Tipo = DbType.Boolean : vParam(7).Valor = CBVistoPorTodos.Checked
                vParam(8).Campo = "CodForNcd" : vParam(8).Tipo = DbType.String : vParam(8).Valor = CodFornecedor.Tag
                ' Only the first character of the state text is stored, so EstadoDoc.Text must not
                ' be empty when saving.
                vParam(9).Campo = "StaDocCst" : vParam(9).Tipo = DbType.String : vParam(9).Valor = EstadoDoc.Text.Chars(0)
                vParam(10).Campo = "FixGastos" : vParam(10).Tipo = DbType.Boolean : vParam(10).Valor = CBValorFixo.Checked
                ' Each amount is stored twice, once through ConverterMoedaGlobal and once through
                ' ConverterMoedaLocal, both from the same Tag value and the same currency record.
                vParam(11).Campo = "VlrGastos" : vParam(11).Tipo = DbType.Double : vParam(11).Valor = ConverterMoedaGlobal(CDbl(Valor.Tag), RegMoedaDocCusto)
                vParam(12).Campo = "VlrGastosLoc" : vParam(12).Tipo = DbType.Double : vParam(12).Valor = ConverterMoedaLocal(CDbl(Valor.Tag), RegMoedaDocCusto)
                vParam(13).Campo = "VliGastos" : vParam(13).Tipo = DbType.Double : vParam(13).Valor = ConverterMoedaGlobal(CDbl(ValorIVA.Tag), RegMoedaDocCusto)
                vParam(14).Campo = "VliGastosLoc" : vParam(14).Tipo = DbType.Double : vParam(14).Valor = ConverterMoedaLocal(CDbl(ValorIVA.Tag), RegMoedaDocCusto)
                vParam(15).Campo = "IvaGastos" : vParam(15).Tipo = DbType.Double : vParam(15).Valor = ConverterMoedaGlobal(CDbl(ValorTotal.Tag), RegMoedaDocCusto)
                vParam(16).Campo = "IvaGastosLoc" : vParam(16).Tipo = DbType.Double : vParam(16).Valor = ConverterMoedaLocal(CDbl(ValorTotal.Tag), RegMoedaDocCusto)
                ' The update is limited to the single Gastos row whose CodGastos equals the
                ' internal code, with the code passed through Funções.FixString before it is
                ' placed in the quoted filter.
                RegGravado = Funções.BDActualizar("Gastos", vParam, "CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'")

            Else

                ' Same first eleven fields as the fixed-value branch, in the same positions, so a
                ' change to one list usually needs the same change in the other.
                Dim vParam(10) As Functions.Param

                vParam(0).Campo = "CodDocCst" : vParam(0).Tipo = DbType.String : vParam(0).Valor = CodDocCusto
                vParam(1).Campo = "CodTipMov" : vParam(1).Tipo = DbType.String : vParam(1).Valor = CodTipoDocumento.Tag
                vParam(2).Campo = "CodRefere" : vParam(2).Tipo = DbType.String : vParam(2).Valor = RefDocumento.Text
                vParam(3).Campo = "DatGastos" : vParam(3).Tipo = DbType.DateTime : vParam(3).Valor = Data.DateValue
                vParam(4).Campo = "CodRef01_" : vParam(4).Tipo = DbType.String : vParam(4).Valor = Ref01.Text
                vParam(5).Campo = "CodRef02_" : vParam(5).Tipo = DbType.String : vParam(5).Valor = Ref02.Text
                vParam(6).Campo = "DscGastos" : vParam(6).Tipo = DbType.String : vParam(6).Valor = DscDocumento.Text
                vParam(7).Campo = "FlgFunCnr" : vParam(7).Tipo = DbType.Boolean : vParam(7).Valor = CBVistoPorTodos.Checked
                vParam(8).Campo = "CodForNcd" : vParam(8).Tipo = DbType.String : vParam(8).Valor = CodFornecedor.Tag
                vParam(9).Campo = "StaDocCst" : vParam(9).Tipo = DbType.String : vParam(9).Valor = EstadoDoc.Text.Chars(0)
                vParam(10).Campo = "FixGastos" : vParam(10).Tipo = DbType.Boolean : vParam(10).Valor = CBValorFixo.Checked
                RegGravado = Funções.BDActualizar("Gastos", vParam, "CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'")

            End If

            ' Items and the main list are touched only after the header row was saved.
            If RegGravado Then
                ' Its outcome is not checked, so the function can return True even if the Cadap
                ' update fails.
                GravarItemsCusto()
                ' When the form was opened on an existing document, the row at index Reg in
                ' Principal.ListView is rewritten in place.
                If Tag = "AbrirCusto" Then
                    With Principal.ListView.Items(Reg)
                        .Text = CodDocCusto
                        .SubItems(1).Text = CDate(Data.DateValue).ToString(Propriedades.DateFormat)
                        ' The supplier column shows the supplier code held in the Tag, not the
                        ' displayed text; a null or empty Tag gives an empty cell.
                        .SubItems(2).Text = If(Not String.IsNullOrEmpty(CodFornecedor.Tag), CodFornecedor.Tag, "")
                        .SubItems(3).Text = DscDocumento.Text.Trim
                        .SubItems(4).Text = CDbl(Valor.Tag).ToDecimal
                        .SubItems(5).Text = CDbl(ValorTotal.Tag).ToDecimal
                        ' A non-numeric imputed value, including an empty box, is shown as 0.
                        .SubItems(6).Text = CDbl(If(IsNumeric(ValorImputado.Text), ValorImputado.Text, 0)).ToDecimal
                        ' State 0 to 3 map to images 18, 19, 17 and 20; any other Tag leaves the
                        ' existing image as it was.
                        Select Case EstadoDoc.Tag
                            Case 0 : .ImageIndex = 18
                            Case 1 : .ImageIndex = 19
                            Case 2 : .ImageIndex = 17
                            Case 3 : .ImageIndex = 20
                        End Select
                        .Selected = True : .Focused = True : .EnsureVisible()
                    End With
                End If
                ' A newly created document gets a new row, with the internal code in its Tag and
                ' the same column order as the update branch above.
                If Tag = "IncluirCusto" Then
                    Dim Reg As New ListViewItem With {.Tag = CodIntDocCusto, .Text = CodDocCusto}
                    With Reg
                        .SubItems.Add(CDate(Data.DateValue).ToString(Propriedades.DateFormat))
                        .SubItems.Add(If(Not String.IsNullOrEmpty(CodFornecedor.Tag), CodFornecedor.Tag, ""))
                        .SubItems.Add(DscDocumento.Text.Trim)
                        .SubItems.Add(CDbl(Valor.Tag).ToDecimal)
                        .SubItems.Add(CDbl(ValorTotal.Tag).ToDecimal)
                        .SubItems.Add(CDbl(If(IsNumeric(ValorImputado.Text), ValorImputado.Text, 0)).ToDecimal)
                        Select Case EstadoDoc.Tag
                            Case 0 : .ImageIndex = 18
                            Case 1 : .ImageIndex = 19
                            Case 2 : .ImageIndex = 17
                            Case 3 : .ImageIndex = 20
                        End Select
                    End With
                    ' The added row is selected and scrolled into view. The print condition above
                    ' begins with "AND " and joins later documents with "OR ", so saving documents
                    ' A and B gives "AND {Gastos.CodGastos} = 'A' OR {Gastos.CodGastos} = 'B' ".
                    With Principal.ListView.Items.Add(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                    End With
                    '    *** Variável que regista Condição de Impressão do Documento de Custo ***
                    Principal.CondiçãoImpDocCusto &= If(Principal.CondiçãoImpDocCusto = "", "AND ", "OR ") & "{Gastos.CodGastos} = '" & CodIntDocCusto & "' "
                    '    *** Variável utilizada para criar / editar Ficheiro de Dados de Pesquisa ***
                    Principal.FDocCustoParam.Add("F0130") : Principal.FDocCustoValor.Add(CodDocCusto)
                    ' FDocCusto gains one line per new document, the text loaded for key F0130
                    ' followed by the code, with a newline only between entries. The same key and
                    ' code are also added to FDocCustoParam and FDocCustoValor.
                    Principal.FDocCusto &= If(Principal.FDocCusto = "", "", Environment.NewLine) & Funções.LoadString("F0130") & " " & CodDocCusto
                End If
                ' True means the header was saved; the item update and list refresh carry no
                ' result of their own.
                GravarDocumentoCusto = True
            End If
        Else
            ' Failed validation returns False before anything is written.
            GravarDocumentoCusto = False
        End If

    End Function

    ''' <summary>
    ''' Copies the header's document code, type, reference and supplier into every Cadap row that
    ''' belongs to this document. It then updates the usual supplier of the articles added since the
    ''' last save.
    ''' </summary>
    Public Sub GravarItemsCusto()
        ' With no items in LVDocCusto there are no Cadap rows to update, and ArtigosNovos is left
        ' as it is.
        If LVDocCusto.Items.Count <> 0 Then
            Dim vParam(3) As Functions.Param
            Dim RegGravado As Boolean = False
            vParam(0).Campo = "CodDocCst" : vParam(0).Tipo = DbType.String : vParam(0).Valor = CodDocCusto
            vParam(1).Campo = "CodTipMov" : vParam(1).Tipo = DbType.String : vParam(1).Valor = CodTipoDocumento.Tag
            vParam(2).Campo = "CodRefere" : vParam(2).Tipo = DbType.String : vParam(2).Valor = RefDocumento.Text
            vParam(3).Campo = "CodForNcd" : vParam(3).Tipo = DbType.String : vParam(3).Valor = CodFornecedor.Tag
            ' One update with a CodGastos filter reaches every item row of the document, both "M"
            ' and "O" types.
            RegGravado = Funções.BDActualizar("Cadap", vParam, "CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'")
            ' The supplier update runs only after the item rows carry the current CodForNcd.
            If RegGravado Then
                '    *** Actualização do fornecedor habitual dos artigos ***
                For Each Reg As Integer In ArtigosNovos
                    ' Each entry is a Cadap record code added by IncluirArtigoEncomenda, not an
                    ' article code.
                    Funções.ActualizarArtigoFornecedorMestreArtigos(Reg)
                Next
                '    *** Limpar a lista de artigos novos, de forma a não haver sobre-escrita do fornecedor na actualização das compras ***
                ArtigosNovos.Clear()
            End If
        End If

    End Sub

    '-----------------------------
    '   Inclusão de um Artigo
    '-----------------------------
    Public Function IncluirArtigoEncomenda(Artigo As ObsaRen.Encomendas.ItemsEncomendados) As Boolean

        '    *** Calcular Código Interno de Registo ***
        Dim CodReg As Integer = Funções.CalcularCódigoRegisto()

        '    *** Registo de Artigo ***
        Dim vParam(29) As Functions.Param
        ' CodReg is both the Cadap record key and, prefixed with "M", the LVDocCusto row Tag,
        ' which ties the list row to its database row.
        vParam(0).Campo = "UltAptReg" : vParam(0).Tipo = DbType.Double : vParam(0).Valor = CodReg
        vParam(1).Campo = "CodGastos" : vParam(1).Tipo = DbType.String : vParam(1).Valor = CodIntDocCusto
        ' "M" marks an article row; IncluirOutrosEncomenda writes "O" for the other kind.
        vParam(2).Campo = "CodTipReg" : vParam(2).Tipo = DbType.String : vParam(2).Valor = "M"
        ' The record date is the current clock time, while the list row below shows the form's
        ' document date.
        vParam(3).Campo = "DatAptReg" : vParam(3).Tipo = DbType.DateTime : vParam(3).Valor = Now
        vParam(4).Campo = "CodArtigo" : vParam(4).Tipo = DbType.String : vParam(4).Valor = Artigo.CodArtigo
        vParam(5).Campo = "ItmEncArt" : vParam(5).Tipo = DbType.Double : vParam(5).Valor = Artigo.ItmArtigo
        vParam(6).Campo = "QtdArtigo" : vParam(6).Tipo = DbType.Double : vParam(6).Valor = Artigo.QtdArtigoEnc
        vParam(7).Campo = "CstArtigo" : vParam(7).Tipo = DbType.Double : vParam(7).Valor = Artigo.CstArtigo
        ' Each amount is written in document currency and, with the Loc suffix, multiplied by
        ' RegMoedaDocCusto.Valor. For quantity 2, cost 10, tax 23 and rate 1.5: cost local 15,
        ' value 20 and local 30.
        vParam(8).Campo = "CstArtigoLoc" : vParam(8).Tipo = DbType.Double : vParam(8).Valor = Artigo.CstArtigo * RegMoedaDocCusto.Valor
        vParam(9).Campo = "ValAptReg" : vParam(9).Tipo = DbType.Double : vParam(9).Valor = Artigo.QtdArtigoEnc * Artigo.CstArtigo
        vParam(10).Campo = "ValAptRegLoc" : vParam(10).Tipo = DbType.Double : vParam(10).Valor = Artigo.QtdArtigoEnc * Artigo.CstArtigo * RegMoedaDocCusto.Valor
        vParam(11).Campo = "CodTaxIva" : vParam(11).Tipo = DbType.Double : vParam(11).Valor = Artigo.TaxaIVA
        ' ValIvaReg holds the amount including tax and ValVliReg only the tax. With the same
        ' numbers that gives 24.6 and 4.6, or 36.9 and 6.9 in local currency.
        vParam(12).Campo = "ValIvaReg" : vParam(12).Tipo = DbType.Double : vParam(12).Valor = Artigo.QtdArtigoEnc * Artigo.CstArtigo * (1 + (Artigo.TaxaIVA / 100))
        vParam(13).Campo = "ValIvaRegLoc" : vParam(13).Tipo = DbType.Double : vParam(13).Valor = Artigo.QtdArtigoEnc * Artigo.CstArtigo * (1 + (Artigo.TaxaIVA / 100)) * RegMoedaDocCusto.Valor
        vParam(14).Campo = "ValVliReg" : vParam(14).Tipo = DbType.Double : vParam(14).Valor = Artigo.QtdArtigoEnc * Artigo.CstArtigo * (Artigo.TaxaIVA / 100)
        vParam(15).Campo = "ValVliRegLoc" : vParam(15).Tipo = DbType.Double : vParam(15).Valor = Artigo.QtdArtigoEnc * Artigo.CstArtigo * (Artigo.TaxaIVA / 100) * RegMoedaDocCusto.Valor
        ' Article rows start with FlgArmaze False and UltMovMto -1; the other-cost insert sets
        ' neither field.
        vParam(16).Campo = "FlgArmaze" : vParam(16).Tipo = DbType.Boolean : vParam(16).Valor = False
        vParam(17).Campo = "CodOrdClb" : vParam(17).Tipo = DbType.String : vParam(17).Valor = Artigo.CodOT
        vParam(18).Campo = "CodObjeto" : vParam(18).Tipo = DbType.String : vParam(18).Valor = Artigo.CodObjeto
        vParam(19).Campo = "CodSistem" : vParam(19).Tipo = DbType.String : vParam(19).Valor = Artigo.CodSistema
        vParam(20).Campo = "FlgTipEnt" : vParam(20).Tipo = DbType.String : vParam(20).Valor = Artigo.FlgTipEnt
        vParam(21).Campo = "CodCenCst" : vParam(21).Tipo = DbType.String : vParam(21).Valor = Artigo.CodCencusto
        vParam(22).Campo = "CodCliNte" : vParam(22).Tipo = DbType.String : vParam(22).Valor = Artigo.CodCliente
        vParam(23).Campo = "CodConta_" : vParam(23).Tipo = DbType.String : vParam(23).Valor = Artigo.CodRubrica
        vParam(24).Campo = "UltMovMto" : vParam(24).Tipo = DbType.Double : vParam(24).Valor = -1
        vParam(25).Campo = "UltRqcEnc" : vParam(25).Tipo = DbType.Double : vParam(25).Valor = Artigo.CodIntEncomenda
        vParam(26).Campo = "CodMoeda_" : vParam(26).Tipo = DbType.String : vParam(26).Valor = RegMoedaDocCusto.CodMoeda
        vParam(27).Campo = "VlrMoeda_" : vParam(27).Tipo = DbType.Double : vParam(27).Valor = RegMoedaDocCusto.Valor
        vParam(28).Campo = "CodRegFun" : vParam(28).Tipo = DbType.String : vParam(28).Valor = Principal.Utilizador.CodFuncionario
        vParam(29).Campo = "DatRegFun" : vParam(29).Tipo = DbType.DateTime : vParam(29).Valor = Now
        ' Only after a successful insert is the article master's last purchase updated and the
        ' record queued in ArtigosNovos for the supplier update in GravarItemsCusto.
        If Funções.BDInserir("Cadap", vParam) Then
            '    *** Actualização da última compra ao nível do mestre de artigos ***
            Funções.ActualizarArtigoUltimaCompra(CodReg)
            '    *** Lista de artigos novos, de forma a acautelar a actualização do fornecedor no final do processamento do DC
            ArtigosNovos.Add(CodReg)
            '    *** Inserir Artigo ***
            Dim RegListView As New ListViewItem With {.Tag = "M" & CodReg, .Text = Artigo.CodArtigo & " - " & Artigo.DscArtigo & If(Artigo.UndArtigo <> "", " - " & Artigo.UndArtigo, "") & " - " & CDbl(Artigo.QtdArtigoEnc).ToDecimal}
            ' The amount column is converted to local currency only when a local currency is set
            ' and differs from the global one; the unrounded number is kept in the sub-item Tag
            ' and the text shows ToDecimal.
            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                RegListView.SubItems.Add(CDbl(Artigo.QtdArtigoEnc * Artigo.CstArtigo * RegMoedaDocCusto.Valor).ToDecimal) : RegListView.SubItems(1).Tag = Artigo.QtdArtigoEnc * Artigo.CstArtigo * RegMoedaDocCusto.Valor
            Else
                RegListView.SubItems.Add(CDbl(Artigo.QtdArtigoEnc * Artigo.CstArtigo).ToDecimal) : RegListView.SubItems(1).Tag = Artigo.QtdArtigoEnc * Artigo.CstArtigo
            End If
            ' Columns after the amount are date, work order, object, entity and account, the same
            ' order as in IncluirOutrosEncomenda.
            RegListView.SubItems.Add(CDate(Data.DateValue).ToString(Propriedades.DateFormat))
            RegListView.SubItems.Add(Artigo.CodOT)
            RegListView.SubItems.Add(Artigo.CodObjeto)
            ' FlgTipEnt "I" shows the cost centre and "E" the client; any other value leaves the
            ' entity column empty.
            If Artigo.FlgTipEnt = "I" Then
                RegListView.SubItems.Add(Artigo.CodCencusto)
            ElseIf Artigo.FlgTipEnt = "E" Then
                RegListView.SubItems.Add(Artigo.CodCliente)
            Else
                RegListView.SubItems.Add("")
            End If
            RegListView.SubItems.Add(Artigo.CodRubrica)
            RegListView.ForeColor = SystemColors.ControlText
            ' Article rows use image 1 and other-cost rows image 4.
            RegListView.ImageIndex = 1
            LVDocCusto.Items.Add(RegListView)
            IncluirArtigoEncomenda = True
        Else
            ' On a failed insert nothing is added to the list or to ArtigosNovos.
            IncluirArtigoEncomenda = False
        End If

    End Function

    '-----------------------------------
    '   Inclusão de um documento custo
    '-----------------------------------
    Public Function IncluirDocumentoCusto() As Boolean

        '    *** Inclusão de um Novo Registo de Documento de Custo ***
        Dim vParam(2) As Functions.Param
        '    *** Proceder à alocação do código interno do documento de custo ***
        CodIntDocCusto = Funções.CalcularCódigoDocCusto()
        ' An empty code from CalcularCódigoDocCusto means no code could be allocated, and nothing
        ' is inserted. CodIntDocCusto still holds the empty result.
        If CodIntDocCusto <> "" Then
            ' Only the key, the current employee and the active flag are inserted; the other
            ' header fields reach this row later through the update in GravarDocumentoCusto.
            vParam(0).Campo = "CodGastos" : vParam(0).Tipo = DbType.String : vParam(0).Valor = CodIntDocCusto
            vParam(1).Campo = "CodFunCnr" : vParam(1).Tipo = DbType.String : vParam(1).Valor = Principal.Utilizador.CodFuncionario
            vParam(2).Campo = "FlgActivo" : vParam(2).Tipo = DbType.Boolean : vParam(2).Valor = True
            ' A failed insert returns False, but CodIntDocCusto keeps the newly allocated code.
            If Funções.BDInserir("Gastos", vParam) Then
                IncluirDocumentoCusto = True
            Else
                IncluirDocumentoCusto = False
            End If
        Else
            IncluirDocumentoCusto = False
        End If

    End Function

    '-------------------------------------
    '   Inclusão de uma Outra Repesenção
    '-------------------------------------
    Public Function IncluirOutrosEncomenda(Outro As ObsaRen.Encomendas.ItemsEncomendados) As Boolean

        '    *** Calcular Código Interno de Registo ***
        Dim CodReg As Integer = Funções.CalcularCódigoRegisto()

        '    *** Registo de Outros Custos ***
        Dim vParam(24) As Functions.Param
        ' CodReg becomes the Cadap key and, prefixed with "O", the LVDocCusto row Tag.
        vParam(0).Campo = "UltAptReg" : vParam(0).Tipo = DbType.Double : vParam(0).Valor = CodReg
        vParam(1).Campo = "CodGastos" : vParam(1).Tipo = DbType.String : vParam(1).Valor = CodIntDocCusto
        vParam(2).Campo = "CodTipReg" : vParam(2).Tipo = DbType.String : vParam(2).Valor = "O"
        ' The item number is padded to two digits, so 7 is stored as "07", and the list text below
        ' uses the same form.
        vParam(3).Campo = "CodAptReg" : vParam(3).Tipo = DbType.String : vParam(3).Valor = Outro.ItmOutro.ToString("00")
        vParam(4).Campo = "DscAptReg" : vParam(4).Tipo = DbType.String : vParam(4).Valor = Outro.DscOutro
        ' Unlike article rows, the record date is the form's document date rather than the current
        ' time.
        vParam(5).Campo = "DatAptReg" : vParam(5).Tipo = DbType.DateTime : vParam(5).Valor = Data.DateValue
        ' CstTotal is already the line total, so no quantity is involved. For 50 with tax 23 and
        ' rate 2: gross 61.5 and tax 11.5, or 100, 123 and 23 in local currency.
        vParam(6).Campo = "ValAptReg" : vParam(6).Tipo = DbType.Double : vParam(6).Valor = Outro.CstTotal
        vParam(7).Campo = "ValAptRegLoc" : vParam(7).Tipo = DbType.Double : vParam(7).Valor = Outro.CstTotal * RegMoedaDocCusto.Valor
        vParam(8).Campo = "CodTaxIva" : vParam(8).Tipo = DbType.Double : vParam(8).Valor = Outro.TaxaIVA
        vParam(9).Campo = "ValIvaReg" : vParam(9).Tipo = DbType.Double : vParam(9).Valor = Outro.CstTotal * (1 + (Outro.TaxaIVA / 100))
        vParam(10).Campo = "ValIvaRegLoc" : vParam(10).Tipo = DbType.Double : vParam(10).Valor = Outro.CstTotal * (1 + (Outro.TaxaIVA / 100)) * RegMoedaDocCusto.Valor
        vParam(11).Campo = "ValVliReg" : vParam(11).Tipo = DbType.Double : vParam(11).Valor = Outro.CstTotal * (Outro.TaxaIVA / 100)
        vParam(12).Campo = "ValVliRegLoc" : vParam(12).Tipo = DbType.Double : vParam(12).Valor = Outro.CstTotal * (Outro.TaxaIVA / 100) * RegMoedaDocCusto.Valor
        vParam(13).Campo = "CodOrdClb" : vParam(13).Tipo = DbType.String : vParam(13).Valor = Outro.CodOT
        vParam(14).Campo = "CodObjeto" : vParam(14).Tipo = DbType.String : vParam(14).Valor = Outro.CodObjeto
        vParam(15).Campo = "CodSistem" : vParam(15).Tipo = DbType.String : vParam(15).Valor = Outro.CodSistema
        vParam(16).Campo = "FlgTipEnt" : vParam(16).Tipo = DbType.String : vParam(16).Valor = Outro.FlgTipEnt
        vParam(17).Campo = "CodCenCst" : vParam(17).Tipo = DbType.String : vParam(17).Valor = Outro.CodCencusto
        vParam(18).Campo = "CodCliNte" : vParam(18).Tipo = DbType.String : vParam(18).Valor = Outro.CodCliente
        vParam(19).Campo = "CodConta_" : vParam(19).Tipo = DbType.String : vParam(19).Valor = Outro.CodRubrica
        vParam(20).Campo = "UltRqcEnc" : vParam(20).Tipo = DbType.Double : vParam(20).Valor = Outro.CodIntEncomenda
        vParam(21).Campo = "CodMoeda_" : vParam(21).Tipo = DbType.String : vParam(21).Valor = RegMoedaDocCusto.CodMoeda
        vParam(22).Campo = "VlrMoeda_" : vParam(22).Tipo = DbType.Double : vParam(22).Valor = RegMoedaDocCusto.Valor
        vParam(23).Campo = "CodRegFun" : vParam(23).Tipo = DbType.String : vParam(23).Valor = Principal.Utilizador.CodFuncionario
        vParam(24).Campo = "DatRegFun" : vParam(24).Tipo = DbType.DateTime : vParam(24).Valor = Now
        ' Other-cost rows do not update the article master or ArtigosNovos; only the list row is
        ' added.
        If Funções.BDInserir("Cadap", vParam) Then
            '    *** Inserir Outro ***
            Dim RegListView As New ListViewItem With {.Tag = "O" & CodReg, .Text = Outro.ItmOutro.ToString("00") & " - " & Outro.DscOutro}
            ' The same local-currency rule as for articles decides the displayed amount and the
            ' unrounded Tag value.
            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                RegListView.SubItems.Add(CDbl(Outro.CstTotal * RegMoedaDocCusto.Valor).ToDecimal) : RegListView.SubItems(1).Tag = Outro.CstTotal * RegMoedaDocCusto.Valor
            Else
                RegListView.SubItems.Add(CDbl(Outro.CstTotal).ToDecimal) : RegListView.SubItems(1).Tag = Outro.CstTotal
            End If
            RegListView.SubItems.Add(CDate(Data.DateValue).ToString(Propriedades.DateFormat))
            RegListView.SubItems.Add(Outro.CodOT)
            RegListView.SubItems.Add(Outro.CodObjeto)
            ' The entity column follows the same "I" / "E" rule as for articles.
            If Outro.FlgTipEnt = "I" Then
                RegListView.SubItems.Add(Outro.CodCencusto)
            ElseIf Outro.FlgTipEnt = "E" Then
                RegListView.SubItems.Add(Outro.CodCliente)
            Else
                RegListView.SubItems.Add("")
            End If
            RegListView.SubItems.Add(Outro.CodRubrica)
            ' No ForeColor is set here, unlike article rows.
            RegListView.ImageIndex = 4
            LVDocCusto.Items.Add(RegListView)
            IncluirOutrosEncomenda = True
        Else
            ' Returns False without touching the list when the insert fails.
            IncluirOutrosEncomenda = False
        End If

    End Function

    ''' <summary>
    ''' Opens a RegAbast dialog preset with this document's internal code and header fields, and
    ''' refreshes the document total if RegAlterado is set when the dialog closes.
    ''' </summary>
    Public Sub IncluirRegAbastecimento()

        ' The Tag tells the dialog it is adding an item to an existing cost document, and
        ' CodIntDocCusto links its rows to this document.
        Dim RegAbastecimento As New RegAbast With {.Tag = "IncluirDocItemCusto", .CodIntDocCusto = CodIntDocCusto}
        With RegAbastecimento
            ' The document type is passed both as code (Tag) and as displayed text, and the
            ' supplier is passed the same way, so the dialog shows the same values.
            .CodDocCusto.Tag = CodTipoDocumento.Tag : .CodDocCusto.Text = CodTipoDocumento.Text
            .RefDocumento.Text = RefDocumento.Text
            .DscDocCusto.Text = DscDocumento.Text
            .CodFornecedor.Tag = CodFornecedor.Tag : .CodFornecedor.Text = CodFornecedor.Text
            .Ref01.Text = Ref01.Text
            .Ref02.Text = Ref02.Text
            .Data.DateValue = Data.DateValue
        End With
        ' The dialog is modal, so the check below runs only after it has closed.
        RegAbastecimento.ShowDialog()

        ' When the flag is set, the Apply button is enabled and the document value recalculated;
        ' the flag is then reset so the next dialog starts from False.
        If RegAlterado Then
            Aplicar.Enabled = True
            ActualizarValorDocumentoCusto()
            RegAlterado = False
        End If

        ' Focus returns to the item list whether or not anything changed.
        LVDocCusto.Select() : LVDocCusto.Focus()

    End Sub

End Class
