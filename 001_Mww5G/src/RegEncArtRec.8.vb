' Records the receipt of an ordered article into stock from this form and writes the documents
' that go with it. GravarRegEntradas validates the form. If CodIntEntrada is still -1, it creates
' an entry document through IncluirDocEntrada. It then updates the existing Movimentos row for
' CodIntMovimento with values in the warehouse currency, and on success runs the follow-up updates
' for stock, the order and its list view. IncluirDocCusto and IncluirDocEntrada each allocate a
' new code, build a readable code from the document type tag and reference, insert a header row
' and then a link row that ties it to CodIntEncomenda. All three read the same form state:
' Quantidade.Tag, CstUnitario or CustoUnitario.Tag, TXIVA.Text, CenCusto.Tag and the loaded
' RegArmazem, RegMoeda, RegCentroCusto and RegCliente records.
Imports ObsaRen

Partial Public Class RegEncArtRec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the Movimentos update succeeds. It returns False when validation
    ''' fails, when the licence or MAT005 access check refuses, or when the update fails. It never
    ''' inserts a movement; it only updates the row whose UltMovMto equals CodIntMovimento.
    ''' </summary>
    Public Function GravarRegEntradas() As Boolean

        ' DESCRIÇÃO : Inserir ou Gravar um registo de Entradas
        ' PARAMETROS:
        ' RETORNA   : Boolean

        Dim RegParamSQL(21) As Functions.Param

        ' Nothing is written to the database unless ValidarDados passes.
        If ValidarDados() Then

            VerificarDocumentoCusto()

            ' A CodIntEntrada of -1 means no entry document exists yet. The document is created
            ' only when both the licence check and the MAT005 access check pass. Either refusal
            ' returns False before the movement is touched. DscDocCusto is then locked because its
            ' text has just been stored as the entry description.
            If CodIntEntrada = -1 Then
                If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAT005", True) Then
                        IncluirDocEntrada()
                        Me.DscDocCusto.Enabled = False
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            End If

            RegParamSQL(0).Campo = "CodMovMto"
            RegParamSQL(0).Tipo = DbType.String
            RegParamSQL(0).Valor = "E"

            RegParamSQL(1).Campo = "DatMovMto"
            RegParamSQL(1).Tipo = DbType.DateTime
            ' Date and time are joined as text and converted to DateTime when stored, so Hora.Text
            ' must hold a time the conversion accepts.
            RegParamSQL(1).Valor = Me.Data.DateValue & " " & Me.Hora.Text

            RegParamSQL(2).Campo = "UltEntrda"
            RegParamSQL(2).Tipo = DbType.Double
            ' Links the movement to its entry document, which is the one just created when
            ' CodIntEntrada was -1.
            RegParamSQL(2).Valor = Me.CodIntEntrada

            RegParamSQL(3).Campo = "CodArmaze"
            RegParamSQL(3).Tipo = DbType.String
            RegParamSQL(3).Valor = Me.CodArmazem.Tag

            RegParamSQL(4).Campo = "CodArtigo"
            RegParamSQL(4).Tipo = DbType.String
            RegParamSQL(4).Valor = Me.CodArtigo.Tag

            RegParamSQL(5).Campo = "CodLotArt"
            RegParamSQL(5).Tipo = DbType.String
            RegParamSQL(5).Valor = Me.CodLote.Tag

            RegParamSQL(6).Campo = "CodArtFcd"
            RegParamSQL(6).Tipo = DbType.String
            RegParamSQL(6).Valor = Me.CodArtigoFornecedor.Text

            RegParamSQL(7).Campo = "QtdMovMto"
            RegParamSQL(7).Tipo = DbType.Double
            RegParamSQL(7).Valor = Me.Quantidade.Tag

            RegParamSQL(8).Campo = "CstMovMto"
            RegParamSQL(8).Tipo = DbType.Double
            ' When the warehouse has a currency code, the unit cost is multiplied by the warehouse
            ' rate; otherwise the factor is 1.0. Example: CstUnitario 2.5 and VlrMoeda 4 give a
            ' stored unit cost of 10, and quantity 3 gives ValMovMto 30.
            RegParamSQL(8).Valor = CstUnitario * If(Me.RegArmazem.CodMoeda <> "", Me.RegArmazem.VlrMoeda, 1.0)

            RegParamSQL(9).Campo = "ValMovMto"
            RegParamSQL(9).Tipo = DbType.Double
            RegParamSQL(9).Valor = CDbl(Me.Quantidade.Tag) * CstUnitario * If(Me.RegArmazem.CodMoeda <> "", Me.RegArmazem.VlrMoeda, 1.0)

            RegParamSQL(10).Campo = "CodTaxIva"
            RegParamSQL(10).Tipo = DbType.Double
            ' The VAT rate is kept as the percentage typed in TXIVA. It must convert with CDbl
            ' because the next two values divide it by 100.
            RegParamSQL(10).Valor = Me.TXIVA.Text

            RegParamSQL(11).Campo = "ValIvaMov"
            RegParamSQL(11).Tipo = DbType.Double
            ' ValIvaMov is the value including VAT and ValVliMov (below) is the VAT alone. With
            ' quantity 3, cost 2.5, rate 23 and factor 1, they are 3 × 2.5 × 1.23 = 9.225 and 3 ×
            ' 2.5 × 0.23 = 1.725.
            RegParamSQL(11).Valor = CDbl(Me.Quantidade.Tag) * CstUnitario * (1 + CDbl(Me.TXIVA.Text) / 100) * If(Me.RegArmazem.CodMoeda <> "", Me.RegArmazem.VlrMoeda, 1.0)

            RegParamSQL(12).Campo = "ValVliMov"
            RegParamSQL(12).Tipo = DbType.Double
            RegParamSQL(12).Valor = CDbl(Me.Quantidade.Tag) * CstUnitario * (CDbl(Me.TXIVA.Text) / 100) * If(Me.RegArmazem.CodMoeda <> "", Me.RegArmazem.VlrMoeda, 1.0)

            RegParamSQL(13).Campo = "FlgTipEnt"
            RegParamSQL(13).Tipo = DbType.String
            ' FlgTipEnt is "E" only for a "Cliente" tag. "CenCusto" and any other tag, including
            ' none, give "I".
            If Me.CenCusto.Tag = "CenCusto" Then
                RegParamSQL(13).Valor = "I"
            ElseIf Me.CenCusto.Tag = "Cliente" Then
                RegParamSQL(13).Valor = "E"
            Else
                RegParamSQL(13).Valor = "I"
            End If

            RegParamSQL(14).Campo = "CodCenCst"
            RegParamSQL(14).Tipo = DbType.String
            ' At most one of CodCenCst and CodCliNte gets a code, chosen by CenCusto.Tag; the
            ' other is stored as an empty string.
            RegParamSQL(14).Valor = If(Me.CenCusto.Tag = "CenCusto", Me.RegCentroCusto.CodCenCusto, "")

            RegParamSQL(15).Campo = "CodCliNte"
            RegParamSQL(15).Tipo = DbType.String
            RegParamSQL(15).Valor = If(Me.CenCusto.Tag = "Cliente", Me.RegCliente.CodCliente, "")

            RegParamSQL(16).Campo = "CodConta_"
            RegParamSQL(16).Tipo = DbType.String
            RegParamSQL(16).Valor = Me.CodRubrica.Tag

            RegParamSQL(17).Campo = "ObsMovMto"
            RegParamSQL(17).Tipo = DbType.String
            RegParamSQL(17).Valor = Me.Observacoes.Text

            RegParamSQL(18).Campo = "UltRqcEnc"
            RegParamSQL(18).Tipo = DbType.Double
            ' UltRqcEnc and ItmEncArt tie the movement to the order and to the order item being
            ' received.
            RegParamSQL(18).Valor = Me.CodIntEncomenda

            RegParamSQL(19).Campo = "ItmEncArt"
            RegParamSQL(19).Tipo = DbType.Double
            RegParamSQL(19).Valor = Me.EncItmArtigo

            'Actualização de campos sempre que grava 
            RegParamSQL(20).Campo = "CodMoeda_"
            RegParamSQL(20).Tipo = DbType.String
            ' Currency code and rate come from the warehouse when it has a currency, otherwise
            ' from RegMoeda. They are rewritten on every save, so a changed rate replaces the
            ' stored one.
            RegParamSQL(20).Valor = If(Me.RegArmazem.CodMoeda <> "", Me.RegArmazem.CodMoeda, Me.RegMoeda.CodMoeda)

            'Actualização de campos sempre que grava 
            RegParamSQL(21).Campo = "VlrMoeda_"
            RegParamSQL(21).Tipo = DbType.Double
            RegParamSQL(21).Valor = If(Me.RegArmazem.CodMoeda <> "", Me.RegArmazem.VlrMoeda, Me.RegMoeda.Valor)

            ' The movement row must already exist; the update matches on CodIntMovimento.
            If Funções.BDActualizar("Movimentos", RegParamSQL, "UltMovMto = " & CodIntMovimento) Then

                ' The order's list view is refreshed only when the form was opened with the tag
                ' "AbrirRecArtigo". This requires RegEncomenda.LV2 to have a selected item,
                ' because SelectedItems(0) is read directly.
                If Me.Tag = "AbrirRecArtigo" Then

                    With RegEncomenda.LV2.SelectedItems(0)
                        .Text = CDate(Me.Data.DateValue & " " & Me.Hora.Text).ToString(Propriedades.DateFormat)
                        .SubItems(1).Text = Me.RegArtigo.Texto
                        .SubItems(2).Text = CDbl(Me.Quantidade.Tag).ToDecimal()
                        .SubItems(3).Text = Me.Unidade.Text
                        ' The shown value is quantity × unit cost × RegMoeda.Valor, not the
                        ' warehouse factor used for the stored values, so the two can differ when
                        ' the warehouse has its own currency.
                        .SubItems(4).Text = (CDbl(Me.Quantidade.Tag) * CstUnitario * Me.RegMoeda.Valor).ToDecimal()

                        ' Missing tags are shown as empty text, and column 6 is always cleared.
                        .SubItems(5).Text = If(Not Me.CodArmazem.Tag Is Nothing, Me.CodArmazem.Tag, "")
                        .SubItems(6).Text = ""
                        .SubItems(7).Text = If(Not Me.CodRubrica.Tag Is Nothing, Me.CodRubrica.Tag, "")

                        .ForeColor = Color.Gray
                        .ImageIndex = 4

                        ' Reselecting and scrolling keeps the updated row in view after its text
                        ' changes.
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With

                End If

                ' The follow-up steps run only after a successful update. CodIntEntradaBD is set
                ' to the entry code now stored with the movement.
                ActualizarDocumentoEntrada()

                Me.CodIntEntradaBD = Me.CodIntEntrada

                Funções.ConsolidarArtigo(Me.CodArmazem.Tag, Me.CodArtigo.Tag)

                Main.ActualizarSaldoArtigo(Me.CodArmazem.Tag, Me.CodArtigo.Tag)

                Funções.ActualizarArtigoFornecedorArmazem(Me.CodIntEntrada, Me.CodArmazem.Tag)

                VerificarEntradaEncomenda()

                Funções.CarregarIVAMovimentos(Me.TXIVA)

                ' Marks the order form as changed, so the change is known beyond this form.
                RegEncomenda.RegAlterado = True

                Return True

            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Inserts a cost document for this receipt and links it to the order through GastosEnc. If
    ''' either insert fails, both document codes are cleared.
    ''' </summary>
    Public Sub IncluirDocCusto()

        ' DESCRIÇÃO : Inserir uma linha de custo na base de dados
        ' PARAMETROS:
        ' RETORNA   :

        Dim RegParamSQL(20) As Functions.Param
        ' Holds the two fields of the GastosEnc link row inserted after the cost document.
        Dim RegParamSQL1(1) As Functions.Param

        ' DocCusto
        Me.CodIntDocCusto = Funções.CalcularCódigoDocCusto()

        ' The readable code is the type tag, a dash and the reference, for example tag "FT" with
        ' reference "123" gives "FT-123".
        Me.CodDocumentoCusto = Me.CodTipoDocumento.Tag & "-" & Me.RefDocumento.Text

        RegParamSQL(0).Campo = "CodGastos"
        RegParamSQL(0).Tipo = DbType.String
        RegParamSQL(0).Valor = Me.CodIntDocCusto

        'indicador que tem documento interno
        RegParamSQL(1).Campo = "FixGastos"
        RegParamSQL(1).Tipo = DbType.Boolean
        ' FixGastos is True only when TipoDocumento is 0, which the comments below describe as
        ' internal.
        RegParamSQL(1).Valor = CBool(If(CInt(Me.RegTipoDocumento.TipoDocumento) = 0, 1, 0))

        RegParamSQL(2).Campo = "DscGastos"
        RegParamSQL(2).Tipo = DbType.String
        RegParamSQL(2).Valor = Me.DscDocCusto.Text

        RegParamSQL(3).Campo = "DatGastos"
        RegParamSQL(3).Tipo = DbType.DateTime
        RegParamSQL(3).Valor = Me.Data.DateValue

        ' Verificação se o documento é de valor wor.RegTipoDocumento.TipoDocumento
        ' Se sim coloca valor zero
        '        0 - interno 1 - Compra
        RegParamSQL(4).Campo = "VlrGastos"
        RegParamSQL(4).Tipo = DbType.Double
        ' An internal document (TipoDocumento 0) stores zero for VlrGastos, IvaGastos, VliGastos
        ' and their local versions. ImpGastos and ImpGastosLoc are computed in every case.
        If CInt(Me.RegTipoDocumento.TipoDocumento) = 0 Then
            RegParamSQL(4).Valor = 0
        Else
            ' The foreign value divides the unit cost by RegMoeda.Valor, falling back to the
            ' undivided cost when that rate is 0 so there is no division by zero. Example:
            ' quantity 2, cost 100, rate 4 give 2 × 25 = 50.
            RegParamSQL(4).Valor = CDbl(Me.Quantidade.Tag) * If(Me.RegMoeda.Valor <> 0, CDbl(Me.CustoUnitario.Tag) / Me.RegMoeda.Valor, CDbl(Me.CustoUnitario.Tag))
        End If

        RegParamSQL(5).Campo = "VlrGastosLoc"
        RegParamSQL(5).Tipo = DbType.Double
        If CInt(Me.RegTipoDocumento.TipoDocumento) = 0 Then
            RegParamSQL(5).Valor = 0 ' No caso no nterno num metemos custo
        ElseIf Me.CenCusto.Tag = "CenCusto" And Me.RegCentroCusto.CodMoeda <> "" Then
            RegParamSQL(5).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) * Me.RegCentroCusto.VlrMoeda
        ElseIf Me.CenCusto.Tag = "Cliente" And Me.RegCliente.CodMoeda <> "" Then
            RegParamSQL(5).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) * Me.RegCliente.VlrMoeda
        Else
            RegParamSQL(5).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag)
        End If

        ' Verificação se o documento é de valor wor.RegTipoDocumento.TipoDocumento
        ' Se sim coloca valor zero
        RegParamSQL(6).Campo = "IvaGastos"
        RegParamSQL(6).Tipo = DbType.Double
        If CInt(Me.RegTipoDocumento.TipoDocumento) = 0 Then
            RegParamSQL(6).Valor = 0
        Else
            ' IvaGastos is the foreign value including VAT. Continuing the example with rate 23,
            ' it is 50 × 1.23 = 61.5.
            RegParamSQL(6).Valor = CDbl(Me.Quantidade.Tag) * If(Me.RegMoeda.Valor <> 0, CDbl(Me.CustoUnitario.Tag) / Me.RegMoeda.Valor, CDbl(Me.CustoUnitario.Tag)) * (1 + CDbl(Me.TXIVA.Text) / 100)
        End If

        RegParamSQL(7).Campo = "IvaGastosLoc"
        RegParamSQL(7).Tipo = DbType.Double
        If CInt(Me.RegTipoDocumento.TipoDocumento) = 0 Then
            RegParamSQL(7).Valor = 0 ' No caso no nterno num metemos custo
        ElseIf Me.CenCusto.Tag = "CenCusto" And Me.RegCentroCusto.CodMoeda <> "" Then
            RegParamSQL(7).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) * (1 + CDbl(Me.TXIVA.Text) / 100) * Me.RegCentroCusto.VlrMoeda
        ElseIf Me.CenCusto.Tag = "Cliente" And Me.RegCliente.CodMoeda <> "" Then
            RegParamSQL(7).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) * (1 + CDbl(Me.TXIVA.Text) / 100) * Me.RegCliente.VlrMoeda
        Else
            RegParamSQL(7).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) * (1 + CDbl(Me.TXIVA.Text) / 100)
        End If

        RegParamSQL(8).Campo = "VliGastos"
        RegParamSQL(8).Tipo = DbType.Double
        If CInt(Me.RegTipoDocumento.TipoDocumento) = 0 Then
            RegParamSQL(8).Valor = 0
        Else
            ' VliGastos is the VAT part only, 50 × 0.23 = 11.5 in the same example.
            RegParamSQL(8).Valor = CDbl(Me.Quantidade.Tag) * If(Me.RegMoeda.Valor <> 0, CDbl(Me.CustoUnitario.Tag) / Me.RegMoeda.Valor, CDbl(Me.CustoUnitario.Tag)) * (CDbl(Me.TXIVA.Text) / 100)
        End If

        RegParamSQL(9).Campo = "VliGastosLoc"
        RegParamSQL(9).Tipo = DbType.Double
        If CInt(Me.RegTipoDocumento.TipoDocumento) = 0 Then
            RegParamSQL(9).Valor = 0 ' No caso no nterno num metemos custo
        ElseIf Me.CenCusto.Tag = "CenCusto" And Me.RegCentroCusto.CodMoeda <> "" Then
            RegParamSQL(9).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) * (CDbl(Me.TXIVA.Text) / 100) * Me.RegCentroCusto.VlrMoeda
        ElseIf Me.CenCusto.Tag = "Cliente" And Me.RegCliente.CodMoeda <> "" Then
            RegParamSQL(9).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) * (CDbl(Me.TXIVA.Text) / 100) * Me.RegCliente.VlrMoeda
        Else
            RegParamSQL(9).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) * (CDbl(Me.TXIVA.Text) / 100)
        End If

        RegParamSQL(10).Campo = "ImpGastos"
        RegParamSQL(10).Tipo = DbType.Double
        ' ImpGastos is not zeroed for internal documents, unlike the value and VAT fields above.
        RegParamSQL(10).Valor = CDbl(Me.Quantidade.Tag) * If(Me.RegMoeda.Valor <> 0, CDbl(Me.CustoUnitario.Tag) / Me.RegMoeda.Valor, CDbl(Me.CustoUnitario.Tag))

        RegParamSQL(11).Campo = "ImpGastosLoc"
        RegParamSQL(11).Tipo = DbType.Double
        If Me.CenCusto.Tag = "CenCusto" And Me.RegCentroCusto.CodMoeda <> "" Then
            RegParamSQL(11).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) * Me.RegCentroCusto.VlrMoeda
        ElseIf Me.CenCusto.Tag = "Cliente" And Me.RegCliente.CodMoeda <> "" Then
            RegParamSQL(11).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag) * Me.RegCliente.VlrMoeda
        Else
            RegParamSQL(11).Valor = CDbl(Me.Quantidade.Tag) * CDbl(Me.CustoUnitario.Tag)
        End If

        RegParamSQL(12).Campo = "CodDocCst"
        RegParamSQL(12).Tipo = DbType.String
        RegParamSQL(12).Valor = Me.CodDocumentoCusto

        RegParamSQL(13).Campo = "CodTipMov"
        RegParamSQL(13).Tipo = DbType.String
        RegParamSQL(13).Valor = Me.CodTipoDocumento.Tag

        RegParamSQL(14).Campo = "CodRefere"
        RegParamSQL(14).Tipo = DbType.String
        RegParamSQL(14).Valor = Me.RefDocumento.Text

        RegParamSQL(15).Campo = "CodForNcd"
        RegParamSQL(15).Tipo = DbType.String
        RegParamSQL(15).Valor = Me.CodFornecedor.Tag

        ' este código de encomenda deve ser actualizado depois da encomenda ser criada a priori isto 
        ' não deve ter qq valor associado ou não existir uma encomenda associada
        RegParamSQL(16).Campo = "UltRqcEnc"
        RegParamSQL(16).Tipo = DbType.Double
        ' The cost document itself stores -1 for the order. The order link is written separately
        ' to GastosEnc after the insert.
        RegParamSQL(16).Valor = -1 ' estava CodIntEncomenda mas foi trocado para grava apenas -1

        RegParamSQL(17).Campo = "CodRef01_"
        RegParamSQL(17).Tipo = DbType.String
        RegParamSQL(17).Valor = Me.Ref01.Text

        RegParamSQL(18).Campo = "CodRef02_"
        RegParamSQL(18).Tipo = DbType.String
        RegParamSQL(18).Valor = Me.Ref02.Text

        ' usado para por toda a gente acede-e aos daddos 
        RegParamSQL(19).Campo = "CodFunCnr"
        RegParamSQL(19).Tipo = DbType.String
        ' Records the logged-in user's employee code on the cost document.
        RegParamSQL(19).Valor = Principal.Utilizador.CodFuncionario

        RegParamSQL(20).Campo = "FlgActivo"
        RegParamSQL(20).Tipo = DbType.Boolean
        RegParamSQL(20).Valor = True

        'Gravação do documento de custo 
        If Funções.BDInserir("Gastos", RegParamSQL) Then
            RegParamSQL1(0).Campo = "CodGastos"
            RegParamSQL1(0).Tipo = DbType.String
            RegParamSQL1(0).Valor = Me.CodIntDocCusto

            RegParamSQL1(1).Campo = "UltRqcEnc"
            RegParamSQL1(1).Tipo = DbType.Double
            RegParamSQL1(1).Valor = Me.CodIntEncomenda

            ' A failure of either insert falls through to clearing both codes. A Gastos row
            ' already inserted stays in place when only the GastosEnc insert fails.
            If Funções.BDInserir("GastosEnc", RegParamSQL1) Then Return

        End If
        Me.CodIntDocCusto = ""
        Me.CodDocumentoCusto = ""

    End Sub

    ''' <summary>
    ''' Allocates a new entry code and inserts the Entradas header, then an EntradasEnc row linking
    ''' it to the order. Neither insert result changes CodIntEntrada, so GravarRegEntradas goes on
    ''' to save the movement against the new code even if these inserts fail.
    ''' </summary>
    Public Sub IncluirDocEntrada()

        ' DESCRIÇÃO : Inserir linas de entrada na base de dados
        ' PARAMETROS:
        ' RETORNA   :

        Dim RegParamSQL(13) As Functions.Param
        Dim RegParamSQL1(1) As Functions.Param

        ' DocEntrada

        Me.CodIntEntrada = Funções.CalcularCódigoEntrada

        ' Built the same way as the cost document code: type tag, a dash, reference.
        Me.CodEntrada = Me.CodTipoDocumento.Tag & "-" & Me.RefDocumento.Text

        RegParamSQL(0).Campo = "UltEntrda"
        RegParamSQL(0).Tipo = DbType.Double
        RegParamSQL(0).Valor = Me.CodIntEntrada

        RegParamSQL(1).Campo = "CodArmaze"
        RegParamSQL(1).Tipo = DbType.String
        RegParamSQL(1).Valor = Me.CodArmazem.Tag

        RegParamSQL(2).Campo = "CodEntrda"
        RegParamSQL(2).Tipo = DbType.String
        RegParamSQL(2).Valor = Me.CodEntrada

        RegParamSQL(3).Campo = "CodTipMov"
        RegParamSQL(3).Tipo = DbType.String
        RegParamSQL(3).Valor = Me.CodTipoDocumento.Tag

        RegParamSQL(4).Campo = "DocEntrda"
        RegParamSQL(4).Tipo = DbType.String
        RegParamSQL(4).Valor = Me.RefDocumento.Text

        RegParamSQL(5).Campo = "DatEntrda"
        RegParamSQL(5).Tipo = DbType.DateTime
        RegParamSQL(5).Valor = Me.Data.DateValue & " " & Me.Hora.Text

        RegParamSQL(6).Campo = "DscEntrda"
        RegParamSQL(6).Tipo = DbType.String
        RegParamSQL(6).Valor = Me.DscDocCusto.Text

        RegParamSQL(7).Campo = "CodForNcd"
        RegParamSQL(7).Tipo = DbType.String
        RegParamSQL(7).Valor = Me.CodFornecedor.Tag

        RegParamSQL(8).Campo = "VlrEntrda"
        RegParamSQL(8).Tipo = DbType.Double
        ' VlrEntrda, IvaEntrda and VliEntrda use the same formulas as ValMovMto, ValIvaMov and
        ' ValVliMov. The new document's totals therefore equal the values of the movement saved
        ' with it.
        RegParamSQL(8).Valor = CDbl(Me.Quantidade.Tag) * CstUnitario * If(Me.RegArmazem.CodMoeda <> "", Me.RegArmazem.VlrMoeda, 1.0)

        RegParamSQL(9).Campo = "IvaEntrda"
        RegParamSQL(9).Tipo = DbType.Double
        RegParamSQL(9).Valor = CDbl(Me.Quantidade.Tag) * CstUnitario * (1 + CDbl(Me.TXIVA.Text) / 100) * If(Me.RegArmazem.CodMoeda <> "", Me.RegArmazem.VlrMoeda, 1.0)

        RegParamSQL(10).Campo = "VliEntrda"
        RegParamSQL(10).Tipo = DbType.Double
        RegParamSQL(10).Valor = CDbl(Me.Quantidade.Tag) * CstUnitario * (CDbl(Me.TXIVA.Text) / 100) * If(Me.RegArmazem.CodMoeda <> "", Me.RegArmazem.VlrMoeda, 1.0)

        RegParamSQL(11).Campo = "FlgCnsLid"
        RegParamSQL(11).Tipo = DbType.Boolean
        ' A new entry document is inserted with FlgCnsLid False.
        RegParamSQL(11).Valor = False

        RegParamSQL(12).Campo = "CodRef01_"
        RegParamSQL(12).Tipo = DbType.String
        RegParamSQL(12).Valor = Me.Ref01.Text

        RegParamSQL(13).Campo = "CodRef02_"
        RegParamSQL(13).Tipo = DbType.String
        RegParamSQL(13).Valor = Me.Ref02.Text

        If Funções.BDInserir("Entradas", RegParamSQL) Then

            RegParamSQL1(0).Campo = "UltEntrda"
            RegParamSQL1(0).Tipo = DbType.Double
            RegParamSQL1(0).Valor = Me.CodIntEntrada

            RegParamSQL1(1).Campo = "UltRqcEnc"
            RegParamSQL1(1).Tipo = DbType.Double
            RegParamSQL1(1).Valor = Me.CodIntEncomenda

            ' The result of the link insert is not checked.
            Funções.BDInserir("EntradasEnc", RegParamSQL1)

        End If

    End Sub

End Class
