' Lets the user set profit margins on the labour, article and other-cost lines of an invoice, then
' save and print it. Each sale price is computed as cost × (1 + margin/100) and floored at zero.
' Each numeric box keeps its value in Tag and its formatted display in Text: handlers do
' arithmetic on Tag and rewrite Text through ToDecimal. Selecting a row in one of the three
' ListViews copies its cost, margin and price into the matching Reg boxes. During that copy the
' shared Alterar flag is False, so TextChanged handlers don't treat it as an edit. Editing enables
' the Aplicar buttons and disables Imprimir, applying enables Gravar, and a successful save
' enables Imprimir again.
Partial Public Class RegOTFactura
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies MargemTotal to every row of all three lists and to each group's summary boxes. Each
    ''' check after the first is gated on Validar, so only the first problem is reported and its box
    ''' gets focus. Nothing is changed unless all four checks pass.
    ''' </summary>
    Private Sub AplicarTotal_Click(sender As Object, e As System.EventArgs) Handles AplicarTotal.Click
        Dim Validar As Boolean = True
        If String.IsNullOrEmpty(MargemTotal.Text) Then
            MsgBox(Funções.LoadString("F2496"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Indique ou selecione uma Margem!
            MargemTotal.Focus()
            Validar = False
        End If
        If Validar And Not IsNumeric(MargemTotal.Text) Then
            MsgBox(Funções.LoadString("F2231"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) 'A Margem tem de ser um valor numérico!
            MargemTotal.Focus()
            Validar = False
        End If
        If Validar And String.IsNullOrEmpty(PrecoTotal.Text) Then
            MsgBox(Funções.LoadString("F3433"), MsgBoxStyle.Information, Funções.LoadString("F0020")) 'Indique ou selecione um Preço!
            PrecoTotal.Focus()
            Validar = False
        End If
        If Validar And Not IsNumeric(PrecoTotal.Text) Then
            MsgBox(Funções.LoadString("F2237"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) 'O Preço tem de ser um valor numérico!
            PrecoTotal.Focus()
            Validar = False
        End If

        If Validar Then
            ' Rows whose cost Tag isn't numeric are skipped and keep their old margin and price.
            ' Example: cost 200 with margin 15 gives 200 × 1.15 = 230. Margin -120 gives -40,
            ' which Math.Max turns into 0.
            For Each Item As ListViewItem In LVMaoObra.Items
                If IsNumeric(Item.SubItems(2).Tag) Then
                    Item.SubItems(3).Tag = MargemTotal.Tag
                    Item.SubItems(3).Text = MargemTotal.Text
                    Item.SubItems(4).Tag = Math.Max(0.0, CDbl(Item.SubItems(2).Tag) * (1 + CDbl(MargemTotal.Tag) / 100))
                    Item.SubItems(4).Text = Math.Max(0.0, CDbl(Item.SubItems(2).Tag) * (1 + CDbl(MargemTotal.Tag) / 100)).ToDecimal
                    ' The selected row is mirrored into the Reg editor so it doesn't show stale
                    ' values. AplicarMaoObraReg is switched off after the editor is filled,
                    ' because those values are already applied.
                    If Item.Selected Then
                        MargemMaoObraReg.Tag = Item.SubItems(3).Tag
                        MargemMaoObraReg.Text = Item.SubItems(3).Text
                        PrecoMaoObraReg.Tag = Item.SubItems(4).Tag
                        PrecoMaoObraReg.Text = Item.SubItems(4).Text
                        AplicarMaoObraReg.Enabled = False 'Desactivar ao Seleccionar
                    End If
                End If
            Next
            ' The group summary applies the same formula to the group's total cost held in
            ' CustoMaoObra.Tag.
            MargemMaoObra.Tag = MargemTotal.Tag
            MargemMaoObra.Text = MargemTotal.Text
            PrecoMaoObra.Tag = Math.Max(0.0, CDbl(CustoMaoObra.Tag) * (1 + CDbl(MargemTotal.Tag) / 100))
            PrecoMaoObra.Text = Math.Max(0.0, CDbl(CustoMaoObra.Tag) * (1 + CDbl(MargemTotal.Tag) / 100)).ToDecimal

            ' Article columns sit one further right than labour's: cost is in 3, margin in 4 and
            ' price in 5.
            For Each Item As ListViewItem In LVArtigos.Items
                If IsNumeric(Item.SubItems(3).Tag) Then
                    Item.SubItems(4).Tag = MargemTotal.Tag
                    Item.SubItems(4).Text = MargemTotal.Text
                    Item.SubItems(5).Tag = Math.Max(0.0, CDbl(Item.SubItems(3).Tag) * (1 + CDbl(MargemTotal.Tag) / 100))
                    Item.SubItems(5).Text = Math.Max(0.0, CDbl(Item.SubItems(3).Tag) * (1 + CDbl(MargemTotal.Tag) / 100)).ToDecimal
                    If Item.Selected Then
                        MargemArtigosReg.Tag = Item.SubItems(4).Tag
                        MargemArtigosReg.Text = Item.SubItems(4).Text
                        PrecoArtigosReg.Tag = Item.SubItems(5).Tag
                        PrecoArtigosReg.Text = Item.SubItems(5).Text
                        AplicarArtigosReg.Enabled = False 'Desactivar ao Seleccionar
                    End If
                End If
            Next
            MargemArtigos.Tag = MargemTotal.Tag
            MargemArtigos.Text = MargemTotal.Text
            PrecoArtigos.Tag = Math.Max(0.0, CDbl(CustoArtigos.Tag) * (1 + CDbl(MargemTotal.Tag) / 100))
            PrecoArtigos.Text = Math.Max(0.0, CDbl(CustoArtigos.Tag) * (1 + CDbl(MargemTotal.Tag) / 100)).ToDecimal

            ' Other costs have no extra leading column, so cost is in 1, margin in 2 and price in
            ' 3.
            For Each Item As ListViewItem In LVOutros.Items
                If IsNumeric(Item.SubItems(1).Tag) Then
                    Item.SubItems(2).Tag = MargemTotal.Tag
                    Item.SubItems(2).Text = MargemTotal.Text
                    Item.SubItems(3).Tag = Math.Max(0.0, CDbl(Item.SubItems(1).Tag) * (1 + CDbl(MargemTotal.Tag) / 100))
                    Item.SubItems(3).Text = Math.Max(0.0, CDbl(Item.SubItems(1).Tag) * (1 + CDbl(MargemTotal.Tag) / 100)).ToDecimal
                    If Item.Selected Then
                        MargemOutrosReg.Tag = Item.SubItems(2).Tag
                        MargemOutrosReg.Text = Item.SubItems(2).Text
                        PrecoOutrosReg.Tag = Item.SubItems(3).Tag
                        PrecoOutrosReg.Text = Item.SubItems(3).Text
                        AplicarOutrosReg.Enabled = False 'Desactivar ao Seleccionar
                    End If
                End If
            Next
            MargemOutros.Tag = MargemTotal.Tag
            MargemOutros.Text = MargemTotal.Text
            PrecoOutros.Tag = Math.Max(0.0, CDbl(CustoOutros.Tag) * (1 + CDbl(MargemTotal.Tag) / 100))
            PrecoOutros.Text = Math.Max(0.0, CDbl(CustoOutros.Tag) * (1 + CDbl(MargemTotal.Tag) / 100)).ToDecimal

            ' These switches come last because the Text assignments above can raise TextChanged
            ' handlers that enable Aplicar buttons while Alterar is True. Imprimir is turned back
            ' on only by a successful Gravar_Click.
            AplicarMaoObra.Enabled = False 'Desactivar ao Clicar
            AplicarArtigos.Enabled = False 'Desactivar ao Clicar
            AplicarOutros.Enabled = False 'Desactivar ao Clicar
            AplicarTotal.Enabled = False 'Desactivar ao Clicar
            Gravar.Enabled = True 'Activar ao Alterar ou Aplicar
            Imprimir.Enabled = False 'Desactivar ao Alterar ou Aplicar
        End If
    End Sub

    ''' <summary>
    ''' Draws a one-pixel CadetBlue border around each listed control. Width and height are reduced
    ''' by one because DrawRectangle puts the right and bottom edges at x+width and y+height, which
    ''' lie outside the visible area. sender is used late-bound, so every control wired here must
    ''' expose width and height.
    ''' </summary>
    Private Sub CustoArtigos_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles CustoArtigos.Paint, Panel1.Paint, Panel2.Paint,
        CustoArtigosReg.Paint, CustoMaoObra.Paint, CustoMaoObraReg.Paint, CustoOutros.Paint, CustoOutrosReg.Paint, CustoTotal.Paint
        'Martelar o Controlo
        Dim rectangle As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, rectangle)
    End Sub

    Private Sub DescMaoObra_GotFocus(sender As Object, e As System.EventArgs) Handles DescArtigos.GotFocus, DescOutros.GotFocus, DescMaoObra.GotFocus
        ' Selecting all text on focus lets a typed value replace the old one.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub DescMaoObra_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DescArtigos.KeyPress, DescOutros.KeyPress, DescMaoObra.KeyPress
        ' Whatever ValidarNumero returns replaces the typed character, so it decides which keys
        ' reach the discount box.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Numeric discount text is reformatted through ToDecimal. Other text is left as typed and,
    ''' unlike the margin boxes, no Tag is stored.
    ''' </summary>
    Private Sub DescMaoObra_LostFocus(sender As Object, e As System.EventArgs) Handles DescArtigos.LostFocus, DescOutros.LostFocus, DescMaoObra.LostFocus
        With CType(sender, TextBox)
            If IsNumeric(.Text) Then
                .Text = CDbl(.Text).ToDecimal
            End If
        End With
    End Sub

    ''' <summary>
    ''' Discounts have no Aplicar step, so an edit enables Gravar directly. Changes made while
    ''' Alterar is False are ignored.
    ''' </summary>
    Private Sub DescMaoObra_TextChanged(sender As Object, e As System.EventArgs) Handles DescArtigos.TextChanged, DescOutros.TextChanged, DescMaoObra.TextChanged
        If Alterar Then
            Gravar.Enabled = True 'Activar ao Alterar
            Imprimir.Enabled = False 'Desactivar ao Alterar
        End If
    End Sub

    Private Sub Fechar_Click(sender As Object, e As System.EventArgs) Handles Fechar.Click
        ' Setting DialogResult closes a form shown with ShowDialog and reports OK to the caller,
        ' whether or not anything was saved.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Gravar_Click(sender As Object, e As System.EventArgs) Handles Gravar.Click
        ' Nothing is saved when VerificarAcesso returns False for Principal.Utilizador and the
        ' code MAN016.
        If Not Funções.VerificarAcesso(Principal.Utilizador, "MAN016", True) Then Exit Sub 'Acesso Condicionado!
        Cursor = Cursors.WaitCursor
        ' Gravar stays disabled while GravarFactura runs. A True result enables Imprimir and
        ' leaves Gravar off until the next edit, while False gives Gravar back for a retry.
        Gravar.Enabled = False
        If GravarFactura() Then
            Imprimir.Enabled = True 'Activar ao Gravar
        Else
            Gravar.Enabled = True 'Activar se houve Erro
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub Imprimir_Click(sender As Object, e As System.EventArgs) Handles Imprimir.Click
        With New Imprimir()
            .Tag = "OTFactura"
            ' The condition begins with AND, so it is joined to a selection held by the Imprimir
            ' form. CodOT passes through FixString before being placed between quotes.
            .Condição = "AND {Calibra.CodOrdClb} = '" & Funções.FixString(CodOT) & "'"
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Sorts articles by the clicked column using CSArtigos, which is assigned as the
    ''' ListViewItemSorter. Columns 0–1 compare as text and 2–5 as numbers. A column outside these
    ''' cases keeps the previous Numeric setting.
    ''' </summary>
    Private Sub LVArtigos_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles LVArtigos.ColumnClick
        CSArtigos.Data = False
        Select Case e.Column
            Case 0 'Código
                CSArtigos.Numeric = False
            Case 1 'Descrição
                CSArtigos.Numeric = False
            Case 2 'Qtd.
                CSArtigos.Numeric = True
            Case 3 'Custo Reg.
                CSArtigos.Numeric = True
            Case 4 'Margem Reg.
                CSArtigos.Numeric = True
            Case 5 'Preço Reg.
                CSArtigos.Numeric = True
        End Select
        ' Clicking the current sort column flips the order, and a new column starts ascending.
        ' Example: clicking Qtd. twice sorts ascending and then descending.
        If e.Column = CSArtigos.SortColumn Then
            If CSArtigos.Order = Windows.Forms.SortOrder.Ascending Then
                CSArtigos.Order = Windows.Forms.SortOrder.Descending
            Else
                CSArtigos.Order = Windows.Forms.SortOrder.Ascending
            End If
        Else
            CSArtigos.SortColumn = e.Column
            CSArtigos.Order = Windows.Forms.SortOrder.Ascending
        End If
        LVArtigos.ListViewItemSorter = CSArtigos
        LVArtigos.Sort()
    End Sub

    ''' <summary>
    ''' Loads the selected article's cost, margin and price (columns 3, 4 and 5) into the Reg boxes.
    ''' Alterar is False during the copy so MargemArtigosReg_TextChanged doesn't enable
    ''' AplicarArtigosReg. The event also fires while a selection is being cleared, and then every
    ''' value becomes 0.
    ''' </summary>
    Private Sub LVArtigos_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles LVArtigos.SelectedIndexChanged
        Alterar = False 'Desactivar ao Modificar
        CustoArtigosReg.Tag = If(LVArtigos.SelectedItems.Count <> 0, LVArtigos.SelectedItems(0).SubItems(3).Tag, 0)
        CustoArtigosReg.Text = If(LVArtigos.SelectedItems.Count <> 0, LVArtigos.SelectedItems(0).SubItems(3).Text, 0.ToDecimal)
        MargemArtigosReg.Tag = If(LVArtigos.SelectedItems.Count <> 0, LVArtigos.SelectedItems(0).SubItems(4).Tag, 0)
        MargemArtigosReg.Text = If(LVArtigos.SelectedItems.Count <> 0, LVArtigos.SelectedItems(0).SubItems(4).Text, 0.ToDecimal)
        PrecoArtigosReg.Tag = If(LVArtigos.SelectedItems.Count <> 0, LVArtigos.SelectedItems(0).SubItems(5).Tag, 0)
        PrecoArtigosReg.Text = If(LVArtigos.SelectedItems.Count <> 0, LVArtigos.SelectedItems(0).SubItems(5).Text, 0.ToDecimal)

        AplicarArtigosReg.Enabled = False 'Desactivar ao Seleccionar
        Alterar = True 'Activar ao Modificar
    End Sub

    ''' <summary>
    ''' Same sorting scheme as the article list: Descrição sorts as text, and Hora and the three
    ''' money columns sort as numbers.
    ''' </summary>
    Private Sub LVMaoObra_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles LVMaoObra.ColumnClick
        CSMaoObra.Data = False
        Select Case e.Column
            Case 0 'Descrição
                CSMaoObra.Numeric = False
            Case 1 'Hora
                CSMaoObra.Numeric = True
            Case 2 'Custo Reg.
                CSMaoObra.Numeric = True
            Case 3 'Margem Reg.
                CSMaoObra.Numeric = True
            Case 4 'Preço Reg.
                CSMaoObra.Numeric = True
        End Select
        If e.Column = CSMaoObra.SortColumn Then
            If CSMaoObra.Order = Windows.Forms.SortOrder.Ascending Then
                CSMaoObra.Order = Windows.Forms.SortOrder.Descending
            Else
                CSMaoObra.Order = Windows.Forms.SortOrder.Ascending
            End If
        Else
            CSMaoObra.SortColumn = e.Column
            CSMaoObra.Order = Windows.Forms.SortOrder.Ascending
        End If
        LVMaoObra.ListViewItemSorter = CSMaoObra
        LVMaoObra.Sort()
    End Sub

    ''' <summary>
    ''' Labour rows keep cost, margin and price in columns 2, 3 and 4. With nothing selected the
    ''' boxes fall back to 0.
    ''' </summary>
    Private Sub LVMaoObra_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles LVMaoObra.SelectedIndexChanged
        Alterar = False 'Desactivar ao Modificar
        CustoMaoObraReg.Tag = If(LVMaoObra.SelectedItems.Count <> 0, LVMaoObra.SelectedItems(0).SubItems(2).Tag, 0)
        CustoMaoObraReg.Text = If(LVMaoObra.SelectedItems.Count <> 0, LVMaoObra.SelectedItems(0).SubItems(2).Text, 0.ToDecimal)
        MargemMaoObraReg.Tag = If(LVMaoObra.SelectedItems.Count <> 0, LVMaoObra.SelectedItems(0).SubItems(3).Tag, 0)
        MargemMaoObraReg.Text = If(LVMaoObra.SelectedItems.Count <> 0, LVMaoObra.SelectedItems(0).SubItems(3).Text, 0.ToDecimal)
        PrecoMaoObraReg.Tag = If(LVMaoObra.SelectedItems.Count <> 0, LVMaoObra.SelectedItems(0).SubItems(4).Tag, 0)
        PrecoMaoObraReg.Text = If(LVMaoObra.SelectedItems.Count <> 0, LVMaoObra.SelectedItems(0).SubItems(4).Text, 0.ToDecimal)
        AplicarMaoObraReg.Enabled = False 'Desactivar ao Seleccionar
        Alterar = True 'Activar ao Modificar
    End Sub

    ''' <summary>
    ''' Only Descrição sorts as text; the other three columns are numeric.
    ''' </summary>
    Private Sub LVOutros_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles LVOutros.ColumnClick
        CSOutros.Data = False
        Select Case e.Column
            Case 0 'Descrição
                CSOutros.Numeric = False
            Case 1 'Custo Reg.
                CSOutros.Numeric = True
            Case 2 'Margem Reg.
                CSOutros.Numeric = True
            Case 3 'Preço Reg.
                CSOutros.Numeric = True
        End Select
        If e.Column = CSOutros.SortColumn Then
            If CSOutros.Order = Windows.Forms.SortOrder.Ascending Then
                CSOutros.Order = Windows.Forms.SortOrder.Descending
            Else
                CSOutros.Order = Windows.Forms.SortOrder.Ascending
            End If
        Else
            CSOutros.SortColumn = e.Column
            CSOutros.Order = Windows.Forms.SortOrder.Ascending
        End If
        LVOutros.ListViewItemSorter = CSOutros
        LVOutros.Sort()
    End Sub

    ''' <summary>
    ''' Other-cost rows use columns 1, 2 and 3. The Alterar toggle keeps the copy from counting as
    ''' an edit, as in the other two lists.
    ''' </summary>
    Private Sub LVOutros_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles LVOutros.SelectedIndexChanged
        Alterar = False 'Desactivar ao Modificar
        CustoOutrosReg.Tag = If(LVOutros.SelectedItems.Count <> 0, LVOutros.SelectedItems(0).SubItems(1).Tag, 0)
        CustoOutrosReg.Text = If(LVOutros.SelectedItems.Count <> 0, LVOutros.SelectedItems(0).SubItems(1).Text, 0.ToDecimal)
        MargemOutrosReg.Tag = If(LVOutros.SelectedItems.Count <> 0, LVOutros.SelectedItems(0).SubItems(2).Tag, 0)
        MargemOutrosReg.Text = If(LVOutros.SelectedItems.Count <> 0, LVOutros.SelectedItems(0).SubItems(2).Text, 0.ToDecimal)
        PrecoOutrosReg.Tag = If(LVOutros.SelectedItems.Count <> 0, LVOutros.SelectedItems(0).SubItems(3).Tag, 0)
        PrecoOutrosReg.Text = If(LVOutros.SelectedItems.Count <> 0, LVOutros.SelectedItems(0).SubItems(3).Text, 0.ToDecimal)
        AplicarOutrosReg.Enabled = False 'Desactivar ao Seleccionar
        Alterar = True 'Activar ao Modificar
    End Sub

    ''' <summary>
    ''' Shared by all seven margin boxes, including MargemTotal.
    ''' </summary>
    Private Sub MargemArtigos_GotFocus(sender As Object, e As System.EventArgs) Handles MargemArtigos.GotFocus, MargemArtigosReg.GotFocus, MargemMaoObra.GotFocus, MargemMaoObraReg.GotFocus, MargemOutros.GotFocus, MargemOutrosReg.GotFocus, MargemTotal.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub MargemArtigos_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles MargemArtigos.KeyPress, MargemArtigosReg.KeyPress, MargemMaoObra.KeyPress, MargemMaoObraReg.KeyPress, MargemOutros.KeyPress, MargemOutrosReg.KeyPress, MargemTotal.KeyPress
        ' Margin boxes use ValidarNumeroNegativo instead of the ValidarNumero used by the discount
        ' boxes. The price calculations floor any negative result at zero.
        e.KeyChar = Funções.ValidarNumeroNegativo(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Stores the typed margin in Tag and recomputes PrecoArtigos from CustoArtigos.Tag. An empty
    ''' box counts as 0, so the price equals the cost. Non-numeric text stores an empty string,
    ''' which fails IsNumeric, so the price and the typed text are left untouched. Example: cost 80
    ''' with margin 25 gives 80 × 1.25 = 100.
    ''' </summary>
    Private Sub MargemArtigos_LostFocus(sender As Object, e As System.EventArgs) Handles MargemArtigos.LostFocus
        If String.IsNullOrEmpty(MargemArtigos.Text) Then
            MargemArtigos.Tag = 0
        Else
            If IsNumeric(MargemArtigos.Text) Then
                MargemArtigos.Tag = CDbl(MargemArtigos.Text)
            Else
                MargemArtigos.Tag = ""
            End If
        End If
        If IsNumeric(CustoArtigos.Tag) And IsNumeric(MargemArtigos.Tag) Then
            PrecoArtigos.Tag = CDbl(CustoArtigos.Tag) * (1 + CDbl(MargemArtigos.Tag) / 100)
            ' A margin below -100 makes the factor negative, so the price is floored at 0 instead.
            ' Example: -150 on a cost of 80 gives -40, stored as 0.
            If IsNumeric(PrecoArtigos.Tag) AndAlso CDbl(PrecoArtigos.Tag) < 0 Then
                PrecoArtigos.Tag = 0
            End If
        End If
        ' When the formatting changes the text, rewriting Text raises MargemArtigos_TextChanged,
        ' which enables AplicarArtigos again while Alterar is True.
        If IsNumeric(MargemArtigos.Tag) Then
            MargemArtigos.Text = CDbl(MargemArtigos.Tag).ToDecimal
        End If
        If IsNumeric(PrecoArtigos.Tag) Then
            PrecoArtigos.Text = CDbl(PrecoArtigos.Tag).ToDecimal
        End If
    End Sub

    ''' <summary>
    ''' Only the Aplicar button and Imprimir change here. Gravar is enabled by the apply step, as in
    ''' AplicarTotal_Click.
    ''' </summary>
    Private Sub MargemArtigos_TextChanged(sender As Object, e As System.EventArgs) Handles MargemArtigos.TextChanged
        If Alterar Then
            AplicarArtigos.Enabled = True 'Activar ao Alterar
            Imprimir.Enabled = False 'Desactivar ao Alterar
        End If
    End Sub

    ''' <summary>
    ''' Same conversion as MargemArtigos_LostFocus, but for the selected row's editor and based on
    ''' CustoArtigosReg.Tag. The row in LVArtigos itself is not updated here.
    ''' </summary>
    Private Sub MargemArtigosReg_LostFocus(sender As Object, e As System.EventArgs) Handles MargemArtigosReg.LostFocus
        If String.IsNullOrEmpty(MargemArtigosReg.Text) Then
            MargemArtigosReg.Tag = 0
        Else
            If IsNumeric(MargemArtigosReg.Text) Then
                MargemArtigosReg.Tag = CDbl(MargemArtigosReg.Text)
            Else
                MargemArtigosReg.Tag = ""
            End If
        End If
        If IsNumeric(CustoArtigosReg.Tag) And IsNumeric(MargemArtigosReg.Tag) Then
            PrecoArtigosReg.Tag = CDbl(CustoArtigosReg.Tag) * (1 + CDbl(MargemArtigosReg.Tag) / 100)
            If IsNumeric(PrecoArtigosReg.Tag) AndAlso CDbl(PrecoArtigosReg.Tag) < 0 Then
                PrecoArtigosReg.Tag = 0
            End If
        End If
        If IsNumeric(MargemArtigosReg.Tag) Then
            MargemArtigosReg.Text = CDbl(MargemArtigosReg.Tag).ToDecimal
        End If
        If IsNumeric(PrecoArtigosReg.Tag) Then
            PrecoArtigosReg.Text = CDbl(PrecoArtigosReg.Tag).ToDecimal
        End If
    End Sub

    ''' <summary>
    ''' Marks the row editor as changed. LVArtigos_SelectedIndexChanged and AplicarTotal_Click
    ''' disable AplicarArtigosReg again.
    ''' </summary>
    Private Sub MargemArtigosReg_TextChanged(sender As Object, e As System.EventArgs) Handles MargemArtigosReg.TextChanged
        If Alterar Then
            AplicarArtigosReg.Enabled = True 'Activar ao Alterar
            Imprimir.Enabled = False 'Desactivar ao Alterar
        End If
    End Sub

    ''' <summary>
    ''' Labour version of the margin handler. Empty means 0, non-numeric text stores an empty string
    ''' and skips the price, and a negative price becomes 0. Example: cost 120 with margin 10 gives
    ''' 132.
    ''' </summary>
    Private Sub MargemMaoObra_LostFocus(sender As Object, e As System.EventArgs) Handles MargemMaoObra.LostFocus
        If String.IsNullOrEmpty(MargemMaoObra.Text) Then
            MargemMaoObra.Tag = 0
        Else
            If IsNumeric(MargemMaoObra.Text) Then
                MargemMaoObra.Tag = CDbl(MargemMaoObra.Text)
            Else
                MargemMaoObra.Tag = ""
            End If
        End If
        If IsNumeric(CustoMaoObra.Tag) And IsNumeric(MargemMaoObra.Tag) Then
            PrecoMaoObra.Tag = CDbl(CustoMaoObra.Tag) * (1 + CDbl(MargemMaoObra.Tag) / 100)
            If IsNumeric(PrecoMaoObra.Tag) AndAlso CDbl(PrecoMaoObra.Tag) < 0 Then
                PrecoMaoObra.Tag = 0
            End If
        End If
        If IsNumeric(MargemMaoObra.Tag) Then
            MargemMaoObra.Text = CDbl(MargemMaoObra.Tag).ToDecimal
        End If
        If IsNumeric(PrecoMaoObra.Tag) Then
            PrecoMaoObra.Text = CDbl(PrecoMaoObra.Tag).ToDecimal
        End If
    End Sub

    ''' <summary>
    ''' As in the article handler, an edit while Alterar is True enables AplicarMaoObra and turns
    ''' printing off.
    ''' </summary>
    Private Sub MargemMaoObra_TextChanged(sender As Object, e As System.EventArgs) Handles MargemMaoObra.TextChanged
        If Alterar Then
            AplicarMaoObra.Enabled = True 'Activar ao Alterar
            Imprimir.Enabled = False 'Desactivar ao Alterar
        End If
    End Sub
End Class
