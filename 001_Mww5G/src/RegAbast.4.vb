' Event handlers for a form that edits cost records, working in one of two modes chosen by the
' form's Tag. "AbrirRegisto" works through RegAbastecimento.ListView and LerRegisto, and
' "AbrirSaidaArmazem" works through MovArmazem.ListView and LerSaidaArmazem. Each code text box
' keeps its confirmed code in Tag: TextChanged blanks a stale Tag, F4 opens a picker, and
' LostFocus settles Tag and loads the matching record. The cost boxes keep the raw number in Tag
' and show a formatted copy in Text, and each one is recalculated from the other. While Alterar is
' set, edits enable Aplicar unless DocCustoArquivado. The navigation buttons ask about unsaved
' changes, check access and then load the target row.
Imports TorneLin
Imports System.Drawing.Printing

Imports MDLotes.RegLote
Imports MDPDCArtigos.RegPdcArtigo
Imports MPPedidosCliente.RegPedCli
Imports MPMovimentos.RegMovimento
Imports MFLics.Licença
Imports ClassMovimento
Imports MDPrecos.MotorPrecos
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Imports PluginAcessos.RegAcessos
Imports ClassLocalStorage

Partial Public Class RegAbast
    Inherits System.Windows.Forms.Form

#Region "Campos da Base de Dados"
#End Region

#Region "Procedimentos Privados"


    ''' <summary>
    ''' Shared by every code box. It marks the record as changed and drops a Tag that no longer
    ''' matches what the box shows.
    ''' </summary>
    Private Sub CodArmazem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.TextChanged, CodArmazem.TextChanged, _
                                                                                                      CodFornecedor.TextChanged, CodObjecto.TextChanged, CodCenCusto.TextChanged, _
                                                                                                      CodDocCusto.TextChanged, CodLote.TextChanged, CodOperador.TextChanged, CodRubrica.TextChanged

        ' Alterar gates all of this, so text written while Alterar is False neither enables
        ' Aplicar nor touches Tag.
        If Alterar Then

            ' An archived cost document stays read-only, so Aplicar is never enabled for it here.
            If DocCustoArquivado = False Then
                Aplicar.Enabled = True
            End If

            Dim Ctrl As TextBox = CType(sender, TextBox)
            ' Tag survives only while the text still begins with it, as when a description follows
            ' the code. For example, Tag "A1" is kept for "A1 Name" but blanked for "B2", so later
            ' code reading Tag does not see a code the box no longer shows.
            If Ctrl.Tag IsNot Nothing Then
                If Ctrl.Text.StartsWith(CStr(Ctrl.Tag)) = False Then Ctrl.Tag = ""
            End If
        End If

    End Sub
    ''' <summary>
    ''' F4 opens a picker, and the option button decides whether the item comes from the plain item
    ''' list or from a warehouse's stock.
    ''' </summary>
    Private Sub CodArtigo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyDown

        If e.KeyCode = Keys.F4 Then
            If OPAplDirecta.Checked Then
                SeleccionarArtigo()
            ElseIf OPSaidaArmazem.Checked Then
                SeleccionarArtigoArmazem()
            End If
        End If

    End Sub
    Private Sub CodArtigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodArtigo.KeyPress
        ' A typed dot blanks Tag, and LostFocus later stores the full text as the new code.
        If e.KeyChar = "." Then CodArtigo.Tag = ""
    End Sub
    ''' <summary>
    ''' Appends the level separator automatically once the caret reaches the end of a class, family
    ''' or subfamily segment, so the user can type the digits without the dots.
    ''' </summary>
    Private Sub CodArtigo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyUp

        ' Backspace, Left and Right are excluded so that deleting a dot, or moving the caret onto
        ' a boundary, does not insert the dot again.
        If Propriedades.PontosAutoCodArtigo AndAlso e.KeyCode <> Keys.Back And
            e.KeyCode <> Keys.Left And
            e.KeyCode <> Keys.Right Then

            ' Fires only when the caret sits at the end of the text at a segment boundary. For
            ' example, with NClasse = 2, typing "AB" leaves the caret at 2 with length 2, and the
            ' text becomes "AB.".
            If CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart Then

                CodArtigo.Text = CodArtigo.Text + "."
                ' Setting Text moves the caret back to the start, so it is put back at the end to
                ' let typing continue after the dot.
                CodArtigo.SelectionStart = CodArtigo.Text.Length

            ElseIf CodArtigo.SelectionStart = NFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then

                CodArtigo.Text = CodArtigo.Text + "."
                CodArtigo.SelectionStart = CodArtigo.Text.Length

            ElseIf CodArtigo.SelectionStart = NSubFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then

                CodArtigo.Text = CodArtigo.Text + "."
                CodArtigo.SelectionStart = CodArtigo.Text.Length

            End If

        End If

    End Sub
    ''' <summary>
    ''' The Tag is cleared when the box is empty. It is kept when the text equals it or starts with it
    ''' and a space, and otherwise replaced by the full text. The load then runs either as a direct application or as
    ''' a warehouse issue, depending on the option button.
    ''' </summary>
    Private Sub CodArtigo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigo.LostFocus
        If CodArtigo.Text = "" Then
            CodArtigo.Tag = ""
        ElseIf CodArtigo.Tag <> "" Then
            If Not (CodArtigo.Text = CodArtigo.Tag OrElse CodArtigo.Text.StartsWith(CodArtigo.Tag & " ")) Then CodArtigo.Tag = CodArtigo.Text
        Else
            CodArtigo.Tag = CodArtigo.Text
        End If

        If OPAplDirecta.Checked Then
            CarregarArtigo()
        ElseIf OPSaidaArmazem.Checked Then
            CarregarArtigoArmazem()
        End If

    End Sub
    ''' <summary>
    ''' F4 opens either the cost-centre picker or the client picker, depending on which one
    ''' CenCusto.Tag currently names.
    ''' </summary>
    Private Sub CodCenCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown

        If e.KeyCode = Keys.F4 Then
            If CenCusto.Tag = "CenCusto" Then
                SeleccionarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                SeleccionarCliente()
            End If
        End If

    End Sub
    Private Sub CodCenCusto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodCenCusto.KeyPress
        ' Only cost-centre codes are dotted, so the dot rule applies only in that mode.
        If CenCusto.Tag = "CenCusto" Then
            If e.KeyChar = "." Then CodCenCusto.Tag = ""
        End If
    End Sub
    ''' <summary>
    ''' Applies the same Tag rule as the other code boxes, then loads a cost centre or a client to
    ''' match CenCusto.Tag. Any other Tag value loads nothing.
    ''' </summary>
    Private Sub CodCenCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCenCusto.LostFocus

        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
        ElseIf CodCenCusto.Tag <> "" Then
            If Not (CodCenCusto.Text = CodCenCusto.Tag OrElse CodCenCusto.Text.StartsWith(CodCenCusto.Tag & " ")) Then CodCenCusto.Tag = CodCenCusto.Text
        Else
            CodCenCusto.Tag = CodCenCusto.Text
        End If

        If CenCusto.Tag = "CenCusto" Then
            CarregarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            CarregarCliente()
        End If

    End Sub
    Private Sub CodDocCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodDocCusto.KeyDown

        If e.KeyCode = Keys.F4 Then
            SeleccionarDocumentoCusto()
        End If

    End Sub
    ''' <summary>
    ''' Settles Tag by the shared rule and then loads the document type from it.
    ''' </summary>
    Private Sub CodDocCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodDocCusto.LostFocus

        If CodDocCusto.Text = "" Then
            CodDocCusto.Tag = ""
        ElseIf CodDocCusto.Tag <> "" Then
            If Not (CodDocCusto.Text = CodDocCusto.Tag OrElse CodDocCusto.Text.StartsWith(CodDocCusto.Tag & " ")) Then CodDocCusto.Tag = CodDocCusto.Text
        Else
            CodDocCusto.Tag = CodDocCusto.Text
        End If

        ' This runs on every focus loss, even when the code did not change.
        CarregarTipoDocumento()

    End Sub
    Private Sub CodFornecedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown

        If e.KeyCode = Keys.F4 Then
            SeleccionarFornecedor()
        End If

    End Sub
    ''' <summary>
    ''' Settles the supplier code in Tag and then loads the supplier.
    ''' </summary>
    Private Sub CodFornecedor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedor.LostFocus

        If CodFornecedor.Text = "" Then
            CodFornecedor.Tag = ""
        ElseIf CodFornecedor.Tag <> "" Then
            If Not (CodFornecedor.Text = CodFornecedor.Tag OrElse CodFornecedor.Text.StartsWith(CodFornecedor.Tag & " ")) Then CodFornecedor.Tag = CodFornecedor.Text
        Else
            CodFornecedor.Tag = CodFornecedor.Text
        End If

        CarregarFornecedor()

    End Sub
    Private Sub CodLote_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodLote.KeyDown

        If e.KeyCode = Keys.F4 Then
            SeleccionarLote()
        End If

    End Sub
    ''' <summary>
    ''' Settles the lot code in Tag and then loads the lot.
    ''' </summary>
    Private Sub CodLote_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodLote.LostFocus

        If CodLote.Text = "" Then
            CodLote.Tag = ""
        ElseIf CodLote.Tag <> "" Then
            If Not (CodLote.Text = CodLote.Tag OrElse CodLote.Text.StartsWith(CodLote.Tag & " ")) Then CodLote.Tag = CodLote.Text
        Else
            CodLote.Tag = CodLote.Text
        End If

        CarregarLote()

    End Sub
    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown

        If e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If

    End Sub
    ''' <summary>
    ''' Settles the object code in Tag and then loads the object.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus

        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        ElseIf CodObjecto.Tag <> "" Then
            If Not (CodObjecto.Text = CodObjecto.Tag OrElse CodObjecto.Text.StartsWith(CodObjecto.Tag & " ")) Then CodObjecto.Tag = CodObjecto.Text
        Else
            CodObjecto.Tag = CodObjecto.Text
        End If

        CarregarObjecto()

    End Sub
    Private Sub CodOperador_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodOperador.KeyDown

        If e.KeyCode = Keys.F4 Then
            SeleccionarOperador()
        End If

    End Sub
    ''' <summary>
    ''' Settles the operator code in Tag and then loads the matching employee through
    ''' CarregarFuncionario.
    ''' </summary>
    Private Sub CodOperador_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodOperador.LostFocus

        If CodOperador.Text = "" Then
            CodOperador.Tag = ""
        ElseIf CodOperador.Tag <> "" Then
            If Not (CodOperador.Text = CodOperador.Tag OrElse CodOperador.Text.StartsWith(CodOperador.Tag & " ")) Then CodOperador.Tag = CodOperador.Text
        Else
            CodOperador.Tag = CodOperador.Text
        End If

        CarregarFuncionario()

    End Sub
    Private Sub CodRubrica_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown

        If e.KeyCode = Keys.F4 Then
            SeleccionarRubrica()
        End If

    End Sub
    Private Sub CodRubrica_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "." Then CodRubrica.Tag = ""
    End Sub
    ''' <summary>
    ''' Settles the rubric code in Tag by the shared rule and then loads the rubric.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus

        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        ElseIf CodRubrica.Tag <> "" Then
            If Not (CodRubrica.Text = CodRubrica.Tag OrElse CodRubrica.Text.StartsWith(CodRubrica.Tag & " ")) Then CodRubrica.Tag = CodRubrica.Text
        Else
            CodRubrica.Tag = CodRubrica.Text
        End If

        CarregarRubrica()

    End Sub
    ''' <summary>
    ''' F4 in either cost box opens that box's currency picker, the same one its currency label
    ''' opens on a left click.
    ''' </summary>
    Private Sub CustoTotal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CustoTotal.KeyDown

        If e.KeyCode = Keys.F4 Then
            SeleccionarMoedaCustoTotal()
        End If

    End Sub
    Private Sub CustoTotal_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CustoTotal.KeyPress, _
                                                                                      CustoUnitario.KeyPress, _
                                                                                      Quantidade.KeyPress, _
                                                                                      TXIVA.KeyPress, _
                                                                                      RegParcial.KeyPress
        ' The numeric boxes pass every typed character through ValidarNumero and keep whatever it
        ' returns in place of the key.
        e.KeyChar = ValidarNumero(e.KeyChar)
    End Sub
    Private Sub CustoTotal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoTotal.LostFocus

        If CustoTotal.Text = "" Then CustoTotal.Tag = 0
        ' On leaving the box, Text is rebuilt from Tag, so whatever was typed is replaced by the
        ' last number accepted in TextChanged. Empty text becomes 0.
        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal

    End Sub
    Private Sub CustoTotal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoTotal.TextChanged

        ' Only typing while the box has focus counts. Text written by code while the box is not
        ' focused changes neither the unit cost nor Aplicar.
        If Alterar And CustoTotal.Focused Then

            If DocCustoArquivado = False Then
                Aplicar.Enabled = True
            End If

            If IsNumeric(CustoTotal.Text) Then
                CustoTotal.Tag = CustoTotal.Text
                ' Tag holds the raw number and Text the formatted one. The unit cost is the total
                ' less IVA, divided by the quantity. For example, a total of 123 with TXIVA 23 and
                ' a quantity of 2 gives 123 / (1.23 × 2) = 50. A quantity of 0 gives a unit cost of 0.
                CustoUnitario.Tag = If(IsNumeric(Quantidade.Tag) AndAlso CDbl(Quantidade.Tag) <> 0 AndAlso IsNumeric(TXIVA.Text), CDbl(CustoTotal.Tag) / ((1 + (CDbl(TXIVA.Text) / 100)) * CDbl(Quantidade.Tag)), 0)
            Else
                ' Text that is not a number zeroes both the total and the unit cost.
                CustoTotal.Tag = 0
                CustoUnitario.Tag = 0
            End If
            ' The unit cost is shown with three decimals, so 50 is displayed as "50.000", with
            ' separators set by the current culture.
            CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")

        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the display from the stored number with three decimals. Empty text becomes 0.
    ''' </summary>
    Private Sub CustoUnitario_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoUnitario.LostFocus

        If CustoUnitario.Text = "" Then CustoUnitario.Tag = 0
        CustoUnitario.Text = CDbl(CustoUnitario.Tag).ToString("#,##0.000")

    End Sub
    Private Sub CustoUnitario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CustoUnitario.KeyDown

        If e.KeyCode = Keys.F4 Then
            SeleccionarMoedaCustoUnitario()
        End If

    End Sub
    Private Sub CustoUnitario_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustoUnitario.TextChanged

        ' Focused has the same role as in CustoTotal_TextChanged: it keeps code-driven text
        ' changes from looping between the two cost boxes.
        If Alterar And CustoUnitario.Focused Then

            If DocCustoArquivado = False Then
                Aplicar.Enabled = True
            End If
            ' A unit cost that is not a number is stored as 0 before the total is recalculated.
            CustoUnitario.Tag = If(IsNumeric(CustoUnitario.Text), CustoUnitario.Text, 0)
            CalcularCustoTotal()

        End If

    End Sub
    ''' <summary>
    ''' Changing the date can change the item's cost, so for a warehouse issue the cost is
    ''' recalculated as of the new date and time.
    ''' </summary>
    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged
        If Alterar Then
            If DocCustoArquivado = False Then
                Aplicar.Enabled = True
            End If
            ' Only a change made by the user in the date control recalculates; other date changes
            ' just mark the record as changed.
            If Data.Focused Then
                CalcularUltimoRegisto()
                ' IsDate guards CDate, which would throw on a time that is half typed or invalid.
                If IsDate(Data.DateValue & " " & Hora.Text) And OPSaidaArmazem.Checked Then
                    ' Items tracked by lot are costed from RegLote. Other items are costed from
                    ' the warehouse code held in CodArmazem.Tag.
                    If RegArtigo.Lotes Then
                        CalcularCustoArtigoLote(RegLote, RegArtigo, CDate(Data.DateValue & " " & Hora.Text))
                    Else
                        Funções.CalcularCustoArtigo(CodArmazem.Tag, RegArtigo, CDate(Data.DateValue & " " & Hora.Text))
                    End If
                    ' The item's computed cost is passed on, and the total is then recomputed from
                    ' it.
                    CalcularCustoArtigo(RegArtigo.CstArtigo)
                    CalcularCustoTotal()
                    ' The quantity tooltip is set to the item's stock and unit, and it is shown
                    ' when Quantidade gets focus.
                    ToolTip.SetToolTip(Quantidade, FormatarNumero(RegArtigo.Existencia) & " " & RegArtigo.UndArtigo)
                End If
            End If

        End If

    End Sub
    Private Sub DocCusto_Click(sender As Object, e As EventArgs) Handles DocCusto.Click
        SeleccionarDocumentoCusto()
        ' An empty Tag after the picker means nothing was chosen, so focus stays on the code box.
        ' Otherwise focus moves on to the reference.
        If CodDocCusto.Tag = "" Then
            CodDocCusto.Focus()
        Else
            RefDocumento.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Every control in this list must be a TextBox, or the cast below throws InvalidCastException.
    ''' </summary>
    Private Sub DscDocCusto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DscDocCusto.GotFocus, _
                                                                                                  CustoTotal.GotFocus, _
                                                                                                  CustoUnitario.GotFocus, _
                                                                                                  Observações.GotFocus, _
                                                                                                  Quantidade.GotFocus, _
                                                                                                  RefDocumento.GotFocus, _
                                                                                                  Hora.GotFocus, _
                                                                                                  RegParcial.GotFocus, _
                                                                                                  Ref01.GotFocus, _
                                                                                                  Ref02.GotFocus

        CType(sender, TextBox).SelectAll()

        ' The quantity box also shows its tooltip, just below its top edge at (0, 20), but only
        ' once one has been set, such as the stock set by the date and time handlers.
        If sender.Equals(Quantidade) Then
            If Not ToolTip.GetToolTip(Quantidade) = "" Then
                ToolTip.Show(ToolTip.GetToolTip(Quantidade), Quantidade, New Point(0, 20))
            End If
        End If

    End Sub
    ''' <summary>
    ''' These boxes only mark the record as changed, except Hora, whose edits also recalculate the
    ''' cost.
    ''' </summary>
    Private Sub DscDocCusto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DscDocCusto.TextChanged, _
                                                                                                     Hora.TextChanged, _
                                                                                                     Observações.TextChanged, _
                                                                                                     RefDocumento.TextChanged, _
                                                                                                     Ref01.TextChanged, _
                                                                                                     Ref02.TextChanged

        If Alterar Then
            If DocCustoArquivado = False Then
                Aplicar.Enabled = True
            End If
            ' Same recalculation as Data_DateValueChanged, triggered by typing a new time.
            If Hora.Focused Then
                CalcularUltimoRegisto()
                If IsDate(Data.DateValue & " " & Hora.Text) And OPSaidaArmazem.Checked Then
                    If RegArtigo.Lotes Then
                        CalcularCustoArtigoLote(RegLote, RegArtigo, CDate(Data.DateValue & " " & Hora.Text))
                    Else
                        Funções.CalcularCustoArtigo(CodArmazem.Tag, RegArtigo, CDate(Data.DateValue & " " & Hora.Text))
                    End If
                    CalcularCustoArtigo(RegArtigo.CstArtigo)
                    CalcularCustoTotal()
                    ToolTip.SetToolTip(Quantidade, FormatarNumero(RegArtigo.Existencia) & " " & RegArtigo.UndArtigo)
                End If
            End If
        End If

    End Sub
    Private Sub ExcluirDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcluirDocumento.Click, ExcluirDocumentoMenuItem.Click

        ' The document list is changed only after VerificarAcesso allows it.
        If VerificarAcesso() Then
            ExcluirRegistoDocumento()
        End If

    End Sub
    ''' <summary>
    ''' After the picker, focus always returns to the supplier code box.
    ''' </summary>
    Private Sub Fornecedor_Click(sender As Object, e As EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        CodFornecedor.Focus()
    End Sub
    Private Sub IncluirDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncluirDocumento.Click, IncluirDocumentoMenuItem.Click

        If VerificarAcesso() Then
            IncluirRegistoDocumento()
        End If

    End Sub
    Private Sub LBMoedaTotal_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBMoedaTotal.MouseClick

        ' The currency label works as a button only with the left mouse button and only while its
        ' cost box is enabled.
        If CustoTotal.Enabled And e.Button = MouseButtons.Left Then SeleccionarMoedaCustoTotal()

    End Sub
    Private Sub LBMoedaTotal_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBMoedaTotal.MouseEnter

        ' The hover highlight is also shown only while the cost box is enabled, which keeps it
        ' consistent with the click rule.
        If CustoTotal.Enabled Then
            Cursor = Cursors.Hand
            LBMoedaTotal.BackColor = Color.Gainsboro
        End If

    End Sub
    Private Sub LBMoedaTotal_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBMoedaTotal.MouseLeave

        If CustoTotal.Enabled Then
            Cursor = Cursors.Default
            LBMoedaTotal.BackColor = Color.Transparent
        End If

    End Sub
    Private Sub LBMoedaTotal_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles LBMoedaTotal.Paint, LBMoedaUnitario.Paint

        ' The rectangle is 1 pixel smaller than the label because DrawRectangle also paints the
        ' right and bottom edges, so the border stays inside. Reading width and height through
        ' Object relies on late binding.
        Dim rc As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, rc)

    End Sub
    Private Sub LBMoedaUnitario_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBMoedaUnitario.MouseClick

        If CustoUnitario.Enabled And e.Button = MouseButtons.Left Then SeleccionarMoedaCustoUnitario()

    End Sub
    Private Sub LBMoedaUnitario_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBMoedaUnitario.MouseEnter

        If CustoUnitario.Enabled Then
            Cursor = Cursors.Hand
            LBMoedaUnitario.BackColor = Color.Gainsboro
        End If

    End Sub
    Private Sub LBMoedaUnitario_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBMoedaUnitario.MouseLeave

        If CustoUnitario.Enabled Then
            Cursor = Cursors.Default
            LBMoedaUnitario.BackColor = Color.Transparent
        End If

    End Sub
    Private Sub Lote_Click(sender As Object, e As EventArgs) Handles Lote.Click
        SeleccionarLote()
    End Sub
    Private Sub LVDocumentos_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVDocumentos.ColumnClick

        ' Clicking the sorted column again reverses the order. Clicking a new column sorts it
        ' ascending.
        If e.Column = CSDocumentos.SortColumn Then
            CSDocumentos.Order = If(CSDocumentos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSDocumentos.SortColumn = e.Column
            CSDocumentos.Order = SortOrder.Ascending
        End If
        ' The comparer is assigned again before Sort so that the new column and order take effect.
        LVDocumentos.ListViewItemSorter = CSDocumentos
        LVDocumentos.Sort()

    End Sub
    Private Sub LVDocumentos_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVDocumentos.DoubleClick

        ' A double-click with no row selected does nothing.
        If LVDocumentos.SelectedItems.Count = 0 Then Exit Sub

        AbrirRegistoDocumento()

    End Sub
    ''' <summary>
    ''' Reg is the zero-based index of the current row in the active list, and TotalReg is the row
    ''' count. Moving first beeps when already on row 0.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click

        Dim Abrir As Boolean = True
        Dim Resp As Integer

        If Reg = 0 Then
            Beep()
        Else
            ' An enabled Aplicar means unsaved edits. Cancel stays on the current row, No discards
            ' the edits, and Yes saves them first.
            If Aplicar.Enabled Then
                Resp = MsgBox(LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, LoadString("F0020"))
                If Resp = MsgBoxResult.Cancel Then
                    Abrir = False
                ElseIf Resp = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Abrir = True
                ElseIf Resp = MsgBoxResult.Yes Then

                    ' Abrir is set to False before the checks, so a failed access check, licence
                    ' check or save leaves the current row open.
                    If Tag = "AbrirRegisto" Then
                        Abrir = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR007", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Abrir = True
                            End If
                        End If
                    End If
                    ' Saving a warehouse issue also needs the licence check before the access
                    ' check.
                    If Tag = "AbrirSaidaArmazem" Then
                        Abrir = False
                        If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAT009", True) Then
                                If GravarRegisto() Then
                                    Aplicar.Enabled = False
                                    Abrir = True
                                End If
                            End If
                        End If
                    End If

                End If
            End If
            ' A per-user check on the target row, using its item Tag, can still block the move
            ' even after a successful save.
            If Abrir Then
                If Tag = "AbrirRegisto" Then
                    If VerificarUtilizadorItemCusto(Principal.Utilizador, RegAbastecimento.ListView.Items(0).Tag, True) = False Then
                        Abrir = False
                    End If
                End If
                If Tag = "AbrirSaidaArmazem" Then
                    If VerificarUtilizadorMovimento(Principal.Utilizador, MovArmazem.ListView.Items(0).Tag, True) = False Then
                        Abrir = False
                    End If
                End If
            End If
            If Abrir Then
                ' Reg changes only after every check has passed, so a refused move leaves the
                ' position unchanged.
                Reg = 0
                If Tag = "AbrirRegisto" Then
                    ' Selecting the list row and taking its Tag as the record code keeps the list
                    ' and the form in step before the record is read.
                    With RegAbastecimento.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodReg = CInt(.Items(Reg).Tag)
                    End With
                    LerRegisto()
                End If
                If Tag = "AbrirSaidaArmazem" Then
                    With MovArmazem.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntMovimento = CInt(.Items(Reg).Tag)
                    End With
                    LerSaidaArmazem()
                End If
                ' The counter is one-based: Reg 0 of 12 rows shows "1 / 12".
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                ' OK stays disabled while the loaded document is archived.
                OK.Enabled = Not DocCustoArquivado
            End If
        End If

    End Sub
    ''' <summary>
    ''' Does the same steps as MoveFirst_Click, but targets the last row, index TotalReg - 1.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim Abrir As Boolean = True
        Dim Resp As Integer

        ' Already on the last row means nothing to do. For example, with 10 rows Reg 9 just beeps.
        If Reg = TotalReg - 1 Then
            Beep()
        Else
            If Aplicar.Enabled Then
                Resp = MsgBox(LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, LoadString("F0020"))
                If Resp = MsgBoxResult.Cancel Then
                    Abrir = False
                ElseIf Resp = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    Abrir = True
                ElseIf Resp = MsgBoxResult.Yes Then

                    If Tag = "AbrirRegisto" Then
                        Abrir = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR007", True) Then
                            If GravarRegisto() Then
                                Aplicar.Enabled = False
                                Abrir = True
                            End If
                        End If
                    End If
                    If Tag = "AbrirSaidaArmazem" Then
                        Abrir = False
                        If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAT009", True) Then
                                If GravarRegisto() Then
                                    Aplicar.Enabled = False
                                    Abrir = True
                                End If
                            End If
                        End If
                    End If

                End If
            End If
            If Abrir Then
                If Tag = "AbrirRegisto" Then
                    ' The access check uses the last row's Tag, the same row that is opened below.
                    If VerificarUtilizadorItemCusto(Principal.Utilizador, RegAbastecimento.ListView.Items(TotalReg - 1).Tag, True) = False Then
                        Abrir = False
                    End If
                End If
                If Tag = "AbrirSaidaArmazem" Then
                    If VerificarUtilizadorMovimento(Principal.Utilizador, MovArmazem.ListView.Items(TotalReg - 1).Tag, True) = False Then
                        Abrir = False
                    End If
                End If
            End If
            If Abrir Then
                ' With 10 rows, Reg becomes 9 and the counter reads "10 / 10".
                Reg = TotalReg - 1
                If Tag = "AbrirRegisto" Then
                    With RegAbastecimento.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodReg = CInt(.Items(Reg).Tag)
                    End With
                    LerRegisto()
                End If
                If Tag = "AbrirSaidaArmazem" Then
                    With MovArmazem.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntMovimento = CInt(.Items(Reg).Tag)
                    End With
                    LerSaidaArmazem()
                End If
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                OK.Enabled = Not DocCustoArquivado
            End If
        End If

    End Sub

#End Region

End Class
