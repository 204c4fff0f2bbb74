''' <summary>
''' Password-confirmation dialog: its title is picked from the form's Tag, and it closes with
''' DialogResult.OK only when VerificarUtilizador accepts the typed user code and password. The
''' caller must set Produto before the form loads, because Load copies it into the Functions and
''' Properties helpers that supply every string and the stored check value. The password box shows a
''' gray hint until the first real character is typed. A gray ForeColor marks that hint state and is
''' tested by every PalavraPasse handler. Tecla is true between KeyDown and KeyUp, so keyboard edits
''' can be told apart from changes made in code.
''' </summary>
Public Class ApagarPosto

    Private ReadOnly Funções As New Functions, Propriedades As New Properties
    Public Produto As String

    ''' <summary>
    ''' True only while a key is held down in PalavraPasse, so TextChanged restores the hint only
    ''' after user edits and not after assignments made in code.
    ''' </summary>
    Private Tecla As Boolean = False

    Private Sub ApagarPosto_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Funções.Produto = Produto
        Propriedades.Produto = Produto

        With Funções

            ' A Tag matching none of these values leaves the designer's title unchanged.
            If Me.Tag = "AnularEncomenda" Then

                Me.Text = .LoadString("F4070")

            ElseIf Me.Tag = "ArquivarDocCusto" Then

                Me.Text = .LoadString("F3643")

            ElseIf Me.Tag = "DesarquivarDocCusto" Then

                Me.Text = .LoadString("F4076")

            ElseIf Me.Tag = "ExcluirDocCusto" Then

                Me.Text = .LoadString("F3622")

            ElseIf Me.Tag = "ExcluirObjecto" Then
                Me.Text = .LoadString("F4021")
            ElseIf Me.Tag = "ExcluirViatura" Then
                Me.Text = .LoadString("F4022")
            ElseIf Me.Tag = "LimparPosto" Then
                Me.Text = .LoadString("F3691")
            End If

            ' Puts the box into its hint state: gray plain text with no password character.
            PalavraPasse.ForeColor = Color.Gray
            PalavraPasse.Font = New Font("Segoe UI", 11.25, FontStyle.Regular, GraphicsUnit.Point, 0)
            PalavraPasse.PasswordChar = Nothing
            PalavraPasse.Text = .LoadString("F0561")

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")

        End With

    End Sub

    Private Sub Cancelar_Click(sender As System.Object, e As System.EventArgs) Handles Cancelar.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        ' On success the dialog closes through DialogResult. On failure the box is reset to its
        ' hint so the user can retype.
        If VerificarUtilizador() Then
            DialogResult = Windows.Forms.DialogResult.OK
            Exit Sub
        End If

        ' Tecla is false here because the click came from the mouse, so clearing Text does not set
        ' off the TextChanged reset a second time.
        PalavraPasse.Text = ""
        PalavraPasse.ForeColor = Color.Gray
        PalavraPasse.Font = New Font("Segoe UI", 11.25, FontStyle.Regular, GraphicsUnit.Point, 0)
        PalavraPasse.PasswordChar = Nothing
        PalavraPasse.Text = Funções.LoadString("F0561")
        PalavraPasse.SelectionStart = 0
        PalavraPasse.SelectionLength = 0

    End Sub

    Private Sub PalavraPasse_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PalavraPasse.GotFocus

        ' In the hint state the caret stays at the start and nothing is selected, so the hint
        ' cannot be edited as if it were input.
        If PalavraPasse.ForeColor = Color.Gray Then
            PalavraPasse.SelectionStart = 0
            PalavraPasse.SelectionLength = 0
            Exit Sub
        End If

        PalavraPasse.SelectAll()

    End Sub

    Private Sub PalavraPasse_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PalavraPasse.KeyDown
        Tecla = True
        ' While the hint is shown, the key is marked handled at KeyDown.
        If PalavraPasse.ForeColor = Color.Gray Then e.Handled = True
    End Sub

    Private Sub PalavraPasse_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PalavraPasse.KeyPress

        ' Backspace and space are left out. A space is never accepted, and backspace goes to the
        ' TextBox as usual.
        If Tecla And e.KeyChar <> vbBack Then

            If e.KeyChar = " " Then

                e.Handled = True

            Else

                If PalavraPasse.ForeColor = Color.Gray Then
                    ' The first real character replaces the hint: the box switches to a Wingdings
                    ' password display, holds only that character, and puts the caret after it.
                    ' e.Handled stops the character from being inserted a second time.
                    Tecla = False
                    PalavraPasse.ForeColor = SystemColors.ControlText
                    PalavraPasse.Font = New Font("Wingdings", 11.25, FontStyle.Regular, GraphicsUnit.Point, 2)
                    PalavraPasse.PasswordChar = Chr(108)
                    PalavraPasse.Text = e.KeyChar
                    PalavraPasse.SelectionStart = PalavraPasse.Text.Length
                    e.Handled = True
                End If

            End If

        End If

    End Sub

    Private Sub PalavraPasse_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PalavraPasse.KeyUp
        Tecla = False
    End Sub

    Private Sub PalavraPasse_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PalavraPasse.MouseDown, PalavraPasse.MouseMove, PalavraPasse.MouseUp
        ' Mouse down, move and up all share this handler, so a drag cannot select part of the
        ' hint.
        If PalavraPasse.ForeColor = Color.Gray Then
            PalavraPasse.SelectionStart = 0
            PalavraPasse.SelectionLength = 0
        End If
    End Sub

    Private Sub PalavraPasse_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PalavraPasse.TextChanged

        ' If the user deletes every character, the hint comes back. For example, typing one
        ' character and pressing Backspace leaves Text empty while Tecla is true.
        If Tecla AndAlso PalavraPasse.Text = "" Then
            PalavraPasse.ForeColor = Color.Gray
            PalavraPasse.Font = New Font("Segoe UI", 11.25, FontStyle.Regular, GraphicsUnit.Point, 0)
            PalavraPasse.PasswordChar = Nothing
            PalavraPasse.Text = Funções.LoadString("F0561")
            PalavraPasse.SelectionStart = 0
            PalavraPasse.SelectionLength = 0
        End If

    End Sub

    Private Sub PnlUtilizador_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PnlPalavraPasse.Paint, PnlUtilizador.Paint

        ' Width and height are reduced by one so that the right and bottom edges of the border
        ' fall inside the panel.
        Dim rc As New Rectangle(0, 0, sender.width - 1, sender.height - 1)

        e.Graphics.DrawRectangle(Pens.CadetBlue, rc)


    End Sub

    Public Function VerificarUtilizador() As Boolean

        Dim Snh As String = String.Empty, Snh_Encriptada As Boolean = False, SnhEstadoInativo As Boolean = False

        ' Before any database lookup, user CYBEREN passes if the encrypted trimmed password equals
        ' Propriedades.CYBEREN.
        If Utilizador.Text = "CYBEREN" And Funções.Encriptar(PalavraPasse.Text.Trim) = Propriedades.CYBEREN Then
            Return True
        Else
            Using ds As DataSet = Funções.BDSelect("SELECT SnhUser__, Op4SnhUsr FROM Funcionario WHERE CodFunCnr = '" + Funções.FixString(Utilizador.Text) + "'")
                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' A null password is read as empty and a null inactive flag as False.
                        ' Snh_Encriptada becomes True only if both reads succeed.
                        Snh = If(Not ds.Tables(0).Rows(0).IsNull("SnhUser__"), ds.Tables(0).Rows(0)("SnhUser__"), "")
                        SnhEstadoInativo = If(Not ds.Tables(0).Rows(0).IsNull("Op4SnhUsr"), ds.Tables(0).Rows(0)("Op4SnhUsr"), False)
                        Snh_Encriptada = True
                    Catch Ex As Exception
                        'deixo passar este erro
                    End Try
                End If
                ds.Clear()
            End Using
            ' No row or a failed read gives the same message as a wrong password. Next an inactive
            ' account is refused, and last the encrypted trimmed input is compared with the stored
            ' value. Each refusal returns focus to the password box.
            If Snh_Encriptada = False Then
                MsgBox(Funções.LoadString("F1068"), vbInformation, Funções.LoadString("F0020"))
                PalavraPasse.Focus()
                Return False
            ElseIf SnhEstadoInativo = True Then
                MsgBox(Funções.LoadString("F1069"), vbInformation, Funções.LoadString("F0020"))
                PalavraPasse.Focus()
                Return False
            ElseIf Funções.Encriptar(PalavraPasse.Text.Trim) <> Snh Then
                MsgBox(Funções.LoadString("F1068"), vbInformation, Funções.LoadString("F0020"))
                PalavraPasse.Focus()
                Return False
            Else
                Return True
            End If
        End If

    End Function

End Class
