' A dialog for setting a password. Both text boxes start with gray placeholder text and switch to
' masked input on the first typed character. Typing in the new-password box repaints GB1, which
' draws a strength meter and a complexity label from ValidarPalavraPasseResultado. OK runs
' ValidarDados, which checks placeholders, length, complexity, reuse against FuncHist and the
' match between the two boxes, then stores the encrypted password in PalavraPasse and closes with
' OK. The caller sets PalavraPasseComplexa and Utilizador before showing the form and reads
' PalavraPasse after it closes.
Imports ObsaRen

Public Class DefPalavraPasse

    ''' <summary>
    ''' One helper instance, used by every handler here for localized strings, encryption, password
    ''' scoring and the database query.
    ''' </summary>
    Private Funcoes As New ObsaRen.Functions With {
        .Produto = Principal.Produto
    }

    ''' <summary>
    ''' True from KeyDown until KeyUp. KeyPress and TextChanged use it to tell a user keystroke from
    ''' a Text assignment made by code, such as setting the placeholder.
    ''' </summary>
    Dim Tecla As Boolean = False

    ''' <summary>
    ''' Set only in OK_Click, and only after ValidarDados passes. It holds the Encriptar output, not
    ''' the typed text.
    ''' </summary>
    Public PalavraPasse As String
    ''' <summary>
    ''' When True, ValidarDados requires at least 12 characters, applies ValidarPalavraPasse and
    ''' checks the user's password history.
    ''' </summary>
    Public PalavraPasseComplexa As Boolean
    ''' <summary>
    ''' User code used for the FuncHist lookup. Null or empty skips the history check even when
    ''' PalavraPasseComplexa is True.
    ''' </summary>
    Public Utilizador As String

    Private Sub DefPalavraPasse_Load(sender As Object, e As EventArgs) Handles Me.Load
        With Funcoes
            Text = .LoadString("F0213") 'Definir Palavra-Passe

            ' A gray ForeColor is the flag every handler and ValidarDados check to mean
            ' "placeholder shown, no real input".
            PalavraPasseNova.ForeColor = Color.Gray
            PalavraPasseNova.Font = New Font("Segoe UI", 11.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            ' PasswordChar is cleared so the placeholder stays readable.
            PalavraPasseNova.PasswordChar = ""
            PalavraPasseNova.Text = .LoadString("F0214") 'Palavra-Passe nova

            PalavraPasseConfNova.ForeColor = Color.Gray
            PalavraPasseConfNova.Font = New Font("Segoe UI", 11.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            PalavraPasseConfNova.PasswordChar = ""
            PalavraPasseConfNova.Text = .LoadString("F0215") 'Confirmar palavra-passe nova

            OK.Text = .LoadString("F0075") 'OK
            Cancelar.Text = .LoadString("F0076") 'Cancelar
        End With
    End Sub

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub GB1_Paint(sender As Object, e As PaintEventArgs) Handles GB1.Paint
        Dim Percentagem As Double = 0
        ' Only a box switched to Wingdings holds real input, so the placeholder text scores 0 and
        ' the meter sits at its start.
        If PalavraPasseNova.Font.Name = "Wingdings" Then
            Percentagem = Funcoes.ValidarPalavraPasseResultado(PalavraPasseNova.Text.Trim)
        End If

        ' The source slice slides across the meter image in proportion to the score, x =
        ' score/100*475. A score of 50 gives x 237.5, and that 20x16 slice is stretched into the
        ' 279x40 area below.
        Dim Destino As New RectangleF((Percentagem / 100) * 475, 0, 20, 16)
        Dim Destino1 As New RectangleF(33, 151, 279, 40)
        Dim Destino2 As New Rectangle(32, 150, 280, 40)

        e.Graphics.DrawRectangle(Pens.CadetBlue, Destino2)
        e.Graphics.DrawImage(Funcoes.PalavraPasseImgam(), Destino1, Destino, GraphicsUnit.Pixel)

        Using FonteMedidor As New Font("Segoe UI", 11.25, FontStyle.Bold)
            ' The text colour is chosen in three bands so it reads against the image. A score
            ' outside 0..100 draws no text at all.
            If Percentagem >= 0 And Percentagem < 30 Then
                e.Graphics.DrawString(Percentagem & " %", FonteMedidor, Brushes.White, 152, 160)
            ElseIf Percentagem >= 30 And Percentagem < 60 Then
                e.Graphics.DrawString(Percentagem & " %", FonteMedidor, Brushes.Black, 152, 160)
            ElseIf Percentagem >= 60 And Percentagem <= 100 Then
                e.Graphics.DrawString(Percentagem & " %", FonteMedidor, Brushes.White, 152, 160)
            End If
        End Using

        ' Five equal bands of 20 points, so a score of 45 selects F2609. A score outside 0..100
        ' leaves the label unchanged.
        If Percentagem >= 0 And Percentagem < 20 Then
            LBComplexidade.Text = Funcoes.LoadString("F2606") & ": " & Funcoes.LoadString("F2607") 'Complexidade: > Muito Fraco

        ElseIf Percentagem >= 20 And Percentagem < 40 Then
            LBComplexidade.Text = Funcoes.LoadString("F2606") & ": " & Funcoes.LoadString("F2608") 'Complexidade: > Fraco

        ElseIf Percentagem >= 40 And Percentagem < 60 Then
            LBComplexidade.Text = Funcoes.LoadString("F2606") & ": " & Funcoes.LoadString("F2609") 'Complexidade: > Bom

        ElseIf Percentagem >= 60 And Percentagem < 80 Then
            LBComplexidade.Text = Funcoes.LoadString("F2606") & ": " & Funcoes.LoadString("F2610") 'Complexidade: > Forte

        ElseIf Percentagem >= 80 And Percentagem <= 100 Then
            LBComplexidade.Text = Funcoes.LoadString("F2606") & ": " & Funcoes.LoadString("F2611") 'Complexidade: > Muito Forte

        End If
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        If ValidarDados() Then
            ' Encrypted with the same Encriptar call that ValidarDados uses to compare against
            ' stored history values.
            PalavraPasse = Funcoes.Encriptar(PalavraPasseNova.Text.Trim)
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub PalavraPasseConfNova_GotFocus(sender As Object, e As EventArgs) Handles PalavraPasseConfNova.GotFocus
        ' While the placeholder is shown, the caret is pinned to the start instead of selecting
        ' the placeholder text.
        If PalavraPasseConfNova.ForeColor = Color.Gray Then
            PalavraPasseConfNova.SelectionStart = 0
            PalavraPasseConfNova.SelectionLength = 0
        Else
            PalavraPasseConfNova.SelectAll()
        End If
    End Sub

    Private Sub PalavraPasseConfNova_KeyDown(sender As Object, e As KeyEventArgs) Handles PalavraPasseConfNova.KeyDown
        Tecla = True
        ' While the placeholder is shown, the key is marked handled so the placeholder text is not
        ' edited directly. Printable characters are taken over in KeyPress.
        If PalavraPasseConfNova.ForeColor = Color.Gray Then e.Handled = True
    End Sub

    Private Sub PalavraPasseConfNova_KeyPress(sender As Object, e As KeyPressEventArgs) Handles PalavraPasseConfNova.KeyPress
        ' Backspace, and presses with no preceding KeyDown in this box, fall through untouched.
        ' Spaces are always rejected.
        If Tecla = False Or e.KeyChar = vbBack Then Exit Sub
        If e.KeyChar = " " Then
            e.Handled = True
        Else
            If PalavraPasseConfNova.ForeColor = Color.Gray Then
                ' Tecla is cleared first, so the TextChanged raised by the Text assignment below
                ' is not taken for a user edit.
                Tecla = False
                PalavraPasseConfNova.ForeColor = SystemColors.ControlText
                ' Switching to Wingdings with character set 2 (symbol) is what GB1_Paint checks to
                ' decide that the box holds real input.
                PalavraPasseConfNova.Font = New Font("Wingdings", 11.25!, FontStyle.Regular, GraphicsUnit.Point, CType(2, Byte))
                PalavraPasseConfNova.PasswordChar = "l"
                ' The first typed character replaces the whole placeholder. The caret then goes to
                ' the end, and Handled stops the character from being inserted a second time.
                PalavraPasseConfNova.Text = e.KeyChar
                PalavraPasseConfNova.SelectionStart = PalavraPasseConfNova.Text.Length
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub PalavraPasseConfNova_KeyUp(sender As Object, e As KeyEventArgs) Handles PalavraPasseConfNova.KeyUp
        ' Ends the keystroke window opened by KeyDown.
        Tecla = False
    End Sub

    Private Sub PalavraPasseConfNova_MouseDown(sender As Object, e As MouseEventArgs) Handles _
        PalavraPasseConfNova.MouseDown, _
        PalavraPasseConfNova.MouseMove, _
        PalavraPasseConfNova.MouseUp

        ' Handles down, move and up, so a mouse drag cannot select or place the caret inside the
        ' placeholder.
        If PalavraPasseConfNova.ForeColor = Color.Gray Then
            PalavraPasseConfNova.SelectionStart = 0
            PalavraPasseConfNova.SelectionLength = 0
        End If
    End Sub

    Private Sub PalavraPasseConfNova_TextChanged(sender As Object, e As EventArgs) Handles PalavraPasseConfNova.TextChanged
        ' The placeholder comes back only when a keystroke empties the box, for example
        ' backspacing over the last character. Text cleared by code while Tecla is False stays
        ' empty.
        If Tecla AndAlso PalavraPasseConfNova.Text = "" Then
            PalavraPasseConfNova.ForeColor = Color.Gray
            PalavraPasseConfNova.Font = New Font("Segoe UI", 11.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            PalavraPasseConfNova.PasswordChar = ""
            PalavraPasseConfNova.Text = Funcoes.LoadString("F0215") 'Confirmar palavra-passe nova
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
        If Tecla = False Or e.KeyChar = vbBack Then Exit Sub
        If e.KeyChar = " " Then
            e.Handled = True
        Else
            If PalavraPasseNova.ForeColor = Color.Gray Then
                Tecla = False
                PalavraPasseNova.ForeColor = SystemColors.ControlText
                PalavraPasseNova.Font = New Font("Wingdings", 11.25!, FontStyle.Regular, GraphicsUnit.Point, CType(2, Byte))
                PalavraPasseNova.PasswordChar = "l"
                PalavraPasseNova.Text = e.KeyChar
                PalavraPasseNova.SelectionStart = PalavraPasseNova.Text.Length
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub PalavraPasseNova_KeyUp(sender As Object, e As KeyEventArgs) Handles PalavraPasseNova.KeyUp
        Tecla = False
    End Sub

    Private Sub PalavraPasseNova_MouseDown(sender As Object, e As MouseEventArgs) Handles _
        PalavraPasseNova.MouseDown, _
        PalavraPasseNova.MouseMove, _
        PalavraPasseNova.MouseUp

        If PalavraPasseNova.ForeColor = Color.Gray Then
            PalavraPasseNova.SelectionStart = 0
            PalavraPasseNova.SelectionLength = 0
        End If
    End Sub

    Private Sub PalavraPasseNova_TextChanged(sender As Object, e As EventArgs) Handles PalavraPasseNova.TextChanged
        ' Text changes made by code, including the placeholder swap in KeyPress, return here
        ' without repainting the meter.
        If Tecla = False Then Exit Sub
        If PalavraPasseNova.Text = "" Then
            PalavraPasseNova.ForeColor = Color.Gray
            PalavraPasseNova.Font = New Font("Segoe UI", 11.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            PalavraPasseNova.PasswordChar = ""
            PalavraPasseNova.Text = Funcoes.LoadString("F0214") 'Palavra-Passe nova
            PalavraPasseNova.SelectionStart = 0
            PalavraPasseNova.SelectionLength = 0
        End If
        ' Repaints GB1 so the meter and label follow each typed change.
        Me.GB1.Invalidate()
    End Sub

    Private Sub PnlPalavraPasseConfNova_Paint(sender As Object, e As PaintEventArgs) Handles PnlPalavraPasseNova.Paint, PnlPalavraPasseConfNova.Paint
        ' Shared by both panels. Width is read late-bound through the Object sender. Subtracting 1
        ' keeps the right and bottom edges inside the drawable area.
        Dim intBorderWidth As Integer = CInt(sender.Width - 1)
        Dim intBorderHeight As Integer = CInt(sender.Height - 1)
        Dim bordaEscondido As New Rectangle(0, 0, intBorderWidth, intBorderHeight)
        e.Graphics.DrawRectangle(Pens.Silver, bordaEscondido)
    End Sub

    ''' <summary>
    ''' Checks run in order, and the first failure shows a message, focuses a box and returns False.
    ''' For example, with PalavraPasseComplexa on, an 8-character password fails the 12-character
    ''' rule and never reaches the 6-character one.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim Result As Boolean
        Dim sql As String = String.Empty
        Dim PWIgual As Boolean = False

        If PalavraPasseNova.ForeColor = Color.Gray Then
            MsgBox(Funcoes.LoadString("F0216"), vbInformation, Funcoes.LoadString("F0020")) ' Introduza uma palavra-passe nova!
            PalavraPasseNova.Focus()
            Result = False
        ElseIf PalavraPasseComplexa = True AndAlso PalavraPasseNova.Text.Trim.Length < 12 Then
            MsgBox(Funcoes.LoadString("F5250"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020")) 'A palavra-passe tem de ter no mínimo 12 caracteres.
            PalavraPasseNova.Focus()
            Result = False
        ElseIf PalavraPasseNova.Text.Trim.Length < 6 Then
            MsgBox(Funcoes.LoadString("F1042"), vbExclamation, Funcoes.LoadString("F0020")) 'A palavra-passe tem de ter pelo menos 6 caracteres!
            PalavraPasseNova.Focus()
            Result = False
        Else
            If PalavraPasseComplexa Then
                If Funcoes.ValidarPalavraPasse(PalavraPasseNova.Text.Trim) = False Then
                    MsgBox(Funcoes.LoadString("F2604"), vbExclamation, Funcoes.LoadString("F0020")) 'A palavra-passe informada não atende aos requisitos mínimos para definição da senha.
                    PalavraPasseNova.Focus()
                    Result = False
                    Exit Function
                End If

                If Not String.IsNullOrEmpty(Utilizador) Then
                    ' Fetches the ten most recent stored passwords by DatSnhUsr. Utilizador passes
                    ' through FixString before it is embedded in the SQL text.
                    sql = "SELECT TOP 10 SnhUser__ FROM FuncHist WHERE CodFunCnr = '" & Funcoes.FixString(Utilizador) & "' ORDER BY DatSnhUsr DESC"

                    ' ds is late-bound, so Tables and Rows are resolved at run time. Only the
                    ' first table is scanned.
                    Using ds As Object = Funcoes.BDSelect(sql)
                        If ds.Tables.Count <> 0 Then
                            ' An exception while scanning ends the loop, and PWIgual keeps
                            ' whatever it held at that point.
                            Try
                                For Each row As Data.DataRow In ds.Tables(0).Rows
                                    If Not row.IsNull("SnhUser__") Then
                                        ' Encrypted values are compared, so a reused password is
                                        ' detected only if Encriptar gives the same output for the
                                        ' same input each time.
                                        If row.Item("SnhUser__") = Funcoes.Encriptar(PalavraPasseNova.Text.Trim) Then
                                            PWIgual = True
                                            Exit For
                                        End If
                                    End If
                                Next
                            Catch ex As Exception
                            End Try

                        End If
                        ds.Clear()
                    End Using

                    If PWIgual Then
                        MsgBox(Funcoes.LoadString("F2605"), vbExclamation, Funcoes.LoadString("F0020")) 'A palavra-passe informada já foi usada por este utilizador.
                        PalavraPasseNova.Focus()
                        Result = False
                        Exit Function
                    End If
                End If
            End If

            ' The confirmation box is examined only after the new password has passed every rule
            ' above.
            If PalavraPasseConfNova.ForeColor = Color.Gray Then
                MsgBox(Funcoes.LoadString("F0217"), vbInformation, Funcoes.LoadString("F0020")) ' Introduza o palavra-passe novamente!
                PalavraPasseConfNova.Focus()
                Result = False
            ElseIf Not PalavraPasseNova.Text.Trim = PalavraPasseConfNova.Text.Trim Then
                MsgBox(Funcoes.LoadString("F0218"), vbExclamation, Funcoes.LoadString("F0020")) ' A palavra-passe não confere!
                ' On a mismatch both boxes return to the placeholder state. GB1 is invalidated so
                ' the meter drops back to 0.
                PalavraPasseNova.ForeColor = Color.Gray
                PalavraPasseNova.Font = New Font("Segoe UI", 11.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                PalavraPasseNova.PasswordChar = ""
                PalavraPasseNova.Text = Funcoes.LoadString("F0214") 'Palavra-Passe nova
                GB1.Invalidate()
                PalavraPasseConfNova.ForeColor = Color.Gray
                PalavraPasseConfNova.Font = New Font("Segoe UI", 11.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                PalavraPasseConfNova.PasswordChar = ""
                PalavraPasseConfNova.Text = Funcoes.LoadString("F0215") 'Confirmar palavra-passe nova
                PalavraPasseNova.Focus()
                Result = False
            Else
                ' The only path that returns True, which lets OK_Click encrypt and close.
                Result = True
            End If
        End If
        Return Result
    End Function

End Class
