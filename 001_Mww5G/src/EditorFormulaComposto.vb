' Implements a modal dialog in which the user assembles a compound formula from numbers, the four
' arithmetic operators, parentheses and parameter tokens, using either the keyboard or clickable
' labels that act as a virtual keypad. Every keystroke, label click and selector dialog result is
' turned into one token string and passed to ConstruirFormula. That method inspects the end of
' Formula.Text and then appends, rewrites the last space-separated unit, or beeps. Parameter
' tokens are inserted with a ",...)" placeholder, which a filter selection must replace before the
' formula can continue. On confirmation, ValidarFormula checks the text and ValidarUnidades checks
' units, then FinalizarFormula writes the language-converted formula into Formula.Tag for the
' caller.
Option Explicit On
Imports ObsaRen

Public Class EditorFormulaComposto
    ''' <summary>
    ''' The helper objects are built with the form and take the product code that Principal.Produto
    ''' holds at that moment. In the code shown, Funções supplies localized strings and article
    ''' loading. Indicadores supplies parameter-name conversion, unit lookups and the unit check of
    ''' the final expression. Propriedades supplies the interface language and the monetary unit.
    ''' </summary>
    Private Funções As New Functions With {.Produto = Principal.Produto}
    Private Indicadores As New Indicadores With {.Produto = Principal.Produto}
    Private Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Target language for the stored formula. FinalizarFormula passes it to the second name
    ''' conversion, so it should be set before the user confirms; if left unset, the conversion
    ''' receives 0.
    ''' </summary>
    Public IdiomaFormula As Integer
    ''' <summary>
    ''' Unmanaged icon handle created in the Load handler. It is kept in a field so the Disposed
    ''' handler can release it, because an Icon obtained through Icon.FromHandle does not take
    ''' ownership of the handle.
    ''' </summary>
    Private IconeHandle As IntPtr = IntPtr.Zero

    '------------------------------------------------------- EDITOR FORMULA -----------------------------------------------------------
    Private Sub EditorFormulaComposto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        '----------------------------------- Cancelar -----------------------------------
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            ' Escape closes the modal dialog as cancelled without running any validation, so
            ' Formula.Tag is not written on this path.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel

            '----------------------------------- Apagar -----------------------------------
        ElseIf e.KeyCode = Windows.Forms.Keys.Back Then
            ' Backspace is handled here, not in KeyPress, because KeyPress only accepts the
            ' characters in its fixed list. It sends the same arrow token as the delete label, so
            ' keyboard and mouse deletion share one code path.
            ConstruirFormula("←")   'Acção apagar

            '----------------------------------- Confirmar -----------------------------------
        ElseIf e.KeyCode = Windows.Forms.Keys.Enter Then
            '---------------------------------- Validar Formula Composta -------------------------------
            If ValidarFormula() = True Then
                ' Enter closes with OK only when ValidarFormula succeeds. On failure the
                ' validation has already shown its message and the dialog stays open, although
                ' trailing operators may already have been trimmed from the text.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If

        End If

    End Sub
    ''' <summary>
    ''' Typed characters act as shortcuts for the virtual keypad: each allowed character becomes the
    ''' same token the matching label would send.
    ''' </summary>
    Private Sub EditorFormulaComposto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        ' InStr returns the 1-based position of the typed character in the allowed set, so 0 means
        ' the key is ignored. Letters and other symbols therefore never reach the formula from the
        ' keyboard.
        If InStr("0123456789+-*/(),.", e.KeyChar) > 0 Then   'Acções rápidas
            ' Both decimal separators are normalized to a comma, the only separator
            ' ConstruirFormula recognizes. Typing '.' after '12' therefore yields '12,'.
            ConstruirFormula(CStr(IIf(e.KeyChar = "," Or e.KeyChar = ".", ",", e.KeyChar)))
        End If

    End Sub
    ''' <summary>
    ''' Localizes the window title, the two buttons and every tab label through Funções.LoadString,
    ''' and builds the window icon from an embedded bitmap.
    ''' </summary>
    Private Sub EditorFormulaComposto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '----------------------------------- Homologação de Idioma -----------------------------
        With Funções
            '---------------------------------- Janela -----------------------------------------
            Using Imagem As System.Drawing.Bitmap = My.Resources.Calculadora
                ' GetHicon creates an unmanaged handle that outlives the bitmap released by the
                ' Using block. Storing it in IconeHandle is what allows the Disposed handler to
                ' destroy it later.
                IconeHandle = Imagem.GetHicon
            End Using
            ' The Icon only wraps the handle; disposing this Icon object would not release the
            ' handle, which is why the explicit DestroyIcon call exists.
            Me.Icon = System.Drawing.Icon.FromHandle(IconeHandle)
            Me.Text = .LoadString("F1897")

            '            ---------------------------------- Botões -----------------------------------------

            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")

            '----------------------------------- Tabs Teclado Virtual -----------------------
            Me.TParamAuto.Text = .LoadString("F1399")
            Me.TParamMan.Text = .LoadString("F1400")
            Me.TRubricas.Text = .LoadString("F0242")

            Me.TArtigos.Text = .LoadString("F0431")
            ' The caption of the objects tab depends on the product code: two specific codes get
            ' one string key and every other code gets another. The same product split chooses the
            ' hint and placeholder messages later on.
            Select Case Principal.Produto
                Case "AWW", "AWWE" : Me.TObjectos.Text = .LoadString("F1520")
                Case Else : Me.TObjectos.Text = .LoadString("F0196")
            End Select

            Me.TSistemas.Text = .LoadString("F0236")
            Me.TCenCustos.Text = .LoadString("F0220")
            Me.TClientes.Text = .LoadString("F0221")
            Me.TTiposTrabalho.Text = .LoadString("F0245")

        End With

    End Sub
    Private Sub EditorFormulaComposto_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        ' Releases the handle created in Load. The zero check covers a form that is disposed
        ' without Load ever having run, where no handle exists.
        If IconeHandle <> IntPtr.Zero Then ObsaRen.Win32.DestroyIcon(IconeHandle)

    End Sub
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click

        ' Same effect as Escape: the dialog closes without validation and Formula.Tag is left
        ' untouched.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub
    ''' <summary>
    ''' One paint handler serves every keypad label, every tab label and the formula display, so all
    ''' of them get the same thin CadetBlue frame.
    ''' </summary>
    Private Sub Formula_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles T1.Paint, T2.Paint, T3.Paint, T4.Paint, T5.Paint, T6.Paint, T7.Paint, T8.Paint, T9.Paint, T0.Paint, TPonto.Paint, TApagar.Paint, TLimpar.Paint, TParFechado.Paint, TParAberto.Paint, TMais.Paint, TMenos.Paint, TMultiplicar.Paint, TDividir.Paint, TParamAuto.Paint, TParamMan.Paint, TTiposTrabalho.Paint, TCenCustos.Paint, TSistemas.Paint, TRubricas.Paint, TObjectos.Paint, TArtigos.Paint, TClientes.Paint, Formula.Paint

        ' The rectangle is one pixel smaller than the control because DrawRectangle covers width+1
        ' by height+1 pixels; without the -1 the right and bottom edges would fall outside and not
        ' be drawn. The width and height are read late-bound from sender.
        e.Graphics.DrawRectangle(Pens.CadetBlue, New Rectangle(0, 0, sender.width - 1, sender.height - 1))


    End Sub
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click

        ' Mirrors the Enter path: when ValidarFormula returns False, the dialog remains open so
        ' the user can correct the formula.
        If ValidarFormula() = True Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub
    ''' <summary>
    ''' The digit labels and the separator label behave like buttons through these four handlers:
    ''' light grey at rest, dark grey on hover, and the darkest shade while pressed.
    ''' </summary>
    Private Sub T0_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles T1.MouseDown, T2.MouseDown, T3.MouseDown, T4.MouseDown, T5.MouseDown, T6.MouseDown, T7.MouseDown, T8.MouseDown, T9.MouseDown, T0.MouseDown, TPonto.MouseDown

        ' Digit labels get a darker pressed colour than their hover colour, unlike the operator
        ' and tab labels, whose pressed colour equals their hover colour.
        sender.BackColor = Color.DimGray

    End Sub
    Private Sub T0_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T1.MouseEnter, T2.MouseEnter, T3.MouseEnter, T4.MouseEnter, T5.MouseEnter, T6.MouseEnter, T7.MouseEnter, T8.MouseEnter, T9.MouseEnter, T0.MouseEnter, TPonto.MouseEnter

        sender.BackColor = Color.DarkGray

    End Sub
    Private Sub T0_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T1.MouseLeave, T2.MouseLeave, T3.MouseLeave, T4.MouseLeave, T5.MouseLeave, T6.MouseLeave, T7.MouseLeave, T8.MouseLeave, T9.MouseLeave, T0.MouseLeave, TPonto.MouseLeave

        sender.BackColor = Color.LightGray

    End Sub
    Private Sub T0_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles T1.MouseUp, T2.MouseUp, T3.MouseUp, T4.MouseUp, T5.MouseUp, T6.MouseUp, T7.MouseUp, T8.MouseUp, T9.MouseUp, T0.MouseUp, TPonto.MouseUp
        ' The colour is reset before any test, so a press that is released elsewhere, or with
        ' another button, never leaves the label looking pressed.
        sender.BackColor = Color.LightGray

        ' Only a left-button release inserts a token; releasing the right or middle button just
        ' restores the colour.
        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' MouseUp coordinates are relative to the label, so MouseOver checks whether the
            ' pointer is still over it, and releasing outside cancels the press as with a normal
            ' button. The label's caption is the token itself, so each caption must equal one of
            ' the Case values in ConstruirFormula, or the click does nothing.
            If MouseOver(sender, e.Location) Then ConstruirFormula(sender.Text)

        End If

    End Sub
    ''' <summary>
    ''' Operator, parenthesis, clear and delete labels share one set of visual handlers. Their
    ''' captions are sent verbatim as tokens, which includes the delete arrow and the clear letter
    ''' matched in ConstruirFormula.
    ''' </summary>
    Private Sub TApagar_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TDividir.MouseDown, TMultiplicar.MouseDown, TMenos.MouseDown, TMais.MouseDown, TParAberto.MouseDown, TParFechado.MouseDown, TLimpar.MouseDown, TApagar.MouseDown

        sender.BackColor = Color.DarkGray

    End Sub
    Private Sub TApagar_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDividir.MouseEnter, TMultiplicar.MouseEnter, TMenos.MouseEnter, TMais.MouseEnter, TParAberto.MouseEnter, TParFechado.MouseEnter, TLimpar.MouseEnter, TApagar.MouseEnter

        sender.BackColor = Color.DarkGray

    End Sub
    Private Sub TApagar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDividir.MouseLeave, TMultiplicar.MouseLeave, TMenos.MouseLeave, TMais.MouseLeave, TParAberto.MouseLeave, TParFechado.MouseLeave, TLimpar.MouseLeave, TApagar.MouseLeave

        sender.BackColor = Color.LightGray

    End Sub
    Private Sub TApagar_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TDividir.MouseUp, TMultiplicar.MouseUp, TMenos.MouseUp, TMais.MouseUp, TParAberto.MouseUp, TParFechado.MouseUp, TLimpar.MouseUp, TApagar.MouseUp
        sender.BackColor = Color.LightGray

        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' Because the caption is passed unchanged, the delete label's caption must be the same
            ' arrow character that KeyDown sends for Backspace, and the clear label's caption must
            ' be "C" to reach the clearing branch.
            If MouseOver(sender, e.Location) Then ConstruirFormula(sender.Text)

        End If

    End Sub
    ''' <summary>
    ''' The tab labels that open selector dialogs share these visual handlers, but each has its own
    ''' MouseUp handler because each opens a different selector.
    ''' </summary>
    Private Sub TParamAuto_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TRubricas.MouseDown, TParamAuto.MouseDown, TParamMan.MouseDown, TTiposTrabalho.MouseDown, TArtigos.MouseDown, TObjectos.MouseDown, TSistemas.MouseDown, TCenCustos.MouseDown, TClientes.MouseDown

        sender.BackColor = Color.DarkGray

    End Sub
    Private Sub TParamAuto_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TRubricas.MouseEnter, TParamAuto.MouseEnter, TParamMan.MouseEnter, TTiposTrabalho.MouseEnter, TArtigos.MouseEnter, TObjectos.MouseEnter, TSistemas.MouseEnter, TCenCustos.MouseEnter, TClientes.MouseEnter

        sender.BackColor = Color.DarkGray

    End Sub
    Private Sub TParamAuto_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TRubricas.MouseLeave, TParamAuto.MouseLeave, TParamMan.MouseLeave, TTiposTrabalho.MouseLeave, TArtigos.MouseLeave, TObjectos.MouseLeave, TSistemas.MouseLeave, TCenCustos.MouseLeave, TClientes.MouseLeave

        sender.BackColor = Color.LightGray

    End Sub
    Private Sub TParamAuto_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TParamAuto.MouseUp
        sender.BackColor = Color.LightGray

        ' Unlike the keypad handlers, the tab MouseUp handlers do not check which mouse button was
        ' released, so releasing any button over the label opens the selector.
        If MouseOver(sender, e.Location) Then SeleccionarParamAuto()  '------------------------ Parâmetros Automáticos

    End Sub
    Private Sub TParamMan_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TParamMan.MouseUp
        sender.BackColor = Color.LightGray

        If MouseOver(sender, e.Location) Then SeleccionarParamMan() 'Parâmetros Manuais

    End Sub
    Private Sub TRubricas_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TRubricas.MouseUp
        sender.BackColor = Color.LightGray

        ' The rubric selector also requires the formula to end where an operand may start; that
        ' check is inside SeleccionarRubrica, not in this handler.
        If MouseOver(sender, e.Location) Then SeleccionarRubrica() '----------------------- Rubricas

    End Sub
    Private Sub TArtigos_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TArtigos.MouseUp
        sender.BackColor = Color.LightGray

        If MouseOver(sender, e.Location) Then SeleccionarArtigo() 'Artigos

    End Sub
    Private Sub TObjectos_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TObjectos.MouseUp
        sender.BackColor = Color.LightGray

        ' Object selection is only offered while a parameter is waiting for its filter;
        ' SeleccionarObjecto beeps otherwise.
        If MouseOver(sender, e.Location) Then SeleccionarObjecto() 'Objectos

    End Sub
    Private Sub TSistemas_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TSistemas.MouseUp
        sender.BackColor = Color.LightGray

        If MouseOver(sender, e.Location) Then SeleccionarSistema() 'Sistemas

    End Sub
    Private Sub TCenCustos_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TCenCustos.MouseUp
        sender.BackColor = Color.LightGray

        If MouseOver(sender, e.Location) Then SeleccionarCentroCusto() 'Centros Custo

    End Sub
    Private Sub TClientes_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TClientes.MouseUp
        sender.BackColor = Color.LightGray

        If MouseOver(sender, e.Location) Then SeleccionarCliente() 'Clientes

    End Sub
    Private Sub TTiposTrabalho_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TTiposTrabalho.MouseUp
        sender.BackColor = Color.LightGray

        ' This is the only selector opened without first checking the end of the formula. The
        ' placeholder check happens afterwards inside ConstruirFormula, which beeps once the
        ' dialog closes if no ',...)' is pending.
        If MouseOver(sender, e.Location) Then SeleccionarTipoTrabalho()

    End Sub

    'Funções
    Public Sub ConstruirFormula(ByVal Valor As String)

        ' Central editing routine that every input path calls with one token. Single-character
        ' tokens are matched exactly in the Select Case; parameter and filter tokens are
        ' recognized by prefix afterwards. Each branch accepts the token only where the formula
        ' would still be well formed, and beeps otherwise. TparenteseAberto is used only by the
        ' closing-parenthesis case.
        Dim TparenteseAberto As Integer = 0

        Dim i As Integer = 0
        ' Outcome flag for the hint label at the end. Only the value 1, set after a parameter
        ' token is inserted, makes the hint appear; -1 and 0 both leave the label empty.
        Dim RetornoOK As Integer = 0
        ' Holds the last space-separated unit of the formula, for example '(5' in '1 + (5'.
        ' Operators and new operands are always written with a leading space, so this split
        ' isolates the unit currently being edited.
        Dim UltimoParametro As String = String.Empty
        ' Collects the opening parentheses stripped from the front of the last unit, so they can
        ' be put back after the unit is rewritten. For example, '((5' splits into '((' here and
        ' '5' in UltimoParametro.
        Dim ParteIncompleta As String = String.Empty

        With Formula

            ' Multi-character tokens such as 'PAuto(...' match no Case here; they fall through
            ' Case Else and are handled by the prefix checks after End With.
            Select Case Valor

                ' A digit is appended only where a number may start or continue. The length test
                ' below keeps the text at no more than 255 characters.
                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                    '-------------------------------------------------------- NÚMEROS --------------------------------------------------

                    '--------------------------- Tratamento Formula (Stop - Máximo 254 Carateres) ----------------------------
                    If .Text.Length < 255 Then

                        ' A number that starts the formula, or starts a group after '(', may not
                        ' begin with 0: an empty text plus '0' beeps, while plus '7' gives '7'. A
                        ' value below one is entered through the comma key, which inserts '0,'.
                        If .Text = "" Or .Text.EndsWith("(") Then
                            '------------------------ Começar a Formula ---------------------------
                            If Valor <> "0" Then
                                .Text = .Text & Valor
                            Else
                                Beep()
                            End If

                        ElseIf IsNumeric(.Text.Substring(.Text.Length - 1)) Or .Text.EndsWith(",") Then
                            '------------------------ Unidade depois de Número e Ponto Flutuante ---------------------------
                            .Text = .Text & Valor

                        ' After an operator the digit starts a new space-separated unit: '1 +'
                        ' plus '4' gives '1 + 4'. A leading 0 is refused here as well.
                        ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Then
                            '------------------------ Unidade depois de Sinal aritmético e Aspa ---------------------------
                            If Valor <> "0" Then
                                .Text = .Text & " " & Valor
                            Else
                                Beep()
                            End If

                        ' A digit right after ')' is refused because the formula has no implicit
                        ' multiplication. This also covers a parameter, complete or still showing
                        ' its ',...)' placeholder, since both end in ')'.
                        ElseIf .Text.EndsWith(")") Then
                            '------------------------ Unidade depois de Parêntese Fechado ---------------------------
                            Beep()

                        End If

                    Else
                        '------------------------- Tamanho Máximo Formula ----------------------------
                        MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    End If

                ' The comma starts the fractional part of a number. The limit of 253 leaves room
                ' for the up to three characters (' 0,') that this case can add.
                Case ","
                    '--------------------------------------------------------- ASPA -----------------------------------------------------

                    '--------------------------- Tratamento Formula (Stop - Máximo 253 Carateres) ----------------------------
                    If .Text.Length < 253 Then

                        ' An empty formula becomes '0,', so a fraction always has an integer part
                        ' in front of it.
                        If .Text = "" Then
                            '------------------------ Começar a Formula ---------------------------
                            .Text = .Text & "0,"

                        Else
                            ' With a space present, only the last unit is examined, so a comma
                            ' already used in an earlier number does not block a new number from
                            ' taking one.
                            If .Text.LastIndexOf(" ") <> -1 Then
                                '-------------------------------------------------------- ULTIMA UNIDADE --------------------------------------------
                                UltimoParametro = .Text.Substring(.Text.LastIndexOf(" ") + 1)

                                ' Parameter tokens carry commas of their own, so a decimal
                                ' separator directly after one is refused.
                                If Not (UltimoParametro.Contains("PAuto(") Or UltimoParametro.Contains("PMan(") Or UltimoParametro.Contains("PRub(") Or UltimoParametro.Contains("QArt(")) Then
                                    '------------------------ Unidade depois de Espaço ---------------------------
                                    ParteIncompleta = ""
                                    ' Peels every '(' off the unit, for example '((' from '((5',
                                    ' so the remaining number or operator can be tested on its
                                    ' own.
                                    Do While UltimoParametro.Contains("(")
                                        ParteIncompleta = ParteIncompleta & UltimoParametro.Substring(UltimoParametro.IndexOf("("), 1)
                                        UltimoParametro = UltimoParametro.Remove(UltimoParametro.IndexOf("("), 1)
                                    Loop

                                    If UltimoParametro = "" Then
                                        ' The unit held only parentheses: '1 + (' becomes '1 +
                                        ' (0,'.
                                        UltimoParametro = "0,"
                                    ElseIf IsNumeric(UltimoParametro) Then
                                        ' The Contains test stops a second comma in the same
                                        ' number: '12' becomes '12,', while '12,5' beeps.
                                        If Not UltimoParametro.Contains(",") Then
                                            UltimoParametro = UltimoParametro & ","
                                        Else
                                            Beep()
                                        End If
                                    ElseIf UltimoParametro.EndsWith("+") Or UltimoParametro.EndsWith("-") Or UltimoParametro.EndsWith("*") Or UltimoParametro.EndsWith("/") Then
                                        ' The unit is a bare operator, so a new number '0,' is
                                        ' started after it: '1 +' becomes '1 + 0,'.
                                        UltimoParametro = UltimoParametro & " 0,"
                                    Else
                                        ' Anything else, such as a closing parenthesis, beeps. The
                                        ' rebuild below then writes the unit back unchanged.
                                        Beep()
                                    End If

                                    ' Reassembles the text from everything up to the last space,
                                    ' the stripped parentheses and the rewritten unit. On the beep
                                    ' paths this reproduces the original text exactly.
                                    .Text = .Text.Remove(.Text.LastIndexOf(" ") + 1) & ParteIncompleta & UltimoParametro

                                Else
                                    Beep()
                                End If

                            Else
                                ' No space means the formula is still a single unit. Leading '('
                                ' characters must be peeled off before the number test, and this
                                ' time it is done directly on the text box, so the original is
                                ' saved first for restoring.
                                If .Text.StartsWith("(") Then
                                    '------------------------ Unidade depois do Parêntese Aberto ---------------------------
                                    ParteIncompleta = ""
                                    UltimoParametro = .Text
                                    ' Removes every '(' in the text; the prefix is rebuilt from
                                    ' the parentheses removed, so '((' plus a comma becomes
                                    ' '((0,'.
                                    Do While .Text.Contains("(")
                                        ParteIncompleta = ParteIncompleta & .Text.Substring(.Text.IndexOf("("), 1)
                                        .Text = .Text.Remove(.Text.IndexOf("("), 1)
                                    Loop

                                    If .Text = "" Then
                                        .Text = ParteIncompleta & "0,"
                                    Else
                                        If IsNumeric(.Text.Substring(.Text.Length - 1)) Then
                                            If Not .Text.Contains(",") Then
                                                .Text = ParteIncompleta & .Text & ","
                                            Else
                                                ' A second comma in the number: the saved original
                                                ' text is restored before the beep, because the loop
                                                ' above has already stripped its parentheses.
                                                .Text = UltimoParametro
                                                Beep()
                                            End If
                                        Else
                                            ' The last character is not a digit, for example ')'
                                            ' in '(5)': the original text is restored silently.
                                            .Text = UltimoParametro
                                        End If
                                    End If

                                Else
                                    ' A plain single number takes one comma: '53' becomes '53,',
                                    ' and a second comma beeps.
                                    If IsNumeric(.Text.Substring(.Text.Length - 1)) Then
                                        '------------------------ Unidade depois de Número ---------------------------
                                        If Not .Text.Contains(",") Then
                                            .Text = .Text & ","
                                        Else
                                            Beep()
                                        End If

                                    ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Then
                                        '------------------------ Unidade depois de Sinal aritmético ---------------------------
                                        .Text = .Text & " 0,"

                                    Else
                                        '------------------------ Unidade depois de Parêntese Fechado ---------------------------
                                        Beep()

                                    End If

                                End If

                            End If

                        End If

                    Else
                        '------------------------- Tamanho Máximo Formula ----------------------------
                        MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    End If

                ' The four operator cases share one pattern. They refuse on an empty formula and
                ' after a parameter still showing ',...)'. They replace a different trailing
                ' operator, and otherwise append the operator with a leading space. The limit of
                ' 254 leaves room for the two characters added.
                Case "+"
                    '--------------------------------------------------------- MAIS -----------------------------------------------------

                    '--------------------------- Tratamento Formula (Stop - Máximo 254 Carateres) ----------------------------
                    If .Text.Length < 254 Then

                        ' An operator cannot start the formula, so an empty text beeps.
                        If Not .Text = "" Then

                            If .Text.LastIndexOf(" ") <> -1 Then
                                '-------------------------------------------------------- ULTIMA UNIDADE --------------------------------------------
                                UltimoParametro = .Text.Substring(.Text.LastIndexOf(" ") + 1)

                                ' A completed parameter such as 'PAuto(x,Obj(7))' accepts the
                                ' operator. One still waiting for its filter ends with ',...)' and
                                ' beeps, so the filter must be chosen before the formula can
                                ' continue.
                                If UltimoParametro.Contains("PAuto(") Or UltimoParametro.Contains("PMan(") Or UltimoParametro.Contains("PRub(") Or UltimoParametro.Contains("QArt(") Then
                                    '------------------------ Unidade depois de Parâmetro ---------------------------
                                    If Not UltimoParametro.EndsWith(",...)") Then
                                        UltimoParametro = UltimoParametro & " +"
                                    Else
                                        Beep()
                                    End If

                                Else
                                    '------------------------ Unidade depois de Espaço ---------------------------
                                    ParteIncompleta = ""
                                    ' Opening parentheses in front of the number are set aside so
                                    ' that IsNumeric and CDbl see only the number; they are
                                    ' restored by the rebuild below.
                                    Do While UltimoParametro.Contains("(")
                                        ParteIncompleta = ParteIncompleta & UltimoParametro.Substring(UltimoParametro.IndexOf("("), 1)
                                        UltimoParametro = UltimoParametro.Remove(UltimoParametro.IndexOf("("), 1)
                                    Loop

                                    If IsNumeric(UltimoParametro) Then
                                        ' The number is rewritten through CDbl, which removes
                                        ' redundant formatting such as trailing zeros after the
                                        ' comma. The result is formatted with the current culture,
                                        ' so '3,50' becomes '3,5 +' under a comma-decimal culture.
                                        UltimoParametro = CDbl(UltimoParametro) & " +"
                                    ElseIf UltimoParametro.EndsWith(",") Then
                                        ' Covers a trailing comma that IsNumeric did not accept:
                                        ' the comma is dropped, so '5,' becomes '5 +'.
                                        UltimoParametro = UltimoParametro.Remove(UltimoParametro.Length - 1, 1) & " +"
                                    ElseIf UltimoParametro.EndsWith(")") Then
                                        UltimoParametro = UltimoParametro & " +"
                                    ElseIf UltimoParametro.EndsWith("-") Or UltimoParametro.EndsWith("*") Or UltimoParametro.EndsWith("/") Then
                                        ' A different trailing operator is swapped rather than
                                        ' stacked, so '1 -' becomes '1 +'. A trailing '+' matches
                                        ' none of these branches, so pressing '+' twice leaves '1
                                        ' +' unchanged.
                                        UltimoParametro = UltimoParametro.Remove(UltimoParametro.Length - 1, 1) & "+"
                                    End If

                                End If

                                ' Same reassembly as in the comma case; when no branch matched,
                                ' for example after a bare '(', the text comes back unchanged.
                                .Text = .Text.Remove(.Text.LastIndexOf(" ") + 1) & ParteIncompleta & UltimoParametro

                            Else

                                '------------------------ Unidade depois de Parâmetro ---------------------------
                                If IsNumeric(.Text.Substring(.Text.Length - 1)) Then
                                    ' Single-unit formula ending in a digit: the leading
                                    ' parentheses are peeled off, the number is normalized with
                                    ' CDbl, and the parentheses are put back, so '((5' becomes
                                    ' '((5 +'.
                                    ParteIncompleta = ""
                                    Do While .Text.Contains("(")
                                        ParteIncompleta = ParteIncompleta & .Text.Substring(.Text.IndexOf("("), 1)
                                        .Text = .Text.Remove(.Text.IndexOf("("), 1)
                                    Loop
                                    .Text = ParteIncompleta & CDbl(.Text) & " +"

                                ' A dangling comma is dropped before the operator: '5,' becomes '5
                                ' +'.
                                ElseIf .Text.EndsWith(",") Then
                                    '------------------------ Unidade depois de Aspa ---------------------------
                                    .Text = .Text.Remove(.Text.Length - 1, 1) & " +"

                                ' A closing parenthesis or a completed parameter accepts the
                                ' operator; a pending placeholder beeps instead.
                                ElseIf .Text.EndsWith(")") Then
                                    '------------------------ Unidade depois de Parêntese Fechado ---------------------------
                                    If Not .Text.EndsWith(",...)") Then
                                        .Text = .Text & " +"
                                    Else
                                        Beep()
                                    End If

                                ElseIf .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Then
                                    '------------------------ Unidade depois de Sinal aritmético ---------------------------
                                    .Text = .Text.Remove(.Text.Length - 1, 1) & "+"

                                End If

                            End If

                        Else
                            Beep()

                        End If

                    Else
                        '------------------------- Tamanho Máximo Formula ----------------------------
                        MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    End If

                ' Same rules as '+', with '-' as the operator inserted or substituted. There is no
                ' unary minus: after '(' or on an empty text, '-' either beeps or leaves the text
                ' unchanged, so no group can start with a negative number.
                Case "-"
                    '--------------------------------------------------------- MENOS -----------------------------------------------------

                    '--------------------------- Tratamento Formula (Stop - Máximo 254 Carateres) ----------------------------
                    If .Text.Length < 254 Then

                        If Not .Text = "" Then

                            If .Text.LastIndexOf(" ") <> -1 Then
                                '-------------------------------------------------------- ULTIMA UNIDADE --------------------------------------------
                                UltimoParametro = .Text.Substring(.Text.LastIndexOf(" ") + 1)

                                If UltimoParametro.Contains("PAuto(") Or UltimoParametro.Contains("PMan(") Or UltimoParametro.Contains("PRub(") Or UltimoParametro.Contains("QArt(") Then
                                    '------------------------ Unidade depois de Parâmetro ---------------------------
                                    If Not UltimoParametro.EndsWith(",...)") Then
                                        UltimoParametro = UltimoParametro & " -"
                                    Else
                                        Beep()
                                    End If

                                Else
                                    '------------------------ Unidade depois de Espaço ---------------------------
                                    ParteIncompleta = ""
                                    Do While UltimoParametro.Contains("(")
                                        ParteIncompleta = ParteIncompleta & UltimoParametro.Substring(UltimoParametro.IndexOf("("), 1)
                                        UltimoParametro = UltimoParametro.Remove(UltimoParametro.IndexOf("("), 1)
                                    Loop

                                    If IsNumeric(UltimoParametro) Then
                                        UltimoParametro = CDbl(UltimoParametro) & " -"
                                    ElseIf UltimoParametro.EndsWith(",") Then
                                        UltimoParametro = UltimoParametro.Remove(UltimoParametro.Length - 1, 1) & " -"
                                    ElseIf UltimoParametro.EndsWith(")") Then
                                        UltimoParametro = UltimoParametro & " -"
                                    ElseIf UltimoParametro.EndsWith("+") Or UltimoParametro.EndsWith("*") Or UltimoParametro.EndsWith("/") Then
                                        UltimoParametro = UltimoParametro.Remove(UltimoParametro.Length - 1, 1) & "-"
                                    End If

                                End If
                                .Text = .Text.Remove(.Text.LastIndexOf(" ") + 1) & ParteIncompleta & UltimoParametro

                            Else

                                '------------------------ Unidade depois de Parâmetro ---------------------------
                                If IsNumeric(.Text.Substring(.Text.Length - 1)) Then
                                    ParteIncompleta = ""
                                    Do While .Text.Contains("(")
                                        ParteIncompleta = ParteIncompleta & .Text.Substring(.Text.IndexOf("("), 1)
                                        .Text = .Text.Remove(.Text.IndexOf("("), 1)
                                    Loop
                                    .Text = ParteIncompleta & CDbl(.Text) & " -"

                                ElseIf .Text.EndsWith(",") Then
                                    '------------------------ Unidade depois de Aspa ---------------------------
                                    .Text = .Text.Remove(.Text.Length - 1, 1) & " -"

                                ElseIf .Text.EndsWith(")") Then
                                    '------------------------ Unidade depois de Parêntese Fechado ---------------------------
                                    If Not .Text.EndsWith(",...)") Then
                                        .Text = .Text & " -"
                                    Else
                                        Beep()
                                    End If

                                ElseIf .Text.EndsWith("+") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Then
                                    '------------------------ Unidade depois de Sinal aritmético ---------------------------
                                    .Text = .Text.Remove(.Text.Length - 1, 1) & "-"

                                End If

                            End If

                        Else
                            Beep()

                        End If

                    Else
                        '------------------------- Tamanho Máximo Formula ----------------------------
                        MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    End If

                ' Same rules as '+', with '*' as the operator inserted or substituted.
                Case "*"
                    '--------------------------------------------------------- MULTIPLICAR -----------------------------------------------------

                    '--------------------------- Tratamento Formula (Stop - Máximo 254 Carateres) ----------------------------
                    If .Text.Length < 254 Then

                        If Not .Text = "" Then

                            If .Text.LastIndexOf(" ") <> -1 Then
                                '-------------------------------------------------------- ULTIMA UNIDADE --------------------------------------------
                                UltimoParametro = .Text.Substring(.Text.LastIndexOf(" ") + 1)

                                If UltimoParametro.Contains("PAuto(") Or UltimoParametro.Contains("PMan(") Or UltimoParametro.Contains("PRub(") Or UltimoParametro.Contains("QArt(") Then
                                    '------------------------ Unidade depois de Parâmetro ---------------------------
                                    If Not UltimoParametro.EndsWith(",...)") Then
                                        UltimoParametro = UltimoParametro & " *"
                                    Else
                                        Beep()
                                    End If

                                Else
                                    '------------------------ Unidade depois de Espaço ---------------------------
                                    ParteIncompleta = ""
                                    Do While UltimoParametro.Contains("(")
                                        ParteIncompleta = ParteIncompleta & UltimoParametro.Substring(UltimoParametro.IndexOf("("), 1)
                                        UltimoParametro = UltimoParametro.Remove(UltimoParametro.IndexOf("("), 1)
                                    Loop

                                    If IsNumeric(UltimoParametro) Then
                                        UltimoParametro = CDbl(UltimoParametro) & " *"
                                    ElseIf UltimoParametro.EndsWith(",") Then
                                        UltimoParametro = UltimoParametro.Remove(UltimoParametro.Length - 1, 1) & " *"
                                    ElseIf UltimoParametro.EndsWith(")") Then
                                        UltimoParametro = UltimoParametro & " *"
                                    ElseIf UltimoParametro.EndsWith("+") Or UltimoParametro.EndsWith("-") Or UltimoParametro.EndsWith("/") Then
                                        UltimoParametro = UltimoParametro.Remove(UltimoParametro.Length - 1, 1) & "*"
                                    End If
                                End If

                                .Text = .Text.Remove(.Text.LastIndexOf(" ") + 1) & ParteIncompleta & UltimoParametro

                            Else
                                '------------------------ Unidade depois de Parâmetro ---------------------------
                                If IsNumeric(.Text.Substring(.Text.Length - 1)) Then
                                    ParteIncompleta = ""
                                    Do While .Text.Contains("(")
                                        ParteIncompleta = ParteIncompleta & .Text.Substring(.Text.IndexOf("("), 1)
                                        .Text = .Text.Remove(.Text.IndexOf("("), 1)
                                    Loop
                                    .Text = ParteIncompleta & CDbl(.Text) & " *"

                                ElseIf .Text.EndsWith(",") Then
                                    '------------------------ Unidade depois de Aspa ---------------------------
                                    .Text = .Text.Remove(.Text.Length - 1, 1) & " *"

                                ElseIf .Text.EndsWith(")") Then
                                    '------------------------ Unidade depois de Parêntese Fechado ---------------------------
                                    If Not .Text.EndsWith(",...)") Then
                                        .Text = .Text & " *"
                                    Else
                                        Beep()
                                    End If

                                ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("/") Then
                                    '------------------------ Unidade depois de Sinal aritmético ---------------------------
                                    .Text = .Text.Remove(.Text.Length - 1, 1) & "*"

                                End If

                            End If

                        Else
                            Beep()

                        End If

                    Else
                        '------------------------- Tamanho Máximo Formula ----------------------------
                        MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    End If

                ' Same rules as '+', with '/' as the operator inserted or substituted. The digit
                ' rules refuse a bare 0 typed directly after an operator.
                Case "/"
                    '--------------------------------------------------------- DIVIDIR -----------------------------------------------------

                    '--------------------------- Tratamento Formula (Stop - Máximo 254 Carateres) ----------------------------
                    If .Text.Length < 254 Then

                        If Not .Text = "" Then

                            If .Text.LastIndexOf(" ") <> -1 Then
                                '-------------------------------------------------------- ULTIMA UNIDADE --------------------------------------------
                                UltimoParametro = .Text.Substring(.Text.LastIndexOf(" ") + 1)

                                If UltimoParametro.Contains("PAuto(") Or UltimoParametro.Contains("PMan(") Or UltimoParametro.Contains("PRub(") Or UltimoParametro.Contains("QArt(") Then
                                    '------------------------ Unidade depois de Parâmetro ---------------------------
                                    If Not UltimoParametro.EndsWith(",...)") Then
                                        UltimoParametro = UltimoParametro & " /"
                                    Else
                                        Beep()
                                    End If

                                Else
                                    '------------------------ Unidade depois Espaço ---------------------------
                                    ParteIncompleta = ""
                                    Do While UltimoParametro.Contains("(")
                                        ParteIncompleta = ParteIncompleta & UltimoParametro.Substring(UltimoParametro.IndexOf("("), 1)
                                        UltimoParametro = UltimoParametro.Remove(UltimoParametro.IndexOf("("), 1)
                                    Loop

                                    If IsNumeric(UltimoParametro) Then
                                        UltimoParametro = CDbl(UltimoParametro) & " /"
                                    ElseIf UltimoParametro.EndsWith(",") Then
                                        UltimoParametro = UltimoParametro.Remove(UltimoParametro.Length - 1, 1) & " /"
                                    ElseIf UltimoParametro.EndsWith(")") Then
                                        UltimoParametro = UltimoParametro & " /"
                                    ElseIf UltimoParametro.EndsWith("+") Or UltimoParametro.EndsWith("-") Or UltimoParametro.EndsWith("*") Then
                                        UltimoParametro = UltimoParametro.Remove(UltimoParametro.Length - 1, 1) & "/"
                                    End If

                                End If
                                .Text = .Text.Remove(.Text.LastIndexOf(" ") + 1) & ParteIncompleta & UltimoParametro
                            Else

                                '------------------------ Unidade depois de Parâmetro ---------------------------
                                If IsNumeric(.Text.Substring(.Text.Length - 1)) Then
                                    ParteIncompleta = ""
                                    Do While .Text.Contains("(")
                                        ParteIncompleta = ParteIncompleta & .Text.Substring(.Text.IndexOf("("), 1)
                                        .Text = .Text.Remove(.Text.IndexOf("("), 1)
                                    Loop
                                    .Text = ParteIncompleta & CDbl(.Text) & " /"

                                ElseIf .Text.EndsWith(",") Then
                                    '------------------------ Unidade depois de Aspa ---------------------------
                                    .Text = .Text.Remove(.Text.Length - 1, 1) & " /"

                                ElseIf .Text.EndsWith(")") Then
                                    '------------------------ Unidade depois de Parêntese Fechado ---------------------------
                                    If Not .Text.EndsWith(",...)") Then
                                        .Text = .Text & " /"
                                    Else
                                        Beep()
                                    End If

                                ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Then
                                    '------------------------ Unidade depois de Sinal aritmético ---------------------------
                                    .Text = .Text.Remove(.Text.Length - 1, 1) & "/"

                                End If

                            End If

                        Else
                            Beep()

                        End If

                    Else
                        '------------------------- Tamanho Máximo Formula ----------------------------
                        MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    End If

                ' An opening parenthesis may start the formula, follow another '(' directly, or
                ' follow an operator after a space: '1 *' becomes '1 * ('. After a number or ')'
                ' it beeps.
                Case "("
                    '--------------------------------------------------------- PARÊNTESE ABERTO -----------------------------------------------------

                    '--------------------------- Tratamento Formula (Stop - Máximo 254 Carateres) ----------------------------
                    If .Text.Length < 254 Then

                        If .Text = "" Then
                            '------------------------ Começar a Formula ---------------------------
                            .Text = "("
                        Else
                            If .Text.EndsWith("(") Then
                                '------------------------ Parêntese Aberto depois Parêntese Aberto ---------------------------
                                .Text = .Text & "("
                            ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Then
                                '----------------------------- Parêntese Aberto depois de Sinal ------------------------------------
                                .Text = .Text & " ("
                            Else
                                Beep()
                            End If
                        End If

                    Else
                        '------------------------- Tamanho Máximo Formula ----------------------------
                        MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    End If

                Case ")"
                    '--------------------------------------------------------- PARÊNTESE FECHADO -----------------------------------------------------

                    '--------------------------- Tratamento Formula (Stop - Máximo 255 Carateres) ----------------------------
                    If .Text.Length < 255 Then

                        If .Text = "" Then
                            '------------------------ Começar a Formula ---------------------------:
                            Beep()

                        Else
                            '----------------------------- Validar se existem parêntese abertos por fechar ------------------------------------
                            TparenteseAberto = 0
                            ' Counts '(' minus ')' over the whole text, parameter tokens included.
                            ' Their own parentheses balance both when filled, as in
                            ' 'PAuto(x,Obj(7))', and while pending, as in 'PAuto(x,...)'.
                            For i = 0 To .Text.Length - 1
                                If .Text(i) = "(" Then
                                    TparenteseAberto = TparenteseAberto + 1
                                End If
                                If .Text(i) = ")" Then
                                    TparenteseAberto = TparenteseAberto - 1
                                End If
                            Next

                            ' A ')' is accepted only while some '(' is still open, so '5' plus ')'
                            ' beeps while '(5' plus ')' gives '(5)'.
                            If TparenteseAberto <> 0 Then

                                ' An empty group gets a 0 so it remains a valid operand: '2 * ('
                                ' becomes '2 * (0)'.
                                If .Text.EndsWith("(") Then
                                    '------------------------ Parêntese Fechado depois de Parêntese Aberto ---------------------------
                                    .Text = .Text & "0)"
                                ' Closing after a ')' is allowed only when no parameter anywhere
                                ' in the text still shows its placeholder.
                                ElseIf .Text.EndsWith(")") And Not .Text.Contains(",...)") Then
                                    '------------------------ Parêntese Fechado depois de Parêntese Fechado ---------------------------
                                    .Text = .Text & ")"
                                ElseIf IsNumeric(.Text.Substring(.Text.Length - 1)) Then
                                    '------------------------ Parêntese Fechado depois de Número ---------------------------
                                    .Text = .Text & ")"
                                ' Closing right after an operator or a pending placeholder would
                                ' leave an incomplete operand. A trailing comma matches no branch,
                                ' so the key is ignored without a beep.
                                ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Or .Text.EndsWith(",...)") Then
                                    '----------------------------- Parêntese Fechado depois Sinal ------------------------------------
                                    Beep()
                                End If

                            Else
                                Beep()
                            End If

                        End If

                    Else
                        '------------------------- Tamanho Máximo Formula ----------------------------
                        MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    End If

                ' Deletes the last logical unit: a whole parameter token including its filter, or
                ' otherwise a single character.
                Case "←"
                    '--------------------------------------------------------- APAGAR ÚLTIMA FUNÇÃO -----------------------------------------------------

                    If Not .Text = "" Then

                        If .Text.LastIndexOf(" ") <> -1 Then
                            '-------------------------------------------------------- ULTIMA UNIDADE --------------------------------------------
                            UltimoParametro = .Text.Substring(.Text.LastIndexOf(" ") + 1)

                            ' A parameter token is deleted whole, from its name to the end of the
                            ' unit. If the unit ends with ')))', a closing parenthesis was typed
                            ' after a filled parameter, so the single-character branches below
                            ' remove only that ')': 'PAuto(x,Obj(7)))' loses its last ')'.
                            If UltimoParametro.Contains("PAuto(") And Not UltimoParametro.EndsWith(")))") Then
                                '----------------------------- Parâmetros Automáticos --------------------
                                ParteIncompleta = UltimoParametro.Substring(UltimoParametro.IndexOf("PAuto("))
                                ' ParteIncompleta now holds the parameter text from its name
                                ' onward. Cutting the text at its last occurrence keeps whatever
                                ' precedes it, so '1 + (PAuto(x,...)' becomes '1 + ('.
                                .Text = .Text.Remove(.Text.LastIndexOf(ParteIncompleta))
                                RetornoOK = -1

                            ElseIf UltimoParametro.Contains("PMan(") And Not UltimoParametro.EndsWith(")))") Then
                                '----------------------------- Parâmetros Manuais --------------------
                                ParteIncompleta = UltimoParametro.Substring(UltimoParametro.IndexOf("PMan("))
                                .Text = .Text.Remove(.Text.LastIndexOf(ParteIncompleta))
                                RetornoOK = -1

                            ElseIf UltimoParametro.Contains("PRub(") And Not UltimoParametro.EndsWith(")))") Then
                                '----------------------------- Rubricas --------------------
                                ParteIncompleta = UltimoParametro.Substring(UltimoParametro.IndexOf("PRub("))
                                .Text = .Text.Remove(.Text.LastIndexOf(ParteIncompleta))
                                RetornoOK = -1

                            ElseIf UltimoParametro.Contains("QArt(") And Not UltimoParametro.EndsWith(")))") Then
                                '----------------------------- Artigos --------------------
                                ParteIncompleta = UltimoParametro.Substring(UltimoParametro.IndexOf("QArt("))
                                .Text = .Text.Remove(.Text.LastIndexOf(ParteIncompleta))
                                RetornoOK = -1

                            ElseIf (IsNumeric(UltimoParametro.Substring(UltimoParametro.Length - 1)) Or UltimoParametro.Substring(UltimoParametro.Length - 1) = ",") Then
                                ' A digit or comma removes one character, so '12,5' becomes '12,'.
                                .Text = .Text.Remove(.Text.Length - 1)

                            ElseIf UltimoParametro.EndsWith("+") Or UltimoParametro.EndsWith("-") Or UltimoParametro.EndsWith("*") Or UltimoParametro.EndsWith("/") Then
                                ' A trailing operator is removed; the space left in front of it is
                                ' trimmed after the branches.
                                .Text = .Text.Remove(.Text.Length - 1)

                            ElseIf UltimoParametro.EndsWith("(") Or UltimoParametro.EndsWith(")") Then
                                .Text = .Text.Remove(.Text.Length - 1)

                            End If

                        Else

                            ' Single-unit formula holding a parameter: the text from the parameter
                            ' name to the end is replaced with nothing, so 'PAuto(x,...)' empties
                            ' the formula and '(PAuto(x,...)' becomes '('.
                            If .Text.Contains("PAuto(") And Not .Text.EndsWith(")))") Then
                                '----------------------------- Parâmetros Automáticos --------------------
                                UltimoParametro = .Text.Substring(.Text.IndexOf("PAuto("))
                                .Text = .Text.Replace(UltimoParametro, "")
                                RetornoOK = -1
                            ElseIf .Text.Contains("PMan(") And Not .Text.EndsWith(")))") Then
                                '----------------------------- Parâmetros Manuais --------------------
                                UltimoParametro = .Text.Substring(.Text.IndexOf("PMan("))
                                .Text = .Text.Replace(UltimoParametro, "")
                                RetornoOK = -1
                            ElseIf .Text.Contains("PRub(") And Not .Text.EndsWith(")))") Then
                                '----------------------------- Rubricas --------------------
                                UltimoParametro = .Text.Substring(.Text.IndexOf("PRub("))
                                .Text = .Text.Replace(UltimoParametro, "")
                                RetornoOK = -1
                            ElseIf .Text.Contains("QArt(") And Not .Text.EndsWith(")))") Then
                                '----------------------------- Artigos --------------------
                                UltimoParametro = .Text.Substring(.Text.IndexOf("QArt("))
                                .Text = .Text.Replace(UltimoParametro, "")
                                RetornoOK = -1

                            Else
                                ' Without a parameter, a single character is removed: a digit,
                                ' comma, operator or parenthesis.
                                If IsNumeric(.Text.Substring(.Text.Length - 1)) Or .Text.Substring(.Text.Length - 1) = "," Then
                                    .Text = .Text.Remove(.Text.Length - 1)
                                ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Then
                                    .Text = .Text.Remove(.Text.Length - 1)
                                ElseIf .Text.EndsWith("(") Or .Text.EndsWith(")") Then
                                    .Text = .Text.Remove(.Text.Length - 1)
                                End If
                            End If
                        End If

                        ' Trimming drops the space that separated a just-deleted operator or
                        ' parameter from the previous unit. So '1 +' becomes '1', and the next key
                        ' sees the number as the last unit.
                        .Text = .Text.TrimEnd()
                        If .Text.Trim = "" Then RetornoOK = -1

                    End If

                ' Clears the whole formula, including any placeholder still pending, so every
                ' selector and key starts again from the empty-text rules.
                Case "C"
                    '--------------------------------------------------------- LIMPAR FORMULA -----------------------------------------------------

                    '----------------------------- Limpar Formula ------------------------------------
                    .Text = ""
                    RetornoOK = -1
                ' Parameter and filter tokens, and any caption that matches no Case, land here.
                ' Only the prefix checks below can act on them.
                Case Else

            End Select

        End With

        '-------------------------------------------------------- FUNÇÕES DE CONSTRUÇÃO ---------------------------------------------
        If Valor.StartsWith("PAuto(") Then

            ' Parameter tokens arrive from the selectors as 'Name(code,...)'. The check adds the
            ' token's full length instead of using a fixed margin, so the result never exceeds 254
            ' characters. Setting RetornoOK to 1 makes the hint appear below.
            If Formula.Text.Length + Valor.Length < 255 Then

                If Formula.Text = "" Then
                    Formula.Text = Valor
                    RetornoOK = 1

                ElseIf Formula.Text.EndsWith("(") Then
                    Formula.Text = Formula.Text & Valor
                    RetornoOK = 1

                ElseIf Formula.Text.EndsWith("+") Or Formula.Text.EndsWith("-") Or Formula.Text.EndsWith("*") Or Formula.Text.EndsWith("/") Then
                    ' After an operator the token becomes its own space-separated unit, so the
                    ' operator and delete logic can later find it through LastIndexOf(" ").
                    Formula.Text = Formula.Text & " " & Valor
                    RetornoOK = 1

                Else
                    ' After a number, a ')' or a pending placeholder the token is refused. This is
                    ' what keeps at most one placeholder open at a time in text built by this
                    ' method.
                    Beep()

                End If

            Else
                MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            End If
        End If

        ' Manual parameters follow the same insertion rules as automatic ones.
        If Valor.StartsWith("PMan(") Then
            '---------------------------------------------------------------- PARÂMETROS MANUAIS ----------------------------------------------

            If Formula.Text.Length + Valor.Length < 255 Then

                If Formula.Text = "" Then
                    Formula.Text = Valor
                    RetornoOK = 1

                ElseIf Formula.Text.EndsWith("(") Then
                    Formula.Text = Formula.Text & Valor
                    RetornoOK = 1

                ElseIf Formula.Text.EndsWith("+") Or Formula.Text.EndsWith("-") Or Formula.Text.EndsWith("*") Or Formula.Text.EndsWith("/") Then
                    Formula.Text = Formula.Text & " " & Valor
                    RetornoOK = 1

                Else
                    Beep()
                End If

            Else
                MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            End If
        End If

        ' Rubric tokens follow the same insertion rules; the selector sends 'PRub(All,...)' when
        ' no specific rubric node is chosen.
        If Valor.StartsWith("PRub(") Then
            '---------------------------------------------------------------- RUBRICAS ----------------------------------------------

            If Formula.Text.Length + Valor.Length < 255 Then

                If Formula.Text = "" Then
                    Formula.Text = Valor
                    RetornoOK = 1

                ElseIf Formula.Text.EndsWith("(") Then
                    Formula.Text = Formula.Text & Valor
                    RetornoOK = 1

                ElseIf Formula.Text.EndsWith("+") Or Formula.Text.EndsWith("-") Or Formula.Text.EndsWith("*") Or Formula.Text.EndsWith("/") Then
                    Formula.Text = Formula.Text & " " & Valor
                    RetornoOK = 1

                Else
                    Beep()

                End If

            Else
                MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            End If
        End If

        ' Article tokens follow the same insertion rules. The code in them is later used by
        ' ValidarUnidades to load the article's unit.
        If Valor.StartsWith("QArt(") Then
            '------------------------------------------------------------ ARTIGOS ----------------------------------------------

            If Formula.Text.Length + Valor.Length < 255 Then

                If Formula.Text = "" Then
                    Formula.Text = Valor
                    RetornoOK = 1

                ElseIf Formula.Text.EndsWith("(") Then
                    Formula.Text = Formula.Text & Valor
                    RetornoOK = 1

                ElseIf Formula.Text.EndsWith("+") Or Formula.Text.EndsWith("-") Or Formula.Text.EndsWith("*") Or Formula.Text.EndsWith("/") Then
                    Formula.Text = Formula.Text & " " & Valor
                    RetornoOK = 1

                Else
                    Beep()
                End If

            Else
                MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            End If

        End If

        If Valor.StartsWith("Obj(") Then
            '---------------------------------------------------------------- OBJECTOS ----------------------------------------------

            If Formula.Text.Length + Valor.Length < 255 Then

                ' A filter token fills the pending placeholder: 'PAuto(x,...)' plus 'Obj(7)' gives
                ' 'PAuto(x,Obj(7))'. Without a placeholder at the end the filter is refused with a
                ' beep.
                If Formula.Text.EndsWith(",...)") Then
                    ' LastIndexOf locates the placeholder, and a 3-character Substring from there
                    ' is the literal '...'. The statement therefore replaces every '...' in the
                    ' text, and in text built by this method only one can be pending.
                    Formula.Text = Formula.Text.Replace(Formula.Text.Substring(Formula.Text.LastIndexOf("..."), 3), Valor)
                    ' Leaves the hint empty after the filter is filled.
                    RetornoOK = -1

                Else
                    Beep()
                End If

            Else
                MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            End If

        End If

        ' Systems filter, same placeholder rule; the selector sends 'Sist(All)' when the chosen
        ' node has an empty Tag.
        If Valor.StartsWith("Sist(") Then
            '---------------------------------------------------------------- SISTEMAS ----------------------------------------------

            If Formula.Text.Length + Valor.Length < 255 Then

                If Formula.Text.EndsWith(",...)") Then
                    Formula.Text = Formula.Text.Replace(Formula.Text.Substring(Formula.Text.LastIndexOf("..."), 3), Valor)
                    RetornoOK = -1

                Else
                    Beep()
                End If

            Else
                MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            End If

        End If
        ' Cost-centre filter, same placeholder rule; an empty node Tag arrives as 'CCusto(All)'.
        If Valor.StartsWith("CCusto(") Then
            '---------------------------------------------------------------- CENTRO CUSTOS ----------------------------------------------

            If Formula.Text.Length + Valor.Length < 255 Then

                If Formula.Text.EndsWith(",...)") Then
                    Formula.Text = Formula.Text.Replace(Formula.Text.Substring(Formula.Text.LastIndexOf("..."), 3), Valor)
                    RetornoOK = -1

                Else
                    Beep()
                End If

            Else
                MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            End If

        End If
        ' Client filter, same placeholder rule; the code is the selected list item's text.
        If Valor.StartsWith("Cli(") Then
            '---------------------------------------------------------------- CLIENTES ----------------------------------------------

            If Formula.Text.Length + Valor.Length < 255 Then

                If Formula.Text.EndsWith(",...)") Then
                    Formula.Text = Formula.Text.Replace(Formula.Text.Substring(Formula.Text.LastIndexOf("..."), 3), Valor)
                    RetornoOK = -1

                Else
                    Beep()
                End If

            Else
                MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            End If

        End If

        ' 'TMan(' and 'TTrab(' both come from the work-type selector, depending on the tree level
        ' of the chosen node, and both fill the placeholder the same way.
        If Valor.StartsWith("TMan(") Then
            '---------------------------------------------------------------- TIPOS DE MANUTENÇÃO ----------------------------------------------

            If Formula.Text.Length + Valor.Length < 255 Then

                If Formula.Text.EndsWith(",...)") Then
                    Formula.Text = Formula.Text.Replace(Formula.Text.Substring(Formula.Text.LastIndexOf("..."), 3), Valor)
                    RetornoOK = -1

                Else
                    Beep()
                End If

            Else
                MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            End If

        End If

        If Valor.StartsWith("TTrab(") Then
            '---------------------------------------------------------------- TIPOS DE TRABALHO ----------------------------------------------

            If Formula.Text.Length + Valor.Length < 255 Then

                If Formula.Text.EndsWith(",...)") Then
                    Formula.Text = Formula.Text.Replace(Formula.Text.Substring(Formula.Text.LastIndexOf("..."), 3), Valor)
                    RetornoOK = -1

                Else
                    Beep()
                End If

            Else
                MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            End If

        End If

        ' The hint label is reset on every call, so it is visible only directly after a parameter
        ' insertion; its string key depends on the product code.
        LBSusgestao.Text = ""
        If RetornoOK = 1 Then LBSusgestao.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F5280", "F5279"))

    End Sub
    ''' <summary>
    ''' Produces the stored form of the formula. Each automatic parameter name, shown in the
    ''' interface language, is converted into the IdiomaFormula language, and the result goes into
    ''' Formula.Tag while Formula.Text stays as displayed. ValidarFormula calls this only after
    ''' every check has passed.
    ''' </summary>
    Public Sub FinalizarFormula()
        Dim j As Integer = 0
        Dim Parametro As String = String.Empty
        Dim ListaParamAuto As New List(Of String)

        'Obter parametros automáticos
        Dim Temp As String = Formula.Text
        ' Collects each distinct automatic parameter name: the name runs from after 'PAuto(' to
        ' the next comma. Removing every 'PAuto(name,' from the scratch copy both advances the
        ' loop and drops duplicates, so two uses of 'PAuto(x,' yield one 'x'.
        Do While Temp.Contains("PAuto(")
            j = Temp.IndexOf("PAuto(")
            ' 6 is the length of 'PAuto(', so the substring starts right after the opening
            ' parenthesis and stops before the comma that follows the name.
            Parametro = Temp.Substring(j + 6, Temp.IndexOf(",", j) - j - 6)
            ListaParamAuto.Add(Parametro)
            Temp = Temp.Replace("PAuto(" & Parametro & ",", "")
        Loop

        'Converter homologação
        Temp = Formula.Text
        ' The conversions run on a fresh copy of the text, because the scratch copy was consumed
        ' by the extraction loop.
        For Each ParamAuto As String In ListaParamAuto
            ' Two-step conversion: the first call starts from the interface language in
            ' Propriedades.Idioma, and the second turns that intermediate result into the name for
            ' IdiomaFormula.
            Parametro = Indicadores.ConverterParamAutoIndicador(Propriedades.Idioma, ParamAuto)
            Parametro = Indicadores.ConverterParamAutoIndicador(Parametro, IdiomaFormula)
            ' The trailing comma is part of the search text, so a name that is a prefix of another
            ' ('ab' versus 'abc') does not match inside the longer one.
            Temp = Temp.Replace("PAuto(" & ParamAuto & ",", "PAuto(" & Parametro & ",")
        Next

        ' Tag carries the converted formula back to the caller, while Text remains in the display
        ' language for the user.
        Formula.Tag = Temp

    End Sub
    Public Function MouseOver(ByVal Objecto As Label, ByVal Pos As System.Drawing.Point) As Boolean

        ' Coordinates are in the label's client space, and both edges count as inside, so a
        ' release exactly on the right or bottom border still counts as a click.
        If Pos.X >= 0 And Pos.X <= Objecto.Width And Pos.Y >= 0 And Pos.Y <= Objecto.Height Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Opens the article selector only where a parameter may be inserted: on an empty text, after
    ''' '(' or after an operator. Otherwise it beeps without showing the dialog.
    ''' </summary>
    Public Sub SeleccionarArtigo()

        With Principal.SelArtigos
            If Formula.Text = "" Or Formula.Text.EndsWith("(") Or Formula.Text.EndsWith("+") Or Formula.Text.EndsWith("-") Or Formula.Text.EndsWith("*") Or Formula.Text.EndsWith("/") Then
                '--------------------------- Tratamento Formula ------------------------
                .MultiArtigos = False
                ' The selector instance is reached through Principal, so its mode and filter
                ' fields are set explicitly on every use rather than relying on earlier values.
                .CodigoOT = ""
                .CodObjecto.Tag = ""
                .CodObjecto.Text = ""
                ' The selected item's Tag becomes the article code in 'QArt(code,...)', and
                ' ConstruirFormula inserts it with the placeholder awaiting a filter.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then ConstruirFormula("QArt(" & .LVParam.SelectedItems(0).Tag & ",...)")
            Else
                Beep()
            End If
        End With

    End Sub
    Public Sub SeleccionarCentroCusto()

        ' Opens the cost-centre selector only while a parameter's placeholder is pending, since a
        ' cost centre can only fill a filter.
        With Principal.SelCCustoIndicador
            If Formula.Text.EndsWith(",...)") Then
                '--------------------------- Tratamento Formula ------------------------
                .Filtro = True
                .MultiCentrosCusto = False
                .Parametrização = False
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' An empty Tag on the chosen node is sent as 'All' rather than as an empty
                    ' code.
                    If .TVParam.SelectedNode.Tag = "" Then
                        ConstruirFormula("CCusto(All)")
                    Else
                        ConstruirFormula("CCusto(" & .TVParam.SelectedNode.Tag & ")")
                    End If
                End If
            Else
                Beep()
            End If
        End With

    End Sub

    Public Sub SeleccionarCliente()

        With Principal.SelCliente
            ' Same pending-placeholder precondition as the other filter selectors; the list item's
            ' Text becomes the client code.
            If Formula.Text.EndsWith(",...)") Then
                '--------------------------- Tratamento Formula ------------------------
                .Filtro = True
                .MultiCliente = False
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then ConstruirFormula("Cli(" & .LVParam.SelectedItems(0).Text & ")")
            Else
                Beep()
            End If
        End With

    End Sub
    Public Sub SeleccionarObjecto()

        With Principal.SelObjectos
            ' Same pending-placeholder precondition; the selected item's Text becomes the object
            ' code inside 'Obj(...)'.
            If Formula.Text.EndsWith(",...)") Then
                '--------------------------- Tratamento Formula ------------------------
                .MultiObjectos = False
                If .ShowDialog = Windows.Forms.DialogResult.OK Then ConstruirFormula("Obj(" & .LVParam.SelectedItems(0).Text & ")")
            Else
                Beep()
            End If
        End With

    End Sub
    Public Sub SeleccionarParamAuto()

        With Principal.SelParamAuto
            ' Same precondition as for articles. The item's Text is the parameter name in the
            ' interface language, which FinalizarFormula later converts into IdiomaFormula.
            If Formula.Text = "" Or Formula.Text.EndsWith("(") Or Formula.Text.EndsWith("+") Or Formula.Text.EndsWith("-") Or Formula.Text.EndsWith("*") Or Formula.Text.EndsWith("/") Then
                '--------------------------- Tratamento Formula ------------------------
                .Parametrização = False
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then ConstruirFormula("PAuto(" & .LVParam.SelectedItems(0).Text & ",...)")
            Else
                Beep()
            End If
        End With

    End Sub
    Public Sub SeleccionarParamMan()

        With Principal.SelUndidadesReferência
            If Formula.Text = "" Or Formula.Text.EndsWith("(") Or Formula.Text.EndsWith("+") Or Formula.Text.EndsWith("-") Or Formula.Text.EndsWith("*") Or Formula.Text.EndsWith("/") Then
                '--------------------------- Tratamento Formula ------------------------
                .Parametrização = False
                ' The selected manual parameter's Text becomes the code in 'PMan(code,...)', which
                ' ValidarUnidades later uses to look up its unit.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then ConstruirFormula("PMan(" & .LVParam.SelectedItems(0).Text & ",...)")
            Else
                Beep()
            End If
        End With

    End Sub
    Public Sub SeleccionarRubrica()

        With Principal.SelRubIndicador
            If Formula.Text = "" Or Formula.Text.EndsWith("(") Or Formula.Text.EndsWith("+") Or Formula.Text.EndsWith("-") Or Formula.Text.EndsWith("*") Or Formula.Text.EndsWith("/") Then
                '--------------------------- Tratamento Formula ------------------------
                .MultiRubricas = False
                .Parametrização = False
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' An empty Tag on the chosen rubric node stands for all rubrics and produces
                    ' 'PRub(All,...)'.
                    If .TVParam.SelectedNode.Tag = "" Then
                        ConstruirFormula("PRub(All,...)")
                    Else
                        ConstruirFormula("PRub(" & .TVParam.SelectedNode.Tag & ",...)")
                    End If
                End If
            Else
                Beep()
            End If
        End With

    End Sub
    Public Sub SeleccionarSistema()

        With Principal.SelSistIndicador
            ' Same pending-placeholder precondition; an empty node Tag produces 'Sist(All)'.
            If Formula.Text.EndsWith(",...)") Then
                '--------------------------- Tratamento Formula ------------------------
                .Filtro = True
                .MultiSistemas = False
                .Parametrização = False
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If .TVParam.SelectedNode.Tag = "" Then
                        ConstruirFormula("Sist(All)")
                    Else
                        ConstruirFormula("Sist(" & .TVParam.SelectedNode.Tag & ")")
                    End If
                End If
            Else
                Beep()
            End If
        End With

    End Sub
    Public Sub SeleccionarTipoTrabalho()

        With Principal.SelTiposTrabalhos
            '--------------------------- Tratamento Formula ------------------------
            .Parametrização = False
            .TipoManut = True
            .MultiTiposTrabalhos = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Level-1 nodes produce a 'TMan(' token and every other level produces 'TTrab(';
                ' both use the node's Tag as the code inside the parentheses.
                ConstruirFormula(IIf(.TVParam.SelectedNode.Level = 1, "TMan(", "TTrab(") & .TVParam.SelectedNode.Tag & ")")
            End If
        End With

    End Sub
    ''' <summary>
    ''' Runs the confirmation checks in order: trim the dangling tail, check parenthesis balance,
    ''' check for a pending placeholder, then check unit consistency. Only when all of them pass
    ''' does it call FinalizarFormula and return True; each failure shows its own message and
    ''' returns False.
    ''' </summary>
    Public Function ValidarFormula() As Boolean
        Dim TparenteseAberto As Integer = 0

        Dim i As Integer = 0

        With Me.Formula
            ' Repeatedly strips a trailing operator or '(' together with the space before it: '1 +
            ' (' becomes '1 +' and then '1'. This changes the visible text even when a later check
            ' fails.
            While .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Or .Text.EndsWith("(")
                .Text = .Text.Remove(.Text.Length - 1).TrimEnd
            End While

            For i = 0 To .Text.Length - 1
                If .Text(i) = "(" Then
                    TparenteseAberto = TparenteseAberto + 1
                ElseIf .Text(i) = ")" Then
                    TparenteseAberto = TparenteseAberto - 1
                End If
            Next

            ' Any imbalance fails, whether a '(' is left open or there are more ')' than '('.
            If Not TparenteseAberto = 0 Then
                '----------------------------- Componente ------------------------------
                MsgBox(Funções.LoadString("F1896"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Return False
            ' A parameter still showing its placeholder fails with a product-dependent message,
            ' because ValidarUnidades could not parse its filter.
            ElseIf .Text.Contains(",...)") Then
                MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F5282", "F5281")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Return False
            End If
        End With

        ' Only a formula that passed the structural checks reaches the unit check, which relies on
        ' every parameter having a filled filter.
        If Not ValidarUnidades() Then
            MsgBox(Funções.LoadString("F1906"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Return False

        Else
            ' The converted formula is written to Formula.Tag before True is returned, so the
            ' caller can read Tag once the dialog reports OK.
            FinalizarFormula()
            Return True
        End If

    End Function
    ''' <summary>
    ''' Replaces every parameter token with its unit and asks Indicadores whether the resulting unit
    ''' expression is consistent. For example, 'QArt(5,Obj(7)) * 2' becomes 'kg*2' when article 5
    ''' has the unit 'kg'. An empty result from CalcularUnidadeFormula means the units do not
    ''' combine.
    ''' </summary>
    Public Function ValidarUnidades() As Boolean

        ' This local string shadows the Formula control, which is therefore reached through
        ' Me.Formula on the next lines.
        Dim Formula As String = String.Empty

        Dim i As Integer = 0
        Dim Item As String = String.Empty
        Dim Parametro As String = String.Empty
        Dim Artigo As New Functions.Artigo
        Dim Unidade As String = String.Empty

        Formula = Me.Formula.Text
        ' Spaces are removed so that tokens and operators sit next to each other for the Substring
        ' arithmetic below.
        Formula = Formula.Replace(" ", "")

        '------------------------------------------- Validar Unidades Artigos ------------------------------------------
        Do While Formula.Contains("QArt(")
            i = Formula.IndexOf("QArt(")
            ' 5 is the length of 'QArt('; the article code runs from there to the first comma
            ' after the token start.
            Parametro = Formula.Substring(i + 5, Formula.IndexOf(",", i) - i - 5)
            Artigo.CodArtigo = Parametro

            'Obter unidade de saída
            Funções.CarregarArtigo(Artigo, New ObsaRen.Parametros.Funcionario)
            ' The unit is read from the Artigo object after CarregarArtigo has filled it; the same
            ' Artigo instance is reused for every article in the formula.
            Unidade = Artigo.UndArtigo

            ' Takes the token up to the first '))' after its start, where a filled filter such as
            ' 'Obj(7)' closes together with the token. This depends on ValidarFormula having
            ' already rejected any pending ',...)'.
            Item = Formula.Substring(i, Formula.IndexOf("))", i) - i + 2)
            Item = Item.Replace("QArt(" & Parametro & ",", "")
            ' After the prefix is removed, cutting at the last ')' leaves just the filter text,
            ' for example 'Obj(7)'.
            Item = Item.Substring(0, Item.LastIndexOf(")"))

            ' Replace swaps every identical occurrence at once, so a repeated token is converted
            ' in one pass, and the loop ends when no 'QArt(' remains.
            Formula = Formula.Replace("QArt(" & Parametro & "," & Item & ")", Unidade)
        Loop

        '------------------------------------------- Validar Unidades Parâmetros Automáticos  ------------------------------------------
        Do While Formula.Contains("PAuto(")
            i = Formula.IndexOf("PAuto(")
            Parametro = Formula.Substring(i + 6, Formula.IndexOf(",", i) - i - 6)
            ' The name is converted from the interface language before the unit lookup. The raw
            ' name is then read again, because the formula text still contains the untranslated
            ' name that the Replace must match.
            Parametro = Indicadores.ConverterParamAutoIndicador(Propriedades.Idioma, Parametro)
            Unidade = Indicadores.LerUnidadesParamAuto(Parametro)

            Parametro = Formula.Substring(i + 6, Formula.IndexOf(",", i) - i - 6)

            Item = Formula.Substring(i, Formula.IndexOf("))", i) - i + 2)
            Item = Item.Replace("PAuto(" & Parametro & ",", "")
            Item = Item.Substring(0, Item.LastIndexOf(")"))

            Formula = Formula.Replace("PAuto(" & Parametro & "," & Item & ")", Unidade)
        Loop

        '------------------------------------------- Validar Unidades Parâmetros Manuais  ------------------------------------------
        Do While Formula.Contains("PMan(")
            i = Formula.IndexOf("PMan(")
            Parametro = Formula.Substring(i + 5, Formula.IndexOf(",", i) - i - 5)
            ' Manual parameter codes are looked up directly, with no language conversion.
            Unidade = Indicadores.LerUnidadesParamManual(Parametro)

            Item = Formula.Substring(i, Formula.IndexOf("))", i) - i + 2)
            Item = Item.Replace("PMan(" & Parametro & ",", "")
            Item = Item.Substring(0, Item.LastIndexOf(")"))

            Formula = Formula.Replace("PMan(" & Parametro & "," & Item & ")", Unidade)
        Loop

        '------------------------------------------- Validar Unidades Rubricas-------------------------
        Unidade = Propriedades.UnidadeMonetária
        Do While Formula.Contains("PRub(")
            i = Formula.IndexOf("PRub(")
            Parametro = Formula.Substring(i + 5, Formula.IndexOf(",", i) - i - 5)

            Item = Formula.Substring(i, Formula.IndexOf("))", i) - i + 2)
            Item = Item.Replace("PRub(" & Parametro & ",", "")
            Item = Item.Substring(0, Item.LastIndexOf(")"))

            Formula = Formula.Replace("PRub(" & Parametro & "," & Item & ")", Unidade)
        Loop

        '------------------------------------------- Validar Fórmula Resultante ------------------------------------------
        If Not String.IsNullOrEmpty(Formula) Then
            ' An empty formula, including one emptied by the trimming in ValidarFormula, skips
            ' this test and is accepted.
            If Indicadores.CalcularUnidadeFormula(Formula) = String.Empty Then
                Return False
            End If
        End If

        Return True

    End Function
End Class
