''' <summary>
''' Dialog for editing or adding the budget amount of one cost centre under one rubric of the
''' maintenance budget `CodOrcManut`, stored in table RelOrcCen. The form's Tag picks the mode:
''' "AbrirCenCusto" edits rows listed in `RegOrcManut.ListView` and can step through them, while
''' "IncluirCenCusto" inserts new rows. `CodCenCusto.Tag` holds the code currently chosen, while
''' `CodCentroCusto` holds the key the row has in the database, and saves match on it.
''' `Aplicar.Enabled` doubles as the unsaved-changes flag, and `Alterar` turns that tracking off
''' while fields are filled in code. Each successful save updates the owner's list and sets
''' `RegOrcManut.RegAlterado`.
''' </summary>
Public Class RegOrcCenCusto

    ''' <summary>
    ''' While False, the TextChanged handlers do not enable Aplicar, so filling fields in code does
    ''' not count as a user edit.
    ''' </summary>
    Dim Alterar As Boolean = True
    ''' <summary>
    ''' Reused for every query in the form and cleared after each use.
    ''' </summary>
    Dim DS As New DataSet
    Dim Funções As New ObsaRen.Functions() With {.Produto = Principal.Produto}
    Dim Licenciamento As New ObsaRen.License() With {.Produto = Principal.Produto}
    Dim Parametros As New ObsaRen.Parametros() With {.Produto = Principal.Produto}
    Dim Propriedades As New ObsaRen.Properties() With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Zero-based index of the current row in the owner's ListView; the counter shows Reg + 1, so
    ''' Reg 0 of 5 rows reads "1 / 5".
    ''' </summary>
    Dim Reg As Integer
    ''' <summary>
    ''' Taken once from the list's item count in AbrirCenCusto, and used as the upper bound for
    ''' MoveLast and MoveNext.
    ''' </summary>
    Dim TotalReg As Integer
    ''' <summary>
    ''' Database key of the row being edited, used in the UPDATE filter and in the duplicate check;
    ''' it is empty in insert mode, so any code the user picks is checked for duplicates.
    ''' </summary>
    Dim CodCentroCusto As String = String.Empty

    ''' <summary>
    ''' Budget id that filters every query and insert in this form.
    ''' </summary>
    Public CodOrcManut As Integer
    ''' <summary>
    ''' When True, OK stays disabled and edits never enable Aplicar.
    ''' </summary>
    Public RegBloqueado As Boolean

    ''' <summary>
    ''' Filled by CarregarCenCusto; ValidarDados reads Inactivo and the save methods read
    ''' DscCenCusto, so both reflect the most recent lookup.
    ''' </summary>
    Private RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    Private RegRubrica As New ObsaRen.Parametros.Rubrica

    Private Sub RegOrcCenCusto_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        With Funções
            Rubrica.Text = .LoadString("F0054")
            CenCusto.Text = .LoadString("F0052")
            LBOrcamento.Text = .LoadString("F2620") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With

        ' Edit mode loads the rubric label, then the selected row, and starts with no pending
        ' changes.
        If Me.Tag = "AbrirCenCusto" Then
            Text = Funções.LoadString("F0141")
            CarregarRubrica()
            AbrirCenCusto()
            Me.ActiveControl = CodCenCusto
            Aplicar.Enabled = False
        End If

        ' Insert mode has no existing row, so the navigation controls and the counter are hidden.
        If Me.Tag = "IncluirCenCusto" Then
            Text = Funções.LoadString("F0529")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            CodCentroCusto = ""
            CarregarRubrica()
            ' This assignment fires TextChanged while Alterar is True, which enables Aplicar; the
            ' line after it must disable Aplicar again.
            Orcamento.Text = CDbl(0).ToString("#,##0.00")
            Me.ActiveControl = CodCenCusto
            Aplicar.Enabled = False
        End If

        If RegBloqueado Then
            OK.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Saves without closing, but only after the licence check and the CST002 permission check both
    ''' pass, evaluated in that order.
    ''' </summary>
    Private Sub Aplicar_Click(sender As System.Object, e As System.EventArgs) Handles Aplicar.Click
        Me.Cursor = Cursors.WaitCursor

        If Me.Tag = "AbrirCenCusto" Then
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) Then
                    If GravarCenCusto() Then
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If

        If Me.Tag = "IncluirCenCusto" Then
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) Then
                    If IncluirCenCusto() Then
                        ' After an insert the form clears itself for the next entry; Alterar is
                        ' turned off so the clearing does not count as an edit, and
                        ' CarregarCenCusto reloads the field from an empty code.
                        Alterar = False
                        CodCentroCusto = ""
                        CodCenCusto.Tag = ""
                        CarregarCenCusto()
                        Orcamento.Text = CDbl(0).ToString("#,##0.00")
                        Me.ActiveControl = CodCenCusto
                        Aplicar.Enabled = False
                        Alterar = True
                    End If
                End If
            End If
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Closes without saving; pending edits are dropped.
    ''' </summary>
    Private Sub Cancelar_Click(sender As System.Object, e As System.EventArgs) Handles Cancelar.Click
        DS.Clear()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Clicking the label opens the cost-centre picker, as F4 does in the code box.
    ''' </summary>
    Private Sub CenCusto_Click(sender As System.Object, e As System.EventArgs) Handles CenCusto.Click
        SeleccionarCenCusto()
        CodCenCusto.Focus()
    End Sub

    Private Sub CodCenCusto_GotFocus(sender As Object, e As System.EventArgs) Handles CodCenCusto.GotFocus
        CodCenCusto.SelectAll()
    End Sub

    Private Sub CodCenCusto_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown

        If e.KeyCode = Keys.F4 Then
            SeleccionarCenCusto()
        End If

    End Sub

    ''' <summary>
    ''' Typing "." clears the remembered code, so LostFocus takes the whole typed text as a new
    ''' code.
    ''' </summary>
    Private Sub CodCenCusto_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodCenCusto.KeyPress
        If e.KeyChar = "." Then
            CodCenCusto.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' Resolves the typed text to a code. With Tag "A1" and text "A1 XYZ", Tag stays "A1"; if the
    ''' user typed "B2", the text no longer starts with "A1", so Tag becomes "B2". CarregarCenCusto
    ''' then looks it up and rewrites both Tag and Text.
    ''' </summary>
    Private Sub CodCenCusto_LostFocus(sender As Object, e As System.EventArgs) Handles CodCenCusto.LostFocus
        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
        Else
            If CodCenCusto.Tag <> "" Then
                Dim DescrAlt As String
                DescrAlt = CodCenCusto.Text
                If Not DescrAlt.StartsWith(CodCenCusto.Tag) Then
                    CodCenCusto.Tag = CodCenCusto.Text
                End If
            Else
                CodCenCusto.Tag = CodCenCusto.Text
            End If
        End If
        CarregarCenCusto()
    End Sub

    ''' <summary>
    ''' Marks the form as changed and clears the remembered code once the text stops starting with
    ''' it, so LostFocus treats the text as new input.
    ''' </summary>
    Private Sub CodCenCusto_TextChanged(sender As Object, e As System.EventArgs) Handles CodCenCusto.TextChanged
        If Alterar Then
            If Not RegBloqueado Then
                Aplicar.Enabled = True
            End If
            If CodCenCusto.Tag IsNot Nothing Then
                Dim DescrAlt As String
                DescrAlt = CodCenCusto.Text
                If Not DescrAlt.StartsWith(CodCenCusto.Tag) Then
                    CodCenCusto.Tag = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each Move handler follows the same pattern. If there are unsaved changes, the user is asked
    ''' first; the summed styles equal YesNoCancel with a question icon. Cancel stays on the current
    ''' row. Yes stays only if the save itself returns False. Any other path discards the edits and
    ''' moves.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As System.EventArgs) Handles MoveFirst.Click
        Dim Res As MsgBoxResult

        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Res = MsgBox(Funções.LoadString("F0091"), CType(MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, MsgBoxStyle), Funções.LoadString("F0020"))
                If Res = vbCancel OrElse _
                    (Res = vbYes AndAlso _
                    Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso _
                    Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) AndAlso _
                    Not GravarCenCusto()) Then
                    Return
                Else
                    Aplicar.Enabled = False
                End If
            End If
            ' Moves the owner's list selection to match, takes the row key from the item text, and
            ' reloads the fields from the database.
            Reg = 0
            With RegOrcManut.ListView
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
                CodCentroCusto = .Items(Reg).Text
            End With
            LerOrcCenCusto()
            Registo.Text = (Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Same as MoveFirst, but jumps to the last row and beeps when already there.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As System.EventArgs) Handles MoveLast.Click
        Dim Res As MsgBoxResult

        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Res = MsgBox(Funções.LoadString("F0091"), CType(MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, MsgBoxStyle), Funções.LoadString("F0020"))
                If Res = vbCancel OrElse _
                    (Res = vbYes AndAlso _
                    Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso _
                    Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) AndAlso _
                    Not GravarCenCusto()) Then
                    Return
                Else
                    Aplicar.Enabled = False
                End If
            End If
            Reg = TotalReg - 1
            With RegOrcManut.ListView
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
                CodCentroCusto = .Items(Reg).Text
            End With
            LerOrcCenCusto()
            Registo.Text = (Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Steps one row forward; with TotalReg 5 and Reg 4 it beeps instead of moving.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As System.EventArgs) Handles MoveNext.Click
        Dim Res As MsgBoxResult

        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Res = MsgBox(Funções.LoadString("F0091"), CType(MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, MsgBoxStyle), Funções.LoadString("F0020"))
                If Res = vbCancel OrElse _
                    (Res = vbYes AndAlso _
                    Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso _
                    Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) AndAlso _
                    Not GravarCenCusto()) Then
                    Return
                Else
                    Aplicar.Enabled = False
                End If
            End If
            Reg += 1
            With RegOrcManut.ListView
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
                CodCentroCusto = .Items(Reg).Text
            End With
            LerOrcCenCusto()
            Registo.Text = (Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Steps one row back and beeps at Reg 0.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As System.EventArgs) Handles MovePrevious.Click
        Dim Res As MsgBoxResult

        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Res = MsgBox(Funções.LoadString("F0091"), CType(MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, MsgBoxStyle), Funções.LoadString("F0020"))
                If Res = vbCancel OrElse _
                    (Res = vbYes AndAlso _
                    Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso _
                    Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) AndAlso _
                    Not GravarCenCusto()) Then
                    Return
                Else
                    Aplicar.Enabled = False
                End If
            End If
            Reg -= 1
            With RegOrcManut.ListView
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
                CodCentroCusto = .Items(Reg).Text
            End With
            LerOrcCenCusto()
            Registo.Text = (Reg + 1) & " / " & TotalReg
        Else
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' OK is disabled while it works so a second click cannot start another save. In edit mode it
    ''' saves only if there are changes, and a failed save keeps the dialog open. In insert mode it
    ''' always inserts and closes only on success.
    ''' </summary>
    Private Sub OK_Click(sender As System.Object, e As System.EventArgs) Handles OK.Click
        OK.Focus()
        If Me.Tag = "AbrirCenCusto" Then
            OK.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) Then
                    If Aplicar.Enabled Then
                        If Not GravarCenCusto() Then
                            OK.Enabled = True
                            Me.Cursor = Cursors.Default
                            Return
                        End If
                    End If
                    DS.Clear()
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "IncluirCenCusto" Then
            OK.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If Licenciamento.VerificarCORC(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) Then
                    If IncluirCenCusto() Then
                        DS.Clear()
                        Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                End If
            End If
        End If
        OK.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Orcamento_GotFocus(sender As Object, e As System.EventArgs) Handles Orcamento.GotFocus
        Orcamento.SelectAll()
    End Sub

    ''' <summary>
    ''' Funções.ValidarNumero decides the character, and its result replaces the key that was
    ''' pressed.
    ''' </summary>
    Private Sub Orcamento_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Orcamento.KeyPress
        e.KeyChar = CChar(Funções.ValidarNumero(e.KeyChar))
    End Sub

    ''' <summary>
    ''' Reformats a valid number with group separators and two decimals, e.g. 1234.5 becomes
    ''' "1,234.50" under a culture that uses those separators; text that is not numeric is left for
    ''' ValidarDados to reject.
    ''' </summary>
    Private Sub Orcamento_LostFocus(sender As Object, e As System.EventArgs) Handles Orcamento.LostFocus
        If IsNumeric(Orcamento.Text) Then
            Orcamento.Text = CDbl(Orcamento.Text).ToString("#,##0.00")
        End If
    End Sub

    ''' <summary>
    ''' Any amount edit enables Aplicar unless the form is filling itself or the record is locked.
    ''' </summary>
    Private Sub Orcamento_TextChanged(sender As Object, e As System.EventArgs) Handles Orcamento.TextChanged
        If Alterar And Not RegBloqueado Then
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Draws a CadetBlue border around both the Rubrica and CodRubrica controls.
    ''' </summary>
    Private Sub Rubrica_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Rubrica.Paint, CodRubrica.Paint
        Dim Rec As Rectangle = New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rec)
    End Sub

    ''' <summary>
    ''' Needs an item selected in the owner's list, because SelectedItems(0) is read directly; that
    ''' item sets the starting position and the row key.
    ''' </summary>
    Public Sub AbrirCenCusto()

        With RegOrcManut.ListView
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = (Reg + 1) & " / " & TotalReg
            CodCentroCusto = .SelectedItems(0).Text
        End With

        LerOrcCenCusto()

    End Sub

    ''' <summary>
    ''' Looks up the cost centre whose code is in `CodCenCusto.Tag`, passing the logged-in entity's
    ''' code when present and the user otherwise. Inactive centres are shown in gray. Tag and Text
    ''' are then overwritten with the looked-up values, so the lookup result decides what the field
    ''' finally holds.
    ''' </summary>
    Public Sub CarregarCenCusto()
        With RegCentroCusto
            .CodCenCusto = CodCenCusto.Tag
            If Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
            End If
            CodCenCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Fills the rubric label from the code in `CodRubrica.Tag`, putting the code and the
    ''' upper-cased text back into that control.
    ''' </summary>
    Public Sub CarregarRubrica()
        With RegRubrica
            .CodRubrica = CodRubrica.Tag
            Parametros.CarregarRubrica(RegRubrica, False)
            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Updates the centre code and the amount of the row found by budget, rubric and the stored
    ''' key, so the centre code itself can be changed. The matching list item is then updated, and
    ''' the stored key moves to the new code.
    ''' </summary>
    Public Function GravarCenCusto() As Boolean

        Dim Param(1) As ObsaRen.Functions.Param

        If ValidarDados() Then

            Param(0).Campo = "CodCenCst"
            Param(0).Tipo = DbType.String
            Param(0).Valor = CodCenCusto.Tag

            Param(1).Campo = "OrcCenCst"
            Param(1).Tipo = DbType.Double
            Param(1).Valor = Orcamento.Text

            If Funções.BDActualizar("RelOrcCen", Param, "UltOrcMto = " & CodOrcManut & " AND CodConta_ = '" & Funções.FixString(CodRubrica.Tag) & "' AND CodCenCst = '" & Funções.FixString(CodCentroCusto) & "'") Then
                With RegOrcManut.ListView.Items(Reg)
                    .Text = CodCenCusto.Tag
                    .SubItems(1).Text = RegCentroCusto.DscCenCusto
                    .SubItems(2).Text = CDbl(Orcamento.Text).ToString("#,##0.00")
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
                ' Without this, the next save's filter would still use the old code and match no
                ' row.
                CodCentroCusto = CStr(CodCenCusto.Tag)
                RegOrcManut.RegAlterado = True
                Return True
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Inserts a new row with the full key and the amount, then appends a matching item to the
    ''' owner's list and selects it.
    ''' </summary>
    Public Function IncluirCenCusto() As Boolean
        Dim Param(3) As ObsaRen.Functions.Param

        If ValidarDados() Then

            Param(0).Campo = "UltOrcMto"
            Param(0).Tipo = DbType.Double
            Param(0).Valor = CodOrcManut

            Param(1).Campo = "CodConta_"
            Param(1).Tipo = DbType.String
            Param(1).Valor = CodRubrica.Tag

            Param(2).Campo = "CodCenCst"
            Param(2).Tipo = DbType.String
            Param(2).Valor = CodCenCusto.Tag

            Param(3).Campo = "OrcCenCst"
            Param(3).Tipo = DbType.Double
            Param(3).Valor = Orcamento.Text

            If Funções.BDInserir("RelOrcCen", Param) Then

                Dim ItemLista As New ListViewItem
                ItemLista.Text = CodCenCusto.Tag
                ItemLista.SubItems.Add(RegCentroCusto.DscCenCusto)
                ItemLista.SubItems.Add(CDbl(Orcamento.Text).ToString("#,##0.00"))
                ' Items.Add returns the item it added; that returned item is the one selected and
                ' scrolled into view.
                ItemLista = RegOrcManut.ListView.Items.Add(ItemLista)
                If ItemLista IsNot Nothing Then
                    ItemLista.Selected = True
                    ItemLista.Focused = True
                    ItemLista.EnsureVisible()
                End If
                RegOrcManut.RegAlterado = True
                Return True
            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Reads the stored amount for the current key, with change tracking off so filling the fields
    ''' leaves Aplicar as it was. A NULL amount shows as 0.00. If no row is found, the fields keep
    ''' their previous contents. Errors appear in the ObsaRen.Erro dialog.
    ''' </summary>
    Public Sub LerOrcCenCusto()

        Dim Cmd As String = String.Empty
        Dim DR As DataRow

        Alterar = False

        Cmd = "SELECT OrcCenCst FROM RelOrcCen WHERE UltOrcMto = " & CodOrcManut & " AND CodConta_ = '" & Funções.FixString(CodRubrica.Tag) & "' AND CodCenCst = '" & Funções.FixString(CodCentroCusto) & "'"
        DS = Funções.BDSelect(Cmd)

        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
            Try
                With DS.Tables(0)
                    DR = .Rows(0)
                    ' The key must be in Tag before CarregarCenCusto, because the lookup reads its
                    ' code from there.
                    CodCenCusto.Tag = CodCentroCusto
                    CarregarCenCusto()
                    If Not DR.IsNull("OrcCenCst") Then
                        Orcamento.Text = CDbl(DR.Item("OrcCenCst")).ToString("#,##0.00")
                    Else
                        Orcamento.Text = CDbl(0).ToString("#,##0.00")
                    End If
                End With
                DR = Nothing
            Catch ex As Exception
                Dim MsgErro As New ObsaRen.Erro() With {.Produto = Principal.Produto}
                MsgErro.CodErro.Text = ex.Message
                MsgErro.ShowDialog()
            End Try
        End If
        DS.Clear()
        Alterar = True

    End Sub

    ''' <summary>
    ''' Configures the shared cost-centre picker for a single choice and starts it at the current
    ''' code when there is one. On OK, the selected tree node's Tag becomes the code and is looked
    ''' up.
    ''' </summary>
    Public Sub SeleccionarCenCusto()
        With Principal.SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False
            If CodCenCusto.Tag <> "" Then
                .Nível1 = CodCenCusto.Tag
            End If
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = System.Windows.Forms.DialogResult.OK Then
                CodCenCusto.Tag = .TVParam.SelectedNode.Tag
                CarregarCenCusto()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Checks run in this order and stop at the first failure, each showing a message and focusing
    ''' the field at fault: a code must be present and not "&lt;--&gt;", the centre must not be
    ''' inactive, the code must not already exist under this budget and rubric, and the amount must
    ''' be non-empty and numeric.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        Dim Cmd As String = String.Empty

        If String.IsNullOrEmpty(CodCenCusto.Text.Trim) Or CodCenCusto.Text.Trim = "<-->" Then
            MsgBox(Funções.LoadString("F0310"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodCenCusto.Focus()
            Return False
        End If

        If Not String.IsNullOrEmpty(CodCenCusto.Tag) Then
            If RegCentroCusto.Inactivo Then
                MsgBox(Funções.LoadString("F5066"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CodCenCusto.Focus()
                Return False
            End If
        End If

        ' The duplicate check runs only when the chosen code differs from the stored key, so
        ' re-saving an unchanged row never finds itself. Editing row "C1" and picking "C2" queries
        ' for "C2", and any row found rejects the save.
        If CodCenCusto.Tag <> CodCentroCusto Then
            Cmd = "SELECT UltOrcMto FROM RelOrcCen WHERE UltOrcMto = " & CodOrcManut & " AND CodConta_ = '" & Funções.FixString(CodRubrica.Tag) & "' AND CodCenCst = '" & Funções.FixString(CodCenCusto.Tag) & "' "
            DS = Funções.BDSelect(Cmd)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                MsgBox(Funções.LoadString("F2479"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CodCenCusto.Focus()
                DS.Clear()
                Return False
            End If
            DS.Clear()
        End If

        If String.IsNullOrEmpty(Orcamento.Text) Then
            MsgBox(Funções.LoadString("F2480"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Orcamento.Focus()
            Return False
        End If

        If Not IsNumeric(Orcamento.Text) Then
            MsgBox(Funções.LoadString("F2481"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Orcamento.Focus()
            Return False
        End If

        Return True

    End Function

End Class
