' Saves one received-article line as a new "Cadap" row built from this form's controls, and
' returns whether the save succeeded. Validation runs first. A cost document may be created next,
' behind licence and access checks. The 35 field values are then filled in, and any cost, value or
' VAT field that has a local counterpart is computed twice: once divided by RegMoeda.Valor and
' once multiplied by the rate of the chosen centre or client. After a successful insert, the
' order, cost document, VAT list, applied objects and article-supplier data are refreshed. A row
' is added to the order's list view, and indicator work is queued for a background worker.
Imports ObsaRen

Partial Public Class RegEncArtRec
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True only when ValidarDados passes and BDInserir succeeds. Every other path,
    ''' including a refused licence, refused access or a cost document that could not be created,
    ''' ends in False with no row inserted.
    ''' </summary>
    Public Function IncluirRegCadap() As Boolean
        ' Declaring the bound 34 gives 35 slots, indices 0 to 34, and each one is filled below.
        ' Adding a column means raising this bound too.
        Dim CamposBD(34) As Functions.Param

        If ValidarDados() Then
            ' Runs before the cost-document test below, which reads CodIntDocCusto.
            VerificarDocumentoCusto()

            ' A new cost document is created only when TipoCusto is on and no code is held yet. It
            ' also needs both the CORC licence check and the "CST001" access check to pass. A
            ' failure in either returns False before any insert.
            If Propriedades.TipoCusto Then
                If CodIntDocCusto = "" Then
                    If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                            IncluirDocCusto()
                            ' IncluirDocCusto must leave a code in CodIntDocCusto. If it is still
                            ' empty, the save is abandoned.
                            If CodIntDocCusto = "" Then Return False
                            DscDocCusto.Enabled = False
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End If
            End If

            ' Computed once and reused as UltAptReg, as the list item's Tag, and in the two
            ' follow-up updates after the insert.
            CodIntCadap = Funções.CalcularCódigoRegisto()

            CamposBD(0).Campo = "CodTipReg"
            CamposBD(0).Tipo = DbType.String
            CamposBD(0).Valor = "M"
            CamposBD(1).Campo = "CodGastos"
            CamposBD(1).Tipo = DbType.String
            CamposBD(1).Valor = CodIntDocCusto
            CamposBD(2).Campo = "CodDocCst"
            CamposBD(2).Tipo = DbType.String
            CamposBD(2).Valor = CodDocumentoCusto
            CamposBD(3).Campo = "CodTipMov"
            CamposBD(3).Tipo = DbType.String
            CamposBD(3).Valor = CodTipoDocumento.Tag
            CamposBD(4).Campo = "CodRefere"
            CamposBD(4).Tipo = DbType.String
            CamposBD(4).Valor = RefDocumento.Text
            CamposBD(5).Campo = "CodForNcd"
            CamposBD(5).Tipo = DbType.String
            CamposBD(5).Valor = CodFornecedor.Tag
            CamposBD(6).Campo = "FlgArmaze"
            CamposBD(6).Tipo = DbType.Boolean
            CamposBD(6).Valor = False
            CamposBD(7).Campo = "DatAptReg"
            CamposBD(7).Tipo = DbType.DateTime
            ' Date and time are joined into one string. The conversion to DateTime is left to the
            ' insert.
            CamposBD(7).Valor = Data.DateValue & " " & Hora.Text
            CamposBD(8).Campo = "CodArtigo"
            CamposBD(8).Tipo = DbType.String
            CamposBD(8).Valor = CodArtigo.Tag
            CamposBD(9).Campo = "CodArtFcd"
            CamposBD(9).Tipo = DbType.String
            CamposBD(9).Valor = CodArtigoFornecedor.Text
            CamposBD(10).Campo = "QtdArtigo"
            CamposBD(10).Tipo = DbType.Double
            CamposBD(10).Valor = Quantidade.Tag
            CamposBD(11).Campo = "CstArtigo"
            CamposBD(11).Tipo = DbType.Double
            ' When RegMoeda.Valor is 0, the unit cost is stored unconverted, which avoids dividing
            ' by zero. Otherwise it is divided by the rate, so a cost of 100 at rate 2 stores 50.
            CamposBD(11).Valor =
                If(RegMoeda.Valor = 0, CustoUnitario.Tag, CDbl(CustoUnitario.Tag) / RegMoeda.Valor)
            CamposBD(12).Campo = "CstArtigoLoc"
            CamposBD(12).Tipo = DbType.Double
            ' The local cost multiplies by the centre's or client's rate only when the chosen
            ' entity has a currency code. For example, 10 at rate 1.5 gives 15. VB's And evaluates
            ' both operands, so both sides are read every time.
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                CamposBD(12).Valor = CDbl(CustoUnitario.Tag) * RegCentroCusto.VlrMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                CamposBD(12).Valor = CDbl(CustoUnitario.Tag) * RegCliente.VlrMoeda
            Else
                CamposBD(12).Valor = CDbl(CustoUnitario.Tag)
            End If
            CamposBD(13).Campo = "ValAptReg"
            CamposBD(13).Tipo = DbType.Double
            ' Quantity times the converted unit cost. For example, 3 units at 50 gives 150.
            CamposBD(13).Valor = CDbl(Quantidade.Tag) *
                If(RegMoeda.Valor = 0, CustoUnitario.Tag, CDbl(CustoUnitario.Tag) / RegMoeda.Valor)
            CamposBD(14).Campo = "ValAptRegLoc"
            CamposBD(14).Tipo = DbType.Double
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                CamposBD(14).Valor = CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * RegCentroCusto.VlrMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                CamposBD(14).Valor = CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * RegCliente.VlrMoeda
            Else
                CamposBD(14).Valor = CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)
            End If
            CamposBD(15).Campo = "CodTaxIva"
            CamposBD(15).Tipo = DbType.Double
            CamposBD(15).Valor = TXIVA.Text
            CamposBD(16).Campo = "ValIvaReg"
            CamposBD(16).Tipo = DbType.Double
            ' Includes VAT. Using 3 × 50 × (1 + 23/100) gives 184.5.
            CamposBD(16).Valor = CDbl(Quantidade.Tag) *
                If(RegMoeda.Valor = 0, CustoUnitario.Tag, CDbl(CustoUnitario.Tag) / RegMoeda.Valor) * (1 + CDbl(TXIVA.Text) / 100)
            CamposBD(17).Campo = "ValIvaRegLoc"
            CamposBD(17).Tipo = DbType.Double
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                CamposBD(17).Valor = CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (1 + CDbl(TXIVA.Text) / 100) * RegCentroCusto.VlrMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                CamposBD(17).Valor = CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (1 + CDbl(TXIVA.Text) / 100) * RegCliente.VlrMoeda
            Else
                CamposBD(17).Valor = CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (1 + CDbl(TXIVA.Text) / 100)
            End If
            CamposBD(18).Campo = "ValVliReg"
            CamposBD(18).Tipo = DbType.Double
            ' Holds only the VAT portion. Using 3 × 50 × 23/100 gives 34.5.
            CamposBD(18).Valor = CDbl(Quantidade.Tag) *
                If(RegMoeda.Valor = 0, CustoUnitario.Tag, CDbl(CustoUnitario.Tag) / RegMoeda.Valor) * (CDbl(TXIVA.Text) / 100)
            CamposBD(19).Campo = "ValVliRegLoc"
            CamposBD(19).Tipo = DbType.Double
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                CamposBD(19).Valor = CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (CDbl(TXIVA.Text) / 100) * RegCentroCusto.VlrMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                CamposBD(19).Valor = CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (CDbl(TXIVA.Text) / 100) * RegCliente.VlrMoeda
            Else
                CamposBD(19).Valor = CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (CDbl(TXIVA.Text) / 100)
            End If
            ' "E" is stored only for a client. Any other tag, including none, stores "I".
            CamposBD(20).Campo = "FlgTipEnt"
            CamposBD(20).Tipo = DbType.String
            If CenCusto.Tag = "CenCusto" Then
                CamposBD(20).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                CamposBD(20).Valor = "E"
            Else
                CamposBD(20).Valor = "I"
            End If
            CamposBD(21).Campo = "CodOrdClb"
            CamposBD(21).Tipo = DbType.String
            CamposBD(21).Valor = CodOT.Tag
            CamposBD(22).Campo = "CodObjeto"
            CamposBD(22).Tipo = DbType.String
            CamposBD(22).Valor = CodObjecto.Tag
            CamposBD(23).Campo = "CodSistem"
            CamposBD(23).Tipo = DbType.String
            CamposBD(23).Valor = CodSistema
            CamposBD(24).Campo = "CodCenCst"
            CamposBD(24).Tipo = DbType.String
            ' Any tag other than "CenCusto", including none, takes the client's CodCenCst.
            CamposBD(24).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, RegCliente.CodCenCst)
            CamposBD(25).Campo = "CodCliNte"
            CamposBD(25).Tipo = DbType.String
            ' The client code is stored only for a client entity and is empty otherwise.
            CamposBD(25).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")
            CamposBD(26).Campo = "CodConta_"
            CamposBD(26).Tipo = DbType.String
            CamposBD(26).Valor = CodRubrica.Tag
            CamposBD(27).Campo = "ObsAptReg"
            CamposBD(27).Tipo = DbType.String
            CamposBD(27).Valor = Observacoes.Text
            CamposBD(28).Campo = "UltAptReg"
            CamposBD(28).Tipo = DbType.Double
            CamposBD(28).Valor = CodIntCadap
            CamposBD(29).Campo = "UltRqcEnc"
            CamposBD(29).Tipo = DbType.Double
            CamposBD(29).Valor = CodIntEncomenda
            CamposBD(30).Campo = "ItmEncArt"
            CamposBD(30).Tipo = DbType.Double
            CamposBD(30).Valor = EncItmArtigo
            CamposBD(31).Campo = "CodMoeda_"
            CamposBD(31).Tipo = DbType.String
            ' The currency code and rate follow the same rule as the local values above, so the
            ' stored rate matches the one those values were multiplied by. The fallback stores
            ' RegMoeda's code and rate.
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                CamposBD(31).Valor = RegCentroCusto.CodMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                CamposBD(31).Valor = RegCliente.CodMoeda
            Else
                CamposBD(31).Valor = RegMoeda.CodMoeda
            End If
            CamposBD(32).Campo = "VlrMoeda_"
            CamposBD(32).Tipo = DbType.Double
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                CamposBD(32).Valor = RegCentroCusto.VlrMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                CamposBD(32).Valor = RegCliente.VlrMoeda
            Else
                CamposBD(32).Valor = RegMoeda.Valor
            End If
            CamposBD(33).Campo = "CodRegFun"
            CamposBD(33).Tipo = DbType.String
            CamposBD(33).Valor = Principal.Utilizador.CodFuncionario
            CamposBD(34).Campo = "DatRegFun"
            CamposBD(34).Tipo = DbType.DateTime
            CamposBD(34).Valor = Now

            ' Everything below runs only if the insert succeeds. A failed insert falls through to
            ' Return False.
            If Funções.BDInserir("Cadap", CamposBD) Then
                Funções.ActualizarArtigoUltimaCompra(CodIntCadap)

                ' Refreshes the order's received state for the order this line belongs to.
                RegEncomenda.ActualizarArtigoRec(CodIntEncomenda)

                ' A row is appended to the order form's LV2 only when this form was opened with
                ' Tag "IncluirRecArtigo". The row is tagged with CodIntCadap so it can be matched
                ' to the saved record.
                If Tag = "IncluirRecArtigo" Then
                    Dim LSTItem As New ListViewItem With {
                        .Tag = CodIntCadap
                    }
                    LSTItem.Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Propriedades.DateFormat)
                    LSTItem.SubItems.Add(RegArtigo.Texto)
                    LSTItem.SubItems.Add(CDbl(Quantidade.Tag).ToDecimal)
                    LSTItem.SubItems.Add(Unidade.Text)
                    ' This total uses the unconverted unit cost, unlike ValAptReg, which divides
                    ' by RegMoeda.Valor.
                    LSTItem.SubItems.Add((CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)).ToDecimal)
                    LSTItem.SubItems.Add("")

                    ' Joins the OT, object and entity texts with " / ", skipping any that are
                    ' absent. For example, with no OT it yields "object / centre".
                    Dim Ent As String = ""
                    If CodOT.Tag IsNot Nothing Then
                        Ent = RegOT1.Texto
                    End If
                    If CodObjecto.Tag IsNot Nothing Then
                        Ent &= If(Ent <> "", " / ", "") & RegObjecto.Texto
                    End If
                    If CenCusto.Tag = "CenCusto" Then
                        If CodCenCusto.Tag IsNot Nothing Then
                            Ent &= If(Ent <> "", " / ", "") & RegCentroCusto.Texto
                        End If
                    ElseIf CenCusto.Tag = "Cliente" Then
                        If CodCenCusto.Tag IsNot Nothing Then
                            Ent &= If(Ent <> "", " / ", "") & RegCliente.Texto
                        End If
                    End If
                    LSTItem.SubItems.Add(Ent)
                    LSTItem.SubItems.Add(If(Not String.IsNullOrEmpty(CodRubrica.Tag), CodRubrica.Tag, ""))

                    LSTItem.ForeColor = SystemColors.WindowText
                    LSTItem.ImageIndex = 3
                    ' Items.Add returns the added item. Keeping that reference lets the new row be
                    ' selected, focused and scrolled into view.
                    LSTItem = RegEncomenda.LV2.Items.Add(LSTItem)

                    If LSTItem IsNot Nothing Then
                        LSTItem.Selected = True
                        LSTItem.Focused = True
                        LSTItem.EnsureVisible()
                    End If
                End If

                ' The cost document is updated when TipoCusto is on or a code already exists. The
                ' current code is then kept in CodIntDocCustoBD.
                If Propriedades.TipoCusto Or CodIntDocCusto <> "" Then
                    ActualizarDocumentoCusto()
                End If
                CodIntDocCustoBD = CodIntDocCusto

                ' Reloads the VAT choices into TXIVA after the save.
                Funções.CarregarIVACadap(TXIVA)

                ' Applied-object data is updated only for articles flagged AplObjectos.
                If RegArtigo.AplObjectos Then
                    ActualizarArtigosAplicados()
                End If

                VerificarDocumentoCustoEncomenda()

                ' Indicator recalculation is queued only when an OT is set. The year comes from
                ' the entered date, and the entity follows the same rule as FlgTipEnt, with no tag
                ' falling back to the cost centre.
                If Not String.IsNullOrEmpty(CodOT.Tag) Then
                    Dim RegIndicador As New InputIndicador With {
                        .Ano = CDate(Data.DateValue).Year,
                        .CodObjeto = CodObjecto.Tag,
                        .CodSistema = CodSistema
                    }

                    If CenCusto.Tag = "CenCusto" Then
                        RegIndicador.FlgTipEntidade = "I"
                        RegIndicador.CodEntidade = RegCentroCusto.CodCenCusto
                    ElseIf CenCusto.Tag = "Cliente" Then
                        RegIndicador.FlgTipEntidade = "E"
                        RegIndicador.CodEntidade = RegCliente.CodCliente
                    Else
                        RegIndicador.FlgTipEntidade = "I"
                        RegIndicador.CodEntidade = RegCentroCusto.CodCenCusto
                    End If

                    ' The request is always added to the shared list. The worker is started only
                    ' if it is not already running; if a run is in progress, the request is just
                    ' queued.
                    Principal.FAguardarIndicadores.InputIndCustos.Add(RegIndicador)
                    If Not Principal.FAguardarIndicadores.BWIndCustos.IsBusy Then
                        Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                    End If
                End If

                Funções.ActualizarArtigoFornecedorMestreArtigos(CodIntCadap)

                ' Marks the order as changed after the line is saved.
                RegEncomenda.RegAlterado = True

                Return True
            End If
        End If

        Return False
    End Function

End Class
