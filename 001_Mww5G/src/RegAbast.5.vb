' Edits one record in a form whose mode is the string held in the form's Tag, such as
' "AbrirRegisto", "AbrirSaidaArmazem", "AbrirItemCusto" or "IncluirDocItemCusto". The Abrir* entry
' methods load the record. For the list-backed modes they also store the row index Reg and the row
' count TotalReg, which lets the next and previous buttons walk the caller's ListView. Field
' handlers keep numeric values in each control's Tag, recompute the total cost and enable Aplicar
' to flag unsaved changes. OK and navigation run licence and access checks, then save or insert
' before closing or moving.
Imports ObsaRen

Partial Public Class RegAbast
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves to the next row of the list the form was opened from (RegAbastecimento or MovArmazem,
    ''' chosen by Tag). It relies on Reg and TotalReg, which AbrirRegisto or AbrirSaidaArmazem set.
    ''' At the last row (Reg = TotalReg - 1) it only beeps. Otherwise pending edits are resolved
    ''' first, then the user must pass the access check on the target row, and Reg changes only when
    ''' both steps allow it.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        If Reg <> TotalReg - 1 Then
            Dim Permitido = True
            If Aplicar.Enabled Then
                ' MsgBoxStyle.OkCancel (1) plus AbortRetryIgnore (2) gives 3, the YesNoCancel
                ' value, which is why the cases test Yes, No and Cancel. Cancel stays on the
                ' current record, No discards the edits and Yes saves them.
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Permitido = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Permitido = True
                    Case MsgBoxResult.Yes
                        ' Saving gives permission to move only if the access check passes and
                        ' GravarRegisto returns True; otherwise the form stays on the current
                        ' record with its edits intact.
                        If Tag = "AbrirRegisto" Then
                            Permitido = False
                            If Funções.VerificarAcesso(Utilizador, "PAR007", True) Then
                                If GravarRegisto() Then
                                    Aplicar.Enabled = False
                                    Permitido = True
                                End If
                            End If
                        End If
                        If Tag = "AbrirSaidaArmazem" Then
                            Permitido = False
                            If Licenciamento.VerificarMATS(Utilizador, True) Then
                                If Funções.VerificarAcesso(Utilizador, "MAT009", True) Then
                                    If GravarRegisto() Then
                                        Aplicar.Enabled = False
                                        Permitido = True
                                    End If
                                End If
                            End If
                        End If
                End Select
            End If
            If Permitido Then
                If Tag = "AbrirRegisto" Then
                    ' The check uses the row at Reg + 1 before Reg changes, so a refused user
                    ' keeps the current record loaded.
                    If Not Funções.VerificarUtilizadorItemCusto(Utilizador, CInt(RegAbastecimento.ListView.Items(Reg + 1).Tag), True) Then
                        Permitido = False
                    End If
                End If
                If Tag = "AbrirSaidaArmazem" Then
                    If Not Funções.VerificarUtilizadorMovimento(Utilizador, CInt(MovArmazem.ListView.Items(Reg + 1).Tag), True) Then
                        Permitido = False
                    End If
                End If
            End If
            If Permitido Then
                ' Example: with 5 rows and Reg 2, Reg becomes 3 and the label reads "4 / 5".
                Reg += 1
                If Tag = "AbrirRegisto" Then
                    With RegAbastecimento.ListView
                        ' Selecting, focusing and scrolling the row keeps the caller's list in
                        ' step with the record shown here. The row's Tag holds the integer key
                        ' that LerRegisto loads through CodReg.
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodReg = CInt(.Items(Reg).Tag)
                        LerRegisto()
                    End With
                End If
                If Tag = "AbrirSaidaArmazem" Then
                    With MovArmazem.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntMovimento = CInt(.Items(Reg).Tag)
                        LerSaidaArmazem()
                    End With
                End If
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                ' OK stays disabled while the loaded record's cost document is archived.
                OK.Enabled = Not DocCustoArquivado
            End If
        Else
            Beep()
        End If
    End Sub
    ''' <summary>
    ''' Mirror of MoveNext_Click toward the first row. At Reg = 0 it beeps; otherwise it applies the
    ''' same save prompt and access check to row Reg - 1 before moving.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        If Reg <> 0 Then
            Dim Permitido = True
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Permitido = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Permitido = True
                    Case MsgBoxResult.Yes
                        If Tag = "AbrirRegisto" Then
                            Permitido = False
                            If Funções.VerificarAcesso(Utilizador, "PAR007", True) Then
                                If GravarRegisto() Then
                                    Aplicar.Enabled = False
                                    Permitido = True
                                End If
                            End If
                        End If
                        If Tag = "AbrirSaidaArmazem" Then
                            Permitido = False
                            If Licenciamento.VerificarMATS(Utilizador, True) Then
                                If Funções.VerificarAcesso(Utilizador, "MAT009", True) Then
                                    If GravarRegisto() Then
                                        Aplicar.Enabled = False
                                        Permitido = True
                                    End If
                                End If
                            End If
                        End If
                End Select
            End If
            If Permitido Then
                If Tag = "AbrirRegisto" Then
                    If Not Funções.VerificarUtilizadorItemCusto(Utilizador, CInt(RegAbastecimento.ListView.Items(Reg - 1).Tag), True) Then
                        Permitido = False
                    End If
                End If
                If Tag = "AbrirSaidaArmazem" Then
                    If Not Funções.VerificarUtilizadorMovimento(Utilizador, CInt(MovArmazem.ListView.Items(Reg - 1).Tag), True) Then
                        Permitido = False
                    End If
                End If
            End If
            If Permitido Then
                Reg -= 1
                If Tag = "AbrirRegisto" Then
                    With RegAbastecimento.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodReg = CInt(.Items(Reg).Tag)
                        LerRegisto()
                    End With
                End If
                If Tag = "AbrirSaidaArmazem" Then
                    With MovArmazem.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntMovimento = CInt(.Items(Reg).Tag)
                        LerSaidaArmazem()
                    End With
                End If
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                OK.Enabled = Not DocCustoArquivado
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Opens the selector, then returns focus to the code box so typing can continue there.
    ''' </summary>
    Private Sub Objecto_Click(sender As Object, e As EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        CodObjecto.Focus()
    End Sub

    ''' <summary>
    ''' Closes the form with DialogResult.OK once the work for the current Tag mode succeeds. If a
    ''' licence or access check fails, or the save fails, DialogResult stays unset and the form
    ''' remains open.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' While the documents list has focus, OK opens the selected document instead of saving,
        ' and nothing else runs.
        If LVDocumentos.Focused Then
            If LVDocumentos.SelectedItems.Count <> 0 Then AbrirRegistoDocumento()
            Exit Sub
        End If
        OK.Focus()
        Cursor = Cursors.WaitCursor
        ' Disabling OK during the work blocks a second click while saving; it is re-enabled at the
        ' end whatever the outcome.
        OK.Enabled = False
        If Tag = "AbrirDocItemCusto" Then
            If Licenciamento.VerificarCORC(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "CST001", True) Then
                    ' In the Abrir modes an unchanged record (Aplicar disabled) closes without
                    ' writing. In the Incluir modes below, the insert always runs.
                    If Aplicar.Enabled Then
                        If GravarDocItemCusto() Then DialogResult = DialogResult.OK
                    Else
                        DialogResult = DialogResult.OK
                    End If
                End If
            End If
        End If
        If Tag = "AbrirItemCusto" Then
            If Licenciamento.VerificarCORC(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "CST001", True) Then
                    If Aplicar.Enabled Then
                        If GravarRegisto() Then DialogResult = DialogResult.OK
                    Else
                        DialogResult = DialogResult.OK
                    End If
                End If
            End If
        End If
        If Tag = "AbrirRegisto" Then
            If Funções.VerificarAcesso(Utilizador, "PAR007", True) Then
                If Aplicar.Enabled Then
                    If GravarRegisto() Then DialogResult = DialogResult.OK
                Else
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "AbrirSaidaArmazem" Then
            If Licenciamento.VerificarMATS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "MAT009", True) Then
                    If Aplicar.Enabled Then
                        If GravarRegisto() Then DialogResult = DialogResult.OK
                    Else
                        DialogResult = DialogResult.OK
                    End If
                End If
            End If
        End If
        If Tag = "IncluirDocItemCusto" Then
            If Licenciamento.VerificarCORC(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "CST001", True) Then
                    If IncluirDocItemCusto() Then DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "IncluirItemCusto" Then
            If Licenciamento.VerificarCORC(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "CST001", True) Then
                    If IncluirRegisto() Then DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "IncluirRegisto" Then
            If Funções.VerificarAcesso(Utilizador, "PAR007", True) Then
                If IncluirRegisto() Then DialogResult = DialogResult.OK
            End If
        End If
        If Tag = "IncluirSaidaArmazem" Then
            If Licenciamento.VerificarMATS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "MAT009", True) Then
                    If IncluirRegisto() Then DialogResult = DialogResult.OK
                End If
            End If
        End If
        ' These lines still run when DialogResult was set, because a modal form closes only after
        ' the handler returns.
        OK.Enabled = True
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Handles both radio buttons, so it runs for each button's change and reads both Checked
    ''' states rather than the sender. Field enabling always runs; the value resets below run only
    ''' while Alterar is set.
    ''' </summary>
    Private Sub OPAplDirecta_CheckedChanged(sender As Object, e As EventArgs) Handles OPAplDirecta.CheckedChanged, OPSaidaArmazem.CheckedChanged
        If Tag <> "AbrirDocItemCusto" And Tag <> "IncluirDocItemCusto" Then
            ' Outside the document-item modes, the supplier fields are editable only for the
            ' direct option. This also requires Propriedades.TipoCusto to be set and the CORC
            ' licence check (run without a message) to pass.
            If Propriedades.TipoCusto AndAlso Licenciamento.VerificarCORC(Utilizador, False) Then
                Fornecedor.Enabled = OPAplDirecta.Checked
                CodFornecedor.Enabled = OPAplDirecta.Checked
            Else
                Fornecedor.Enabled = False
                CodFornecedor.Enabled = False
            End If
        End If
        Armazem.Enabled = OPSaidaArmazem.Checked
        CodArmazem.Enabled = OPSaidaArmazem.Checked
        CustoUnitario.Enabled = OPAplDirecta.Checked
        CustoTotal.Enabled = OPAplDirecta.Checked
        If Alterar Then
            ' Direct option: clears the warehouse, takes the article from
            ' RegObjecto.CodCombustivel and the rubric from Propriedades.RubAbastecimentos. Focus
            ' goes to the operator if it is empty, otherwise to an empty article.
            If OPAplDirecta.Checked Then
                CodArmazem.Tag = ""
                CodArmazem.Text = ""
                CodArtigo.Tag = RegObjecto.CodCombustivel
                CarregarArtigo()
                If CodOperador.Tag = "" Then
                    CodOperador.Focus()
                Else
                    If CodArtigo.Tag = "" Then
                        CodArtigo.Focus()
                    End If
                End If
                CodRubrica.Tag = Propriedades.RubAbastecimentos
                CarregarRubrica()
            Else
                ' Warehouse option: takes the warehouse from RegArmazem, clears the article and
                ' uses Propriedades.RubSaidas as rubric. Focus goes to the first empty field of
                ' operator and warehouse, else to the article.
                If OPSaidaArmazem.Checked Then
                    CodArmazem.Tag = RegArmazem.CodArmazem
                    CarregarArmazem()
                    CodArtigo.Tag = ""
                    CarregarArtigo()
                    If CodOperador.Tag = "" Then
                        CodOperador.Focus()
                    Else
                        If CodArmazem.Tag = "" Then
                            CodArmazem.Focus()
                        Else
                            CodArtigo.Focus()
                        End If
                    End If
                    CodRubrica.Tag = Propriedades.RubSaidas
                    CarregarRubrica()
                End If
            End If
            ' Changing the option marks the record as changed unless its cost document is
            ' archived.
            If Not DocCustoArquivado Then Aplicar.Enabled = True
        End If
    End Sub

    Private Sub Operador_Click(sender As Object, e As EventArgs) Handles Operador.Click
        SeleccionarOperador()
        CodOperador.Focus()
    End Sub

    Private Sub Quantidade_TextChanged(sender As Object, e As EventArgs) Handles Quantidade.TextChanged
        ' The Focused test limits this to typing by the user, so text set by code, as in
        ' Quantidade_LostFocus, neither flags a change nor recalculates.
        If Alterar And Me.Quantidade.Focused Then
            If Not DocCustoArquivado Then Aplicar.Enabled = True
            ' Tag carries the numeric value that CalcularCustoTotal reads; non-numeric text stores
            ' 0 there while the box keeps what was typed.
            Me.Quantidade.Tag = If(IsNumeric(Me.Quantidade.Text), Me.Quantidade.Text, 0)
            CalcularCustoTotal()
        End If
    End Sub
    Private Sub Quantidade_LostFocus(sender As Object, e As EventArgs) Handles Quantidade.LostFocus
        ' The text is rewritten from Tag, so an empty or non-numeric entry ends up showing 0 in
        ' the ToDecimal format.
        If Me.Quantidade.Text = "" Then Me.Quantidade.Tag = 0
        Me.Quantidade.Text = CDbl(Me.Quantidade.Tag).ToDecimal
        ToolTip.Hide(Me.Quantidade)
    End Sub

    Private Sub RefDocumento_LostFocus(sender As Object, e As EventArgs) Handles RefDocumento.LostFocus
        If Alterar Then VerificarDocumentoCusto()
    End Sub

    ''' <summary>
    ''' Any text change while Alterar is set flags a change, but the total is recomputed only for
    ''' user typing.
    ''' </summary>
    Private Sub RegParcial_TextChanged(sender As Object, e As EventArgs) Handles RegParcial.TextChanged
        If Alterar Then
            If Not DocCustoArquivado Then Aplicar.Enabled = True
        End If
        If Me.RegParcial.Focused Then
            If IsNumeric(Me.RegParcial.Text) Then
                Me.RegParcial.Tag = Me.RegParcial.Text
                ' The total is a base plus the typed partial minus a counter. The RegAnt values
                ' are used when RegAntParcial < RegFParcial, the RegF values otherwise. Example:
                ' RegAntParcial 100, RegFParcial 150, RegAntInicial 5000, RegAntContador 100 and
                ' 120 typed give 5000 + 120 - 100 = 5020.
                Me.RegTotal.Tag = If(RegAntParcial < RegFParcial, RegAntInicial + CDbl(Me.RegParcial.Text) - RegAntContador, RegFInicial + CDbl(Me.RegParcial.Text) - RegFContador)
                Me.RegTotal.Text = Funções.FormatarNumero(CDbl(Me.RegTotal.Tag))
            Else
                ' Non-numeric input zeroes both Tags and blanks the total.
                Me.RegParcial.Tag = 0
                Me.RegTotal.Tag = 0
                Me.RegTotal.Text = ""
            End If
        End If

    End Sub
    Private Sub RegTotal_Paint(sender As Object, e As PaintEventArgs) Handles RegTotal.Paint
        ' One pixel comes off the width and height because DrawRectangle covers Width + 1 by
        ' Height + 1 pixels; without it the right and bottom edges fall outside the control.
        Dim Rect As Rectangle = New Rectangle(0, 0, Me.RegTotal.Width - 1, Me.RegTotal.Height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rect)
    End Sub
    Private Sub Rubrica_Click(sender As Object, e As EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub

    Private Sub TB1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TB1.SelectedIndexChanged
        ' On the third tab (index 2) focus moves to the documents list, so OK then opens the
        ' selected document, as OK_Click checks for.
        If TB1.SelectedIndex = 2 Then
            LVDocumentos.Select()
            LVDocumentos.Focus()
        End If
    End Sub

    Private Sub TXIVA_LostFocus(sender As Object, e As EventArgs) Handles TXIVA.LostFocus
        With TXIVA
            If .Text = "" Then
                ' An emptied rate box falls back to the entry matching Propriedades.TaxaIVA, and
                ' the total is recomputed with it. FindStringExact returns -1 when nothing
                ' matches, which leaves no entry selected.
                .SelectedIndex = .FindStringExact(CDbl(Propriedades.TaxaIVA).ToDecimal)
                CalcularCustoTotal()
            End If
            ' Numeric text is rewritten through ToDecimal, the same formatting the quantity box
            ' uses.
            If IsNumeric(.Text) Then .Text = CDbl(.Text).ToDecimal
        End With
    End Sub
    Private Sub TXIVA_TextChanged(sender As Object, e As EventArgs) Handles TXIVA.TextChanged
        ' Only typing while editing flags the record as changed and recalculates the total.
        If Alterar And Me.TXIVA.Focused Then
            If Not DocCustoArquivado Then Aplicar.Enabled = True
            CalcularCustoTotal()
        End If
    End Sub

    Public Sub AbrirItemCusto()
        ' Requires a selected row in Principal.ListView; SelectedItems(0) throws when none is
        ' selected. The Tag's first character is dropped before parsing, so a Tag of "X42" gives
        ' code 42.
        CodReg = CInt(Principal.ListView.SelectedItems(0).Tag.ToString.Substring(1))
        LerRegisto()
    End Sub
    Public Sub AbrirDocItemCusto()
        ' Same key format as AbrirItemCusto but taken from RegDocCusto's list and loaded through
        ' LerItemCusto.
        CodReg = CInt(RegDocCusto.ListView.SelectedItems(0).Tag.ToString.Substring(1))
        LerItemCusto()
    End Sub
    ''' <summary>
    ''' Entry point for navigation: stores the selected row's index and the row count so
    ''' MoveNext_Click and MovePrevious_Click can walk RegAbastecimento's list. It then loads that
    ''' row; the third of ten rows shows "3 / 10".
    ''' </summary>
    Public Sub AbrirRegisto()
        With RegAbastecimento.ListView
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            CodReg = CInt(.SelectedItems(0).Tag)
            LerRegisto()
        End With
    End Sub
    ''' <summary>
    ''' The selected row's text is used as a file path and passed to Process.Start, which opens it
    ''' with its associated program. A start failure, a missing file and an empty selection each
    ''' show their own message, and focus returns to the list in every case.
    ''' </summary>
    Public Sub AbrirRegistoDocumento()
        With LVDocumentos
            If .SelectedItems.Count <> 0 Then
                If IO.File.Exists(.SelectedItems(0).Text) Then
                    Try
                        Process.Start(.SelectedItems(0).Text)
                    Catch Ex As Exception
                        MsgBox(Funções.LoadString("F1007"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End Try
                Else
                    MsgBox(Funções.LoadString("F0669"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Same as AbrirRegisto for MovArmazem's list; the row Tag is the movement key that
    ''' LerSaidaArmazem loads.
    ''' </summary>
    Public Sub AbrirSaidaArmazem()
        With MovArmazem.ListView
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            CodIntMovimento = CInt(.SelectedItems(0).Tag)
            LerSaidaArmazem()
        End With
    End Sub

    ''' <summary>
    ''' When the record's cost document CodIntDocCusto differs from CodIntDocCustoBD, both documents
    ''' get their values refreshed, CodIntDocCustoBD first. When they match, one refresh runs.
    ''' </summary>
    Public Sub ActualizarDocumentoCusto()
        If CodIntDocCusto = CodIntDocCustoBD Then
            Main.ActualizarValorDocumentoCusto(CodIntDocCusto)
        Else
            Main.ActualizarValorDocumentoCusto(CodIntDocCustoBD)
            Main.ActualizarValorDocumentoCusto(CodIntDocCusto)
        End If
    End Sub
    Public Sub ApagarSaidaArmazem()
        ' -1 marks the absence of a movement, so nothing is deleted; the Integer key is
        ' concatenated into the SQL.
        If CodIntMovimento <> -1 Then
            Funções.BDDelete("DELETE FROM Movimentos WHERE UltMovMto = " & CodIntMovimento)
        End If
    End Sub
    Public Sub ApagarSaidaArmazemLote()
        ' Same -1 rule as ApagarSaidaArmazem, applied to the MovLotes rows of the movement.
        If CodIntMovimento <> -1 Then
            Funções.BDDelete("DELETE FROM MovLotes WHERE UltMovMto = " & CodIntMovimento)
        End If
    End Sub

    ''' <summary>
    ''' Converts an article cost into the unit cost field. With a local currency set that differs
    ''' from the global one, a cost in another currency is divided by RegArmazem.VlrMoeda and
    ''' multiplied by RegMoeda.Valor. Otherwise a cost in a currency other than the global one is
    ''' only divided by VlrMoeda. With no warehouse currency, or one equal to the target, the cost
    ''' passes unchanged.
    ''' </summary>
    Public Sub CalcularCustoArtigo(CstArtigo As Double)
        Dim Valor As Double = 0
        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
            If RegArmazem.CodMoeda <> "" AndAlso RegArmazem.CodMoeda <> Principal.MoedaLocal Then
                ' A zero rate leaves Valor at 0 rather than dividing by zero. Example: cost 10,
                ' VlrMoeda 2 and RegMoeda.Valor 3 give 10 / 2 * 3 = 15.
                If RegArmazem.VlrMoeda <> 0 Then
                    Valor = (CstArtigo / RegArmazem.VlrMoeda)
                    Valor *= RegMoeda.Valor
                End If
            Else
                Valor = CstArtigo
            End If
        Else
            If RegArmazem.CodMoeda <> "" AndAlso RegArmazem.CodMoeda <> Principal.MoedaGlobal Then
                If RegArmazem.VlrMoeda <> 0 Then Valor = (CstArtigo / RegArmazem.VlrMoeda)
            Else
                Valor = CstArtigo
            End If
        End If
        ' Tag keeps the full value for CalcularCustoTotal, while the text shows three decimals
        ' with digit grouping.
        CustoUnitario.Tag = Valor
        CustoUnitario.Text = Valor.ToString("#,##0.000")
    End Sub
    ''' <summary>
    ''' Reads quantity and unit cost from the Tags and the rate from TXIVA's text. Example: quantity
    ''' 4, unit cost 2.5 and rate 23 give 4 * 2.5 * 1.23 = 12.3. A non-numeric rate drops the tax
    ''' factor, and a non-numeric quantity or unit cost gives 0.
    ''' </summary>
    Public Sub CalcularCustoTotal()
        If IsNumeric(Quantidade.Tag) And IsNumeric(CustoUnitario.Tag) And IsNumeric(TXIVA.Text) Then
            CustoTotal.Tag = CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag) * (1 + (CDbl(TXIVA.Text) / 100))
        ElseIf IsNumeric(Quantidade.Tag) And IsNumeric(CustoUnitario.Tag) Then
            CustoTotal.Tag = CDbl(Quantidade.Tag) * CDbl(CustoUnitario.Tag)
        Else
            CustoTotal.Tag = 0
        End If
        CustoTotal.Text = CDbl(CustoTotal.Tag).ToDecimal
    End Sub

    ''' <summary>
    ''' Looks up TempoFunc rows with OptAptTmp = 1 for the current object and uses them to mark
    ''' three tables through BDActualizar with the single DatUltTfc parameter. It then starts
    ''' FAguardarIndicadores.BWCalcTempos.
    ''' </summary>
    Public Sub CalcularTemposFuncionamento()
        Dim Comando As String
        'Marcar Tempo Funcionamento Peça
        Dim Param(0) As Functions.Param
        Param(0).Campo = "DatUltTfc"
        Param(0).Tipo = DbType.DateTime
        Param(0).Valor = ""
        ' For type 'P' rows, the Options update runs only when at least one row exists, and it is
        ' given an empty condition.
        Comando = "SELECT UltAptTmp FROM TempoFunc WHERE CodTipReg = 'P' AND OptAptTmp = 1 AND CodObjRef = '" & Funções.FixString(RegObjecto.CodObjecto) & "'"
        Using DSTemp = Funções.BDSelect(Comando)
            If DSTemp.Tables.Count <> 0 Then
                If DSTemp.Tables(0).Rows.Count <> 0 Then
                    Funções.BDActualizar("Options", Param, "")
                End If
            End If
            DSTemp.Clear()
        End Using
        'Marcar Tempo Funcionamento Sistema
        Comando = "SELECT CodSistem FROM TempoFunc WHERE CodTipReg = 'S' AND OptAptTmp = 1 AND CodObjRef = '" & Funções.FixString(RegObjecto.CodObjecto) & "'"
        ' For systems and objects the SELECT is not run here; it is wrapped as an IN subquery and
        ' passed as the update's condition.
        Comando = "CodSistem IN (" & Comando & ")"
        Funções.BDActualizar("Sistemas", Param, Comando)
        'Marcar Tempo Funcionamento Objecto
        Comando = "SELECT CodObjeto FROM TempoFunc WHERE CodTipReg = 'O' AND OptAptTmp = 1 AND CodObjRef = '" & Funções.FixString(RegObjecto.CodObjecto) & "'"
        Comando = "CodObjeto IN (" & Comando & ")"
        Funções.BDActualizar("Objectos", Param, Comando)
        ' RunWorkerAsync throws InvalidOperationException while the worker is busy, so a run
        ' already in progress is left to finish instead of starting a second one.
        If Not FAguardarIndicadores.BWCalcTempos.IsBusy Then
            FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
        End If
    End Sub

End Class
