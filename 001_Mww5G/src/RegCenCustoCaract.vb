' Lets the user edit the characteristics of a cost centre that are held as rows of
' RegCenCusto.LV1, in one of two modes chosen by the form's Tag. In "AbrirCaract" mode it edits an
' existing row and can step through the rows. In "IncluirCaract" mode it appends new rows. The
' code box's Tag holds the characteristic number, and CarregarCaracteristica turns that number
' into the displayed text through Parametros. Saving writes the values back into list view rows
' and sets RegCenCusto.RegAlterado. Aplicar.Enabled doubles as the unsaved-changes flag read by
' navigation and OK, and Alterar stops programmatic loads from setting it.
Imports ObsaRen

Public Class RegCenCustoCaract
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New Parametros With {.Produto = Principal.Produto}
    ''' <summary>
    ''' When False, the TextChanged and CheckedChanged handlers leave Aplicar alone, so filling
    ''' controls from code is not treated as a user edit.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Zero-based index of the list view row being edited; only set in open mode, by
    ''' AbrirCaractCenCusto and the Move handlers.
    ''' </summary>
    Private Reg As Integer = 0
    ''' <summary>
    ''' Row count captured once when the record is opened; the navigation bounds depend on it.
    ''' </summary>
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Lookup record reused by every CarregarCaracteristica call; saving copies its CodCaract, so
    ''' the last lookup decides that column.
    ''' </summary>
    Private RegCentroCustoCaract As New ObsaRen.Parametros.CentroCustoCaract

    ''' <summary>
    ''' Carrega mensagens e activa botões, movimentação e aplicar
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub RegCenCustoCaract_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Carrega descrições de botões
        With Funções
            Caracteristica.Text = .LoadString("F2382")
            LBNumCaracteristica.Text = .LoadString("F0926") & ":"
            LBDscCaracteristica.Text = .LoadString("F0137") & ":"
            CBImprimir.Text = .LoadString("F0999")

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With

        ' Verifica se e Alteração ou se é Inserção
        If Tag = "AbrirCaract" Then
            Text = Funções.LoadString("F2382") & " - " & Funções.LoadString("F0141")
            ' Takes Reg from the first selected row of RegCenCusto.LV1, so a row must be selected
            ' before the form opens in this mode.
            AbrirCaractCenCusto()
            ' Loading runs with Alterar False, so the record starts with no pending changes.
            Aplicar.Enabled = False
        End If

        If Tag = "IncluirCaract" Then
            Text = Funções.LoadString("F2383") & " - " & Funções.LoadString("F0141")
            ' Navigation is hidden because Reg and TotalReg are never set when inserting.
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ActiveControl = CodCaracteristica
            Aplicar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Grava as alterações ou insere novo registo
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Aplicar_Click(sender As System.Object, e As System.EventArgs) Handles Aplicar.Click
        ' Verifica se e Alteração ou se é Inserção
        If Tag = "AbrirCaract" Then
            ' AndAlso skips the save when access is denied; Aplicar stays enabled after a failed
            ' check or save, so the edits remain pending.
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) AndAlso GravarCaractCenCusto() Then
                Aplicar.Enabled = False
            End If
        End If
        If Tag = "IncluirCaract" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) AndAlso IncluirCaractCenCusto() Then
                ' Alterar is False while the fields are cleared, so the reset does not count as an
                ' edit and the form is ready for the next insert.
                Alterar = False
                CodCaracteristica.Tag = ""
                ' With the Tag emptied, this clears the code through the same lookup path that
                ' typed codes use.
                CarregarCaracteristica()
                DscCarateristica.Text = ""
                CBImprimir.Checked = False

                Aplicar.Enabled = False
                Alterar = True
            End If
        End If
    End Sub

    Private Sub Cancelar_Click(sender As System.Object, e As System.EventArgs) Handles Cancelar.Click
        ' Closes the dialog without writing anything to the list view.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Caracteristica_Click(sender As System.Object, e As System.EventArgs) Handles Caracteristica.Click
        ' Opens the picker; the focus then returns to the code box so the chosen value can be seen
        ' or edited.
        SeleccionarCaracteristica()
        CodCaracteristica.Focus()
    End Sub

    Private Sub CBImprimir_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CBImprimir.CheckedChanged
        ' A change of the print flag counts as an edit, but only when it comes from the user.
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    Private Sub CodCaracteristica_GotFocus(sender As System.Object, e As System.EventArgs) Handles CodCaracteristica.GotFocus
        ' Selects all the text on entry, so typing replaces the shown text instead of appending to
        ' it.
        CodCaracteristica.SelectAll()
    End Sub

    Private Sub CodCaracteristica_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles CodCaracteristica.KeyDown

        ' Verifica se a tecla pressionada foi o F4, lança janela de escolha
        If e.KeyCode = Keys.F4 Then
            ' F4 opens the same picker as clicking the caption.
            SeleccionarCaracteristica()
        End If
    End Sub

    Private Sub CodCaracteristica_LostFocus(sender As System.Object, e As System.EventArgs) Handles CodCaracteristica.LostFocus
        ' Tag ends up holding the key for the lookup: cleared when the text is empty, kept while
        ' the text still starts with it, otherwise replaced by the typed text. For example, with
        ' Tag "007" and the user typing "12", Tag becomes "12" and the lookup runs on "12".
        If CodCaracteristica.Text = "" Then
            CodCaracteristica.Tag = ""

            ' Verifica se o valor mudou durante a edição
        ElseIf CodCaracteristica.Tag <> "" Then
            If Not CodCaracteristica.Text.StartsWith(CodCaracteristica.Tag) Then
                CodCaracteristica.Tag = CodCaracteristica.Text
            End If
        Else
            CodCaracteristica.Tag = CodCaracteristica.Text
        End If
        ' Always reloads, so the box shows the lookup's text and Tag holds the number that the
        ' lookup returns.
        CarregarCaracteristica()
    End Sub

    Private Sub CodCaracteristica_TextChanged(sender As System.Object, e As System.EventArgs) Handles CodCaracteristica.TextChanged
        If Alterar Then
            Aplicar.Enabled = True

            ' Once the typed text no longer starts with the resolved number, the Tag is cleared so
            ' that LostFocus takes the typed text as the new key.
            If CodCaracteristica.Tag IsNot Nothing AndAlso Not CodCaracteristica.Text.StartsWith(CStr(CodCaracteristica.Tag)) Then CodCaracteristica.Tag = ""
        End If
    End Sub

    Private Sub DscCarateristica_GotFocus(sender As System.Object, e As System.EventArgs) Handles DscCarateristica.GotFocus
        DscCarateristica.SelectAll()
    End Sub

    Private Sub DscCarateristica_TextChanged(sender As System.Object, e As System.EventArgs) Handles DscCarateristica.TextChanged
        ' Description edits made by the user enable Aplicar.
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    Private Sub MoveFirst_Click(sender As System.Object, e As System.EventArgs) Handles MoveFirst.Click
        Dim MSG As MsgBoxResult
        Dim AllowMove = True

        ' The Move handlers share one pattern. At the boundary they beep. With pending changes
        ' they ask Yes/No/Cancel: Cancel stays put, No discards the changes, and Yes moves only if
        ' the access check and the save both succeed. Then the row is selected in the list view,
        ' the record is reloaded, and the "n / total" counter is updated.
        If Reg <> 0 Then
            ' Confirma se o registo mudou antes de actualizar
            If Aplicar.Enabled Then
                MSG = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                If MSG = MsgBoxResult.Cancel Then
                    AllowMove = False
                ElseIf MSG = MsgBoxResult.No Then
                    AllowMove = True
                    Aplicar.Enabled = False
                ElseIf MSG = MsgBoxResult.Yes Then
                    AllowMove = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) AndAlso GravarCaractCenCusto() Then
                        AllowMove = True
                        Aplicar.Enabled = False
                    End If
                End If
            End If

            If AllowMove Then
                Reg = 0

                ' Selecting the row in the parent list keeps its selection in step with Reg.
                With RegCenCusto.LV1.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With

                LerCaractCenCusto()
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveLast_Click(sender As System.Object, e As System.EventArgs) Handles MoveLast.Click
        Dim MSG As MsgBoxResult
        Dim AllowMove = True

        ' The last row is TotalReg - 1; with 5 rows, Reg becomes 4 and the counter shows "5 / 5".
        If Reg <> TotalReg - 1 Then
            ' Confirma se o registo mudou antes de actualizar
            If Aplicar.Enabled Then
                MSG = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))

                If MSG = MsgBoxResult.Cancel Then
                    AllowMove = False
                ElseIf MSG = MsgBoxResult.No Then
                    AllowMove = True
                    Aplicar.Enabled = False
                ElseIf MSG = MsgBoxResult.Yes Then
                    AllowMove = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) AndAlso GravarCaractCenCusto() Then
                        AllowMove = True
                        Aplicar.Enabled = False
                    End If
                End If
            End If

            If AllowMove Then
                Reg = TotalReg - 1

                With RegCenCusto.LV1.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With

                LerCaractCenCusto()
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveNext_Click(sender As System.Object, e As System.EventArgs) Handles MoveNext.Click
        Dim MSG As MsgBoxResult
        Dim AllowMove = True

        ' With 5 rows and Reg 2, Reg becomes 3 and the counter shows "4 / 5"; at Reg 4 it beeps.
        If Reg <> TotalReg - 1 Then
            ' Confirma se o registo mudou antes de actualizar
            If Aplicar.Enabled Then
                MSG = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))

                If MSG = MsgBoxResult.Cancel Then
                    AllowMove = False
                ElseIf MSG = MsgBoxResult.No Then
                    AllowMove = True
                    Aplicar.Enabled = False
                ElseIf MSG = MsgBoxResult.Yes Then
                    AllowMove = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) AndAlso GravarCaractCenCusto() Then
                        AllowMove = True
                        Aplicar.Enabled = False
                    End If
                End If
            End If

            If AllowMove Then
                Reg += 1

                With RegCenCusto.LV1.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With

                LerCaractCenCusto()
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MovePrevious_Click(sender As System.Object, e As System.EventArgs) Handles MovePrevious.Click
        Dim MSG As MsgBoxResult
        Dim AllowMove = True

        ' Stepping back from Reg 1 reaches row 0 and shows "1 / n"; at Reg 0 it beeps.
        If Reg <> 0 Then
            ' Confirma se o registo mudou antes de actualizar
            If Aplicar.Enabled Then
                MSG = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))

                If MSG = MsgBoxResult.Cancel Then
                    AllowMove = False
                ElseIf MSG = MsgBoxResult.No Then
                    AllowMove = True
                    Aplicar.Enabled = False
                ElseIf MSG = MsgBoxResult.Yes Then
                    AllowMove = False
                    If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) AndAlso GravarCaractCenCusto() Then
                        AllowMove = True
                        Aplicar.Enabled = False
                    End If
                End If
            End If

            If AllowMove Then
                Reg -= 1

                With RegCenCusto.LV1.Items(Reg)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With

                LerCaractCenCusto()
                Registo.Text = Reg + 1 & " / " & TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Desenha margem do groupbox à volta do label
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub NumCaracteristica_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles NumCaracteristica.Paint
        ' The rectangle is one pixel smaller than the control so its right and bottom edges fall
        ' inside the visible area; the width and height are read late-bound from sender.
        Dim margin As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, margin)
    End Sub

    Private Sub OK_Click(sender As System.Object, e As System.EventArgs) Handles OK.Click
        ' Verifica se e Alteração ou se é Inserção
        If Tag = "AbrirCaract" Then
            ' In open mode the save runs only if something changed; the dialog closes when the
            ' save succeeds or nothing was pending, and stays open if the access check or
            ' validation fails.
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) Then
                If Aplicar.Enabled Then
                    If GravarCaractCenCusto() Then
                        DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                Else
                    DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
        End If
        If Tag = "IncluirCaract" Then
            ' In insert mode every OK tries to append the current values, and the dialog closes
            ' only if the row was added.
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) AndAlso IncluirCaractCenCusto() Then
                DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Public Sub AbrirCaractCenCusto()

        With RegCenCusto.LV1
            ' Throws if LV1 has no selected item. Since TotalReg is not refreshed later, rows
            ' added afterwards lie outside the navigation range.
            Reg = .SelectedItems.Item(0).Index
            TotalReg = .Items.Count

            Registo.Text = Reg + 1 & " / " & TotalReg

            LerCaractCenCusto()
        End With
    End Sub

    ''' <summary>
    ''' Carrega descrição da característica
    ''' </summary>
    Public Sub CarregarCaracteristica()
        With RegCentroCustoCaract
            ' Carrega caracteristica
            .NumCaract = CStr(CodCaracteristica.Tag)
            Parametros.CarregarCentroCustoCaract(RegCentroCustoCaract)

            ' Passa valores do registo para o form
            CodCaracteristica.Tag = .NumCaract
            CodCaracteristica.Text = .Texto.ToUpper

            ' Mostra número da característica
            NumCaracteristica.Text = If(IsNumeric(.NumCaract), CInt(.NumCaract).ToString("000"), "")
        End With
    End Sub

    Public Function GravarCaractCenCusto() As Boolean

        ' Overwrites row Reg column by column, in the same layout that IncluirCaractCenCusto
        ' builds. The number column is padded to three digits, so the duplicate check in
        ' ValidarDados compares like with like.
        If ValidarDados() Then
            With RegCenCusto.LV1.Items(Reg)
                .Text = CInt(CodCaracteristica.Tag).ToString("000")
                .SubItems(1).Text = RegCentroCustoCaract.CodCaract
                ' The full trimmed description is kept in the subitem's Tag, which
                ' LerCaractCenCusto reads back; the column shows only the first line. For example,
                ' "A" & NewLine & "B" shows "A".
                .SubItems(2).Tag = DscCarateristica.Text.Trim

                ' Verifica se existe pelo menos a primeira linha de descrição, senão copia o resto da descrição para o listview
                If DscCarateristica.Text.Contains(Environment.NewLine) Then
                    .SubItems(2).Text = DscCarateristica.Text.Substring(0, DscCarateristica.Text.IndexOf(Environment.NewLine))
                Else
                    .SubItems(2).Text = DscCarateristica.Text.Trim
                End If
                .Checked = CBImprimir.Checked
                ' The row's check mark holds the print flag, and column 3 shows the matching
                ' localized yes/no text.
                .SubItems(3).Text = Funções.LoadString(If(CBImprimir.Checked, "F0067", "F0068"))

                .Selected = True
                .Focused = True
                .EnsureVisible()
            End With
            ' Tells the parent form that its list changed.
            RegCenCusto.RegAlterado = True

            GravarCaractCenCusto = True
        Else
            GravarCaractCenCusto = False
        End If
    End Function

    Public Function IncluirCaractCenCusto() As Boolean
        Dim NovaCaraceteristica As ListViewItem
        Dim CaractCenCusto As New ListViewItem
        Dim NewCaract As Integer

        ' A new ListViewItem already has one subitem for its own text, so the three Add calls land
        ' at indices 1, 2 and 3, the same indices that GravarCaractCenCusto writes.
        If ValidarDados() Then
            With CaractCenCusto
                NewCaract = CInt(CodCaracteristica.Tag)
                .Text = NewCaract.ToString("000")
                With .SubItems
                    .Add(RegCentroCustoCaract.CodCaract)

                    ' Verifica se existe pelo menos a primeira linha de descrição, senão copia o resto da descrição para o listview
                    If DscCarateristica.Text.Contains(Environment.NewLine) Then
                        .Add(DscCarateristica.Text.Substring(0, DscCarateristica.Text.IndexOf(Environment.NewLine)))
                    Else
                        .Add(DscCarateristica.Text.Trim)
                    End If
                    .Item(2).Tag = DscCarateristica.Text.Trim
                    CaractCenCusto.Checked = CBImprimir.Checked
                    .Add(Funções.LoadString(If(CBImprimir.Checked, "F0067", "F0068")))
                End With

                ' The new row is appended at the end of LV1 and then selected and scrolled into
                ' view.
                NovaCaraceteristica = RegCenCusto.LV1.Items.Add(CaractCenCusto)
                If NovaCaraceteristica IsNot Nothing Then
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End If
            End With

            RegCenCusto.RegAlterado = True
            IncluirCaractCenCusto = True
        Else
            IncluirCaractCenCusto = False
        End If
    End Function

    Public Sub LerCaractCenCusto()
        ' Alterar is False while the controls are filled, so the TextChanged and CheckedChanged
        ' handlers do not enable Aplicar.
        Alterar = False
        With RegCenCusto.LV1.Items(Reg)
            ' The row text (for example "007") becomes the lookup key, and the lookup then fills
            ' the code box and the number label.
            CodCaracteristica.Tag = .Text

            CarregarCaracteristica()

            ' Restores the full multi-line description from the subitem Tag, not the truncated
            ' column text.
            DscCarateristica.Text = .SubItems.Item(2).Tag
            CBImprimir.Checked = .Checked
        End With
        Alterar = True
    End Sub

    Public Sub SeleccionarCaracteristica()
        With Principal.SelCentrosCustoCaract
            .Parametrização = False

            ' The current number, padded to three digits, is passed to the picker when it is
            ' numeric.
            If CodCaracteristica.Tag <> "" And IsNumeric(CodCaracteristica.Tag) Then
                .Item = CInt(CodCaracteristica.Tag).ToString("000")
            End If

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The picker's first selected row becomes the new key, and the lookup refreshes
                ' the display.
                CodCaracteristica.Tag = .LVParam.SelectedItems.Item(0).Text
                CarregarCaracteristica()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Verifica se formulário está preenchido correctamente
    ''' </summary>
    ''' <returns></returns>
    Public Function ValidarDados() As Boolean

        ' The code box must hold text other than the "<-->" marker before the duplicate checks
        ' run.
        If String.IsNullOrEmpty(CodCaracteristica.Text.Trim) Or CodCaracteristica.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F2381"), vbInformation, Funções.LoadString("F0020"))
            CodCaracteristica.Focus()
            ValidarDados = False
            Exit Function
        End If

        If Tag = "AbrirCaract" Then
            ' When editing, a row with the same padded number is a duplicate only if it is not the
            ' row being edited (index Reg).
            For Each LinhaReg As ListViewItem In RegCenCusto.LV1.Items
                If LinhaReg.Text = CInt(CodCaracteristica.Tag).ToString("000") And LinhaReg.Index <> Reg Then
                    MsgBox(Funções.LoadString("F2388"), vbExclamation, Funções.LoadString("F0020"))
                    CodCaracteristica.Focus()
                    Return False
                End If
            Next
        End If

        If Tag = "IncluirCaract" Then
            ' When inserting, any existing row with the same padded number rejects the new one;
            ' for example, adding 7 fails when "007" is already listed.
            For Each LinhaReg As ListViewItem In RegCenCusto.LV1.Items
                If LinhaReg.Text = CInt(CodCaracteristica.Tag).ToString("000") Then
                    MsgBox(Funções.LoadString("F2388"), vbExclamation, Funções.LoadString("F0020"))
                    CodCaracteristica.Focus()
                    Return False
                End If
            Next
        End If

        Return True
    End Function
End Class
