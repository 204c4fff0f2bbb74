' Event handlers for an order form: stepping back through the order list that opened it,
' dispatching the OK button by focused list, keeping per-category prices, margins and totals in
' step, deriving a total meter reading from a partial one, and rejecting an order. Most handlers
' act only while the shared Alterar flag is True, and any edit sets Aplicar.Enabled, which
' MovePrevious_Click reads as "unsaved changes". The price handlers also act only when their own
' box has focus, so text written by code does not start another round of recalculation. Saving
' always goes through the MAN003 access check before GravarPedido.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports WindowsControl
Imports System.Data.SqlClient
Imports BrightIdeasSoftware
Imports PluginAcessos
Imports Extensions

Partial Public Class EstadoPedido
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves to the previous order in the source list, where Reg is the zero-based position. At
    ''' position 0 it only beeps. With unsaved changes the user chooses: Yes saves and moves on only
    ''' if access is granted and GravarPedido succeeds, No drops the changes, and Cancel stays on
    ''' the current order.
    ''' </summary>
    Private Sub MovePrevious_Click(
              ByVal sender As System.Object,
              ByVal e As System.EventArgs) Handles MovePrevious.Click

        ' TempLer decides whether navigation goes ahead. It starts True so that, with no pending
        ' changes, the user is not asked.
        Dim TempLer As Boolean = True
        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Select Case MsgBox(LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, LoadString("F0020"))
                    Case MsgBoxResult.Yes
                        ' Cleared first, so that a denied access check or a failed save keeps the
                        ' form on the current order.
                        TempLer = False
                        If VerificarAcesso(Utilizador, "MAN003", True) Then
                            If GravarPedido() Then
                                Aplicar.Enabled = False
                                TempLer = True
                            End If
                        End If

                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        TempLer = True
                    Case MsgBoxResult.Cancel
                        TempLer = False
                End Select
            End If
            ' Which list supplies the code depends on Me.Tag, meaning the form that opened this
            ' one. Each branch selects and scrolls to the row so the source list follows the
            ' navigation.
            If TempLer Then
                Reg -= 1
                Me.Cursor = Cursors.WaitCursor
                If Me.Tag = "AbrirPedido" Then
                    With Principal.PedManutenção.LVPedidos
                        ' TotalReg is re-read only in this branch. The other branches reuse
                        ' whatever count was set before.
                        TotalReg = .Items.Count
                        ' Clamps the index so a list that shrank cannot produce a negative index.
                        ' If the row is still out of range, the user hears a beep and no order is
                        ' loaded.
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
                ' Shows a one-based position, e.g. Reg 2 of 5 orders is shown as "3 / 5".
                Registo.Text = CStr(Reg + 1) + " / " + CStr(TotalReg)
                Me.Cursor = Cursors.Default
            End If
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Opens the object selection and then returns focus to the object code box.
    ''' </summary>
    Private Sub Objecto_Click(
              ByVal sender As System.Object,
              ByVal e As System.EventArgs) Handles Objecto.Click

        SeleccionarObjecto()
        CodObjecto.Focus()

    End Sub

    ''' <summary>
    ''' OK behaves according to the focused control. On a list with a selected row it opens that
    ''' row's detail and stops. Budget lists open only when the order is a budget (CBOrcamento) and
    ''' Estado.Tag is not "P". In every other case the order is saved and the form closes with
    ''' DialogResult.OK.
    ''' </summary>
    Private Sub OK_Click(
              ByVal sender As System.Object,
              ByVal e As System.EventArgs) Handles OK.Click

        If LVDocumentos.Focused Then
            If LVDocumentos.SelectedItems.Count Then
                AbrirPedidoDocumento()
                Exit Sub
            End If
        ElseIf LVMaoObra.Focused Then
            ' A focused budget list with no selection, or a blocked budget, falls through the
            ' whole chain without saving.
            If Estado.Tag <> "P" And CBOrcamento.Checked Then
                If LVMaoObra.SelectedItems.Count Then
                    AbrirOrcamentoMaoObra()
                    Exit Sub
                End If
            End If
        ElseIf LVArtigos.Focused Then
            If Estado.Tag <> "P" And CBOrcamento.Checked Then
                If LVArtigos.SelectedItems.Count Then
                    AbrirOrcamentoArtigo()
                    Exit Sub
                End If
            End If
        ElseIf LVOutros.Focused Then
            If Estado.Tag <> "P" And CBOrcamento.Checked Then
                If LVOutros.SelectedItems.Count Then
                    AbrirOrcamentoOutros()
                    Exit Sub
                End If
            End If
        ElseIf LVOrcDocumentos.Focused Then
            If Estado.Tag <> "P" And CBOrcamento.Checked Then
                If LVOrcDocumentos.SelectedItems.Count Then
                    AbrirOrcamentoDocumento()
                    Exit Sub
                End If
            End If
        ElseIf LVOT.Focused Then
            If LVOT.SelectedItems.Count Then
                AbrirOTPedido()
                Exit Sub
            End If
        ElseIf LVMensagens.Focused Then
            If LVMensagens.SelectedItems.Count Then
                AbrirMensagemPedido()
                Exit Sub
            End If
        Else
            ' Moving focus to OK first makes the edited field lose focus, so handlers such as the
            ' price LostFocus normalisation run before GravarPedido reads the values.
            OK.Focus()
            If VerificarAcesso(Utilizador, "MAN003", True) Then
                If GravarPedido() Then DialogResult = DialogResult.OK
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shared by both internal and external option buttons. It re-evaluates the order type and
    ''' marks changes only while editing is allowed.
    ''' </summary>
    Private Sub OPInterno_Click(
              ByVal sender As System.Object,
              ByVal e As System.EventArgs) Handles OPInterno.Click, OPExterno.Click

        If Alterar Then
            Aplicar.Enabled = True
            VerificarTipoPedido()
            CodEspecialidade.Focus()
        End If

    End Sub

    Private Sub Orgao_Click(
              ByVal sender As System.Object,
              ByVal e As System.EventArgs) Handles Orgao.Click

        SeleccionarOrgao()
        CodOrgao.Focus()

    End Sub

    ''' <summary>
    ''' Selects the whole text when a component price box gets focus, so typing replaces the value.
    ''' </summary>
    Private Sub PrecoArtigos_GotFocus(
              ByVal sender As Object,
              ByVal e As System.EventArgs) Handles PrecoArtigos.GotFocus, PrecoMaoObra.GotFocus, PrecoOutros.GotFocus

        DirectCast(sender, TextBox).SelectAll()

    End Sub

    ''' <summary>
    ''' Each typed character is replaced by what ValidarNumero returns for it.
    ''' </summary>
    Private Sub PrecoArtigos_KeyPress(
              ByVal sender As Object,
              ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PrecoArtigos.KeyPress, PrecoMaoObra.KeyPress, PrecoOutros.KeyPress

        e.KeyChar = ValidarNumero(e.KeyChar)

    End Sub

    ''' <summary>
    ''' Normalises a component price on leaving the box. Empty becomes a formatted zero, numeric
    ''' text is reformatted, and non-numeric text is left unchanged.
    ''' </summary>
    Private Sub PrecoArtigos_LostFocus(
              ByVal sender As Object,
              ByVal e As System.EventArgs) Handles PrecoArtigos.LostFocus, PrecoMaoObra.LostFocus, PrecoOutros.LostFocus

        Dim Campo As TextBox = sender
        If String.IsNullOrEmpty(Campo.Text) Then
            Campo.Text = 0R.ToDecimal
        ElseIf IsNumeric(Campo.Text) Then
            Campo.Text = CDbl(Campo.Text).ToDecimal
        End If

    End Sub

    ''' <summary>
    ''' Recomputes after the user types a parts price. Margin is (price / cost − 1) × 100, so cost
    ''' 80 and price 100 give 25, and a zero cost gives a margin of 0. The order total is parts +
    ''' labour + others, written into each of the three total boxes with a margin against that box's
    ''' own total cost.
    ''' </summary>
    Private Sub PrecoArtigos_TextChanged(
              ByVal sender As Object,
              ByVal e As System.EventArgs) Handles PrecoArtigos.TextChanged

        ' The Focused check limits recalculation to user typing. It skips changes made when
        ' PrecoTotalArtigos_TextChanged spreads a total across the components.
        If Alterar And PrecoArtigos.Focused Then
            Aplicar.Enabled = True
            ' Records that the parts price was edited by hand.
            RegPrecoArtigos = True
            If IsNumeric(CustoArtigos.Text) And IsNumeric(PrecoArtigos.Text) Then
                MargemArtigos.Text = If(CDbl(CustoArtigos.Text) <> 0, (CDbl(PrecoArtigos.Text) / CDbl(CustoArtigos.Text) - 1R) * 100R, 0R).ToDecimal
                If IsNumeric(PrecoMaoObra.Text) And IsNumeric(PrecoOutros.Text) Then
                    PrecoTotalMaoObra.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal
                    MargemTotalMaoObra.Text = If(IsNumeric(CustoTotalMaoObra.Text) AndAlso CDbl(CustoTotalMaoObra.Text) <> 0R, (CDbl(PrecoTotalMaoObra.Text) / CDbl(CustoTotalMaoObra.Text) - 1R) * 100R, 0R).ToDecimal
                    PrecoTotalArtigos.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal
                    MargemTotalArtigos.Text = If(IsNumeric(CustoTotalArtigos.Text) AndAlso CDbl(CustoTotalArtigos.Text) <> 0R, (CDbl(PrecoTotalArtigos.Text) / CDbl(CustoTotalArtigos.Text) - 1R) * 100R, 0R).ToDecimal
                    PrecoTotalOutros.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal
                    MargemTotalOutros.Text = If(IsNumeric(CustoTotalOutros.Text) AndAlso CDbl(CustoTotalOutros.Text) <> 0R, (CDbl(PrecoTotalOutros.Text) / CDbl(CustoTotalOutros.Text) - 1R) * 100R, 0R).ToDecimal
                Else
                    PrecoTotalMaoObra.Text = 0R.ToDecimal
                    MargemTotalMaoObra.Text = 0R.ToDecimal
                    PrecoTotalArtigos.Text = 0R.ToDecimal
                    MargemTotalArtigos.Text = 0R.ToDecimal
                    PrecoTotalOutros.Text = 0R.ToDecimal
                    MargemTotalOutros.Text = 0R.ToDecimal
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same recalculation as PrecoArtigos_TextChanged, driven by the labour price. It records the
    ''' edit in RegPrecoMaoObra.
    ''' </summary>
    Private Sub PrecoMaoObra_TextChanged(
              ByVal sender As System.Object,
              ByVal e As System.EventArgs) Handles PrecoMaoObra.TextChanged

        If Alterar And PrecoMaoObra.Focused Then
            Aplicar.Enabled = True
            RegPrecoMaoObra = True
            If IsNumeric(CustoMaoObra.Text) And IsNumeric(PrecoMaoObra.Text) Then
                MargemMaoObra.Text = If(CDbl(CustoMaoObra.Text) <> 0, (CDbl(PrecoMaoObra.Text) / CDbl(CustoMaoObra.Text) - 1R) * 100R, 0R).ToDecimal
                If IsNumeric(PrecoArtigos.Text) And IsNumeric(PrecoOutros.Text) Then
                    PrecoTotalMaoObra.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal
                    MargemTotalMaoObra.Text = If(IsNumeric(CustoTotalMaoObra.Text) AndAlso CDbl(CustoTotalMaoObra.Text) <> 0R, (CDbl(PrecoTotalMaoObra.Text) / CDbl(CustoTotalMaoObra.Text) - 1R) * 100R, 0R).ToDecimal
                    PrecoTotalArtigos.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal
                    MargemTotalArtigos.Text = If(IsNumeric(CustoTotalArtigos.Text) AndAlso CDbl(CustoTotalArtigos.Text) <> 0R, (CDbl(PrecoTotalArtigos.Text) / CDbl(CustoTotalArtigos.Text) - 1R) * 100R, 0R).ToDecimal
                    PrecoTotalOutros.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal
                    MargemTotalOutros.Text = If(IsNumeric(CustoTotalOutros.Text) AndAlso CDbl(CustoTotalOutros.Text) <> 0R, (CDbl(PrecoTotalOutros.Text) / CDbl(CustoTotalOutros.Text) - 1R) * 100R, 0R).ToDecimal
                Else
                    PrecoTotalMaoObra.Text = 0R.ToDecimal
                    MargemTotalMaoObra.Text = 0R.ToDecimal
                    PrecoTotalArtigos.Text = 0R.ToDecimal
                    MargemTotalArtigos.Text = 0R.ToDecimal
                    PrecoTotalOutros.Text = 0R.ToDecimal
                    MargemTotalOutros.Text = 0R.ToDecimal
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same recalculation as PrecoArtigos_TextChanged, driven by the "others" price. It records the
    ''' edit in RegPrecoOutros.
    ''' </summary>
    Private Sub PrecoOutros_TextChanged(
              ByVal sender As System.Object,
              ByVal e As System.EventArgs) Handles PrecoOutros.TextChanged

        If Alterar And PrecoOutros.Focused Then
            Aplicar.Enabled = True
            RegPrecoOutros = True
            If IsNumeric(CustoOutros.Text) And IsNumeric(PrecoOutros.Text) Then
                MargemOutros.Text = If(CDbl(CustoOutros.Text) <> 0, (CDbl(PrecoOutros.Text) / CDbl(CustoOutros.Text) - 1R) * 100R, 0R).ToDecimal
                If IsNumeric(PrecoMaoObra.Text) And IsNumeric(PrecoArtigos.Text) Then
                    PrecoTotalMaoObra.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal
                    MargemTotalMaoObra.Text = If(IsNumeric(CustoTotalMaoObra.Text) AndAlso CDbl(CustoTotalMaoObra.Text) <> 0R, (CDbl(PrecoTotalMaoObra.Text) / CDbl(CustoTotalMaoObra.Text) - 1R) * 100R, 0R).ToDecimal
                    PrecoTotalArtigos.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal
                    MargemTotalArtigos.Text = If(IsNumeric(CustoTotalArtigos.Text) AndAlso CDbl(CustoTotalArtigos.Text) <> 0R, (CDbl(PrecoTotalArtigos.Text) / CDbl(CustoTotalArtigos.Text) - 1R) * 100R, 0R).ToDecimal
                    PrecoTotalOutros.Text = (CDbl(PrecoMaoObra.Text) + CDbl(PrecoArtigos.Text) + CDbl(PrecoOutros.Text)).ToDecimal
                    MargemTotalOutros.Text = If(IsNumeric(CustoTotalOutros.Text) AndAlso CDbl(CustoTotalOutros.Text) <> 0R, (CDbl(PrecoTotalOutros.Text) / CDbl(CustoTotalOutros.Text) - 1R) * 100R, 0R).ToDecimal
                Else
                    PrecoTotalMaoObra.Text = 0R.ToDecimal
                    MargemTotalMaoObra.Text = 0R.ToDecimal
                    PrecoTotalArtigos.Text = 0R.ToDecimal
                    MargemTotalArtigos.Text = 0R.ToDecimal
                    PrecoTotalOutros.Text = 0R.ToDecimal
                    MargemTotalOutros.Text = 0R.ToDecimal
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Selects the whole text when a total price box gets focus.
    ''' </summary>
    Private Sub PrecoTotalArtigos_GotFocus(
              ByVal sender As Object,
              ByVal e As System.EventArgs) Handles PrecoTotalArtigos.GotFocus, PrecoTotalMaoObra.GotFocus, PrecoTotalOutros.GotFocus

        DirectCast(sender, TextBox).SelectAll()

    End Sub

    ''' <summary>
    ''' Filters typed characters in the three total price boxes through ValidarNumero.
    ''' </summary>
    Private Sub PrecoTotalArtigos_KeyPress(
              ByVal sender As Object,
              ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PrecoTotalArtigos.KeyPress, PrecoTotalMaoObra.KeyPress, PrecoTotalOutros.KeyPress

        e.KeyChar = ValidarNumero(e.KeyChar)

    End Sub

    ''' <summary>
    ''' Normalises a total price on leaving the box, in the same way as the component price boxes.
    ''' </summary>
    Private Sub PrecoTotalArtigos_LostFocus(
              ByVal sender As Object,
              ByVal e As System.EventArgs) Handles PrecoTotalArtigos.LostFocus, PrecoTotalMaoObra.LostFocus, PrecoTotalOutros.LostFocus

        Dim Campo As TextBox = sender
        If String.IsNullOrEmpty(Campo.Text) Then
            Campo.Text = 0R.ToDecimal
        ElseIf IsNumeric(Campo.Text) Then
            Campo.Text = CDbl(Campo.Text).ToDecimal
        End If

    End Sub

    ''' <summary>
    ''' A total typed into any of the three total boxes is copied to the other two. Each margin is
    ''' then recomputed against its own total cost, and the total is split across the component
    ''' prices in proportion to their costs.
    ''' </summary>
    Private Sub PrecoTotalArtigos_TextChanged(
              ByVal sender As Object,
              ByVal e As EventArgs) Handles PrecoTotalArtigos.TextChanged, PrecoTotalMaoObra.TextChanged, PrecoTotalOutros.TextChanged

        Dim Campo As TextBox = sender
        If Alterar And Campo.Focused Then
            ' Turning Alterar off while writing the other boxes stops their TextChanged handlers,
            ' and this one, from recalculating again. It is switched back on at the end.
            Alterar = False
            Aplicar.Enabled = True
            RegPrecoTotal = True
            If IsNumeric(CustoTotalArtigos.Text) And IsNumeric(Campo.Text) Then
                MargemTotalArtigos.Text = If(CDbl(CustoTotalArtigos.Text) <> 0R, (CDbl(Campo.Text) / CDbl(CustoTotalArtigos.Text) - 1R) * 100R, 0R).ToDecimal
                ' The focused box, which is the one being typed in, is never overwritten, so the
                ' caret and the typed text stay intact.
                If Not PrecoTotalArtigos.Focused Then PrecoTotalArtigos.Text = CDbl(Campo.Text).ToDecimal
            End If
            If IsNumeric(CustoTotalMaoObra.Text) And IsNumeric(Campo.Text) Then
                MargemTotalMaoObra.Text = If(CDbl(CustoTotalMaoObra.Text) <> 0R, (CDbl(Campo.Text) / CDbl(CustoTotalMaoObra.Text) - 1R) * 100R, 0R).ToDecimal
                If Not PrecoTotalMaoObra.Focused Then PrecoTotalMaoObra.Text = CDbl(Campo.Text).ToDecimal
            End If
            If IsNumeric(CustoTotalOutros.Text) And IsNumeric(Campo.Text) Then
                MargemTotalOutros.Text = If(CDbl(CustoTotalOutros.Text) <> 0R, (CDbl(Campo.Text) / CDbl(CustoTotalOutros.Text) - 1R) * 100R, 0R).ToDecimal
                If Not PrecoTotalOutros.Focused Then PrecoTotalOutros.Text = CDbl(Campo.Text).ToDecimal
            End If
            ' Costs 50, 30 and 20 (total 100) with a typed total of 150 give factors 0.5, 0.3 and
            ' 0.2. That yields prices 75, 45 and 30, each with a 50% margin. When the total cost
            ' is zero every factor is 0, so every component price becomes zero.
            If IsNumeric(Campo.Text) And IsNumeric(CustoArtigos.Text) And IsNumeric(CustoMaoObra.Text) And IsNumeric(CustoOutros.Text) Then
                Dim CustoTotal As Double = CDbl(CustoArtigos.Text) + CDbl(CustoMaoObra.Text) + CDbl(CustoOutros.Text)
                Dim Factor As Double = If(CustoTotal <> 0, CDbl(CustoArtigos.Text) / CustoTotal, 0R)
                PrecoArtigos.Text = (CDbl(Campo.Text) * Factor).ToDecimal
                ' The margin is computed from the formatted price just written, not from the
                ' unrounded product.
                MargemArtigos.Text = If(CDbl(CustoArtigos.Text) <> 0, (CDbl(PrecoArtigos.Text) / CDbl(CustoArtigos.Text) - 1R) * 100R, 0R).ToDecimal
                Factor = If(CustoTotal <> 0, CDbl(CustoMaoObra.Text) / CustoTotal, 0R)
                PrecoMaoObra.Text = (CDbl(Campo.Text) * Factor).ToDecimal
                MargemMaoObra.Text = If(CDbl(CustoMaoObra.Text) <> 0, (CDbl(PrecoMaoObra.Text) / CDbl(CustoMaoObra.Text) - 1R) * 100R, 0R).ToDecimal
                Factor = If(CustoTotal <> 0, CDbl(CustoOutros.Text) / CustoTotal, 0R)
                PrecoOutros.Text = (CDbl(Campo.Text) * Factor).ToDecimal
                MargemOutros.Text = If(CDbl(CustoOutros.Text) <> 0, (CDbl(PrecoOutros.Text) / CDbl(CustoOutros.Text) - 1R) * 100R, 0R).ToDecimal
            End If
            Alterar = True
        End If

    End Sub

    ''' <summary>
    ''' Selects the partial reading when its box gets focus.
    ''' </summary>
    Private Sub RegParcial_GotFocus(
              ByVal sender As System.Object,
              ByVal e As System.EventArgs) Handles RegParcial.GotFocus

        RegParcial.SelectAll()

    End Sub

    ''' <summary>
    ''' Filters typed characters in the partial reading through ValidarNumero.
    ''' </summary>
    Private Sub RegParcial_KeyPress(
              ByVal sender As System.Object,
              ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RegParcial.KeyPress

        e.KeyChar = ValidarNumero(e.KeyChar)

    End Sub

    ''' <summary>
    ''' The partial reading is kept in Tag and turned into a total reading. Any change marks the
    ''' form as modified while editing is allowed, but only user typing (focus) recalculates.
    ''' </summary>
    Private Sub RegParcial_TextChanged(
              ByVal sender As System.Object,
              ByVal e As System.EventArgs) Handles RegParcial.TextChanged

        If Alterar Then Aplicar.Enabled = True
        If RegParcial.Focused Then
            If IsNumeric(RegParcial.Text) Then
                RegParcial.Tag = RegParcial.Text
                ' Total = base initial + partial − base counter. The previous (RegAnt*) base is
                ' used when RegAntParcial < RegFParcial, otherwise the RegF* base. For example,
                ' initial 1000, counter 200 and partial 250 give 1050.
                RegTotal.Tag = If(RegAntParcial < RegFParcial, RegAntInicial, RegFInicial) + CDbl(RegParcial.Text) - If(RegAntParcial < RegFParcial, RegAntContador, RegFContador)
                RegTotal.Text = FormatarNumero(CDbl(RegTotal.Tag))
            Else
                ' Non-numeric input clears both Tags to 0 and blanks the displayed total.
                RegParcial.Tag = 0
                RegTotal.Tag = 0
                RegTotal.Text = ""
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rejects the order. The access right checked is MAN005 for a budget and MAN004 otherwise. The
    ''' state is set to "N", the conclusion date and time are stamped with now, and the current user
    ''' is recorded in the approver fields under a rejection label.
    ''' </summary>
    Private Sub Rejeitar_Click(
              ByVal sender As System.Object,
              ByVal e As System.EventArgs) Handles Rejeitar.Click

        If VerificarAcesso(Utilizador, If(CBOrcamento.Checked, "MAN005", "MAN004"), True) Then
            Estado.Tag = "N"
            DataConclusao.Text = Now.ToString(DateFormat)
            HoraConclusao.Text = Now.ToString("HH:mm")
            VerificarEstadoPedido()
            LBAprovadoPor.Text = LoadString("F2468") + ":"
            AprovadoPor.Tag = Utilizador.CodFuncionario
            AprovadoPor.Text = Utilizador.Texto
            ' Keeps the rejection time for later use and marks the form as changed. Nothing is
            ' saved until Aplicar or OK.
            DatRejPedido = Now
            Aplicar.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Shared by the button and the menu item. A reply is allowed only with the MAN003 access
    ''' right.
    ''' </summary>
    Private Sub ResponderMensagem_Click(
              ByVal sender As System.Object,
              ByVal e As System.EventArgs) Handles ResponderMensagem.Click, ResponderMensagemMenuItem.Click

        If VerificarAcesso(Utilizador, "MAN003", True) Then ResponderMensagemPedido()

    End Sub

    ''' <summary>
    ''' Opens the symptom selection and then returns focus to the symptom code box.
    ''' </summary>
    Private Sub Sintoma_Click(
              ByVal sender As System.Object,
              ByVal e As System.EventArgs) Handles Sintoma.Click

        SeleccionarSintoma()
        CodSintoma.Focus()

    End Sub

    ''' <summary>
    ''' Opens the system selection and then returns focus to the system code box.
    ''' </summary>
    Private Sub Sistema_Click(
              ByVal sender As System.Object,
              ByVal e As System.EventArgs) Handles Sistema.Click

        SeleccionarSistema()

        CodSistema.Focus()

    End Sub

    ''' <summary>
    ''' After the splitter is dragged, focus returns to the messages list, so OK again opens the
    ''' selected message.
    ''' </summary>
    Private Sub SplitMensagens_MouseUp(
              ByVal sender As System.Object,
              ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitMensagens.MouseUp

        LVMensagens.[Select]()
        LVMensagens.Focus()

    End Sub

End Class
