' Picks suppliers, lots, objects, operators and rubrics for the form by opening selection dialogs,
' most of them preset from the current code kept in the matching control's Tag. On OK, each writes
' the chosen code back into that Tag and calls the matching Carregar loader to refill the fields.
' The two cost pickers instead open a new currency converter for each call. They take a numeric
' result into one cost field and derive the other cost, enabling Aplicar while the cost document
' is not archived.
Partial Public Class RegAbast
    Inherits System.Windows.Forms.Form

    Sub SeleccionarFornecedor()
        With SelFornecedor
            .MultiFornecedor = False
            .Parametrização = False
            ' Preselect the current supplier only when a code is already held.
            If CodFornecedor.Tag <> "" Then .Item = CodFornecedor.Tag
            If .ShowDialog() = DialogResult.OK Then
                ' Reload only when the choice differs from the supplier already loaded, so picking
                ' the same one leaves the fields untouched.
                If RegFornecedor.CodFornecedor <> .LVParam.SelectedItems(0).Text Then
                    CodFornecedor.Tag = .LVParam.SelectedItems(0).Text
                    CarregarFornecedor()
                End If
            End If
        End With
    End Sub

    Sub SeleccionarLote()
        With SelLotes
            ' The current warehouse and article codes are handed to the lot dialog before it is
            ' shown.
            .CodArmazem = CodArmazem.Tag
            .CodArtigo = CodArtigo.Tag
            If CodLote.Tag <> "" Then
                .Item = CodLote.Tag
            End If
            .Parametrização = False
            If .ShowDialog() = DialogResult.OK Then
                CodLote.Tag = .LVParam.SelectedItems(0).Text
                CarregarLote()
            End If
        End With
    End Sub

    Sub SeleccionarMoedaCustoTotal()
        Dim RegMoedas As New ConversorMoeda
        With RegMoedas
            ' Places the converter a quarter of its width left of the total box's screen position
            ' and 20 pixels below its top edge.
            .Location = New Point(CustoTotal.PointToScreen(Point.Empty).X - RegMoedas.Width / 4, CustoTotal.PointToScreen(Point.Empty).Y + 20)
            .CodMoeda.CodMoeda = RegMoeda.CodMoeda
            .CodMoeda.Valor = RegMoeda.Valor
            .Valor = CustoTotal.Text
            .RegBloqueado = False
            If .ShowDialog() = DialogResult.OK Then
                ' A non-numeric converter result is ignored: neither cost nor Aplicar changes.
                If IsNumeric(.ValorFinal.Text) = True Then
                    CustoTotal.Tag = .ValorFinal.Text
                    CustoTotal.Text = .ValorFinal.Text
                    ' Derives unit cost from total, net of tax, per unit: 123 total at 23% tax for
                    ' quantity 10 gives 123 / (1.23 * 10) = 10. If quantity or tax rate is not
                    ' numeric, or quantity is 0, unit cost becomes 0.
                    CustoUnitario.Tag = If(IsNumeric(Quantidade.Tag) AndAlso CDbl(Quantidade.Tag) <> 0 AndAlso IsNumeric(TXIVA.Text), CDbl(CustoTotal.Tag) / ((1 + (TXIVA.Text / 100)) * CDbl(Quantidade.Tag)), 0)
                    ' Shown with three decimals, so the example's 10 displays as 10.000 in the
                    ' current culture's separators.
                    CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")
                    If DocCustoArquivado = False Then Aplicar.Enabled = True
                End If
            End If
        End With
        ' Disposed after the With block whether or not OK was pressed.
        RegMoedas.Dispose()
        CustoTotal.Focus()
    End Sub

    Sub SeleccionarMoedaCustoUnitario()
        Dim RegMoedas As New ConversorMoeda
        With RegMoedas
            .Location = New Point(CustoUnitario.PointToScreen(Point.Empty).X - RegMoedas.Width / 4, CustoUnitario.PointToScreen(Point.Empty).Y + 20)
            .CodMoeda.CodMoeda = RegMoeda.CodMoeda
            .CodMoeda.Valor = RegMoeda.Valor
            .Valor = CustoUnitario.Text
            .RegBloqueado = False
            If .ShowDialog() = DialogResult.OK Then
                If IsNumeric(.ValorFinal.Text) = True Then
                    CustoUnitario.Tag = .ValorFinal.Text
                    CustoUnitario.Text = .ValorFinal.Text
                    ' The opposite direction: CalcularCustoTotal rebuilds the total from the new
                    ' unit cost.
                    CalcularCustoTotal()
                    If DocCustoArquivado = False Then Aplicar.Enabled = True
                End If
            End If
        End With
        RegMoedas.Dispose()
        CustoUnitario.Focus()
    End Sub

    Sub SeleccionarObjecto()
        With SelObjectos
            .MultiObjectos = False
            If .ShowDialog() = DialogResult.OK Then
                ' Single selection is set above, so the first selected item's text is the chosen
                ' code.
                CodObjecto.Tag = .LVParam.SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With
    End Sub

    Sub SeleccionarOperador()
        With SelFuncionarios
            .MultiFuncionarios = False
            If .ShowDialog() = DialogResult.OK Then
                CodOperador.Tag = .LVParam.SelectedItems(0).Text
                CarregarFuncionario()
            End If
        End With
    End Sub

    Sub SeleccionarRubrica()
        With SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = True
            If CodRubrica.Tag <> "" Then .Nível1 = CodRubrica.Tag
            If .ShowDialog() = DialogResult.OK Then
                ' The code comes from the selected tree node's Tag, not from a list item's text as
                ' in the other pickers.
                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()
            End If
        End With
    End Sub

End Class
