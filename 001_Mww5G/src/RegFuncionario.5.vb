' Validates the employee registration form before it is saved, checking fields in a fixed order
' and stopping at the first failure. Each failing check shows a localized message box, moves focus
' to the offending control and returns False. Several checks first switch the tab control to its
' first page and pump pending messages, so the field is on screen before the modal box blocks.
' When the form's Tag marks a new or repeated employee, a final database lookup rejects a code
' that already exists. True is returned only after every check has passed.
Partial Public Class RegFuncionario
    Inherits System.Windows.Forms.Form

    Public Function ValidarDados() As Boolean

        ' A code made only of spaces counts as empty here, because the text is trimmed before the
        ' test.
        If String.IsNullOrEmpty(CodUtilizador.Text.Trim()) Then
            MsgBox(Funções.LoadString("F0514"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodUtilizador.Focus()
            Return False
        End If
        ' Compared after trimming and upper-casing, so " cyberen " is rejected too.
        If CodUtilizador.Text.Trim.ToUpper = "CYBEREN" Then
            MsgBox(Funções.LoadString("F0515"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodUtilizador.Focus()
            Return False
        End If
        If NomeUtilizador.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0516"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            NomeUtilizador.Focus()
            Return False
        End If

        ' Birth date is optional. A blank value passes, but any non-blank value must be accepted
        ' by IsDate, which follows the current culture's date format.
        If DataNascimento.DateValue <> String.Empty Then
            If Not IsDate(DataNascimento.DateValue) Then
                ' DoEvents lets the tab switch be processed before MsgBox opens, so the control
                ' that receives focus afterwards is visible.
                Me.TBFuncionario.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0518"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataNascimento.Focus()
                Return False
            End If
        End If

        ' The placeholder "<-->" is treated the same as a blank, meaning no specialty has been
        ' chosen.
        If CodEspecialidade.Text.Trim = String.Empty Or CodEspecialidade.Text.Trim = "<-->" Then
            Me.TBFuncionario.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0519"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodEspecialidade.Focus()
            Return False
        End If

        ' Admission date is mandatory, unlike birth date. A missing value and an unparseable value
        ' produce different messages.
        If DataAdmissao.DateValue = String.Empty Then
            Me.TBFuncionario.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0520"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DataAdmissao.Focus()
            Return False
        ElseIf Not IsDate(DataAdmissao.DateValue) Then
            Me.TBFuncionario.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0521"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataAdmissao.Focus()
            Return False
        End If

        If CodRubrica.Text.Trim = String.Empty Or CodRubrica.Text.Trim = "<-->" Then
            Me.TBFuncionario.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0522"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodRubrica.Focus()
            Return False
        End If

        ' IsNumeric is applied to the untrimmed text and follows the current culture's number
        ' format.
        If CustoHH.Text.Trim = String.Empty Then
            Me.TBFuncionario.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0523"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CustoHH.Focus()
            Return False
        ElseIf Not IsNumeric(CustoHH.Text) Then
            Me.TBFuncionario.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0474"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoHH.Focus()
            Return False
        End If

        If HoraInicio.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0524"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            HoraInicio.Focus()
            Return False
        ElseIf Not IsDate(CStr(Now.Date) & " " & HoraInicio.Text) Then
            MsgBox(Funções.LoadString("F0525"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            HoraInicio.Focus()
            Return False
        ElseIf HoraFim.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0524"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            HoraFim.Focus()
            Return False
        ElseIf Not IsDate(CStr(Now.Date) & " " & HoraFim.Text) Then
            MsgBox(Funções.LoadString("F0525"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            HoraFim.Focus()
            Return False
        End If

        ' Lunch times are optional and are checked independently of each other, so either one can
        ' be filled in alone.
        If HoraInicioAlmoco.Text <> String.Empty Then
            If Not IsDate(CStr(Now.Date) & " " & HoraInicioAlmoco.Text) Then
                MsgBox(Funções.LoadString("F0525"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                HoraInicioAlmoco.Focus()
                Return False
            End If
        End If
        If HoraFimAlmoco.Text <> String.Empty Then
            If Not IsDate(CStr(Now.Date) & " " & HoraFimAlmoco.Text) Then
                MsgBox(Funções.LoadString("F0525"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                HoraFimAlmoco.Focus()
                Return False
            End If
        End If

        ' An empty e-mail is allowed. Only non-empty text is passed to ValidarEMail.
        If Me.Email.Text <> "" Then
            If Not Funções.ValidarEMail(Me.Email.Text) Then
                Me.TBFuncionario.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0462"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Me.Email.Focus()
                Return False
            End If
        End If

        ' The uniqueness lookup runs only for these two Tag values. In any other mode the code is
        ' not checked against existing rows.
        If Me.Tag = "IncluirFuncionario" Or Me.Tag = "RepetirFuncionario" Then
            ' The lookup uses the code as typed, without trimming, after passing it through
            ' FixString before it is placed in the SQL text.
            Dim StrSql As String = "SELECT CodFunCnr FROM Funcionario WHERE CodFunCnr = '" & Funções.FixString(CodUtilizador.Text) & "'"
            Using ds As DataSet = Funções.BDSelect(StrSql)
                ' A result with no tables, or an empty first table, means the code is not yet in
                ' use.
                If ds.Tables.Count <> 0 Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F0526"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        CodUtilizador.Focus()
                        ds.Clear()
                        Return False
                    End If
                End If
                ds.Clear()
            End Using

        End If

        ' This line is reached only when no earlier check has returned False.
        Return True

    End Function

End Class
