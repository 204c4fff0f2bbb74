' Handles the input events of a form that edits, one at a time, the lines listed in
' RegEncomenda.LV2, saving each either through GravarRegCadap or through GravarRegEntradas
' depending on which of OPAplDirecta and OPEntArmazem is checked. Code boxes keep in Tag the text
' last accepted and call their Carregar routine on LostFocus, while F4, label clicks and button
' clicks open the Seleccionar pickers. The cost boxes keep their numeric value in Tag and derive
' unit cost from total cost or total from unit, also updating CstUnitario. Almost every edit
' enables Aplicar, which serves as an unsaved-changes flag unless RegBloqueado or
' DocCustoArquivado is set. The four Move buttons and OK read that flag to decide whether to save
' first, passing through the VerificarENCS, VerificarMATS and VerificarAcesso checks.
Partial Public Class RegEncArtRec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Typing a dot clears the remembered code only while CenCusto.Tag is "CenCusto";
    ''' CodCenCusto_LostFocus then stores the whole text as the new Tag.
    ''' </summary>
    Private Sub CodCenCusto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodCenCusto.KeyPress
        If CenCusto.Tag = "CenCusto" Then
            If e.KeyChar = "." Then
                CodCenCusto.Tag = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tag holds the code prefix last accepted: an emptied box clears it, and text that no longer
    ''' starts with it replaces it.
    ''' </summary>
    Private Sub CodCenCusto_LostFocus(sender As Object, e As EventArgs) Handles CodCenCusto.LostFocus
        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
        Else
            If CodCenCusto.Tag <> "" Then
                ' Text that only extends the stored prefix keeps it: Tag "12" with Text "123"
                ' stays "12", while Text "45" replaces Tag with "45".
                If CodCenCusto.Text.StartsWith(CodCenCusto.Tag) = False Then
                    CodCenCusto.Tag = CodCenCusto.Text
                End If
            Else
                CodCenCusto.Tag = CodCenCusto.Text
            End If
        End If
        ' CenCusto.Tag picks which lookup this box feeds; any value other than "CenCusto" or
        ' "Cliente" loads nothing.
        If CenCusto.Tag = "CenCusto" Then
            CarregarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            CarregarCliente()
        End If
    End Sub

    Private Sub CodLote_KeyDown(sender As Object, e As KeyEventArgs) Handles CodLote.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarLote()
    End Sub

    ''' <summary>
    ''' Follows the same prefix rule as CodCenCusto; CarregarLote runs on every focus loss,
    ''' including when the box was emptied and Tag reset.
    ''' </summary>
    Private Sub CodLote_LostFocus(sender As Object, e As EventArgs) Handles CodLote.LostFocus
        If CodLote.Text = "" Then
            CodLote.Tag = ""
        Else
            If CodLote.Tag <> "" Then
                If CodLote.Text.StartsWith(CodLote.Tag) = False Then
                    CodLote.Tag = CodLote.Text
                End If
            Else
                CodLote.Tag = CodLote.Text
            End If
        End If
        CarregarLote()
    End Sub

    Private Sub CodObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarObjecto()
    End Sub

    ''' <summary>
    ''' Same prefix rule as the other code boxes, followed by CarregarObjecto on every focus loss.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        Else
            If CodObjecto.Tag <> "" Then
                If CodObjecto.Text.StartsWith(CodObjecto.Tag) = False Then
                    CodObjecto.Tag = CodObjecto.Text
                End If
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
        End If
        CarregarObjecto()
    End Sub

    Private Sub CodOT_KeyDown(sender As Object, e As KeyEventArgs) Handles CodOT.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarOT()
    End Sub

    ''' <summary>
    ''' Same prefix rule as the other code boxes, followed by CarregarOT on every focus loss.
    ''' </summary>
    Private Sub CodOT_LostFocus(sender As Object, e As EventArgs) Handles CodOT.LostFocus
        If CodOT.Text = "" Then
            CodOT.Tag = ""
        Else
            If CodOT.Tag <> "" Then
                If CodOT.Text.StartsWith(CodOT.Tag) = False Then
                    CodOT.Tag = CodOT.Text
                End If
            Else
                CodOT.Tag = CodOT.Text
            End If
        End If
        CarregarOT()
    End Sub

    Private Sub CodRubrica_KeyDown(sender As Object, e As KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarRubrica()
    End Sub

    ''' <summary>
    ''' Unlike CodCenCusto, a dot clears the remembered code here in every mode, so the next
    ''' LostFocus stores the full text.
    ''' </summary>
    Private Sub CodRubrica_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "." Then
            CodRubrica.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' Same prefix rule as the other code boxes, followed by CarregarRubrica on every focus loss.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(sender As Object, e As EventArgs) Handles CodRubrica.LostFocus
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        Else
            If CodRubrica.Tag <> "" Then
                If CodRubrica.Text.StartsWith(CodRubrica.Tag) = False Then
                    CodRubrica.Tag = CodRubrica.Text
                End If
            Else
                CodRubrica.Tag = CodRubrica.Text
            End If
        End If
        CarregarRubrica()
    End Sub

    Private Sub CodTipoDocumento_GotFocus(sender As Object, e As EventArgs) Handles CodTipoDocumento.GotFocus
        CodTipoDocumento.SelectAll()
    End Sub

    Private Sub CodTipoDocumento_KeyDown(sender As Object, e As KeyEventArgs) Handles CodTipoDocumento.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarTipoDocumento()
    End Sub

    ''' <summary>
    ''' Same prefix rule as the other code boxes, followed by CarregarTipoDocumento on every focus
    ''' loss.
    ''' </summary>
    Private Sub CodTipoDocumento_LostFocus(sender As Object, e As EventArgs) Handles CodTipoDocumento.LostFocus
        If CodTipoDocumento.Text = "" Then
            CodTipoDocumento.Tag = ""
        Else
            If CodTipoDocumento.Tag <> "" Then
                If CodTipoDocumento.Text.StartsWith(CodTipoDocumento.Tag) = False Then
                    CodTipoDocumento.Tag = CodTipoDocumento.Text
                End If
            Else
                CodTipoDocumento.Tag = CodTipoDocumento.Text
            End If
        End If
        CarregarTipoDocumento()
    End Sub

    ''' <summary>
    ''' Besides enabling Aplicar, drops the stored prefix as soon as the text stops starting with
    ''' it, so the next LostFocus stores the full text.
    ''' </summary>
    Private Sub CodTipoDocumento_TextChanged(sender As Object, e As EventArgs) Handles CodTipoDocumento.TextChanged
        If Alterar And RegBloqueado = False And DocCustoArquivado = False Then Aplicar.Enabled = True
        ' The Nothing check matters because String.StartsWith throws when given a null argument.
        If CodTipoDocumento.Tag IsNot Nothing Then
            If CodTipoDocumento.Text.StartsWith(CodTipoDocumento.Tag) = False Then
                CodTipoDocumento.Tag = ""
            End If
        End If
    End Sub

    Private Sub CustoTotal_KeyDown(sender As Object, e As KeyEventArgs) Handles CustoTotal.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarMoedaCustoTotal()
    End Sub

    ''' <summary>
    ''' Shared by the four numeric boxes; ValidarNumero returns the character to keep in place of
    ''' the typed one.
    ''' </summary>
    Private Sub CustoTotal_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CustoTotal.KeyPress, TXIVA.KeyPress, Quantidade.KeyPress, CustoUnitario.KeyPress
        e.KeyChar = ValidarNumero(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Tag holds the numeric total; leaving an empty box resets it to 0, and the text is then
    ''' rewritten from Tag so the shown value matches the stored one.
    ''' </summary>
    Private Sub CustoTotal_LostFocus(sender As Object, e As EventArgs) Handles CustoTotal.LostFocus
        If CustoTotal.Text = "" Then CustoTotal.Tag = 0
        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
    End Sub

    Private Sub CustoTotal_TextChanged(sender As Object, e As EventArgs) Handles CustoTotal.TextChanged
        ' The Focused test limits recomputation to the user's typing in this box, so text set by
        ' code or by the unit-cost handler does not start a loop between the two cost boxes.
        If Alterar = True And CustoTotal.Focused Then
            If RegBloqueado = False And DocCustoArquivado = False Then Aplicar.Enabled = True
            If IsNumeric(CustoTotal.Text) Then
                CustoTotal.Tag = CustoTotal.Text
                ' Unit cost is the total divided by quantity grossed up by the TXIVA percentage:
                ' total 246, TXIVA 23 and quantity 2 give 246 / (1.23 × 2) = 100. A zero or
                ' non-numeric quantity or a non-numeric TXIVA gives 0.
                CustoUnitario.Tag = If((IsNumeric(Quantidade.Tag) And CDbl(Quantidade.Tag) <> 0 And IsNumeric(TXIVA.Text)), CDbl(CustoTotal.Tag) / ((1 + CDbl(TXIVA.Text) / 100) * CDbl(Quantidade.Tag)), 0)
            Else
                ' Non-numeric text stores 0 in both Tags, so on leaving, CustoTotal_LostFocus
                ' redisplays the total as 0.
                CustoTotal.Tag = 0
                CustoUnitario.Tag = 0
            End If
            ' CstUnitario is the unit cost divided by RegMoeda.Valor, or the unit cost itself when
            ' that value is 0: unit cost 100 with RegMoeda.Valor 2 gives 50.
            CstUnitario = (CDbl(CustoUnitario.Tag) / If(RegMoeda.Valor <> 0, RegMoeda.Valor, 1))
            ' Shows three decimals with group separators, e.g. 1234.5 as "1,234.500" under a
            ' culture that uses a comma for grouping.
            CustoUnitario.Text = (CDbl(CustoUnitario.Tag)).ToString("#,##0.000")
        End If
    End Sub

    Private Sub CustoUnitario_KeyDown(sender As Object, e As KeyEventArgs) Handles CustoUnitario.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarMoedaCustoUnitario()
    End Sub

    ''' <summary>
    ''' An empty unit-cost box resets both the displayed value and CstUnitario to 0 before
    ''' reformatting.
    ''' </summary>
    Private Sub CustoUnitario_LostFocus(sender As Object, e As EventArgs) Handles CustoUnitario.LostFocus
        If CustoUnitario.Text = "" Then
            CustoUnitario.Tag = 0
            CstUnitario = 0
        End If
        CustoUnitario.Text = (CDbl(CustoUnitario.Tag)).ToString("#,##0.000")
    End Sub

    Private Sub CustoUnitario_TextChanged(sender As Object, e As EventArgs) Handles CustoUnitario.TextChanged
        ' Guarded by Focused for the same reason as CustoTotal_TextChanged, so setting
        ' CustoUnitario.Text from there does not run this handler.
        If Alterar = True And CustoUnitario.Focused Then
            If RegBloqueado = False And DocCustoArquivado = False Then Aplicar.Enabled = True
            ' Tag keeps the typed text rather than a Double; every later read converts it with
            ' CDbl.
            CustoUnitario.Tag = If(IsNumeric(CustoUnitario.Text), CustoUnitario.Text, 0)
            ' Same conversion as in CustoTotal_TextChanged: divided by RegMoeda.Valor unless that
            ' is 0.
            CstUnitario = If(RegMoeda.Valor <> 0, CDbl(CustoUnitario.Tag) / RegMoeda.Valor, CDbl(CustoUnitario.Tag))
            ' CustoTotal is not focused at this point, so its TextChanged handler does not derive
            ' the unit cost back from the new total.
            CalcularCustoTotal()
        End If
    End Sub

    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged
        ' Same rule as every edit handler: an edit marks the line as changed only in edit mode and
        ' only when the line is neither locked nor archived.
        If Alterar And RegBloqueado = False And DocCustoArquivado = False Then Aplicar.Enabled = True
    End Sub

    Private Sub DscDocCusto_GotFocus(sender As Object, e As EventArgs) Handles DscDocCusto.GotFocus, Ref01.GotFocus, Ref02.GotFocus, CustoUnitario.GotFocus, Quantidade.GotFocus, CustoTotal.GotFocus, Observacoes.GotFocus, CodArtigoFornecedor.GotFocus
        ' Every control named in this Handles list must be a TextBox, or the cast throws when it
        ' gains focus.
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Marks the line as changed for each of these free-text boxes under the same lock and archive
    ''' conditions.
    ''' </summary>
    Private Sub DscDocCusto_TextChanged(sender As Object, e As EventArgs) Handles DscDocCusto.TextChanged, Ref01.TextChanged, Ref02.TextChanged, RefDocumento.TextChanged, Observacoes.TextChanged, CodArtigoFornecedor.TextChanged
        If Alterar And RegBloqueado = False And DocCustoArquivado = False Then Aplicar.Enabled = True
    End Sub

    Private Sub Hora_TextChanged(sender As Object, e As EventArgs) Handles Hora.TextChanged
        If Alterar And RegBloqueado = False And DocCustoArquivado = False Then Aplicar.Enabled = True
    End Sub

    Private Sub LBMoedaTotal_MouseClick(sender As Object, e As MouseEventArgs) Handles LBMoedaTotal.MouseClick
        ' Only the left button opens the currency picker for the total.
        If e.Button = Windows.Forms.MouseButtons.Left Then SeleccionarMoedaCustoTotal()
    End Sub

    Private Sub LBMoedaTotal_MouseEnter(sender As Object, e As EventArgs) Handles LBMoedaTotal.MouseEnter
        ' Cursor here is the form's own cursor, so the hand shows over the whole form until
        ' MouseLeave resets it.
        Cursor = Cursors.Hand
        LBMoedaTotal.BackColor = Color.Gainsboro
    End Sub

    Private Sub LBMoedaTotal_MouseLeave(sender As Object, e As EventArgs) Handles LBMoedaTotal.MouseLeave
        Cursor = Cursors.Default
        LBMoedaTotal.BackColor = Color.Transparent
    End Sub
    Private Sub LBMoedaTotal_Paint(sender As Object, e As PaintEventArgs) Handles LBMoedaTotal.Paint, LBMoedaUnitario.Paint
        ' Width and height are reduced by one because DrawRectangle includes the right and bottom
        ' edges; without it those two sides would fall outside the label and not show.
        Dim Rec As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rec)
    End Sub

    Private Sub LBMoedaUnitario_MouseClick(sender As Object, e As MouseEventArgs) Handles LBMoedaUnitario.MouseClick
        ' Only the left button opens the currency picker for the unit cost.
        If e.Button = Windows.Forms.MouseButtons.Left Then SeleccionarMoedaCustoUnitario()
    End Sub

    Private Sub LBMoedaUnitario_MouseEnter(sender As Object, e As EventArgs) Handles LBMoedaUnitario.MouseEnter
        Cursor = Cursors.Hand
        LBMoedaUnitario.BackColor = Color.Gainsboro
    End Sub

    Private Sub LBMoedaUnitario_MouseLeave(sender As Object, e As EventArgs) Handles LBMoedaUnitario.MouseLeave
        Cursor = Cursors.Default
        LBMoedaUnitario.BackColor = Color.Transparent
    End Sub

    Private Sub Lote_Click(sender As Object, e As EventArgs) Handles Lote.Click
        ' Unlike Objecto_Click and OT_Click, focus is not returned to CodLote afterwards.
        SeleccionarLote()
    End Sub

    ''' <summary>
    ''' Reg is the zero-based index of the shown line in RegEncomenda.LV2 and TotalReg its item
    ''' count; already on the first line, the click only beeps.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        Dim Go As Boolean = True
        If Reg <> 0 Then
            If Aplicar.Enabled = True Then
                ' With unsaved changes the user picks Yes to save first, No to discard, or Cancel
                ' to stay on the current line.
                Select Case MsgBox(LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Go = False
                    Case MsgBoxResult.Yes
                        ' Go starts false so that any failed permission check or failed save keeps
                        ' the form on the current line; if neither option is checked, nothing is
                        ' saved and the move does not happen.
                        Go = False
                        If VerificarENCS(Utilizador, True) = True Then
                            If VerificarAcesso(Utilizador, "ENC001", True) Then
                                If OPAplDirecta.Checked Then
                                    If GravarRegCadap() Then
                                        Aplicar.Enabled = False
                                        Go = True
                                    End If
                                ElseIf OPEntArmazem.Checked Then
                                    If VerificarMATS(Utilizador, True) = True Then
                                        If VerificarAcesso(Utilizador, "MAT005", True) Then
                                            If GravarRegEntradas() Then
                                                Aplicar.Enabled = False
                                                Go = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Case MsgBoxResult.No
                        ' Discarding only clears the flag; the edited values are replaced when the
                        ' target line is read below.
                        Aplicar.Enabled = False
                End Select
            End If
            If Go Then
                ' Only lines drawn in WindowText pass through VerificarUtilizadorItemCusto with
                ' the id in their Tag; gray lines move without that check.
                If RegEncomenda.LV2.Items(0).ForeColor = SystemColors.WindowText Then
                    If VerificarUtilizadorItemCusto(Utilizador, CInt(RegEncomenda.LV2.Items(0).Tag), True) = False Then
                        Go = False
                    End If
                End If
            End If
            If Go Then
                Reg = 0
                With RegEncomenda.LV2.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    ' Item colour tells which kind of record the line is: Gray means the Tag is a
                    ' movement id read by LerRegEntradas, WindowText means it is a Cadap id read
                    ' by LerRegCadap, and the other id is set to -1. A line of any other colour
                    ' reads nothing, though Reg still moves.
                    If .ForeColor = Color.Gray Then
                        CodIntCadap = -1
                        CodIntMovimento = CInt(.Tag)
                        LerRegEntradas()
                    ElseIf .ForeColor = SystemColors.WindowText Then
                        CodIntCadap = CInt(.Tag)
                        CodIntMovimento = -1
                        LerRegCadap()
                    End If
                End With
                ' Shows the one-based position: Reg 0 with TotalReg 5 reads "1 / 5".
                Registo.Text = (Reg + 1).ToString + " / " + TotalReg.ToString
                ' OK is enabled only when the new line is unlocked and its document is not
                ' archived.
                OK.Enabled = Not (RegBloqueado Or DocCustoArquivado)
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same save prompt, check and read sequence as MoveFirst_Click, targeting the last item at
    ''' TotalReg - 1; already there, it only beeps.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        Dim Go As Boolean = True
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Select Case MsgBox(LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Go = False
                    Case MsgBoxResult.Yes
                        Go = False
                        If VerificarENCS(Utilizador, True) = True Then
                            If VerificarAcesso(Utilizador, "ENC001", True) Then
                                If OPAplDirecta.Checked Then
                                    If GravarRegCadap() Then
                                        Aplicar.Enabled = False
                                        Go = True
                                    End If
                                ElseIf OPEntArmazem.Checked Then
                                    If VerificarMATS(Utilizador, True) = True Then
                                        If VerificarAcesso(Utilizador, "MAT005", True) Then
                                            If GravarRegEntradas() Then
                                                Aplicar.Enabled = False
                                                Go = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                End Select
            End If
            If Go Then
                ' The rights check applies to the target line, not to the one being left.
                If RegEncomenda.LV2.Items(TotalReg - 1).ForeColor = SystemColors.WindowText Then
                    If VerificarUtilizadorItemCusto(Utilizador, CInt(RegEncomenda.LV2.Items(TotalReg - 1).Tag), True) = False Then
                        Go = False
                    End If
                End If
            End If
            If Go Then
                Reg = TotalReg - 1
                With RegEncomenda.LV2.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    If .ForeColor = Color.Gray Then
                        CodIntCadap = -1
                        CodIntMovimento = CInt(.Tag)
                        LerRegEntradas()
                    ElseIf .ForeColor = SystemColors.WindowText Then
                        CodIntCadap = CInt(.Tag)
                        CodIntMovimento = -1
                        LerRegCadap()
                    End If
                End With
                Registo.Text = (Reg + 1).ToString + " / " + TotalReg.ToString
                OK.Enabled = Not (RegBloqueado Or DocCustoArquivado)
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as MoveFirst_Click, targeting Reg + 1; the opening test against TotalReg - 1
    ''' ensures that item exists.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        Dim Go As Boolean = True
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Select Case MsgBox(LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Go = False
                    Case MsgBoxResult.Yes
                        Go = False
                        If VerificarENCS(Utilizador, True) = True Then
                            If VerificarAcesso(Utilizador, "ENC001", True) Then
                                If OPAplDirecta.Checked Then
                                    If GravarRegCadap() Then
                                        Aplicar.Enabled = False
                                        Go = True
                                    End If
                                ElseIf OPEntArmazem.Checked Then
                                    If VerificarMATS(Utilizador, True) = True Then
                                        If VerificarAcesso(Utilizador, "MAT005", True) Then
                                            If GravarRegEntradas() Then
                                                Aplicar.Enabled = False
                                                Go = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                End Select
            End If
            If Go Then
                ' The check uses Reg + 1 because Reg is only advanced once every check has passed.
                If RegEncomenda.LV2.Items(Reg + 1).ForeColor = SystemColors.WindowText Then
                    If VerificarUtilizadorItemCusto(Utilizador, CInt(RegEncomenda.LV2.Items(Reg + 1).Tag), True) = False Then
                        Go = False
                    End If
                End If
            End If
            If Go Then
                Reg += 1
                With RegEncomenda.LV2.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    If .ForeColor = Color.Gray Then
                        CodIntCadap = -1
                        CodIntMovimento = CInt(.Tag)
                        LerRegEntradas()
                    ElseIf .ForeColor = SystemColors.WindowText Then
                        CodIntCadap = CInt(.Tag)
                        CodIntMovimento = -1
                        LerRegCadap()
                    End If
                End With
                Registo.Text = (Reg + 1).ToString + " / " + TotalReg.ToString
                OK.Enabled = Not (RegBloqueado Or DocCustoArquivado)
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as MoveFirst_Click, targeting Reg - 1; the opening test against 0 ensures that
    ''' item exists.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        Dim Go As Boolean = True
        If Reg <> 0 Then
            If Aplicar.Enabled = True Then
                Select Case MsgBox(LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Go = False
                    Case MsgBoxResult.Yes
                        Go = False
                        If VerificarENCS(Utilizador, True) = True Then
                            If VerificarAcesso(Utilizador, "ENC001", True) Then
                                If OPAplDirecta.Checked Then
                                    If GravarRegCadap() Then
                                        Aplicar.Enabled = False
                                        Go = True
                                    End If
                                ElseIf OPEntArmazem.Checked Then
                                    If VerificarMATS(Utilizador, True) = True Then
                                        If VerificarAcesso(Utilizador, "MAT005", True) Then
                                            If GravarRegEntradas() Then
                                                Aplicar.Enabled = False
                                                Go = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                End Select
            End If
            If Go Then
                ' The check uses Reg - 1 because Reg is only decremented once every check has
                ' passed.
                If RegEncomenda.LV2.Items(Reg - 1).ForeColor = SystemColors.WindowText Then
                    If VerificarUtilizadorItemCusto(Utilizador, CInt(RegEncomenda.LV2.Items(Reg - 1).Tag), True) = False Then
                        Go = False
                    End If
                End If
            End If
            If Go Then
                Reg -= 1
                With RegEncomenda.LV2.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    If .ForeColor = Color.Gray Then
                        CodIntCadap = -1
                        CodIntMovimento = CInt(.Tag)
                        LerRegEntradas()
                    ElseIf .ForeColor = SystemColors.WindowText Then
                        CodIntCadap = CInt(.Tag)
                        CodIntMovimento = -1
                        LerRegCadap()
                    End If
                End With
                Registo.Text = (Reg + 1).ToString + " / " + TotalReg.ToString
                OK.Enabled = Not (RegBloqueado Or DocCustoArquivado)
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub Objecto_Click(sender As Object, e As EventArgs) Handles Objecto.Click
        ' Focus goes back to the code box, so leaving it later fires CodObjecto_LostFocus, which
        ' loads the object for whatever code it holds.
        SeleccionarObjecto()
        CodObjecto.Focus()
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' Moving focus to OK lets a box still being edited lose focus and run its LostFocus load
        ' or reformat before anything is saved.
        OK.Focus()
        ' OK is disabled and the wait cursor shown for the duration of the save, so a second click
        ' cannot start another save.
        OK.Enabled = False
        Cursor = Cursors.WaitCursor

        ' The form's Tag selects the mode: "AbrirRecArtigo" saves changes to an existing line,
        ' "IncluirRecArtigo" inserts a new one.
        If Tag = "AbrirRecArtigo" Then
            If VerificarENCS(Utilizador, True) = True Then
                If VerificarAcesso(Utilizador, "ENC001", True) Then
                    ' When Aplicar is off there is nothing unsaved, so the form closes with OK
                    ' without saving.
                    If Aplicar.Enabled Then
                        If OPAplDirecta.Checked Then
                            ' A failed save leaves DialogResult unset, so the form stays open for
                            ' correction.
                            If GravarRegCadap() Then
                                OK.Enabled = True
                                Cursor = Cursors.Default
                                DialogResult = Windows.Forms.DialogResult.OK
                            Else
                                OK.Enabled = True
                                Cursor = Cursors.Default
                            End If
                        ElseIf OPEntArmazem.Checked Then
                            If VerificarMATS(Utilizador, True) = True Then
                                If VerificarAcesso(Utilizador, "MAT005", True) Then
                                    If GravarRegEntradas() Then
                                        OK.Enabled = True
                                        Cursor = Cursors.Default
                                        DialogResult = Windows.Forms.DialogResult.OK
                                    Else
                                        OK.Enabled = True
                                        Cursor = Cursors.Default
                                    End If
                                End If
                            End If
                        End If
                    Else
                        OK.Enabled = True
                        Cursor = Cursors.Default
                        DialogResult = Windows.Forms.DialogResult.OK
                    End If
                End If
            End If
        End If


        ' Insert mode does not look at Aplicar; it always tries to insert, through IncluirRegCadap
        ' or IncluirRegEntradas depending on the checked option.
        If Tag = "IncluirRecArtigo" Then
            If VerificarENCS(Utilizador, True) = True Then
                If VerificarAcesso(Utilizador, "ENC001", True) Then
                    If OPAplDirecta.Checked Then
                        If IncluirRegCadap() Then
                            OK.Enabled = True
                            Cursor = Cursors.Default
                            DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    ElseIf OPEntArmazem.Checked Then
                        If VerificarMATS(Utilizador, True) = True Then
                            If VerificarAcesso(Utilizador, "MAT005", True) Then
                                If IncluirRegEntradas() Then
                                    OK.Enabled = True
                                    Cursor = Cursors.Default
                                    DialogResult = Windows.Forms.DialogResult.OK
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' Restored whatever the outcome, so a failed check or save leaves the form open with OK
        ' usable again; after success, the DialogResult set above closes the form.
        OK.Enabled = True
        Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' Handles both option controls, so one switch can run this more than once; the body reads only
    ''' their current Checked states. Nothing happens unless Alterar is set.
    ''' </summary>
    Private Sub OPAplDirecta_CheckedChanged(sender As Object, e As EventArgs) Handles OPAplDirecta.CheckedChanged, OPEntArmazem.CheckedChanged
        If Alterar Then
            VerificarImputacao()
            If OPAplDirecta.Checked Then
                ' Direct application keeps the cost-document group usable only when
                ' Propriedades.TipoCusto is set and VerificarCORC passes; otherwise the document
                ' fields are cleared and the group disabled.
                If Propriedades.TipoCusto And VerificarCORC(Utilizador, False) Then
                    CarregarRefDocCadap()
                    GBDocCusto.Enabled = True
                Else
                    ' Tag is cleared before Text, so CodTipoDocumento_TextChanged finds no stale
                    ' prefix when the text is emptied.
                    CodTipoDocumento.Tag = ""
                    CodTipoDocumento.Text = ""
                    RefDocumento.Text = ""
                    DscDocCusto.Text = ""
                    Ref01.Text = ""
                    Ref02.Text = ""
                    GBDocCusto.Enabled = False
                End If
            ElseIf OPEntArmazem.Checked Then
                ' A warehouse entry keeps the document group only when VerificarMATS passes, and
                ' clears it otherwise in the same way as the direct-application branch.
                If VerificarMATS(Utilizador, False) Then
                    CarregarRefDocEntradas()
                    GBDocCusto.Enabled = True
                Else
                    CodTipoDocumento.Tag = ""
                    CodTipoDocumento.Text = ""
                    RefDocumento.Text = ""
                    DscDocCusto.Text = ""
                    Ref01.Text = ""
                    Ref02.Text = ""
                    GBDocCusto.Enabled = False
                End If
            End If
            ' Changing the option counts as an unsaved change, under the same lock and archive
            ' conditions.
            If RegBloqueado = False And DocCustoArquivado = False Then Aplicar.Enabled = True
        End If
    End Sub

    Private Sub OT_Click(sender As Object, e As EventArgs) Handles OT.Click
        ' Focus returns to CodOT so leaving it later fires CodOT_LostFocus and CarregarOT.
        SeleccionarOT()
        CodOT.Focus()
    End Sub

End Class
