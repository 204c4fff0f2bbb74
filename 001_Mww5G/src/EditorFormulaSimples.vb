' Formula editor dialog that builds a simple arithmetic formula in the Formula label one token at
' a time, from keyboard keys or from labels that act as keypad buttons. Every input goes through
' ConstruirFormula. It looks at the last space-separated token of the current text to decide
' whether a digit, comma, operator, parenthesis, delete or parameter token (PAuto, PMan, PRub,
' QArt) is allowed, and beeps when it is not. Parameter tokens come from picker dialogs on
' Principal, opened by the Seleccionar methods. On Enter or OK, ValidarFormula trims dangling
' operators, checks parenthesis balance and asks ValidarUnidades to check the units;
' FinalizarFormula then writes the language-converted formula to Formula.Tag and the dialog closes
' with OK.
Imports ObsaRen

''' <summary>
''' Formula.Text holds the formula as shown, with a space before each operator and before any
''' number, '(' or token that follows an operator; the parsing in ConstruirFormula and the delete
''' logic depend on this spacing.
''' </summary>
Public Class EditorFormulaSimples
    ''' <summary>
    ''' All three helpers share the product from Principal.Produto. Funções supplies the localized
    ''' strings and article loading, Indicadores the parameter conversions and unit lookups, and
    ''' Propriedades the interface language and currency unit.
    ''' </summary>
    Private Funções As New Functions With {.Produto = Principal.Produto}
    Private Indicadores As New Indicadores With {.Produto = Principal.Produto}
    Private Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Never assigned inside this class, so it is 0 unless a caller sets it. FinalizarFormula uses
    ''' it as the target language for automatic parameter codes.
    ''' </summary>
    Public IdiomaFormula As Integer 'Idioma a usar para a construção da formula


    ''' <summary>
    ''' Escape closes with Cancel. Backspace is routed as the '←' delete value. Enter closes with OK
    ''' only if ValidarFormula accepts the text, which may already have trimmed it.
    ''' </summary>
    Private Sub EditorFormulaSimples_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Case Keys.Back
                ConstruirFormula("←")
            Case Keys.Enter
                If ValidarFormula() Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            Case Else
        End Select
    End Sub

    Private Sub EditorFormulaSimples_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Only digits, the four operators, parentheses and both decimal marks pass; letters are
        ' ignored, so parameter tokens can only come from the picker dialogs.
        If "0123456789+-*/(),.".IndexOf(e.KeyChar) <> -1 Then
            ' Both ',' and '.' become ','. The formula always stores the comma as decimal
            ' separator, and the comma case is the one that keeps a number to at most one of them.
            If CStr(e.KeyChar) = "," Or CStr(e.KeyChar) = "." Then
                ConstruirFormula(",") 'Adicionar Separador Decimal
            Else
                ConstruirFormula(e.KeyChar)
            End If
        End If
    End Sub

    Private Sub EditorFormulaSimples_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Captions come from the localized string table through LoadString, so the form follows
        ' the interface language; the icon is built from an embedded bitmap.
        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Calculadora)
            Me.Text = .LoadString("F1897")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            TParamAuto.Text = .LoadString("F1399")
            TParamMan.Text = .LoadString("F1400")
            TRubricas.Text = .LoadString("F0242")
            TArtigos.Text = .LoadString("F0431")
        End With
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Formula_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Formula.Paint, T0.Paint, T1.Paint, T2.Paint, T3.Paint, T4.Paint, T5.Paint, T6.Paint, T7.Paint, T8.Paint, T9.Paint, TPonto.Paint, TDividir.Paint, TMultiplicar.Paint, TMenos.Paint, TMais.Paint, TParAberto.Paint, TParFechado.Paint, TLimpar.Paint, TApagar.Paint, TRubricas.Paint, TParamAuto.Paint, TParamMan.Paint, TArtigos.Paint
        ' sender is late-bound. The rectangle is one pixel smaller than the control in each
        ' direction, so the right and bottom edges of the border stay inside the drawn area.
        Dim StatusGB As Rectangle = New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, StatusGB)
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' DoEvents lets pending paint and input messages run before validation, which may rewrite
        ' Formula.Text and show message boxes.
        System.Windows.Forms.Application.DoEvents()
        If ValidarFormula() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' The handler groups give the keypad labels a button look: DimGray while pressed, DarkGray on
    ''' hover, LightGray when idle or released.
    ''' </summary>
    Private Sub T0_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles T0.MouseDown, T1.MouseDown, T2.MouseDown, T3.MouseDown, T4.MouseDown, T5.MouseDown, T6.MouseDown, T7.MouseDown, T8.MouseDown, T9.MouseDown, TPonto.MouseDown
        sender.BackColor = System.Drawing.Color.DimGray
    End Sub

    Private Sub T0_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles T0.MouseEnter, T1.MouseEnter, T2.MouseEnter, T3.MouseEnter, T4.MouseEnter, T5.MouseEnter, T6.MouseEnter, T7.MouseEnter, T8.MouseEnter, T9.MouseEnter, TPonto.MouseEnter
        sender.BackColor = System.Drawing.Color.DarkGray
    End Sub

    Private Sub T0_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles T0.MouseLeave, T1.MouseLeave, T2.MouseLeave, T3.MouseLeave, T4.MouseLeave, T5.MouseLeave, T6.MouseLeave, T7.MouseLeave, T8.MouseLeave, T9.MouseLeave, TPonto.MouseLeave
        sender.BackColor = System.Drawing.Color.LightGray
    End Sub

    Private Sub T0_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles T0.MouseUp, T1.MouseUp, T2.MouseUp, T3.MouseUp, T4.MouseUp, T5.MouseUp, T6.MouseUp, T7.MouseUp, T8.MouseUp, T9.MouseUp, TPonto.MouseUp
        sender.BackColor = System.Drawing.Color.LightGray
        ' Input is taken on release, for the left button only, and only while the pointer is still
        ' over the label, so dragging off the label cancels the press. The label's own text, e.g.
        ' '7', is the value passed to ConstruirFormula.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If MouseOver(sender, e.Location) Then
                ConstruirFormula(sender.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Operator and edit labels share the pressed look with the digits; TRubricas and the other
    ''' picker labels are added to this group only for hover and leave colors.
    ''' </summary>
    Private Sub TApagar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TApagar.MouseDown, TLimpar.MouseDown, TDividir.MouseDown, TMultiplicar.MouseDown, TMenos.MouseDown, TMais.MouseDown, TParAberto.MouseDown, TParFechado.MouseDown
        sender.BackColor = System.Drawing.Color.DimGray
    End Sub

    Private Sub TApagar_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TApagar.MouseEnter, TLimpar.MouseEnter, TDividir.MouseEnter, TMultiplicar.MouseEnter, TMenos.MouseEnter, TMais.MouseEnter, TParAberto.MouseEnter, TParFechado.MouseEnter, TRubricas.MouseEnter, TParamAuto.MouseEnter, TParamMan.MouseEnter, TArtigos.MouseEnter
        sender.BackColor = System.Drawing.Color.DarkGray
    End Sub

    Private Sub TApagar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TApagar.MouseLeave, TLimpar.MouseLeave, TDividir.MouseLeave, TMultiplicar.MouseLeave, TMenos.MouseLeave, TMais.MouseLeave, TParAberto.MouseLeave, TParFechado.MouseLeave, TRubricas.MouseLeave, TParamAuto.MouseLeave, TParamMan.MouseLeave, TArtigos.MouseLeave
        sender.BackColor = System.Drawing.Color.LightGray
    End Sub

    ''' <summary>
    ''' The label text is passed straight to ConstruirFormula, so it must be one of the values its
    ''' Select Case handles (an operator, '(', ')', 'C' or '←'); any other text changes nothing.
    ''' </summary>
    Private Sub TApagar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TApagar.MouseUp, TLimpar.MouseUp, TDividir.MouseUp, TMultiplicar.MouseUp, TMenos.MouseUp, TMais.MouseUp, TParAberto.MouseUp, TParFechado.MouseUp
        sender.BackColor = System.Drawing.Color.LightGray
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If MouseOver(sender, e.Location) Then
                ConstruirFormula(sender.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The four picker labels turn DimGray on press; each then has its own release handler that
    ''' opens a picker instead of adding text.
    ''' </summary>
    Private Sub TParamAuto_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TParamAuto.MouseDown, TParamMan.MouseDown, TRubricas.MouseDown, TArtigos.MouseDown
        sender.BackColor = System.Drawing.Color.DimGray
    End Sub

    ''' <summary>
    ''' Unlike the keypad labels, the picker release handlers do not check the mouse button, so a
    ''' right-button release over the label also opens the picker.
    ''' </summary>
    Private Sub TArtigos_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TArtigos.MouseUp
        sender.BackColor = System.Drawing.Color.LightGray
        If MouseOver(sender, e.Location) Then
            SeleccionarArtigo()
        End If
    End Sub

    Private Sub TParamAuto_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TParamAuto.MouseUp
        sender.BackColor = System.Drawing.Color.LightGray
        If MouseOver(sender, e.Location) Then
            SeleccionarParamAuto()
        End If
    End Sub

    Private Sub TParamMan_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TParamMan.MouseUp
        sender.BackColor = System.Drawing.Color.LightGray
        If MouseOver(sender, e.Location) Then
            SeleccionarParamMan()
        End If
    End Sub

    Private Sub TRubricas_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TRubricas.MouseUp
        sender.BackColor = System.Drawing.Color.LightGray
        If MouseOver(sender, e.Location) Then
            SeleccionarRubrica()
        End If
    End Sub

#Region " PROCEDIMENTOS E FUNÇÕES"
    ''' <summary>
    ''' Applies one input value to Formula.Text. Most cases look only at the last token (after the
    ''' last space), or at the whole text while it has no space yet. Rejected input beeps and leaves
    ''' the text as it is; input that would pass the length limit shows a message instead. Parameter
    ''' values such as 'PMan(X)' match no Case and are handled by the If blocks after the Select.
    ''' </summary>
    Public Sub ConstruirFormula(ByVal Valor As String)
        Dim oAbertos As Integer = 0
        Dim Contador As Integer = 0
        Dim UltimoValor As String = String.Empty
        Dim ValorFormula As String = String.Empty
        With Formula
            Select Case Valor
                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                    ' The formula is kept under 255 characters. Each limit leaves room for the
                    ' most its key can add: one for a digit (two after an operator, " 5"), two for an operator or "(" (" +", "
                    ' ("), and three for the comma (" 0,").
                    If .Text.Length < 255 Then
                        ' A number may start the formula or follow '(', but not with 0, so no
                        ' number gets a leading zero; a value like 0,5 is entered through the
                        ' comma key, which writes '0,' itself.
                        If .Text = "" Or .Text.EndsWith("(") Then
                            If Valor <> "0" Then
                                .Text = .Text & Valor
                            Else
                                Beep()
                            End If
                        Else
                            ' Continuing a number: after a digit or a decimal comma the digit is
                            ' appended directly, e.g. '12,' plus '5' gives '12,5'.
                            If IsNumeric(.Text.Substring(.Text.Length - 1)) Or .Text.EndsWith(",") Then
                                .Text = .Text & Valor
                            ' After an operator a new number starts, separated by a space: '12 +'
                            ' plus '5' gives '12 + 5'.
                            ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Then
                                If Valor <> "0" Then
                                    If .Text.Length < 254 Then
                                        .Text = .Text & " " & Valor
                                    Else
                                        MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                    End If
                                Else
                                    Beep()
                                End If
                            ' A digit cannot directly follow ')' or a parameter token, which also
                            ' ends in ')'.
                            ElseIf .Text.EndsWith(")") Then
                                Beep()
                            End If
                        End If
                    Else
                        MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                ' Adds the decimal comma to the number being typed, or starts a number as '0,'
                ' where there is none.
                Case ","
                    If .Text.Length < 253 Then
                        If .Text = "" Then
                            .Text = .Text & "0,"
                        Else
                            ' The last token may carry opening parentheses in front of the number,
                            ' e.g. '((3'. They are peeled off into UltimoValor so the number can
                            ' be examined on its own, then put back in front of it.
                            If .Text.LastIndexOf(" ") <> -1 Then
                                ValorFormula = .Text.Substring(.Text.LastIndexOf(" ") + 1)
                                ' A comma never attaches to a parameter token; that case beeps.
                                If Not ValorFormula.Contains("PAuto(") And Not ValorFormula.Contains("PMan(") And Not ValorFormula.Contains("PRub(") And Not ValorFormula.Contains("QArt(") Then
                                    UltimoValor = ""
                                    Do While ValorFormula.Contains("(")
                                        UltimoValor = UltimoValor & ValorFormula.Substring(ValorFormula.IndexOf("("), 1)
                                        ValorFormula = ValorFormula.Remove(ValorFormula.IndexOf("("), 1)
                                    Loop
                                    ' Example '5 * (': the token '(' leaves nothing after peeling,
                                    ' so the text becomes '5 * (0,'.
                                    If ValorFormula = "" Then
                                        ValorFormula = "0,"
                                    ElseIf IsNumeric(ValorFormula) Then
                                        ' A number that already holds a comma gets no second one;
                                        ' it beeps and the text is rebuilt unchanged.
                                        If Not ValorFormula.Contains(",") Then
                                            ValorFormula = ValorFormula & ","
                                        Else
                                            Beep()
                                        End If
                                    ElseIf ValorFormula.EndsWith("+") Or ValorFormula.EndsWith("-") Or ValorFormula.EndsWith("*") Or ValorFormula.EndsWith("/") Then
                                        ValorFormula = ValorFormula & " 0,"
                                    Else
                                        Beep()
                                    End If
                                    ' Rebuild: everything up to and including the last space, then
                                    ' the peeled parentheses, then the changed token. On the beep
                                    ' paths this gives back the same text.
                                    .Text = .Text.Remove(.Text.LastIndexOf(" ") + 1) & UltimoValor & ValorFormula
                                Else
                                    Beep()
                                End If
                            Else
                                ' No space yet, so the whole text is the first number, possibly
                                ' behind '('. For example '(7' becomes '(7,' and '((' becomes
                                ' '((0,'.
                                If .Text.StartsWith("(") Then
                                    UltimoValor = ""
                                    ValorFormula = .Text
                                    Do While ValorFormula.Contains("(")
                                        UltimoValor = UltimoValor & ValorFormula.Substring(ValorFormula.IndexOf("("), 1)
                                        ValorFormula = ValorFormula.Remove(ValorFormula.IndexOf("("), 1)
                                    Loop
                                    If ValorFormula = "" Then
                                        .Text = UltimoValor & "0,"
                                    Else
                                        If IsNumeric(ValorFormula.Substring(ValorFormula.Length - 1)) Then
                                            If Not ValorFormula.Contains(",") Then
                                                .Text = UltimoValor & ValorFormula & ","
                                            Else
                                                Beep()
                                            End If
                                        End If
                                    End If
                                Else
                                    ' First number with no parentheses: '7' becomes '7,'.
                                    If IsNumeric(.Text.Substring(.Text.Length - 1)) Then
                                        If Not .Text.Contains(",") Then
                                            .Text = .Text & ","
                                        Else
                                            Beep()
                                        End If
                                    ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Then
                                        .Text = .Text & " 0,"
                                    Else
                                        Beep()

                                    End If
                                End If
                            End If
                        End If
                    Else
                        MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                ' An operator needs something before it, so an empty formula beeps. The operator
                ' is added after a space. If the formula already ends with another operator, that
                ' operator is swapped for this one instead of stacking two.
                Case "+"
                    If .Text.Length < 254 Then
                        If .Text <> "" Then
                            If .Text.LastIndexOf(" ") <> -1 Then
                                ' After a parameter token the operator is appended straight away,
                                ' since the token is complete.
                                ValorFormula = .Text.Substring(.Text.LastIndexOf(" ") + 1)
                                If ValorFormula.Contains("PAuto(") Then
                                    ValorFormula = ValorFormula & " +"
                                ElseIf ValorFormula.Contains("PMan(") Then
                                    ValorFormula = ValorFormula & " +"
                                ElseIf ValorFormula.Contains("PRub(") Then
                                    ValorFormula = ValorFormula & " +"
                                ElseIf ValorFormula.Contains("QArt(") Then
                                    ValorFormula = ValorFormula & " +"
                                Else
                                    ' The number in the last token goes through CDbl and back to a
                                    ' string, which rewrites it in the current culture's format.
                                    ' With a comma-decimal culture, '(12,50' gives '(' plus '12,5
                                    ' +'.
                                    UltimoValor = ""
                                    Do While ValorFormula.Contains("(")
                                        UltimoValor = UltimoValor & ValorFormula.Substring(ValorFormula.IndexOf("("), 1)
                                        ValorFormula = ValorFormula.Remove(ValorFormula.IndexOf("("), 1)
                                    Loop
                                    If IsNumeric(ValorFormula) Then
                                        ValorFormula = CDbl(ValorFormula) & " +"
                                    ElseIf ValorFormula.EndsWith(",") Then
                                        ValorFormula = ValorFormula.Remove(ValorFormula.Length - 1, 1) & " +"
                                    ElseIf ValorFormula.EndsWith(")") Then
                                        ValorFormula = ValorFormula & " +"
                                    ElseIf ValorFormula.EndsWith("-") Or ValorFormula.EndsWith("*") Or ValorFormula.EndsWith("/") Then
                                        ValorFormula = ValorFormula.Remove(ValorFormula.Length - 1, 1) & "+"
                                    End If
                                End If
                                ' Reassembled as in the comma case. A last token that is only '('
                                ' matches no branch, and the text comes back unchanged.
                                .Text = .Text.Remove(.Text.LastIndexOf(" ") + 1) & UltimoValor & ValorFormula
                            Else
                                ' No space yet: this is the first number. Here the parentheses are
                                ' peeled straight off Formula.Text and put back in front of the
                                ' normalised number, so '((4' gives '((4 +'.
                                If IsNumeric(.Text.Substring(.Text.Length - 1)) Then
                                    UltimoValor = ""
                                    Do While .Text.Contains("(")
                                        UltimoValor = UltimoValor & .Text.Substring(.Text.IndexOf("("), 1)
                                        .Text = .Text.Remove(.Text.IndexOf("("), 1)
                                    Loop
                                    .Text = UltimoValor & CDbl(.Text) & " +"
                                ElseIf .Text.EndsWith(",") Then
                                    .Text = .Text.Remove(.Text.Length - 1, 1) & " +"
                                ElseIf .Text.EndsWith(")") Then
                                    .Text = .Text & " +"
                                ElseIf .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Then
                                    .Text = .Text.Remove(.Text.Length - 1, 1) & "+"
                                End If
                            End If
                        Else
                            Beep()
                        End If
                    Else
                        MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                ' Same rules as '+', with '-' as the operator; only the set of operators it
                ' replaces differs.
                Case "-"
                    If .Text.Length < 254 Then
                        If .Text <> "" Then
                            If .Text.LastIndexOf(" ") <> -1 Then
                                ValorFormula = .Text.Substring(.Text.LastIndexOf(" ") + 1)
                                If ValorFormula.Contains("PAuto(") Then
                                    ValorFormula = ValorFormula & " -"
                                ElseIf ValorFormula.Contains("PMan(") Then
                                    ValorFormula = ValorFormula & " -"
                                ElseIf ValorFormula.Contains("PRub(") Then
                                    ValorFormula = ValorFormula & " -"
                                ElseIf ValorFormula.Contains("QArt(") Then
                                    ValorFormula = ValorFormula & " -"
                                Else
                                    UltimoValor = ""
                                    Do While ValorFormula.Contains("(")
                                        UltimoValor = UltimoValor & ValorFormula.Substring(ValorFormula.IndexOf("("), 1)
                                        ValorFormula = ValorFormula.Remove(ValorFormula.IndexOf("("), 1)
                                    Loop
                                    If IsNumeric(ValorFormula) Then
                                        ValorFormula = CDbl(ValorFormula) & " -"
                                    ElseIf ValorFormula.EndsWith(",") Then
                                        ValorFormula = ValorFormula.Remove(ValorFormula.Length - 1, 1) & " -"
                                    ElseIf ValorFormula.EndsWith(")") Then
                                        ValorFormula = ValorFormula & " -"
                                    ElseIf ValorFormula.EndsWith("+") Or ValorFormula.EndsWith("*") Or ValorFormula.EndsWith("/") Then
                                        ValorFormula = ValorFormula.Remove(ValorFormula.Length - 1, 1) & "-"
                                    End If
                                End If
                                .Text = .Text.Remove(.Text.LastIndexOf(" ") + 1) & UltimoValor & ValorFormula
                            Else
                                If IsNumeric(.Text.Substring(.Text.Length - 1)) Then
                                    UltimoValor = ""
                                    Do While .Text.Contains("(")
                                        UltimoValor = UltimoValor & .Text.Substring(.Text.IndexOf("("), 1)
                                        .Text = .Text.Remove(.Text.IndexOf("("), 1)
                                    Loop
                                    .Text = UltimoValor & CDbl(.Text) & " -"
                                ElseIf .Text.EndsWith(",") Then
                                    .Text = .Text.Remove(.Text.Length - 1, 1) & " -"
                                ElseIf .Text.EndsWith(")") Then
                                    .Text = .Text & " -"
                                ElseIf .Text.EndsWith("+") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Then
                                    .Text = .Text.Remove(.Text.Length - 1, 1) & "-"
                                End If
                            End If
                        Else
                            Beep()
                        End If
                    Else
                        MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                ' Same rules as '+', with '*' as the operator.
                Case "*"
                    If .Text.Length < 254 Then
                        If .Text <> "" Then
                            If .Text.LastIndexOf(" ") <> -1 Then
                                ValorFormula = .Text.Substring(.Text.LastIndexOf(" ") + 1)
                                If ValorFormula.Contains("PAuto(") Then
                                    ValorFormula = ValorFormula & " *"
                                ElseIf ValorFormula.Contains("PMan(") Then
                                    ValorFormula = ValorFormula & " *"
                                ElseIf ValorFormula.Contains("PRub(") Then
                                    ValorFormula = ValorFormula & " *"
                                ElseIf ValorFormula.Contains("QArt(") Then
                                    ValorFormula = ValorFormula & " *"
                                Else
                                    UltimoValor = ""
                                    Do While ValorFormula.Contains("(")
                                        UltimoValor = UltimoValor & ValorFormula.Substring(ValorFormula.IndexOf("("), 1)
                                        ValorFormula = ValorFormula.Remove(ValorFormula.IndexOf("("), 1)
                                    Loop
                                    If IsNumeric(ValorFormula) Then
                                        ValorFormula = CDbl(ValorFormula) & " *"
                                    ElseIf ValorFormula.EndsWith(",") Then
                                        ValorFormula = ValorFormula.Remove(ValorFormula.Length - 1, 1) & " *"
                                    ElseIf ValorFormula.EndsWith(")") Then
                                        ValorFormula = ValorFormula & " *"
                                    ElseIf ValorFormula.EndsWith("+") Or ValorFormula.EndsWith("-") Or ValorFormula.EndsWith("/") Then
                                        ValorFormula = ValorFormula.Remove(ValorFormula.Length - 1, 1) & "*"
                                    End If
                                End If
                                .Text = .Text.Remove(.Text.LastIndexOf(" ") + 1) & UltimoValor & ValorFormula
                            Else
                                If IsNumeric(.Text.Substring(.Text.Length - 1)) Then
                                    UltimoValor = ""
                                    Do While .Text.Contains("(")
                                        UltimoValor = UltimoValor & .Text.Substring(.Text.IndexOf("("), 1)
                                        .Text = .Text.Remove(.Text.IndexOf("("), 1)
                                    Loop
                                    .Text = UltimoValor & CDbl(.Text) & " *"
                                ElseIf .Text.EndsWith(",") Then
                                    .Text = .Text.Remove(.Text.Length - 1, 1) & " *"
                                ElseIf .Text.EndsWith(")") Then
                                    .Text = .Text & " *"
                                ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("/") Then
                                    .Text = .Text.Remove(.Text.Length - 1, 1) & "*"
                                End If
                            End If
                        Else
                            Beep()
                        End If
                    Else
                        MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                ' Same rules as '+', with '/' as the operator.
                Case "/"
                    If .Text.Length < 254 Then
                        If .Text <> "" Then
                            If .Text.LastIndexOf(" ") <> -1 Then
                                ValorFormula = .Text.Substring(.Text.LastIndexOf(" ") + 1)
                                If ValorFormula.Contains("PAuto(") Then
                                    ValorFormula = ValorFormula & " /"
                                ElseIf ValorFormula.Contains("PMan(") Then
                                    ValorFormula = ValorFormula & " /"
                                ElseIf ValorFormula.Contains("PRub(") Then
                                    ValorFormula = ValorFormula & " /"
                                ElseIf ValorFormula.Contains("QArt(") Then
                                    ValorFormula = ValorFormula & " /"
                                Else
                                    UltimoValor = ""
                                    Do While ValorFormula.Contains("(")
                                        UltimoValor = UltimoValor & ValorFormula.Substring(ValorFormula.IndexOf("("), 1)
                                        ValorFormula = ValorFormula.Remove(ValorFormula.IndexOf("("), 1)
                                    Loop
                                    If IsNumeric(ValorFormula) Then
                                        ValorFormula = CDbl(ValorFormula) & " /"
                                    ElseIf ValorFormula.EndsWith(",") Then
                                        ValorFormula = ValorFormula.Remove(ValorFormula.Length - 1, 1) & " /"
                                    ElseIf ValorFormula.EndsWith(")") Then
                                        ValorFormula = ValorFormula & " /"
                                    ElseIf ValorFormula.EndsWith("+") Or ValorFormula.EndsWith("-") Or ValorFormula.EndsWith("*") Then
                                        ValorFormula = ValorFormula.Remove(ValorFormula.Length - 1, 1) & "/"
                                    End If
                                End If
                                .Text = .Text.Remove(.Text.LastIndexOf(" ") + 1) & UltimoValor & ValorFormula
                            Else
                                If IsNumeric(.Text.Substring(.Text.Length - 1)) Then
                                    UltimoValor = ""
                                    Do While .Text.Contains("(")
                                        UltimoValor = UltimoValor & .Text.Substring(.Text.IndexOf("("), 1)
                                        .Text = .Text.Remove(.Text.IndexOf("("), 1)
                                    Loop
                                    .Text = UltimoValor & CDbl(.Text) & " /"
                                ElseIf .Text.EndsWith(",") Then
                                    .Text = .Text.Remove(.Text.Length - 1, 1) & " /"
                                ElseIf .Text.EndsWith(")") Then
                                    .Text = .Text & " /"
                                ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Then
                                    .Text = .Text.Remove(.Text.Length - 1, 1) & "/"
                                End If
                            End If
                        Else
                            Beep()
                        End If
                    Else
                        MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                ' '(' may open the formula, nest right after another '(' with no space ('(('), or
                ' follow an operator after a space ('5 * ('). After a number or ')' it beeps,
                ' since there is no implicit multiplication.
                Case "("
                    If .Text.Length < 254 Then
                        If .Text = "" Then
                            .Text = "("
                        Else
                            If .Text.EndsWith("(") Then
                                .Text = .Text & "("
                            ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Then
                                .Text = .Text & " ("
                            Else
                                Beep()
                            End If
                        End If
                    Else
                        MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                Case ")"
                    If .Text.Length < 255 Then
                        If .Text = "" Then
                            Beep()
                        Else
                            ' Counts '(' minus ')' over the whole text; parameter tokens hold one
                            ' of each, so they leave the count unchanged. A ')' is accepted only
                            ' while some '(' is still open.
                            oAbertos = 0
                            For Contador = 0 To .Text.Length - 1
                                If .Text(Contador) = "(" Then oAbertos += 1
                                If .Text(Contador) = ")" Then oAbertos -= 1
                            Next
                            If oAbertos <> 0 Then
                                ' Closing an empty group fills it with 0: '5 * (' becomes '5 *
                                ' (0)'.
                                If .Text.EndsWith("(") Then
                                    .Text = .Text & "0)"
                                ElseIf .Text.EndsWith(")") Then
                                    .Text = .Text & ")"
                                ElseIf IsNumeric(.Text.Substring(.Text.Length - 1)) Then
                                    .Text = .Text & ")"
                                ' A ')' right after an operator beeps. A trailing comma matches no
                                ' branch, and nothing is added.
                                ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Then
                                    Beep()
                                End If
                            Else
                                Beep()
                            End If
                        End If
                    Else
                        MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                ' Delete removes a whole parameter token at once, and otherwise the last
                ' character, then trims so no space is left dangling.
                Case "←"    'Apagar
                    If .Text <> "" Then
                        If .Text.LastIndexOf(" ") <> -1 Then
                            ValorFormula = .Text.Substring(.Text.LastIndexOf(" ") + 1)
                            ' A token that contains a parameter but does not end in '))' is the
                            ' parameter itself, possibly behind '(' as in '(PRub(All)'. It is cut
                            ' from its last occurrence to the end, so '5 + PAuto(AB)' becomes '5
                            ' +' after the trim. A token ending in '))' has a closing parenthesis
                            ' after the parameter, so only that ')' goes.
                            If ValorFormula.Contains("PAuto(") And Not ValorFormula.EndsWith("))") Then
                                UltimoValor = ValorFormula.Substring(ValorFormula.IndexOf("PAuto("))
                                .Text = .Text.Remove(.Text.LastIndexOf(UltimoValor))
                            ElseIf ValorFormula.Contains("PMan(") And Not ValorFormula.EndsWith("))") Then
                                UltimoValor = ValorFormula.Substring(ValorFormula.IndexOf("PMan("))
                                .Text = .Text.Remove(.Text.LastIndexOf(UltimoValor))
                            ElseIf ValorFormula.Contains("PRub(") And Not ValorFormula.EndsWith("))") Then
                                UltimoValor = ValorFormula.Substring(ValorFormula.IndexOf("PRub("))
                                .Text = .Text.Remove(.Text.LastIndexOf(UltimoValor))
                            ElseIf ValorFormula.Contains("QArt(") And Not ValorFormula.EndsWith("))") Then
                                UltimoValor = ValorFormula.Substring(ValorFormula.IndexOf("QArt("))
                                .Text = .Text.Remove(.Text.LastIndexOf(UltimoValor))
                            Else
                                ' Otherwise exactly one character goes; the three branches
                                ' together cover digits, comma, operators and parentheses.
                                If IsNumeric(ValorFormula.Substring(ValorFormula.Length - 1)) Or ValorFormula.Substring(ValorFormula.Length - 1) = "," Then
                                    .Text = .Text.Remove(.Text.Length - 1)
                                ElseIf ValorFormula.EndsWith("+") Or ValorFormula.EndsWith("-") Or ValorFormula.EndsWith("*") Or ValorFormula.EndsWith("/") Then
                                    .Text = .Text.Remove(.Text.Length - 1)
                                ElseIf ValorFormula.EndsWith("(") Or ValorFormula.EndsWith(")") Then
                                    .Text = .Text.Remove(.Text.Length - 1)
                                End If
                            End If
                        Else
                            ' No space: the whole text is the first token, so the parameter part
                            ' is erased with Replace.
                            If .Text.Contains("PAuto(") And Not .Text.EndsWith("))") Then
                                ValorFormula = .Text.Substring(.Text.IndexOf("PAuto("))
                                .Text = .Text.Replace(ValorFormula, "")
                            ElseIf .Text.Contains("PMan(") And Not .Text.EndsWith("))") Then
                                ValorFormula = .Text.Substring(.Text.IndexOf("PMan("))
                                .Text = .Text.Replace(ValorFormula, "")
                            ElseIf .Text.Contains("PRub(") And Not .Text.EndsWith("))") Then
                                ValorFormula = .Text.Substring(.Text.IndexOf("PRub("))
                                .Text = .Text.Replace(ValorFormula, "")
                            ElseIf .Text.Contains("QArt(") And Not .Text.EndsWith("))") Then
                                ValorFormula = .Text.Substring(.Text.IndexOf("QArt("))
                                .Text = .Text.Replace(ValorFormula, "")
                            Else
                                If IsNumeric(.Text.Substring(.Text.Length - 1)) Or .Text.Substring(.Text.Length - 1) = "," Then
                                    .Text = .Text.Remove(.Text.Length - 1)
                                ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Then
                                    .Text = .Text.Remove(.Text.Length - 1)
                                ElseIf .Text.EndsWith("(") Or .Text.EndsWith(")") Then
                                    .Text = .Text.Remove(.Text.Length - 1)
                                End If
                            End If
                        End If
                        ' Without the trim, deleting '5' from '3 + 5' would leave '3 + ', and the
                        ' checks that look at the last character would then see a space.
                        .Text = .Text.TrimEnd()
                    End If
                ' 'C' clears the whole formula.
                Case "C"
                    .Text = ""
            End Select
            ' Parameter tokens are inserted only where a value may start: into an empty formula,
            ' right after '(', or after an operator following a space. The length check adds the
            ' token length to the current length so the total stays under 255.
            If Valor.StartsWith("PAuto(") Then
                ' The code is the part after 'PAuto(' with every ')' removed.
                ' ConverterParamAutoIndicador converts it with Propriedades.Idioma, and the
                ' converted code replaces the original inside the token before insertion, so the
                ' formula shows the converted code.
                ValorFormula = Valor.Substring(6).Replace(")", "") 'Retirar o )
                UltimoValor = Indicadores.ConverterParamAutoIndicador(ValorFormula, Propriedades.Idioma)
                If .Text.Length + Valor.Length < 255 Then
                    If .Text = "" Then
                        .Text = Valor.Replace(ValorFormula, UltimoValor)
                    Else
                        If .Text.EndsWith("(") Then
                            .Text = .Text & Valor.Replace(ValorFormula, UltimoValor)
                        ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Then
                            .Text = .Text & " " & Valor.Replace(ValorFormula, UltimoValor)
                        Else
                            Beep()
                        End If
                    End If
                Else
                    MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
            End If
            ' Manual parameter tokens are inserted unchanged, under the same position and length
            ' rules as PAuto.
            If Valor.StartsWith("PMan(") Then
                If .Text.Length + Valor.Length < 255 Then
                    If .Text = "" Then
                        .Text = Valor
                    Else
                        If .Text.EndsWith("(") Then
                            .Text = .Text & Valor
                        ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Then
                            .Text = .Text & " " & Valor
                        Else
                            Beep()
                        End If
                    End If
                Else
                    MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
            End If
            ' Same rules for PRub tokens, inserted as given, including 'PRub(All)'.
            If Valor.StartsWith("PRub(") Then
                If .Text.Length + Valor.Length < 255 Then
                    If .Text = "" Then
                        .Text = Valor
                    Else
                        If .Text.EndsWith("(") Then
                            .Text = .Text & Valor
                        ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Then
                            .Text = .Text & " " & Valor
                        Else
                            Beep()
                        End If
                    End If
                Else
                    MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
            End If
            ' Same rules for article quantity tokens.
            If Valor.StartsWith("QArt(") Then
                If .Text.Length + Valor.Length < 255 Then
                    If .Text = "" Then
                        .Text = Valor
                    Else
                        If .Text.EndsWith("(") Then
                            .Text = .Text & Valor
                        ElseIf .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Then
                            .Text = .Text & " " & Valor
                        Else
                            Beep()
                        End If
                    End If
                Else
                    MsgBox(Funções.LoadString("F1898"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Produces the stored form of the formula in Formula.Tag. Each automatic parameter code goes
    ''' through two ConverterParamAutoIndicador calls, the second with IdiomaFormula, while
    ''' Formula.Text keeps the codes as displayed.
    ''' </summary>
    Public Sub FinalizarFormula()
        Dim Indice As Integer = 0
        Dim Codigo As String = String.Empty
        Dim LstParamAuto As New List(Of String)
        Dim ValorFormula As String = Formula.Text

        'Obtém todos os parametros automáticos existentes na formula
        While ValorFormula.Contains("PAuto(")
            Indice = ValorFormula.IndexOf("PAuto(")
            ' The code runs from after 'PAuto(' to the next ')', e.g. 'PAuto(AB)' gives 'AB'.
            ' Replace then removes every copy of that token, so each distinct code is listed once
            ' and the loop ends.
            Codigo = ValorFormula.Substring(Indice + 6, ValorFormula.IndexOf(")", Indice) - Indice - 6)
            LstParamAuto.Add(Codigo)
            ValorFormula = ValorFormula.Replace("PAuto(" & Codigo & ")", "")
        End While

        'Converte os parametros automáticos entre idiomas caso necessário
        ValorFormula = Formula.Text
        For Each CodigoOriginal As String In LstParamAuto
            'Procurar codigo equivalente para o código do parametro automático e substituir
            Codigo = Indicadores.ConverterParamAutoIndicador(Propriedades.Idioma, CodigoOriginal)
            ' The first call takes Propriedades.Idioma and the shown code; this second call takes
            ' its result and IdiomaFormula. The argument order differs between the two calls.
            Codigo = Indicadores.ConverterParamAutoIndicador(Codigo, IdiomaFormula)
            ' Replace swaps every occurrence of the token at once, so repeated parameters stay
            ' consistent.
            ValorFormula = ValorFormula.Replace("PAuto(" & CodigoOriginal & ")", "PAuto(" & Codigo & ")")
        Next
        'O Texto da formula é o novo atualizado
        Formula.Tag = ValorFormula
    End Sub

    ''' <summary>
    ''' Pos is in the label's own coordinates, as MouseEventArgs.Location gives it. Both edges are
    ''' inclusive, so a point at x = Width still counts as over the label.
    ''' </summary>
    Public Function MouseOver(ByVal Objecto As System.Windows.Forms.Label, ByVal Pos As Point) As Boolean
        If (Pos.X >= 0 And Pos.X <= Objecto.Width) And (Pos.Y >= 0 And Pos.Y <= Objecto.Height) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The picker opens only where an operand may start, the same positions at which
    ''' ConstruirFormula accepts a token; elsewhere it beeps. The picker form lives on Principal and
    ''' is reused, so its fields are reset before each ShowDialog.
    ''' </summary>
    Public Sub SeleccionarArtigo()
        With Principal.SelArtigos
            If Formula.Text = "" Or Formula.Text.EndsWith("(") Or Formula.Text.EndsWith("+") Or Formula.Text.EndsWith("-") Or Formula.Text.EndsWith("*") Or Formula.Text.EndsWith("/") Then
                .MultiArtigos = False
                .CodigoOT = ""
                .CodObjecto.Tag = ""
                .CodObjecto.Text = ""
                .ShowDialog()
                System.Windows.Forms.Application.DoEvents()
                ' On OK the Tag of the first selected item is read directly as the article code
                ' and wrapped as 'QArt(...)', so the picker needs a selected item whenever it
                ' returns OK.
                If .DialogResult = Windows.Forms.DialogResult.OK Then
                    ConstruirFormula("QArt(" & .LVParam.SelectedItems(0).Tag & ")")
                End If
            Else
                Beep()
            End If
        End With
    End Sub

    Public Sub SeleccionarParamAuto()
        With Principal.SelParamAuto
            If Formula.Text = "" Or Formula.Text.EndsWith("(") Or Formula.Text.EndsWith("+") Or Formula.Text.EndsWith("-") Or Formula.Text.EndsWith("*") Or Formula.Text.EndsWith("/") Then
                ' PAuto tokens take the item's Tag; the manual parameter picker below uses the
                ' item's Text instead.
                .Parametrização = False
                .ShowDialog()
                System.Windows.Forms.Application.DoEvents()
                If .DialogResult = Windows.Forms.DialogResult.OK Then
                    ConstruirFormula("PAuto(" & .LVParam.SelectedItems(0).Tag & ")")
                End If
            Else
                Beep()
            End If
        End With
    End Sub

    Public Sub SeleccionarParamMan()
        With Principal.SelUndidadesReferência
            If Formula.Text = "" Or Formula.Text.EndsWith("(") Or Formula.Text.EndsWith("+") Or Formula.Text.EndsWith("-") Or Formula.Text.EndsWith("*") Or Formula.Text.EndsWith("/") Then
                .Parametrização = False
                .ShowDialog()
                System.Windows.Forms.Application.DoEvents()
                If .DialogResult = Windows.Forms.DialogResult.OK Then
                    ConstruirFormula("PMan(" & .LVParam.SelectedItems(0).Text & ")")
                End If
            Else
                Beep()
            End If
        End With
    End Sub

    Public Sub SeleccionarRubrica()
        With Principal.SelRubIndicador
            If Formula.Text = "" Or Formula.Text.EndsWith("(") Or Formula.Text.EndsWith("+") Or Formula.Text.EndsWith("-") Or Formula.Text.EndsWith("*") Or Formula.Text.EndsWith("/") Then
                .MultiRubricas = False
                .Parametrização = False
                .ShowDialog()
                System.Windows.Forms.Application.DoEvents()
                If .DialogResult = Windows.Forms.DialogResult.OK Then
                    ' An empty Tag on the selected tree node maps to 'PRub(All)'; any other Tag
                    ' becomes the code inside the token.
                    If .TVParam.SelectedNode.Tag = "" Then
                        ConstruirFormula("PRub(All)")
                    Else
                        ConstruirFormula("PRub(" & .TVParam.SelectedNode.Tag & ")")
                    End If
                End If
            Else
                Beep()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the checks in order and returns False at the first failure, after showing its message.
    ''' Trailing operators and '(' are stripped first, in a loop with TrimEnd so the separating
    ''' space goes too: '5 + (' becomes '5 +' and then '5'. This edit stays in Formula.Text even if
    ''' a later check fails.
    ''' </summary>
    Public Function ValidarFormula() As Boolean
        Dim oAbertos As Integer = 0
        Dim Contador As Integer = 0
        With Formula
            Do While .Text.EndsWith("+") Or .Text.EndsWith("-") Or .Text.EndsWith("*") Or .Text.EndsWith("/") Or .Text.EndsWith("(")
                .Text = .Text.Remove(.Text.Length - 1).TrimEnd
            Loop
            For Contador = 0 To .Text.Length - 1
                If .Text(Contador) = "(" Then oAbertos += 1
                If .Text(Contador) = ")" Then oAbertos -= 1
            Next
            ' Any imbalance, with more '(' or more ')', is rejected.
            If oAbertos <> 0 Then
                MsgBox(Funções.LoadString("F1896"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Return False
            End If
        End With

        If ValidarUnidades() = False Then
            MsgBox(Funções.LoadString("F1906"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Return False
        End If

        ' FinalizarFormula runs only after both checks pass, so Formula.Tag is updated only for an
        ' accepted formula.
        FinalizarFormula()

        Return True
    End Function

    ''' <summary>
    ''' Checks that the formula's units combine. Each token is replaced by its unit, leaving an
    ''' expression of units, numbers and operators with the spaces removed, which
    ''' Indicadores.CalcularUnidadeFormula evaluates. An empty result means the units do not
    ''' combine; an empty formula is accepted.
    ''' </summary>
    Public Function ValidarUnidades() As Boolean
        Dim ValorFormula As String = String.Empty
        Dim Indice As Integer = 0
        Dim TextoParametro As String = String.Empty
        Dim TxtArtigo As Functions.Artigo = New Functions.Artigo
        Dim Unidade As String = String.Empty

        ValorFormula = Formula.Text
        ValorFormula = ValorFormula.Replace(" ", "") 'Retirar os espaços para efeitos de calculo

        'Obtem o texto do Artigo e substitui o mesmo pela unidade do artigo
        While ValorFormula.Contains("QArt(")
            Indice = ValorFormula.IndexOf("QArt(")
            TextoParametro = ValorFormula.Substring(Indice + 5, ValorFormula.IndexOf(")", Indice) - Indice - 5)
            ' TxtArtigo is reused across iterations. CarregarArtigo fills it from the code, and
            ' its UndArtigo replaces every copy of this QArt token, which also ends the loop for
            ' that code.
            TxtArtigo.CodArtigo = TextoParametro
            Funções.CarregarArtigo(TxtArtigo, New Parametros.Funcionario)
            ValorFormula = ValorFormula.Replace("QArt(" & TextoParametro & ")", TxtArtigo.UndArtigo)
        End While

        'Substitui os Parametros Automaticos em seu equivalente no idioma da BD
        While ValorFormula.Contains("PAuto(")
            Indice = ValorFormula.IndexOf("PAuto(")
            TextoParametro = ValorFormula.Substring(Indice + 6, ValorFormula.IndexOf(")", Indice) - Indice - 6)
            ' The unit lookup uses the converted code. The code is then read again from the text
            ' because the Replace has to match the token as it is written.
            TextoParametro = Indicadores.ConverterParamAutoIndicador(Propriedades.Idioma, TextoParametro)
            Unidade = Indicadores.LerUnidadesParamAuto(TextoParametro)
            TextoParametro = ValorFormula.Substring(Indice + 6, ValorFormula.IndexOf(")", Indice) - Indice - 6)
            ValorFormula = ValorFormula.Replace("PAuto(" & TextoParametro & ")", Unidade)
        End While

        'Substitui os Parametros Manuais em sua expressão
        While ValorFormula.Contains("PMan(")
            Indice = ValorFormula.IndexOf("PMan(")
            TextoParametro = ValorFormula.Substring(Indice + 5, ValorFormula.IndexOf(")", Indice) - Indice - 5)
            ' Manual parameters are looked up by the name inside the token, without conversion.
            Unidade = Indicadores.LerUnidadesParamManual(TextoParametro)
            ValorFormula = ValorFormula.Replace("PMan(" & TextoParametro & ")", Unidade)
        End While

        ' Every PRub token, 'PRub(All)' included, counts as the currency unit from Propriedades.
        Unidade = Propriedades.UnidadeMonetária
        While ValorFormula.Contains("PRub(")
            Indice = ValorFormula.IndexOf("PRub(")
            TextoParametro = ValorFormula.Substring(Indice + 5, ValorFormula.IndexOf(")", Indice) - Indice - 5)
            ValorFormula = ValorFormula.Replace("PRub(" & TextoParametro & ")", Unidade)
        End While

        ' No tokens are left by now; for example '5*PRub(All)' has become '5*' followed by the
        ' currency unit.
        If ValorFormula Is Nothing = False AndAlso ValorFormula = String.Empty = False Then
            If Indicadores.CalcularUnidadeFormula(ValorFormula) = String.Empty Then
                Return False
            End If
        End If

        Return True
    End Function
#End Region

End Class
