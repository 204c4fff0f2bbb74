''' <summary>
''' Edits the contracted hours, days and events of one calibration order row in the Calibra table,
''' stepping through the orders listed in RegContrato.LV1. On load it takes the selected list item's
''' index and Tag as the current position and order code, then LerRecurso fills the three text boxes
''' from the database. Reg, TotalReg and CodOT are shared by every navigation handler, and Alterar
''' marks unsaved edits so that moving to another record first asks whether to save. Saving runs the
''' access check, then ValidarDados and GravarRecurso, which updates the row and flags
''' RegContrato.RegAlteradoOT. OK closes the dialog only after a successful save.
''' </summary>
Public Class RegContratoRecursos

    '-------------------------------------------------------------------------------
    ' VERIFICA SE OS DADOS FORAM ALTERADOS
    '-------------------------------------------------------------------------------
    Private Alterar As Boolean = False

    '-------------------------------------------------------------------------------
    ' DIM's FUNCOES
    '-------------------------------------------------------------------------------
    Private Funcoes As New ObsaRen.Functions With {.Produto = Produto}

    '-------------------------------------------------------------------------------
    ' ALLOUGADORES
    '-------------------------------------------------------------------------------
    Private Reg As Integer
    ''' <summary>
    ''' TotalReg is the item count of RegContrato.LV1, taken once in AbrirRecurso, and Reg (above)
    ''' is the zero-based index of the item shown. The navigation buttons keep Reg within 0 to
    ''' TotalReg - 1, and the count is not refreshed if the list changes while this form is open.
    ''' </summary>
    Private TotalReg As Integer
    ''' <summary>
    ''' Order code taken from the current list item's Tag; LerRecurso and GravarRecurso both use it
    ''' as the CodOrdClb key in their WHERE clause.
    ''' </summary>
    Private CodOT As String = String.Empty

    '-------------------------------------------------------------------------------
    ' OPTIONS
    '-------------------------------------------------------------------------------
    Private Sub RegContratoRecursos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Captions are loaded first. AbrirRecurso then reads the position from the parent list,
        ' which must already have a selected item.
        With Funcoes
            Me.Text = .LoadString("F4389")                          'Recursos do contrato
            LBOT.Text = .LoadString("F0050")                        'OT
            LBNroHoras.Text = .LoadString("F1250") + ":"            'N.º Horas
            LBNroDias.Text = .LoadString("F1251") + ":"             'N.º Dias
            LBNroEventos.Text = .LoadString("F4391") + ":"          'N.º Eventos
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With

        '--------------------------------------------------------
        ' LER O RECURSO SELECCIONADO DA LISTA
        '--------------------------------------------------------
        AbrirRecurso()
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        ' Setting DialogResult closes a modal dialog without saving, and unsaved edits are dropped
        ' without the prompt the navigation buttons show.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub LBOT_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles OT.Paint, LBOT.Paint
        ' Width - 1 and Height - 1 keep the right and bottom edges inside the control, because
        ' DrawRectangle draws one pixel past the given size; a 100 by 20 label gets a 99 by 19
        ' rectangle. Sender is late-bound, so this one handler serves both OT and LBOT.
        Dim r As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, r)
    End Sub

    '----------------------------------------------------------------
    ' NAVIGTION BUTTONS
    '----------------------------------------------------------------
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        ' Continuar stays True when there are no unsaved edits, so the move goes ahead without a
        ' prompt.
        Dim Continuar As Boolean = True

        ' Already on the first record, so there is nothing to move to and the Else branch only
        ' beeps.
        If (Not Reg = 0) Then
            If (Alterar = True) Then
                ' Style 35 is Question plus YesNoCancel. Cancel stays on the record, No discards
                ' the edits and moves, and Yes moves only if the access check passes and
                ' GravarRecurso saves. A denied access, a failed validation or a failed update
                ' leaves Continuar False.
                Select Case MsgBox(Funcoes.LoadString("F0091"), CType(35, MsgBoxStyle), Funcoes.LoadString("F0020"))
                    'Cancelar
                    Case MsgBoxResult.Cancel
                        Continuar = False
                        'Não
                    Case MsgBoxResult.No
                        Continuar = True
                        'Sim
                    Case MsgBoxResult.Yes
                        Continuar = False
                        If (Funcoes.VerificarAcesso(Utilizador, "CST009", True) = True) Then
                            If (GravarRecurso() = True) Then
                                Continuar = True
                            Else
                                Continuar = False
                            End If
                        End If
                End Select
            End If

            If (Continuar = True) Then
                '---------------------------------------------------
                ' DEFINE O INDEX DO RECURSO SELECIONADO
                '---------------------------------------------------
                Reg = 0

                '---------------------------------------------------
                ' DEFINE O TEXTO DO REGISTO QUE ESTÁ A SER VISUALIZADO
                '---------------------------------------------------
                Dim LVI As ListViewItem = RegContrato.LV1.Items(Reg)
                ' Selecting, focusing and scrolling to the item keeps the parent list in step with
                ' the record shown here.
                LVI.Selected = True
                LVI.Focused = True
                LVI.EnsureVisible()
                ' The counter is shown one-based: Reg 0 in a list of 5 items displays "1 / 5".
                Registo.Text = (Reg + 1 & " / " & TotalReg)
                ' CodOT must be set before LerRecurso, which reads the row by this code.
                CodOT = CStr(LVI.Tag)

                '---------------------------------------------------
                ' LER O RECURSO
                '---------------------------------------------------
                LerRecurso()
                LVI = Nothing
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim Continuar As Boolean = True

        ' The last index is TotalReg - 1. With 5 items, Reg 4 is the last one, and the button then
        ' only beeps.
        If (Not Reg = TotalReg - 1) Then
            If (Alterar = True) Then
                ' Same save prompt as in MoveFirst_Click: only No, or Yes followed by a successful
                ' save, lets the move happen.
                Select Case MsgBox(Funcoes.LoadString("F0091"), CType(35, MsgBoxStyle), Funcoes.LoadString("F0020"))
                    'Cancelar
                    Case MsgBoxResult.Cancel
                        Continuar = False
                        'Não
                    Case MsgBoxResult.No
                        Continuar = True
                        'Sim
                    Case MsgBoxResult.Yes
                        Continuar = False
                        If (Funcoes.VerificarAcesso(Utilizador, "CST009", True) = True) Then
                            If (GravarRecurso() = True) Then
                                Continuar = True
                            Else
                                Continuar = False
                            End If
                        End If
                End Select
            End If

            If (Continuar = True) Then
                '---------------------------------------------------
                ' DEFINE O INDEX DO RECURSO SELECIONADO
                '---------------------------------------------------
                Reg = TotalReg - 1

                '---------------------------------------------------
                ' DEFINE O TEXTO DO REGISTO QUE ESTÁ A SER VISUALIZADO
                '---------------------------------------------------
                Dim LVI As ListViewItem = RegContrato.LV1.Items(Reg)
                ' Same list sync as in MoveFirst_Click, so the parent's selection follows the last
                ' record.
                LVI.Selected = True
                LVI.Focused = True
                LVI.EnsureVisible()
                Registo.Text = (Reg + 1 & " / " & TotalReg)
                CodOT = CStr(LVI.Tag)

                '---------------------------------------------------
                ' LER O RECURSO
                '---------------------------------------------------
                LerRecurso()
                LVI = Nothing
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim Continuar As Boolean = True

        ' The guard keeps Reg + 1 from reaching TotalReg, which would index past the end of
        ' LV1.Items.
        If (Not Reg = TotalReg - 1) Then
            If (Alterar = True) Then
                ' Same save prompt as in MoveFirst_Click: Cancel, a denied access or a failed save
                ' keeps the current record.
                Select Case MsgBox(Funcoes.LoadString("F0091"), CType(35, MsgBoxStyle), Funcoes.LoadString("F0020"))
                    'Cancelar
                    Case MsgBoxResult.Cancel
                        Continuar = False
                        'Não
                    Case MsgBoxResult.No
                        Continuar = True
                        'Sim
                    Case MsgBoxResult.Yes
                        Continuar = False
                        If (Funcoes.VerificarAcesso(Utilizador, "CST009", True) = True) Then
                            If (GravarRecurso() = True) Then
                                Continuar = True
                            Else
                                Continuar = False
                            End If
                        End If
                End Select
            End If

            If (Continuar = True) Then
                '---------------------------------------------------
                ' DEFINE O INDEX DO RECURSO SELECIONADO
                '---------------------------------------------------
                Reg = Reg + 1

                '---------------------------------------------------
                ' DEFINE O TEXTO DO REGISTO QUE ESTÁ A SER VISUALIZADO
                '---------------------------------------------------
                Dim LVI As ListViewItem = RegContrato.LV1.Items(Reg)
                LVI.Selected = True
                LVI.Focused = True
                LVI.EnsureVisible()
                ' Moving from Reg 2 to 3 in a list of 5 items shows "4 / 5".
                Registo.Text = (Reg + 1 & " / " & TotalReg)
                CodOT = CStr(LVI.Tag)

                '---------------------------------------------------
                ' LER O RECURSO
                '---------------------------------------------------
                LerRecurso()
                LVI = Nothing
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim Continuar As Boolean = True

        ' The guard keeps Reg - 1 from going below zero.
        If (Not Reg = 0) Then
            If (Alterar = True) Then
                ' Same save prompt as in MoveFirst_Click: Cancel, a denied access or a failed save
                ' keeps the current record.
                Select Case MsgBox(Funcoes.LoadString("F0091"), CType(35, MsgBoxStyle), Funcoes.LoadString("F0020"))
                    'Cancelar
                    Case MsgBoxResult.Cancel
                        Continuar = False
                        'Não
                    Case MsgBoxResult.No
                        Continuar = True
                        'Sim
                    Case MsgBoxResult.Yes
                        Continuar = False
                        If (Funcoes.VerificarAcesso(Utilizador, "CST009", True) = True) Then
                            If (GravarRecurso() = True) Then
                                Continuar = True
                            Else
                                Continuar = False
                            End If
                        End If
                End Select
            End If

            If (Continuar = True) Then
                '---------------------------------------------------
                ' DEFINE O INDEX DO RECURSO SELECIONADO
                '---------------------------------------------------
                Reg = Reg - 1

                '---------------------------------------------------
                ' DEFINE O TEXTO DO REGISTO QUE ESTÁ A SER VISUALIZADO
                '---------------------------------------------------
                Dim LVI As ListViewItem = RegContrato.LV1.Items(Reg)
                LVI.Selected = True
                LVI.Focused = True
                LVI.EnsureVisible()
                ' Moving from Reg 1 to 0 in a list of 5 items shows "1 / 5".
                Registo.Text = (Reg + 1 & " / " & TotalReg)
                CodOT = CStr(LVI.Tag)

                '---------------------------------------------------
                ' LER O RECURSO
                '---------------------------------------------------
                LerRecurso()
                LVI = Nothing
            End If
        Else
            Beep()
        End If
    End Sub

    '-------------------------------------------------------------------------------
    ' COMANDOS DOS CAMPOS
    '-------------------------------------------------------------------------------
    Private Sub NroHoras_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NroHoras.GotFocus, NroDias.GotFocus, NroEventos.GotFocus
        ' Selecting the whole text on focus means that typing replaces the value instead of
        ' appending to it.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub NroHoras_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NroHoras.KeyPress, NroDias.KeyPress, NroEventos.KeyPress
        ' Every typed character is replaced by what ValidarNumero returns, so the choice of which
        ' keys get through is made there.
        e.KeyChar = Funcoes.ValidarNumero(e.KeyChar)
    End Sub

    Private Sub NroHoras_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles NroHoras.LostFocus, NroDias.LostFocus, NroEventos.LostFocus
        Dim tb As TextBox = CType(sender, TextBox)

        ' Only numeric text is reformatted through ToDecimal. Anything else is left as typed, for
        ' ValidarDados to reject on save.
        If (IsNumeric(tb.Text) = True) Then
            tb.Text = CDbl(tb.Text).ToDecimal
        End If
    End Sub

    Private Sub NroHoras_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NroHoras.TextChanged, NroDias.TextChanged, NroEventos.TextChanged
        ' Any change sets the flag, including the changes LerRecurso makes when it fills the
        ' boxes. LerRecurso clears the flag again at its end.
        Alterar = True
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' The access check runs before GravarRecurso, so a refused user sees no validation
        ' messages. The dialog stays open when either the check or the save fails.
        If (Funcoes.VerificarAcesso(Utilizador, "CST009", True) = True) Then
            If (GravarRecurso() = True) Then
                Me.DialogResult = DialogResult.OK
            End If
        End If
    End Sub

    '-------------------------------------------------------------------------------
    ' ABRIR O O RECURSO SELECIONADO
    '-------------------------------------------------------------------------------
    Public Sub AbrirRecurso()
        ' The parent form's list supplies both the position and the count. SelectedItems.Item(0)
        ' needs at least one selected item, and with several selected only the first is used.
        Dim LV1 As ListView = RegContrato.LV1

        '--------------------------------------------------------------------
        ' CONTA O NÚMERO DE REGISTOS DA LISTA E DEFINE O TEXTO DO REGISTO
        '--------------------------------------------------------------------
        Reg = LV1.SelectedItems.Item(0).Index
        TotalReg = LV1.Items.Count
        ' A selected index of 2 in a list of 7 shows "3 / 7".
        Registo.Text = (Reg + 1 & " / " & TotalReg)
        CodOT = CStr(LV1.SelectedItems.Item(0).Tag)

        '--------------------------------------------------------------------
        ' LER O RECURSO
        '--------------------------------------------------------------------
        LerRecurso()
        LV1 = Nothing
    End Sub

    '-------------------------------------------------------------------------------
    ' GRAVAR OS DADOS DO RECURSO
    '-------------------------------------------------------------------------------
    Public Function GravarRecurso()
        ' Campos(2) declares three elements, indexes 0 to 2, one for each column being updated.
        Dim Campos(2) As ObsaRen.Functions.Param

        ' Nothing is written unless all three boxes pass ValidarDados; the function then falls
        ' through to return False.
        If (ValidarDados() = True) Then
            Campos(0).Campo = "NroHorCon"
            Campos(0).Tipo = DbType.Double
            ' The text box string is passed as the value, tagged DbType.Double. IsNumeric in
            ' ValidarDados has already accepted it.
            Campos(0).Valor = NroHoras.Text

            Campos(1).Campo = "NroDiaCon"
            Campos(1).Tipo = DbType.Double
            Campos(1).Valor = NroDias.Text

            Campos(2).Campo = "NroEvtCon"
            Campos(2).Tipo = DbType.Double
            Campos(2).Valor = NroEventos.Text

            '--------------------------------------------------------------------
            ' FAZ O UPDATE
            '--------------------------------------------------------------------
            If (Funcoes.BDActualizar("Calibra", Campos, "CodOrdClb = '" & Funcoes.FixString(CodOT) & "'") = True) Then
                ' RegAlteradoOT is set on the parent form only after the update reports success.
                ' Alterar is not cleared here; the LerRecurso call that follows on navigation
                ' resets it.
                RegContrato.RegAlteradoOT = True
                Return (True)
            End If
        End If
        ' Reached on a validation failure or when BDActualizar returns anything but True. Alterar
        ' is left unchanged, so the edits still count as unsaved.
        Return (False)
    End Function

    '-------------------------------------------------------------------------------
    ' LER OS DADOS DO RECURSO
    '-------------------------------------------------------------------------------
    Public Sub LerRecurso()
        Dim Linha As DataRow
        Dim SQLQuery As String = String.Empty

        '----------------------------------------------------------------------------------------------
        ' EFECTUA UM SELECT PARA LER OS REGISTOS
        '----------------------------------------------------------------------------------------------
        SQLQuery = "SELECT DscOrdClb, NroHorCon, NroDiaCon, NroEvtCon " _
                & "FROM Calibra " _
                & "WHERE CodOrdClb = '" & Funcoes.FixString(CodOT) & "'"

        ' One order is read by CodOT, and the Using block disposes the DataSet even when an error
        ' is caught inside.
        Using Tabela As DataSet = Funcoes.BDSelect(SQLQuery)
            ' When there is no table or no matching row, the boxes keep what they showed before,
            ' yet Alterar is still cleared below.
            If ((Tabela.Tables.Count <> 0) AndAlso (Tabela.Tables(0).Rows.Count <> 0)) Then
                Try
                    ' Only the first row is used if several rows share the code.
                    Linha = Tabela.Tables(0).Rows(0)
                    '--------------------------------------------------------------------
                    ' DESCRIÇÃO DA OT
                    '--------------------------------------------------------------------
                    If (Not Linha.IsNull("DscOrdClb") AndAlso Linha("DscOrdClb") <> "") Then
                        ' A code "X1" with description "Desc" shows "X1 - Desc"; a null or empty
                        ' description shows only "X1".
                        OT.Text = (CodOT & " - " & Linha("DscOrdClb"))
                    Else
                        OT.Text = CodOT
                    End If

                    '--------------------------------------------------------------------
                    ' LER OS RESTANTES CAMPOS
                    '--------------------------------------------------------------------
                    'N.º Horas
                    NroHoras.Text = If(Not Linha.IsNull("NroHorCon"), CDbl(Linha.Item("NroHorCon")).ToDecimal, CDbl(0).ToDecimal)
                    'N.º Dias
                    NroDias.Text = If(Not Linha.IsNull("NroDiaCon"), CDbl(Linha.Item("NroDiaCon")).ToDecimal, CDbl(0).ToDecimal)
                    'N.º Eventos
                    NroEventos.Text = If(Not Linha.IsNull("NroEvtCon"), CDbl(Linha.Item("NroEvtCon")).ToDecimal, CDbl(0).ToDecimal)
                    '------------------------------------------------------------------------
                    Linha = Nothing
                Catch ex As Exception
                    ' Any lookup or conversion error while the fields are filled is shown in the
                    ' ObsaRen.Erro dialog with the exception message. Fields set before the error
                    ' keep their new values.
                    Dim ErroTry As New ObsaRen.Erro With {.Produto = Produto}
                    ErroTry.CodErro.Text = ex.Message
                    ErroTry.ShowDialog()
                End Try
            End If
            Tabela.Clear()
        End Using

        ' This is cleared last because filling the three boxes fires TextChanged, which would
        ' otherwise mark a freshly loaded record as changed.
        Alterar = False
    End Sub

    '-------------------------------------------------------------------------------
    ' VALIDAR OS DADOS INTRODUZIDOS
    '-------------------------------------------------------------------------------
    Public Function ValidarDados() As Boolean
        ' Fields are checked in screen order: hours, then days, then events. The first failure
        ' shows a message, moves focus to that box and returns False. An empty or whitespace entry
        ' uses style 64 (Information), and non-numeric text uses 48 (Exclamation).
        If String.IsNullOrWhiteSpace(NroHoras.Text) Then
            MsgBox(Funcoes.LoadString("F1657"), CType(64, MsgBoxStyle), Funcoes.LoadString("F0020"))
            NroHoras.Focus()
            Return (False)
        ElseIf (Not IsNumeric(NroHoras.Text)) Then
            MsgBox(Funcoes.LoadString("F1658"), CType(48, MsgBoxStyle), Funcoes.LoadString("F0020"))
            NroHoras.Focus()
            Return (False)

        ElseIf String.IsNullOrWhiteSpace(NroDias.Text) Then
            MsgBox(Funcoes.LoadString("F4379"), CType(64, MsgBoxStyle), Funcoes.LoadString("F0020"))
            NroDias.Focus()
            Return (False)
        ElseIf (Not IsNumeric(NroDias.Text)) Then
            MsgBox(Funcoes.LoadString("F4380"), CType(48, MsgBoxStyle), Funcoes.LoadString("F0020"))
            NroDias.Focus()
            Return (False)

        ElseIf String.IsNullOrWhiteSpace(NroEventos.Text) Then
            MsgBox(Funcoes.LoadString("F4381"), CType(64, MsgBoxStyle), Funcoes.LoadString("F0020"))
            NroEventos.Focus()
            Return (False)
        ElseIf (Not IsNumeric(NroEventos.Text)) Then
            MsgBox(Funcoes.LoadString("F4382"), CType(48, MsgBoxStyle), Funcoes.LoadString("F0020"))
            NroEventos.Focus()
            Return (False)

        Else
            ' Reached only when all three boxes hold text that IsNumeric accepts.
            Return (True)
        End If
    End Function


End Class
