' A dialog that edits an existing additional note or adds a new one in the NotasEnc table, where
' UltNotEnc is the key, DscNotEnc the title and TxtNotEnc the text. The form's Tag chooses the
' mode: "AlterarNotaAdc" loads the record selected in Principal.SelNotasAdicionais.LVParam and
' allows stepping through that list, and "IncluirNotaAdc" starts blank and hides navigation. Reg,
' TotalReg and CodIntNotaAdicional track the current list position and key, and every save or
' insert writes its result back into that shared list view. Aplicar.Enabled works as the
' unsaved-changes flag. Alterar stops text filled in by code from setting that flag.
Imports ObsaRen
Imports GalteTra

Public Class RegNotaAdicional

    ''' <summary>
    ''' While False, TextChanged events do not enable Aplicar, so text assigned by code is not
    ''' treated as a user edit.
    ''' </summary>
    Private Alterar As Boolean = True

    Private Funcoes As Functions = New Functions

    ''' <summary>
    ''' Zero-based index of the current record in LVParam. In include mode it and TotalReg stay 0
    ''' because only AbrirNotaAdicional sets them.
    ''' </summary>
    Private Reg As Integer

    ''' <summary>
    ''' Item count captured once when the dialog opens. The navigation guards compare Reg against
    ''' TotalReg - 1.
    ''' </summary>
    Private TotalReg As Integer

    ''' <summary>
    ''' Key of the record on screen. It is read from a list item's Tag or produced by
    ''' CalcularCódigoNotaAdicional on insert, and is placed into the SQL filters as text.
    ''' </summary>
    Public CodIntNotaAdicional As Integer

    Private Sub RegNotaAdicional_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        Funcoes.Produto = Principal.Produto
        With Funcoes
            LBTitulo.Text = .LoadString("F1663") & ":"
            LBDescricao.Text = .LoadString("F0137") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With
        '
        If Me.Tag = "AlterarNotaAdc" Then
            ' Edit mode requires an item to be selected in LVParam, because AbrirNotaAdicional
            ' reads SelectedItems(0).
            Me.Text = Funcoes.LoadString("F4253")
            AbrirNotaAdicional()
        End If
        '
        If Me.Tag = "IncluirNotaAdc" Then
            Me.Text = Funcoes.LoadString("F4254")
            ' There is no current record to move from when adding, so the navigation buttons and
            ' the position label are hidden.
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
        End If
        '
        Aplicar.Enabled = False
        '
    End Sub

    ''' <summary>
    ''' Saves without closing. Each write first passes the "WIZ704" access check for the current
    ''' user, and nothing happens if that check fails.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        '
        If Me.Tag = "AlterarNotaAdc" Then
            If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ704", True) Then
                If GravarNotaAcional() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "IncluirNotaAdc" Then
            If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ704", True) Then
                If IncluirNotaAdicional() Then
                    ' Alterar is cleared while the boxes are emptied, so the clearing does not
                    ' re-enable Aplicar and the form is ready for another note.
                    Alterar = False
                    Titulo.Text = String.Empty
                    Descricao.Text = String.Empty
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
        '
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Shared by both text boxes. The sender is treated as a TextBox and its whole content is
    ''' selected on entry.
    ''' </summary>
    Private Sub Descricao_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Titulo.GotFocus, Descricao.GotFocus
        '
        Dim Txt As New TextBox
        Txt = sender
        Txt.SelectAll()
        '
    End Sub

    Private Sub Descricao_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Titulo.TextChanged, Descricao.TextChanged
        ' Any user edit in either box enables Aplicar, which the Move handlers and OK read as
        ' "unsaved changes".
        If Alterar = True Then
            Aplicar.Enabled = True
        End If
    End Sub

    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        '
        Dim CanMove As Boolean = True
        ' Already at the first record, so the handler only beeps.
        If Reg = 0 Then
            Beep()
            Exit Sub
        End If
        If Aplicar.Enabled = True Then
            Dim Msg As MsgBoxResult
            ' OkCancel (1) Or AbortRetryIgnore (2) gives 3, the YesNoCancel button set. That is
            ' why the branches test Cancel, No and Yes.
            Msg = MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funcoes.LoadString("F0020"))
            If Msg = MsgBoxResult.Cancel Then
                ' Cancel keeps the current record and its unsaved edits.
                CanMove = False
            ElseIf Msg = MsgBoxResult.No Then
                ' No discards the edits by clearing the dirty flag before moving.
                CanMove = True
                Aplicar.Enabled = False
            ElseIf Msg = MsgBoxResult.Yes Then
                ' Yes moves only if the access check and the save both succeed. Otherwise the form
                ' stays on the current record.
                CanMove = False
                If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ704", True) Then
                    If GravarNotaAcional() Then
                        CanMove = True
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If
        ' Moving syncs the list view selection, takes the new key from the item's Tag and reloads
        ' the fields. Registo is 1-based, for example Reg 0 of 5 shows "1 / 5".
        If CanMove Then
            Reg = 0
            With Principal.SelNotasAdicionais.LVParam.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNotaAdicional = .Tag
            End With
            LerNotaAdicional()
            Registo.Text = Reg + 1 & " / " & TotalReg
        End If
        '
    End Sub

    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        '
        Dim CanMove As Boolean = True
        ' Already at the last record. With TotalReg 5 that is index 4.
        If Reg = TotalReg - 1 Then
            Beep()
            Exit Sub
        End If
        If Aplicar.Enabled = True Then
            Dim Msg As MsgBoxResult
            Msg = MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funcoes.LoadString("F0020"))
            If Msg = MsgBoxResult.Cancel Then
                CanMove = False
            ElseIf Msg = MsgBoxResult.No Then
                CanMove = True
                Aplicar.Enabled = False
            ElseIf Msg = MsgBoxResult.Yes Then
                CanMove = False
                If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ704", True) Then
                    If GravarNotaAcional() Then
                        CanMove = True
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If
        If CanMove Then
            ' With TotalReg 5, Reg becomes 4 and Registo shows "5 / 5".
            Reg = TotalReg - 1
            With Principal.SelNotasAdicionais.LVParam.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNotaAdicional = .Tag
            End With
            LerNotaAdicional()
            Registo.Text = Reg + 1 & " / " & TotalReg
        End If
        '
    End Sub

    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        '
        Dim CanMove As Boolean = True
        ' Stepping forward from the last index would run past the list, so the handler beeps and
        ' stops.
        If Reg = TotalReg - 1 Then
            Beep()
            Exit Sub
        End If
        If Aplicar.Enabled = True Then
            Dim Msg As MsgBoxResult
            Msg = MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funcoes.LoadString("F0020"))
            If Msg = MsgBoxResult.Cancel Then
                CanMove = False
            ElseIf Msg = MsgBoxResult.No Then
                CanMove = True
                Aplicar.Enabled = False
            ElseIf Msg = MsgBoxResult.Yes Then
                CanMove = False
                If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ704", True) Then
                    If GravarNotaAcional() Then
                        CanMove = True
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If
        If CanMove Then
            ' From Reg 2 of 5 this selects index 3 and shows "4 / 5".
            Reg = Reg + 1
            With Principal.SelNotasAdicionais.LVParam.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNotaAdicional = .Tag
            End With
            LerNotaAdicional()
            Registo.Text = Reg + 1 & " / " & TotalReg
        End If
        '
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        '
        Dim CanMove As Boolean = True
        ' Stepping back from index 0 is refused the same way.
        If Reg = 0 Then
            Beep()
            Exit Sub
        End If
        If Aplicar.Enabled = True Then
            Dim Msg As MsgBoxResult
            Msg = MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funcoes.LoadString("F0020"))
            If Msg = MsgBoxResult.Cancel Then
                CanMove = False
            ElseIf Msg = MsgBoxResult.No Then
                CanMove = True
                Aplicar.Enabled = False
            ElseIf Msg = MsgBoxResult.Yes Then
                CanMove = False
                If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ704", True) Then
                    If GravarNotaAcional() Then
                        CanMove = True
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If
        If CanMove Then
            ' From Reg 2 this selects index 1 and shows "2 / 5".
            Reg = Reg - 1
            With Principal.SelNotasAdicionais.LVParam.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                CodIntNotaAdicional = .Tag
            End With
            LerNotaAdicional()
            Registo.Text = Reg + 1 & " / " & TotalReg
        End If
        '
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        '
        If Me.Tag = "AlterarNotaAdc" Then
            ' In edit mode the record is written only if something changed, and otherwise the
            ' dialog closes with OK at once. A failed access check or save leaves the dialog open.
            If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ704", True) Then
                If Aplicar.Enabled Then
                    If GravarNotaAcional() Then
                        Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                Else
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
        End If
        '
        If Me.Tag = "IncluirNotaAdc" Then
            ' In include mode OK always tries an insert. An untouched form therefore still runs
            ' ValidarDados and can show the title-required message.
            If Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ704", True) Then
                If IncluirNotaAdicional() Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
        End If
        '
    End Sub

    Sub AbrirNotaAdicional()
        '
        With Principal.SelNotasAdicionais.LVParam
            ' Position and total come from the list view selection, so Registo matches the list
            ' row the user opened.
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            CodIntNotaAdicional = .SelectedItems(0).Tag
        End With
        '
        Registo.Text = Reg + 1 & " / " & TotalReg
        LerNotaAdicional()
        '
    End Sub

    ' Gravar os dados da nota adicional alterada.
    Function GravarNotaAcional() As Boolean
        '
        Dim DParam(1) As Functions.Param
        ' Validation runs first. Then both columns of the row whose UltNotEnc equals
        ' CodIntNotaAdicional are updated. False is returned if validation fails or BDActualizar
        ' reports failure.
        With Funcoes
            '
            If ValidarDados() Then
                '
                DParam(0).Campo = "DscNotEnc"
                DParam(0).Tipo = DbType.String
                DParam(0).Valor = Titulo.Text
                '
                DParam(1).Campo = "TxtNotEnc"
                DParam(1).Tipo = DbType.String
                DParam(1).Valor = Descricao.Text
                '
                If .BDActualizar("NotasEnc", DParam, "UltNotEnc = " & CodIntNotaAdicional) Then
                    '
                    With Principal.SelNotasAdicionais.LVParam.Items(Reg)
                        ' The list shows the trimmed title, while the database receives
                        ' Titulo.Text as typed.
                        .Text = Titulo.Text.Trim
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                    Return True
                    '
                End If
                '
            End If
            '
            Return False
            '
        End With
        '
    End Function

    'Incluir uma nova nota adicional na base de dados.
    Function IncluirNotaAdicional() As Boolean
        '
        Dim DParam(2) As Functions.Param
        ' Only after validation does the insert take a new key from CalcularCódigoNotaAdicional.
        ' That key then feeds the UltNotEnc parameter and the new list item's Tag.
        With Funcoes
            '
            If ValidarDados() Then
                '
                CodIntNotaAdicional = .CalcularCódigoNotaAdicional()
                '
                DParam(0).Campo = "UltNotEnc"
                DParam(0).Tipo = DbType.Double
                DParam(0).Valor = CodIntNotaAdicional
                '
                DParam(1).Campo = "DscNotEnc"
                DParam(1).Tipo = DbType.String
                DParam(1).Valor = Titulo.Text
                '
                DParam(2).Campo = "TxtNotEnc"
                DParam(2).Tipo = DbType.String
                DParam(2).Valor = Descricao.Text
                '
                If .BDInserir("NotasEnc", DParam) Then
                    '
                    Dim LItem As New ListViewItem
                    ' The key goes in Tag, the same place AbrirNotaAdicional and the Move handlers
                    ' read CodIntNotaAdicional from.
                    LItem.Tag = CodIntNotaAdicional
                    LItem.Text = Titulo.Text.Trim
                    Principal.SelNotasAdicionais.LVParam.Items.Add(LItem)
                    ' The new item is found again by comparing each Tag with the key, and the
                    ' first match is selected and scrolled into view.
                    LItem = (From X As ListViewItem In Principal.SelNotasAdicionais.LVParam.Items Where X.Tag = CodIntNotaAdicional).FirstOrDefault
                    If LItem IsNot Nothing Then
                        LItem.Selected = True
                        LItem.Focused = True
                        LItem.EnsureVisible()
                    End If
                    Return True
                    '
                End If
                '
            End If
            '
            Return False
            '
        End With
        '
    End Function

    'Ler uma nota adicional na base de dados.
    Sub LerNotaAdicional()
        '
        Dim Sql As String = String.Empty
        ' Alterar is turned off while the boxes are filled from the database, so loading does not
        ' mark the form dirty. It is turned back on at the end.
        Alterar = False
        '
        Sql = "SELECT DscNotEnc, TxtNotEnc FROM NotasEnc WHERE UltNotEnc = " & CodIntNotaAdicional
        '
        Using DtsNotas As DataSet = Funcoes.BDSelect(Sql)
            '
            If DtsNotas.Tables.Count <> 0 Then
                ' If the query returns no table or no row, the boxes keep whatever text they held
                ' before.
                If DtsNotas.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DtsNotas.Tables(0).Rows(0)
                            ' A DBNull column becomes an empty string, so the text box never
                            ' receives a null value.
                            Titulo.Text = IIf(Not .IsNull("DscNotEnc"), .Item("DscNotEnc"), "")
                            Descricao.Text = IIf(Not .IsNull("TxtNotEnc"), .Item("TxtNotEnc"), "")
                        End With
                    Catch ex As Exception
                        ' An error while copying the row is shown in the Erro dialog with its
                        ' message, and the method then continues and restores Alterar.
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
            End If
            '
            DtsNotas.Clear()
            '
        End Using
        '
        Alterar = True
        '
    End Sub

    'Validar os dados antes de guardar / incluir uma nota adicional
    Function ValidarDados() As Boolean
        '
        If Titulo.Text.Trim = String.Empty Then
            '
            MsgBox(Funcoes.LoadString("F4255"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            ' The only rule is a title that is not blank after trimming, so "   " fails while an
            ' empty description is accepted. Focus returns to the title box.
            Titulo.Focus()
            Return False
            '
        End If
        '
        Return True
        '
    End Function

End Class
