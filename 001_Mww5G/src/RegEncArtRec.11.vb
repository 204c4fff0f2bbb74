' Fills an edit form for one stock movement and lets the user change its linked codes through
' selection dialogs. LerRegEntradas reads the movement identified by CodIntMovimento together with
' its Entradas and ReqEnc rows. It puts each code into a control's Tag and calls the matching
' Carregar method to show it. It also converts costs from the warehouse rate to the RegMoeda rate.
' The Seleccionar methods follow the same pattern: preselect the current Tag, show the dialog, and
' on OK store the chosen code and reload. The two currency dialogs recompute the paired cost field
' and may enable Aplicar.
Imports System.ComponentModel
Imports ObsaRen
Partial Public Class RegEncArtRec
    Inherits System.Windows.Forms.Form

    Public Sub LerRegEntradas()
        Dim Consulta As String = String.Empty
        Dim QtdGuiaDevolucao As Double

        ' Currency starts as MoedaGlobal when that is non-empty, otherwise the configured monetary
        ' unit, with rate 1; a ReqEnc currency found by the query replaces it.
        RegMoeda.CodMoeda = If(MoedaGlobal <> "", MoedaGlobal, Propriedades.UnidadeMonetária)
        RegMoeda.Valor = 1

        OPEntArmazem.Checked = True
        ' Alterar stays False while controls are being filled and is set back to True only at the
        ' end, after the identifying fields are locked.
        Alterar = False
        ' The LEFT JOINs still return the movement when it has no Entradas or ReqEnc row; those
        ' columns then come back null and the defaults below apply.
        Consulta = "SELECT Entradas.UltEntrda, Entradas.CodEntrda, Entradas.CodTipMov, Entradas.DocEntrda, Entradas.CodForNcd, Movimentos.CodArtigo, Movimentos.CodArtFcd, " &
                   "Movimentos.DatMovMto, Movimentos.QtdMovMto, Movimentos.QtdArtDev, Movimentos.CstMovMto, Movimentos.CodTaxIva, Movimentos.ValIvaMov, Entradas.CodArmaze, " &
                   "Movimentos.CodLotArt, Movimentos.FlgTipEnt, Movimentos.CodCenCst, Movimentos.CodCliNte, Movimentos.CodConta_, Movimentos.ObsMovMto, Movimentos.CodMoeda_, " &
                   "Movimentos.VlrMoeda_, ReqEnc.CodMoeda_ AS CodMoedaReqEnc, ReqEnc.VlrMoeda_ As VlrMoedaReqEnc FROM ((Movimentos LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) " &
                   "LEFT JOIN ReqEnc ON Movimentos.UltRqcEnc = ReqEnc.UltRqcEnc) WHERE Movimentos.UltMovMto = " & CodIntMovimento

        Using ResConsulta As DataSet = Funções.BDSelect(Consulta)
            ' With no row, nothing is filled, but the controls are still locked and Alterar is
            ' still set to True below.
            If ResConsulta.Tables.Count <> 0 AndAlso ResConsulta.Tables(0).Rows.Count <> 0 Then
                Try
                    With ResConsulta.Tables(0).Rows(0)
                        ' -1 marks a movement with no linked entry row.
                        CodIntEntradaBD = If(Not .IsNull("UltEntrda"), .Item("UltEntrda"), -1)
                        CodIntEntrada = CodIntEntradaBD
                        CodTipoDocumento.Tag = If(Not .IsNull("CodTipMov"), .Item("CodTipMov"), "")
                        CarregarTipoDocumento()
                        RefDocumento.Text = If(Not .IsNull("DocEntrda"), .Item("DocEntrda"), "")
                        CodFornecedor.Tag = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")
                        CarregarFornecedor()
                        CodEntrada = If(Not .IsNull("CodEntrda"), .Item("CodEntrda"), "")
                        If Not .IsNull("CodMoedaReqEnc") AndAlso .Item("CodMoedaReqEnc") <> "" Then
                            RegMoeda.CodMoeda = .Item("CodMoedaReqEnc")
                        End If
                        ' The rate is read even when the currency code was empty; a null rate
                        ' falls back to 1.
                        RegMoeda.Valor = If(Not .IsNull("VlrMoedaReqEnc"), .Item("VlrMoedaReqEnc"), 1)

                        CodArtigo.Tag = If(Not .IsNull("CodArtigo"), .Item("CodArtigo"), "")
                        CarregarArtigo()
                        CodArtigoFornecedor.Text = If(Not .IsNull("CodArtFcd"), .Item("CodArtFcd"), "")

                        Data.DateValue = If(Not .IsNull("DatMovMto"), CDate(.Item("DatMovMto")).ToString(Propriedades.DateFormat), "")
                        Hora.Text = If(Not .IsNull("DatMovMto"), CDate(.Item("DatMovMto")).ToString("HH:mm"), "")
                        ' The editable quantity is what was moved minus what was already returned,
                        ' e.g. 10 moved and 3 returned gives 7.
                        QtdGuiaDevolucao = (If(Not .IsNull("QtdMovMto"), .Item("QtdMovMto"), 0) - If(Not .IsNull("QtdArtDev"), .Item("QtdArtDev"), 0))
                        Quantidade.Tag = QtdGuiaDevolucao
                        Quantidade.Text = Quantidade.Tag
                        CstUnitario = If(Not .IsNull("CstMovMto"), .Item("CstMovMto"), 0)
                        ' Unit cost is divided by the warehouse rate held at this point, then
                        ' multiplied by the RegMoeda rate: cost 50, warehouse rate 2, rate 1.1
                        ' gives 25 × 1.1 = 27.5, shown as "27.500". A zero warehouse rate skips
                        ' the division.
                        If RegArmazem.VlrMoeda <> 0 Then CstUnitario /= RegArmazem.VlrMoeda
                        CustoUnitario.Tag = CstUnitario * RegMoeda.Valor
                        CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")

                        If Not .IsNull("CodTaxIva") Then
                            ' An exact match in the tax list selects that entry; otherwise the
                            ' value is written as free text so an unlisted rate is still shown.
                            If TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal) <> -1 Then
                                TXIVA.SelectedIndex = TXIVA.FindStringExact(CDbl(.Item("CodTaxIva")).ToDecimal)
                            Else
                                TXIVA.Text = CDbl(.Item("CodTaxIva")).ToDecimal
                            End If
                        End If

                        ' The stored total goes through the same warehouse-rate then RegMoeda-rate
                        ' conversion as the unit cost.
                        CustoTotal.Tag = If(Not .IsNull("ValIvaMov"), .Item("ValIvaMov"), 0)
                        If RegArmazem.VlrMoeda <> 0 Then CustoTotal.Tag = CDbl(CustoTotal.Tag) / RegArmazem.VlrMoeda
                        CustoTotal.Tag = CDbl(CustoTotal.Tag) * RegMoeda.Valor
                        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal

                        CodArmazem.Tag = If(Not .IsNull("CodArmaze"), .Item("CodArmaze"), "")
                        CarregarArmazem()
                        If Not .IsNull("CodMoeda_") AndAlso .Item("CodMoeda_") <> "" Then
                            RegArmazem.CodMoeda = .Item("CodMoeda_")
                        End If
                        If Not .IsNull("VlrMoeda_") Then RegArmazem.VlrMoeda = .Item("VlrMoeda_")

                        CodLote.Tag = ""
                        ' The Tag is cleared first, so an article without lots always loads an
                        ' empty lot, even if the row holds one.
                        If RegArtigo.Lotes = True Then CodLote.Tag = If(Not .IsNull("CodLotArt"), .Item("CodLotArt"), "")
                        CarregarLote()

                        VerificarDocumentoCusto()

                        ' "I" and any other or null flag load a cost centre, and "E" loads a
                        ' client (case-insensitive); both store the code in CodCenCusto.Tag, with
                        ' CenCusto.Tag naming the kind before VerificarEntidade runs.
                        If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                            CenCusto.Tag = "CenCusto"
                            VerificarEntidade()
                            CodCenCusto.Tag = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                            CarregarCentroCusto()
                        ElseIf Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                            CenCusto.Tag = "Cliente"
                            VerificarEntidade()
                            CodCenCusto.Tag = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                            CarregarCliente()
                        Else
                            CenCusto.Tag = "CenCusto"
                            VerificarEntidade()
                            CodCenCusto.Tag = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                            CarregarCentroCusto()
                        End If

                        CodRubrica.Tag = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "")
                        CarregarRubrica()
                        Observacoes.Text = If(Not .IsNull("ObsMovMto"), .Item("ObsMovMto"), "")
                    End With
                Catch ex As Exception
                    ' Any error while filling shows its message in the Erro dialog; fields filled
                    ' before the error keep their values and loading continues to the locking
                    ' step.
                    Dim msg As New Erro With {.Produto = Produto}
                    msg.CodErro.Text = ex.Message
                    msg.ShowDialog()
                End Try
            End If
            ResConsulta.Clear()
        End Using

        '//Desactivar Botões e Controlos
        TipoDocumento.Enabled = False : CodTipoDocumento.Enabled = False : RefDocumento.Enabled = False
        Fornecedor.Enabled = False : CodFornecedor.Enabled = False
        Artigo.Enabled = False : CodArtigo.Enabled = False
        Data.Enabled = False : Hora.Enabled = False
        Quantidade.Enabled = False
        ' Cost fields stay editable only when EncomendaAlterarCusto allows it, and both currency
        ' labels show the currency chosen above.
        CustoUnitario.Enabled = EncomendaAlterarCusto : LBMoedaUnitario.Text = RegMoeda.CodMoeda
        CustoTotal.Enabled = EncomendaAlterarCusto : LBMoedaTotal.Text = RegMoeda.CodMoeda
        Armazem.Enabled = False : CodArmazem.Enabled = False
        Lote.Enabled = False : CodLote.Enabled = False

        Alterar = True
    End Sub

    ''' <summary>
    ''' Opens the warehouse list preselected on the current code, and reloads only when a different
    ''' warehouse is chosen.
    ''' </summary>
    Public Sub SeleccionarArmazem()
        With SelArmazens
            .Parametrização = False
            .ValidarArmazem = True
            If CodArmazem.Tag <> "" Then .Item = CodArmazem.Tag
            If .ShowDialog = DialogResult.OK Then
                If CodArmazem.Tag <> .LVParam.SelectedItems(0).Text Then
                    CodArmazem.Tag = .LVParam.SelectedItems(0).Text
                    CarregarArmazem()
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Single-selection cost-centre tree; the chosen node's Tag holds the code.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()
        With SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            If CodCenCusto.Tag <> "" Then .Nível1 = CodCenCusto.Tag
            If .ShowDialog = DialogResult.OK Then
                CodCenCusto.Tag = .TVParam.SelectedNode.Tag
                CarregarCentroCusto()
            End If
        End With
    End Sub
    ''' <summary>
    ''' The client code shares CodCenCusto.Tag with the cost-centre code; CenCusto.Tag tells them
    ''' apart.
    ''' </summary>
    Public Sub SeleccionarCliente()
        With SelCliente
            .Filtro = True
            .Parametrização = False
            If CodCenCusto.Tag <> "" Then .Item = CodCenCusto.Tag
            If .ShowDialog = DialogResult.OK Then
                CodCenCusto.Tag = .LVParam.SelectedItems(0).Text
                CarregarCliente()
            End If
        End With
    End Sub
    ''' <summary>
    ''' The lot list is scoped to the current warehouse and article, so both Tags must already hold
    ''' codes.
    ''' </summary>
    Public Sub SeleccionarLote()
        With SelLotes
            .CodArmazem = CodArmazem.Tag
            .CodArtigo = CodArtigo.Tag
            If CodLote.Tag <> "" Then .Item = CodLote.Tag
            .Parametrização = False
            If .ShowDialog = DialogResult.OK Then
                CodLote.Tag = .LVParam.SelectedItems(0).Text
                CarregarLote()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Opens the converter just below the total box, shifted left by a quarter of its width. It is
    ''' marked blocked when the total field is disabled.
    ''' </summary>
    Public Sub SeleccionarMoedaCustoTotal()
        Dim RegConversor As New ConversorMoedaArz

        With RegConversor
            .Location = New Point(CustoTotal.PointToScreen(Point.Empty).X - RegConversor.Width / 4, CustoTotal.PointToScreen(Point.Empty).Y + 20)
            .UNDArmazem = LBMoedaTotal.Text
            .CodMoeda.CodMoeda = RegMoeda.CodMoeda
            .CodMoeda.Valor = RegMoeda.Valor
            .Valor = CustoTotal.Text
            .RegBloqueado = Not (CustoTotal.Enabled)
            If .ShowDialog = DialogResult.OK AndAlso IsNumeric(.ValorFinal.Text) Then
                CustoTotal.Tag = .ValorFinal.Text
                CustoTotal.Text = .ValorFinal.Text
                ' Unit cost is worked back from the tax-inclusive total: total 123, tax 23,
                ' quantity 10 gives 123 / (1.23 × 10) = 10. A numeric zero quantity yields 0.
                CustoUnitario.Tag = If(IsNumeric(Quantidade.Tag) And CDbl(Quantidade.Tag) <> 0 And IsNumeric(TXIVA.Text), CDbl(CustoTotal.Tag) / ((1 + CDbl(TXIVA.Text) / 100) * CDbl(Quantidade.Tag)), 0)
                CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")
                ' Aplicar is enabled only when the record is neither blocked nor its cost document
                ' archived.
                If Not RegBloqueado And Not DocCustoArquivado Then Aplicar.Enabled = True
            End If
        End With
        ' A new converter is built on each call, so it is disposed here and focus returns to the
        ' edited field.
        RegConversor.Dispose()
        CustoTotal.Focus()
    End Sub
    ''' <summary>
    ''' Same converter flow for the unit cost; the total is then recomputed through
    ''' CalcularCustoTotal rather than inline.
    ''' </summary>
    Public Sub SeleccionarMoedaCustoUnitario()
        Dim RegConversor As New ConversorMoedaArz

        With RegConversor
            .Location = New Point(CustoUnitario.PointToScreen(Point.Empty).X - RegConversor.Width / 4, CustoUnitario.PointToScreen(Point.Empty).Y + 20)
            .UNDArmazem = LBMoedaUnitario.Text
            .CodMoeda.CodMoeda = RegMoeda.CodMoeda
            .CodMoeda.Valor = RegMoeda.Valor
            .Valor = CustoUnitario.Text
            .RegBloqueado = Not (CustoUnitario.Enabled)
            If .ShowDialog = DialogResult.OK AndAlso IsNumeric(.ValorFinal.Text) Then
                CustoUnitario.Tag = .ValorFinal.Text
                CustoUnitario.Text = .ValorFinal.Text
                CalcularCustoTotal()
                If Not RegBloqueado And Not DocCustoArquivado Then Aplicar.Enabled = True
            End If
        End With
        RegConversor.Dispose()
        CustoUnitario.Focus()
    End Sub
    ''' <summary>
    ''' Single selection with no preselection; the chosen code replaces CodObjecto.Tag.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With SelObjectos
            .MultiObjectos = False
            If .ShowDialog = DialogResult.OK Then
                CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Single selection with no preselection; the chosen code replaces CodOT.Tag.
    ''' </summary>
    Public Sub SeleccionarOT()
        With SelTiposTrabalho
            .MultiOTS = False
            If .ShowDialog = DialogResult.OK Then
                CodOT.Tag = .LVParam.SelectedItems(0).Text
                CarregarOT()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Single-selection account tree limited by RubApontamento, preselected on the current code
    ''' when one is set.
    ''' </summary>
    Public Sub SeleccionarRubrica()
        With SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = True
            If CodRubrica.Tag <> "" Then .Nível1 = CodRubrica.Tag
            If .ShowDialog = DialogResult.OK Then
                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Single-selection document-type list; the chosen code is reloaded through
    ''' CarregarTipoDocumento.
    ''' </summary>
    Public Sub SeleccionarTipoDocumento()
        With SelTiposDocumentos
            .Parametrização = False
            .MultiTiposDocumentos = False
            If CodTipoDocumento.Tag <> "" Then .Item = CodTipoDocumento.Tag
            If .ShowDialog = DialogResult.OK Then
                CodTipoDocumento.Tag = .LVParam.SelectedItems(0).Text
                CarregarTipoDocumento()
            End If
        End With
    End Sub
End Class
