' Builds a purchase order from the "other" (type 'O') purchase-request lines selected in
' LVPedidos, resets the list's status filters to their defaults, and raises popups for purchase
' requests flagged as new. IncluirEncomendaOutros first waits for the background refresh and stops
' the TPedidos timer. It then inserts the order header, reads the selected request lines and opens
' one supplier consultation per distinct supplier. For each line it writes an order item, a
' consultation row per supplier and a link back to the request line, then shows the order dialog
' and restarts the timer. NotificarNovosPedidos uses the CarregarNovosPedidos flag to choose
' between a one-time summary popup and a per-request popup that remembers what it has already
' shown in NovosPedidos.
Imports System.Data.OleDb
Imports ObsaRen.Functions
Imports ObsaRen
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Imaging

Partial Public Class PedidosCmp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With no selection it only shows a message. Otherwise every row is keyed to the order code
    ''' read after the header insert, and all later steps are skipped if that insert fails.
    ''' </summary>
    Public Sub IncluirEncomendaOutros()

        ' CodEncomenda stays 0 unless the header insert succeeds. Condition collects one OR term
        ' per selected row and is later turned into the full SELECT.
        Dim CodEncomenda = 0,
            Condition = String.Empty
        Dim EncParam As New EncomendasParam
        ' Holds the suppliers whose ReqEncConsultas row was inserted in this call. It is used both
        ' to avoid duplicate consultations and to fan every item out to every supplier.
        Dim ListaEncFornecedor As New List(Of Encomendas.EncFornecedor)

        ' The VAT rate is read once, so every consultation line in this order uses the same rate.
        Dim TaxaIva = Propriedades.TaxaIVA,
            ListaRequisição As New List(Of Integer),
            ListaItensRequisição As New List(Of ItReqCompra),
            Parameters(3) As Functions.Param

        If LVPedidos.SelectedItems.Count <> 0 Then

            ' If the background refresh is running, cancellation is requested and the loop pumps
            ' messages until ActualizarPedidos clears. The loop has no timeout, so it waits for as
            ' long as the flag stays set.
            If ActualizarPedidos Then

                Call BWActualizarPedidos.CancelAsync()

                Do Until Not ActualizarPedidos

                    Me.Cursor = Cursors.WaitCursor

                    Call Application.DoEvents()

                Loop

            End If

            Me.Cursor = Cursors.Default

            ' The timer is stopped so periodic reloads do not run while the order is built. It is
            ' restarted whether or not the header insert succeeds.
            Call TPedidos.Stop()

            EncParam = Propriedades.EncomendaParam

            Parameters(0).Campo = "DscRqcEnc"
            Parameters(0).Tipo = DbType.String
            Parameters(0).Valor = Funções.LoadString("F3280")

            Parameters(1).Campo = "StaRqcEnc"
            Parameters(1).Tipo = DbType.String
            ' The header status is "ENC" when automatic preparation is on in the order parameters,
            ' and "DRF" otherwise.
            Parameters(1).Valor = If(EncParam.PreparacaoAutomatica, "ENC", "DRF")

            Parameters(2).Campo = "CodFunCnr"
            Parameters(2).Tipo = DbType.String
            ' The user code "CYBEREN" is stored as an empty CodFunCnr.
            Parameters(2).Valor = If(Principal.Utilizador.CodFuncionario = "CYBEREN", "", Principal.Utilizador.CodFuncionario)

            Parameters(3).Campo = "DatRqcEnc"
            Parameters(3).Tipo = DbType.DateTime
            Parameters(3).Valor = Now

            ' CalcularCódigoEncomenda is called only after the header row exists. Its result
            ' becomes UltRqcEnc for every consultation, item, consultation-item and link row
            ' below.
            If Funções.BDInserir("ReqEnc", Parameters) Then

                CodEncomenda = Funções.CalcularCódigoEncomenda()

                For Each Item As ListViewItem In LVPedidos.SelectedItems

                    ' Column 0 holds the request number and subitem 2 the item number; rows where
                    ' either is not numeric are ignored. For example, selected rows (15,1) and
                    ' (15,3) give "AND ((UltReqCmp = 15 AND ItmEncSrv = 1) OR (UltReqCmp = 15 AND
                    ' ItmEncSrv = 3)", and the closing parenthesis is added below.
                    If IsNumeric(Item.Text) And IsNumeric(Item.SubItems(2).Text) Then

                        Condition &= If(Condition = String.Empty, "AND (", " OR ") & "(UltReqCmp = " & CInt(Item.Text) & " AND ItmEncSrv = " & CInt(Item.SubItems(2).Text) & ")"

                    End If

                Next

                ' If no selected row was numeric, no lines are read, no items are written, and
                ' only the order dialog is shown for the empty header.
                If Condition <> String.Empty Then

                    ' The CodTipReg = 'O' filter means selected article lines contribute nothing
                    ' to this order.
                    Condition = "SELECT UltReqCmp, ItmEncSrv, DscAptReg, TotVlrEnc, CodOrdClb, CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte, CodConta_, CodForNcd, ObsItmPed FROM ItReqCompra WHERE CodTipReg = 'O' " & Condition & ")"

                    Using Ds1 As DataSet = Funções.BDSelect(Condition)

                        If Ds1.Tables.Count <> 0 Then

                            Try

                                For Each linha As DataRow In Ds1.Tables(0).Rows

                                    ' Rows missing either key are skipped, because both keys are
                                    ' needed to link the new order item back to its request line.
                                    If Not linha.IsNull("UltReqCmp") AndAlso Not linha.IsNull("ItmEncSrv") Then

                                        Dim newitem = New ItReqCompra With {
                                            .UltReqCmp = CInt(linha("UltReqCmp")),
                                            .ItmEncSrv = CInt(linha("ItmEncSrv"))
                                        }

                                        ' Null columns fall back to defaults: empty text, an
                                        ' amount of 0, and "I" for FlgTipEnt.
                                        newitem.DscAptReg = CStr(If(Not linha.IsNull("DscAptReg"), linha("DscAptReg"), ""))
                                        newitem.TotVlrEnc = CDbl(If(Not linha.IsNull("TotVlrEnc"), linha("TotVlrEnc"), 0))
                                        newitem.CodOrdClb = CStr(If(Not linha.IsNull("CodOrdClb"), linha("CodOrdClb"), ""))
                                        newitem.CodObjeto = CStr(If(Not linha.IsNull("CodObjeto"), linha("CodObjeto"), ""))
                                        newitem.CodSistem = CStr(If(Not linha.IsNull("CodSistem"), linha("CodSistem"), ""))
                                        newitem.FlgTipEnt = CStr(If(Not linha.IsNull("FlgTipEnt"), linha("FlgTipEnt"), "I"))
                                        newitem.CodCenCst = CStr(If(Not linha.IsNull("CodCenCst"), linha("CodCenCst"), ""))
                                        newitem.CodCliNte = CStr(If(Not linha.IsNull("CodCliNte"), linha("CodCliNte"), ""))
                                        newitem.CodConta = CStr(If(Not linha.IsNull("CodConta_"), linha("CodConta_"), ""))
                                        newitem.CodForNcd = CStr(If(Not linha.IsNull("CodForNcd"), linha("CodForNcd"), ""))
                                        newitem.ObsItmPed = CStr(If(Not linha.IsNull("ObsItmPed"), linha("ObsItmPed"), ""))

                                        ListaItensRequisição.Add(newitem)

                                    End If

                                Next

                            Catch ex As Exception

                                ' Any error while reading rows is shown in the error dialog. Lines
                                ' already added to ListaItensRequisição before the failure are
                                ' still turned into order items.
                                Dim FormErro As New Erro With {
                                    .Produto = Principal.Produto
                                }
                                FormErro.CodErro.Text = ex.Message
                                FormErro.ShowDialog()

                            End Try

                        End If

                        Ds1.Clear()

                    End Using

                    ' First pass: one ReqEncConsultas row per distinct, non-empty supplier, with
                    ' all totals starting at 0. A supplier joins ListaEncFornecedor only when its
                    ' insert succeeds, so a failed insert is retried for the next line with the
                    ' same supplier. A supplier that never inserts gets no consultation lines.
                    For Each Item In ListaItensRequisição

                        If Item.CodForNcd <> "" AndAlso ListaEncFornecedor.FirstOrDefault(Function(x) x.CodFornecedor = Item.CodForNcd) Is Nothing Then

                            Dim ParamEncFor(5) As Param

                            ParamEncFor(0).Campo = "UltRqcEnc"
                            ParamEncFor(0).Tipo = DbType.Double
                            ParamEncFor(0).Valor = CodEncomenda

                            ParamEncFor(1).Campo = "CodForNcd"
                            ParamEncFor(1).Tipo = DbType.String
                            ParamEncFor(1).Valor = Item.CodForNcd

                            ParamEncFor(2).Campo = "FlgConsul"
                            ParamEncFor(2).Tipo = DbType.Boolean
                            ParamEncFor(2).Valor = False

                            ParamEncFor(3).Campo = "VlrTotArt"
                            ParamEncFor(3).Tipo = DbType.Double
                            ParamEncFor(3).Valor = 0

                            ParamEncFor(4).Campo = "VlrTotSrv"
                            ParamEncFor(4).Tipo = DbType.Double
                            ParamEncFor(4).Valor = 0

                            ParamEncFor(5).Campo = "VlrConsul"
                            ParamEncFor(5).Tipo = DbType.Double
                            ParamEncFor(5).Valor = 0

                            If Funções.BDInserir("ReqEncConsultas", ParamEncFor) Then

                                ListaEncFornecedor.Add(New Encomendas.EncFornecedor With {
                                   .CodFornecedor = Item.CodForNcd
                               })

                            End If

                        End If

                    Next

                    ' Second pass: each line becomes an order item, consultation lines for every
                    ' supplier, and a link row to its originating request line.
                    For Each Item In ListaItensRequisição

                        Dim Param(12) As Functions.Param

                        Param(0).Campo = "UltRqcEnc"
                        Param(0).Tipo = DbType.Double
                        Param(0).Valor = CodEncomenda

                        Param(1).Campo = "CodTipReg"
                        Param(1).Tipo = DbType.String
                        Param(1).Valor = "O"

                        Param(2).Campo = "ItmEncSrv"
                        Param(2).Tipo = DbType.Double
                        ' The new item number is the line's 1-based position in
                        ' ListaItensRequisição. For example, the third line read becomes item 3,
                        ' and its original request item number is kept separately in ItmCmpSrv.
                        Param(2).Valor = ListaItensRequisição.IndexOf(Item) + 1

                        Param(3).Campo = "DscAptReg"
                        Param(3).Tipo = DbType.String
                        Param(3).Valor = Item.DscAptReg

                        Param(4).Campo = "CodOrdClb"
                        Param(4).Tipo = DbType.String
                        Param(4).Valor = Item.CodOrdClb

                        Param(5).Campo = "CodObjeto"
                        Param(5).Tipo = DbType.String
                        Param(5).Valor = Item.CodObjeto

                        Param(6).Campo = "CodSistem"
                        Param(6).Tipo = DbType.String
                        Param(6).Valor = Item.CodSistem

                        Param(7).Campo = "FlgTipEnt"
                        Param(7).Tipo = DbType.String
                        Param(7).Valor = Item.FlgTipEnt

                        Param(8).Campo = "CodCenCst"
                        Param(8).Tipo = DbType.String
                        Param(8).Valor = Item.CodCenCst

                        Param(9).Campo = "CodCliNte"
                        Param(9).Tipo = DbType.String
                        Param(9).Valor = Item.CodCliNte

                        Param(10).Campo = "CodConta_"
                        Param(10).Tipo = DbType.String
                        Param(10).Valor = Item.CodConta

                        Param(11).Campo = "FlgReqCmp"
                        Param(11).Tipo = DbType.Boolean
                        Param(11).Valor = True

                        Param(12).Campo = "ObsRqcItm"
                        Param(12).Tipo = DbType.String
                        Param(12).Valor = Item.ObsItmPed

                        ' Consultation lines are written only when the order item insert succeeds.
                        ' Their individual insert results are not checked.
                        If Funções.BDInserir("ReqEncItem", Param) Then

                            ' Every supplier gets a row for every item, so a two-supplier order
                            ' with three items produces six ReqEncItemConsul rows.
                            For Each EncFornecedor In ListaEncFornecedor

                                Dim ParamCon(21) As Functions.Param

                                ParamCon(0).Campo = "UltRqcEnc"
                                ParamCon(0).Tipo = DbType.Double
                                ParamCon(0).Valor = CodEncomenda

                                ParamCon(1).Campo = "CodForNcd"
                                ParamCon(1).Tipo = DbType.String
                                ParamCon(1).Valor = EncFornecedor.CodFornecedor

                                ParamCon(2).Campo = "CodTipReg"
                                ParamCon(2).Tipo = DbType.String
                                ParamCon(2).Valor = "O"

                                ParamCon(3).Campo = "ItmEncSrv"
                                ParamCon(3).Tipo = DbType.Double
                                ParamCon(3).Valor = ListaItensRequisição.IndexOf(Item) + 1

                                ParamCon(4).Campo = "DscAptReg"
                                ParamCon(4).Tipo = DbType.String
                                ParamCon(4).Valor = Item.DscAptReg

                                ParamCon(5).Campo = "SubVlrEnc"
                                ParamCon(5).Tipo = DbType.Double
                                ' Amounts are filled only on the row for the line's own supplier;
                                ' every other supplier's row carries 0.
                                ParamCon(5).Valor = If(EncFornecedor.CodFornecedor = Item.CodForNcd, Item.TotVlrEnc, 0)

                                ParamCon(6).Campo = "DesVlrEnc"
                                ParamCon(6).Tipo = DbType.Double
                                ParamCon(6).Valor = 0

                                ParamCon(7).Campo = "TotVlrEnc"
                                ParamCon(7).Tipo = DbType.Double
                                ParamCon(7).Valor = If(EncFornecedor.CodFornecedor = Item.CodForNcd, Item.TotVlrEnc, 0)

                                ParamCon(8).Campo = "CodTaxIva"
                                ParamCon(8).Tipo = DbType.Double
                                ' CodTaxIva stores the rate value itself, the same one used for
                                ' the calculations below.
                                ParamCon(8).Valor = TaxaIva

                                ParamCon(9).Campo = "IvaVlrEnc"
                                ParamCon(9).Tipo = DbType.Double
                                ' With TotVlrEnc 100 and TaxaIva 23, IvaVlrEnc is 100 × 0.23 = 23
                                ' and VliVlrEnc is 100 × 1.23 = 123 on the supplier's own row.
                                ' DesVlrEnc is 0 on every row.
                                ParamCon(9).Valor = If(EncFornecedor.CodFornecedor = Item.CodForNcd, Item.TotVlrEnc * (TaxaIva / 100), 0)

                                ParamCon(10).Campo = "VliVlrEnc"
                                ParamCon(10).Tipo = DbType.Double
                                ParamCon(10).Valor = If(EncFornecedor.CodFornecedor = Item.CodForNcd, Item.TotVlrEnc * (1 + (TaxaIva / 100)), 0)

                                ParamCon(11).Campo = "CodOrdClb"
                                ParamCon(11).Tipo = DbType.String
                                ParamCon(11).Valor = Item.CodOrdClb

                                ParamCon(12).Campo = "CodObjeto"
                                ParamCon(12).Tipo = DbType.String
                                ParamCon(12).Valor = Item.CodObjeto

                                ParamCon(13).Campo = "CodSistem"
                                ParamCon(13).Tipo = DbType.String
                                ParamCon(13).Valor = Item.CodSistem

                                ParamCon(14).Campo = "FlgTipEnt"
                                ParamCon(14).Tipo = DbType.String
                                ParamCon(14).Valor = Item.FlgTipEnt

                                ParamCon(15).Campo = "CodCenCst"
                                ParamCon(15).Tipo = DbType.String
                                ParamCon(15).Valor = Item.CodCenCst

                                ParamCon(16).Campo = "CodCliNte"
                                ParamCon(16).Tipo = DbType.String
                                ParamCon(16).Valor = Item.CodCliNte

                                ParamCon(17).Campo = "CodConta_"
                                ParamCon(17).Tipo = DbType.String
                                ParamCon(17).Valor = Item.CodConta

                                ParamCon(18).Campo = "FlgReqCmp"
                                ParamCon(18).Tipo = DbType.Boolean
                                ParamCon(18).Valor = True

                                ParamCon(19).Campo = "ObsRqcItm"
                                ParamCon(19).Tipo = DbType.String
                                ParamCon(19).Valor = Item.ObsItmPed

                                ParamCon(20).Campo = "CodUpdFun"
                                ParamCon(20).Tipo = DbType.String
                                ' The update stamp records the real user code, unlike the header's
                                ' CodFunCnr, which maps that special code to an empty string.
                                ParamCon(20).Valor = Principal.Utilizador.CodFuncionario

                                ParamCon(21).Campo = "DatUpdFun"
                                ParamCon(21).Tipo = DbType.DateTime
                                ParamCon(21).Valor = Now

                                Funções.BDInserir("ReqEncItemConsul", ParamCon)

                            Next

                        End If

                        ' The link row is inserted whether or not the order item insert succeeded.
                        ' It maps the new item number to the original request and item.
                        Dim ParamEncCmp(3) As Functions.Param

                        ParamEncCmp(0).Campo = "UltRqcEnc"
                        ParamEncCmp(0).Tipo = DbType.Double
                        ParamEncCmp(0).Valor = CodEncomenda

                        ParamEncCmp(1).Campo = "UltReqCmp"
                        ParamEncCmp(1).Tipo = DbType.Double
                        ParamEncCmp(1).Valor = Item.UltReqCmp

                        ParamEncCmp(2).Campo = "ItmEncSrv"
                        ParamEncCmp(2).Tipo = DbType.Double
                        ParamEncCmp(2).Valor = ListaItensRequisição.IndexOf(Item) + 1

                        ParamEncCmp(3).Campo = "ItmCmpSrv"
                        ParamEncCmp(3).Tipo = DbType.Double
                        ParamEncCmp(3).Valor = Item.ItmEncSrv

                        If Funções.BDInserir("ReqEncCompra", ParamEncCmp) Then

                            ' ListaRequisição keeps each request number once, and only for links
                            ' whose insert succeeded.
                            If ListaRequisição.IndexOf(Item.UltReqCmp) = -1 Then

                                ListaRequisição.Add(Item.UltReqCmp)

                            End If

                        End If

                    Next

                    ' Called once after all items are written, so the consultation summary sees
                    ' every line of the order.
                    Encomendas.ActualizarConsultaFornecedores(CodEncomenda, False, Principal.Utilizador.CodFuncionario)

                End If

                ' Each distinct request touched by the order gets its reception state updated. If
                ' no links were inserted, the list is empty and nothing is updated.
                For Each vIt In ListaRequisição

                    Encomendas.ActualizarRecepcaoPedidoCompra(vIt)

                Next

                ' RegAlterado is cleared before the dialog and tested after it. Only a change
                ' flagged while the dialog was open causes the new-request view and the
                ' other-requests list to reload.
                RegAlterado = False

                ' The dialog receives the new order code and a tag naming this flow.
                Dim RegEnc As New RegEncomenda With {
                    .Tag = "IncluirEncomendaPedCompraOutro",
                    .CodIntEncomenda = CodEncomenda
                }
                Call RegEnc.ShowDialog()
                RegEnc.Dispose()

                If RegAlterado Then

                    AbrirPedidoNovo()
                    CarregarPedidosOutros()

                End If

                ListaEncFornecedor.Clear()

            End If

            ' Restarted here because it was stopped after any wait for the background refresh,
            ' whether or not the header insert succeeded.
            Call TPedidos.Start()

        Else

            ' No row selected: only the information message is shown, and the timer is neither
            ' stopped nor restarted.
            Call MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

        End If

        ' Focus returns to the request list on both paths.
        Call LVPedidos.Select()

        Call LVPedidos.Focus()

    End Sub

    ''' <summary>
    ''' Puts the search box back to its placeholder text in gray, clears the Filtro flag and
    ''' disables both clear commands. Each status toggle is set on its button and its menu item
    ''' together, so the two stay in step.
    ''' </summary>
    Public Sub LimparFiltro()

        ProcurarPor.Text = Funções.LoadString("F0363")
        ProcurarPor.ForeColor = Color.Gray
        Filtro = False
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False

        ' Defaults: pending, approved, in-attendance and the not-received or partial article and
        ' other states are shown. Rejected, attended, concluded and fully-received states are
        ' hidden.
        PedPendentes.Checked = True
        PedPendentesMenuItem.Checked = True

        PedAprovados.Checked = True
        PedAprovadosMenuItem.Checked = True

        PedRejeitados.Checked = False
        PedRejeitadosMenuItem.Checked = False

        PedAtendimento.Checked = True
        PedAtendimentoMenuItem.Checked = True

        PedAtendidos.Checked = False
        PedAtendidosMenuItem.Checked = False

        PedConcluidos.Checked = False
        PedConcluidosMenuItem.Checked = False

        PedArtPorReceber.Checked = True
        PedArtPorReceberMenuItem.Checked = True

        PedArtAtendimento.Checked = True
        PedArtAtendimentoMenuItem.Checked = True

        PedArtParcial.Checked = True
        PedArtParcialMenuItem.Checked = True

        PedArtTotal.Checked = False
        PedArtTotalMenuItem.Checked = False

        PedOutroPorReceber.Checked = True
        PedOutroPorReceberMenuItem.Checked = True

        PedOutroAtendimento.Checked = True
        PedOutroAtendimentoMenuItem.Checked = True

        PedOutroTotal.Checked = False
        PedOutroTotalMenuItem.Checked = False

        ' The companion form's own filter is reset first. Its pending and approved boxes are then
        ' checked, so they end up checked whatever that reset leaves.
        With FConjuntoPedidosCmp

            Call .LimparFiltro()

            .CBPendente.Checked = True

            .CBAprovado.Checked = True

        End With

    End Sub

    ''' <summary>
    ''' The first call after CarregarNovosPedidos is set loads the new-request list and shows one
    ''' summary popup with the count. Later calls show one popup for a single request flagged as new
    ''' that is not yet in NovosPedidos.
    ''' </summary>
    Public Sub NotificarNovosPedidos()

        Dim condicao = "", Conteudo = ""

        If CarregarNovosPedidos Then

            ' Clearing the flag makes the summary path run only once, until the flag is set again
            ' elsewhere.
            CarregarNovosPedidos = False

            ' With no CondPedidos there is no base condition to add to, so no query runs. Only the
            ' count check below still applies.
            If CondPedidos <> "" Then

                ' The new-request flag literal depends on the engine: True for JET and 1 for SQL.
                ' Any other engine leaves condicao empty, so no new-flag filter is added.
                If Propriedades.MotorBD = "JET" Then

                    condicao = "AND ReqCompra.FlgNovoPt = True"

                ElseIf Propriedades.MotorBD = "SQL" Then

                    condicao = "AND ReqCompra.FlgNovoPt = 1"

                End If

                ' condicao starts with AND, so it goes after CondPedidos and CondLoginEntidade,
                ' which come first in the statement. The joins allow those conditions to refer to
                ' employee, item, article, warehouse, calibration, object, cost-centre and
                ' supplier columns.
                condicao = "SELECT DISTINCT(ReqCompra.NroReqCmp) FROM ((((((((ReqCompra LEFT JOIN Funcionario ON ReqCompra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN ItReqCompra ON ReqCompra.UltReqCmp = ItReqCompra.UltReqCmp) LEFT JOIN MestreArtigos ON ItReqCompra.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Armazem ON ItReqCompra.CodArmaze = Armazem.CodArmaze) LEFT JOIN Calibra ON ItReqCompra.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON ItReqCompra.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON ItReqCompra.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON ItReqCompra.CodCliNte = Forneced.NomFtsFcd) " & CondPedidos & CondLoginEntidade & condicao

                CarregarListaPedidos(condicao)

            End If

            If NovosPedidos.Count <> 0 Then

                ' The summary popup leaves NovoPedNotifier empty, while the single-request popup
                ' stores that request's number in it.
                NovoPedNotifier = ""

                ' The text is the count between two resource strings, e.g. "<F1710> 4 <F3276>"
                ' when NovosPedidos holds four entries.
                Conteudo = Funções.LoadString("F1710") & " " & NovosPedidos.Count & " " & Funções.LoadString("F3276")

                ' The timer is stopped through Principal.PedCompra, and it is not restarted in
                ' this method.
                Call Principal.PedCompra.TPedidos.Stop()

                With PedNotifier

                    .TitleText = Funções.LoadString("F3273")
                    .ContentText = Conteudo
                    .Image = My.Resources.PedCmp32

                    Call .Popup()

                End With

            End If

        Else

            If CondPedidos <> "" Then

                If Propriedades.MotorBD = "JET" Then

                    ' The trailing space matters here, because "ORDER BY" is appended directly
                    ' after this text.
                    condicao = "AND ReqCompra.FlgNovoPt = True "

                ElseIf Propriedades.MotorBD = "SQL" Then

                    condicao = "AND ReqCompra.FlgNovoPt = 1 "

                End If

                ' This query adds the requester code and name and the request description for the
                ' popup text, ordered by request number.
                condicao = "SELECT DISTINCT(ReqCompra.NroReqCmp), ReqCompra.CodFunCnr, Funcionario.NomFunCnr, ReqCompra.DscPedTrb FROM ((((((((ReqCompra LEFT JOIN Funcionario ON ReqCompra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN ItReqCompra ON ReqCompra.UltReqCmp = ItReqCompra.UltReqCmp) LEFT JOIN MestreArtigos ON ItReqCompra.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Armazem ON ItReqCompra.CodArmaze = Armazem.CodArmaze) LEFT JOIN Calibra ON ItReqCompra.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON ItReqCompra.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON ItReqCompra.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON ItReqCompra.CodCliNte = Forneced.NomFtsFcd) " & CondPedidos & CondLoginEntidade & condicao & "ORDER BY ReqCompra.NroReqCmp"

                Using Ds As DataSet = Funções.BDSelect(condicao)

                    If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then

                        ' Any exception while building the popup is discarded, and the method
                        ' returns without showing anything more.
                        Try

                            For Each linha As DataRow In Ds.Tables(0).Rows

                                ' Only the first row not already in NovosPedidos is handled, and
                                ' the Exit For below limits each call to one popup. If
                                ' NovosPedidos holds "100" and the rows are 100, 101 and 102, this
                                ' call shows 101 and a later call shows 102.
                                If Not linha.IsNull("NroReqCmp") AndAlso NovosPedidos.IndexOf(CStr(linha("NroReqCmp"))) = -1 Then

                                    NovosPedidos.Add(CStr(linha("NroReqCmp")))

                                    ' The text reads "code - name" on the first line and "number -
                                    ' description" on the second. A name or description that is
                                    ' null or empty is left out along with its dash.
                                    Conteudo = If(Not linha.IsNull("CodFunCnr"), linha("CodFunCnr"), "") & If(Not linha.IsNull("NomFunCnr") AndAlso linha("NomFunCnr") <> "", " - " & linha("NomFunCnr"), "")

                                    NovoPedNotifier = CStr(linha("NroReqCmp"))

                                    Conteudo &= Environment.NewLine & linha("NroReqCmp")

                                    If Not linha.IsNull("DscPedTrb") AndAlso linha("DscPedTrb") <> "" Then

                                        Conteudo &= " - " & linha("DscPedTrb")

                                    End If

                                    Call Principal.PedCompra.TPedidos.Stop()

                                    With PedNotifier

                                        .TitleText = Funções.LoadString("F3273")
                                        .ContentText = Conteudo

                                        ' The icon follows the product code in pairs. A code
                                        ' outside these pairs keeps whatever image the notifier
                                        ' already had.
                                        If (Principal.Produto = "AWW") Or (Principal.Produto = "AWWE") Then

                                            .Image = My.Resources.Aww32

                                        ElseIf (Principal.Produto = "IWW") Or (Principal.Produto = "IWWE") Then

                                            .Image = My.Resources.Iww32

                                        ElseIf (Principal.Produto = "MWW") Or (Principal.Produto = "MWWE") Then

                                            .Image = My.Resources.Mww032

                                        End If

                                        Call .Popup()

                                    End With

                                    Exit For

                                End If

                            Next

                        Catch ex As Exception

                        End Try

                    End If

                    Call Ds.Clear()

                End Using

            End If
        End If

    End Sub

End Class
