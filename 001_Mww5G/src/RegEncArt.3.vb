' Keeps an order item's cost fields in step while the user edits them, moves between the items
' listed in RegEncomenda.LV1, and saves or adds the item from OK. Each amount control keeps its
' raw number in Tag and a formatted copy in Text, and the calculations read Tag. Edit handlers act
' only when Alterar is true and the edited control has focus, so text set by code does not start
' another round of recalculation. Navigation and OK branch on the form's Tag ("AbrirEncArtigo" or
' "IncluirEncArtigo") and save only after the licence and "ENC001" access checks pass.
' ActualizarConsultas recomputes the stored amounts of every supplier row for the current item
' from the form's quantity.
Imports ObsaRen

Partial Public Class RegEncArt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works forward from the subtotal. For example, subtotal 100, quantity 4, discount 10 and VAT
    ''' 23 give a unit cost of 100 / 4 = 25 and a total of 100 * 0.9 * 1.23 = 110.7.
    ''' </summary>
    Private Sub CustoSubTotal_TextChanged(sender As Object, e As EventArgs) Handles CustoSubTotal.TextChanged
        ' The Focused test stops a loop: when CustoTotal_TextChanged writes this box's Text, this
        ' box has no focus, so this handler does nothing.
        If Alterar And CustoSubTotal.Focused Then
            ' An enabled Aplicar marks unsaved changes, and the navigation buttons and OK read it.
            ' It is never enabled for a locked record.
            If Not RegBloqueado And Not RegBloqueadoLogin Then Aplicar.Enabled = True

            If IsNumeric(CustoSubTotal.Text) Then
                CustoSubTotal.Tag = CustoSubTotal.Text
                ' When the quantity is missing or zero, the unit cost keeps its previous Tag value
                ' instead of dividing by zero.
                If IsNumeric(QtdArtigo.Tag) AndAlso CDbl(QtdArtigo.Tag) <> 0 Then CustoArtigo.Tag = CDbl(CustoSubTotal.Tag) / CDbl(QtdArtigo.Tag)
            Else
                CustoSubTotal.Tag = 0
                CustoArtigo.Tag = 0
            End If

            ' A discount or VAT value that is not numeric is left out of the product, which is the
            ' same as a factor of 1. If the subtotal is not numeric, the total is 0.
            If IsNumeric(CustoSubTotal.Tag) And IsNumeric(Desconto.Tag) And IsNumeric(TXIVA.Text) Then
                CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 - (CDbl(Desconto.Tag) / 100)) * (1 + (CDbl(TXIVA.Text) / 100))
            ElseIf IsNumeric(CustoSubTotal.Tag) And IsNumeric(Desconto.Tag) Then
                CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 - (CDbl(Desconto.Tag) / 100))
            ElseIf IsNumeric(CustoSubTotal.Tag) And IsNumeric(TXIVA.Text) Then
                CustoTotal.Tag = CDbl(CustoSubTotal.Tag) * (1 + (CDbl(TXIVA.Text) / 100))
            Else
                CustoTotal.Tag = 0
            End If

            CustoArtigo.Text = CDbl(CustoArtigo.Tag).ToString("#,##0.000")
            CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
        End If
    End Sub

    Private Sub CustoTotal_LostFocus(sender As Object, e As EventArgs) Handles CustoTotal.LostFocus
        ' A cleared total becomes 0. Any other text is replaced by the last numeric value kept in
        ' Tag, so non-numeric text does not stay in the box.
        If CustoTotal.Text = "" Then CustoTotal.Tag = 0
        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
    End Sub

    ''' <summary>
    ''' The reverse of CustoSubTotal_TextChanged: works back from the total by dividing out the
    ''' discount and VAT factors. For example, total 110.7, discount 10 and VAT 23 give 110.7 / (0.9
    ''' * 1.23) = 100.
    ''' </summary>
    Private Sub CustoTotal_TextChanged(sender As Object, e As EventArgs) Handles CustoTotal.TextChanged
        If Alterar And CustoTotal.Focused Then
            If Not RegBloqueado And Not RegBloqueadoLogin Then Aplicar.Enabled = True

            If IsNumeric(CustoTotal.Text) Then
                CustoTotal.Tag = CustoTotal.Text
                ' A zero discount fails this test and drops to the VAT-only branch. The result is
                ' the same, because a zero discount gives a factor of 1.
                If IsNumeric(Desconto.Tag) AndAlso CDbl(Desconto.Tag) <> 0 And IsNumeric(TXIVA.Text) Then
                    CustoSubTotal.Tag = CDbl(CustoTotal.Tag) / ((1 - (CDbl(Desconto.Tag) / 100)) * (1 + (CDbl(TXIVA.Text) / 100)))
                ElseIf IsNumeric(Desconto.Tag) AndAlso CDbl(Desconto.Tag) <> 0 Then
                    CustoSubTotal.Tag = CDbl(CustoTotal.Tag) / (1 - (CDbl(Desconto.Tag) / 100))
                ElseIf IsNumeric(TXIVA.Text) Then
                    CustoSubTotal.Tag = CDbl(CustoTotal.Tag) / (1 + (CDbl(TXIVA.Text) / 100))
                Else
                    ' This branch is reached when the VAT is not numeric. The subtotal equals the
                    ' total when the discount is numeric (it can only be zero here), and is 0
                    ' otherwise.
                    CustoSubTotal.Tag = If(IsNumeric(Desconto.Tag), CDbl(CustoTotal.Tag), 0)
                End If

                ' The unit cost comes from the new subtotal. It is 0 when there is no quantity or
                ' the quantity is zero.
                CustoArtigo.Tag = If(IsNumeric(QtdArtigo.Tag) AndAlso CDbl(QtdArtigo.Tag) <> 0, CDbl(CustoSubTotal.Tag) / CDbl(QtdArtigo.Tag), 0)

            Else
                CustoSubTotal.Tag = 0
                CustoArtigo.Tag = 0
            End If

            CustoSubTotal.Text = CDbl(CustoSubTotal.Tag).ToDecimal
            CustoArtigo.Text = CDbl(CustoArtigo.Tag).ToString("#,##0.000")
        End If
    End Sub

    ''' <summary>
    ''' A cleared discount is set back to 0 in both Tag and Text, so later calculations always find
    ''' a number.
    ''' </summary>
    Private Sub Desconto_LostFocus(sender As Object, e As EventArgs) Handles Desconto.LostFocus
        If Desconto.Text = "" Then
            Desconto.Tag = 0
            Desconto.Text = 0
        End If
    End Sub

    Private Sub Desconto_TextChanged(sender As Object, e As EventArgs) Handles Desconto.TextChanged
        If Alterar And Desconto.Focused Then
            If Not RegBloqueado And Not RegBloqueadoLogin Then Aplicar.Enabled = True

            ' Text that is not numeric is stored as a zero discount before CalcularCustoTotal
            ' recomputes the amounts.
            Desconto.Tag = If(IsNumeric(Desconto.Text), Desconto.Text, 0)

            CalcularCustoTotal()
        End If
    End Sub

    ''' <summary>
    ''' Draws a one-pixel CadetBlue border on each listed control. Subtracting 1 from the width and
    ''' height keeps the right and bottom edges inside the visible area. The size is read late-bound
    ''' from sender.
    ''' </summary>
    Private Sub Fornecedor_Paint(sender As Object, e As PaintEventArgs) Handles Fornecedor.Paint, Item.Paint, CodOrigem.Paint, Origem.Paint,
            LBFornecedor.Paint, UndArtigo.Paint
        Dim rect As New Rectangle(0, 0, CInt(sender.width - 1), CInt(sender.height - 1))
        e.Graphics.DrawRectangle(Pens.CadetBlue, rect)
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        ' Decides whether the move takes place once the prompt about pending changes has been
        ' answered.
        Dim MostrarReg As Boolean = True

        If Reg <> 0 Then
            If Aplicar.Enabled Then
                ' Cancel keeps the current record. Yes moves only if the licence check, the access
                ' check and GravarEncArtigo all succeed. No throws away the changes by disabling
                ' Aplicar, then moves.
                Select Case MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, Funcoes.LoadString("F0020"))

                    Case MsgBoxResult.Cancel
                        MostrarReg = False

                    Case MsgBoxResult.Yes
                        ' In any other mode, Yes leaves MostrarReg True, so the move happens
                        ' without saving.
                        If Tag = "AbrirEncArtigo" Then
                            MostrarReg = False

                            If Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then

                                If GravarEncArtigo() Then
                                    Aplicar.Enabled = False
                                    MostrarReg = True
                                End If
                            End If
                        End If

                    Case MsgBoxResult.No
                        Aplicar.Enabled = False

                End Select
            End If

            If MostrarReg Then
                Reg = 0
                If Tag = "AbrirEncArtigo" Then
                    ' Reg is the index into LV1's items, so the list's selection follows the
                    ' form's current record before LerEncArtigo loads it.
                    With RegEncomenda.LV1.Items.Item(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                    End With
                    LerEncArtigo()
                End If

                ' Shows the position counting from 1. For example, Reg 0 of 5 items shows "1 / 5".
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If
        Else
            ' Already on the first record, so the button only beeps.
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as MoveFirst, but it jumps to the last index, TotalReg - 1, and beeps if already
    ''' there.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        Dim MostrarReg As Boolean = True

        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Select Case MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, Funcoes.LoadString("F0020"))

                    Case MsgBoxResult.Cancel
                        MostrarReg = False

                    Case MsgBoxResult.Yes
                        If Tag = "AbrirEncArtigo" Then
                            MostrarReg = False

                            If Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then

                                If GravarEncArtigo() Then
                                    Aplicar.Enabled = False
                                    MostrarReg = True
                                End If
                            End If
                        End If

                    Case MsgBoxResult.No
                        Aplicar.Enabled = False

                End Select
            End If

            If MostrarReg Then
                Reg = TotalReg - 1
                If Tag = "AbrirEncArtigo" Then
                    With RegEncomenda.LV1.Items.Item(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                    End With

                    LerEncArtigo()
                End If

                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If

        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as MoveFirst, but it steps one item forward. The guard against the last index
    ''' keeps Reg + 1 inside LV1's items.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        Dim MostrarReg As Boolean = True

        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Select Case MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, Funcoes.LoadString("F0020"))

                    Case MsgBoxResult.Cancel
                        MostrarReg = False

                    Case MsgBoxResult.Yes
                        If Tag = "AbrirEncArtigo" Then
                            MostrarReg = False

                            If Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then

                                If GravarEncArtigo() Then
                                    Aplicar.Enabled = False
                                    MostrarReg = True
                                End If
                            End If
                        End If

                    Case MsgBoxResult.No
                        Aplicar.Enabled = False

                End Select
            End If

            If MostrarReg Then
                Reg += 1
                If Tag = "AbrirEncArtigo" Then
                    With RegEncomenda.LV1.Items.Item(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                    End With

                    LerEncArtigo()
                End If

                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as MoveFirst, but it steps one item back. The guard against index 0 stops Reg from
    ''' going negative.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        Dim MostrarReg As Boolean = True

        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Select Case MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, Funcoes.LoadString("F0020"))

                    Case MsgBoxResult.Cancel
                        MostrarReg = False

                    Case MsgBoxResult.Yes
                        If Tag = "AbrirEncArtigo" Then
                            MostrarReg = False

                            If Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then

                                If GravarEncArtigo() Then
                                    Aplicar.Enabled = False
                                    MostrarReg = True
                                End If
                            End If
                        End If

                    Case MsgBoxResult.No
                        Aplicar.Enabled = False

                End Select
            End If

            If MostrarReg Then
                Reg -= 1
                If Tag = "AbrirEncArtigo" Then
                    With RegEncomenda.LV1.Items.Item(Reg)
                        .Selected = True : .Focused = True : .EnsureVisible()
                    End With

                    LerEncArtigo()
                End If

                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' After the selection, focus moves to the matching code box.
    ''' </summary>
    Private Sub Objecto_Click(sender As Object, e As EventArgs) Handles Objecto.Click
        SeleccionarObjecto()

        CodObjecto.Focus()
    End Sub

    Private Sub Observacoes_GotFocus(sender As Object, e As EventArgs) Handles Observacoes.GotFocus
        Observacoes.SelectAll()
    End Sub

    ''' <summary>
    ''' Any change to the notes marks the record as changed, unless it is locked.
    ''' </summary>
    Private Sub Observacoes_TextChanged(sender As Object, e As EventArgs) Handles Observacoes.TextChanged
        If Alterar And Not RegBloqueado And Not RegBloqueadoLogin Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' OK is disabled and the wait cursor shown during the save. DialogResult is set only when the
    ''' save succeeds, so a failed save or a failed check leaves the form open.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        OK.Focus() : OK.Enabled = False : Cursor = Cursors.WaitCursor

        If Tag = "AbrirEncArtigo" AndAlso Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then

            ' With no pending changes, an opened item closes without being saved again.
            If Aplicar.Enabled Then

                If GravarEncArtigo() Then
                    OK.Enabled = True : Cursor = Cursors.Default : DialogResult = DialogResult.OK
                End If
            Else
                OK.Enabled = True : Cursor = Cursors.Default : DialogResult = DialogResult.OK
            End If
        End If

        ' In add mode, success depends on IncluirEncArtigo rather than on Aplicar.
        If Tag = "IncluirEncArtigo" AndAlso Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funcoes.VerificarAcesso(Principal.Utilizador, "ENC001", True) Then

            If IncluirEncArtigo() Then
                OK.Enabled = True : Cursor = Cursors.Default : DialogResult = DialogResult.OK
            End If
        End If

        ' Runs on every path, so the button and cursor are always restored, even when nothing was
        ' saved.
        OK.Enabled = True : Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Both option buttons share this handler, so either change reruns VerificarImputacao and marks
    ''' the record as changed.
    ''' </summary>
    Private Sub OPAplDirecta_CheckedChanged(sender As Object, e As EventArgs) Handles OPAplDirecta.CheckedChanged, OPEntArmazem.CheckedChanged
        If Alterar Then
            VerificarImputacao()

            If Not RegBloqueado And Not RegBloqueadoLogin Then Aplicar.Enabled = True
        End If
    End Sub

    Private Sub OT_Click(sender As Object, e As EventArgs) Handles OT.Click
        SeleccionarOT()

        CodOT.Focus()
    End Sub

    ''' <summary>
    ''' A cleared quantity becomes 0 in both Tag and Text.
    ''' </summary>
    Private Sub QtdArtigo_LostFocus(sender As Object, e As EventArgs) Handles QtdArtigo.LostFocus
        If QtdArtigo.Text = "" Then
            QtdArtigo.Tag = 0
            QtdArtigo.Text = 0
        End If
    End Sub

    Private Sub QtdArtigo_TextChanged(sender As Object, e As EventArgs) Handles QtdArtigo.TextChanged
        If Alterar And QtdArtigo.Focused Then
            If Not RegBloqueado And Not RegBloqueadoLogin Then Aplicar.Enabled = True

            ' Text that is not numeric is stored as a quantity of 0.
            QtdArtigo.Tag = If(IsNumeric(QtdArtigo.Text), QtdArtigo.Text, 0)

            ' Totals are recomputed only once a supplier has been set in Fornecedor.Tag.
            If Fornecedor.Tag IsNot Nothing Then CalcularCustoTotal()
        End If
    End Sub

    Private Sub Rubrica_Click(sender As Object, e As EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()

        CodRubrica.Focus()
    End Sub

    Private Sub TXIVA_GotFocus(sender As Object, e As EventArgs) Handles TXIVA.GotFocus
        TXIVA.SelectAll()
    End Sub

    Private Sub TXIVA_LostFocus(sender As Object, e As EventArgs) Handles TXIVA.LostFocus
        If TXIVA.Text = "" Then
            ' An empty VAT box goes back to the default rate by selecting the list entry that
            ' matches Propriedades.TaxaIVA. The amounts are recomputed here because
            ' TXIVA_TextChanged recalculates only while the box has focus.
            TXIVA.SelectedIndex = TXIVA.FindStringExact(Propriedades.TaxaIVA.ToDecimal)
            CalcularCustoTotal()
        ElseIf IsNumeric(TXIVA.Text) Then
            ' A numeric rate is rewritten in the standard decimal format.
            TXIVA.Text = CDbl(TXIVA.Text).ToDecimal
        End If
    End Sub

    Private Sub TXIVA_TextChanged(sender As Object, e As EventArgs) Handles TXIVA.TextChanged
        If Alterar And TXIVA.Focused Then
            If Not RegBloqueado And Not RegBloqueadoLogin Then Aplicar.Enabled = True

            CalcularCustoTotal()
        End If
    End Sub

    ''' <summary>
    ''' Takes the position and count from LV1's current selection, so an item must be selected
    ''' before this is called. It then loads that item.
    ''' </summary>
    Public Sub AbrirEncArtigo()
        With RegEncomenda.LV1
            Reg = .SelectedItems.Item(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        End With

        LerEncArtigo()
    End Sub

    ''' <summary>
    ''' For each supplier row of type 'M' belonging to the current order and item, recomputes the
    ''' stored amounts from the form's quantity and the row's cost, discount and VAT. For example,
    ''' quantity 2, cost 50, discount 10 and VAT 23 give a subtotal of 100, a total of 90, VAT of
    ''' 20.7 and an overall total of 110.7.
    ''' </summary>
    Public Sub ActualizarConsultas()
        Dim SQLQuery As String = "SELECT CodForNcd, CstArtEnc, DesVlrEnc, CodTaxIva" &
                                 " FROM ReqEncItemConsul WHERE UltRqcEnc = " & CodIntEncomenda &
                                 " AND CodTipReg = 'M' AND ItmEncArt = " & CInt(Item.Text)

        ' The six parameters are reused for each row. Every field is set again before each update,
        ' so nothing carries over from the previous row.
        Dim ParamFields(0 To 5) As Functions.Param

        Using Registos As DataSet = Funcoes.BDSelect(SQLQuery)

            If Registos.Tables.Count <> 0 Then

                Try
                    ' The loop variable Reg hides the form's Reg field, so inside this loop Reg
                    ' means the data row.
                    For Each Reg As DataRow In Registos.Tables.Item(0).Rows
                        ' Rows with no supplier code are skipped, because the update's key needs
                        ' that code.
                        If Not Reg.IsNull("CodForNcd") AndAlso Reg.Item("CodForNcd") <> "" Then

                            'Subtotal Sem Iva
                            ParamFields(0).Campo = "SubVlrEnc" : ParamFields(0).Tipo = DbType.Double

                            With ParamFields(0)
                                .Valor = If(Not Reg.IsNull("CstArtEnc"), CDbl(QtdArtigo.Text) * CDbl(Reg.Item("CstArtEnc")), 0)
                            End With

                            'Total Sem Iva
                            ParamFields(1).Campo = "TotVlrEnc" : ParamFields(1).Tipo = DbType.Double

                            If Not Reg.IsNull("CstArtEnc") AndAlso Not Reg.IsNull("DesVlrEnc") Then
                                ParamFields(1).Valor = CDbl(QtdArtigo.Text) * CDbl(Reg.Item("CstArtEnc")) * (1 - (CDbl(Reg.Item("DesVlrEnc")) / 100))
                            ElseIf Not Reg.IsNull("CstArtEnc") Then
                                ParamFields(1).Valor = CDbl(QtdArtigo.Text) * CDbl(Reg.Item("CstArtEnc"))
                            Else
                                ParamFields(1).Valor = 0
                            End If

                            'IVA
                            ParamFields(2).Campo = "IvaVlrEnc" : ParamFields(2).Tipo = DbType.Double

                            If Not Reg.IsNull("CstArtEnc") AndAlso Not Reg.IsNull("DesVlrEnc") Then
                                ' A missing VAT rate counts as 0%, so the row gets no VAT.
                                ParamFields(2).Valor = CDbl(QtdArtigo.Text) * CDbl(Reg.Item("CstArtEnc")) * (1 - (CDbl(Reg.Item("DesVlrEnc")) / 100)) * (CDbl(If(Not Reg.IsNull("CodTaxIva"), Reg.Item("CodTaxIva"), 0)) / 100)
                            ElseIf Not Reg.IsNull("CstArtEnc") Then
                                ParamFields(2).Valor = CDbl(QtdArtigo.Text) * CDbl(Reg.Item("CstArtEnc")) * (CDbl(If(Not Reg.IsNull("CodTaxIva"), Reg.Item("CodTaxIva"), 0)) / 100)
                            Else
                                ParamFields(2).Valor = 0
                            End If

                            'Total
                            ParamFields(3).Campo = "VliVlrEnc" : ParamFields(3).Tipo = DbType.Double

                            If Not Reg.IsNull("CstArtEnc") AndAlso Not Reg.IsNull("DesVlrEnc") Then
                                ParamFields(3).Valor = CDbl(QtdArtigo.Text) * CDbl(Reg.Item("CstArtEnc")) * (1 - (CDbl(Reg.Item("DesVlrEnc")) / 100)) * (1 + (CDbl(If(Not Reg.IsNull("CodTaxIva"), Reg.Item("CodTaxIva"), 0)) / 100))
                            ElseIf Not Reg.IsNull("CstArtEnc") Then
                                ParamFields(3).Valor = CDbl(QtdArtigo.Text) * CDbl(Reg.Item("CstArtEnc")) * (1 + (CDbl(If(Not Reg.IsNull("CodTaxIva"), Reg.Item("CodTaxIva"), 0)) / 100))
                            Else
                                ParamFields(3).Valor = 0
                            End If

                            ParamFields(4).Campo = "CodUpdFun" : ParamFields(4).Tipo = DbType.String : ParamFields(4).Valor = Principal.Utilizador.CodFuncionario
                            ParamFields(5).Campo = "DatUpdFun" : ParamFields(5).Tipo = DbType.DateTime : ParamFields(5).Valor = Now

                            ' Each update targets a single row, identified by the order, the
                            ' supplier code (passed through FixString), type 'M' and the item
                            ' number.
                            Funcoes.BDActualizar("ReqEncItemConsul", ParamFields, "UltRqcEnc = " & CodIntEncomenda &
                                          " AND CodForNcd = '" & Funcoes.FixString(CStr(Reg.Item("CodForNcd"))) & "'" &
                                          " AND CodTipReg = 'M' AND ItmEncArt = " & CInt(Item.Text))
                        End If
                    Next
                Catch ex As Exception
                    ' Any failure stops the remaining rows from being updated and shows the
                    ' exception message in the Erro dialog.
                    Dim ErroF As New Erro With {.Produto = Principal.Produto}
                    ErroF.CodErro.Text = ex.Message
                    ErroF.ShowDialog()
                End Try
            End If

            Registos.Clear()
        End Using
    End Sub
End Class
