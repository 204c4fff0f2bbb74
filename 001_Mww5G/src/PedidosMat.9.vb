' Turns the status checkboxes on the requests form into filter text for listing and printing
' records from Req_Saida and It_Req_Saida. VerificarCondPedidos writes several form-level fields
' in parallel. CondPedidos and CondPedidosArtigos are SQL fragments for the database query.
' CondImpPedidos and CondImpPedidosArtigos are the same filters in Crystal Reports
' record-selection syntax. FiltroPedidos is readable text that describes the filter. The same pass
' re-enables and relabels the legend labels and can clear LVPedidos. Callers must call it before
' building a query or report and must use those fields only when it returns True. The two nested
' classes only carry values and hold no logic.
Imports ObsaRen
Imports GalteTra
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class PedidosMat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds one integer count for each request or receipt status; no code in this file fills or
    ''' reads it.
    ''' </summary>
    Public Class NroPedidos
        Public Property NovosPedidos As Integer
        Public Property NroPendentes As Integer
        Public Property NroAprovados As Integer
        Public Property NroRejeitados As Integer
        Public Property NroAtendimento As Integer
        Public Property NroAtendidos As Integer
        Public Property NroConcluidos As Integer
        Public Property NroRecParciais As Integer
        Public Property NroRecTotais As Integer
    End Class

    ''' <summary>
    ''' Pairs a request's internal integer code with an item and its ordered quantity, kept as a
    ''' Double so fractional quantities fit.
    ''' </summary>
    Public Class PedItems
        Public Property CodIntPedido As Integer
        Public Property Item As String
        Public Property QtdEncomendada As Double
    End Class

    ''' <summary>
    ''' Returns True only when the condition fields hold a usable filter. Show only decides whether
    ''' the two "nothing selected" message boxes appear; it never affects the conditions. The Modulo
    ''' value "Pedidos" or "Artigos" picks which checkboxes count and which label texts are used.
    ''' </summary>
    Public Function VerificarCondPedidos(Show As Boolean) As Boolean
        ' Every output is reset first, so a call that returns False early leaves empty filters
        ' rather than the previous call's text.
        CondPedidos = "" : CondPedidosArtigos = ""
        CondImpPedidos = "" : CondImpPedidosArtigos = ""
        FiltroPedidos = ""

        ' Only the six request-status checkboxes are tested here. In Artigos mode, checking only
        ' item checkboxes still falls to the Else branch and returns False.
        If PedPendentes.Checked = True Or PedAprovados.Checked = True Or PedRejeitados.Checked = True Or
          PedAtendimento.Checked = True Or PedAtendidos.Checked = True Or PedConcluidos.Checked = True Then

            ' When a product is set and the warehouse option is on, the filter keeps requests for
            ' the current warehouse and also requests with no warehouse recorded.
            If String.IsNullOrEmpty(Propriedades.Produto) = False AndAlso Propriedades.PedidosMatParam.PedArmazem = True Then
                ' The warehouse code is passed through Funções.FixString before it goes between
                ' the quotes of the SQL literal.
                CondPedidos = "WHERE (Req_Saida.CodArmaze = '" & Funções.FixString(CodArmazem) & "' OR (Req_Saida.CodArmaze IS NULL OR Req_Saida.CodArmaze = '')) "
                ' The report fragment starts with AND instead of WHERE because it is appended to
                ' an existing selection formula. It uses IsNull and {Table.Field} syntax instead
                ' of IS NULL.
                CondImpPedidos = "AND ({Req_Saida.CodArmaze} = '" & Funções.FixString(CodArmazem) & "' OR (IsNull({Req_Saida.CodArmaze}) OR {Req_Saida.CodArmaze} = '')) "
            Else
                If CodArmazem <> "" Then
                    CondPedidos = "WHERE (Req_Saida.CodArmaze = '" & Funções.FixString(CodArmazem) & "') "
                    CondImpPedidos = "AND ({Req_Saida.CodArmaze} = '" & Funções.FixString(CodArmazem) & "') "
                Else
                    ' An empty CodArmazem limits the results to requests whose warehouse column is
                    ' null or empty.
                    CondPedidos = "WHERE (Req_Saida.CodArmaze IS NULL OR Req_Saida.CodArmaze = '') "
                    CondImpPedidos = "AND (IsNull({Req_Saida.CodArmaze}) OR {Req_Saida.CodArmaze} = '') "
                End If
            End If

            ' This opens the status group. Each later term checks EndsWith("AND (") to decide
            ' whether it is the first term and so needs no "OR " prefix.
            CondPedidos &= "AND ("
            CondImpPedidos &= "AND ("

            ' Pending status 'P' is only filtered in Pedidos mode. The label's Enabled state
            ' mirrors its checkbox, so the legend shows which statuses are active.
            If Modulo = "Pedidos" Then
                LBPendente.Enabled = PedPendentes.Checked
                LBPendente.Text = Funções.LoadString("F1668")
                If PedPendentes.Checked = True Then
                    CondPedidos &= "Req_Saida.StaPedTrb = 'P' "
                    CondImpPedidos &= "{Req_Saida.StaPedTrb} = 'P' "
                    ' FiltroPedidos is assigned here, not appended, because this is always the
                    ' first possible entry.
                    FiltroPedidos = Funções.LoadString("F3225")
                End If
            End If

            If Modulo = "Pedidos" Then
                LBAprovado.Enabled = PedAprovados.Checked
                LBAprovado.Text = Funções.LoadString("F1669")
                If PedAprovados.Checked = True Then
                    ' With Pending and Approved checked, CondPedidos becomes "... AND
                    ' (Req_Saida.StaPedTrb = 'P' OR Req_Saida.StaPedTrb = 'A' ", and the group is
                    ' closed further down.
                    CondPedidos &= If(CondPedidos.EndsWith("AND ("), "", "OR ") & "Req_Saida.StaPedTrb = 'A' "
                    CondImpPedidos &= If(CondImpPedidos.EndsWith("AND ("), "", "OR ") & "{Req_Saida.StaPedTrb} = 'A' "
                    ' Each filter description goes on its own line. The separator is added only
                    ' when the text already holds an entry.
                    FiltroPedidos &= If(FiltroPedidos = "", "", Environment.NewLine) & Funções.LoadString("F3227")
                End If
            ElseIf Modulo = "Artigos" Then
                ' In Artigos mode Approved is the first status considered, so it appends with no
                ' OR check. Pending and Rejected play no part in this mode.
                If PedAprovados.Checked = True Then
                    CondPedidos &= "Req_Saida.StaPedTrb = 'A' "
                    CondImpPedidos &= "{Req_Saida.StaPedTrb} = 'A' "
                End If
            End If

            If Modulo = "Pedidos" Then
                LBRejeitado.Enabled = PedRejeitados.Checked
                LBRejeitado.Text = Funções.LoadString("F1670")
                If PedRejeitados.Checked = True Then
                    ' Rejected status 'N' only takes part in Pedidos mode and never reaches the
                    ' Artigos filter.
                    CondPedidos &= If(CondPedidos.EndsWith("AND ("), "", "OR ") & "Req_Saida.StaPedTrb = 'N' "
                    CondImpPedidos &= If(CondImpPedidos.EndsWith("AND ("), "", "OR ") & "{Req_Saida.StaPedTrb} = 'N' "
                    FiltroPedidos &= If(FiltroPedidos = "", "", Environment.NewLine) & Funções.LoadString("F3226")
                End If
            End If

            If Modulo = "Pedidos" Then
                LBAtendimento.Enabled = PedAtendimento.Checked
                LBAtendimento.Text = Funções.LoadString("F1671")
                If PedAtendimento.Checked = True Then
                    CondPedidos &= If(CondPedidos.EndsWith("AND ("), "", "OR ") & "Req_Saida.StaPedTrb = 'E' "
                    CondImpPedidos &= If(CondImpPedidos.EndsWith("AND ("), "", "OR ") & "{Req_Saida.StaPedTrb} = 'E' "
                    FiltroPedidos &= If(FiltroPedidos = "", "", Environment.NewLine) & Funções.LoadString("F3228")
                End If
            ElseIf Modulo = "Artigos" Then
                ' Artigos mode builds the same status terms as Pedidos but does not touch labels
                ' or FiltroPedidos, which the item checkboxes fill later.
                If PedAtendimento.Checked = True Then
                    CondPedidos &= If(CondPedidos.EndsWith("AND ("), "", "OR ") & "Req_Saida.StaPedTrb = 'E' "
                    CondImpPedidos &= If(CondImpPedidos.EndsWith("AND ("), "", "OR ") & "{Req_Saida.StaPedTrb} = 'E' "
                End If
            End If

            If Modulo = "Pedidos" Then
                LBAtendido.Enabled = PedAtendidos.Checked
                LBAtendido.Text = Funções.LoadString("F1672")
                If PedAtendidos.Checked = True Then
                    CondPedidos &= If(CondPedidos.EndsWith("AND ("), "", "OR ") & "Req_Saida.StaPedTrb = 'T' "
                    CondImpPedidos &= If(CondImpPedidos.EndsWith("AND ("), "", "OR ") & "{Req_Saida.StaPedTrb} = 'T' "
                    FiltroPedidos &= If(FiltroPedidos = "", "", Environment.NewLine) & Funções.LoadString("F3229")
                End If
            ElseIf Modulo = "Artigos" Then
                If PedAtendidos.Checked = True Then
                    CondPedidos &= If(CondPedidos.EndsWith("AND ("), "", "OR ") & "Req_Saida.StaPedTrb = 'T' "
                    CondImpPedidos &= If(CondImpPedidos.EndsWith("AND ("), "", "OR ") & "{Req_Saida.StaPedTrb} = 'T' "
                End If
            End If

            If Modulo = "Pedidos" Then
                LBConcluido.Enabled = PedConcluidos.Checked
                LBConcluido.Text = Funções.LoadString("F1673")
                If PedConcluidos.Checked = True Then
                    CondPedidos &= If(CondPedidos.EndsWith("AND ("), "", "OR ") & "Req_Saida.StaPedTrb = 'H' "
                    CondImpPedidos &= If(CondImpPedidos.EndsWith("AND ("), "", "OR ") & "{Req_Saida.StaPedTrb} = 'H' "
                    FiltroPedidos &= If(FiltroPedidos = "", "", Environment.NewLine) & Funções.LoadString("F3230")
                End If
            ElseIf Modulo = "Artigos" Then
                If PedConcluidos.Checked = True Then
                    CondPedidos &= If(CondPedidos.EndsWith("AND ("), "", "OR ") & "Req_Saida.StaPedTrb = 'H' "
                    CondImpPedidos &= If(CondImpPedidos.EndsWith("AND ("), "", "OR ") & "{Req_Saida.StaPedTrb} = 'H' "
                End If
            End If

            If Modulo = "Pedidos" Then
                ' In Pedidos mode the six checkboxes tested above cover every term, so the group
                ' always holds at least one condition when it is closed here.
                CondPedidos = CondPedidos.Trim() & ") " : CondImpPedidos = CondImpPedidos.Trim() & ") "
            ElseIf Modulo = "Artigos" Then
                ' In Artigos mode, checking only Pending or Rejected leaves the group as a bare
                ' "AND (". The filters are cleared and False is returned, and no message is shown
                ' even when Show is True.
                If PedAprovados.Checked = False And PedAtendimento.Checked = False And PedAtendidos.Checked = False And PedConcluidos.Checked = False Then
                    CondPedidos = "" : CondImpPedidos = ""
                    LVPedidos.Items.Clear()

                    ' The shared labels are relabelled for the item-quantity checkboxes, which
                    ' replace the status meanings in this mode.
                    LBPendente.Enabled = PedArtPorReceber.Checked
                    LBPendente.Text = Funções.LoadString("F3202")
                    LBAprovado.Enabled = PedArtAtendimento.Checked
                    LBAprovado.Text = Funções.LoadString("F1671")
                    LBAtendimento.Enabled = PedArtParcial.Checked
                    LBAtendimento.Text = Funções.LoadString("F3203")
                    LBConcluido.Enabled = PedArtTotal.Checked
                    LBConcluido.Text = Funções.LoadString("F3204")
                    Return False
                Else
                    CondPedidos = CondPedidos.Trim() & ") " : CondImpPedidos = CondImpPedidos.Trim() & ") "
                End If
            End If

            ' Artigos mode adds a second, item-level filter over quantity columns. It builds one
            ' bracketed OR group from four checkboxes.
            If Modulo = "Artigos" Then
                ' If none of the four item checkboxes is checked, control goes to the Else branch,
                ' which clears the list and returns False.
                If PedArtPorReceber.Checked = True Or PedArtAtendimento.Checked = True Or PedArtParcial.Checked = True Or PedArtTotal.Checked = True Then
                    LBPendente.Enabled = PedArtPorReceber.Checked
                    LBPendente.Text = Funções.LoadString("F3202")
                    If PedArtPorReceber.Checked = True Then
                        ' The JET and SQL strings differ only in the boolean literal: False/True
                        ' for JET and 0/1 for SQL. The report formula always uses False/True.
                        If Propriedades.MotorBD = "JET" Then
                            ' The first item bucket matches rows where QtdArtEnc and QtdFornec are
                            ' both null or zero and FlgArtFim is unset. The leading "AND ((" opens
                            ' both the outer group and this term.
                            CondPedidosArtigos = "AND (((ItReqCompra.QtdArtEnc IS NULL OR ItReqCompra.QtdArtEnc = 0) AND (It_Req_Saida.QtdFornec IS NULL OR It_Req_Saida.QtdFornec = 0) AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = False)) "
                        ElseIf Propriedades.MotorBD = "SQL" Then
                            CondPedidosArtigos = "AND (((ItReqCompra.QtdArtEnc IS NULL OR ItReqCompra.QtdArtEnc = 0) AND (It_Req_Saida.QtdFornec IS NULL OR It_Req_Saida.QtdFornec = 0) AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = 0)) "
                        End If
                        CondImpPedidosArtigos = "AND (((IsNull({ItReqCompra.QtdArtEnc}) OR {ItReqCompra.QtdArtEnc} = 0) AND (IsNull({It_Req_Saida.QtdFornec}) OR {It_Req_Saida.QtdFornec} = 0) AND (IsNull({It_Req_Saida.FlgArtFim}) OR {It_Req_Saida.FlgArtFim} = False)) "
                        FiltroPedidos = Funções.LoadString("F3928")
                    End If

                    LBAprovado.Enabled = PedArtAtendimento.Checked
                    LBAprovado.Text = Funções.LoadString("F1671")
                    If PedArtAtendimento.Checked = True Then
                        ' Each later bucket appends an OR term when an earlier bucket has already
                        ' opened the group. Otherwise it opens the group itself and assigns
                        ' FiltroPedidos instead of appending.
                        If PedArtPorReceber.Checked = True Then
                            If Propriedades.MotorBD = "JET" Then
                                ' This bucket differs from the first only in needing QtdArtEnc to
                                ' be non-null and non-zero.
                                CondPedidosArtigos &= "OR ((NOT ItReqCompra.QtdArtEnc IS NULL AND ItReqCompra.QtdArtEnc <> 0) AND (It_Req_Saida.QtdFornec IS NULL OR It_Req_Saida.QtdFornec = 0) AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = False)) "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                CondPedidosArtigos &= "OR ((NOT ItReqCompra.QtdArtEnc IS NULL AND ItReqCompra.QtdArtEnc <> 0) AND (It_Req_Saida.QtdFornec IS NULL OR It_Req_Saida.QtdFornec = 0) AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = 0)) "
                            End If

                            CondImpPedidosArtigos &= "OR ((NOT IsNull({ItReqCompra.QtdArtEnc}) AND {ItReqCompra.QtdArtEnc} <> 0) AND (IsNull({It_Req_Saida.QtdFornec}) OR {It_Req_Saida.QtdFornec} = 0) AND (IsNull({It_Req_Saida.FlgArtFim}) OR {It_Req_Saida.FlgArtFim} = False)) "
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3929")
                        Else
                            If Propriedades.MotorBD = "JET" Then
                                CondPedidosArtigos = "AND (((NOT ItReqCompra.QtdArtEnc IS NULL AND ItReqCompra.QtdArtEnc <> 0) AND (It_Req_Saida.QtdFornec IS NULL OR It_Req_Saida.QtdFornec = 0) AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = False)) "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                CondPedidosArtigos = "AND (((NOT ItReqCompra.QtdArtEnc IS NULL AND ItReqCompra.QtdArtEnc <> 0) AND (It_Req_Saida.QtdFornec IS NULL OR It_Req_Saida.QtdFornec = 0) AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = 0)) "
                            End If

                            CondImpPedidosArtigos = "AND (((NOT IsNull({ItReqCompra.QtdArtEnc}) AND {ItReqCompra.QtdArtEnc} <> 0) AND (IsNull({It_Req_Saida.QtdFornec}) OR {It_Req_Saida.QtdFornec} = 0) AND (IsNull({It_Req_Saida.FlgArtFim}) OR {It_Req_Saida.FlgArtFim} = False)) "
                            FiltroPedidos = Funções.LoadString("F3929")
                        End If
                    End If

                    LBAtendimento.Enabled = PedArtParcial.Checked
                    LBAtendimento.Text = Funções.LoadString("F3203")
                    If PedArtParcial.Checked = True Then
                        ' The test covers both earlier buckets, because either one may have opened
                        ' the group.
                        If PedArtPorReceber.Checked = True Or PedArtAtendimento.Checked = True Then
                            If Propriedades.MotorBD = "JET" Then
                                ' The partial bucket needs both quantities present with QtdMovArt
                                ' greater than QtdFornec and FlgArtFim unset. For example,
                                ' QtdMovArt 10 and QtdFornec 4 matches.
                                CondPedidosArtigos &= "OR (NOT It_Req_Saida.QtdMovArt IS NULL AND NOT It_Req_Saida.QtdFornec IS NULL AND It_Req_Saida.QtdMovArt > It_Req_Saida.QtdFornec AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = False)) "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                CondPedidosArtigos &= "OR (NOT It_Req_Saida.QtdMovArt IS NULL AND NOT It_Req_Saida.QtdFornec IS NULL AND It_Req_Saida.QtdMovArt > It_Req_Saida.QtdFornec AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = 0)) "
                            End If

                            CondImpPedidosArtigos &= "OR (NOT IsNull({It_Req_Saida.QtdMovArt}) AND NOT IsNull({It_Req_Saida.QtdFornec}) AND {It_Req_Saida.QtdMovArt} > {It_Req_Saida.QtdFornec} AND (IsNull({It_Req_Saida.FlgArtFim}) OR {It_Req_Saida.FlgArtFim} = False)) "
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3930")
                        Else
                            If Propriedades.MotorBD = "JET" Then
                                CondPedidosArtigos = "AND ((NOT It_Req_Saida.QtdMovArt IS NULL AND NOT It_Req_Saida.QtdFornec IS NULL AND It_Req_Saida.QtdMovArt > It_Req_Saida.QtdFornec AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = False)) "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                CondPedidosArtigos = "AND ((NOT It_Req_Saida.QtdMovArt IS NULL AND NOT It_Req_Saida.QtdFornec IS NULL AND It_Req_Saida.QtdMovArt > It_Req_Saida.QtdFornec AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = 0)) "
                            End If
                            CondImpPedidosArtigos = "AND ((NOT IsNull({It_Req_Saida.QtdMovArt}) AND NOT IsNull({It_Req_Saida.QtdFornec}) AND {It_Req_Saida.QtdMovArt} > {It_Req_Saida.QtdFornec} AND (IsNull({It_Req_Saida.FlgArtFim}) OR {It_Req_Saida.FlgArtFim} = False)) "
                            FiltroPedidos = Funções.LoadString("F3930")
                        End If
                    End If

                    LBConcluido.Enabled = PedArtTotal.Checked
                    LBConcluido.Text = Funções.LoadString("F3204")
                    If PedArtTotal.Checked = True Then
                        ' Any of the three earlier buckets may have opened the group, so all three
                        ' decide between appending and opening.
                        If PedArtPorReceber.Checked = True Or PedArtAtendimento.Checked = True Or PedArtParcial.Checked = True Then
                            If Propriedades.MotorBD = "JET" Then
                                ' The total bucket matches when FlgArtFim is set or when QtdMovArt
                                ' is at most QtdFornec. For example, 10 and 10 matches even if the
                                ' flag is unset.
                                CondPedidosArtigos &= "OR (It_Req_Saida.FlgArtFim = True OR (NOT It_Req_Saida.QtdMovArt IS NULL AND NOT It_Req_Saida.QtdFornec IS NULL AND It_Req_Saida.QtdMovArt <= It_Req_Saida.QtdFornec)) "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                CondPedidosArtigos &= "OR (It_Req_Saida.FlgArtFim = 1 OR (NOT It_Req_Saida.QtdMovArt IS NULL AND NOT It_Req_Saida.QtdFornec IS NULL AND It_Req_Saida.QtdMovArt <= It_Req_Saida.QtdFornec)) "
                            End If
                            CondImpPedidosArtigos &= "OR ({It_Req_Saida.FlgArtFim} = True OR (NOT IsNull({It_Req_Saida.QtdMovArt}) AND NOT IsNull({It_Req_Saida.QtdFornec}) AND {It_Req_Saida.QtdMovArt} <= {It_Req_Saida.QtdFornec})) "
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3931")
                        Else
                            If Propriedades.MotorBD = "JET" Then
                                CondPedidosArtigos = "AND ((It_Req_Saida.FlgArtFim = True OR (NOT It_Req_Saida.QtdMovArt IS NULL AND NOT It_Req_Saida.QtdFornec IS NULL AND It_Req_Saida.QtdMovArt <= It_Req_Saida.QtdFornec)) "
                            ElseIf Propriedades.MotorBD = "SQL" Then
                                CondPedidosArtigos = "AND ((It_Req_Saida.FlgArtFim = 1 OR (NOT It_Req_Saida.QtdMovArt IS NULL AND NOT It_Req_Saida.QtdFornec IS NULL AND It_Req_Saida.QtdMovArt <= It_Req_Saida.QtdFornec)) "
                            End If
                            CondImpPedidosArtigos = "AND (({It_Req_Saida.FlgArtFim} = True OR (NOT IsNull({It_Req_Saida.QtdMovArt}) AND NOT IsNull({It_Req_Saida.QtdFornec}) AND {It_Req_Saida.QtdMovArt} <= {It_Req_Saida.QtdFornec})) "
                            FiltroPedidos = Funções.LoadString("F3931")
                        End If
                    End If

                    If PedArtPorReceber.Checked = True Or PedArtAtendimento.Checked = True Or
                    PedArtParcial.Checked = True Or PedArtTotal.Checked = True Then
                        ' This closes the outer group. For example, with only the first and last
                        ' buckets checked the result is "AND (((first) OR (total))". Rows that
                        ' match several terms still come back once, because the terms are ORed.
                        CondPedidosArtigos = CondPedidosArtigos.Trim() & ") "
                        CondImpPedidosArtigos = CondImpPedidosArtigos.Trim() & ") "
                    End If
                Else
                    ' This is the Artigos case with statuses chosen but no item bucket. The list
                    ' is emptied so stale rows don't suggest a filter is still applied.
                    LVPedidos.Items.Clear()

                    LBPendente.Enabled = PedArtPorReceber.Checked
                    LBPendente.Text = Funções.LoadString("F3202")
                    LBAprovado.Enabled = PedArtAtendimento.Checked
                    LBAprovado.Text = Funções.LoadString("F1671")
                    LBAtendimento.Enabled = PedArtParcial.Checked
                    LBAtendimento.Text = Funções.LoadString("F3203")
                    LBConcluido.Enabled = PedArtTotal.Checked
                    LBConcluido.Text = Funções.LoadString("F3204")

                    ' Only this message depends on Show, so silent callers can check the result
                    ' without a dialog.
                    If Show = True Then MsgBox(Funções.LoadString("F3927"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    Return False
                End If
            End If

            ' When this returns True, CondPedidos is closed and ready, and in Artigos mode
            ' CondPedidosArtigos is too.
            Return True
        Else
            ' No status checkbox is checked, so nothing can be queried. The list is emptied and
            ' the legend is reset to match the mode.
            LVPedidos.Items.Clear()

            ' In Pedidos mode every status label is disabled, while in Artigos mode the labels
            ' still mirror the item checkboxes.
            If Modulo = "Pedidos" Then
                LBPendente.Enabled = False
                LBPendente.Text = Funções.LoadString("F1668")
                LBAprovado.Enabled = False
                LBAprovado.Text = Funções.LoadString("F1669")
                LBRejeitado.Enabled = False
                LBRejeitado.Text = Funções.LoadString("F1670")
                LBAtendimento.Enabled = False
                LBAtendimento.Text = Funções.LoadString("F1671")
                LBAtendido.Enabled = False
                LBAtendido.Text = Funções.LoadString("F1672")
                LBConcluido.Enabled = False
                LBConcluido.Text = Funções.LoadString("F1673")
            Else
                LBPendente.Enabled = PedArtPorReceber.Checked
                LBPendente.Text = Funções.LoadString("F3202")
                LBAprovado.Enabled = PedArtAtendimento.Checked
                LBAprovado.Text = Funções.LoadString("F1671")
                LBAtendimento.Enabled = PedArtParcial.Checked
                LBAtendimento.Text = Funções.LoadString("F3203")
                LBConcluido.Enabled = PedArtTotal.Checked
                LBConcluido.Text = Funções.LoadString("F3204")
            End If

            ' The status-bar totals are blanked so they don't describe a list that has just been
            ' cleared.
            SLTotalPedidos.Text = "" : SLNovosPedidos.Text = ""
            ' As at the other exit, Show only suppresses this message; the method returns False
            ' either way.
            If Show = True Then MsgBox(Funções.LoadString("F3216"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Return False
        End If
    End Function

End Class
