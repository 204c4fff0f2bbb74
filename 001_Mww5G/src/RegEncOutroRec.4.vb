' Saves an edited "other" expense record of an order, and first creates a linked cost document
' when one is required. GravarRegCadap validates the form and, if needed, calls IncluirDocCusto.
' It then updates the Cadap row and refreshes the order's list row. After that it updates the cost
' document, reloads VAT and queues an indicator recalculation. IncluirDocCusto inserts into Gastos
' and then GastosEnc, and sets the form-level CodIntDocCusto and CodDocumentoCusto that
' GravarRegCadap reads right after it. Amounts come from Custo.Tag in two forms: divided by
' RegMoeda.Valor for the record currency, or multiplied by the chosen entity's rate for the local
' value.
Imports System.Data.OleDb

Partial Public Class RegEncOutroRec
    Inherits Form

    ''' <summary>
    ''' Returns True only when the Cadap update succeeds. Validation failure, cost-document creation
    ''' failure or update failure give False, and Return Nothing in a Boolean function also yields
    ''' False.
    ''' </summary>
    Function GravarRegCadap() As Boolean

        ' Declared with upper bound 26, so it holds 27 parameters, indices 0 to 26, and every slot
        ' is filled below before BDActualizar receives the array.
        Dim EParam(26) As ObsaRen.Functions.Param
        Dim Nome As String = String.Empty


        If Me.ValidarDados Then

            VerificarDocumentoCusto()

            ' A new cost document is created only when cost-type mode is on and no document code
            ' is set. The licence check and the CST001 access check must both pass first.
            If Propriedades.TipoCusto = True AndAlso CodIntDocCusto = "" Then
                If Licenciamento.VerificarCORC(Principal.Utilizador, True) = False Then Return Nothing
                If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) = False Then Return Nothing

                IncluirDocCusto()
                ' IncluirDocCusto clears CodIntDocCusto when either insert fails, so an empty code
                ' here means creation failed and Cadap is left untouched.
                If CodIntDocCusto = "" Then Return False
                ' Once the document exists, its description can no longer be edited from this
                ' form.
                DscDocCusto.Enabled = False
            End If

            EParam(0).Campo = "CodTipReg"
            EParam(0).Tipo = DbType.String
            EParam(0).Valor = "O"
            EParam(1).Campo = "CodGastos"
            EParam(1).Tipo = DbType.String
            EParam(1).Valor = CodIntDocCusto
            EParam(2).Campo = "CodDocCst"
            EParam(2).Tipo = DbType.String
            EParam(2).Valor = CodDocumentoCusto
            EParam(3).Campo = "CodTipMov"
            EParam(3).Tipo = DbType.String
            EParam(3).Valor = CodTipoDocumento.Tag
            EParam(4).Campo = "CodRefere"
            EParam(4).Tipo = DbType.String
            EParam(4).Valor = RefDocumento.Text
            EParam(5).Campo = "CodForNcd"
            EParam(5).Tipo = DbType.String
            EParam(5).Valor = CodFornecedor.Tag
            EParam(6).Campo = "CodAptReg"
            EParam(6).Tipo = DbType.String
            EParam(6).Valor = CodRegisto.Text
            EParam(7).Campo = "DscAptReg"
            EParam(7).Tipo = DbType.String
            EParam(7).Valor = DscRegisto.Text
            EParam(8).Campo = "DatAptReg"
            EParam(8).Tipo = DbType.DateTime
            EParam(8).Valor = Data.DateValue
            EParam(9).Campo = "ValAptReg"
            EParam(9).Tipo = DbType.Double
            ' Record-currency net amount: with Custo.Tag 100 and RegMoeda.Valor 2 this stores 50.
            ' A zero rate stores Custo.Tag unchanged instead of dividing by zero.
            EParam(9).Valor = If(RegMoeda.Valor <> 0, (CDbl(Custo.Tag) / RegMoeda.Valor), Custo.Tag) 'Opção O Valor total do registo é introduzido na moeda definida pelo processo.
            EParam(10).Campo = "ValAptRegLoc"
            EParam(10).Tipo = DbType.Double
            ' Local net amount uses the selected cost centre's or client's rate only when that
            ' entity has a currency code, e.g. 100 × 1.1 = 110. Otherwise Custo.Tag is stored as
            ' is.
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                EParam(10).Valor = CDbl(Custo.Tag) * RegCentroCusto.VlrMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                EParam(10).Valor = CDbl(Custo.Tag) * RegCliente.VlrMoeda
            Else
                EParam(10).Valor = CDbl(Custo.Tag)
            End If
            ' The VAT rate is read from TXIVA.Text, and the arithmetic on it below relies on
            ' implicit string-to-number conversion, so non-numeric text raises a cast error.
            EParam(11).Campo = "CodTaxIva"
            EParam(11).Tipo = DbType.Double
            EParam(11).Valor = TXIVA.Text
            EParam(12).Campo = "ValIvaReg"
            EParam(12).Tipo = DbType.Double
            ' Gross amount is net × (1 + rate/100): net 50 at rate 23 gives 50 × 1.23 = 61.5.
            EParam(12).Valor = If(RegMoeda.Valor <> 0, (CDbl(Custo.Tag) / RegMoeda.Valor), CDbl(Custo.Tag)) * (1 + TXIVA.Text / 100) 'Opção O Valor total do registo é introduzido na moeda definida pelo processo.
            EParam(13).Campo = "ValIvaRegLoc"
            EParam(13).Tipo = DbType.Double
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                EParam(13).Valor = CDbl(Custo.Tag) * (1 + TXIVA.Text / 100) * RegCentroCusto.VlrMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                EParam(13).Valor = CDbl(Custo.Tag) * (1 + TXIVA.Text / 100) * RegCliente.VlrMoeda
            Else
                EParam(13).Valor = CDbl(Custo.Tag) * (1 + TXIVA.Text / 100)
            End If
            EParam(14).Campo = "ValVliReg"
            EParam(14).Tipo = DbType.Double
            ' VAT alone is net × rate/100: net 50 at rate 23 gives 11.5, which is the gross 61.5
            ' minus the net 50.
            EParam(14).Valor = If(RegMoeda.Valor <> 0, (CDbl(Custo.Tag) / RegMoeda.Valor), CDbl(Custo.Tag)) * (TXIVA.Text / 100) 'Opção O Valor total do registo é introduzido na moeda definida pelo processo.
            EParam(15).Campo = "ValVliRegLoc"
            EParam(15).Tipo = DbType.Double
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                EParam(15).Valor = CDbl(Custo.Tag) * (TXIVA.Text / 100) * RegCentroCusto.VlrMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                EParam(15).Valor = CDbl(Custo.Tag) * (TXIVA.Text / 100) * RegCliente.VlrMoeda
            Else
                EParam(15).Valor = CDbl(Custo.Tag) * (TXIVA.Text / 100)
            End If
            ' "E" is written only for a client. A cost centre and any other CenCusto.Tag value
            ' both give "I".
            EParam(16).Campo = "FlgTipEnt"
            EParam(16).Tipo = DbType.String
            If CenCusto.Tag = "CenCusto" Then
                EParam(16).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                EParam(16).Valor = "E"
            Else
                EParam(16).Valor = "I"
            End If
            EParam(17).Campo = "CodOrdClb"
            EParam(17).Tipo = DbType.String
            EParam(17).Valor = CodOT.Tag
            EParam(18).Campo = "CodObjeto"
            EParam(18).Tipo = DbType.String
            EParam(18).Valor = CodObjecto.Tag
            EParam(19).Campo = "CodSistem"
            EParam(19).Tipo = DbType.String
            EParam(19).Valor = CodSistema
            EParam(20).Campo = "CodCenCst"
            EParam(20).Tipo = DbType.String
            ' Any tag other than "CenCusto", not only "Cliente", takes the cost centre code from
            ' RegCliente.
            If CenCusto.Tag = "CenCusto" Then
                EParam(20).Valor = RegCentroCusto.CodCenCusto
            Else
                EParam(20).Valor = RegCliente.CodCenCst 'Codigo do Centro de custo do Cliente
            End If
            EParam(21).Campo = "CodCliNte"
            EParam(21).Tipo = DbType.String
            ' The client code is filled only for a client entry and is an empty string otherwise.
            If CenCusto.Tag = "Cliente" Then
                EParam(21).Valor = RegCliente.CodCliente
            Else
                EParam(21).Valor = ""
            End If
            EParam(22).Campo = "CodConta_"
            EParam(22).Tipo = DbType.String
            EParam(22).Valor = CodRubrica.Tag
            EParam(23).Campo = "ObsAptReg"
            EParam(23).Tipo = DbType.String
            EParam(23).Valor = Observacoes.Text
            EParam(24).Campo = "UltRqcEnc" 'Código da encomenda associada
            EParam(24).Tipo = DbType.Double
            EParam(24).Valor = CodIntEncomenda 'Código Interno da Encomenda
            ' Currency code and rate follow the same precedence as the local amounts. The entity's
            ' currency is used when it has one, otherwise RegMoeda's, so stored code, rate and
            ' local values agree.
            EParam(25).Campo = "CodMoeda_"
            EParam(25).Tipo = DbType.String
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                EParam(25).Valor = RegCentroCusto.CodMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                EParam(25).Valor = RegCliente.CodMoeda
            Else
                EParam(25).Valor = RegMoeda.CodMoeda
            End If
            EParam(26).Campo = "VlrMoeda_"
            EParam(26).Tipo = DbType.Double
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                EParam(26).Valor = RegCentroCusto.VlrMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                EParam(26).Valor = RegCliente.VlrMoeda
            Else
                EParam(26).Valor = RegMoeda.Valor
            End If

            ' The Cadap row is selected by concatenating CodIntCadap into the UltAptReg condition.
            ' Every follow-up step below runs only when this update reports success.
            If Funções.BDActualizar("Cadap", EParam, "UltAptReg = " & CodIntCadap) Then

                ' Both Main routines receive the same record code after the update, so they work
                ' on the values just saved.
                Main.ActualizarCadapRegUtilizador(CodIntCadap, "U")

                Main.ActualizarValorItemCusto(CodIntCadap)

                ' Only when the form was opened with Tag "AbrirRecOutro" is the selected row of
                ' RegEncomenda.LV4 rewritten in place. This requires that a row is selected,
                ' otherwise SelectedItems(0) throws.
                If Me.Tag = "AbrirRecOutro" Then
                    Dim item As ListViewItem = RegEncomenda.LV4.SelectedItems(0)
                    ' The columns hold date, description, cost, linked names and rubric, in that
                    ' order.
                    item.Text = CDate(Data.DateValue).ToString(Propriedades.DateFormat)
                    item.SubItems(1).Text = DscRegisto.Text.Trim
                    item.SubItems(2).Text = CDbl(Custo.Tag).ToDecimal()
                    ' Nome joins the order, object and cost-centre or client texts with " / ",
                    ' skipping absent ones. An order text "A" and object text "B" give "A / B".
                    Nome = ""
                    If CodOT.Tag IsNot Nothing Then
                        Nome = RegOT1.Texto
                    End If
                    If CodObjecto.Tag IsNot Nothing Then
                        If Nome <> "" Then : Nome = Nome & " / " & RegObjecto.Texto
                        Else : Nome = RegObjecto.Texto
                        End If
                    End If
                    If CenCusto.Tag = "CenCusto" Then
                        If CodCenCusto.Tag IsNot Nothing Then
                            If Nome <> "" Then : Nome = Nome & " / " & RegCentroCusto.Texto
                            Else : Nome = RegCentroCusto.Texto
                            End If
                        End If
                    ElseIf CenCusto.Tag = "Cliente" Then
                        ' The client branch also tests CodCenCusto.Tag before using
                        ' RegCliente.Texto.
                        If CodCenCusto.Tag IsNot Nothing Then
                            If Nome <> "" Then : Nome = Nome & " / " & RegCliente.Texto
                            Else : Nome = RegCliente.Texto
                            End If
                        End If
                    End If
                    item.SubItems(3).Text = Nome

                    If CodRubrica.Tag IsNot Nothing Then
                        item.SubItems(4).Text = CodRubrica.Tag
                    Else
                        item.SubItems(4).Text = ""
                    End If

                    item.ImageIndex = 5 'Icone de indicador sem documentos de custo.
                    item.Selected = True
                    item.Focused = True
                    item.EnsureVisible()
                    item = Nothing
                End If
                ' Or means the document is updated whenever cost-type mode is on, even with no
                ' document code, and also whenever a code exists with the mode off.
                If Propriedades.TipoCusto = True Or CodIntDocCusto <> "" Then
                    ActualizarDocumentoCusto()
                End If

                ' CodIntDocCustoBD now matches the document code stored with the saved record.
                CodIntDocCustoBD = CodIntDocCusto

                Funções.CarregarIVACadap(TXIVA)
                ' VAT options are reloaded and the order's cost-document state is rechecked after
                ' the save.
                VerificarDocumentoCustoEncomenda()

                ' The indicator input carries the record's year, object, system and entity. The
                ' entity choice mirrors FlgTipEnt, so any unrecognised tag falls back to the
                ' internal cost centre.
                Dim x As ObsaRen.InputIndicador = New ObsaRen.InputIndicador()

                x.Ano = CDate(Data.DateValue).Year
                x.CodObjeto = CodObjecto.Tag
                x.CodSistema = CodSistema
                If CenCusto.Tag = "CenCusto" Then
                    x.FlgTipEntidade = "I"
                    x.CodEntidade = RegCentroCusto.CodCenCusto
                ElseIf CenCusto.Tag = "Cliente" Then
                    x.FlgTipEntidade = "E"
                    x.CodEntidade = RegCliente.CodCliente

                Else
                    x.FlgTipEntidade = "I"
                    x.CodEntidade = RegCentroCusto.CodCenCusto
                End If

                ' Inputs are appended to a shared queue on the waiting form. The background worker
                ' is started only when it is not already running, which avoids calling
                ' RunWorkerAsync on a busy worker.
                Principal.FAguardarIndicadores.InputIndCustos.Add(x)
                If Principal.FAguardarIndicadores.BWIndCustos.IsBusy <> True Then Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()

                ' Flags the order form as changed after a successful save.
                RegEncomenda.RegAlterado = True

                Return True

            End If
        End If

        Return False

    End Function


    ''' <summary>
    ''' Inserts a cost document built from this form's fields into Gastos, then a row linking it to
    ''' the current order into GastosEnc. On success the two codes stay set for GravarRegCadap.
    ''' </summary>
    Sub IncluirDocCusto()

        Dim GParam(20) As ObsaRen.Functions.Param
        ' Two slots: the document code and the order code for the GastosEnc link row.
        Dim GastosParam(1) As ObsaRen.Functions.Param

        ' Both codes are set before the insert and are cleared again if either insert fails. The
        ' document code joins type and reference, so "FT" and "123" give "FT-123".
        CodIntDocCusto = Funções.CalcularCódigoDocCusto()
        CodDocumentoCusto = CodTipoDocumento.Tag & "-" & RefDocumento.Text
        GParam(0).Campo = "CodGastos"
        GParam(0).Tipo = DbType.String
        GParam(0).Valor = CodIntDocCusto
        GParam(1).Campo = "FixGastos"
        GParam(1).Tipo = DbType.Boolean
        ' FixGastos is True only for document type 0. For that type the net, gross and VAT amounts
        ' are written as 0, while ImpGastos and ImpGastosLoc are filled for every type.
        If RegTipoDocumento.TipoDocumento = 0 Then
            GParam(1).Valor = True
        Else
            GParam(1).Valor = False
        End If
        GParam(2).Campo = "DscGastos"
        GParam(2).Tipo = DbType.String
        GParam(2).Valor = DscDocCusto.Text
        GParam(3).Campo = "DatGastos"
        GParam(3).Tipo = DbType.DateTime
        GParam(3).Valor = Data.DateValue
        GParam(4).Campo = "VlrGastos" 'Valor corrigido manualmente. Vlr sem iva
        GParam(4).Tipo = DbType.Double
        If RegTipoDocumento.TipoDocumento = 0 Then
            GParam(4).Valor = 0 'Valor corrigido manualmente. Vlr sem iva
        Else
            ' Same record-currency conversion as in GravarRegCadap: 100 at rate 2 gives 50, and a
            ' zero rate keeps 100.
            GParam(4).Valor = If(RegMoeda.Valor <> 0, (CDbl(Custo.Tag) / RegMoeda.Valor), CDbl(Custo.Tag)) 'Valor corrigido manualmente. Vlr sem iva
        End If
        GParam(5).Campo = "VlrGastosLoc"
        GParam(5).Tipo = DbType.Double
        If RegTipoDocumento.TipoDocumento = 0 Then
            GParam(5).Valor = 0 'Valor corrigido manualmente. Vlr sem iva
        Else
            ' The local value uses the entity's rate only when the entity has its own currency
            ' code, matching the Cadap local amounts.
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                GParam(5).Valor = CDbl(Custo.Tag) * RegCentroCusto.VlrMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                GParam(5).Valor = CDbl(Custo.Tag) * RegCliente.VlrMoeda
            Else
                GParam(5).Valor = CDbl(Custo.Tag)
            End If
        End If
        GParam(6).Campo = "IvaGastos"
        GParam(6).Tipo = DbType.Double
        If RegTipoDocumento.TipoDocumento = 0 Then
            GParam(6).Valor = 0
        Else
            ' Gross is net × (1 + rate/100), e.g. 50 at 23% gives 61.5.
            GParam(6).Valor = If(RegMoeda.Valor <> 0, (CDbl(Custo.Tag) / RegMoeda.Valor), CDbl(Custo.Tag)) * (1 + TXIVA.Text / 100)
        End If
        GParam(7).Campo = "IvaGastosLoc"
        GParam(7).Tipo = DbType.Double
        If RegTipoDocumento.TipoDocumento = 0 Then
            GParam(7).Valor = 0
        Else
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                GParam(7).Valor = CDbl(Custo.Tag) * (1 + TXIVA.Text / 100) * RegCentroCusto.VlrMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                GParam(7).Valor = CDbl(Custo.Tag) * (1 + TXIVA.Text / 100) * RegCliente.VlrMoeda
            Else
                GParam(7).Valor = CDbl(Custo.Tag) * (1 + TXIVA.Text / 100)
            End If
        End If
        GParam(8).Campo = "VliGastos"
        GParam(8).Tipo = DbType.Double
        If RegTipoDocumento.TipoDocumento = 0 Then
            GParam(8).Valor = 0
        Else
            ' VAT alone is net × rate/100, e.g. 50 at 23% gives 11.5.
            GParam(8).Valor = If(RegMoeda.Valor <> 0, (CDbl(Custo.Tag) / RegMoeda.Valor), CDbl(Custo.Tag)) * (TXIVA.Text / 100)
        End If
        GParam(9).Campo = "VliGastosLoc"
        GParam(9).Tipo = DbType.Double
        If RegTipoDocumento.TipoDocumento = 0 Then
            GParam(9).Valor = 0
        Else
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                GParam(9).Valor = CDbl(Custo.Tag) * (TXIVA.Text / 100) * RegCentroCusto.VlrMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                GParam(9).Valor = CDbl(Custo.Tag) * (TXIVA.Text / 100) * RegCliente.VlrMoeda
            Else
                GParam(9).Valor = CDbl(Custo.Tag) * (TXIVA.Text / 100)
            End If
        End If
        GParam(10).Campo = "ImpGastos" 'Valor total do documento considerando todas as linhas de impostos. Valor com iva
        GParam(10).Tipo = DbType.Double
        ' Uses the same net conversion as VlrGastos but does not depend on the document type, so
        ' it is never forced to 0.
        GParam(10).Valor = If(RegMoeda.Valor <> 0, (CDbl(Custo.Tag) / RegMoeda.Valor), CDbl(Custo.Tag))
        GParam(11).Campo = "ImpGastosLoc" 'Valor total do documento considerando todas as linhas de impostos. Valor com iva
        GParam(11).Tipo = DbType.Double
        ' Local total with the same currency precedence as the other local amounts.
        If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
            GParam(11).Valor = CDbl(Custo.Tag) * RegCentroCusto.VlrMoeda
        ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
            GParam(11).Valor = CDbl(Custo.Tag) * RegCliente.VlrMoeda
        Else
            GParam(11).Valor = CDbl(Custo.Tag)
        End If
        GParam(12).Campo = "CodDocCst"
        GParam(12).Tipo = DbType.String
        GParam(12).Valor = CodDocumentoCusto
        GParam(13).Campo = "CodTipMov"
        GParam(13).Tipo = DbType.String
        GParam(13).Valor = CodTipoDocumento.Tag
        GParam(14).Campo = "CodRefere"
        GParam(14).Tipo = DbType.String
        GParam(14).Valor = RefDocumento.Text
        GParam(15).Campo = "CodForNcd"
        GParam(15).Tipo = DbType.String
        GParam(15).Valor = CodFornecedor.Tag
        GParam(16).Campo = "UltRqcEnc"
        GParam(16).Tipo = DbType.Double
        ' The document row itself holds -1 here. The real order link goes into GastosEnc below.
        GParam(16).Valor = -1
        GParam(17).Campo = "CodRef01_"
        GParam(17).Tipo = DbType.String
        GParam(17).Valor = Ref01.Text
        GParam(18).Campo = "CodRef02_"
        GParam(18).Tipo = DbType.String
        GParam(18).Valor = Ref02.Text
        GParam(19).Campo = "CodFunCnr"
        GParam(19).Tipo = DbType.String
        ' The creating employee is taken from the logged-in user.
        GParam(19).Valor = Principal.Utilizador.CodFuncionario
        GParam(20).Campo = "FlgActivo"
        GParam(20).Tipo = DbType.Boolean
        ' New documents are always inserted as active.
        GParam(20).Valor = True

        ' The order link is inserted only after the document exists. If either insert fails,
        ' both codes are cleared.
        If Funções.BDInserir("Gastos", GParam) Then
            GastosParam(0).Campo = "CodGastos"
            GastosParam(0).Tipo = DbType.String
            GastosParam(0).Valor = CodIntDocCusto
            GastosParam(1).Campo = "UltRqcEnc"
            GastosParam(1).Tipo = DbType.Double
            GastosParam(1).Valor = CodIntEncomenda
            ' Returning here keeps both codes set. Any failure falls through to the clearing lines
            ' below.
            If Funções.BDInserir("GastosEnc", GastosParam) Then Return
        End If
        CodIntDocCusto = ""
        CodDocumentoCusto = ""

    End Sub


End Class
