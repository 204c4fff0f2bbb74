''' <summary>
''' Edits an existing counter reading of an object, or adds new ones, stored as rows of the Cadap
''' table and mirrored in the list of RegFuncionamento. The form's Tag picks the mode at load:
''' "AbrirRegisto" opens the list's selected row through AbrirRegisto and LerRegisto and lets the
''' user step through the list, while "IncluirRegisto" starts a blank entry dated now. The partial,
''' total and difference boxes are kept in step by their TextChanged handlers. They use the previous
''' reading that CalcularUltimoRegisto fetches and the opened row's own baseline kept by LerRegisto.
''' Saving goes through ValidarDados and then GravarRegisto (update) or IncluirRegisto (insert),
''' each of which recomputes yearly indicators, touches the tables linked through TempoFunc and
''' refreshes the list. The Alterar flag is lowered while code fills the fields, so that only user
''' edits enable Aplicar.
''' </summary>
Public Class RegFunc
    ''' <summary>
    ''' Each helper is created with Principal.Produto as its product when the form is constructed,
    ''' before any handler here runs.
    ''' </summary>
    Private ReadOnly Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private ReadOnly Indicadores As New ObsaRen.Indicadores With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New ObsaRen.Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Parque As New ObsaRen.Parque With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' When False, the change handlers leave Aplicar as it is and CarregarObjecto skips
    ''' CalcularUltimoRegisto; LerRegisto and the reset after an insert in Aplicar_Click lower it
    ''' while they write fields by code.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Key (UltAptReg) of the Cadap row being edited. It starts at -1, and Aplicar_Click sets it
    ''' back to -1 after an insert so the next save is another insert.
    ''' </summary>
    Private CodRegisto As Integer = -1

    ''' <summary>
    ''' Zero-based index of the shown row in RegFuncionamento.ListView and the row count taken when
    ''' the form opened; the navigation buttons keep Reg within 0 to TotalReg - 1.
    ''' </summary>
    Private Reg As Integer
    Private TotalReg As Integer

    ''' <summary>
    ''' Values of the previous reading as found by CalcularUltimoRegisto: its total and partial,
    ''' plus the baseline (initial value and counter) that turns a partial into a total.
    ''' </summary>
    Private RegAntContador As Double = 0.0#
    Private RegAntInicial As Double = 0.0#
    Private RegAntParcial As Double = 0.0#
    Private RegAntTotal As Double = 0.0#

    ''' <summary>
    ''' Partial, initial value and counter stored in the opened row itself. They stay
    ''' Double.MaxValue in new-entry mode or when the row lacks them, which makes RegAntParcial &lt;
    ''' RegFParcial hold, so the previous reading's baseline is used.
    ''' </summary>
    Private RegFContador As Double = Double.MaxValue
    Private RegFInicial As Double = Double.MaxValue
    Private RegFParcial As Double = Double.MaxValue

    ''' <summary>
    ''' Operator and object currently shown, reloaded by CarregarOperador and CarregarObjecto
    ''' whenever the code in the matching box's Tag differs from theirs.
    ''' </summary>
    Private RegOperador As New ObsaRen.Parametros.Funcionario
    Private RegObjecto As ObsaRen.Functions.Objecto

    Private Sub RegFunc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Funções
            Me.TBRegisto.Text = .LoadString("F0112")
            ' Caption keys for the object and operator buttons depend on the product code.
            Me.Objecto.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051"))
            Me.Operador.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0115", "F0300"))
            Me.LBData.Text = .LoadString("F0984") & ":"
            Me.LBRegTotal.Text = .LoadString("F2462") & ":"
            Me.LBRegParcial.Text = .LoadString("F2460") & ":"
            Me.LBDiferenca.Text = .LoadString("F0832") & ":"
            Me.TBObservacoes.Text = .LoadString("F0134")
            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")
            Me.Aplicar.Text = .LoadString("F0011")
        End With

        ' Editing an existing row: the object cannot be changed, so only operator, date, time,
        ' readings and notes are editable.
        If Me.Tag = "AbrirRegisto" Then
            Me.Text = Funções.LoadString("F0582")
            Me.Objecto.Enabled = False
            Me.CodObjecto.Enabled = False

            AbrirRegisto()
            Me.ActiveControl = Me.CodOperador
            ' Disabled last, because filling the fields above has fired change handlers that
            ' enable it.
            Me.Aplicar.Enabled = False
        End If

        ' New entry: navigation is hidden, since this mode does not walk the list.
        If Me.Tag = "IncluirRegisto" Then
            Me.Text = Funções.LoadString("F0833")
            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False

            ' Date and time default to the current moment, the date in the configured date format.
            Me.Data.DateValue = Now.ToString(Propriedades.DateFormat)
            Me.Hora.Text = Now.ToString("HH:mm")

            ' Loads whatever object code is already in CodObjecto.Tag and, through it, the
            ' previous reading and any default operator.
            CarregarObjecto()

            ' The logged-in user becomes the operator only when no operator code is set yet,
            ' either by the caller or by the object's default operator just loaded, and the user
            ' code is not "CYBEREN".
            If String.IsNullOrEmpty(Me.CodOperador.Tag) And Utilizador.CodFuncionario <> "CYBEREN" Then
                Me.CodOperador.Tag = Utilizador.CodFuncionario
                CarregarOperador()
            End If

            ' Focus goes to the first empty box among object and operator, otherwise straight to
            ' the partial reading.
            If Me.CodObjecto.Text = String.Empty Then
                Me.ActiveControl = Me.CodObjecto
            Else
                If Me.CodOperador.Text = String.Empty Then
                    Me.ActiveControl = Me.CodOperador
                Else
                    Me.ActiveControl = Me.RegParcial
                End If
            End If

            Me.Aplicar.Enabled = False
        End If
    End Sub

    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        Me.Cursor = Cursors.WaitCursor

        ' Applies without closing the dialog; both modes require the "PAR006" access check to pass
        ' before anything is written.
        If Me.Tag = "AbrirRegisto" Then
            If Funções.VerificarAcesso(Utilizador, "PAR006", True) Then
                If GravarRegisto() Then
                    Me.Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "IncluirRegisto" Then
            If Funções.VerificarAcesso(Utilizador, "PAR006", True) Then
                If IncluirRegisto() Then
                    ' Alterar is lowered so clearing the boxes does not re-enable Aplicar; object,
                    ' operator, date and time stay filled for the next entry.
                    Me.Alterar = False

                    ' -1 makes the next save another insert; the readings are cleared to 0 in
                    ' their Tags and blank in their text.
                    Me.CodRegisto = -1
                    Me.RegTotal.Tag = 0
                    Me.RegTotal.Text = ""
                    Me.RegParcial.Tag = 0
                    Me.RegParcial.Text = ""
                    Me.Diferenca.Tag = 0
                    Me.Diferenca.Text = ""

                    ' The row just inserted is at or before the shown date and time, so it is
                    ' fetched here as the new previous reading.
                    CalcularUltimoRegisto()

                    Me.Observacoes.Text = ""

                    Me.Aplicar.Enabled = False

                    Me.Alterar = True
                End If
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub CodObjecto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.GotFocus, CodOperador.GotFocus
        CType(sender, System.Windows.Forms.TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' F4 opens the object picker, as the Objecto button does.
    ''' </summary>
    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If
    End Sub

    ''' <summary>
    ''' Tag holds the resolved code while Text shows the object's description. An empty box clears
    ''' the code, text that still begins with the code keeps it, and any other text is taken as a
    ''' newly typed code. CarregarObjecto then resolves the code and rewrites both.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        If Me.CodObjecto.Text = "" Then
            Me.CodObjecto.Tag = ""
        ElseIf Me.CodObjecto.Tag <> "" Then
            If Not Me.CodObjecto.Text.StartsWith(Me.CodObjecto.Tag) Then
                Me.CodObjecto.Tag = Me.CodObjecto.Text
            End If
        Else
            Me.CodObjecto.Tag = Me.CodObjecto.Text
        End If

        CarregarObjecto()
    End Sub

    ''' <summary>
    ''' Shared by both code boxes. Once a user edit leaves text that no longer begins with the
    ''' stored code, the code is cleared, so LostFocus takes the whole text as the new code.
    ''' Example: Tag "P01" with text edited to "P02" clears the Tag.
    ''' </summary>
    Private Sub CodObjecto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.TextChanged, CodOperador.TextChanged
        If Me.Alterar Then
            Me.Aplicar.Enabled = True
            With CType(sender, System.Windows.Forms.TextBox)
                If Not .Tag Is Nothing Then
                    If Not .Text.StartsWith(.Tag) Then
                        .Tag = ""
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the operator picker, as the Operador button does.
    ''' </summary>
    Private Sub CodOperador_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodOperador.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarOperador()
        End If
    End Sub

    ''' <summary>
    ''' Same code and text rule as CodObjecto_LostFocus, applied to the operator box.
    ''' </summary>
    Private Sub CodOperador_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodOperador.LostFocus
        If Me.CodOperador.Text = "" Then
            Me.CodOperador.Tag = ""
        ElseIf Me.CodOperador.Tag <> "" Then
            If Not Me.CodOperador.Text.StartsWith(Me.CodOperador.Tag) Then
                Me.CodOperador.Tag = Me.CodOperador.Text
            End If
        Else
            Me.CodOperador.Tag = Me.CodOperador.Text
        End If

        CarregarOperador()
    End Sub

    ''' <summary>
    ''' The previous reading depends on the date and time, so it is fetched again, but only when the
    ''' user is editing the date box, not when code sets the value.
    ''' </summary>
    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged
        If Me.Alterar Then
            Me.Aplicar.Enabled = True
            If Me.Data.Focused Then
                CalcularUltimoRegisto()
            End If
        End If
    End Sub

    Private Sub Data_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Data.GotFocus, Hora.GotFocus, RegParcial.GotFocus, Diferenca.GotFocus, Observacoes.GotFocus
        CType(sender, System.Windows.Forms.TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Typing a difference derives the other two boxes. Total = previous total + difference.
    ''' Partial = previous partial + difference, or total - the opened row's initial value + its
    ''' counter. Example: previous total 1050, previous partial 100, difference 20 give total 1070
    ''' and partial 120.
    ''' </summary>
    Private Sub Diferenca_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Diferenca.TextChanged
        If Me.Alterar Then Me.Aplicar.Enabled = True
        ' The focus test limits this to user typing; the derived boxes are written while
        ' unfocused, so their own handlers do not compute back into this one.
        If Me.Diferenca.Focused Then
            If IsNumeric(Me.Diferenca.Text) Then
                Me.Diferenca.Tag = Me.Diferenca.Text
                Me.RegTotal.Tag = Me.RegAntTotal + CDbl(Me.Diferenca.Text)
                Me.RegTotal.Text = Funções.FormatarNumero(Me.RegTotal.Tag)

                ' Same case choice as in RegParcial_TextChanged: the previous partial is added to
                ' only while it is below the opened row's stored partial.
                If Me.RegAntParcial < Me.RegFParcial Then
                    Me.RegParcial.Tag = Me.RegAntParcial + CDbl(Me.Diferenca.Text)
                Else
                    Me.RegParcial.Tag = CDbl(Me.RegTotal.Tag) - RegFInicial + RegFContador
                End If
                Me.RegParcial.Text = Funções.FormatarNumero(Me.RegParcial.Tag)
            Else
                ' Text that is not a number clears the difference, partial and total to 0 and
                ' blank.
                Me.Diferenca.Tag = 0
                Me.RegParcial.Tag = 0
                Me.RegParcial.Text = ""
                Me.RegTotal.Tag = 0
                Me.RegTotal.Text = ""
            End If
        End If
    End Sub

    Private Sub Hora_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Hora.TextChanged
        If Me.Alterar Then
            Me.Aplicar.Enabled = True
            ' As for the date, only a user edit of the time refetches the previous reading.
            If Me.Hora.Focused Then
                CalcularUltimoRegisto()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The four navigation handlers share one pattern: beep at the boundary, offer to save pending
    ''' edits, then select the target list row, take its key from the row's Tag and reload the form.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim Avançar As Boolean = True

        If Me.Reg <> 0 Then
            'Gravar alterações ?
            If Me.Aplicar.Enabled Then
                Dim Reply As MsgBoxResult

                ' The added styles AbortRetryIgnore (2) and OkCancel (1) give 3, the Yes/No/Cancel
                ' button set, so the reply is one of the three cases below. Cancel stays on the
                ' row.
                Reply = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                Select Case Reply
                    Case MsgBoxResult.Cancel
                        Avançar = False
                    ' Yes moves on only if the access check and the save both succeed; No drops
                    ' the edits and moves on.
                    Case MsgBoxResult.Yes
                        If Funções.VerificarAcesso(Utilizador, "PAR006", True) Then
                            If GravarRegisto() Then
                                Me.Aplicar.Enabled = False
                                Avançar = True
                            Else
                                Avançar = False
                            End If
                        Else
                            Avançar = False
                        End If
                    Case MsgBoxResult.No
                        Me.Aplicar.Enabled = False
                        Avançar = True
                End Select
            End If

            If Avançar Then
                Me.Reg = 0

                With RegFuncionamento.ListView
                    .Items(Me.Reg).Selected = True
                    .Items(Me.Reg).Focused = True
                    .Items(Me.Reg).EnsureVisible()
                    ' The list row's Tag carries the Cadap key of that row.
                    Me.CodRegisto = CInt(.Items(Me.Reg).Tag)
                End With

                LerRegisto()
                ' The position is shown 1-based: index 0 of 5 rows reads "1 / 5".
                Me.Registo.Text = (Me.Reg + 1) & " / " & Me.TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim Avançar As Boolean = True

        ' Beeps instead of moving when already on the last row, index TotalReg - 1.
        If Me.Reg <> (Me.TotalReg - 1) Then
            'Gravar alterações ?
            If Me.Aplicar.Enabled Then
                Dim Reply As MsgBoxResult

                Reply = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                Select Case Reply
                    Case MsgBoxResult.Cancel
                        Avançar = False
                    Case MsgBoxResult.Yes
                        If Funções.VerificarAcesso(Utilizador, "PAR006", True) Then
                            If GravarRegisto() Then
                                Me.Aplicar.Enabled = False
                                Avançar = True
                            Else
                                Avançar = False
                            End If
                        Else
                            Avançar = False
                        End If
                    Case MsgBoxResult.No
                        Me.Aplicar.Enabled = False
                        Avançar = True
                End Select
            End If

            If Avançar Then
                Me.Reg = Me.TotalReg - 1

                With RegFuncionamento.ListView
                    .Items(Me.Reg).Selected = True
                    .Items(Me.Reg).Focused = True
                    .Items(Me.Reg).EnsureVisible()
                    Me.CodRegisto = CInt(.Items(Me.Reg).Tag)
                End With

                LerRegisto()
                Me.Registo.Text = (Me.Reg + 1) & " / " & Me.TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim Avançar As Boolean = True

        ' Steps one row forward; on the last row it beeps instead.
        If Me.Reg <> (Me.TotalReg - 1) Then
            'Gravar alterações ?
            If Me.Aplicar.Enabled Then
                Dim Reply As MsgBoxResult

                Reply = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                Select Case Reply
                    Case MsgBoxResult.Cancel
                        Avançar = False
                    Case MsgBoxResult.Yes
                        If Funções.VerificarAcesso(Utilizador, "PAR006", True) Then
                            If GravarRegisto() Then
                                Me.Aplicar.Enabled = False
                                Avançar = True
                            Else
                                Avançar = False
                            End If
                        Else
                            Avançar = False
                        End If
                    Case MsgBoxResult.No
                        Me.Aplicar.Enabled = False
                        Avançar = True
                End Select
            End If

            If Avançar Then
                ' Incremented only after the boundary test, so Reg stays below TotalReg.
                Me.Reg += 1

                With RegFuncionamento.ListView
                    .Items(Me.Reg).Selected = True
                    .Items(Me.Reg).Focused = True
                    .Items(Me.Reg).EnsureVisible()
                    Me.CodRegisto = CInt(.Items(Me.Reg).Tag)
                End With

                LerRegisto()
                Me.Registo.Text = (Me.Reg + 1) & " / " & Me.TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim Avançar As Boolean = True

        ' Steps one row back; on the first row it beeps instead.
        If Me.Reg <> 0 Then
            'Gravar alterações ?
            If Me.Aplicar.Enabled Then
                Dim Reply As MsgBoxResult

                Reply = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                Select Case Reply
                    Case MsgBoxResult.Cancel
                        Avançar = False
                    Case MsgBoxResult.Yes
                        If Funções.VerificarAcesso(Utilizador, "PAR006", True) Then
                            If GravarRegisto() Then
                                Me.Aplicar.Enabled = False
                                Avançar = True
                            Else
                                Avançar = False
                            End If
                        Else
                            Avançar = False
                        End If
                    Case MsgBoxResult.No
                        Me.Aplicar.Enabled = False
                        Avançar = True
                End Select
            End If

            If Avançar Then
                Me.Reg -= 1

                With RegFuncionamento.ListView
                    .Items(Me.Reg).Selected = True
                    .Items(Me.Reg).Focused = True
                    .Items(Me.Reg).EnsureVisible()
                    Me.CodRegisto = CInt(.Items(Me.Reg).Tag)
                End With

                LerRegisto()
                Me.Registo.Text = (Me.Reg + 1) & " / " & Me.TotalReg
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub Objecto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        ' After a choice, focus moves on to the operator box.
        Me.CodOperador.Focus()
    End Sub

    Private Sub Observacoes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Observacoes.TextChanged
        If Me.Alterar Then
            Me.Aplicar.Enabled = True
        End If
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' OK is disabled while the save runs, so a second click cannot start another save; it is
        ' enabled again at the end whether the dialog closes or not.
        Me.OK.Enabled = False

        Me.Cursor = Cursors.WaitCursor

        If Me.Tag = "AbrirRegisto" Then
            If Funções.VerificarAcesso(Utilizador, "PAR006", True) Then
                ' With no pending edits the dialog closes without writing; with edits it closes
                ' only after a successful save.
                If Me.Aplicar.Enabled Then
                    If GravarRegisto() Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        ' In new-entry mode OK tries an insert whether or not Aplicar is enabled; a failed
        ' validation or insert leaves the dialog open.
        If Me.Tag = "IncluirRegisto" Then
            If Funções.VerificarAcesso(Utilizador, "PAR006", True) Then
                If IncluirRegisto() Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        Me.OK.Enabled = True

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Operador_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Operador.Click
        SeleccionarOperador()
        Me.CodOperador.Focus()
    End Sub

    Private Sub RegParcial_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RegParcial.KeyPress, Diferenca.KeyPress
        ' Each key typed in the partial or difference box is replaced by what ValidarNumero
        ' returns for it.
        e.KeyChar = CChar(Funções.ValidarNumero(e.KeyChar))
    End Sub

    ''' <summary>
    ''' Typing a partial reading derives total and difference. Total = initial value + partial -
    ''' counter. Example: baseline initial value 1000, counter 50 and partial 120 give total 1070;
    ''' with previous total 1050 the difference is 20.
    ''' </summary>
    Private Sub RegParcial_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegParcial.TextChanged
        If Me.Alterar Then Me.Aplicar.Enabled = True
        If Me.RegParcial.Focused Then
            If IsNumeric(Me.RegParcial.Text) Then
                Me.RegParcial.Tag = Me.RegParcial.Text

                ' When the previous partial is below the opened row's stored partial, the previous
                ' reading's baseline applies; otherwise the opened row's own initial value and
                ' counter are used. In new-entry mode RegFParcial is Double.MaxValue, so the first
                ' branch is taken.
                If Me.RegAntParcial < Me.RegFParcial Then
                    Me.RegTotal.Tag = Me.RegAntInicial + CDbl(Me.RegParcial.Text) - Me.RegAntContador
                Else
                    Me.RegTotal.Tag = Me.RegFInicial + CDbl(Me.RegParcial.Text) - Me.RegFContador
                End If
                Me.RegTotal.Text = Funções.FormatarNumero(Me.RegTotal.Tag)

                ' The difference is always measured from the previous total, whichever baseline
                ' gave the total.
                Me.Diferenca.Tag = CDbl(Me.RegTotal.Tag) - Me.RegAntTotal
                Me.Diferenca.Text = Funções.FormatarNumero(Me.Diferenca.Tag)
            Else
                ' Text that is not a number clears the partial, total and difference to 0 and
                ' blank.
                Me.RegParcial.Tag = 0
                Me.RegTotal.Tag = 0
                Me.RegTotal.Text = ""
                Me.Diferenca.Tag = 0
                Me.Diferenca.Text = ""
            End If
        End If
    End Sub

    Private Sub RegTotal_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles RegTotal.Paint
        ' Width - 1 and Height - 1 keep the right and bottom edges inside the control, since
        ' DrawRectangle draws one pixel past the given size.
        Dim r As New Rectangle(0, 0, Me.RegTotal.Width - 1, Me.RegTotal.Height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, r)
    End Sub

    ''' <summary>
    ''' Requires a selected row in RegFuncionamento.ListView, as SelectedItems(0) throws otherwise.
    ''' It records the row's index, the row count and the row's key, then loads the row.
    ''' </summary>
    Public Sub AbrirRegisto()
        With RegFuncionamento.ListView
            Me.Reg = .SelectedItems(0).Index
            Me.TotalReg = .Items.Count
            Me.Registo.Text = (Me.Reg + 1) & " / " & Me.TotalReg
            Me.CodRegisto = CInt(.SelectedItems(0).Tag)
        End With

        LerRegisto()
    End Sub

    ''' <summary>
    ''' Finds the newest reading of the object at or before the entered date and time and loads it
    ''' into the RegAnt fields, then refreshes the total on date or time edits and the difference in
    ''' every case.
    ''' </summary>
    Public Sub CalcularUltimoRegisto()
        Dim Cmd As String = String.Empty
        ' Entered moments before this lower limit get no date filter.
        Dim DatInicial As New Date(1800, 1, 1)
        Dim DatFinal As Date = Date.MinValue
        Dim RegAntigoEncontrado As Boolean = False

        Me.RegAntContador = 0.0#
        Me.RegAntInicial = 0.0#
        Me.RegAntTotal = 0.0#

        ' Without a valid date and time the filter stays empty and the query returns the newest
        ' reading of the object.
        If IsDate(Me.Data.DateValue & " " & Me.Hora.Text) Then
            If CDate(Me.Data.DateValue & " " & Me.Hora.Text) >= DatInicial And CDate(Me.Data.DateValue & " " & Me.Hora.Text) <= Date.MaxValue Then
                ' Only readings at or before the entered moment count; when editing, the row
                ' itself is excluded so it cannot be its own predecessor.
                Cmd = "AND DatAptReg <= " & Funções.FData(Me.Data.DateValue & " " & Me.Hora.Text) & " "
                If Me.Tag = "AbrirRegisto" Then
                    Cmd &= "AND UltAptReg <> " & CodRegisto & " "
                End If

                ' At or after the object's DatRegInicial, the baseline comes from the object, and
                ' the flag keeps the row's ObjRegIni and ObjRegCon below from replacing it.
                If CDate(Me.Data.DateValue & " " & Me.Hora.Text) >= Me.RegObjecto.DatRegInicial Then
                    Me.RegAntInicial = Me.RegObjecto.RegInicial
                    Me.RegAntContador = Me.RegObjecto.RegContador
                    RegAntigoEncontrado = True
                End If
            End If
        End If

        ' The date filter is appended to the full query. TOP 1 with DatAptReg DESC then UltAptReg
        ' DESC picks the latest reading, and the higher key among readings at the same moment;
        ' rows of type A and F both count.
        Cmd = "SELECT TOP 1 ObjRegAtu, ObjRegPar, ObjRegIni, ObjRegCon FROM Cadap WHERE (CodTipReg = 'A' OR CodTipReg = 'F') AND CodObjeto = '" & Funções.FixString(Me.CodObjecto.Tag) & "' " & Cmd & "ORDER BY DatAptReg DESC, UltAptReg DESC"

        Using DsRegFunc As DataSet = Funções.BDSelect(Cmd)
            If DsRegFunc.Tables.Count <> 0 AndAlso DsRegFunc.Tables(0).Rows.Count <> 0 Then
                Try
                    With DsRegFunc.Tables(0).Rows(0)
                        ' Null columns read as 0.
                        Me.RegAntTotal = If(Not .IsNull("ObjRegAtu"), .Item("ObjRegAtu"), 0)
                        Me.RegAntParcial = If(Not .IsNull("ObjRegPar"), .Item("ObjRegPar"), 0)

                        If Not RegAntigoEncontrado Then
                            Me.RegAntInicial = If(Not .IsNull("ObjRegIni"), .Item("ObjRegIni"), 0)
                            Me.RegAntContador = If(Not .IsNull("ObjRegCon"), .Item("ObjRegCon"), 0)
                        End If
                    End With
                Catch ex As Exception
                End Try
            End If

            DsRegFunc.Clear()
        End Using

        ' Only a user edit of the date or time recomputes the total from the partial, since the
        ' baseline may have changed; when code fills the form the stored total is kept.
        If Me.Alterar And (Me.Data.Focused Or Me.Hora.Focused) Then
            If IsNumeric(Me.RegParcial.Text) Then
                If Me.RegAntParcial < Me.RegFParcial Then
                    Me.RegTotal.Tag = Me.RegAntInicial + CDbl(Me.RegParcial.Text) - Me.RegAntContador
                Else
                    Me.RegTotal.Tag = Me.RegFInicial + CDbl(Me.RegParcial.Text) - Me.RegFContador
                End If
                Me.RegTotal.Text = Funções.FormatarNumero(Me.RegTotal.Tag)
            End If
        End If

        ' The difference is always recomputed against the current previous total. It is blank and
        ' 0 when the partial or the total is not a number.
        Me.Diferenca.Tag = If(IsNumeric(Me.RegParcial.Text) AndAlso IsNumeric(Me.RegTotal.Tag), CDbl(Me.RegTotal.Tag) - Me.RegAntTotal, 0.0#)
        Me.Diferenca.Text = If(IsNumeric(RegParcial.Text) AndAlso IsNumeric(Me.RegTotal.Tag), Funções.FormatarNumero(Me.Diferenca.Tag), "")
    End Sub

    ''' <summary>
    ''' The object is reloaded only when the code in CodObjecto.Tag differs from the loaded one, or
    ''' none is loaded. The source follows LoginEntidade: "CenCusto" passes "I" with its code,
    ''' "Cliente" passes "E" with its code, otherwise the lookup goes by the logged-in user.
    ''' </summary>
    Public Sub CarregarObjecto()
        With Me.RegObjecto
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> Me.CodObjecto.Tag Then
                .CodObjecto = Me.CodObjecto.Tag
                If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(Me.RegObjecto, "I", LoginEntidade.CodeText)
                ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(Me.RegObjecto, "E", LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(Me.RegObjecto, Utilizador)
                End If
            End If

            ' The box is rewritten from the loaded object: code in Tag, uppercased description in
            ' Text, grey text when the object is not active.
            Me.CodObjecto.Tag = .CodObjecto
            Me.CodObjecto.Text = .Texto.ToUpper
            Me.CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)

            ' Labels carry the object's unit in parentheses when it has one; with unit "h" the
            ' total label ends in " (h):".
            Me.LBRegTotal.Text = Funções.LoadString("F2462") & If(.UndFuncionamento <> "", " (" & .UndFuncionamento & "):", ":")
            Me.LBRegParcial.Text = Funções.LoadString("F2460") & If(.UndFuncionamento <> "", " (" & .UndFuncionamento & "):", ":")
            Me.LBDiferenca.Text = Funções.LoadString("F0832") & If(.UndFuncionamento <> "", " (" & .UndFuncionamento & "):", ":")

            ' An object with a default operator replaces the operator shown.
            If .CodOperador <> "" Then
                Me.CodOperador.Tag = .CodOperador
                CarregarOperador()
            End If

            ' Skipped while LerRegisto fills the form, which calls CalcularUltimoRegisto itself
            ' once the date and time are set.
            If Me.Alterar Then CalcularUltimoRegisto()

            ' Parque updates the object's counter restart data for a non-empty code each time the
            ' object is shown.
            If .CodObjecto <> "" Then
                Parque.ActualizarReiniciarContador(.CodObjecto)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same reload rule and source choice as CarregarObjecto, applied to the operator code in
    ''' CodOperador.Tag.
    ''' </summary>
    Public Sub CarregarOperador()
        With Me.RegOperador
            If String.IsNullOrEmpty(.CodFuncionario) OrElse .CodFuncionario <> Me.CodOperador.Tag Then
                .CodFuncionario = Me.CodOperador.Tag
                If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(Me.RegOperador, "I", LoginEntidade.CodeText)
                ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(Me.RegOperador, "E", LoginEntidade.CodeText)
                Else
                    Parametros.CarregarFuncionario(Me.RegOperador, Utilizador)
                End If
            End If

            Me.CodOperador.Tag = .CodFuncionario
            Me.CodOperador.Text = .Texto.ToUpper
            ' Inactive operators are shown grey only for the products AWW, IWW and MWW.
            Me.CodOperador.ForeColor = If(.Inactivo AndAlso (Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW"), Color.Gray, SystemColors.ControlText)
        End With
    End Sub

    ''' <summary>
    ''' Returns True only when validation passes and the Cadap update succeeds; the results of the
    ''' follow-up steps do not change it.
    ''' </summary>
    Public Function GravarRegisto() As Boolean
        GravarRegisto = False

        If ValidarDados() Then
            Dim Cmd As String = String.Empty
            ' Param(7) holds eight entries, indexes 0 to 7, one for each field written below.
            Dim Param(7) As ObsaRen.Functions.Param
            Dim ParamTempoFunc(0) As ObsaRen.Functions.Param

            Param(0).Campo = "DatAptReg"
            Param(0).Tipo = DbType.DateTime
            ' Date and time are passed as one string for the DateTime field.
            Param(0).Valor = Me.Data.DateValue & " " & Me.Hora.Text
            Param(1).Campo = "ObjRegAtu"
            Param(1).Tipo = DbType.Double
            ' The Tags hold the unformatted numbers; the box texts hold formatted ones.
            Param(1).Valor = Me.RegTotal.Tag
            Param(2).Campo = "ObjRegPar"
            Param(2).Tipo = DbType.Double
            Param(2).Valor = Me.RegParcial.Tag
            Param(3).Campo = "CodFunCnr"
            Param(3).Tipo = DbType.String
            Param(3).Valor = Me.RegOperador.CodFuncionario
            Param(4).Campo = "CodEspCld"
            Param(4).Tipo = DbType.String
            Param(4).Valor = Me.RegOperador.CodEspecialidade
            Param(5).Campo = "ObsAptReg"
            Param(5).Tipo = DbType.String
            Param(5).Valor = Me.Observacoes.Text
            Param(6).Campo = "CodUpdFun"
            Param(6).Tipo = DbType.String
            Param(6).Valor = Utilizador.CodFuncionario
            Param(7).Campo = "DatUpdFun"
            Param(7).Tipo = DbType.DateTime
            Param(7).Valor = Now

            ' The row is updated by its key; the insert-only fields (object, type, entity,
            ' baseline) are left as stored.
            If Funções.BDActualizar("Cadap", Param, "UltAptReg = " & CodRegisto) Then
                With Me.CodObjecto.Text
                    Dim Ano As Integer = CDate(Me.Data.DateValue).Year

                    ' Indicators are recomputed for the reading's year Y, for Y-1 when the
                    ' object's date falls in Y-1 or earlier, and for Y+1 when the current year is
                    ' past Y.
                    If Me.RegObjecto.DatObjecto.Year <= Ano - 1 Then
                        Indicadores.CalcularRegFuncObjecto(Me.RegObjecto.CodObjecto, Ano - 1, True)
                    End If

                    Indicadores.CalcularRegFuncObjecto(Me.RegObjecto.CodObjecto, Ano, True)

                    If Now.Year >= Ano + 1 Then
                        Indicadores.CalcularRegFuncObjecto(Me.RegObjecto.CodObjecto, Ano + 1, True)
                    End If

                    ActualizarValorItemCusto(CodRegisto)

                    ' One field, DatUltTfc with an empty value, is written to tables linked to
                    ' this object through TempoFunc rows with OptAptTmp = 1: Options when any type
                    ' P row exists, and the Sistemas and Objectos rows named by type S and type O
                    ' rows.
                    ParamTempoFunc(0).Campo = "DatUltTfc"
                    ParamTempoFunc(0).Tipo = DbType.DateTime
                    ParamTempoFunc(0).Valor = ""

                    Cmd = "SELECT UltAptTmp FROM TempoFunc WHERE CodTipReg = 'P' AND OptAptTmp = 1 AND CodObjRef = '" & Funções.FixString(Me.CodObjecto.Tag) & "'"
                    Using DsTempoFunc As DataSet = Funções.BDSelect(Cmd)
                        If DsTempoFunc.Tables.Count <> 0 AndAlso DsTempoFunc.Tables(0).Rows.Count <> 0 Then
                            Funções.BDActualizar("Options", ParamTempoFunc, "")
                        End If
                        DsTempoFunc.Clear()
                    End Using

                    Cmd = "SELECT CodSistem FROM TempoFunc WHERE CodTipReg = 'S' AND OptAptTmp = 1 AND CodObjRef = '" & Funções.FixString(Me.CodObjecto.Tag) & "'"
                    Funções.BDActualizar("Sistemas", ParamTempoFunc, "CodSistem IN (" & Cmd & ")")

                    Cmd = "SELECT CodObjeto FROM TempoFunc WHERE CodTipReg = 'O' AND OptAptTmp = 1 AND CodObjRef = '" & Funções.FixString(Me.CodObjecto.Tag) & "'"
                    Funções.BDActualizar("Objectos", ParamTempoFunc, "CodObjeto IN (" & Cmd & ")")

                    ' Starts the background recalculation on FAguardarIndicadores unless it is
                    ' already running, as RunWorkerAsync throws on a busy BackgroundWorker.
                    If Not FAguardarIndicadores.BWCalcTempos.IsBusy Then
                        FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
                    End If

                    ' The list row at Reg is rewritten in place; the subitem order (date, total,
                    ' partial, unit, operator) matches the row built in IncluirRegisto.
                    With RegFuncionamento.ListView
                        With .Items(Me.Reg)
                            .SubItems(1).Text = CDate(Data.DateValue & " " & Hora.Text).ToString(Me.Propriedades.DateFormat & " HH:mm")
                            .SubItems(2).Text = Funções.FormatarNumero(CDbl(Me.RegTotal.Tag))
                            .SubItems(3).Text = Funções.FormatarNumero(CDbl(Me.RegParcial.Tag))
                            .SubItems(4).Text = RegObjecto.UndFuncionamento
                            .SubItems(5).Text = Me.RegOperador.CodFuncionario

                            .Selected = True
                            .Focused = True
                            .EnsureVisible()
                        End With
                    End With

                    GravarRegisto = True
                End With
            End If
        End If
    End Function

    ''' <summary>
    ''' Inserts a new Cadap row of type F and, on success, logs the difference with Parque,
    ''' recomputes indicators, updates the TempoFunc-linked tables and adds the row to the list.
    ''' Returns True only when validation and the insert succeed.
    ''' </summary>
    Public Function IncluirRegisto() As Boolean
        IncluirRegisto = False

        If ValidarDados() Then
            Dim Cmd As String
            Dim Param(16) As ObsaRen.Functions.Param
            Dim ParamTempoFunc(0) As ObsaRen.Functions.Param

            ' The key is assigned after validation, so ValidarDados still sees the earlier
            ' CodRegisto.
            CodRegisto = Funções.CalcularCódigoRegisto()

            Param(0).Campo = "UltAptReg"
            Param(0).Tipo = DbType.Double
            Param(0).Valor = CodRegisto
            Param(1).Campo = "CodTipReg"
            Param(1).Tipo = DbType.String
            Param(1).Valor = "F"
            Param(2).Campo = "DatAptReg"
            Param(2).Tipo = DbType.DateTime
            Param(2).Valor = Me.Data.DateValue & " " & Me.Hora.Text
            Param(3).Campo = "CodFunCnr"
            Param(3).Tipo = DbType.String
            Param(3).Valor = Me.RegOperador.CodFuncionario
            Param(4).Campo = "CodEspCld"
            Param(4).Tipo = DbType.String
            Param(4).Valor = Me.RegOperador.CodEspecialidade
            Param(5).Campo = "ObjRegAtu"
            Param(5).Tipo = DbType.Double
            Param(5).Valor = Me.RegTotal.Tag
            Param(6).Campo = "ObjRegPar"
            Param(6).Tipo = DbType.Double
            Param(6).Valor = Me.RegParcial.Tag
            Param(7).Campo = "FlgTipEnt"
            Param(7).Tipo = DbType.String
            ' Entity type, system, cost centre and client are copied from the loaded object.
            Param(7).Valor = Me.RegObjecto.TipoEntidade
            Param(8).Campo = "CodObjeto"
            Param(8).Tipo = DbType.String
            Param(8).Valor = Me.CodObjecto.Tag
            Param(9).Campo = "CodSistem"
            Param(9).Tipo = DbType.String
            Param(9).Valor = Me.RegObjecto.CodSistema
            Param(10).Campo = "CodCenCst"
            Param(10).Tipo = DbType.String
            Param(10).Valor = Me.RegObjecto.CodCenCusto
            Param(11).Campo = "CodCliNte"
            Param(11).Tipo = DbType.String
            Param(11).Valor = Me.RegObjecto.CodCliente
            Param(12).Campo = "ObjRegIni"
            Param(12).Tipo = DbType.Double
            ' The baseline used for the total is stored with the row, so LerRegisto can rebuild a
            ' missing partial as total - ObjRegIni + ObjRegCon.
            Param(12).Valor = Me.RegAntInicial
            Param(13).Campo = "ObjRegCon"
            Param(13).Tipo = DbType.Double
            Param(13).Valor = Me.RegAntContador
            Param(14).Campo = "ObsAptReg"
            Param(14).Tipo = DbType.String
            Param(14).Valor = Me.Observacoes.Text
            Param(15).Campo = "CodRegFun"
            Param(15).Tipo = DbType.String
            Param(15).Valor = Utilizador.CodFuncionario
            Param(16).Campo = "DatRegFun"
            Param(16).Tipo = DbType.DateTime
            Param(16).Valor = Now

            If Funções.BDInserir("Cadap", Param) Then
                ' The counter log receives the difference as shown in its box, dated with the
                ' entered date and time.
                Parque.IncluirRegistoContador(New ObsaRen.Parque.RegFunc With {.CodObjecto = Me.RegObjecto.CodObjecto,
                                              .DataReg = CDate(Me.Data.DateValue & " " & Me.Hora.Text),
                                              .RegDiferenca = CDbl(Me.Diferenca.Text),
                                              .CodFuncionario = Me.RegOperador.CodFuncionario})

                With Me.CodObjecto.Text
                    Dim Ano As Integer = CDate(Me.Data.DateValue).Year

                    ' Same year rule as in GravarRegisto: year Y, plus Y-1 and Y+1 under the same
                    ' conditions.
                    If Me.RegObjecto.DatObjecto.Year <= Ano - 1 Then
                        Indicadores.CalcularRegFuncObjecto(Me.RegObjecto.CodObjecto, Ano - 1, True)
                    End If

                    Indicadores.CalcularRegFuncObjecto(Me.RegObjecto.CodObjecto, Ano, True)

                    If Now.Year >= Ano + 1 Then
                        Indicadores.CalcularRegFuncObjecto(Me.RegObjecto.CodObjecto, Ano + 1, True)
                    End If

                    ParamTempoFunc(0).Campo = "DatUltTfc"
                    ParamTempoFunc(0).Tipo = DbType.DateTime
                    ParamTempoFunc(0).Valor = ""

                    Cmd = "SELECT UltAptTmp FROM TempoFunc WHERE CodTipReg = 'P' AND OptAptTmp = 1 AND CodObjRef = '" & Funções.FixString(Me.CodObjecto.Tag) & "'"
                    Using DsTempoFunc As DataSet = Funções.BDSelect(Cmd)
                        If DsTempoFunc.Tables.Count <> 0 AndAlso DsTempoFunc.Tables(0).Rows.Count <> 0 Then
                            Funções.BDActualizar("Options", ParamTempoFunc, "")
                        End If
                        DsTempoFunc.Clear()
                    End Using

                    Cmd = "SELECT CodSistem FROM TempoFunc WHERE CodTipReg = 'S' AND OptAptTmp = 1 AND CodObjRef = '" & Funções.FixString(Me.CodObjecto.Tag) & "'"
                    Funções.BDActualizar("Sistemas", ParamTempoFunc, "CodSistem IN (" & Cmd & ")")

                    Cmd = "SELECT CodObjeto FROM TempoFunc WHERE CodTipReg = 'O' AND OptAptTmp = 1 AND CodObjRef = '" & Funções.FixString(Me.CodObjecto.Tag) & "'"
                    Funções.BDActualizar("Objectos", ParamTempoFunc, "CodObjeto IN (" & Cmd & ")")

                    If Not FAguardarIndicadores.BWCalcTempos.IsBusy Then
                        FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
                    End If

                    ' The Tag carries the new key, which the navigation handlers read back with
                    ' CInt.
                    Dim Item As New ListViewItem With {.Tag = CodRegisto, .Text = Me.CodObjecto.Tag}
                    Item.SubItems.Add(CDate(Me.Data.DateValue & " " & Me.Hora.Text).ToString(Me.Propriedades.DateFormat & " HH:mm"))
                    Item.SubItems.Add(Funções.FormatarNumero(CDbl(Me.RegTotal.Tag)))
                    Item.SubItems.Add(Funções.FormatarNumero(CDbl(Me.RegParcial.Tag)))
                    Item.SubItems.Add(Me.RegObjecto.UndFuncionamento)
                    Item.SubItems.Add(Me.RegOperador.CodFuncionario)

                    ' Items.Add returns the item it added, which is then selected and scrolled
                    ' into view.
                    Item = RegFuncionamento.ListView.Items.Add(Item)

                    If Not Item Is Nothing Then
                        Item.Selected = True
                        Item.Focused = True
                        Item.EnsureVisible()
                    End If

                    ' The caller's print condition and filter caption grow with each insert so
                    ' they also cover the new row; caption lines are separated by newlines, with
                    ' none before the first.
                    RegFuncionamento.CondImprimir &= "OR {Cadap.UltAptReg} = " & CodRegisto & " "
                    RegFuncionamento.FiltroRegFuncionamento &= If(RegFuncionamento.FiltroRegFuncionamento = "", "", System.Environment.NewLine) & Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1581", "F0834")) & " " & Me.CodObjecto.Text & " " & Funções.LoadString("F0772") & " " & Me.Data.DateValue

                    IncluirRegisto = True
                End With
            End If
        End If
    End Function

    ''' <summary>
    ''' Loads row CodRegisto into the form with Alterar lowered, so the writes neither enable
    ''' Aplicar nor trigger a recompute per object; CalcularUltimoRegisto then runs once, after the
    ''' date and time are set.
    ''' </summary>
    Public Sub LerRegisto()
        Dim Cmd As String = String.Empty

        Me.Alterar = False

        Cmd = "SELECT CodObjeto, CodFunCnr, DatAptReg, ObjRegAtu, ObjRegPar, ObjRegIni, ObjRegCon, ObsAptReg FROM Cadap WHERE UltAptReg = " & CodRegisto
        Using DsRegFunc As DataSet = Funções.BDSelect(Cmd)
            If DsRegFunc.Tables.Count <> 0 AndAlso DsRegFunc.Tables(0).Rows.Count <> 0 Then
                Try
                    With DsRegFunc.Tables(0).Rows(0)
                        ' The object is loaded first because it may put its default operator in
                        ' the operator box; the row's own operator then overrides it.
                        Me.CodObjecto.Tag = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                        CarregarObjecto()

                        Me.CodOperador.Tag = If(Not .IsNull("CodFunCnr"), .Item("CodFunCnr"), "")
                        CarregarOperador()

                        ' Date and time are split from the single stored DatAptReg value.
                        Me.Data.DateValue = If(Not .IsNull("DatAptReg"), CDate(.Item("DatAptReg")).ToString(Propriedades.DateFormat), "")
                        Me.Hora.Text = If(Not .IsNull("DatAptReg"), CDate(.Item("DatAptReg")).ToString("HH:mm"), "")
                        Me.RegTotal.Tag = If(Not .IsNull("ObjRegAtu"), .Item("ObjRegAtu"), "")
                        Me.RegTotal.Text = If(Not .IsNull("ObjRegAtu"), Funções.FormatarNumero(.Item("ObjRegAtu")), "")
                        ' A missing partial is rebuilt from the stored baseline: total 1070 with
                        ' initial value 1000 and counter 50 gives 120. Without a total it becomes
                        ' initial value + counter; without a baseline it equals the total.
                        If Not .IsNull("ObjRegPar") Then
                            Me.RegParcial.Tag = .Item("ObjRegPar")
                        Else
                            If Not .IsNull("ObjRegIni") AndAlso Not .IsNull("ObjRegCon") Then
                                If IsNumeric(Me.RegTotal.Tag) Then
                                    Me.RegParcial.Tag = CDbl(Me.RegTotal.Tag) - CDbl(.Item("ObjRegIni")) + CDbl(.Item("ObjRegCon"))
                                Else
                                    Me.RegParcial.Tag = CDbl(.Item("ObjRegIni")) + CDbl(.Item("ObjRegCon"))
                                End If
                            Else
                                Me.RegParcial.Tag = Me.RegTotal.Tag
                            End If
                        End If
                        Me.RegParcial.Text = If(IsNumeric(Me.RegParcial.Tag), Funções.FormatarNumero(CDbl(Me.RegParcial.Tag)), "")
                        ' The row's own partial, initial value and counter are kept for the
                        ' baseline choice in the change handlers, with Double.MaxValue for nulls.
                        Me.RegFParcial = If(Not .IsNull("ObjRegPar"), .Item("ObjRegPar"), Double.MaxValue)
                        Me.RegFInicial = If(Not .IsNull("ObjRegIni"), .Item("ObjRegIni"), Double.MaxValue)
                        Me.RegFContador = If(Not .IsNull("ObjRegCon"), .Item("ObjRegCon"), Double.MaxValue)
                        Me.Observacoes.Text = If(Not .IsNull("ObsAptReg"), .Item("ObsAptReg"), "")
                    End With
                Catch ex As Exception
                    ' A failure while reading shows its message in the Erro dialog; fields already
                    ' written keep their new values.
                    Dim ViewError As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    ViewError.CodErro.Text = ex.Message
                    ViewError.ShowDialog()
                End Try
            End If

            DsRegFunc.Clear()
        End Using

        ' Refreshes the previous reading and difference for the loaded date and time.
        CalcularUltimoRegisto()

        Me.Alterar = True
    End Sub

    ''' <summary>
    ''' Opens the shared object picker in single-choice mode; on OK the text of the first selected
    ''' row becomes the code and is loaded.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        With Principal.SelObjectos
            .MultiObjectos = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.CodObjecto.Tag = CType(.LVParam, Windows.Forms.ListView).SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the shared operator picker in single-choice mode; on OK the text of the first selected
    ''' row becomes the code and is loaded.
    ''' </summary>
    Public Sub SeleccionarOperador()
        With Principal.SelFuncionarios
            .MultiFuncionarios = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.CodOperador.Tag = CType(.LVParam, Windows.Forms.ListView).SelectedItems(0).Text
                CarregarOperador()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure. A failure switches to the first
    ''' tab, shows a message, focuses the box concerned and returns False.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim Cmd As String = String.Empty
        Dim DatUltInspecção As Date
        Dim RegInicial As Decimal
        Dim QtdPrevista As Double
        Dim DiferençaDias As TimeSpan
        Dim RegError As String = String.Empty

        DatUltInspecção = Date.MinValue
        RegInicial = 0.0#
        QtdPrevista = 0.0#
        DiferençaDias = New TimeSpan

        ' A box showing "<-->" is rejected like an empty one.
        If Me.CodObjecto.Text.Trim = String.Empty Or Me.CodObjecto.Text.Trim = "<-->" Then
            Me.TBRegFunc.SelectedIndex = 0
            ' DoEvents lets the tab switch paint before the modal message box blocks.
            Application.DoEvents()
            MsgBox(Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.CodObjecto.Focus()
            Return False
        ElseIf Me.CodObjecto.Enabled And Not String.IsNullOrEmpty(Me.CodObjecto.Tag) And Me.RegObjecto.Activo = False Then
            Me.TBRegFunc.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F3141", "F3140")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.CodObjecto.Focus()
            Return False
        ElseIf Me.CodOperador.Text.Trim = String.Empty Or Me.CodOperador.Text.Trim = "<-->" Then
            Me.TBRegFunc.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1616", "F0880")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.CodOperador.Focus()
            Return False
        ElseIf Me.Data.DateValue = String.Empty Then
            Me.TBRegFunc.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0775"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.Data.Focus()
            Return False
        ElseIf Not IsDate(Me.Data.DateValue) Then
            Me.TBRegFunc.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0776"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.Data.Focus()
            Return False
        ElseIf Me.Hora.Text.Trim = String.Empty Then
            Me.TBRegFunc.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0777"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.Hora.Focus()
            Return False
        ElseIf Not IsDate(Me.Data.DateValue & " " & Me.Hora.Text) Then
            Me.TBRegFunc.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0778"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.Hora.Focus()
            Return False
        ElseIf CDate(Me.Data.DateValue & " " & Me.Hora.Text) < Me.RegObjecto.DatObjecto Then
            Me.TBRegFunc.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2212", "F2211")) & " " & Environment.NewLine & Me.RegObjecto.CodObjecto & " - (" & Me.RegObjecto.DatObjecto.ToString(Propriedades.DateFormat) & ").", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.Data.Focus()
            Return False
        ElseIf CDate(Me.Data.DateValue & " " & Me.Hora.Text) > Now Then
            Me.TBRegFunc.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2013"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.Hora.Focus()
            Return False
        ElseIf Me.RegParcial.Text.Trim = String.Empty Then
            Me.TBRegFunc.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0779"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.RegParcial.Focus()
            Return False
        ElseIf Not IsNumeric(Me.RegParcial.Text) Then
            Me.TBRegFunc.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0780"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.RegParcial.Focus()
            Return False
        ElseIf CDbl(Me.RegParcial.Text) < 0 Then
            Me.TBRegFunc.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0780"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.RegParcial.Focus()
            Return False
        Else
            ' Parque checks the total against the object's other readings, excluding this row's
            ' key; a non-empty result is the message to show.
            RegError = Parque.VerificarRegFuncionamento(Me.RegObjecto, CDate(Me.Data.DateValue & " " & Me.Hora.Text), CDbl(Me.RegTotal.Text), "AND UltAptReg <> " & CodRegisto & " ")

            If RegError <> "" Then
                Me.TBRegFunc.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(RegError, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Me.RegParcial.Focus()
                Return False
            Else
                ' A reading at or before the object's DatRegInicial may not exceed its RegInicial;
                ' an unset date (Date.MinValue) skips this check.
                If Me.RegObjecto.DatRegInicial <> Date.MinValue AndAlso
                    (CDate(Me.Data.DateValue & " " & Me.Hora.Text) <= Me.RegObjecto.DatRegInicial And
                    CDbl(Me.RegTotal.Text) > Me.RegObjecto.RegInicial) Then
                    Me.TBRegFunc.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(Funções.LoadString("F2466") & " " & Me.RegObjecto.RegInicial & ".", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Me.RegParcial.Focus()
                    Return False
                Else
                    If DatUltInspecção <> Date.MinValue AndAlso
                        CDate(Me.Data.DateValue & " " & Me.Hora.Text) > DatUltInspecção Then
                        DiferençaDias = CDate(Me.Data.DateValue & " " & Me.Hora.Text) - DatUltInspecção
                        QtdPrevista = 4.0# * Me.RegObjecto.FMD * DiferençaDias.TotalDays

                        If CDbl(Me.RegTotal.Text) > QtdPrevista + RegInicial And Not Me.RegObjecto.FMD = 0 Then
                            Me.TBRegFunc.SelectedIndex = 0
                            Application.DoEvents()
                            If MsgBox(Funções.LoadString(If(Me.RegObjecto.CalcRegistos, "F0835", "F0836")) & Environment.NewLine & Funções.LoadString("F0837"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.No Then
                                Me.RegParcial.Focus()
                                Return False
                            End If
                        End If
                    End If

                    Return True
                End If
            End If
        End If
    End Function
End Class
