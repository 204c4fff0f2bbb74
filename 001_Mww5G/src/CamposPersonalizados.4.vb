' Keeps the settings controls of a form in step with each other and hands saving to
' GravarCamposPersonalizados when OK is pressed. Paired check boxes follow one rule: ticking an
' Obg box ticks its Vis partner, and clearing a Vis box clears its Obg partner, so Obg never stays
' ticked while Vis is clear. Four editable lists each pair a list box with a text box: selecting
' an entry copies it into the box, typing overwrites the entry, arrow keys step through four
' entries, and a Repor button restores the default text. Side labels highlight on hover and open a
' tab on a left click.
Partial Public Class CamposPersonalizados
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Three-box group: making the state field mandatory also switches on the field itself and its
    ''' visibility. Setting Vis here raises its own CheckedChanged, which ticks
    ''' CBMWWWEBEstadoExecutar again; CheckedChanged fires only when the value actually changes, so
    ''' the cascade stops there.
    ''' </summary>
    Private Sub CBMWWWEBEstadoExecutarObg_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBEstadoExecutarObg.CheckedChanged
        If Me.CBMWWWEBEstadoExecutarObg.Checked Then
            Me.CBMWWWEBEstadoExecutar.Checked = True
            Me.CBMWWWEBEstadoExecutarVis.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' A visible field must also be switched on, and a hidden one cannot stay mandatory. Clearing
    ''' Obg here raises the Obg handler, which does nothing because it only acts when Obg becomes
    ''' ticked.
    ''' </summary>
    Private Sub CBMWWWEBEstadoExecutarVis_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBEstadoExecutarVis.CheckedChanged
        If Me.CBMWWWEBEstadoExecutarVis.Checked Then
            Me.CBMWWWEBEstadoExecutar.Checked = True
        Else
            Me.CBMWWWEBEstadoExecutarObg.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Same pairing as the state boxes but without a third box: mandatory implies visible. Example:
    ''' ticking Obg while Vis is clear ticks Vis; ticking Obg while Vis is already ticked changes
    ''' nothing.
    ''' </summary>
    Private Sub CBMWWWEBOTPedManObg_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBOTPedManObg.CheckedChanged
        If Me.CBMWWWEBOTPedManObg.Checked Then
            Me.CBMWWWEBOTPedManVis.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Counterpart of the Obg handler: hiding the field drops its mandatory flag, so the pair can
    ''' never end with Obg ticked and Vis clear.
    ''' </summary>
    Private Sub CBMWWWEBOTPedManVis_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBOTPedManVis.CheckedChanged
        If Not Me.CBMWWWEBOTPedManVis.Checked Then
            Me.CBMWWWEBOTPedManObg.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' The Obg/Vis pairs from here on repeat the same two rules for their own fields; a new pair
    ''' needs both handlers, or the Obg-implies-Vis rule can be broken from one side.
    ''' </summary>
    Private Sub CBMWWWEBPedManCausaObg_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBPedManCausaObg.CheckedChanged
        If Me.CBMWWWEBPedManCausaObg.Checked Then
            Me.CBMWWWEBPedManCausaVis.Checked = True
        End If
    End Sub
    Private Sub CBMWWWEBPedManCausaVis_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBPedManCausaVis.CheckedChanged
        If Not Me.CBMWWWEBPedManCausaVis.Checked Then
            Me.CBMWWWEBPedManCausaObg.Checked = False
        End If
    End Sub
    Private Sub CBMWWWEBPedManDescricaoObg_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBPedManDescricaoObg.CheckedChanged
        If Me.CBMWWWEBPedManDescricaoObg.Checked Then
            Me.CBMWWWEBPedManDescricaoVis.Checked = True
        End If
    End Sub
    Private Sub CBMWWWEBPedManDescricaoVis_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBPedManDescricaoVis.CheckedChanged
        If Not Me.CBMWWWEBPedManDescricaoVis.Checked Then
            Me.CBMWWWEBPedManDescricaoObg.Checked = False
        End If
    End Sub
    Private Sub CBMWWWEBPedManInterventorObg_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBPedManInterventorObg.CheckedChanged
        If Me.CBMWWWEBPedManInterventorObg.Checked Then
            Me.CBMWWWEBPedManInterventorVis.Checked = True
        End If
    End Sub
    Private Sub CBMWWWEBPedManInterventorVis_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBPedManInterventorVis.CheckedChanged
        If Not Me.CBMWWWEBPedManInterventorVis.Checked Then
            Me.CBMWWWEBPedManInterventorObg.Checked = False
        End If
    End Sub
    Private Sub CBMWWWEBPedManOrgaoObg_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBPedManOrgaoObg.CheckedChanged
        If Me.CBMWWWEBPedManOrgaoObg.Checked Then
            Me.CBMWWWEBPedManOrgaoVis.Checked = True
        End If
    End Sub
    Private Sub CBMWWWEBPedManOrgaoVis_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBPedManOrgaoVis.CheckedChanged
        If Not Me.CBMWWWEBPedManOrgaoVis.Checked Then
            Me.CBMWWWEBPedManOrgaoObg.Checked = False
        End If
    End Sub
    Private Sub CBMWWWEBPedManSintomaObg_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBPedManSintomaObg.CheckedChanged
        If Me.CBMWWWEBPedManSintomaObg.Checked Then
            Me.CBMWWWEBPedManSintomaVis.Checked = True
        End If
    End Sub
    Private Sub CBMWWWEBPedManSintomaVis_CheckedChanged(sender As Object, e As EventArgs) Handles CBMWWWEBPedManSintomaVis.CheckedChanged
        If Not Me.CBMWWWEBPedManSintomaVis.Checked Then
            Me.CBMWWWEBPedManSintomaObg.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Marks each mouse-wheel event on the two field selectors as handled, so the control's default
    ''' wheel handling is skipped. The cast relies on Windows Forms passing HandledMouseEventArgs
    ''' for this event.
    ''' </summary>
    Private Sub CBOTCampoObg_MouseWheel(sender As Object, e As MouseEventArgs) Handles CBOTCampoObg.MouseWheel, CBPedManCampoObg.MouseWheel
        CType(e, HandledMouseEventArgs).Handled = True
    End Sub
    ''' <summary>
    ''' Shared by the eight code boxes: entering any of them selects its whole content so typing
    ''' replaces it. The sender cast assumes only TextBox controls are wired to this handler.
    ''' </summary>
    Private Sub CodEnc1_GotFocus(sender As Object, e As EventArgs) Handles CodEnc1.GotFocus, CodEnc2.GotFocus, CodObj1.GotFocus, CodObj2.GotFocus, CodOT1.GotFocus, CodOT2.GotFocus, CodPedMan01.GotFocus, CodPedMan02.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub
    ''' <summary>
    ''' Copies the chosen entry into its edit box. The Nothing check covers moments when the list
    ''' has no selection, such as while an entry is being removed and reinserted by the Repor and
    ''' TextChanged handlers; calling ToString on Nothing would throw.
    ''' </summary>
    Private Sub LBCalibracaoObj_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBCalibracaoObj.SelectedIndexChanged
        If Me.LBCalibracaoObj.SelectedItem IsNot Nothing Then Me.TBCalibracaoObj.Text = Me.LBCalibracaoObj.SelectedItem.ToString()
    End Sub
    Private Sub LBCriticidadeObj_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBCriticidadeObj.SelectedIndexChanged
        If Me.LBCriticidadeObj.SelectedItem IsNot Nothing Then Me.TBCriticidadeObj.Text = Me.LBCriticidadeObj.SelectedItem.ToString()
    End Sub
    Private Sub LBGrauUrgenciaOT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBGrauUrgenciaOT.SelectedIndexChanged
        If Me.LBGrauUrgenciaOT.SelectedItem IsNot Nothing Then Me.TBGrauUrgenciaOT.Text = Me.LBGrauUrgenciaOT.SelectedItem.ToString()
    End Sub
    Private Sub LBGrauUrgenciaPedMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBGrauUrgenciaPedMan.SelectedIndexChanged
        If Me.LBGrauUrgenciaPedMan.SelectedItem IsNot Nothing Then Me.TBGrauUrgenciaPedMan.Text = Me.LBGrauUrgenciaPedMan.SelectedItem.ToString()
    End Sub
    ''' <summary>
    ''' Left button only; the tab opens only when Principal.Produto equals "MWW", otherwise the
    ''' click is ignored.
    ''' </summary>
    Private Sub LBMWWEncomendas_MouseUp(sender As Object, e As MouseEventArgs) Handles LBMWWEncomendas.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Principal.Produto = "MWW" Then SeleccionarTabulador("MWWEncomendas")
        End If
    End Sub
    ''' <summary>
    ''' Hover highlight shared by the nine navigation labels; the MouseLeave handler below restores
    ''' the standard control colour, so both handlers must list the same labels or a label can stay
    ''' grey.
    ''' </summary>
    Private Sub LBMWWParque_MouseEnter(sender As Object, e As EventArgs) _
    Handles LBMWWEncomendas.MouseEnter, LBMWWPedMan.MouseEnter, LBMWWParque.MouseEnter, LBMWWReqCmp.MouseEnter, LBMWWTrabalhos.MouseEnter, LBMWWWEBMateriais.MouseEnter, LBMWWWEBPedMan.MouseEnter, LBMWWWEBRegHH.MouseEnter, LBMWWWEBTrabalhos.MouseEnter
        CType(sender, Label).BackColor = Color.Silver
    End Sub
    Private Sub LBMWWParque_MouseLeave(sender As Object, e As EventArgs) _
    Handles LBMWWEncomendas.MouseLeave, LBMWWPedMan.MouseLeave, LBMWWParque.MouseLeave, LBMWWReqCmp.MouseLeave, LBMWWTrabalhos.MouseLeave, LBMWWWEBMateriais.MouseLeave, LBMWWWEBPedMan.MouseLeave, LBMWWWEBRegHH.MouseLeave, LBMWWWEBTrabalhos.MouseLeave
        CType(sender, Label).BackColor = SystemColors.Control
    End Sub
    ''' <summary>
    ''' Unlike most navigation labels, this one and LBMWWTrabalhos open their tab without checking
    ''' Principal.Produto.
    ''' </summary>
    Private Sub LBMWWParque_MouseUp(sender As Object, e As MouseEventArgs) Handles LBMWWParque.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then SeleccionarTabulador("MWWParque")
    End Sub
    Private Sub LBMWWPedMan_MouseUp(sender As Object, e As MouseEventArgs) Handles LBMWWPedMan.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Principal.Produto = "MWW" Then SeleccionarTabulador("MWWPedMan")
        End If
    End Sub
    Private Sub LBMWWReqCmp_MouseUp(sender As Object, e As MouseEventArgs) Handles LBMWWReqCmp.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Principal.Produto = "MWW" Then SeleccionarTabulador("MWWReqCmp")
        End If
    End Sub
    Private Sub LBMWWTrabalhos_MouseUp(sender As Object, e As MouseEventArgs) Handles LBMWWTrabalhos.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then SeleccionarTabulador("MWWTrabalhos")
    End Sub
    Private Sub LBMWWWEBMateriais_MouseUp(sender As Object, e As MouseEventArgs) Handles LBMWWWEBMateriais.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Principal.Produto = "MWW" Then SeleccionarTabulador("MWWWEBMateriais")
        End If
    End Sub
    Private Sub LBMWWWEBPedMan_MouseUp(sender As Object, e As MouseEventArgs) Handles LBMWWWEBPedMan.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Principal.Produto = "MWW" Then SeleccionarTabulador("MWWWEBPedMan")
        End If
    End Sub
    Private Sub LBMWWWEBRegHH_MouseUp(sender As Object, e As MouseEventArgs) Handles LBMWWWEBRegHH.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Principal.Produto = "MWW" Then SeleccionarTabulador("MWWWEBRegHH")
        End If
    End Sub
    Private Sub LBMWWWEBTrabalhos_MouseUp(sender As Object, e As MouseEventArgs) Handles LBMWWWEBTrabalhos.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Principal.Produto = "MWW" Then SeleccionarTabulador("MWWWEBTrabalhos")
        End If
    End Sub
    ''' <summary>
    ''' OK stays disabled and the wait cursor shows while the save runs, so a second click cannot
    ''' start another save. Setting DialogResult to OK closes a modally shown form and reports
    ''' success to the caller; when GravarCamposPersonalizados returns False the form stays open
    ''' with OK enabled again so the user can retry.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Me.OK.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        If GravarCamposPersonalizados() Then Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Cursor = Cursors.Default
        Me.OK.Enabled = True
    End Sub
    ''' <summary>
    ''' Restores the selected entry of the four-entry list to its default text, one resource string
    ''' per position. The entry is removed, the default inserted at the same index and reselected,
    ''' which fires SelectedIndexChanged and copies the default into TBCalibracaoObj. Example: with
    ''' entry 2 selected, entry 2 becomes LoadString("F0614") and the text box shows it. With no
    ''' selection (-1) or an index above 3, the list is left unchanged.
    ''' </summary>
    Private Sub ReporCalibracaoObj_Click(sender As Object, e As EventArgs) Handles ReporCalibracaoObj.Click
        Dim Pos As Integer = Me.LBCalibracaoObj.SelectedIndex
        If Pos = 0 Then
            Me.LBCalibracaoObj.Items.Remove(Me.LBCalibracaoObj.SelectedItem)
            Me.LBCalibracaoObj.Items.Insert(Pos, Funcoes.LoadString("F0612"))
            Me.LBCalibracaoObj.SelectedIndex = Pos
        ElseIf Pos = 1 Then
            Me.LBCalibracaoObj.Items.Remove(Me.LBCalibracaoObj.SelectedItem)
            Me.LBCalibracaoObj.Items.Insert(Pos, Funcoes.LoadString("F0613"))
            Me.LBCalibracaoObj.SelectedIndex = Pos
        ElseIf Pos = 2 Then
            Me.LBCalibracaoObj.Items.Remove(Me.LBCalibracaoObj.SelectedItem)
            Me.LBCalibracaoObj.Items.Insert(Pos, Funcoes.LoadString("F0614"))
            Me.LBCalibracaoObj.SelectedIndex = Pos
        ElseIf Pos = 3 Then
            Me.LBCalibracaoObj.Items.Remove(Me.LBCalibracaoObj.SelectedItem)
            Me.LBCalibracaoObj.Items.Insert(Pos, Funcoes.LoadString("F0615"))
            Me.LBCalibracaoObj.SelectedIndex = Pos
        End If
        ' Focus is set after the text box already holds the restored text, so the GotFocus handler
        ' selects it and the user can overwrite it straight away.
        Me.TBCalibracaoObj.Focus()
    End Sub
    ''' <summary>
    ''' Same reset as for calibration, using the criticality defaults for positions 0 to 3.
    ''' </summary>
    Private Sub ReporCriticidadeObj_Click(sender As Object, e As EventArgs) Handles ReporCriticidadeObj.Click
        Dim Pos As Integer = Me.LBCriticidadeObj.SelectedIndex
        If Pos = 0 Then
            Me.LBCriticidadeObj.Items.Remove(Me.LBCriticidadeObj.SelectedItem)
            Me.LBCriticidadeObj.Items.Insert(Pos, Funcoes.LoadString("F2522"))
            Me.LBCriticidadeObj.SelectedIndex = Pos
        ElseIf Pos = 1 Then
            Me.LBCriticidadeObj.Items.Remove(Me.LBCriticidadeObj.SelectedItem)
            Me.LBCriticidadeObj.Items.Insert(Pos, Funcoes.LoadString("F2523"))
            Me.LBCriticidadeObj.SelectedIndex = Pos
        ElseIf Pos = 2 Then
            Me.LBCriticidadeObj.Items.Remove(Me.LBCriticidadeObj.SelectedItem)
            Me.LBCriticidadeObj.Items.Insert(Pos, Funcoes.LoadString("F1653"))
            Me.LBCriticidadeObj.SelectedIndex = Pos
        ElseIf Pos = 3 Then
            Me.LBCriticidadeObj.Items.Remove(Me.LBCriticidadeObj.SelectedItem)
            Me.LBCriticidadeObj.Items.Insert(Pos, Funcoes.LoadString("F2524"))
            Me.LBCriticidadeObj.SelectedIndex = Pos
        End If
        Me.TBCriticidadeObj.Focus()
    End Sub
    ''' <summary>
    ''' Same reset for the work-order urgency list; each position has its own resource key, and a
    ''' key may be shared with other lists.
    ''' </summary>
    Private Sub ReporGrauUrgenciaOT_Click(sender As Object, e As EventArgs) Handles ReporGrauUrgenciaOT.Click
        Dim Pos As Integer = Me.LBGrauUrgenciaOT.SelectedIndex
        If Pos = 0 Then
            Me.LBGrauUrgenciaOT.Items.Remove(Me.LBGrauUrgenciaOT.SelectedItem)
            Me.LBGrauUrgenciaOT.Items.Insert(Pos, Funcoes.LoadString("F2523"))
            Me.LBGrauUrgenciaOT.SelectedIndex = Pos
        ElseIf Pos = 1 Then
            Me.LBGrauUrgenciaOT.Items.Remove(Me.LBGrauUrgenciaOT.SelectedItem)
            Me.LBGrauUrgenciaOT.Items.Insert(Pos, Funcoes.LoadString("F3085"))
            Me.LBGrauUrgenciaOT.SelectedIndex = Pos
        ElseIf Pos = 2 Then
            Me.LBGrauUrgenciaOT.Items.Remove(Me.LBGrauUrgenciaOT.SelectedItem)
            Me.LBGrauUrgenciaOT.Items.Insert(Pos, Funcoes.LoadString("F3086"))
            Me.LBGrauUrgenciaOT.SelectedIndex = Pos
        ElseIf Pos = 3 Then
            Me.LBGrauUrgenciaOT.Items.Remove(Me.LBGrauUrgenciaOT.SelectedItem)
            Me.LBGrauUrgenciaOT.Items.Insert(Pos, Funcoes.LoadString("F1653"))
            Me.LBGrauUrgenciaOT.SelectedIndex = Pos
        End If
        Me.TBGrauUrgenciaOT.Focus()
    End Sub
    ''' <summary>
    ''' Same reset for the maintenance-request urgency list, positions 0 to 3.
    ''' </summary>
    Private Sub ReporGrauUrgenciaPedMan_Click(sender As Object, e As EventArgs) Handles ReporGrauUrgenciaPedMan.Click
        Dim Pos As Integer = Me.LBGrauUrgenciaPedMan.SelectedIndex
        If Pos = 0 Then
            Me.LBGrauUrgenciaPedMan.Items.Remove(Me.LBGrauUrgenciaPedMan.SelectedItem)
            Me.LBGrauUrgenciaPedMan.Items.Insert(Pos, Funcoes.LoadString("F1651"))
            Me.LBGrauUrgenciaPedMan.SelectedIndex = Pos
        ElseIf Pos = 1 Then
            Me.LBGrauUrgenciaPedMan.Items.Remove(Me.LBGrauUrgenciaPedMan.SelectedItem)
            Me.LBGrauUrgenciaPedMan.Items.Insert(Pos, Funcoes.LoadString("F1652"))
            Me.LBGrauUrgenciaPedMan.SelectedIndex = Pos
        ElseIf Pos = 2 Then
            Me.LBGrauUrgenciaPedMan.Items.Remove(Me.LBGrauUrgenciaPedMan.SelectedItem)
            Me.LBGrauUrgenciaPedMan.Items.Insert(Pos, Funcoes.LoadString("F1653"))
            Me.LBGrauUrgenciaPedMan.SelectedIndex = Pos
        ElseIf Pos = 3 Then
            Me.LBGrauUrgenciaPedMan.Items.Remove(Me.LBGrauUrgenciaPedMan.SelectedItem)
            Me.LBGrauUrgenciaPedMan.Items.Insert(Pos, Funcoes.LoadString("F1667"))
            Me.LBGrauUrgenciaPedMan.SelectedIndex = Pos
        End If
        Me.TBGrauUrgenciaPedMan.Focus()
    End Sub
    ''' <summary>
    ''' Selecting all on focus lets a new value replace the entry outright, including after a Repor
    ''' button moves focus here.
    ''' </summary>
    Private Sub TBCalibracaoObj_GotFocus(sender As Object, e As EventArgs) Handles TBCalibracaoObj.GotFocus
        Me.TBCalibracaoObj.SelectAll()
    End Sub
    ''' <summary>
    ''' Up and Down move the list selection while the user stays in the text box, bounded to indexes
    ''' 0 to 3. Example: at index 3, Down is left unhandled, so the key reaches the text box and the
    ''' list does not change.
    ''' </summary>
    Private Sub TBCalibracaoObj_KeyDown(sender As Object, e As KeyEventArgs) Handles TBCalibracaoObj.KeyDown
        If e.KeyCode = Keys.Up Then
            If Me.LBCalibracaoObj.SelectedItem IsNot Nothing AndAlso Me.LBCalibracaoObj.SelectedIndex <> 0 Then
                Me.LBCalibracaoObj.SelectedIndex -= 1
                ' Lets pending messages run so the list change and the text copied in by
                ' LBCalibracaoObj_SelectedIndexChanged are processed before the text is selected.
                Application.DoEvents()
                Me.TBCalibracaoObj.SelectionStart = 0
                Me.TBCalibracaoObj.SelectAll()
                ' Marking the key handled keeps the text box from also moving its caret.
                e.Handled = True
            End If
        ElseIf e.KeyCode = Keys.Down Then
            ' Index 3 is the last of the four entries, so Down stops there.
            If Me.LBCalibracaoObj.SelectedItem IsNot Nothing AndAlso Me.LBCalibracaoObj.SelectedIndex <> 3 Then
                Me.LBCalibracaoObj.SelectedIndex += 1
                Application.DoEvents()
                Me.TBCalibracaoObj.SelectionStart = 0
                Me.TBCalibracaoObj.SelectAll()
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Live editing: while the box is focused, the selected entry is replaced by the box's text at
    ''' the same index and reselected. Example: entry 1 selected and the user types ABC, so entry 1
    ''' becomes ABC and stays selected. Text copied in by a list click arrives while focus is on the
    ''' list and is skipped; when the arrow keys change the selection from inside the box, the
    ''' copied text is written back to the same entry unchanged.
    ''' </summary>
    Private Sub TBCalibracaoObj_TextChanged(sender As Object, e As EventArgs) Handles TBCalibracaoObj.TextChanged
        Dim Pos As Integer = Me.LBCalibracaoObj.SelectedIndex
        ' Pos of -1 means no entry is selected, so there is nothing to overwrite.
        If Pos <> -1 And Me.TBCalibracaoObj.Focused Then
            Me.LBCalibracaoObj.Items.RemoveAt(Pos)
            Me.LBCalibracaoObj.Items.Insert(Pos, Me.TBCalibracaoObj.Text)
            ' Removing the item clears the selection, so it is restored at the same index to keep
            ' editing on that entry.
            Me.LBCalibracaoObj.SelectedIndex = Pos
        End If
    End Sub
    Private Sub TBCriticidadeObj_GotFocus(sender As Object, e As EventArgs) Handles TBCriticidadeObj.GotFocus
        Me.TBCriticidadeObj.SelectAll()
    End Sub
    ''' <summary>
    ''' Same arrow-key stepping as the calibration box, bounded to the four criticality entries.
    ''' </summary>
    Private Sub TBCriticidadeObj_KeyDown(sender As Object, e As KeyEventArgs) Handles TBCriticidadeObj.KeyDown
        If e.KeyCode = Keys.Up Then
            If Me.LBCriticidadeObj.SelectedItem IsNot Nothing AndAlso Me.LBCriticidadeObj.SelectedIndex <> 0 Then
                Me.LBCriticidadeObj.SelectedIndex -= 1
                Application.DoEvents()
                Me.TBCriticidadeObj.SelectionStart = 0
                Me.TBCriticidadeObj.SelectAll()
                e.Handled = True
            End If
        ElseIf e.KeyCode = Keys.Down Then
            If Me.LBCriticidadeObj.SelectedItem IsNot Nothing AndAlso Me.LBCriticidadeObj.SelectedIndex <> 3 Then
                Me.LBCriticidadeObj.SelectedIndex += 1
                ' Lets the selection change and the copied text settle before the whole text is
                ' selected.
                Application.DoEvents()
                Me.TBCriticidadeObj.SelectionStart = 0
                Me.TBCriticidadeObj.SelectAll()
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same live editing as the calibration box: only while focused and with an entry selected is
    ''' the entry replaced and reselected.
    ''' </summary>
    Private Sub TBCriticidadeObj_TextChanged(sender As Object, e As EventArgs) Handles TBCriticidadeObj.TextChanged
        Dim Pos As Integer = Me.LBCriticidadeObj.SelectedIndex
        If Pos <> -1 And Me.TBCriticidadeObj.Focused Then
            Me.LBCriticidadeObj.Items.RemoveAt(Pos)
            Me.LBCriticidadeObj.Items.Insert(Pos, Me.TBCriticidadeObj.Text)
            Me.LBCriticidadeObj.SelectedIndex = Pos
        End If
    End Sub
    Private Sub TBGrauUrgenciaOT_GotFocus(sender As Object, e As EventArgs) Handles TBGrauUrgenciaOT.GotFocus
        Me.TBGrauUrgenciaOT.SelectAll()
    End Sub
    ''' <summary>
    ''' Same arrow-key stepping for the work-order urgency list, indexes 0 to 3.
    ''' </summary>
    Private Sub TBGrauUrgenciaOT_KeyDown(sender As Object, e As KeyEventArgs) Handles TBGrauUrgenciaOT.KeyDown
        If e.KeyCode = Keys.Up Then
            If Me.LBGrauUrgenciaOT.SelectedItem IsNot Nothing AndAlso Me.LBGrauUrgenciaOT.SelectedIndex <> 0 Then
                Me.LBGrauUrgenciaOT.SelectedIndex -= 1
                Application.DoEvents()
                Me.TBGrauUrgenciaOT.SelectionStart = 0
                Me.TBGrauUrgenciaOT.SelectAll()
                e.Handled = True
            End If
        ElseIf e.KeyCode = Keys.Down Then
            If Me.LBGrauUrgenciaOT.SelectedItem IsNot Nothing AndAlso Me.LBGrauUrgenciaOT.SelectedIndex <> 3 Then
                Me.LBGrauUrgenciaOT.SelectedIndex += 1
                Application.DoEvents()
                Me.TBGrauUrgenciaOT.SelectionStart = 0
                Me.TBGrauUrgenciaOT.SelectAll()
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes typed text into the selected work-order urgency entry, keeping it selected at the
    ''' same index.
    ''' </summary>
    Private Sub TBGrauUrgenciaOT_TextChanged(sender As Object, e As EventArgs) Handles TBGrauUrgenciaOT.TextChanged
        Dim Pos As Integer = Me.LBGrauUrgenciaOT.SelectedIndex
        If Pos <> -1 And Me.TBGrauUrgenciaOT.Focused Then
            Me.LBGrauUrgenciaOT.Items.RemoveAt(Pos)
            Me.LBGrauUrgenciaOT.Items.Insert(Pos, Me.TBGrauUrgenciaOT.Text)
            Me.LBGrauUrgenciaOT.SelectedIndex = Pos
        End If
    End Sub
    Private Sub TBGrauUrgenciaPedMan_GotFocus(sender As Object, e As EventArgs) Handles TBGrauUrgenciaPedMan.GotFocus
        Me.TBGrauUrgenciaPedMan.SelectAll()
    End Sub
    ''' <summary>
    ''' Same arrow-key stepping for the maintenance-request urgency list, indexes 0 to 3.
    ''' </summary>
    Private Sub TBGrauUrgenciaPedMan_KeyDown(sender As Object, e As KeyEventArgs) Handles TBGrauUrgenciaPedMan.KeyDown
        If e.KeyCode = Keys.Up Then
            If Me.LBGrauUrgenciaPedMan.SelectedItem IsNot Nothing AndAlso Me.LBGrauUrgenciaPedMan.SelectedIndex <> 0 Then
                Me.LBGrauUrgenciaPedMan.SelectedIndex -= 1
                Application.DoEvents()
                Me.TBGrauUrgenciaPedMan.SelectionStart = 0
                Me.TBGrauUrgenciaPedMan.SelectAll()
                e.Handled = True
            End If
        ElseIf e.KeyCode = Keys.Down Then
            If Me.LBGrauUrgenciaPedMan.SelectedItem IsNot Nothing AndAlso Me.LBGrauUrgenciaPedMan.SelectedIndex <> 3 Then
                Me.LBGrauUrgenciaPedMan.SelectedIndex += 1
                Application.DoEvents()
                Me.TBGrauUrgenciaPedMan.SelectionStart = 0
                Me.TBGrauUrgenciaPedMan.SelectAll()
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes typed text into the selected maintenance-request urgency entry; without a selection
    ''' (-1) or without focus on the box, the list is untouched.
    ''' </summary>
    Private Sub TBGrauUrgenciaPedMan_TextChanged(sender As Object, e As EventArgs) Handles TBGrauUrgenciaPedMan.TextChanged
        Dim Pos As Integer = Me.LBGrauUrgenciaPedMan.SelectedIndex
        If Pos <> -1 And Me.TBGrauUrgenciaPedMan.Focused Then
            Me.LBGrauUrgenciaPedMan.Items.RemoveAt(Pos)
            Me.LBGrauUrgenciaPedMan.Items.Insert(Pos, Me.TBGrauUrgenciaPedMan.Text)
            Me.LBGrauUrgenciaPedMan.SelectedIndex = Pos
        End If
    End Sub
End Class
