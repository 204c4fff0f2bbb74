' Shows stock statistics for one article in the current warehouse (Propriedades.Armazem).
' CarregarArtigo loads the article into RegArtigo and fills the unit labels and stock fields. When
' the article differs from the one held in CodArtigo.Tag, it also runs the movement loader chosen
' by Modulo. It then queries consumption, pending purchase requests, open orders and
' central-warehouse requests, picking the SQL dialect from Propriedades.MotorBD. Those text
' results feed the derived Situacao, QEE and PontoEncomenda figures. CodArtigo.Tag is the shared
' state that both detects a change of article and gates every figure, so it must be set before any
' of them is computed.
Partial Public Class EstatisticasArtigo
    Inherits System.Windows.Forms.Form

#Region "Viriáveis"

#End Region


    ''' <summary>
    ''' Refreshes the form for Artigo. The header and stock fields are rewritten on every call. The
    ''' module list and all database figures are recomputed only when the article changes.
    ''' VerificarArtigo runs last in both cases.
    ''' </summary>
    Public Sub CarregarArtigo(Artigo As String)
        Dim Query As String = String.Empty
        ' Both dates are reused by the two consumption queries, each of which sets its own range
        ' before building the SQL.
        Dim DataI As Date = Date.MinValue, DataF As Date = Date.MinValue
        Dim Entrou As Boolean = False
        ' Reused as an accumulator twice: first for the open-order sum, then for the projected
        ' stock in Situacao.
        Dim Numero As Double = 0
        ' Compared before RegArtigo is reloaded, so Tag still holds the previous article. Calling
        ' again with the same code skips the queries and only refreshes the header, stock fields
        ' and VerificarArtigo.
        If Artigo <> CodArtigo.Tag Then Entrou = True
        With RegArtigo
            .CodArtigo = Artigo
            Funcoes.CarregarArtigoArmazem(RegArtigo, Propriedades.Armazem, Principal.Utilizador)
            ' Tag is taken from RegArtigo after loading. Every later check of CodArtigo.Tag <> ""
            ' therefore reflects the loaded code, and an empty code blanks the numeric fields and
            ' skips all queries.
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper
            ' Each label gets the unit in upper case. For example, unit "kg" gives " (KG):", and
            ' an empty unit gives just ":".
            LBConsumoAnoAmterior.Text = Funcoes.LoadString("F3671") & If(.UndArtigo <> "", " (" & .UndArtigo.ToUpper & "):", ":")
            LBConsumoAnoCorrente.Text = Funcoes.LoadString("F4126") & If(.UndArtigo <> "", " (" & .UndArtigo.ToUpper & "):", ":")
            LBConsumoMediaMensal.Text = Funcoes.LoadString("F4127") & If(.UndArtigo <> "", " (" & .UndArtigo.ToUpper & "):", ":")
            LBExistencia.Text = Funcoes.LoadString("F1951") & If(.UndArtigo <> "", " (" & .UndArtigo.ToUpper & "):", ":")
            LBQuantPedidaCompra.Text = Funcoes.LoadString("F5284") & If(.UndArtigo <> "", " (" & .UndArtigo.ToUpper & "):", ":")
            LBQuantEncomendada.Text = Funcoes.LoadString("F4053") & If(.UndArtigo <> "", " (" & .UndArtigo.ToUpper & "):", ":")
            LBQuantPedidaArmazem.Text = Funcoes.LoadString("F5285") & If(.UndArtigo <> "", " (" & .UndArtigo.ToUpper & "):", ":")
            LBSituacao.Text = Funcoes.LoadString("F3001") & If(.UndArtigo <> "", " (" & .UndArtigo.ToUpper & "):", ":")
            LBStkMaximo.Text = Funcoes.LoadString("F1955") & If(.UndArtigo <> "", " (" & .UndArtigo.ToUpper & "):", ":")
            LBStkMinimo.Text = Funcoes.LoadString("F1956") & If(.UndArtigo <> "", " (" & .UndArtigo.ToUpper & "):", ":")
            LBStkSeguranca.Text = Funcoes.LoadString("F1957") & If(.UndArtigo <> "", " (" & .UndArtigo.ToUpper & "):", ":")
            ' Average cost is shown with three decimals and group separators, e.g. 1234.5 becomes
            ' "1,234.500" under an invariant-style culture.
            CstMedio.Text = If(CodArtigo.Tag <> "", .CstArtigo.ToString("#,##0.000"), "")
            ' Stock value is quantity on hand times average cost, e.g. 40 units at 2.5 gives 100.
            ValStock.Text = If(CodArtigo.Tag <> "", (.Existencia * .CstArtigo).ToDecimal, "")
            Existencia.Text = If(CodArtigo.Tag <> "", .Existencia.ToDecimal, "")
            StkMaximo.Text = If(CodArtigo.Tag <> "", .Maximo.ToDecimal, "")
            StkMinimo.Text = If(CodArtigo.Tag <> "", .Minimo.ToDecimal, "")
            StkSeguranca.Text = If(CodArtigo.Tag <> "", .Seguranca.ToDecimal, "")
            If Entrou Then
                ' Only these five Modulo values load a list; any other value loads none but still
                ' computes the statistics.
                If Modulo = "Entradas" Then
                    CarregarEntradas()
                ElseIf Modulo = "Encomendas" Then
                    CarregarEncomendas()
                ElseIf Modulo = "Inventarios" Then
                    CarregarInventarios()
                ElseIf Modulo = "Pedidos" Then
                    CarregarPedidos()
                ElseIf Modulo = "Saidas" Then
                    CarregarSaidas()
                End If


                ' Ano Anterior
                DataI = New Date(Now.Year - 1, 1, 1)
                ' Covers the whole previous calendar year, up to 23:59:59 on its last day, so
                ' movements late on that day are included.
                DataF = New Date(Now.Year - 1, 12, 31, 23, 59, 59)

                ' Cleared first, so a query with no total leaves the field blank rather than
                ' showing the previous article's value.
                ConsumoAnoAmterior.Text = ""
                If CodArtigo.Tag <> "" Then
                    ' Both branches express the same filter: JET needs IIF(ISNULL()) and True,
                    ' while SQL uses ISNULL(x, 0) and 1. The query sums the absolute quantity
                    ' minus the returned quantity for type 'S' movements and negative type 'T'
                    ' movements flagged FlgCnsLid.
                    If Propriedades.MotorBD = "JET" Then
                        Query = "SELECT SUM(ABS(QtdMovMto) - IIF(ISNULL(QtdArtDev), 0, QtdArtDev)) AS Total " &
                                "FROM Movimentos " &
                                "WHERE (CodMovMto = 'S' OR (CodMovMto = 'T' AND QtdMovMto < 0)) AND FlgCnsLid = True AND " &
                                "CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' AND " &
                                "CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' AND " &
                                "DatMovMto >= " & Funcoes.FData(DataI) & " AND " &
                                "DatMovMto <= " & Funcoes.FData(DataF)
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        ' Same filter in SQL dialect. A row with QtdMovMto = -10 and QtdArtDev = 3
                        ' contributes 7.
                        Query = "SELECT SUM(ABS(QtdMovMto) - ISNULL(QtdArtDev, 0)) AS Total " &
                                "FROM Movimentos " &
                                "WHERE (CodMovMto = 'S' OR (CodMovMto = 'T' AND QtdMovMto < 0)) AND FlgCnsLid = 1 AND " &
                                "CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' AND " &
                                "CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' AND " &
                                "DatMovMto >= " & Funcoes.FData(DataI) & " AND " &
                                "DatMovMto <= " & Funcoes.FData(DataF)
                    End If
                    Using Registo As DataSet = Funcoes.BDSelect(Query)
                        ' SUM over no matching rows returns NULL, so the IsNull check keeps the
                        ' field blank instead of showing zero. The empty Catch also leaves it
                        ' blank if the conversion fails.
                        If Registo.Tables.Count <> 0 AndAlso Registo.Tables(0).Rows.Count <> 0 Then
                            Try
                                If Not Registo.Tables(0).Rows(0).IsNull("Total") Then
                                    ConsumoAnoAmterior.Text = CDbl(Registo.Tables(0).Rows(0)("Total")).ToDecimal
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                        ' The DataSet is emptied explicitly before Using disposes it.
                        Registo.Clear()
                    End Using
                End If


                ' Últimos 12 meses
                DataI = Now.Date.AddYears(-1)
                ' Rolling window from midnight one year ago up to now, not the calendar year,
                ' despite the field name.
                DataF = Now

                ConsumoAnoCorrente.Text = ""
                ' Both fields come from the same total, so they are cleared together and filled
                ' together.
                ConsumoMediaMensal.Text = ""
                If CodArtigo.Tag <> "" Then
                    If Propriedades.MotorBD = "JET" Then
                        Query = "SELECT SUM(ABS(QtdMovMto) - IIF(ISNULL(QtdArtDev),  0, QtdArtDev)) AS Total " &
                                "FROM Movimentos " &
                                "WHERE (CodMovMto = 'S' OR (CodMovMto = 'T' AND QtdMovMto < 0)) AND FlgCnsLid = True AND " &
                                "CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' AND " &
                                "CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' AND " &
                                "DatMovMto >= " & Funcoes.FData(DataI) & " AND " &
                                "DatMovMto <= " & Funcoes.FData(DataF)
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Query = "SELECT SUM(ABS(QtdMovMto) - ISNULL(QtdArtDev, 0)) AS Total " &
                                "FROM Movimentos " &
                                "WHERE (CodMovMto = 'S' OR (CodMovMto = 'T' AND QtdMovMto < 0)) AND FlgCnsLid = 1 AND " &
                                "CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' AND " &
                                "CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' AND " &
                                "DatMovMto >= " & Funcoes.FData(DataI) & " AND " &
                                "DatMovMto <= " & Funcoes.FData(DataF)
                    End If
                    Using Registo As DataSet = Funcoes.BDSelect(Query)
                        If Registo.Tables.Count <> 0 AndAlso Registo.Tables(0).Rows.Count <> 0 Then
                            Try
                                If Not Registo.Tables(0).Rows(0).IsNull("Total") Then
                                    ConsumoAnoCorrente.Text = CDbl(Registo.Tables(0).Rows(0)("Total")).ToDecimal
                                    ' Monthly average is the 12-month total divided by 12, e.g.
                                    ' 1200 gives 100.
                                    ConsumoMediaMensal.Text = (CDbl(Registo.Tables(0).Rows(0)("Total")) / 12).ToDecimal
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                        Registo.Clear()
                    End Using
                End If


                ' Pedidos à Compra
                QuantPedidaCompra.Text = ""
                If CodArtigo.Tag <> "" Then
                    If Propriedades.MotorBD = "JET" Then
                        Query = "SELECT SUM(ItReqCompra.QtdArtEnc - IIF(ISNULL(ReqEncCompra.QtdArtEnc), 0, ReqEncCompra.QtdArtEnc)) AS Total " &
                                "FROM ((ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) LEFT JOIN " &
                                "ReqEncCompra ON ItReqCompra.UltReqCmp = ReqEncCompra.UltReqCmp AND ItReqCompra.ItmEncArt = ReqEncCompra.ItmCmpArt) " &
                                "WHERE (ReqCompra.StaPedTrb = 'A' OR ReqCompra.StaPedTrb = 'E') AND " &
                                "ItReqCompra.CodTipReg = 'M' AND " &
                                "ItReqCompra.CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' AND " &
                                "ItReqCompra.FlgArmaze = True AND ItReqCompra.CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' AND " &
                                "IIF(ISNULL(ItReqCompra.QtdArtEnc), 0, ItReqCompra.QtdArtEnc) >= IIF(ISNULL(ItReqCompra.QtdArtRec), 0, ItReqCompra.QtdArtRec) AND " &
                                "(ItReqCompra.FlgNewArt IS NULL OR ItReqCompra.FlgNewArt = False) AND " &
                                "(ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False)"
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        ' Sums purchase request quantities still outstanding. Each item's
                        ' QtdArtEnc has the amount already recorded in ReqEncCompra subtracted.
                        ' Only requests in state A or E count, with item type M, the warehouse
                        ' flag set, ordered not below received, and not flagged new or finished.
                        Query = "SELECT SUM(ItReqCompra.QtdArtEnc - ISNULL(ReqEncCompra.QtdArtEnc, 0)) AS Total " &
                                "FROM ((ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) LEFT JOIN " &
                                "ReqEncCompra ON ItReqCompra.UltReqCmp = ReqEncCompra.UltReqCmp AND ItReqCompra.ItmEncArt = ReqEncCompra.ItmCmpArt) " &
                                "WHERE (ReqCompra.StaPedTrb = 'A' OR ReqCompra.StaPedTrb = 'E') AND " &
                                "ItReqCompra.CodTipReg = 'M' AND " &
                                "ItReqCompra.CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' AND " &
                                "ItReqCompra.FlgArmaze = 1 AND ItReqCompra.CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' AND " &
                                "ISNULL(ItReqCompra.QtdArtEnc, 0) >= ISNULL(ItReqCompra.QtdArtRec, 0) AND " &
                                "(ItReqCompra.FlgNewArt IS NULL OR ItReqCompra.FlgNewArt = 0) AND " &
                                "(ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0)"
                    End If
                    Using Registo As DataSet = Funcoes.BDSelect(Query)
                        If Registo.Tables.Count <> 0 AndAlso Registo.Tables(0).Rows.Count <> 0 Then
                            Try
                                ' Unlike the consumption fields, a NULL total is shown as 0, so a
                                ' found article always displays a number here.
                                QuantPedidaCompra.Text = CDbl(If(Not Registo.Tables(0).Rows(0).IsNull("Total"), Registo.Tables(0).Rows(0)("Total"), 0)).ToDecimal
                            Catch ex As Exception
                            End Try
                        End If
                        Registo.Clear()
                    End Using
                End If
                ' Encomendados
                Numero = 0
                QuantEncomendada.Text = ""
                If CodArtigo.Tag <> "" Then
                    If Propriedades.MotorBD = "JET" Then
                        ' Returns raw rows instead of a SUM, because the per-row clamping below is
                        ' done in code.
                        Query = "SELECT ReqEncItemConsul.QtdArtEnc, ReqEncItemConsul.QtdArtRec " &
                                "FROM (ReqEncItemConsul LEFT JOIN ReqEnc ON ReqEncItemConsul.UltRqcEnc = ReqEnc.UltRqcEnc AND ReqEncItemConsul.CodForNcd = ReqEnc.CodForNcd) " &
                                "WHERE (ReqEnc.StaRqcEnc <> 'ENC' AND ReqEnc.StaRqcEnc <> 'REC') AND " &
                                "(ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = False) AND " &
                                "ReqEncItemConsul.CodTipReg = 'M' AND " &
                                "ReqEncItemConsul.CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' AND " &
                                "ReqEncItemConsul.CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' AND " &
                                "(ReqEncItemConsul.FlgArtFim IS NULL OR ReqEncItemConsul.FlgArtFim = False)"
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Query = "SELECT ReqEncItemConsul.QtdArtEnc, ReqEncItemConsul.QtdArtRec " &
                                "FROM (ReqEncItemConsul LEFT JOIN ReqEnc ON ReqEncItemConsul.UltRqcEnc = ReqEnc.UltRqcEnc AND ReqEncItemConsul.CodForNcd = ReqEnc.CodForNcd) " &
                                "WHERE (ReqEnc.StaRqcEnc <> 'ENC' AND ReqEnc.StaRqcEnc <> 'REC') AND " &
                                "(ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = 0) AND " &
                                "ReqEncItemConsul.CodTipReg = 'M' AND " &
                                "ReqEncItemConsul.CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' AND " &
                                "ReqEncItemConsul.CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' AND " &
                                "(ReqEncItemConsul.FlgArtFim IS NULL OR ReqEncItemConsul.FlgArtFim = 0)"
                    End If
                    Using Registo As DataSet = Funcoes.BDSelect(Query)
                        ' Only the table count is checked. An empty table just skips the loop and
                        ' leaves Numero at 0.
                        If Registo.Tables.Count <> 0 Then
                            Try
                                ' Each row adds its ordered quantity minus the received quantity,
                                ' capped at zero. Enc 10 with Rec 4 adds 6, and Enc 10 with Rec 12
                                ' adds 0. When QtdArtEnc is NULL, the row adds nothing even if
                                ' QtdArtRec is set.
                                For Each row As DataRow In Registo.Tables(0).Rows
                                    If Not row.IsNull("QtdArtEnc") Then Numero += CDbl(row("QtdArtEnc"))
                                    If Not row.IsNull("QtdArtRec") Then
                                        If Not row.IsNull("QtdArtEnc") AndAlso CDbl(row("QtdArtRec")) <= CDbl(row("QtdArtEnc")) Then
                                            Numero -= CDbl(row("QtdArtRec"))
                                        ElseIf Not row.IsNull("QtdArtEnc") Then
                                            Numero -= CDbl(row("QtdArtEnc"))
                                        End If
                                    End If
                                Next row
                            Catch ex As Exception
                            End Try
                        End If
                        Registo.Clear()
                    End Using
                    ' Shows 0 whenever the accumulated value is not positive.
                    QuantEncomendada.Text = If(Numero > 0, Numero, 0).ToDecimal
                End If
                ' Pedidos ao Armazem Central
                QuantPedidaArmazem.Text = ""
                If CodArtigo.Tag <> "" Then
                    If Propriedades.MotorBD = "JET" Then
                        ' Sums the requested quantity minus the supplied quantity on internal
                        ' requests in state A or E for this warehouse. Nulls count as 0, and items
                        ' flagged new or finished are excluded. E.g. requested 8 with 5 supplied
                        ' gives 3.
                        Query = "SELECT SUM(IIF(ISNULL(It_Req_Saida.QtdMovArt), 0, It_Req_Saida.QtdMovArt) - IIF(ISNULL(It_Req_Saida.QtdFornec), 0, It_Req_Saida.QtdFornec)) AS Total " &
                                "FROM (It_Req_Saida LEFT JOIN Req_Saida ON It_Req_Saida.UltReqInt = Req_Saida.UltReqInt) " &
                                "WHERE (Req_Saida.StaPedTrb = 'A' OR Req_Saida.StaPedTrb = 'E') AND " &
                                "It_Req_Saida.CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' AND " &
                                "Req_Saida.CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' AND " &
                                "IIF(ISNULL(It_Req_Saida.QtdMovArt), 0, It_Req_Saida.QtdMovArt) >= IIF(ISNULL(It_Req_Saida.QtdFornec), 0, It_Req_Saida.QtdFornec) AND " &
                                "(It_Req_Saida.FlgNewArt IS NULL OR It_Req_Saida.FlgNewArt = False) AND " &
                                "(It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = False)"
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Query = "SELECT SUM(ISNULL(It_Req_Saida.QtdMovArt, 0) - ISNULL(It_Req_Saida.QtdFornec, 0)) AS Total " &
                                "FROM (It_Req_Saida LEFT JOIN Req_Saida ON It_Req_Saida.UltReqInt = Req_Saida.UltReqInt) " &
                                "WHERE (Req_Saida.StaPedTrb = 'A' OR Req_Saida.StaPedTrb = 'E') AND " &
                                "It_Req_Saida.CodArtigo = '" & Funcoes.FixString(CodArtigo.Tag) & "' AND " &
                                "Req_Saida.CodArmaze = '" & Funcoes.FixString(Propriedades.Armazem) & "' AND " &
                                "ISNULL(It_Req_Saida.QtdMovArt, 0) >= ISNULL(It_Req_Saida.QtdFornec, 0) AND " &
                                "(It_Req_Saida.FlgNewArt IS NULL OR It_Req_Saida.FlgNewArt = 0) AND " &
                                "(It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = 0) "
                    End If
                    Using Registo As DataSet = Funcoes.BDSelect(Query)
                        If Registo.Tables.Count <> 0 AndAlso Registo.Tables(0).Rows.Count <> 0 Then
                            Try
                                ' As with purchase requests, a NULL total is shown as 0.
                                QuantPedidaArmazem.Text = CDbl(If(Not Registo.Tables(0).Rows(0).IsNull("Total"), Registo.Tables(0).Rows(0)("Total"), 0)).ToDecimal
                            Catch ex As Exception
                            End Try
                        End If
                        Registo.Clear()
                    End Using
                End If
                ' Works from the displayed texts, so blank fields from skipped or failed queries
                ' simply drop out through IsNumeric. For example, stock 50 + purchase requests 20
                ' + open orders 6 - central requests 15 gives 61.
                Numero = If(IsNumeric(Existencia.Text), Existencia.Text, 0)
                If IsNumeric(QuantPedidaCompra.Text) Then Numero += CDbl(QuantPedidaCompra.Text)
                If IsNumeric(QuantEncomendada.Text) Then Numero += CDbl(QuantEncomendada.Text)
                If IsNumeric(QuantPedidaArmazem.Text) Then Numero -= CDbl(QuantPedidaArmazem.Text)
                ' Blank when no article is loaded, even though Numero was computed.
                Situacao.Text = If(CodArtigo.Tag <> "", Numero.ToDecimal, "")
                QEE.Text = ""
                ' The cost and holding-cost checks avoid division by zero. A blank 12-month
                ' consumption leaves QEE blank, while CstEncomenda = 0 yields 0.
                If IsNumeric(ConsumoAnoCorrente.Text) AndAlso RegArtigo.CstArtigo <> 0 AndAlso RegArtigo.CstPosse <> 0 Then
                    ' Square root of 2 × consumption × CstEncomenda / (CstArtigo × CstPosse). For
                    ' example, 1200, 50, 2 and 0.25 give sqrt(240000), about 489.9.
                    QEE.Text = Math.Sqrt(2 * CDbl(ConsumoAnoCorrente.Text) * RegArtigo.CstEncomenda / (RegArtigo.CstArtigo * RegArtigo.CstPosse)).ToDecimal
                End If
                PontoEncomenda.Text = ""
                If IsNumeric(ConsumoAnoCorrente.Text) Then
                    ' Daily consumption times PrazoReaprovisionamento plus the safety stock. For
                    ' example, 365/365 = 1 per day, × 10 days + 5 gives 15.
                    PontoEncomenda.Text = ((CDbl(ConsumoAnoCorrente.Text) / 365) * RegArtigo.PrazoReaprovisionamento + RegArtigo.Seguranca).ToDecimal
                End If
                ' Requests a repaint of PStock so its drawing reflects the newly loaded values.
                PStock.Invalidate()
            End If
            ' Runs on every call, including reloads of the same article that skip the statistics.
            VerificarArtigo()
        End With
    End Sub

End Class
