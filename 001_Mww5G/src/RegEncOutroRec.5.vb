' Inserts and reloads a "Cadap" row: an extra-cost record tied to an order (CodIntEncomenda) and
' shown in the order form's list LV4. IncluirRegCadap validates the form and, when needed, first
' creates a cost document. It then turns the controls into 28 named parameters, inserts the row,
' refreshes the parent order and queues background indicator work. LerRegCadap does the reverse:
' it reads the row by CodIntCadap, joined to its cost document and order, and fills the controls.
' The amount is stored divided by the currency rate RegMoeda.Valor and multiplied back by it on
' load, so both methods must keep that rate consistent.
Imports WindowsControl
Imports System.ComponentModel
Imports ObsaRen

Partial Public Class RegEncOutroRec
    Inherits Form

    ''' <summary>
    ''' Returns True only when validation passes, any required cost document exists and the database
    ''' insert succeeds; every other path returns False.
    ''' </summary>
    Public Function IncluirRegCadap() As Boolean
        ' Param(27) declares 28 elements (indices 0 to 27), and each one is filled below; adding a
        ' column means raising this bound.
        Dim Param(27) As Functions.Param
        Dim DescricaoLista As String = String.Empty

        If ValidarDados() Then
            VerificarDocumentoCusto()

            ' When cost documents are required and none is linked yet, the licence check and
            ' access right "CST001" must both pass before IncluirDocCusto runs. If CodIntDocCusto
            ' is still empty afterwards, the insert is abandoned.
            If Propriedades.TipoCusto AndAlso CodIntDocCusto = "" Then
                If Not Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
                    Return False
                End If
                If Not Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then
                    Return False
                End If
                IncluirDocCusto()
                If CodIntDocCusto = "" Then Return False
                DscDocCusto.Enabled = False
            End If

            ' The new key is computed before the parameters because it is reused as UltAptReg, as
            ' the list item's Tag and in the user-activity log.
            CodIntCadap = Funções.CalcularCódigoRegisto

            Param(0).Campo = "CodTipReg"
            Param(0).Tipo = DbType.String
            Param(0).Valor = "O"
            Param(1).Campo = "CodGastos"
            Param(1).Tipo = DbType.String
            Param(1).Valor = CodIntDocCusto
            Param(2).Campo = "CodDocCst"
            Param(2).Tipo = DbType.String
            Param(2).Valor = CodDocumentoCusto
            Param(3).Campo = "CodTipMov"
            Param(3).Tipo = DbType.String
            Param(3).Valor = CodTipoDocumento.Tag
            Param(4).Campo = "CodRefere"
            Param(4).Tipo = DbType.String
            Param(4).Valor = RefDocumento.Text
            Param(5).Campo = "CodForNcd"
            Param(5).Tipo = DbType.String
            Param(5).Valor = CodFornecedor.Tag

            Param(6).Campo = "CodAptReg"
            Param(6).Tipo = DbType.String
            Param(6).Valor = CodRegisto.Text
            Param(7).Campo = "DscAptReg"
            Param(7).Tipo = DbType.String
            Param(7).Valor = DscRegisto.Text
            Param(8).Campo = "DatAptReg"
            Param(8).Tipo = DbType.DateTime
            Param(8).Valor = Data.DateValue
            Param(9).Campo = "ValAptReg"
            Param(9).Tipo = DbType.Double
            ' Base amount: Custo.Tag divided by the rate, e.g. 100 / 2 = 50. A zero rate stores
            ' 100 unchanged, avoiding division by zero.
            Param(9).Valor = If(RegMoeda.Valor <> 0, CDbl(Custo.Tag) / RegMoeda.Valor, CDbl(Custo.Tag))
            Param(10).Campo = "ValAptRegLoc"
            Param(10).Tipo = DbType.Double
            ' The local value uses the entity's own rate only when that entity has a currency
            ' code, e.g. 100 * 1.5 = 150; otherwise Custo.Tag is stored as is.
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                Param(10).Valor = CDbl(Custo.Tag) * RegCentroCusto.VlrMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                Param(10).Valor = CDbl(Custo.Tag) * RegCliente.VlrMoeda
            Else
                Param(10).Valor = CDbl(Custo.Tag)
            End If
            Param(11).Campo = "CodTaxIva"
            Param(11).Tipo = DbType.Double
            Param(11).Valor = TXIVA.Text
            Param(12).Campo = "ValIvaReg"
            Param(12).Tipo = DbType.Double
            ' Total with VAT: base * (1 + rate/100). With Custo.Tag 100, RegMoeda.Valor 2 and
            ' TXIVA 23: 50 * 1.23 = 61.5. TXIVA.Text / 100 relies on VB converting the text to a
            ' number.
            Param(12).Valor = If(RegMoeda.Valor <> 0, (CDbl(Custo.Tag) / RegMoeda.Valor) * (1 + CDbl(TXIVA.Text / 100)),
                                 CDbl(Custo.Tag) * (1 + CDbl(TXIVA.Text / 100)))
            Param(13).Campo = "ValIvaRegLoc"
            Param(13).Tipo = DbType.Double
            ' Same entity-currency precedence as ValAptRegLoc, applied to the VAT-inclusive
            ' amount.
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                Param(13).Valor = CDbl(Custo.Tag) * (1 + CDbl(TXIVA.Text / 100)) * RegCentroCusto.VlrMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                Param(13).Valor = CDbl(Custo.Tag) * (1 + CDbl(TXIVA.Text / 100)) * RegCliente.VlrMoeda
            Else
                Param(13).Valor = CDbl(Custo.Tag) * (1 + CDbl(TXIVA.Text / 100))
            End If
            Param(14).Campo = "ValVliReg"
            Param(14).Tipo = DbType.Double
            ' VAT part only: base * rate/100, so in the example above 50 * 0.23 = 11.5, i.e.
            ' ValIvaReg minus ValAptReg.
            Param(14).Valor = If(RegMoeda.Valor <> 0,
                                 (CDbl(Custo.Tag) / RegMoeda.Valor) * CDbl(TXIVA.Text / 100),
                                 CDbl(Custo.Tag) * CDbl(TXIVA.Text / 100))
            Param(15).Campo = "ValVliRegLoc"
            Param(15).Tipo = DbType.Double
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                Param(15).Valor = CDbl(Custo.Tag) * CDbl(TXIVA.Text / 100) * RegCentroCusto.VlrMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                Param(15).Valor = CDbl(Custo.Tag) * CDbl(TXIVA.Text / 100) * RegCliente.VlrMoeda
            Else
                Param(15).Valor = CDbl(Custo.Tag) * CDbl(TXIVA.Text / 100)
            End If
            Param(16).Campo = "FlgTipEnt"
            Param(16).Tipo = DbType.String
            ' "E" is written only for the client tag; the cost-centre tag and any other value give
            ' "I". LerRegCadap reads these same letters back.
            If CenCusto.Tag = "CenCusto" Then
                Param(16).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                Param(16).Valor = "E"
            Else
                Param(16).Valor = "I"
            End If
            Param(17).Campo = "CodOrdClb"
            Param(17).Tipo = DbType.String
            Param(17).Valor = CodOT.Tag
            Param(18).Campo = "CodObjeto"
            Param(18).Tipo = DbType.String
            Param(18).Valor = CodObjecto.Tag
            Param(19).Campo = "CodSistem"
            Param(19).Tipo = DbType.String
            Param(19).Valor = CodSistema
            Param(20).Campo = "CodCenCst"
            Param(20).Tipo = DbType.String
            ' Any tag other than "CenCusto" takes the cost centre attached to the selected client.
            If CenCusto.Tag = "CenCusto" Then
                Param(20).Valor = RegCentroCusto.CodCenCusto
            Else
                Param(20).Valor = RegCliente.CodCenCst
            End If

            Param(21).Campo = "CodCliNte"
            Param(21).Tipo = DbType.String
            ' The client code is an empty string unless the entity is a client.
            If CenCusto.Tag = "Cliente" Then
                Param(21).Valor = RegCliente.CodCliente
            Else
                Param(21).Valor = ""
            End If

            Param(22).Campo = "CodConta_"
            Param(22).Tipo = DbType.String
            Param(22).Valor = CodRubrica.Tag
            Param(23).Campo = "ObsAptReg"
            Param(23).Tipo = DbType.String
            Param(23).Valor = Observacoes.Text

            Param(24).Campo = "UltAptReg"
            Param(24).Tipo = DbType.Double
            ' UltRqcEnc links the row to its parent order; LerRegCadap joins ReqEnc through it to
            ' recover the order's currency and rate.
            Param(24).Valor = CodIntCadap
            Param(25).Campo = "UltRqcEnc"
            Param(25).Tipo = DbType.Double
            Param(25).Valor = CodIntEncomenda

            Param(26).Campo = "CodMoeda_"
            Param(26).Tipo = DbType.String
            ' Currency code and rate share one precedence: the cost centre's, then the client's
            ' (each only if it has a code), else RegMoeda.
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                Param(26).Valor = RegCentroCusto.CodMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                Param(26).Valor = RegCliente.CodMoeda
            Else
                Param(26).Valor = RegMoeda.CodMoeda
            End If

            Param(27).Campo = "VlrMoeda_"
            Param(27).Tipo = DbType.Double
            If CenCusto.Tag = "CenCusto" And RegCentroCusto.CodMoeda <> "" Then
                Param(27).Valor = RegCentroCusto.VlrMoeda
            ElseIf CenCusto.Tag = "Cliente" And RegCliente.CodMoeda <> "" Then
                Param(27).Valor = RegCliente.VlrMoeda
            Else
                Param(27).Valor = RegMoeda.Valor
            End If

            ' After a successful insert, the user log gets an "I" entry and the parent order
            ' recomputes its extra costs before the list is touched.
            If Funções.BDInserir("Cadap", Param) Then
                Call ActualizarCadapRegUtilizador(CodIntCadap, "I")
                RegEncomenda.ActualizarOutroRec(CodIntEncomenda)

                ' A list row is added only when the form was opened for a new extra cost. Its Tag
                ' is the new key, and its columns are date, description, cost, combined
                ' description and rubric.
                If Me.Tag = "IncluirRecOutro" Then
                    Dim Lista As New ListViewItem
                    Lista.Tag = CodIntCadap
                    Lista.Text = CDate(Data.DateValue).ToString(Propriedades.DateFormat)
                    Lista.SubItems.Add(DscRegisto.Text.Trim)
                    Lista.SubItems.Add(CDbl(Custo.Tag).ToDecimal)
                    DescricaoLista = ""
                    ' DescricaoLista joins the OT, object and entity texts with " / ", skipping
                    ' absent parts. For example, an OT and a client with no object give "OT text /
                    ' client text".
                    If CodOT.Tag IsNot Nothing Then
                        DescricaoLista = RegOT1.Texto
                    End If

                    If CodObjecto.Tag IsNot Nothing Then
                        If DescricaoLista <> "" Then
                            DescricaoLista &= " / " & RegObjecto.Texto
                        Else
                            DescricaoLista = RegObjecto.Texto
                        End If
                    End If

                    If CenCusto.Tag = "CenCusto" Then
                        If CodCenCusto.Tag IsNot Nothing Then
                            If DescricaoLista <> "" Then
                                DescricaoLista &= " / " & RegCentroCusto.Texto
                            Else
                                DescricaoLista = RegCentroCusto.Texto
                            End If
                        End If
                    ElseIf CenCusto.Tag = "Cliente" Then
                        ' The client branch also tests CodCenCusto.Tag, because the client code is
                        ' kept in that control (LerRegCadap puts CodCliNte there).
                        If CodCenCusto.Tag IsNot Nothing Then
                            If DescricaoLista <> "" Then
                                DescricaoLista &= " / " & RegCliente.Texto
                            Else
                                DescricaoLista = RegCliente.Texto
                            End If
                        End If
                    End If
                    Lista.SubItems.Add(DescricaoLista)
                    If CodRubrica.Tag IsNot Nothing Then
                        Lista.SubItems.Add(CodRubrica.Tag)
                    Else
                        Lista.SubItems.Add("")
                    End If

                    Lista.ImageIndex = 5
                    ' Items.Add returns the item actually added, which is then selected, focused
                    ' and scrolled into view.
                    Lista = RegEncomenda.LV4.Items.Add(Lista)
                    If Not Lista Is Nothing Then
                        Lista.Selected = True
                        Lista.Focused = True
                        Lista.EnsureVisible()
                    End If
                End If
                ' The cost document is updated when cost documents are in use or one is linked.
                ' CodIntDocCustoBD is then aligned, so the linked document now counts as already
                ' saved.
                If Propriedades.TipoCusto = True Or CodIntDocCusto <> "" Then
                    ActualizarDocumentoCusto()
                End If
                CodIntDocCustoBD = CodIntDocCusto
                Funções.CarregarIVACadap(TXIVA)
                VerificarDocumentoCustoEncomenda()

                'ActualizarParamIndicadores
                If Not String.IsNullOrEmpty(CodOT.Tag) Then
                    Dim InputIndicador As New InputIndicador
                    InputIndicador.Ano = CDate(Data.DateValue).Year
                    InputIndicador.CodObjeto = CodObjecto.Tag
                    InputIndicador.CodSistema = CodSistema

                    If CenCusto.Tag = "CenCusto" Then
                        InputIndicador.FlgTipEntidade = "I"
                        InputIndicador.CodEntidade = RegCentroCusto.CodCenCusto
                    ElseIf CenCusto.Tag = "Cliente" Then
                        InputIndicador.FlgTipEntidade = "E"
                        InputIndicador.CodEntidade = RegCliente.CodCliente
                    Else
                        InputIndicador.FlgTipEntidade = "I"
                        InputIndicador.CodEntidade = RegCentroCusto.CodCenCusto
                    End If

                    Call Principal.FAguardarIndicadores.InputIndCustos.Add(InputIndicador)

                    ' RunWorkerAsync on a BackgroundWorker that is already busy throws
                    ' InvalidOperationException, so a running worker is left alone.
                    If Not Principal.FAguardarIndicadores.BWIndCustos.IsBusy Then
                        Call Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                    End If
                End If

                ' Flags the parent order as modified after the insert.
                RegEncomenda.RegAlterado = True
                Return True
            End If
        End If
        Return False

    End Function

    ''' <summary>
    ''' Fills the form from the Cadap row whose UltAptReg equals CodIntCadap; CodIntCadap must be
    ''' set before the call.
    ''' </summary>
    Public Sub LerRegCadap()
        Dim Linha As DataRow
        Dim Consulta As String = String.Empty

        ' Default currency is the global one, else the configured unit, with rate 1. A row with no
        ' order keeps these values.
        If Principal.MoedaGlobal <> "" Then
            RegMoeda.CodMoeda = Principal.MoedaGlobal
        Else
            RegMoeda.CodMoeda = Propriedades.UnidadeMonetária
        End If
        RegMoeda.Valor = 1

        ' Alterar stays False while the controls are filled and becomes True only at the very end,
        ' even after an error.
        Alterar = False

        ' LEFT JOINs keep the row when no cost document or order matches; the missing columns come
        ' back null and are handled below.
        Consulta = "SELECT Cadap.CodGastos, Cadap.CodDocCst, Cadap.CodTipMov, Cadap.CodRefere, Cadap.CodForNcd, Cadap.CodAptReg, " &
                            "Cadap.DscAptReg, Cadap.DatAptReg, Cadap.ValAptReg, Cadap.CodTaxIva, Cadap.ValIvaReg, Cadap.FlgTipEnt, " &
                            "Cadap.CodOrdClb, Cadap.CodObjeto, Cadap.CodCenCst, Cadap.CodCliNte, Cadap.CodConta_, Cadap.ObsAptReg, " &
                            "Gastos.FlgActivo, Cadap.CodMoeda_, Cadap.VlrMoeda_, ReqEnc.CodMoeda_ AS CodMoedaReqEnc, " &
                            "ReqEnc.VlrMoeda_ As VlrMoedaReqEnc " &
                     "FROM ((Cadap LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) LEFT JOIN ReqEnc ON Cadap.UltRqcEnc = ReqEnc.UltRqcEnc) " &
                     "WHERE Cadap.UltAptReg = " & CodIntCadap

        Using DS As DataSet = Funções.BDSelect(Consulta)

            ' With no matching row, the controls keep their values, but the steps after the Using
            ' block still run.
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    Linha = DS.Tables(0).Rows(0)
                    ' At load, the stored and working cost-document codes start equal;
                    ' IncluirRegCadap later compares and realigns them.
                    CodIntDocCustoBD = If(Not Linha.IsNull("CodGastos"), Linha("CodGastos"), "")

                    CodIntDocCusto = CodIntDocCustoBD
                    CodTipoDocumento.Tag = If(Not Linha.IsNull("CodTipMov"), Linha("CodTipMov"), "")
                    CarregarTipoDocumento()

                    RefDocumento.Text = If(Not Linha.IsNull("CodRefere"), Linha("CodRefere"), "")

                    CodFornecedor.Tag = If(Not Linha.IsNull("CodForNcd"), Linha("CodForNcd"), "")
                    CarregarFornecedor()

                    VerificarDocumentoCusto()
                    CodDocumentoCusto = If(Not Linha.IsNull("CodDocCst"), Linha("CodDocCst"), "")
                    ' A null FlgActivo (no joined cost document) is treated as not archived.
                    If Not Linha.IsNull("FlgActivo") Then
                        DocCustoArquivado = Not CBool(Linha("FlgActivo"))
                    Else
                        DocCustoArquivado = False
                    End If
                    ' The order's currency replaces the default only when it is non-empty; its
                    ' rate replaces 1 whenever it is not null.
                    If Not Linha.IsNull("CodMoedaReqEnc") AndAlso Linha("CodMoedaReqEnc") <> "" Then
                        RegMoeda.CodMoeda = Linha("CodMoedaReqEnc")
                    End If
                    If Not Linha.IsNull("VlrMoedaReqEnc") Then
                        RegMoeda.Valor = CDbl(Linha("VlrMoedaReqEnc"))
                    Else
                        RegMoeda.Valor = 1
                    End If

                    CodRegisto.Text = If(Not Linha.IsNull("CodAptReg"), Linha("CodAptReg"), "")
                    DscRegisto.Text = If(Not Linha.IsNull("DscAptReg"), Linha("DscAptReg"), "")
                    If Not Linha.IsNull("DatAptReg") Then
                        Data.DateValue = CDate(Linha("DatAptReg")).ToString(Propriedades.DateFormat)
                    Else
                        Data.DateValue = ""
                    End If


                    ' This reverses the insert's division: a stored 50 with rate 2 gives Custo.Tag
                    ' 100. A zero rate keeps the stored value.
                    CstOutro = If(Not Linha.IsNull("ValAptReg"), Linha("ValAptReg"), 0)
                    Custo.Tag = If(RegMoeda.Valor <> 0, CstOutro * RegMoeda.Valor, CstOutro)
                    Custo.Text = CDbl(Custo.Tag).ToDecimal()


                    If Not Linha.IsNull("CodTaxIva") Then
                        ' Selects the matching entry in the VAT list when one exists; otherwise
                        ' the rate is written as free text.
                        If TXIVA.FindStringExact(CDbl(Linha("CodTaxIva")).ToDecimal()) <> -1 Then
                            TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(Linha("CodTaxIva")).ToDecimal())
                        Else
                            TXIVA.Text = CDbl(Linha("CodTaxIva")).ToDecimal()
                        End If
                    End If


                    ' The VAT-inclusive total is scaled back the same way, e.g. 61.5 * 2 = 123.
                    CustoTotal.Tag = If(Not Linha.IsNull("ValIvaReg"), Linha("ValIvaReg"), 0)
                    CustoTotal.Tag = If(RegMoeda.Valor <> 0, CDbl(CustoTotal.Tag) * RegMoeda.Valor, CDbl(CustoTotal.Tag))
                    CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal()


                    'OT
                    CodOT.Tag = If(Not Linha.IsNull("CodOrdClb"), Linha("CodOrdClb"), "")
                    CarregarOT()
                    ' An OT whose state is "HI" marks the record as locked (RegBloqueado); any
                    ' other state unlocks it.
                    If RegOT1.EstadoOT = "HI" Then
                        RegBloqueado = True
                    Else
                        RegBloqueado = False
                    End If
                    'Objecto
                    CodObjecto.Tag = If(Not Linha.IsNull("CodObjeto"), Linha("CodObjeto"), "")
                    CarregarObjecto()
                    'Entidade
                    If Not Linha.IsNull("FlgTipEnt") AndAlso Linha("FlgTipEnt").ToString.ToUpper = "I" Then
                        CenCusto.Tag = "CenCusto"
                        VerificarEntidade()
                        CodCenCusto.Tag = If(Not Linha.IsNull("CodCenCst"), Linha("CodCenCst"), "")
                        CarregarCentroCusto()
                        If Not Linha.IsNull("CodMoeda_") AndAlso Linha("CodMoeda_") <> "" Then
                            RegCentroCusto.CodMoeda = Linha("CodMoeda_")
                        End If
                        If Not Linha.IsNull("VlrMoeda_") Then
                            RegCentroCusto.VlrMoeda = CDbl(Linha("VlrMoeda_"))
                        End If
                    ElseIf Not Linha.IsNull("FlgTipEnt") AndAlso Linha("FlgTipEnt").ToString.ToUpper = "E" Then
                        CenCusto.Tag = "Cliente"
                        VerificarEntidade()
                        CodCenCusto.Tag = If(Not Linha.IsNull("CodCliNte"), Linha("CodCliNte"), "")
                        CarregarCliente()
                        If Not Linha.IsNull("CodMoeda_") AndAlso Linha("CodMoeda_") <> "" Then
                            RegCliente.CodMoeda = Linha("CodMoeda_")
                        End If
                        If Not Linha.IsNull("VlrMoeda_") Then
                            RegCliente.VlrMoeda = CDbl(Linha("VlrMoeda_"))
                        End If
                    Else
                        CenCusto.Tag = "CenCusto"
                        VerificarEntidade()
                        CodCenCusto.Tag = If(Not Linha.IsNull("CodCenCst"), Linha("CodCenCst"), "")
                        CarregarCentroCusto()
                        If Not Linha.IsNull("CodMoeda_") AndAlso Linha("CodMoeda_") <> "" Then
                            RegCentroCusto.CodMoeda = Linha("CodMoeda_")
                        End If
                        If Not Linha.IsNull("VlrMoeda_") Then
                            RegCentroCusto.VlrMoeda = CDbl(Linha("VlrMoeda_"))
                        End If
                    End If
                    CodRubrica.Tag = If(Not Linha.IsNull("CodConta_"), Linha("CodConta_"), "")
                    CarregarRubrica()
                    Observacoes.Text = If(Not Linha.IsNull("ObsAptReg"), Linha("ObsAptReg"), "")
                    Linha = Nothing
                Catch Excepção As Exception
                    ' An exception is shown in the error dialog, and controls filled before the
                    ' failure keep their new values.
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = Excepção.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DS.Clear()
        End Using
        ' These steps run whether or not a row was found: the supplier cannot be edited, and cost
        ' editing follows EncomendaAlterarCusto.
        CarregarRefDocCadap()
        Fornecedor.Enabled = False
        CodFornecedor.Enabled = False
        Custo.Enabled = EncomendaAlterarCusto
        LBMoeda.Text = RegMoeda.CodMoeda
        CustoTotal.Enabled = EncomendaAlterarCusto
        LBMoedaTotal.Text = RegMoeda.CodMoeda

        ' Buttons are refreshed before Alterar is switched on.
        VerificarBotoes()
        Alterar = True
    End Sub
End Class
