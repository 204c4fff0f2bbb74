' Saves an item cost movement edited on this form. GravarRegisto validates the input and makes
' sure a cost document exists, calling IncluirDocCusto to create one when the cost mode requires
' it and the user passes the licence and access checks. It then updates the Cadap row for CodReg,
' with amounts converted to global and local currency through RegMoeda. After a successful update
' it refreshes the row in the list named by the form's Tag, updates the linked cost document, the
' applied articles and the order reception, and queues an indicator recalculation. The two methods
' share CodIntDocCusto and CodDocumentoCusto: IncluirDocCusto sets them before inserting and
' clears CodIntDocCusto when the insert fails, which is how GravarRegisto detects the failure.
Partial Public Class RegArt
    Inherits System.Windows.Forms.Form


#Region " Código Gerado Automaticamente "

#Region " Objectos TorneLin - Não Alterar "
#End Region

#Region " Variáveis Globais "
#End Region

#Region " Variáveis Publicas "
#End Region

#Region " Rotinas de Gravação "
    ''' <summary>
    ''' Returns True only when validation passes, any required cost document exists or was created,
    ''' and the Cadap update succeeds. Every other path ends at the final Return False, with nothing
    ''' written to Cadap.
    ''' </summary>
    Public Function GravarRegisto() As Boolean
        Dim Param(30) As ObsaRen.Functions.Param
        If ValidarDados() Then
            ' The check against an existing cost document runs only while the document group box
            ' is enabled on the form.
            If GBDocCusto.Enabled Then VerificarDocumentoCusto()
            ' And binds tighter than Or in VB, so this reads TipoCusto Or (Modulo = "Custos" And
            ' TipoCusto = "Item"). Neither operator short-circuits, so all three comparisons are
            ' evaluated.
            If Propriedades.TipoCusto Or Modulo = "Custos" And TipoCusto = "Item" Then
                ' An empty CodIntDocCusto means no cost document is linked yet, so one has to be
                ' created before the movement can reference it.
                If CodIntDocCusto = "" Then
                    ' A failed licence check or access check returns False before anything is
                    ' written to the database.
                    If Licenciamento.VerificarCORC(Utilizador, True) Then
                        If Funções.VerificarAcesso(Utilizador, "CST001", True) Then
                            IncluirDocCusto()
                            ' IncluirDocCusto clears CodIntDocCusto when its insert fails, so an
                            ' empty code here means the document was not created and the save
                            ' stops.
                            If CodIntDocCusto = "" Then Return False
                            ' Once the document exists, its description field is locked on the
                            ' form.
                            DscDocCusto.Enabled = False
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End If
            End If
            ' The array has 31 slots (0 to 30), and each one is filled below before the update
            ' uses the array.
            Param(0).Campo = "CodTipReg" : Param(0).Tipo = DbType.String : Param(0).Valor = "M"
            Param(1).Campo = "CodGastos" : Param(1).Tipo = DbType.String : Param(1).Valor = CodIntDocCusto
            Param(2).Campo = "CodDocCst" : Param(2).Tipo = DbType.String : Param(2).Valor = CodDocumentoCusto
            Param(3).Campo = "CodTipMov" : Param(3).Tipo = DbType.String : Param(3).Valor = CodDocCusto.Tag
            Param(4).Campo = "CodRefere" : Param(4).Tipo = DbType.String : Param(4).Valor = RefDocumento.Text
            Param(5).Campo = "CodForNcd" : Param(5).Tipo = DbType.String : Param(5).Valor = CodFornecedor.Tag
            Param(6).Campo = "FlgArmaze" : Param(6).Tipo = DbType.Boolean : Param(6).Valor = OPSaidaArmazem.Checked
            ' The date and the time text are joined into one string, such as "date 14:30", and
            ' stored as a single DateTime value.
            Param(7).Campo = "DatAptReg" : Param(7).Tipo = DbType.DateTime : Param(7).Valor = Data.DateValue & " " & Hora.Text
            Param(8).Campo = "CodArtigo" : Param(8).Tipo = DbType.String : Param(8).Valor = CodArtigo.Tag
            ' For a warehouse exit, the stored quantity comes from QuantSaidaArmazem. The amounts
            ' below are still computed from Quantidade.Tag.
            Param(9).Campo = "QtdArtigo" : Param(9).Tipo = DbType.Double : Param(9).Valor = If(OPSaidaArmazem.Checked, QuantSaidaArmazem, Quantidade.Tag)
            ' Each monetary value is stored twice: once converted to the global currency and once
            ' to the local currency, both using the movement's RegMoeda.
            Param(10).Campo = "CstArtigo" : Param(10).Tipo = DbType.Double : Param(10).Valor = ConverterMoedaGlobal(CustoUnitario.Tag, RegMoeda)
            Param(11).Campo = "CstArtigoLoc" : Param(11).Tipo = DbType.Double : Param(11).Valor = ConverterMoedaLocal(CustoUnitario.Tag, RegMoeda)
            ' The base amount is quantity times unit cost. For example, 4 × 2.5 gives 10, which is
            ' then converted.
            Param(12).Campo = "ValAptReg" : Param(12).Tipo = DbType.Double : Param(12).Valor = ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda)
            Param(13).Campo = "ValAptRegLoc" : Param(13).Tipo = DbType.Double : Param(13).Valor = ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda)
            Param(14).Campo = "CodTaxIva" : Param(14).Tipo = DbType.Double : Param(14).Valor = TXIVA.Text
            Param(15).Campo = "ValIvaReg" : Param(15).Tipo = DbType.Double : Param(15).Valor = ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda)
            Param(16).Campo = "ValIvaRegLoc" : Param(16).Tipo = DbType.Double : Param(16).Valor = ConverterMoedaLocal(CustoTotal.Tag, RegMoeda)
            ' The tax amount is base × rate / 100. For example, quantity 4, cost 2.5 and TXIVA 23
            ' give 10 × 0.23 = 2.3.
            Param(17).Campo = "ValVliReg" : Param(17).Tipo = DbType.Double : Param(17).Valor = ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (CDbl(TXIVA.Text) / 100), RegMoeda)
            Param(18).Campo = "ValVliRegLoc" : Param(18).Tipo = DbType.Double : Param(18).Valor = ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (CDbl(TXIVA.Text) / 100), RegMoeda)
            Param(19).Campo = "CodOrdClb" : Param(19).Tipo = DbType.String : Param(19).Valor = CodOT.Tag
            Param(20).Campo = "CodObjeto" : Param(20).Tipo = DbType.String : Param(20).Valor = CodObjecto.Tag
            Param(21).Campo = "CodSistem" : Param(21).Tipo = DbType.String : Param(21).Valor = CodSistema
            ' "E" marks a client entity. Any other CenCusto tag, including an unexpected one, is
            ' stored as "I".
            Param(22).Campo = "FlgTipEnt" : Param(22).Tipo = DbType.String : Param(22).Valor = If(CenCusto.Tag = "Cliente", "E", "I")
            ' The cost centre comes from RegCentroCusto only for the "CenCusto" tag. Every other
            ' tag takes the client's cost centre.
            Param(23).Campo = "CodCenCst" : Param(23).Tipo = DbType.String : Param(23).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, RegCliente.CodCenCst)
            ' The client code is filled only for client entities and left empty otherwise.
            Param(24).Campo = "CodCliNte" : Param(24).Tipo = DbType.String : Param(24).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            Param(25).Campo = "CodConta_" : Param(25).Tipo = DbType.String : Param(25).Valor = CodRubrica.Tag
            Param(26).Campo = "ObsAptReg" : Param(26).Tipo = DbType.String : Param(26).Valor = Observacoes.Text
            Param(27).Campo = "CodMoeda_" : Param(27).Tipo = DbType.String : Param(27).Valor = RegMoeda.CodMoeda
            Param(28).Campo = "VlrMoeda_" : Param(28).Tipo = DbType.Double : Param(28).Valor = RegMoeda.Valor
            Param(29).Campo = "CodUpdFun" : Param(29).Tipo = DbType.String : Param(29).Valor = Utilizador.CodFuncionario
            Param(30).Campo = "DatUpdFun" : Param(30).Tipo = DbType.DateTime : Param(30).Valor = Now
            ' Only the row whose UltAptReg equals CodReg is updated. If the update fails, none of
            ' the follow-up steps run and the method returns False.
            If Funções.BDActualizar("Cadap", Param, "UltAptReg = " & CodReg) Then
                ' The item cost value is recalculated and the attached documents are saved before
                ' any list row is refreshed.
                ActualizarValorItemCusto(CodReg) : GravarDocumentos()
                ' Each Tag block below refreshes the row of the form that opened this one, so that
                ' list shows the saved values without a reload. Only the block whose Tag matches
                ' runs.
                If Tag = "AbrirItemCusto" Then
                    With Principal.ListView.SelectedItems(0)
                        .Text = CodDocumentoCusto
                        ' The description combines the article text, the unit (only when one is
                        ' set) and the quantity. For example: "Article - kg - 4".
                        .SubItems(1).Text = RegArtigo.Texto & If(Unidade.Text <> "", " - " & Unidade.Text, "") & " - " & CDbl(Quantidade.Tag).ToDecimal
                        .SubItems(2).Text = (CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)).ToDecimal
                        .SubItems(3).Text = CDate(Data.DateValue).ToString(Propriedades.DateFormat)
                        .SubItems(4).Text = If(Not String.IsNullOrEmpty(CodOT.Tag), CodOT.Tag, "")
                        .SubItems(5).Text = If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, "")
                        .SubItems(6).Text = If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, "")
                        .SubItems(7).Text = If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, "")
                        .ForeColor = If(OPSaidaArmazem.Checked, Color.Gray, SystemColors.ControlText)
                        ' Gray text and image 29 mark a warehouse exit in the main list, while
                        ' image 23 marks a normal entry. The other lists use their own image
                        ' indexes.
                        .ImageIndex = If(OPSaidaArmazem.Checked, 29, 23)
                        .Selected = True : .Focused = True : .EnsureVisible()
                    End With
                End If
                If Tag = "AbrirArtigo" Then
                    ' Reg is the index of the row being edited in the opener's list. It must still
                    ' point at that row when this code runs.
                    With RegArtigos.ListView.Items(Reg)
                        .Text = CodDocumentoCusto
                        .SubItems(1).Text = CodArtigo.Tag
                        .SubItems(2).Text = RegArtigo.DscArtigo
                        ' This list shows date and time together, so the same joined string used
                        ' for DatAptReg is formatted with " HH:mm" added.
                        .SubItems(3).Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm")
                        .SubItems(4).Text = CDbl(Quantidade.Tag).ToDecimal
                        .SubItems(5).Text = Unidade.Text
                        .SubItems(6).Text = (CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)).ToDecimal
                        .SubItems(7).Text = If(Not String.IsNullOrEmpty(CodOT.Tag), CodOT.Tag, "")
                        .SubItems(8).Text = If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, "")
                        .SubItems(9).Text = If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, "")
                        .SubItems(10).Text = If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, "")
                        .ForeColor = If(OPSaidaArmazem.Checked, Color.Gray, SystemColors.ControlText)
                        .ImageIndex = If(OPSaidaArmazem.Checked, 1, 0)
                        .Selected = True : .Focused = True : .EnsureVisible()
                    End With
                End If
                If Tag = "AbrirRegistoOT" Then
                    With RegOT.LV4.Items(Reg)
                        .Text = CodDocumentoCusto
                        .SubItems(1).Text = CodArtigo.Tag
                        .SubItems(2).Text = RegArtigo.DscArtigo
                        .SubItems(3).Text = Unidade.Text
                        .SubItems(4).Text = CDate(Data.DateValue).ToString(Propriedades.DateFormat)
                        .SubItems(5).Text = CDbl(Quantidade.Tag).ToDecimal
                        .SubItems(6).Text = (CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)).ToDecimal
                        .SubItems(7).Text = If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, "")
                        .ForeColor = If(OPSaidaArmazem.Checked, Color.Gray, SystemColors.ControlText)
                        .ImageIndex = If(OPSaidaArmazem.Checked, 2, 1)
                        .Selected = True : .Focused = True : .EnsureVisible()
                        ' Flags the work-order form as having unsaved changes, because its grid
                        ' now differs from what it last loaded.
                        RegOT.RegAlterado = True
                    End With
                End If
                If Tag = "AbrirSaidaArmazem" Then
                    With MovArmazem.ListView.Items(Reg)
                        .Text = CodDocumentoCusto
                        .SubItems(1).Text = CodFuncionario.Tag
                        .SubItems(3).Text = CodArtigo.Tag
                        .SubItems(4).Text = RegArtigo.DscArtigo
                        .SubItems(5).Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat & " HH:mm")
                        .SubItems(6).Text = CDbl(Quantidade.Tag).ToDecimal
                        .SubItems(7).Text = Unidade.Text
                        ' In the warehouse exit list, the amount column uses the article's stored
                        ' cost RegArtigo.CstArtigo rather than the unit cost typed on this form.
                        .SubItems(8).Text = (CDbl(Quantidade.Tag) * CDbl(RegArtigo.CstArtigo)).ToDecimal
                        .SubItems(9).Text = If(Not String.IsNullOrEmpty(CodOT.Tag), CodOT.Tag, "")
                        .SubItems(10).Text = If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, "")
                        .SubItems(11).Text = If(Not String.IsNullOrEmpty(CodCenCusto.Tag), CodCenCusto.Tag, "")
                        .SubItems(12).Text = If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, "")
                        ' Rows in the warehouse exit list are always exits, so they always get
                        ' gray text and image 1.
                        .ForeColor = Color.Gray : .ImageIndex = 1
                        .Selected = True : .Focused = True : .EnsureVisible()
                    End With
                End If
                If Tag = "AbrirSaidaPedido" Then
                    With RegPedidoMat.LVArtEnt.Items(Reg)
                        .Text = CodDocumentoCusto
                        ' The account column of the material request row is overwritten only when
                        ' an account is selected. An empty account leaves the previous text in
                        ' place.
                        If Not String.IsNullOrEmpty(CodRubrica.Tag) Then .SubItems(6).Text = CodRubrica.Tag
                    End With
                End If
                ' The cost document is refreshed whenever the cost mode is on or a document is
                ' linked.
                If Propriedades.TipoCusto Or CodIntDocCusto <> "" Then ActualizarDocumentoCusto()
                ' Records which cost document code is now saved, so later code can compare the
                ' form's value with the stored one.
                CodIntDocCustoBD = CodIntDocCusto
                If RegArtigo.AplObjectos Then ActualizarArtigosAplicados()
                ' -1 means the movement is not tied to an order. Otherwise the order's reception,
                ' its own data and its cost document are updated, in that order.
                If CodIntEncomenda <> -1 Then
                    Encomendas.ActualizarRecepcaoEncomenda(CodIntEncomenda, Utilizador.CodFuncionario)
                    ActualizarEncomenda(CodIntEncomenda)
                    VerificarDocumentoCustoEncomenda()
                End If
                ' Reloads the tax rate list in TXIVA after the save.
                Funções.CarregarIVACadap(TXIVA)
                ' Movements opened from a work order are not queued for indicator recalculation
                ' here.
                If Tag <> "AbrirRegistoOT" Then
                    Dim Entrada As New ObsaRen.InputIndicador()
                    Entrada.Ano = CDate(Data.DateValue).Year
                    Entrada.CodObjeto = CodObjecto.Tag
                    Entrada.CodSistema = CodSistema
                    ' The indicator entity follows the same rule as the Cadap fields: a client for
                    ' "Cliente", otherwise the cost centre.
                    If CenCusto.Tag = "CenCusto" Then
                        Entrada.FlgTipEntidade = "I"
                        Entrada.CodEntidade = RegCentroCusto.CodCenCusto
                    ElseIf CenCusto.Tag = "Cliente" Then
                        Entrada.FlgTipEntidade = "E"
                        Entrada.CodEntidade = RegCliente.CodCliente
                    Else
                        Entrada.FlgTipEntidade = "I"
                        Entrada.CodEntidade = RegCentroCusto.CodCenCusto
                    End If
                    ' The entry is added to a shared list. If the worker is already busy, nothing
                    ' else is done here; the worker is started only when it is idle.
                    FAguardarIndicadores.InputIndCustos.Add(Entrada)
                    If Not FAguardarIndicadores.BWIndCustos.IsBusy Then FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                End If
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Inserts a new Gastos cost document built from the form's values. On success it links the
    ''' document to the current order when there is one. On failure it clears CodIntDocCusto to
    ''' signal that failure to GravarRegisto.
    ''' </summary>
    Public Sub IncluirDocCusto()
        Dim Param(20) As ObsaRen.Functions.Param
        Dim ParamEnc(1) As ObsaRen.Functions.Param
        ' The internal code is assigned before the insert. The visible document code joins the
        ' type tag and the reference, so type "FT" and reference "123" give "FT-123".
        CodIntDocCusto = Funções.CalcularCódigoDocCusto() : CodDocumentoCusto = CodDocCusto.Tag & "-" & RefDocumento.Text
        Param(0).Campo = "CodGastos" : Param(0).Tipo = DbType.String : Param(0).Valor = CodIntDocCusto
        ' Document type 0 is stored as fixed, and for that type the value and tax fields below are
        ' written as 0.
        Param(1).Campo = "FixGastos" : Param(1).Tipo = DbType.Boolean : Param(1).Valor = (RegTipoDocumento.TipoDocumento = 0)
        Param(2).Campo = "DscGastos" : Param(2).Tipo = DbType.String : Param(2).Valor = DscDocCusto.Text
        Param(3).Campo = "DatGastos" : Param(3).Tipo = DbType.DateTime : Param(3).Valor = Data.DateValue
        Param(4).Campo = "VlrGastos" : Param(4).Tipo = DbType.Double : Param(4).Valor = If(RegTipoDocumento.TipoDocumento = 0, 0, ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda))
        Param(5).Campo = "VlrGastosLoc" : Param(5).Tipo = DbType.Double : Param(5).Valor = If(RegTipoDocumento.TipoDocumento = 0, 0, ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda))
        Param(6).Campo = "IvaGastos" : Param(6).Tipo = DbType.Double : Param(6).Valor = If(RegTipoDocumento.TipoDocumento = 0, 0, ConverterMoedaGlobal(CustoTotal.Tag, RegMoeda))
        Param(7).Campo = "IvaGastosLoc" : Param(7).Tipo = DbType.Double : Param(7).Valor = If(RegTipoDocumento.TipoDocumento = 0, 0, ConverterMoedaLocal(CustoTotal.Tag, RegMoeda))
        Param(8).Campo = "VliGastos" : Param(8).Tipo = DbType.Double : Param(8).Valor = If(RegTipoDocumento.TipoDocumento = 0, 0, ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (CDbl(TXIVA.Text) / 100), RegMoeda))
        Param(9).Campo = "VliGastosLoc" : Param(9).Tipo = DbType.Double : Param(9).Valor = If(RegTipoDocumento.TipoDocumento = 0, 0, ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (CDbl(TXIVA.Text) / 100), RegMoeda))
        ' ImpGastos is written with the full converted amount for every document type, including
        ' type 0.
        Param(10).Campo = "ImpGastos" : Param(10).Tipo = DbType.Double : Param(10).Valor = ConverterMoedaGlobal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda)
        Param(11).Campo = "ImpGastosLoc" : Param(11).Tipo = DbType.Double : Param(11).Valor = ConverterMoedaLocal(CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag), RegMoeda)
        Param(12).Campo = "CodDocCst" : Param(12).Tipo = DbType.String : Param(12).Valor = CodDocumentoCusto
        Param(13).Campo = "CodTipMov" : Param(13).Tipo = DbType.String : Param(13).Valor = CodDocCusto.Tag
        Param(14).Campo = "CodRefere" : Param(14).Tipo = DbType.String : Param(14).Valor = RefDocumento.Text
        Param(15).Campo = "CodForNcd" : Param(15).Tipo = DbType.String : Param(15).Valor = CodFornecedor.Tag
        ' -1 is the placeholder order value written here, whether or not an order is linked. The
        ' order link itself goes into GastosEnc below.
        Param(16).Campo = "UltRqcEnc" : Param(16).Tipo = DbType.Double : Param(16).Valor = -1
        Param(17).Campo = "CodRef01_" : Param(17).Tipo = DbType.String : Param(17).Valor = Ref01.Text
        Param(18).Campo = "CodRef02_" : Param(18).Tipo = DbType.String : Param(18).Valor = Ref02.Text
        Param(19).Campo = "CodFunCnr" : Param(19).Tipo = DbType.String : Param(19).Valor = Utilizador.CodFuncionario
        Param(20).Campo = "FlgActivo" : Param(20).Tipo = DbType.Boolean : Param(20).Valor = True
        If Funções.BDInserir("Gastos", Param) Then
            ' When an order is linked, a GastosEnc row ties the new document code to that order.
            If CodIntEncomenda <> -1 Then
                ParamEnc(0).Campo = "CodGastos" : ParamEnc(0).Tipo = DbType.String : ParamEnc(0).Valor = CodIntDocCusto
                ParamEnc(1).Campo = "UltRqcEnc" : ParamEnc(1).Tipo = DbType.Double : ParamEnc(1).Valor = CodIntEncomenda
                Funções.BDInserir("GastosEnc", ParamEnc)
            End If
        Else
            ' Clearing the code makes the check after IncluirDocCusto in GravarRegisto return
            ' False, so no movement is saved against a document that was never created.
            CodIntDocCusto = ""
        End If
    End Sub
#End Region

#End Region

End Class
