' Builds the row filter for the purchase-request list from the form's status checkboxes, in three
' matching forms: SQL text for the query (CondPedidos plus CondPedidosArtigos or
' CondPedidosOutros), Crystal Reports selection text in the CondImp fields, and a readable summary
' in FiltroPedidos. Modulo chooses the rules: "Pedidos" filters only on the request's StaPedTrb
' status, while "Artigos" and "Outros" combine a status clause with conditions on line-item
' quantities or received values. On every path the status labels get new captions and are enabled
' to mirror the ticked boxes. The function returns True only when a complete filter was built. On
' each False return the list view is emptied, and where Show is True some of those paths also
' explain why in a message box.
Imports WinCtrl
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class PedidosCmp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Show only controls whether explanatory message boxes appear; the filter fields and labels
    ''' are updated whether it is True or False.
    ''' </summary>
    Public Function VerificarCondPedidos(ByVal Show As Boolean) As Boolean
        ' All seven outputs are reset first so that text from an earlier call never leaks into
        ' this one; every later step either starts a clause from these empty strings or appends to
        ' what this call has built.
        CondPedidos = ""
        CondPedidosArtigos = ""
        CondPedidosOutros = ""
        CondImpPedidos = ""
        CondImpPedidosArtigos = ""
        CondImpPedidosOutros = ""
        FiltroPedidos = ""

        ' Only the six request-status boxes decide this outer branch; the article and other-item
        ' boxes are tested later, and with none of the six ticked the final else branch rejects
        ' the filter in every mode.
        If (PedPendentes.Checked Or PedAprovados.Checked Or PedRejeitados.Checked Or PedAtendimento.Checked Or PedAtendidos.Checked Or PedConcluidos.Checked) Then

            ' In Pedidos mode each status block below appends one StaPedTrb comparison: the first
            ' opens the clause with "WHERE (" (or "AND (" in the report text), later ones join
            ' with "OR ", and one closing parenthesis is added after all six.
            If Modulo = "Pedidos" Then
                ' Captions are set on every call because Artigos and Outros modes reuse these same
                ' labels with other captions.
                LBPendente.Enabled = PedPendentes.Checked
                LBPendente.Text = LoadString("F1668")
                If PedPendentes.Checked Then
                    ' Pending is the first status handled, so when ticked it can assign directly
                    ' instead of testing whether the clause is still empty.
                    CondPedidos = "WHERE (ReqCompra.StaPedTrb = 'P' "
                    ' The report text mirrors CondPedidos in Crystal formula syntax, with field
                    ' names in braces and a leading AND instead of WHERE; each step below updates
                    ' both strings together so they select the same rows.
                    CondImpPedidos &= "AND ({ReqCompra.StaPedTrb} = 'P' " 'RelVersao=2.0.7 2020-12-29
                    FiltroPedidos = LoadString("F3332")
                End If
            End If

            If Modulo = "Pedidos" Then
                LBAprovado.Enabled = PedAprovados.Checked
                LBAprovado.Text = LoadString("F1669")
                If PedAprovados.Checked Then
                    ' Example: with Aprovados and Rejeitados ticked, this yields "WHERE
                    ' (ReqCompra.StaPedTrb = 'A' " and the rejected block adds "OR
                    ' ReqCompra.StaPedTrb = 'N' ", which the closing step turns into "WHERE
                    ' (ReqCompra.StaPedTrb = 'A' OR ReqCompra.StaPedTrb = 'N') ".
                    CondPedidos &= If(CondPedidos = "", "WHERE (", "OR ") & "ReqCompra.StaPedTrb = 'A' "
                    CondImpPedidos &= If(CondImpPedidos = "", "AND (", "OR ") & "{ReqCompra.StaPedTrb} = 'A' " 'RelVersao=2.0.7 2020-12-29
                    FiltroPedidos &= If(FiltroPedidos = "", "", vbNewLine) & LoadString("F3333")
                End If
            ElseIf (Modulo = "Artigos" Or Modulo = "Outros") AndAlso PedAprovados.Checked Then
                ' In Artigos and Outros modes the pending and rejected statuses are ignored and
                ' the labels are not touched here; approved is the first status these modes use,
                ' so it opens the clause, and FiltroPedidos is left for the item conditions
                ' further down.
                CondPedidos &= "WHERE (ReqCompra.StaPedTrb = 'A' "
                CondImpPedidos &= "AND ({ReqCompra.StaPedTrb} = 'A' " 'RelVersao=2.0.7 2020-12-29
            End If

            If Modulo = "Pedidos" Then
                LBRejeitado.Enabled = PedRejeitados.Checked
                LBRejeitado.Text = LoadString("F1670")
                If PedRejeitados.Checked Then
                    CondPedidos &= If(CondPedidos = "", "WHERE (", "OR ") & "ReqCompra.StaPedTrb = 'N' "
                    CondImpPedidos &= If(CondImpPedidos = "", "AND (", "OR ") & "{ReqCompra.StaPedTrb} = 'N' " 'RelVersao=2.0.7 2020-12-29
                    FiltroPedidos &= If(FiltroPedidos = "", "", vbNewLine) & LoadString("F3334")
                End If
            End If

            If Modulo = "Pedidos" Then
                LBAtendimento.Enabled = PedAtendimento.Checked
                LBAtendimento.Text = LoadString("F1671")
                If PedAtendimento.Checked Then
                    CondPedidos &= If(CondPedidos = "", "WHERE (", "OR ") & "ReqCompra.StaPedTrb = 'E' "
                    CondImpPedidos &= If(CondImpPedidos = "", "AND (", "OR ") & "{ReqCompra.StaPedTrb} = 'E' " 'RelVersao=2.0.7 2020-12-29
                    FiltroPedidos &= If(FiltroPedidos = "", "", vbNewLine) & LoadString("F3335")
                End If
            ElseIf (Modulo = "Artigos" Or Modulo = "Outros") AndAlso PedAtendimento.Checked Then
                CondPedidos &= If(CondPedidos = "", "WHERE (", "OR ") & "ReqCompra.StaPedTrb = 'E' "
                CondImpPedidos &= If(CondImpPedidos = "", "AND (", "OR ") & "{ReqCompra.StaPedTrb} = 'E' " 'RelVersao=2.0.7 2020-12-29
            End If

            If Modulo = "Pedidos" Then
                LBAtendido.Enabled = PedAtendidos.Checked
                LBAtendido.Text = LoadString("F1672")
                If PedAtendidos.Checked Then
                    CondPedidos &= If(CondPedidos = "", "WHERE (", "OR ") & "ReqCompra.StaPedTrb = 'T' "
                    CondImpPedidos &= If(CondImpPedidos = "", "AND (", "OR ") & "{ReqCompra.StaPedTrb} = 'T' " 'RelVersao=2.0.7 2020-12-29
                    FiltroPedidos &= If(FiltroPedidos = "", "", vbNewLine) & LoadString("F3336")
                End If
            ElseIf (Modulo = "Artigos" Or Modulo = "Outros") AndAlso PedAtendidos.Checked Then
                CondPedidos &= If(CondPedidos = "", "WHERE (", "OR ") & "ReqCompra.StaPedTrb = 'T' "
                CondImpPedidos &= If(CondImpPedidos = "", "AND (", "OR ") & "{ReqCompra.StaPedTrb} = 'T' " 'RelVersao=2.0.7 2020-12-29
            End If

            If Modulo = "Pedidos" Then
                LBConcluido.Enabled = PedConcluidos.Checked
                LBConcluido.Text = LoadString("F1673")
                If PedConcluidos.Checked Then
                    CondPedidos &= If(CondPedidos = "", "WHERE (", "OR ") & "ReqCompra.StaPedTrb = 'H' "
                    CondImpPedidos &= If(CondImpPedidos = "", "AND (", "OR ") & "{ReqCompra.StaPedTrb} = 'H' " 'RelVersao=2.0.7 2020-12-29
                    FiltroPedidos &= If(FiltroPedidos = "", "", vbNewLine) & LoadString("F3337")
                End If
            ElseIf (Modulo = "Artigos" Or Modulo = "Outros") AndAlso PedConcluidos.Checked Then
                CondPedidos &= If(CondPedidos = "", "WHERE (", "OR ") & "ReqCompra.StaPedTrb = 'H' "
                CondImpPedidos &= If(CondImpPedidos = "", "AND (", "OR ") & "{ReqCompra.StaPedTrb} = 'H' " 'RelVersao=2.0.7 2020-12-29
            End If
            If Modulo = "Pedidos" Then
                ' Trim drops the trailing space before the closing parenthesis; in Pedidos mode
                ' the outer test guarantees at least one of the six appended a term, so the
                ' parenthesis always has an opening match.
                CondPedidos = CondPedidos.Trim & ") "
                CondImpPedidos = CondImpPedidos.Trim & ") " 'RelVersao=2.0.7 2020-12-29
            ElseIf Modulo = "Artigos" Then
                ' If only pending or rejected were ticked, nothing was added in this mode, so the
                ' filter is discarded, the labels switch to the item-progress captions and the
                ' call fails without any message, even when Show is True.
                If PedAprovados.Checked = False And PedAtendimento.Checked = False And PedAtendidos.Checked = False And PedConcluidos.Checked = False Then
                    CondPedidos = ""
                    CondImpPedidos = "" 'RelVersao=2.0.7 2020-12-29
                    LVPedidos.Items.Clear()
                    LBPendente.Enabled = PedArtPorReceber.Checked
                    LBPendente.Text = LoadString("F3202")
                    LBAprovado.Enabled = PedArtAtendimento.Checked
                    LBAprovado.Text = LoadString("F1671")
                    LBAtendimento.Enabled = PedArtParcial.Checked
                    LBAtendimento.Text = LoadString("F3203")
                    LBConcluido.Enabled = PedArtTotal.Checked
                    LBConcluido.Text = LoadString("F3204")

                    'FIN Ajusta Labels 
                    Return False
                End If
                ' Reaching this point means at least one of the four statuses added a term, so the
                ' opening "WHERE (" exists and is closed here.
                CondPedidos = CondPedidos.Trim & ") "
                CondImpPedidos = CondImpPedidos.Trim & ") " 'RelVersao=2.0.7 2020-12-29
            ElseIf Modulo = "Outros" Then
                ' Same rule as in Artigos, except that LBAtendimento stays disabled because this
                ' mode has no partial-receipt box.
                If PedAprovados.Checked = False And PedAtendimento.Checked = False And PedAtendidos.Checked = False And PedConcluidos.Checked = False Then
                    CondPedidos = ""
                    CondImpPedidos = "" 'RelVersao=2.0.7 2020-12-29
                    LVPedidos.Items.Clear()
                    LBPendente.Enabled = PedOutroPorReceber.Checked
                    LBPendente.Text = LoadString("F3202")
                    LBAprovado.Enabled = PedOutroAtendimento.Checked
                    LBAprovado.Text = LoadString("F1671")
                    LBAtendimento.Enabled = False
                    LBAtendimento.Text = LoadString("F3203")
                    LBConcluido.Enabled = PedOutroTotal.Checked
                    LBConcluido.Text = LoadString("F3204")
                    'FIN Ajusta Labels 
                    Return False
                End If
                CondPedidos = CondPedidos.Trim & ") "
                CondImpPedidos = CondImpPedidos.Trim & ") " 'RelVersao=2.0.7 2020-12-29
            End If

            ' The item clauses follow the same pattern as the status clause: the first ticked box
            ' assigns a fresh "AND ((" clause, later boxes append "OR (" terms, and one closing
            ' parenthesis is added at the end. Which form a box uses depends on whether any
            ' earlier box of the four was ticked.
            If Modulo = "Artigos" Then
                If PedArtPorReceber.Checked Or PedArtAtendimento.Checked Or PedArtParcial.Checked Or PedArtTotal.Checked Then
                    LBPendente.Enabled = PedArtPorReceber.Checked
                    LBPendente.Text = LoadString("F3202")
                    ' This box selects items with nothing ordered (QtdArtPed null or 0), nothing
                    ' received (QtdArtRec null or 0) and no finished flag; the report text repeats
                    ' the same test using IsNull() and braced fields.
                    If PedArtPorReceber.Checked Then
                        ' JET and SQL differ only in the boolean literal, False/True for JET and
                        ' 0/1 for SQL; for any other MotorBD value the SQL text is left as it
                        ' stands while the report text is still set.
                        If MotorBD = "JET" Then
                            CondPedidosArtigos = "AND (((ItReqCompra.QtdArtPed IS NULL OR ItReqCompra.QtdArtPed = 0) AND (ItReqCompra.QtdArtRec IS NULL OR ItReqCompra.QtdArtRec = 0) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False)) "
                        ElseIf MotorBD = "SQL" Then
                            CondPedidosArtigos = "AND (((ItReqCompra.QtdArtPed IS NULL OR ItReqCompra.QtdArtPed = 0) AND (ItReqCompra.QtdArtRec IS NULL OR ItReqCompra.QtdArtRec = 0) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0)) "
                        End If
                        'RelVersao=2.0.7 2020-12-29
                        CondImpPedidosArtigos = "AND (((IsNull({ItReqCompra.QtdArtPed}) OR {ItReqCompra.QtdArtPed} = 0) AND (IsNull({ItReqCompra.QtdArtRec}) OR {ItReqCompra.QtdArtRec} = 0) AND (IsNull({ItReqCompra.FlgArtFim}) OR {ItReqCompra.FlgArtFim} = False)) "
                        FiltroPedidos = LoadString("F3928")
                    End If

                    LBAprovado.Enabled = PedArtAtendimento.Checked
                    LBAprovado.Text = LoadString("F1671")
                    If PedArtAtendimento.Checked Then
                        ' This box matches items with a non-zero QtdArtPed, nothing received and
                        ' no finished flag; whether it appends with OR or starts the clause
                        ' depends only on whether the box above was ticked.
                        If PedArtPorReceber.Checked Then
                            If MotorBD = "JET" Then
                                CondPedidosArtigos &= "OR ((NOT ItReqCompra.QtdArtPed IS NULL AND ItReqCompra.QtdArtPed <> 0) AND (ItReqCompra.QtdArtRec IS NULL OR ItReqCompra.QtdArtRec = 0) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False)) "
                            ElseIf MotorBD = "SQL" Then
                                CondPedidosArtigos &= "OR ((NOT ItReqCompra.QtdArtPed IS NULL AND ItReqCompra.QtdArtPed <> 0) AND (ItReqCompra.QtdArtRec IS NULL OR ItReqCompra.QtdArtRec = 0) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0)) "
                            End If
                            'RelVersao=2.0.7 2020-12-29
                            CondImpPedidosArtigos &= "OR ((NOT IsNull({ItReqCompra.QtdArtPed}) AND {ItReqCompra.QtdArtPed} <> 0) AND (IsNull({ItReqCompra.QtdArtRec}) OR {ItReqCompra.QtdArtRec} = 0) AND (IsNull({ItReqCompra.FlgArtFim}) OR {ItReqCompra.FlgArtFim} = False)) "
                            ' Appending after a line break relies on the summary already holding
                            ' the previous condition's text, which the enclosing test guarantees.
                            FiltroPedidos &= vbNewLine & LoadString("F3929")
                        Else
                            ' Assigning rather than appending also replaces FiltroPedidos, so the
                            ' summary lists only the conditions actually present in the clause.
                            If MotorBD = "JET" Then
                                CondPedidosArtigos = "AND (((NOT ItReqCompra.QtdArtPed IS NULL AND ItReqCompra.QtdArtPed <> 0) AND (ItReqCompra.QtdArtRec IS NULL OR ItReqCompra.QtdArtRec = 0) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False)) "
                            ElseIf MotorBD = "SQL" Then
                                CondPedidosArtigos = "AND (((NOT ItReqCompra.QtdArtPed IS NULL AND ItReqCompra.QtdArtPed <> 0) AND (ItReqCompra.QtdArtRec IS NULL OR ItReqCompra.QtdArtRec = 0) AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0)) "
                            End If
                            'RelVersao=2.0.7 2020-12-29
                            CondImpPedidosArtigos = "AND (((NOT IsNull({ItReqCompra.QtdArtPed}) AND {ItReqCompra.QtdArtPed} <> 0) AND (IsNull({ItReqCompra.QtdArtRec}) OR {ItReqCompra.QtdArtRec} = 0) AND (IsNull({ItReqCompra.FlgArtFim}) OR {ItReqCompra.FlgArtFim} = False)) "
                            FiltroPedidos = LoadString("F3929")
                        End If
                    End If

                    LBAtendimento.Enabled = PedArtParcial.Checked
                    LBAtendimento.Text = LoadString("F3203")
                    ' Partial receipt needs both QtdArtEnc and QtdArtRec present, something
                    ' received, less received than QtdArtEnc, and no finished flag. Example:
                    ' QtdArtEnc 10 with QtdArtRec 4 matches; QtdArtRec 0 or 10 does not.
                    If PedArtParcial.Checked Then
                        If PedArtPorReceber.Checked Or PedArtAtendimento.Checked Then
                            If MotorBD = "JET" Then
                                CondPedidosArtigos &= "OR (NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtRec > 0 AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False)) "
                            ElseIf MotorBD = "SQL" Then
                                CondPedidosArtigos &= "OR (NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtRec > 0 AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0)) "
                            End If
                            'RelVersao=2.0.7 2020-12-29
                            CondImpPedidosArtigos &= "OR (NOT IsNull({ItReqCompra.QtdArtEnc}) AND NOT IsNull({ItReqCompra.QtdArtRec}) AND {ItReqCompra.QtdArtRec} > 0 AND {ItReqCompra.QtdArtEnc} > {ItReqCompra.QtdArtRec} AND (IsNull({ItReqCompra.FlgArtFim}) OR {ItReqCompra.FlgArtFim} = False)) "
                            FiltroPedidos &= vbNewLine & LoadString("F3930")
                        Else
                            If MotorBD = "JET" Then
                                CondPedidosArtigos = "AND ((NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtRec > 0 AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False)) "
                            ElseIf MotorBD = "SQL" Then
                                CondPedidosArtigos = "AND ((NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtRec > 0 AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0)) "
                            End If
                            'RelVersao=2.0.7 2020-12-29
                            CondImpPedidosArtigos = "AND ((NOT IsNull({ItReqCompra.QtdArtEnc}) AND NOT IsNull({ItReqCompra.QtdArtRec}) AND {ItReqCompra.QtdArtRec} > 0 AND {ItReqCompra.QtdArtEnc} > {ItReqCompra.QtdArtRec} AND (IsNull({ItReqCompra.FlgArtFim}) OR {ItReqCompra.FlgArtFim} = False)) "
                            FiltroPedidos = LoadString("F3930")
                        End If
                    End If

                    LBConcluido.Enabled = PedArtTotal.Checked
                    LBConcluido.Text = LoadString("F3204")
                    ' This box matches items flagged finished, or with QtdArtRec at least equal to
                    ' QtdArtEnc; e.g. QtdArtEnc 10 with QtdArtRec 10 or 12 matches even when the
                    ' flag is unset, and a set flag matches whatever the quantities are.
                    If PedArtTotal.Checked Then
                        If PedArtPorReceber.Checked Or PedArtAtendimento.Checked Or PedArtParcial.Checked Then
                            If MotorBD = "JET" Then
                                ' The SQL form compares the flag with 1 and the JET form with
                                ' True, in line with the literal style of the other item
                                ' conditions.
                                CondPedidosArtigos &= "OR (ItReqCompra.FlgArtFim = True OR (NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc <= ItReqCompra.QtdArtRec)) "
                            ElseIf MotorBD = "SQL" Then
                                CondPedidosArtigos &= "OR (ItReqCompra.FlgArtFim = 1 OR (NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc <= ItReqCompra.QtdArtRec)) "
                            End If
                            'RelVersao=2.0.7 2020-12-29
                            CondImpPedidosArtigos &= "OR ({ItReqCompra.FlgArtFim} = True OR (NOT IsNull({ItReqCompra.QtdArtEnc}) AND NOT IsNull({ItReqCompra.QtdArtRec}) AND {ItReqCompra.QtdArtEnc} <= {ItReqCompra.QtdArtRec})) "
                            FiltroPedidos &= vbNewLine & LoadString("F3931")
                        Else
                            If MotorBD = "JET" Then
                                CondPedidosArtigos = "AND ((ItReqCompra.FlgArtFim = True OR (NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc <= ItReqCompra.QtdArtRec)) "
                            ElseIf MotorBD = "SQL" Then
                                CondPedidosArtigos = "AND ((ItReqCompra.FlgArtFim = 1 OR (NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc <= ItReqCompra.QtdArtRec)) "
                            End If
                            'RelVersao=2.0.7 2020-12-29
                            CondImpPedidosArtigos = "AND (({ItReqCompra.FlgArtFim} = True OR (NOT IsNull({ItReqCompra.QtdArtEnc}) AND NOT IsNull({ItReqCompra.QtdArtRec}) AND {ItReqCompra.QtdArtEnc} <= {ItReqCompra.QtdArtRec})) "
                            FiltroPedidos = LoadString("F3931")
                        End If
                    End If

                    ' The enclosing branch already requires one of these boxes, so the item clause
                    ' opened above is always closed here.
                    If PedArtPorReceber.Checked Or PedArtAtendimento.Checked Or PedArtParcial.Checked Or PedArtTotal.Checked Then
                        CondPedidosArtigos = CondPedidosArtigos.Trim & ") "
                        CondImpPedidosArtigos = CondImpPedidosArtigos.Trim & ") " 'RelVersao=2.0.7 2020-12-29
                    End If
                Else
                    ' A status was chosen but no item-progress box is ticked, so the filter cannot
                    ' be completed: the list is emptied, the labels still mirror the boxes, and
                    ' the function fails.
                    LVPedidos.Items.Clear()
                    LBPendente.Enabled = PedArtPorReceber.Checked
                    LBPendente.Text = LoadString("F3202")
                    LBAprovado.Enabled = PedArtAtendimento.Checked
                    LBAprovado.Text = LoadString("F1671")
                    LBAtendimento.Enabled = PedArtParcial.Checked
                    LBAtendimento.Text = LoadString("F3203")
                    LBConcluido.Enabled = PedArtTotal.Checked
                    LBConcluido.Text = LoadString("F3204")

                    ' The message explains that an item-progress option is needed; without Show
                    ' the failure is silent apart from the cleared list.
                    If Show = True Then
                        MsgBox(LoadString("F3927"), MsgBoxStyle.Information, LoadString("F0020"))
                    End If
                    Return False
                End If
            End If

            ' These conditions test the request's UltRqcEnc and the line's TotVlrRec: the first
            ' box means both null, the second means UltRqcEnc set with TotVlrRec still null, and
            ' the third means TotVlrRec set. The three never overlap, and with all of them ticked
            ' every combination is selected.
            If Modulo = "Outros" Then
                If PedOutroPorReceber.Checked Or PedOutroAtendimento.Checked Or PedOutroTotal.Checked Then
                    LBPendente.Enabled = PedOutroPorReceber.Checked
                    LBPendente.Text = LoadString("F3202")
                    If PedOutroPorReceber.Checked Then
                        ' Unlike the item conditions in Artigos mode, these do not depend on
                        ' MotorBD, since they use only null tests.
                        CondPedidosOutros = "AND ((ReqEncCompra.UltRqcEnc IS NULL AND ItReqCompra.TotVlrRec IS NULL) "
                        CondImpPedidosOutros = "AND ((IsNull({ReqEncCompra.UltRqcEnc}) AND IsNull({ItReqCompra.TotVlrRec})) " 'RelVersao=2.0.7 2020-12-29
                        FiltroPedidos = LoadString("F3935")

                    End If

                    LBAprovado.Enabled = PedOutroAtendimento.Checked
                    LBAprovado.Text = LoadString("F1671")
                    If PedOutroAtendimento.Checked Then
                        If PedOutroPorReceber.Checked Then
                            ' Appending relies on the clause above having opened "AND ((", which
                            ' holds because this branch runs only when that box is ticked.
                            CondPedidosOutros &= "OR (NOT ReqEncCompra.UltRqcEnc IS NULL AND ItReqCompra.TotVlrRec IS NULL) "
                            CondImpPedidosOutros &= "OR (NOT IsNull({ReqEncCompra.UltRqcEnc}) AND IsNull({ItReqCompra.TotVlrRec})) " 'RelVersao=2.0.7 2020-12-29
                            FiltroPedidos &= vbNewLine & LoadString("F3936")
                        Else
                            CondPedidosOutros = "AND ((NOT ReqEncCompra.UltRqcEnc IS NULL AND ItReqCompra.TotVlrRec IS NULL) "
                            CondImpPedidosOutros = "AND ((NOT IsNull({ReqEncCompra.UltRqcEnc}) AND IsNull({ItReqCompra.TotVlrRec})) " 'RelVersao=2.0.7 2020-12-29
                            FiltroPedidos = LoadString("F3936")
                        End If
                    End If

                    ' This mode has no partial option, so this label only gets its caption and
                    ' stays disabled.
                    LBAtendimento.Enabled = False
                    LBAtendimento.Text = LoadString("F3203")

                    LBConcluido.Enabled = PedOutroTotal.Checked
                    LBConcluido.Text = LoadString("F3204")
                    If PedOutroTotal.Checked Then
                        ' Example: with the first and third boxes ticked the closed result is "AND
                        ' ((ReqEncCompra.UltRqcEnc IS NULL AND ItReqCompra.TotVlrRec IS NULL) OR
                        ' (NOT ItReqCompra.TotVlrRec IS NULL)) ".
                        If PedOutroPorReceber.Checked Or PedOutroAtendimento.Checked Then
                            CondPedidosOutros &= "OR (NOT ItReqCompra.TotVlrRec IS NULL) "
                            CondImpPedidosOutros &= "OR (NOT IsNull({ItReqCompra.TotVlrRec})) " 'RelVersao=2.0.7 2020-12-29
                            FiltroPedidos &= vbNewLine & LoadString("F3937")
                        Else
                            CondPedidosOutros = "AND ((NOT ItReqCompra.TotVlrRec IS NULL) "
                            CondImpPedidosOutros = "AND ((NOT IsNull({ItReqCompra.TotVlrRec})) " 'RelVersao=2.0.7 2020-12-29
                            FiltroPedidos = LoadString("F3937")
                        End If
                    End If

                    If PedOutroPorReceber.Checked Or PedOutroAtendimento.Checked Or PedOutroTotal.Checked Then
                        CondPedidosOutros = CondPedidosOutros.Trim & ") "
                        CondImpPedidosOutros = CondImpPedidosOutros.Trim & ") " 'RelVersao=2.0.7 2020-12-29
                    End If
                Else
                    ' Same failure handling as in Artigos, with this mode's own message text.
                    LVPedidos.Items.Clear()
                    LBPendente.Enabled = PedOutroPorReceber.Checked
                    LBPendente.Text = LoadString("F3202")
                    LBAprovado.Enabled = PedOutroAtendimento.Checked
                    LBAprovado.Text = LoadString("F1671")
                    LBAtendimento.Enabled = False
                    LBAtendimento.Text = LoadString("F3203")
                    LBConcluido.Enabled = PedOutroTotal.Checked
                    LBConcluido.Text = LoadString("F3204")

                    If Show = True Then
                        MsgBox(LoadString("F3934"), MsgBoxStyle.Information, LoadString("F0020"))
                    End If
                    Return False
                End If
            End If

            ' Reached in Pedidos mode once the status clause is closed, and in Artigos and Outros
            ' only after both the status clause and the item clause are complete; the item fields
            ' stay empty in Pedidos mode.
            Return True
        Else
            ' No request-status box is ticked, so every mode fails here; the labels still receive
            ' their mode's captions.
            LVPedidos.Items.Clear()
            'Ajusta Labels
            If Modulo = "Pedidos" Then
                ' In Pedidos mode every label is disabled because none of its boxes is ticked,
                ' while in the other modes the labels still mirror the item boxes.
                LBPendente.Enabled = False
                LBPendente.Text = LoadString("F1668")
                LBAprovado.Enabled = False
                LBAprovado.Text = LoadString("F1669")
                LBRejeitado.Enabled = False
                LBRejeitado.Text = LoadString("F1670")
                LBAtendimento.Enabled = False
                LBAtendimento.Text = LoadString("F1671")
                LBAtendido.Enabled = False
                LBAtendido.Text = LoadString("F1672")
                LBConcluido.Enabled = False
                LBConcluido.Text = LoadString("F1673")
            ElseIf Modulo = "Artigos" Then
                LBPendente.Enabled = PedArtPorReceber.Checked
                LBPendente.Text = LoadString("F3202")
                LBAprovado.Enabled = PedArtAtendimento.Checked
                LBAprovado.Text = LoadString("F1671")
                LBAtendimento.Enabled = PedArtParcial.Checked
                LBAtendimento.Text = LoadString("F3203")
                LBConcluido.Enabled = PedArtTotal.Checked
                LBConcluido.Text = LoadString("F3204")
            ElseIf Modulo = "Outros" Then
                LBPendente.Enabled = PedOutroPorReceber.Checked
                LBPendente.Text = LoadString("F3202")
                LBAprovado.Enabled = PedOutroAtendimento.Checked
                LBAprovado.Text = LoadString("F1671")
                LBAtendimento.Enabled = False
                LBAtendimento.Text = LoadString("F3203")
                LBConcluido.Enabled = PedOutroTotal.Checked
                LBConcluido.Text = LoadString("F3204")
            End If
            ' Both SL fields are blanked so they do not keep values from an earlier load beside
            ' the emptied list.
            SLTotalPedidos.Text = ""
            SLNovosPedidos.Text = ""
            'FIN Ajusta Labels
            If Show = True Then
                ' Only this path and the two item-box failures show a message; the early failures
                ' in the Artigos and Outros status checks stay silent.
                MsgBox(LoadString("F3311"), MsgBoxStyle.Information, LoadString("F0020"))
            End If
            Return False
        End If
    End Function


End Class
