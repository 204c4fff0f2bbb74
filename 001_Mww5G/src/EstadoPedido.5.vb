' Handles markup editing and record navigation on the order form. Editing a per-category margin
' (articles, labour, other) recomputes that category's price from its cost and refreshes the three
' total price and total margin boxes. Editing a total margin applies the same percentage to every
' category. The Alterar flag and Focused checks make recalculation run only on the user's own
' typing; the total-margin handler clears Alterar while it writes into other boxes. The navigation
' buttons ask to save pending changes (Aplicar enabled), then move Reg within the list named by
' the form's Tag and load that order with LerPedido.
Partial Public Class EstadoPedido
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Computes the articles price as cost × (1 + margin / 100); for example, cost 200 with margin
    ''' 25 gives 250. The text values are converted to numbers implicitly by VB late binding.
    ''' </summary>
    Private Sub MargemArtigos_TextChanged(sender As Object, e As System.EventArgs) Handles MargemArtigos.TextChanged
        If Alterar = False Then Exit Sub
        ' Text written by code into this box while it lacks focus does not trigger a
        ' recalculation; only the user's own typing does.
        If MargemArtigos.Focused = False Then Exit Sub

        ' The form is marked as having unsaved changes, and the edit is flagged, before the
        ' numeric checks, so typing non-numeric text still enables Aplicar.
        Aplicar.Enabled = True
        RegMargemArtigos = True

        ' If the cost or the margin is not numeric, the handler stops here and leaves the price
        ' and the totals unchanged.
        If IsNumeric(CustoArtigos.Text) = False Then Exit Sub
        If IsNumeric(MargemArtigos.Text) = False Then Exit Sub

        PrecoArtigos.Text = (CustoArtigos.Text * (1 + MargemArtigos.Text / 100)).ToDecimal()

        If IsNumeric(PrecoArtigos.Text) = True Then
            ' A margin below -100% yields a negative price, which is clamped to zero; for example,
            ' cost 100 with margin -150 gives -50, which becomes 0.
            If PrecoArtigos.Text < 0 Then
                PrecoArtigos.Text = 0.ToDecimal()
            End If
        End If

        ' Totals are recomputed only when the other two prices are numeric. All three total price
        ' boxes get the same sum, and each total margin compares that sum with its own cost total.
        ' For example, labour 50 + articles 250 + other 0 = 300; with CustoTotalArtigos 240,
        ' MargemTotalArtigos = (300 / 240 − 1) × 100 = 25.
        If IsNumeric(PrecoMaoObra.Text) = True And IsNumeric(PrecoOutros.Text) = True Then
            PrecoTotalMaoObra.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal()
            ' A non-numeric or zero cost total gives a margin of 0 instead of dividing by zero;
            ' AndAlso ensures the comparison with 0 runs only on numeric text.
            MargemTotalMaoObra.Text = If(IsNumeric(CustoTotalMaoObra.Text) = True AndAlso CustoTotalMaoObra.Text <> 0, (PrecoTotalMaoObra.Text / CustoTotalMaoObra.Text - 1) * 100, 0).ToDecimal()

            PrecoTotalArtigos.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal()
            MargemTotalArtigos.Text = If(IsNumeric(CustoTotalArtigos.Text) = True AndAlso CustoTotalArtigos.Text <> 0, (PrecoTotalArtigos.Text / CustoTotalArtigos.Text - 1) * 100, 0).ToDecimal()

            PrecoTotalOutros.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal()
            MargemTotalOutros.Text = If(IsNumeric(CustoTotalOutros.Text) = True AndAlso CustoTotalOutros.Text <> 0, (PrecoTotalOutros.Text / CustoTotalOutros.Text - 1) * 100, 0).ToDecimal()
        Else
            ' If either of the other prices is not numeric, every total price and total margin is
            ' reset to 0.
            PrecoTotalMaoObra.Text = 0.ToDecimal()
            MargemTotalMaoObra.Text = 0.ToDecimal()
            PrecoTotalArtigos.Text = 0.ToDecimal()
            MargemTotalArtigos.Text = 0.ToDecimal()
            PrecoTotalOutros.Text = 0.ToDecimal()
            MargemTotalOutros.Text = 0.ToDecimal()
        End If

    End Sub

    ''' <summary>
    ''' Labour counterpart of the articles margin handler, with the same focus gate, dirty marking,
    ''' zero clamp and total refresh.
    ''' </summary>
    Private Sub MargemMaoObra_TextChanged(sender As Object, e As System.EventArgs) Handles MargemMaoObra.TextChanged
        If Alterar = False Then Exit Sub
        If MargemMaoObra.Focused = False Then Exit Sub

        Aplicar.Enabled = True
        RegMargemMaoObra = True

        If IsNumeric(CustoMaoObra.Text) = False Then Exit Sub
        If IsNumeric(MargemMaoObra.Text) = False Then Exit Sub

        ' For example, labour cost 80 with margin 50 gives a price of 120.
        PrecoMaoObra.Text = (CustoMaoObra.Text * (1 + MargemMaoObra.Text / 100)).ToDecimal()
        If IsNumeric(PrecoMaoObra.Text) Then
            If PrecoMaoObra.Text < 0 Then
                PrecoMaoObra.Text = 0.ToDecimal()
            End If
        End If

        ' Here the gate checks the articles and other prices, because the labour price was just
        ' written above.
        If IsNumeric(PrecoArtigos.Text) = True And IsNumeric(PrecoOutros.Text) = True Then
            PrecoTotalMaoObra.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal()
            MargemTotalMaoObra.Text = If(IsNumeric(CustoTotalMaoObra.Text) = True AndAlso CustoTotalMaoObra.Text <> 0, (PrecoTotalMaoObra.Text / CustoTotalMaoObra.Text - 1) * 100, 0).ToDecimal()

            PrecoTotalArtigos.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal()
            MargemTotalArtigos.Text = If(IsNumeric(CustoTotalArtigos.Text) = True AndAlso CustoTotalArtigos.Text <> 0, (PrecoTotalArtigos.Text / CustoTotalArtigos.Text - 1) * 100, 0).ToDecimal()

            PrecoTotalOutros.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal()
            MargemTotalOutros.Text = If(IsNumeric(CustoTotalOutros.Text) = True AndAlso CustoTotalOutros.Text <> 0, (PrecoTotalOutros.Text / CustoTotalOutros.Text - 1) * 100, 0).ToDecimal()
        Else
            PrecoTotalMaoObra.Text = 0.ToDecimal()
            MargemTotalMaoObra.Text = 0.ToDecimal()
            PrecoTotalArtigos.Text = 0.ToDecimal()
            MargemTotalArtigos.Text = 0.ToDecimal()
            PrecoTotalOutros.Text = 0.ToDecimal()
            MargemTotalOutros.Text = 0.ToDecimal()
        End If

    End Sub

    ''' <summary>
    ''' Counterpart for the "other" category; it recomputes PrecoOutros and then refreshes the
    ''' shared totals.
    ''' </summary>
    Private Sub MargemOutros_TextChanged(sender As Object, e As System.EventArgs) Handles MargemOutros.TextChanged
        If Alterar = False Then Exit Sub
        If MargemOutros.Focused = False Then Exit Sub

        Aplicar.Enabled = True
        RegMargemOutros = True

        If IsNumeric(CustoOutros.Text) = False Then Exit Sub
        If IsNumeric(MargemOutros.Text) = False Then Exit Sub

        PrecoOutros.Text = (CustoOutros.Text * (1 + MargemOutros.Text / 100)).ToDecimal()
        If IsNumeric(PrecoOutros.Text) = True Then
            If PrecoOutros.Text < 0 Then
                PrecoOutros.Text = 0.ToDecimal()
            End If
        End If

        ' The gate checks the labour and articles prices, because PrecoOutros was just set.
        If IsNumeric(PrecoMaoObra.Text) = True And IsNumeric(PrecoArtigos.Text) = True Then
            PrecoTotalMaoObra.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal()
            MargemTotalMaoObra.Text = If(IsNumeric(CustoTotalMaoObra.Text) = True AndAlso CustoTotalMaoObra.Text <> 0, (PrecoTotalMaoObra.Text / CustoTotalMaoObra.Text - 1) * 100, 0).ToDecimal()

            PrecoTotalArtigos.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal()
            MargemTotalArtigos.Text = If(IsNumeric(CustoTotalArtigos.Text) = True AndAlso CustoTotalArtigos.Text <> 0, (PrecoTotalArtigos.Text / CustoTotalArtigos.Text - 1) * 100, 0).ToDecimal()

            PrecoTotalOutros.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal()
            MargemTotalOutros.Text = If(IsNumeric(CustoTotalOutros.Text) = True AndAlso CustoTotalOutros.Text <> 0, (PrecoTotalOutros.Text / CustoTotalOutros.Text - 1) * 100, 0).ToDecimal()
        Else
            PrecoTotalMaoObra.Text = 0.ToDecimal()
            MargemTotalMaoObra.Text = 0.ToDecimal()
            PrecoTotalArtigos.Text = 0.ToDecimal()
            MargemTotalArtigos.Text = 0.ToDecimal()
            PrecoTotalOutros.Text = 0.ToDecimal()
            MargemTotalOutros.Text = 0.ToDecimal()
        End If

    End Sub

    ''' <summary>
    ''' Selects the whole content when a total margin box gets focus, so the first keystroke
    ''' replaces the old value.
    ''' </summary>
    Private Sub MargemTotalArtigos_GotFocus(sender As Object, e As System.EventArgs) Handles MargemTotalArtigos.GotFocus, MargemTotalMaoObra.GotFocus, MargemTotalOutros.GotFocus
        Dim CampoTexto As TextBox
        CampoTexto = CType(sender, TextBox)
        CampoTexto.SelectAll()
    End Sub

    Private Sub MargemTotalArtigos_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles MargemTotalArtigos.KeyPress, MargemTotalOutros.KeyPress, MargemTotalMaoObra.KeyPress
        ' Each keystroke in the three total margin boxes is replaced by the character that
        ' ValidarNumeroNegativo returns.
        e.KeyChar = Funções.ValidarNumeroNegativo(e.KeyChar)
    End Sub

    Private Sub MargemTotalArtigos_LostFocus(sender As Object, e As System.EventArgs) Handles MargemTotalArtigos.LostFocus, MargemTotalMaoObra.LostFocus, MargemTotalOutros.LostFocus
        Dim CampoTexto As TextBox
        CampoTexto = CType(sender, TextBox)
        ' On leaving a total margin box, empty text becomes 0 and numeric text is reformatted
        ' through ToDecimal. Any other text is left as typed.
        If String.IsNullOrEmpty(CampoTexto.Text) Then
            CampoTexto.Text = 0.ToDecimal()
        ElseIf IsNumeric(CampoTexto.Text) = True Then
            CampoTexto.Text = CDbl(CampoTexto.Text).ToDecimal()
        End If
    End Sub

    ''' <summary>
    ''' Shared by the three total margin boxes. The box being typed in (caixa) supplies one
    ''' percentage that is applied across all categories.
    ''' </summary>
    Private Sub MargemTotalArtigos_TextChanged(sender As Object, e As System.EventArgs) Handles MargemTotalArtigos.TextChanged, MargemTotalMaoObra.TextChanged, MargemTotalOutros.TextChanged
        Dim caixa = DirectCast(sender, TextBox)
        If Not Alterar OrElse Not caixa.Focused Then Exit Sub
        ' Alterar is cleared so that writing into the other margin boxes below makes their
        ' TextChanged handlers exit at their first check. It is set back to True at the end.
        Alterar = False
        Aplicar.Enabled = True
        RegMargemTotal = True
        Dim num As Boolean = IsNumeric(caixa.Text)

        ' Each category's total price is recomputed only when its own cost total is numeric. For
        ' example, CustoTotalArtigos 400 with a margin of 10 gives PrecoTotalArtigos 440, and a
        ' negative result is clamped to 0.
        If IsNumeric(CustoTotalArtigos.Text) = True And num = True Then
            ' The typed margin is copied into the other total margin boxes. The focused box is
            ' skipped so its text is not reformatted while the user is typing.
            If Not MargemTotalArtigos.Focused Then MargemTotalArtigos.Text = CDbl(caixa.Text).ToDecimal()
            PrecoTotalArtigos.Text = (CustoTotalArtigos.Text * (1 + caixa.Text / 100)).ToDecimal()
            If IsNumeric(PrecoTotalArtigos.Text) = True Then
                If PrecoTotalArtigos.Text < 0 Then
                    PrecoTotalArtigos.Text = 0.ToDecimal()
                End If
            End If
        End If

        ' Same recomputation for the labour total, using the labour cost total.
        If IsNumeric(CustoTotalMaoObra.Text) = True And num = True Then
            If Not MargemTotalMaoObra.Focused Then MargemTotalMaoObra.Text = CDbl(caixa.Text).ToDecimal()
            PrecoTotalMaoObra.Text = (CustoTotalMaoObra.Text * (1 + caixa.Text / 100)).ToDecimal()
            If IsNumeric(PrecoTotalMaoObra.Text) = True Then
                If PrecoTotalMaoObra.Text < 0 Then
                    PrecoTotalMaoObra.Text = 0.ToDecimal()
                End If
            End If
        End If

        ' Same recomputation for the "other" total, using the "other" cost total.
        If IsNumeric(CustoTotalOutros.Text) = True And num = True Then
            If Not MargemTotalOutros.Focused Then MargemTotalOutros.Text = CDbl(caixa.Text).ToDecimal()
            PrecoTotalOutros.Text = (CustoTotalOutros.Text * (1 + caixa.Text / 100)).ToDecimal()
            If IsNumeric(PrecoTotalOutros.Text) = True Then
                If PrecoTotalOutros.Text < 0 Then
                    PrecoTotalOutros.Text = 0.ToDecimal()
                End If
            End If
        End If

        ' The per-category margins and prices are overwritten with the same percentage only when
        ' all three category costs are numeric. If any one is not, none of them change.
        If num = True And IsNumeric(CustoArtigos.Text) = True And IsNumeric(CustoMaoObra.Text) = True And IsNumeric(CustoOutros.Text) = True Then
            MargemArtigos.Text = CDbl(caixa.Text).ToDecimal()
            PrecoArtigos.Text = (CustoArtigos.Text * (1 + caixa.Text / 100)).ToDecimal()
            MargemMaoObra.Text = CDbl(caixa.Text).ToDecimal()
            PrecoMaoObra.Text = (CustoMaoObra.Text * (1 + caixa.Text / 100)).ToDecimal()
            MargemOutros.Text = CDbl(caixa.Text).ToDecimal()
            PrecoOutros.Text = (CustoOutros.Text * (1 + caixa.Text / 100)).ToDecimal()
        End If
        Alterar = True

    End Sub

    ''' <summary>
    ''' Moves to the first order in the source list. Erro is True when navigation should go ahead,
    ''' and it starts True for the case with no pending changes.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim Erro As Boolean
        Erro = True
        'Verificar Update
        If Reg <> 0 Then
            ' With unsaved changes, the user chooses: Cancel stays on the current record; Yes
            ' saves and moves only if GravarPedido returns True; No discards the changes by
            ' disabling Aplicar and then moves.
            If Aplicar.Enabled = True Then
                Dim Resp As MsgBoxResult
                Resp = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))

                If Resp = MsgBoxResult.Cancel Then
                    Erro = False
                ElseIf Resp = MsgBoxResult.Yes Then
                    Erro = False
                    ' Without access to MAN003, the handler exits before saving and without
                    ' moving.
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAN003", True) = False Then Exit Sub
                    If GravarPedido() = True Then
                        Aplicar.Enabled = False
                        Erro = True
                    End If
                ElseIf Resp = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Erro = True
                End If
            End If
            If Erro = True Then
                Reg = 0

                Me.Cursor = Cursors.WaitCursor
                ' The form's Tag selects which list the record came from. Only the
                ' order-maintenance list refreshes TotalReg from its item count and beeps when the
                ' list is empty.
                If Me.Tag = "AbrirPedido" Then
                    With Principal.PedManutenção.LVPedidos
                        TotalReg = .Items.Count
                        If .Items.Count <> 0 Then
                            ' CodPedido is taken from the item's text before LerPedido runs, so
                            ' the order to load matches the selected row.
                            CodPedido = .Items(Reg).Text
                            LerPedido()
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                        Else
                            Beep()
                        End If
                    End With
                End If

                If Me.Tag = "AbrirPedidoOT" Then
                    With RegOT.LV9
                        ' For this source, the item at index 0 is used directly, with no check
                        ' that the list has items.
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodPedido = .Items(Reg).Text
                        LerPedido()
                    End With
                End If

                If Me.Tag = "AbrirPedidoParam" Then
                    With Param2.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodPedido = .Items(Reg).Text
                        LerPedido()
                    End With
                End If

                ' Shows a 1-based position; for example, Reg 0 of 12 records displays "1 / 12".
                Registo.Text = (Reg + 1) & " / " & TotalReg
                Me.Cursor = Cursors.Default
            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Moves to the last order. It beeps when Reg is already at TotalReg − 1.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        Dim Erro As Boolean
        Erro = True
        'Verificar Update
        If Reg <> TotalReg - 1 Then
            ' Same save prompt and outcomes as MoveFirst: Cancel stays, Yes saves and then moves,
            ' No discards and moves.
            If Aplicar.Enabled = True Then
                Dim Resp As MsgBoxResult
                Resp = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))

                If Resp = MsgBoxResult.Cancel Then
                    Erro = False
                ElseIf Resp = MsgBoxResult.Yes Then
                    Erro = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAN003", True) = False Then Exit Sub
                    If GravarPedido() = True Then
                        Aplicar.Enabled = False
                        Erro = True
                    End If
                ElseIf Resp = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Erro = True
                End If
            End If
            If Erro = True Then

                Me.Cursor = Cursors.WaitCursor
                If Me.Tag = "AbrirPedido" Then
                    With Principal.PedManutenção.LVPedidos
                        TotalReg = .Items.Count
                        ' For the order-maintenance list, the last index is recomputed from the
                        ' current count and floored at 0. With an empty list Reg becomes 0, the
                        ' check Count > Reg fails, and the handler beeps.
                        Reg = TotalReg - 1
                        If Reg < 0 Then Reg = 0
                        If .Items.Count > Reg Then
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                            CodPedido = .Items(Reg).Text
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If

                If Me.Tag = "AbrirPedidoOT" Then
                    ' For these sources the stored TotalReg is used, not a fresh count of the
                    ' list.
                    Reg = TotalReg - 1
                    With RegOT.LV9
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodPedido = .Items(Reg).Text
                        LerPedido()
                    End With
                End If

                If Me.Tag = "AbrirPedidoParam" Then
                    Reg = TotalReg - 1
                    With Param2.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodPedido = .Items(Reg).Text
                        LerPedido()
                    End With
                End If

                Registo.Text = (Reg + 1) & " / " & TotalReg
                Me.Cursor = Cursors.Default
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Advances to the next order. It beeps when already at index TotalReg − 1.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim Erro As Boolean
        Erro = True
        'Verificar Update
        If Reg <> TotalReg - 1 Then
            ' Same prompt logic as the other buttons. A failed save leaves Erro False, so the
            ' record does not change.
            If Aplicar.Enabled = True Then
                Dim Resp As MsgBoxResult
                Resp = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))

                If Resp = MsgBoxResult.Cancel Then
                    Erro = False
                ElseIf Resp = MsgBoxResult.Yes Then
                    Erro = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAN003", True) = False Then Exit Sub
                    If GravarPedido() = True Then
                        Aplicar.Enabled = False
                        Erro = True
                    End If
                ElseIf Resp = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Erro = True
                End If
            End If
            If Erro = True Then
                ' Reg is incremented before the source list is chosen, so every branch below uses
                ' the new index.
                Reg += 1

                Me.Cursor = Cursors.WaitCursor
                If Me.Tag = "AbrirPedido" Then
                    With Principal.PedManutenção.LVPedidos
                        TotalReg = .Items.Count
                        ' If the list shrank since TotalReg was last read, Reg is pulled back to
                        ' the last valid index; for example, Reg 5 with 5 items becomes 4, and an
                        ' empty list gives 0.
                        If Reg > .Items.Count - 1 Then
                            Reg = Math.Max(.Items.Count - 1, 0)
                        End If
                        ' An empty list fails this check and beeps instead of selecting an item.
                        If .Items.Count > Reg Then
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                            CodPedido = .Items(Reg).Text
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If

                ' The OT and Param sources index Reg directly, relying on the earlier TotalReg
                ' check to keep it within range.
                If Me.Tag = "AbrirPedidoOT" Then
                    With RegOT.LV9
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodPedido = .Items(Reg).Text
                        LerPedido()
                    End With
                End If

                If Me.Tag = "AbrirPedidoParam" Then
                    With Param2.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodPedido = .Items(Reg).Text
                        LerPedido()
                    End With
                End If

                ' The position counter is refreshed after the move for every source, including a
                ' beep on an empty list, where it shows "1 / 0".
                Registo.Text = (Reg + 1) & " / " & TotalReg
                Me.Cursor = Cursors.Default
            End If
        Else
            Beep()
        End If
    End Sub

End Class
