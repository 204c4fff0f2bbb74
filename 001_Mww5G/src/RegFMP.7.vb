' Handles part of the RegFMP form's events: showing a preparation's text in the user's language,
' stepping through the plans listed in PlanosManutencao's list view, confirming with OK,
' reordering preparation rows and checking the next-plan code. The four navigation handlers share
' Reg (zero-based position in that list) and TotalReg. Each of them settles pending edits,
' signalled by Aplicar being enabled, before it changes CodFicha and calls LerFMP to reload the
' form. Saving, on navigation or on OK, goes through GravarFMP only after Funções.VerificarAcesso
' grants PAR002. Preparation rows keep their order as zero-padded numbers in their text, which
' PrepCima and PrepBaixo swap before the list view re-sorts.
Option Explicit On

Imports WindowsControl

Partial Public Class RegFMP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the text of the selected preparation row and decides whether it can be edited. The row
    ''' is matched to a TrfPrep entry through the item's Tag, so the Tag must hold the same value as
    ''' that entry's CodIntPrep.
    ''' </summary>
    Private Sub LVPreparacoes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPreparacoes.SelectedIndexChanged
        If LVPreparacoes.SelectedItems.Count <> 0 Then
            ' FirstOrDefault returns Nothing when no entry matches. In that case the text box
            ' keeps whatever it showed before, but ReadOnly below is still updated.
            Dim RegTrf = TrfPrep.FirstOrDefault(Function(X) X.CodIntPrep = LVPreparacoes.SelectedItems.Item(0).Tag)
            If RegTrf IsNot Nothing Then
                ' Each Idioma value reads its own translated text and falls back to the PT text
                ' when that one is empty. TXTPT and any value above 20 use PT directly.
                ' Character 31 is stripped from whichever text is shown.
                If Idioma = IdiomasExtraPT.TXTEN Then
                    If RegTrf.TxtPlnManEN <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManEN.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTES Then
                    If RegTrf.TxtPlnManES <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManES.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTPT Then
                    TrfPreparacoes.Text = RegTrf.TxtPlnManPT.Replace(ChrW(31), "")
                ElseIf Idioma = IdiomasExtraPT.TXTRO Then
                    If RegTrf.TxtPlnManRO <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManRO.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTFR Then
                    If RegTrf.TxtPlnManFR <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManFR.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTBR Then
                    If RegTrf.TxtPlnManBR <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManBR.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTRU Then
                    If RegTrf.TxtPlnManRU <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManRU.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTVN Then
                    If RegTrf.TxtPlnManVN <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManVN.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTIT Then
                    If RegTrf.TxtPlnManIT <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManIT.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
                    If RegTrf.TxtPlnManCZ <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManCZ.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTPL Then
                    If RegTrf.TxtPlnManPL <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManPL.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTNO Then
                    If RegTrf.TxtPlnManNO <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManNO.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTTH Then
                    If RegTrf.TxtPlnManTH <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManTH.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTDE Then
                    If RegTrf.TxtPlnManDE <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManDE.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTCN Then
                    If RegTrf.TxtPlnManCN <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManCN.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTSA Then
                    If RegTrf.TxtPlnManSA <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManSA.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTNL Then
                    If RegTrf.TxtPlnManNL <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManNL.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTHU Then
                    If RegTrf.TxtPlnManHU <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManHU.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTHR Then
                    If RegTrf.TxtPlnManHR <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManHR.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTBA Then
                    If RegTrf.TxtPlnManBA <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManBA.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                ElseIf Idioma = IdiomasExtraPT.TXTSR Then
                    If RegTrf.TxtPlnManSR <> "" Then
                        TrfPreparacoes.Text = RegTrf.TxtPlnManSR.Replace(ChrW(31), "")
                    Else
                        TrfPreparacoes.Text = If(String.IsNullOrEmpty(RegTrf.TxtPlnManPT), "", RegTrf.TxtPlnManPT.Replace(ChrW(31), ""))
                    End If
                Else
                    TrfPreparacoes.Text = RegTrf.TxtPlnManPT.Replace(ChrW(31), "")
                End If
            End If

            ' A checked row makes its text read-only, and an unchecked row lets the user edit it.
            ' This runs whether or not a matching TrfPrep entry was found.
            TrfPreparacoes.ReadOnly = LVPreparacoes.SelectedItems.Item(0).Checked
        Else
            ' With no selection there is nothing to edit, so the box is emptied and locked.
            TrfPreparacoes.Text = ""
            TrfPreparacoes.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' Jumps to the first plan in the list. The same prompt, save and reload sequence appears in
    ''' MoveLast, MoveNext and MovePrevious, so a change to one of them usually belongs in all four.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveFirst.Click
        Dim Resultado As MsgBoxResult, Permite As Boolean = True

        ' Already on the first record, so the handler only beeps. No prompt appears and nothing is
        ' reloaded.
        If Reg = 0 Then
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled Then
            ' In MsgBoxStyle, OkCancel is 1 and AbortRetryIgnore is 2, so combining them gives 3,
            ' the YesNoCancel button set. That is why only Yes, No and Cancel are tested below.
            Resultado = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))

            If Resultado = MsgBoxResult.Cancel Then
                Permite = False
            End If

            ' No discards the pending edits. Aplicar is disabled so that the record about to be
            ' loaded does not start out marked as changed.
            If Resultado = MsgBoxResult.No Then
                Aplicar.Enabled = False
                Permite = True
            End If

            ' Yes first sets Permite to False. Navigation goes ahead only when the access check
            ' passes and GravarFMP reports success, so a refused or failed save leaves the user on
            ' the current record with the edits intact.
            If Resultado = MsgBoxResult.Yes Then
                Permite = False
                If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                    If GravarFMP() Then
                        Aplicar.Enabled = False
                        Permite = True
                    End If
                End If
            End If
        End If

        ' Cancel, or a Yes whose save did not complete, stops here before Reg is touched.
        If Not Permite Then Exit Sub

        Reg = 0
        With PlanosManutencao.ListView

            .Items.Item(Reg).Selected = True
            .Items.Item(Reg).Focused = True
            .Items.Item(Reg).EnsureVisible()

            ' The list item's Tag holds the plan code. It becomes CodFicha, which LerFMP then uses
            ' to load that plan into the form.
            CodFicha = CInt(.Items.Item(Reg).Tag)
            LerFMP()

        End With
        ' The counter is shown one-based. For example, Reg 0 with TotalReg 10 displays "1 / 10".
        Registo.Text = (Reg + 1) & " / " & TotalReg
    End Sub

    ''' <summary>
    ''' Jumps to the last plan. It uses the same pending-edit handling as MoveFirst.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveLast.Click
        Dim Resultado As MsgBoxResult, Permite As Boolean = True

        ' Already on the last record, whose index is TotalReg - 1, so the handler only beeps.
        If Reg = TotalReg - 1 Then
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled Then
            Resultado = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))

            If Resultado = MsgBoxResult.Cancel Then
                Permite = False
            End If

            If Resultado = MsgBoxResult.No Then
                Aplicar.Enabled = False
                Permite = True
            End If

            If Resultado = MsgBoxResult.Yes Then
                Permite = False
                If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                    If GravarFMP() Then
                        Aplicar.Enabled = False
                        Permite = True
                    End If
                End If
            End If
        End If

        If Not Permite Then Exit Sub

        ' With TotalReg 10, Reg becomes 9 and the counter reads "10 / 10".
        Reg = TotalReg - 1
        With PlanosManutencao.ListView

            .Items.Item(Reg).Selected = True
            .Items.Item(Reg).Focused = True
            .Items.Item(Reg).EnsureVisible()

            CodFicha = CInt(.Items.Item(Reg).Tag)
            LerFMP()

        End With
        Registo.Text = (Reg + 1) & " / " & TotalReg
    End Sub

    ''' <summary>
    ''' Advances one plan. The bound check above it keeps Reg + 1 within the list.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveNext.Click
        Dim Resultado As MsgBoxResult, Permite As Boolean = True

        ' On the last record there is no next item, so the handler beeps before it would prompt
        ' about unsaved edits.
        If Reg = TotalReg - 1 Then
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled Then
            Resultado = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))

            If Resultado = MsgBoxResult.Cancel Then
                Permite = False
            End If

            If Resultado = MsgBoxResult.No Then
                Aplicar.Enabled = False
                Permite = True
            End If

            If Resultado = MsgBoxResult.Yes Then
                Permite = False
                If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                    If GravarFMP() Then
                        Aplicar.Enabled = False
                        Permite = True
                    End If
                End If
            End If
        End If

        If Not Permite Then Exit Sub

        ' For example, Reg 3 becomes 4, item 4 is selected and loaded, and the counter reads "5 /
        ' 10" when TotalReg is 10.
        Reg += 1
        With PlanosManutencao.ListView

            .Items.Item(Reg).Selected = True
            .Items.Item(Reg).Focused = True
            .Items.Item(Reg).EnsureVisible()

            CodFicha = CInt(.Items.Item(Reg).Tag)
            LerFMP()

        End With
        Registo.Text = (Reg + 1) & " / " & TotalReg
    End Sub

    ''' <summary>
    ''' Steps back one plan. The Reg = 0 check keeps the index from going below zero.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MovePrevious.Click
        Dim Resultado As MsgBoxResult, Permite As Boolean = True

        If Reg = 0 Then
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled Then
            Resultado = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Funções.LoadString("F0020"))

            If Resultado = MsgBoxResult.Cancel Then
                Permite = False
            End If

            If Resultado = MsgBoxResult.No Then
                Aplicar.Enabled = False
                Permite = True
            End If

            If Resultado = MsgBoxResult.Yes Then
                Permite = False
                If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                    If GravarFMP() Then
                        Aplicar.Enabled = False
                        Permite = True
                    End If
                End If
            End If
        End If

        If Not Permite Then Exit Sub

        ' For example, Reg 4 becomes 3, so the counter reads "4 / TotalReg".
        Reg -= 1
        With PlanosManutencao.ListView

            .Items.Item(Reg).Selected = True
            .Items.Item(Reg).Focused = True
            .Items.Item(Reg).EnsureVisible()

            CodFicha = CInt(.Items.Item(Reg).Tag)
            LerFMP()

        End With
        Registo.Text = (Reg + 1) & " / " & TotalReg
    End Sub

    ''' <summary>
    ''' Opens the object selection and then returns focus to the code box, so the chosen value can
    ''' be seen and edited there.
    ''' </summary>
    Private Sub Objecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        CodObjecto.Focus()
    End Sub

    ''' <summary>
    ''' OK works in two ways. While one of the detail lists has focus, it opens the selected row for
    ''' editing and leaves the form open. Otherwise it saves according to the form's mode, which is
    ''' held in Tag.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' Each list is checked in turn. The first focused one decides the action, and the handler
        ' exits even when that list has no selection, so OK never closes the form from inside a
        ' list.
        If LVPreparacoes.Focused Then
            If LVPreparacoes.SelectedItems.Count <> 0 Then
                AbrirRegPrep()
            End If
            Exit Sub
        End If

        If LVMaoObra.Focused Then
            If LVMaoObra.SelectedItems.Count <> 0 Then
                AbrirRegMaoObra()
            End If
            Exit Sub
        End If

        If LVArtigos.Focused Then
            If LVArtigos.SelectedItems.Count <> 0 Then
                AbrirRegArtigo()
            End If
            Exit Sub
        End If

        If LVOutros.Focused Then
            If LVOutros.SelectedItems.Count <> 0 Then
                AbrirRegOutro()
            End If
            Exit Sub
        End If

        If LVFerramentas.Focused Then
            If LVFerramentas.SelectedItems.Count <> 0 Then
                AbrirRegFerramenta()
            End If
            Exit Sub
        End If

        If LVDocumentos.Focused Then
            If LVDocumentos.SelectedItems.Count <> 0 Then
                AbrirRegDocumento()
            End If
            Exit Sub
        End If


        ' Moving focus to OK raises LostFocus on the control being edited. Handlers such as
        ' ProximaFMP_LostFocus therefore run and correct their values before anything is saved.
        OK.Focus()

        ' When an existing plan is opened, a save is needed only if Aplicar shows pending changes.
        ' With no changes, the dialog closes as OK without writing anything.
        If Me.Tag = "AbrirFMP" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                If Aplicar.Enabled Then
                    OK.Enabled = False
                    Cursor = Cursors.WaitCursor
                    If GravarFMP() Then
                        Cursor = Cursors.Default
                        OK.Enabled = True
                        ' Setting the form's DialogResult closes the dialog when it is shown
                        ' modally. The caller sees OK only after a successful save or when there
                        ' was nothing to save.
                        DialogResult = DialogResult.OK
                    End If
                Else
                    Cursor = Cursors.Default
                    OK.Enabled = True
                    DialogResult = DialogResult.OK
                End If
            End If
        End If

        ' When a new plan is being added, it is always saved, whatever the state of Aplicar.
        If Me.Tag = "IncluirFMP" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                OK.Enabled = False
                Cursor = Cursors.WaitCursor
                If GravarFMP() Then
                    Cursor = Cursors.Default
                    OK.Enabled = True
                    DialogResult = DialogResult.OK
                End If
            End If
        End If

        ' When a plan is being repeated, it is also always saved, just like a new one.
        If Me.Tag = "RepetirFMP" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
                OK.Enabled = False
                Cursor = Cursors.WaitCursor
                If GravarFMP() Then
                    Cursor = Cursors.Default
                    OK.Enabled = True
                    DialogResult = DialogResult.OK
                End If
            End If
        End If

        ' These lines run in every path, including a denied access check or a failed GravarFMP, so
        ' the cursor and the OK button are never left disabled.
        Cursor = Cursors.Default
        OK.Enabled = True
    End Sub

    ''' <summary>
    ''' Moves the selected preparation row down one place by swapping its number with the row below.
    ''' It is shared by the button and the context menu item.
    ''' </summary>
    Private Sub PrepBaixo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrepBaixo.Click, PrepBaixoMenuItem.Click
        With LVPreparacoes
            ' The row number is read from the item's text, so a row whose text is not numeric
            ' cannot be moved. In that case the user gets the F2530 message.
            If .SelectedItems.Count <> 0 AndAlso IsNumeric(.SelectedItems.Item(0).Text) Then
                Dim NumLin = CInt(.SelectedItems.Item(0).Text)
                ' Rows are numbered from 1 up to Items.Count, so the row whose number equals the
                ' count is already at the bottom.
                If NumLin < .Items.Count Then
                    ' Finds the row that currently holds the next number. For example, if row
                    ' "002" is selected, this finds "003", which then takes "002" before the
                    ' selected row becomes "003".
                    Dim ItemBaixo = LVPreparacoes.Items.Cast(Of ListViewItem).FirstOrDefault(Function(Linha) CInt(Linha.Text) = NumLin + 1)
                    If ItemBaixo IsNot Nothing Then ItemBaixo.Text = NumLin.ToString("000")
                    ' The "000" format pads numbers to three digits, such as "007" and "010", so
                    ' that sorting the text gives the same order as sorting the numbers.
                    .SelectedItems.Item(0).Text = (NumLin + 1).ToString("000")
                    ' Sort reorders the rows by their new numbers. Aplicar is then enabled because
                    ' the order is now an unsaved change.
                    .Sort()
                    Aplicar.Enabled = True
                Else
                    Beep()
                End If
            Else
                MsgBox(Funções.LoadString("F2530"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            ' Focus is returned to the list after the click, so the moved row stays selected and
            ' can be moved again with the keyboard.
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Moves the selected preparation row up one place. This mirrors PrepBaixo_Click.
    ''' </summary>
    Private Sub PrepCima_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrepCima.Click, PrepCimaMenuItem.Click
        With LVPreparacoes
            If .SelectedItems.Count <> 0 AndAlso IsNumeric(.SelectedItems.Item(0).Text) Then
                Dim NumLin = CInt(.SelectedItems.Item(0).Text)
                ' Row 1 has no row above it, because NumLin - 1 would be 0. For example, "001"
                ' only beeps, while "004" swaps with "003".
                If NumLin - 1 > 0 Then
                    Dim ItemCima = LVPreparacoes.Items.Cast(Of ListViewItem).FirstOrDefault(Function(Linha) CInt(Linha.Text) = NumLin - 1)
                    If ItemCima IsNot Nothing Then ItemCima.Text = NumLin.ToString("000")
                    .SelectedItems.Item(0).Text = (NumLin - 1).ToString("000")
                    .Sort()
                    Aplicar.Enabled = True
                Else
                    Beep()
                End If
            Else
                MsgBox(Funções.LoadString("F2530"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Opens the selected preparation in view mode, shared by the button and the menu item.
    ''' </summary>
    Private Sub PrepVer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrepVer.Click, PrepVerMenuItem.Click
        VisualizarPreparacao()
    End Sub

    ''' <summary>
    ''' F4 in the next-plan box opens the same plan selection as the SelFMP button.
    ''' </summary>
    Private Sub ProximaFMP_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ProximaFMP.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarFMP()
    End Sub

    ''' <summary>
    ''' Checks the next-plan code when the user leaves the box. If the code is not valid for this
    ''' object, the box goes back to the current plan's code.
    ''' </summary>
    Private Sub ProximaFMP_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ProximaFMP.LostFocus
        Dim Existe As Boolean = False
        ' An empty code, or no object chosen yet, counts as invalid. The box is then reset to
        ' CodFMP.Text without querying the database.
        If (ProximaFMP.Text <> "") And (CodObjecto.Tag <> "") Then
            ' The plan must exist in Fichas and belong to the same object as this plan, whose code
            ' is held in CodObjecto.Tag. Both values pass through Funções.FixString before they
            ' are placed into the SQL text.
            Dim Sql As String = "SELECT CodFicha_ FROM Fichas WHERE CodFicha_ = '" & Funções.FixString(ProximaFMP.Text) & "' AND CodObjeto = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "'"
            Using Dados As DataSet = Funções.BDSelect(Sql)
                If (Dados.Tables.Count <> 0) AndAlso (Dados.Tables(0).Rows.Count <> 0) Then Existe = True
                Dados.Clear()
            End Using

        End If
        ' For example, typing a code that belongs to another object makes the box show this plan's
        ' own code again.
        If Not Existe Then ProximaFMP.Text = CodFMP.Text
    End Sub

    ''' <summary>
    ''' After the splitter is released, focus goes back to whichever control ObjPreparacoes names.
    ''' If it names neither control, the list gets focus.
    ''' </summary>
    Private Sub SCPreparacoes_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SCPreparacoes.MouseUp
        If ObjPreparacoes = LVPreparacoes.Name Then
            LVPreparacoes.Select()
            LVPreparacoes.Focus()
        ElseIf ObjPreparacoes = TrfPreparacoes.Name Then
            TrfPreparacoes.Select()
            TrfPreparacoes.Focus()
        Else
            LVPreparacoes.Select()
            LVPreparacoes.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Opens the plan selection and then puts focus in the next-plan box, where the selected code
    ''' appears.
    ''' </summary>
    Private Sub SelFMP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelFMP.Click
        SeleccionarFMP()
        ProximaFMP.Focus()
    End Sub

    ''' <summary>
    ''' A Tarefas text made up only of character 31 is cleared on focus, so the user starts typing
    ''' into an empty box.
    ''' </summary>
    Private Sub Tarefas_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Tarefas.GotFocus
        If Tarefas.Text = ChrW(31) Then Tarefas.Text = ""
    End Sub

End Class
