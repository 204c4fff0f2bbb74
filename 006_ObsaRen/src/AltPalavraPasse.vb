''' <summary>
''' Runs a dialog for changing a user's password. Three text boxes show grey hint text until the
''' user types into them, then switch to a masked Wingdings font. Every handler and check reads that
''' grey colour to tell a hint from real input. Typing in the new-password box repaints a strength
''' meter drawn on GB1. OK runs ValidarDados, which reads the stored password and complexity flag
''' from Funcionario, checks the old, new and confirmation fields in that order and, under complex
''' rules, consults FuncHist. Only then is the new value encrypted and saved, according to Tag.
''' </summary>
Public Class AltPalavraPasse
    ''' <summary>
    ''' Load copies Produto into it before any LoadString call, so every later string, query and
    ''' encryption goes through the same configured helper.
    ''' </summary>
    Private Funcoes As New Functions
    ''' <summary>
    ''' ValidarDados fills this from Op5SnhUsr. It chooses the 12- or 6-character minimum and
    ''' whether the history check runs, and OK_Click passes it to GravarPalavraPasse, so it is only
    ''' current after validation has run.
    ''' </summary>
    Private PalavraPasseComplexa As Boolean = False
    ''' <summary>
    ''' Any KeyDown in the three boxes sets this, and KeyUp or replacing a hint clears it. The boxes
    ''' share it, so KeyPress and TextChanged act only during keyboard input and ignore text the
    ''' code assigns while it is False.
    ''' </summary>
    Private Tecla As Boolean = False
    ''' <summary>
    ''' The caller sets this before the form loads, and Load hands it to Funcoes.
    ''' </summary>
    Public Produto As String

    Private Sub AltPalavraPasse_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Indica qual o produto e inicializa variaveis para as funções
        Funcoes.Produto = Produto
        With Funcoes
            '################### Carrega strings ####################
            Me.Text = .LoadString("F1037")
            ' Each box starts in hint state: grey text, Segoe UI and no password character, so the
            ' hint is readable. The same three settings are reapplied wherever a box is reset to
            ' its hint.
            With PalavraPasseAntiga
                .ForeColor = Color.Gray
                .Font = New Font("Segoe UI", 11.25, FontStyle.Regular, GraphicsUnit.Point, 0)
                .PasswordChar = Chr(0)
                .Text = Funcoes.LoadString("F1038") '"Palavra-Passe Antiga"
            End With
            With PalavraPasseNova
                .ForeColor = Color.Gray
                .Font = New Font("Segoe UI", 11.25, FontStyle.Regular, GraphicsUnit.Point, 0)
                .PasswordChar = Chr(0)
                .Text = Funcoes.LoadString("F0214")
            End With
            With PalavraPasseConfNova
                .ForeColor = Color.Gray
                .Font = New Font("Segoe UI", 11.25, FontStyle.Regular, GraphicsUnit.Point, 0)
                .PasswordChar = Chr(0)
                .Text = Funcoes.LoadString("F0215") '"Confirmar Nova"
            End With

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")

        End With
    End Sub

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        ' Setting DialogResult closes a modally shown form without validating or saving anything.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Draws the strength meter: a 20x16 slice of the gradient image, chosen by the score,
    ''' stretched into a 279x40 area, with the percentage and a rating label over it. For example, a
    ''' score of 50 takes the slice starting at x = 50/100*475 = 237.5, prints "50 %" in black and
    ''' picks the F2609 rating text.
    ''' </summary>
    Private Sub GB1_Paint(sender As Object, e As PaintEventArgs) Handles GB1.Paint
        Dim PalavraPasseResultado As Double = 0.0
        Dim rectdest As RectangleF
        Dim rectsource As RectangleF

        ' Wingdings means the box holds typed text rather than the hint, so while the hint shows
        ' the score stays 0 and the first slice of the gradient is drawn.
        If PalavraPasseNova.Font.Name = "Wingdings" Then
            PalavraPasseResultado = Funcoes.ValidarPalavraPasseResultado(PalavraPasseNova.Text.Trim)
        End If

        rectsource = New RectangleF(CSng(PalavraPasseResultado / 100 * 475), CSng(0), CSng(20), CSng(16))
        rectdest = New RectangleF(CSng(33), CSng(271), CSng(279), CSng(40))

        ' The outline sits one pixel above and left of the destination rectangle so it frames the
        ' stretched image.
        e.Graphics.DrawRectangle(Pens.CadetBlue, New Rectangle(32, 270, 280, 40))
        e.Graphics.DrawImage(My.Resources.Pass_strength_gradient, rectdest, rectsource, GraphicsUnit.Pixel)

        Using FontePercentagem As New Font("Segoe UI", 11.25, FontStyle.Bold)
        ' The text is white at both ends of the gradient and black in the 30 to 60 middle band. A
        ' score outside 0 to 100 draws no text at all.
        If PalavraPasseResultado >= 0.0 And PalavraPasseResultado < 30.0 Then
            e.Graphics.DrawString(CStr(PalavraPasseResultado) & " %", FontePercentagem, Brushes.White, CSng(152), CSng(280))
        ElseIf PalavraPasseResultado >= 30.0 And PalavraPasseResultado < 60.0 Then
            e.Graphics.DrawString(CStr(PalavraPasseResultado) & " %", FontePercentagem, Brushes.Black, CSng(152), CSng(280))
        ElseIf PalavraPasseResultado >= 60.0 And PalavraPasseResultado <= 100.0 Then
            e.Graphics.DrawString(CStr(PalavraPasseResultado) & " %", FontePercentagem, Brushes.White, CSng(152), CSng(280))
        End If
        End Using

        ' Five 20-point bands pick the rating text, each closed at its lower bound. A score
        ' outside 0 to 100 leaves the label as it was.
        If PalavraPasseResultado >= 0.0 And PalavraPasseResultado < 20.0 Then
            LBComplexidade.Text = Funcoes.LoadString("F2606") & ": " & Funcoes.LoadString("F2607")
        ElseIf PalavraPasseResultado >= 20.0 And PalavraPasseResultado < 40.0 Then
            LBComplexidade.Text = Funcoes.LoadString("F2606") & ": " & Funcoes.LoadString("F2608")
        ElseIf PalavraPasseResultado >= 40.0 And PalavraPasseResultado < 60.0 Then
            LBComplexidade.Text = Funcoes.LoadString("F2606") & ": " & Funcoes.LoadString("F2609")
        ElseIf PalavraPasseResultado >= 60.0 And PalavraPasseResultado < 80.0 Then
            LBComplexidade.Text = Funcoes.LoadString("F2606") & ": " & Funcoes.LoadString("F2610")
        ElseIf PalavraPasseResultado >= 80.0 And PalavraPasseResultado <= 100.0 Then
            LBComplexidade.Text = Funcoes.LoadString("F2606") & ": " & Funcoes.LoadString("F2611")
        End If
    End Sub

    ''' <summary>
    ''' Validation must run first, because it refreshes PalavraPasseComplexa, which the save passes
    ''' along. Tag picks the last argument to GravarPalavraPasse: True from Login, False from Main.
    ''' Any other Tag saves nothing yet still shows the success message and returns OK.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Dim PWDEncriptada As String = String.Empty

        If ValidarDados() Then
            ' The trimmed text is encrypted, matching the trimming every check in ValidarDados
            ' applies.
            PWDEncriptada = Funcoes.Encriptar(PalavraPasseNova.Text.Trim())
            If Me.Tag = "Login" Then
                Funcoes.GravarPalavraPasse(PWDEncriptada, Utilizador.Text, PalavraPasseComplexa, True)
            ElseIf Me.Tag = "Main" Then
                Funcoes.GravarPalavraPasse(PWDEncriptada, Utilizador.Text, PalavraPasseComplexa, False)
            End If

            MsgBox(Funcoes.LoadString("F1039"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub PalavraPasseAntiga_GotFocus(sender As Object, e As EventArgs) Handles PalavraPasseAntiga.GotFocus
        ' In hint state the caret goes to the start and nothing is selected. Real text is selected
        ' whole, so the next entry overwrites it.
        If PalavraPasseAntiga.ForeColor = Color.Gray Then
            PalavraPasseAntiga.SelectionStart = 0
            PalavraPasseAntiga.SelectionLength = 0
        Else
            PalavraPasseAntiga.SelectAll()
        End If
    End Sub

    Private Sub PalavraPasseAntiga_KeyDown(sender As Object, e As KeyEventArgs) Handles PalavraPasseAntiga.KeyDown
        ' Marks a keyboard action for KeyPress and TextChanged. While the hint shows, the key is
        ' marked handled so keys such as Delete do not edit the hint.
        Tecla = True
        If PalavraPasseAntiga.ForeColor = Color.Gray Then e.Handled = True
    End Sub

    Private Sub PalavraPasseAntiga_KeyPress(sender As Object, e As KeyPressEventArgs) Handles PalavraPasseAntiga.KeyPress
        ' Backspace passes through untouched and spaces are always refused. The first other
        ' character typed over a hint replaces the whole hint: the box takes normal colour and the
        ' masked font, holds just that character and puts the caret after it. Tecla is cleared
        ' first, so the TextChanged raised by that assignment does nothing.
        If Tecla And CStr(e.KeyChar) <> Chr(8) Then
            If CStr(e.KeyChar) = Chr(32) Then
                e.Handled = True
            Else
                If PalavraPasseAntiga.ForeColor = Color.Gray Then
                    Tecla = False
                    PalavraPasseAntiga.ForeColor = SystemColors.ControlText
                    PalavraPasseAntiga.Font = New Font("Wingdings", 11.25, FontStyle.Regular, GraphicsUnit.Point, 2)
                    PalavraPasseAntiga.PasswordChar = Chr(108)
                    PalavraPasseAntiga.Text = CStr(e.KeyChar)
                    PalavraPasseAntiga.SelectionStart = PalavraPasseAntiga.Text.Length
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub PalavraPasseAntiga_KeyUp(sender As Object, e As KeyEventArgs) Handles PalavraPasseAntiga.KeyUp
        ' Ends the keyboard action, so text the code assigns later does not pass the Tecla test in
        ' TextChanged.
        Tecla = False
    End Sub

    ''' <summary>
    ''' Wired to mouse down, move and up, so clicking or dragging cannot select the hint or put the
    ''' caret inside it.
    ''' </summary>
    Private Sub PalavraPasseAntiga_MouseDown(sender As Object, e As MouseEventArgs) Handles PalavraPasseAntiga.MouseDown, PalavraPasseAntiga.MouseMove, PalavraPasseAntiga.MouseUp
        If PalavraPasseAntiga.ForeColor = Color.Gray Then
            PalavraPasseAntiga.SelectionStart = 0
            PalavraPasseAntiga.SelectionLength = 0
        End If
    End Sub

    Private Sub PalavraPasseAntiga_TextChanged(sender As Object, e As EventArgs) Handles PalavraPasseAntiga.TextChanged
        ' When typing, for example Backspace, empties the box, hint state is restored: grey, Segoe
        ' UI, no mask, the hint text and the caret at the start.
        If Tecla AndAlso PalavraPasseAntiga.Text = "" Then
            PalavraPasseAntiga.ForeColor = Color.Gray
            PalavraPasseAntiga.Font = New Font("Segoe UI", 11.25, FontStyle.Regular, GraphicsUnit.Point, 0)
            PalavraPasseAntiga.PasswordChar = Chr(0)
            PalavraPasseAntiga.Text = Funcoes.LoadString("F1038") '"Palavra-Passe Antiga"
            PalavraPasseAntiga.SelectionStart = 0
            PalavraPasseAntiga.SelectionLength = 0
        End If
    End Sub

    Private Sub PalavraPasseConfNova_GotFocus(sender As Object, e As EventArgs) Handles PalavraPasseConfNova.GotFocus
        If PalavraPasseConfNova.ForeColor = Color.Gray Then
            PalavraPasseConfNova.SelectionStart = 0
            PalavraPasseConfNova.SelectionLength = 0
        Else
            PalavraPasseConfNova.SelectAll()
        End If
    End Sub

    Private Sub PalavraPasseConfNova_KeyDown(sender As Object, e As KeyEventArgs) Handles PalavraPasseConfNova.KeyDown
        Tecla = True
        If PalavraPasseConfNova.ForeColor = Color.Gray Then e.Handled = True
    End Sub

    Private Sub PalavraPasseConfNova_KeyPress(sender As Object, e As KeyPressEventArgs) Handles PalavraPasseConfNova.KeyPress
        ' Follows the same rules as the old-password box: backspace passes, spaces are refused,
        ' and the first character over the hint becomes the masked text.
        If Tecla And CStr(e.KeyChar) <> Chr(8) Then
            If CStr(e.KeyChar) = Chr(32) Then
                e.Handled = True
            Else
                If PalavraPasseConfNova.ForeColor = Color.Gray Then
                    Tecla = False
                    PalavraPasseConfNova.ForeColor = SystemColors.ControlText
                    PalavraPasseConfNova.Font = New Font("Wingdings", 11.25, FontStyle.Regular, GraphicsUnit.Point, 2)
                    PalavraPasseConfNova.PasswordChar = Chr(108)
                    PalavraPasseConfNova.Text = CStr(e.KeyChar)
                    PalavraPasseConfNova.SelectionStart = PalavraPasseConfNova.Text.Length
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub PalavraPasseConfNova_KeyUp(sender As Object, e As KeyEventArgs) Handles PalavraPasseConfNova.KeyUp
        Tecla = False
    End Sub

    Private Sub PalavraPasseConfNova_MouseDown(sender As Object, e As MouseEventArgs) Handles PalavraPasseConfNova.MouseDown, PalavraPasseConfNova.MouseMove, PalavraPasseConfNova.MouseUp
        If PalavraPasseConfNova.ForeColor = Color.Gray Then
            PalavraPasseConfNova.SelectionStart = 0
            PalavraPasseConfNova.SelectionLength = 0
        End If
    End Sub

    Private Sub PalavraPasseConfNova_TextChanged(sender As Object, e As EventArgs) Handles PalavraPasseConfNova.TextChanged
        ' Restores the confirmation hint when typing empties the box. Unlike the new-password box,
        ' it does not repaint the meter.
        If Tecla AndAlso PalavraPasseConfNova.Text = "" Then
            PalavraPasseConfNova.ForeColor = Color.Gray
            PalavraPasseConfNova.Font = New Font("Segoe UI", 11.25, FontStyle.Regular, GraphicsUnit.Point, 0)
            PalavraPasseConfNova.PasswordChar = Chr(0)
            PalavraPasseConfNova.Text = Funcoes.LoadString("F0215") '"Confirmar Nova"
            PalavraPasseConfNova.SelectionStart = 0
            PalavraPasseConfNova.SelectionLength = 0
        End If
    End Sub

    Private Sub PalavraPasseNova_GotFocus(sender As Object, e As EventArgs) Handles PalavraPasseNova.GotFocus
        If PalavraPasseNova.ForeColor = Color.Gray Then
            PalavraPasseNova.SelectionStart = 0
            PalavraPasseNova.SelectionLength = 0
        Else
            PalavraPasseNova.SelectAll()
        End If
    End Sub

    Private Sub PalavraPasseNova_KeyDown(sender As Object, e As KeyEventArgs) Handles PalavraPasseNova.KeyDown
        Tecla = True
        If PalavraPasseNova.ForeColor = Color.Gray Then e.Handled = True
    End Sub

    Private Sub PalavraPasseNova_KeyPress(sender As Object, e As KeyPressEventArgs) Handles PalavraPasseNova.KeyPress
        ' Follows the same rules as the other two boxes. Because Tecla is cleared before the hint
        ' is replaced, the TextChanged raised here skips the meter repaint.
        If Tecla And CStr(e.KeyChar) <> Chr(8) Then
            If CStr(e.KeyChar) = Chr(32) Then
                e.Handled = True
            Else
                If PalavraPasseNova.ForeColor = Color.Gray Then
                    Tecla = False
                    PalavraPasseNova.ForeColor = SystemColors.ControlText
                    PalavraPasseNova.Font = New Font("Wingdings", 11.25, FontStyle.Regular, GraphicsUnit.Point, 2)
                    PalavraPasseNova.PasswordChar = Chr(108)
                    PalavraPasseNova.Text = CStr(e.KeyChar)
                    PalavraPasseNova.SelectionStart = PalavraPasseNova.Text.Length
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub PalavraPasseNova_KeyUp(sender As Object, e As KeyEventArgs) Handles PalavraPasseNova.KeyUp
        Tecla = False
    End Sub

    Private Sub PalavraPasseNova_MouseDown(sender As Object, e As MouseEventArgs) Handles PalavraPasseNova.MouseDown, PalavraPasseNova.MouseMove, PalavraPasseNova.MouseUp
        If PalavraPasseNova.ForeColor = Color.Gray Then
            PalavraPasseNova.SelectionStart = 0
            PalavraPasseNova.SelectionLength = 0
        End If
    End Sub

    Private Sub PalavraPasseNova_TextChanged(sender As Object, e As EventArgs) Handles PalavraPasseNova.TextChanged
        ' Each keyboard change to the new password repaints the meter. If the box was emptied, the
        ' hint is restored first, so the meter falls back to 0.
        If Tecla Then
            If PalavraPasseNova.Text = "" Then
                PalavraPasseNova.ForeColor = Color.Gray
                PalavraPasseNova.Font = New Font("Segoe UI", 11.25, FontStyle.Regular, GraphicsUnit.Point, 0)
                PalavraPasseNova.PasswordChar = Chr(0)
                PalavraPasseNova.Text = Funcoes.LoadString("F0214")
                PalavraPasseNova.SelectionStart = 0
                PalavraPasseNova.SelectionLength = 0
            End If
            GB1.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Shared by four panels. Sender is used late-bound, so each panel wired here must expose Width
    ''' and Height.
    ''' </summary>
    Private Sub PnlUtilizador_Paint(sender As Object, e As PaintEventArgs) Handles PnlUtilizador.Paint, PnlPalavraPasseAntiga.Paint,
        PnlPalavraPasseNova.Paint, PnlPalavraPasseConfNova.Paint
        ' Subtracting one keeps the right and bottom edges of the border inside the panel, since
        ' the outline is drawn on the rectangle's edge pixels.
        Dim RectBorda As New Rectangle(0, 0, sender.Width - 1, sender.Height - 1)

        e.Graphics.DrawRectangle(Pens.Silver, RectBorda)
    End Sub

    ''' <summary>
    ''' Returns True only when all checks pass. Each failure shows a message, moves focus to the
    ''' field at fault and returns False. As a side effect it sets PalavraPasseComplexa for
    ''' OK_Click.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim Chave As String = String.Empty
        Dim PalavraPasseAtual As String = String.Empty
        Dim PalavraPasseUsada As Boolean = False

        ' Utilizador.Text goes through FixString before it is placed in the query text.
        Chave = "SELECT SnhUser__, Op5SnhUsr FROM Funcionario " &
                "WHERE CodFunCnr = '" & Funcoes.FixString(Utilizador.Text) & "'"
        Using Data1 As DataSet = Funcoes.BDSelect(Chave)
            ' With no table or no row for the user, the stored password stays empty and
            ' PalavraPasseComplexa keeps whatever value it had before.
            If Data1.Tables.Count <> 0 Then
                If Data1.Tables(0).Rows.Count <> 0 Then
                    ' A null Op5SnhUsr means simple rules. Any error while decrypting or
                    ' converting resets both values, so the user is treated as having no password
                    ' under simple rules.
                    Try
                        With Data1.Tables(0).Rows(0)
                            If Not .IsNull("SnhUser__") Then PalavraPasseAtual = Funcoes.Desencriptar(.Item("SnhUser__"))
                            PalavraPasseComplexa = If(Not .IsNull("Op5SnhUsr"), .Item("Op5SnhUsr"), False)
                        End With
                    Catch ex As Exception
                        PalavraPasseAtual = String.Empty
                        PalavraPasseComplexa = False
                    End Try
                End If
            End If
            Data1.Clear()
        End Using

        ' While the old box still shows its hint, the check passes only when no stored password
        ' was read. Otherwise the typed text, trimmed, must equal the decrypted stored password.
        If PalavraPasseAntiga.ForeColor = Color.Gray And PalavraPasseAtual <> String.Empty Then
            MsgBox(Funcoes.LoadString("F1040"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            PalavraPasseAntiga.Focus()
            Return False
        ElseIf PalavraPasseAntiga.ForeColor = Color.Gray Then
            If PalavraPasseAtual <> "" Then
                MsgBox(Funcoes.LoadString("F1041"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                PalavraPasseAntiga.Focus()
                Return False
            End If
        ElseIf PalavraPasseAntiga.Text.Trim <> PalavraPasseAtual Then
            MsgBox(Funcoes.LoadString("F1041"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            PalavraPasseAntiga.Focus()
            Return False
        End If

        ' The new password must be typed and, once trimmed, reach 12 characters under complex
        ' rules or 6 otherwise. For example, a 10-character entry passes simple rules but fails
        ' complex ones.
        If PalavraPasseNova.ForeColor = Color.Gray Then
            MsgBox(Funcoes.LoadString("F0216"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            PalavraPasseNova.Focus()
            Return False
        Else
            If PalavraPasseComplexa Then
                If PalavraPasseNova.Text.Trim.Length >= 12 Then
                    'Password complexa
                Else
                    MsgBox(Funcoes.LoadString("F5250"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                    PalavraPasseNova.Focus()
                    Return False
                End If
            Else
                If PalavraPasseNova.Text.Trim.Length >= 6 Then
                    'Password simples
                Else
                    MsgBox(Funcoes.LoadString("F1042"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020")) ' Palavra-passe deve ter 6 ou + caracteres
                    PalavraPasseNova.Focus()
                    Return False
                End If
            End If
            ' Reusing the old password resets both new fields to their hints and repaints the
            ' meter, so the user must retype both.
            If PalavraPasseAntiga.Text.Trim = PalavraPasseNova.Text.Trim Then
                MsgBox(Funcoes.LoadString("F1043"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                PalavraPasseNova.ForeColor = Color.Gray
                PalavraPasseNova.Font = New Font("Segoe UI", 11.25, FontStyle.Regular, GraphicsUnit.Point, 0)
                PalavraPasseNova.PasswordChar = Chr(0)
                PalavraPasseNova.Text = Funcoes.LoadString("F0214")
                GB1.Invalidate()
                PalavraPasseConfNova.ForeColor = Color.Gray
                PalavraPasseConfNova.Font = New Font("Segoe UI", 11.25, FontStyle.Regular, GraphicsUnit.Point, 0)
                PalavraPasseConfNova.PasswordChar = Chr(0)
                PalavraPasseConfNova.Text = Funcoes.LoadString("F0215")
                PalavraPasseNova.Focus()
                Return False
            End If
            'Verificar caraterísticas palavra-passe
            If PalavraPasseComplexa Then
                If Not Funcoes.ValidarPalavraPasse(PalavraPasseNova.Text.Trim) Then
                    MsgBox(Funcoes.LoadString("F2604"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                    PalavraPasseNova.Focus()
                    Return False
                End If

                Chave = "SELECT TOP 10 SnhUser__ FROM FuncHist " &
                        "WHERE CodFunCnr = '" & Funcoes.FixString(Utilizador.Text) & "' ORDER BY DatSnhUsr DESC"
                Using Data1 As DataSet = Funcoes.BDSelect(Chave)
                    If Data1.Tables.Count <> 0 Then
                        ' An error while reading the rows ends the scan, and any match found
                        ' before it still counts.
                        Try
                            For Each Row As DataRow In Data1.Tables(0).Rows
                                If Not Row.IsNull("SnhUser__") Then
                                    ' History holds encrypted values, so the new text is encrypted
                                    ' before comparing. The match depends on Encriptar giving the
                                    ' same output for the same input as when the entry was stored.
                                    If Row.Item("SnhUser__") = Funcoes.Encriptar(PalavraPasseNova.Text.Trim) Then
                                        PalavraPasseUsada = True
                                        Exit For
                                    End If
                                End If
                            Next
                        Catch ex As Exception

                        End Try
                    End If
                    Data1.Clear()
                End Using
                If PalavraPasseUsada Then
                    MsgBox(Funcoes.LoadString("F2605"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                    PalavraPasseNova.Focus()
                    Return False
                End If
            End If

            ' The confirmation must be typed and, trimmed, equal the trimmed new password. A
            ' mismatch resets both new fields to their hints, as with a reused old password.
            If PalavraPasseConfNova.ForeColor = Color.Gray Then
                MsgBox(Funcoes.LoadString("F0217"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                PalavraPasseConfNova.Focus()
                Return False
            ElseIf PalavraPasseNova.Text.Trim <> PalavraPasseConfNova.Text.Trim Then
                MsgBox(Funcoes.LoadString("F0218"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                PalavraPasseNova.ForeColor = Color.Gray
                PalavraPasseNova.Font = New Font("Segoe UI", 11.25, FontStyle.Regular, GraphicsUnit.Point, 0)
                PalavraPasseNova.PasswordChar = Chr(0)
                PalavraPasseNova.Text = Funcoes.LoadString("F0214")
                GB1.Invalidate()
                PalavraPasseConfNova.ForeColor = Color.Gray
                PalavraPasseConfNova.Font = New Font("Segoe UI", 11.25, FontStyle.Regular, GraphicsUnit.Point, 0)
                PalavraPasseConfNova.PasswordChar = Chr(0)
                PalavraPasseConfNova.Text = Funcoes.LoadString("F0215")
                PalavraPasseNova.Focus()
                Return False
            Else
                Return True
            End If
        End If

    End Function
End Class
