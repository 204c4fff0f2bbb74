' Event handlers of the equipment registration form: they show the text of a selected note, step
' through the records listed in the main window, save or insert the record on OK, swap the
' displayed code, and hook small field checks. Aplicar.Enabled acts as the unsaved-changes flag
' that every navigation handler reads before moving. Saving needs PostoActivo, the PAR001 entry of
' Acessos and a second entry (PAR019 for saving, PAR018 for inserting), all reloaded by
' CarregarAcessos. Navigation keeps Reg, a zero-based index, in step with either
' Principal.ListView or the siblings of the node selected in Principal.TVObj, then sets Objecto
' and calls LerObjecto to reload the form. The prefix of the form's Tag decides which action OK
' performs.
Imports ObsaRen.Nota
Partial Public Class RegEquipamento
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With nothing selected the note editor is emptied and locked; with a selection, the first
    ''' selected item's Tag is matched against CodIntNota of the entries in Notas.
    ''' </summary>
    Private Sub LVNotas_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVNotas.SelectedIndexChanged
        If LVNotas.SelectedItems.Count = 0 Then
            'Nota Ver
            DscNota.Text = ""
            DscNota.ReadOnly = True
        Else
            Dim xNota As ObsaRen.Nota = Notas.FirstOrDefault(Function(X) X.CodIntNota = LVNotas.SelectedItems(0).Tag)
            ' When no note matches the Tag, the editor keeps whatever text and read-only state it
            ' already had.
            If xNota IsNot Nothing Then
                DscNota.Text = xNota.TxtNota
                DscNota.ReadOnly = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Jumps to the first record. The other three navigation handlers follow the same guarded
    ''' pattern: boundary check, optional save prompt, then select and load the target record.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim xOk As Boolean = True
        ' Already on the first record (Reg = 0): nothing moves and only a beep is given.
        If Reg <> 0 Then
            If Aplicar.Enabled = True Then
                ' OkCancel (1) Or AbortRetryIgnore (2) gives 3, which is the YesNoCancel button
                ' set, so the answers are matched as Cancel, No and Yes below.
                Select Case MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funcoes.LoadString("F0020"))
                    ' Cancel keeps the user on the current record with the pending changes intact.
                    Case MsgBoxResult.Cancel
                        xOk = False
                    ' No drops the pending state by disabling Aplicar, so the move goes ahead
                    ' without saving.
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        xOk = True
                    ' Yes only moves on when the save succeeds; a refused access, an inactive
                    ' workstation or a failed GravarObjecto leaves xOk False and the user stays
                    ' put.
                    Case MsgBoxResult.Yes
                        xOk = False
                        'Verificar Acessos
                        CarregarAcessos()
                        'Posto de Trabalho tem Retorno e tem Acesso
                        If PostoActivo Then
                            ' Both PAR001 and PAR019 must be granted to save an existing record;
                            ' either refusal shows the F1114 message.
                            If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR019").ResAcesso Then
                                    If GravarObjecto() Then
                                        Aplicar.Enabled = False
                                        xOk = True
                                    Else
                                    End If
                                Else
                                    MsgBox(Funcoes.LoadString("F1114"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                                End If
                            Else
                                MsgBox(Funcoes.LoadString("F1114"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                            End If
                        Else
                            ' Without an active workstation no save happens; ActivarPosto is
                            ' called instead and the move is cancelled.
                            ActivarPosto()
                        End If
                End Select
            End If

            If xOk Then
                ' Reg must be set before the With blocks, because it indexes the list items or the
                ' sibling nodes.
                Reg = 0
                Me.Cursor = Cursors.WaitCursor
                ' Objects are shown either as a flat list or as a tree; any other mode value
                ' changes Reg and the counter without selecting or loading anything.
                If Principal.ModoVisualizacaoObjectos = "Lista" Then
                    ' Selecting and focusing the item keeps the main list in step with this form,
                    ' and EnsureVisible scrolls it into view.
                    With Principal.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        ' Objecto must hold the new code before LerObjecto reloads the form from
                        ' it; in list mode it comes from the item Text.
                        Objecto = .Text
                        LerObjecto()
                    End With
                ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                    With Principal.TVObj
                        ' In tree mode Reg indexes the children of the selected node's parent, so
                        ' navigation stays among siblings; Node follows the new selection and the
                        ' code comes from the node Tag.
                        Node = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        Objecto = .SelectedNode.Tag
                        LerObjecto()
                    End With
                End If
                ' The counter is one-based: with Reg = 0 and TotalReg = 12 it reads "1 / 12".
                Registo.Text = Reg + 1 & " / " & TotalReg
                Me.Cursor = Cursors.Default
            End If
        Else
            Beep()
        End If

    End Sub
    ''' <summary>
    ''' Jumps to the last record, index TotalReg - 1; the prompt and save logic match
    ''' MoveFirst_Click.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim ok As Boolean = True
        ' With TotalReg = 12 the last index is 11; being there already just beeps.
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funcoes.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        ok = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        ok = True
                    Case MsgBoxResult.Yes
                        ok = False
                        'Verificar Acessos
                        CarregarAcessos()
                        'Posto de Trabalho tem Retorno e tem Acesso
                        If PostoActivo Then
                            If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR019").ResAcesso Then
                                    ' A save that returns False leaves ok False, so the form stays
                                    ' on the current record.
                                    If GravarObjecto() Then
                                        Aplicar.Enabled = False
                                        ok = True
                                    Else
                                    End If
                                Else
                                    MsgBox(Funcoes.LoadString("F1114"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                                End If
                            Else
                                MsgBox(Funcoes.LoadString("F1114"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                            End If
                        Else
                            ActivarPosto()
                        End If
                End Select
            End If

            If ok Then
                ' Example: TotalReg = 12 sets Reg to 11 and the counter to "12 / 12".
                Reg = TotalReg - 1
                Me.Cursor = Cursors.WaitCursor
                If Principal.ModoVisualizacaoObjectos = "Lista" Then
                    With Principal.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        Objecto = .Text
                        LerObjecto()
                    End With
                ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                    With Principal.TVObj
                        Node = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        Objecto = .SelectedNode.Tag
                        LerObjecto()
                    End With
                End If
                Registo.Text = Reg + 1 & " / " & TotalReg
                Me.Cursor = Cursors.Default
            End If
        Else
            Beep()
        End If

    End Sub
    ''' <summary>
    ''' Steps one record forward; the upper boundary check is the same as in MoveLast_Click.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim xOk As Boolean = True
        ' Only steps while Reg is below TotalReg - 1, so Reg + 1 stays a valid index of the list
        ' or of the sibling nodes.
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funcoes.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        xOk = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        xOk = True
                    Case MsgBoxResult.Yes
                        xOk = False
                        'Verificar Acessos
                        CarregarAcessos()
                        'Posto de Trabalho tem Retorno e tem Acesso
                        If PostoActivo Then
                            If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR019").ResAcesso Then
                                    If GravarObjecto() Then
                                        Aplicar.Enabled = False
                                        xOk = True
                                    Else
                                    End If
                                Else
                                    MsgBox(Funcoes.LoadString("F1114"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                                End If
                            Else
                                MsgBox(Funcoes.LoadString("F1114"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                            End If
                        Else
                            ActivarPosto()
                        End If
                End Select
            End If

            If xOk Then
                ' Example: from Reg = 4 the next record is index 5, shown as "6 / 12" when
                ' TotalReg is 12.
                Reg += 1
                Me.Cursor = Cursors.WaitCursor
                If Principal.ModoVisualizacaoObjectos = "Lista" Then
                    With Principal.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        Objecto = .Text
                        LerObjecto()
                    End With
                ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                    With Principal.TVObj
                        Node = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        Objecto = .SelectedNode.Tag
                        LerObjecto()
                    End With
                End If
                Registo.Text = Reg + 1 & " / " & TotalReg
                Me.Cursor = Cursors.Default
            End If
        Else
            Beep()
        End If

    End Sub
    ''' <summary>
    ''' Steps one record back; the prompt and save logic match the other navigation handlers.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim ok As Boolean = True
        If Reg <> 0 Then
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Funcoes.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        ' Visual Basic names are case-insensitive, so Ok here is the same local as
                        ' ok declared above.
                        Ok = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Ok = True
                    Case MsgBoxResult.Yes
                        Ok = False
                        'Verificar Acessos
                        CarregarAcessos()
                        'Posto de Trabalho tem Retorno e tem Acesso
                        If PostoActivo Then
                            If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR019").ResAcesso Then
                                    If GravarObjecto() Then
                                        Aplicar.Enabled = False
                                        Ok = True
                                    Else
                                    End If
                                Else
                                    MsgBox(Funcoes.LoadString("F1114"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                                End If
                            Else
                                MsgBox(Funcoes.LoadString("F1114"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                            End If
                        Else
                            ActivarPosto()
                        End If
                End Select
            End If

            If Ok Then
                Reg -= 1
                ' Keeps the index from going below zero before it picks an item or sibling node.
                If Reg < 0 Then Reg = 0
                Me.Cursor = Cursors.WaitCursor

                If Principal.ModoVisualizacaoObjectos = "Lista" Then
                    With Principal.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        Objecto = .Text
                        LerObjecto()
                    End With
                ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                    With Principal.TVObj
                        Node = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        Objecto = .SelectedNode.Tag
                        LerObjecto()
                    End With
                End If
                Registo.Text = Reg + 1 & " / " & TotalReg
                Me.Cursor = Cursors.Default
            End If
        Else
            Beep()
        End If

    End Sub
    ''' <summary>
    ''' Shared by the NotaVer button and the CMNotasVer menu entry, so both always show the same
    ''' state.
    ''' </summary>
    Private Sub NotaVer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotaVer.Click, CMNotasVer.Click
        ' The current image decides the direction; Is compares references, so the button must hold
        ' the very ImgExpand instance for the panel to open.
        If NotaVer.Image Is ImgExpand Then
            NotaVer.Image = ImgCollapse
            ' Opening Panel2 of SCNotas goes with focusing DscNota; collapsing it returns focus to
            ' the notes list.
            SCNotas.Panel2Collapsed = False
            CMNotasVer.Text = Funcoes.LoadString("F4327")
            CMNotasVer.Image = ImgCollapse
            ToolTip.SetToolTip(NotaVer, Funcoes.LoadString("F4327"))
            DscNota.Focus()
        Else
            NotaVer.Image = ImgExpand
            SCNotas.Panel2Collapsed = True
            CMNotasVer.Text = Funcoes.LoadString("F4326")
            CMNotasVer.Image = ImgExpand
            ToolTip.SetToolTip(NotaVer, Funcoes.LoadString("F4326"))
            LVNotas.Select()
            LVNotas.Focus()
        End If
        'Se não encheu bem
        Funcoes.RedimListView(LVNotas)
    End Sub
    ''' <summary>
    ''' Runs the counter object selection, then puts focus on its code field.
    ''' </summary>
    Private Sub ObjContador_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ObjContador.Click
        SeleccionarObjectoContador()
        CodObjContador.Focus()
    End Sub
    ''' <summary>
    ''' The Tag prefix picks the action; the three checks are separate Ifs, so each prefix runs only
    ''' its own block and any other prefix does nothing.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' Rights are reloaded on every click, before any of the checks below.
        CarregarAcessos()
        If Me.Tag.ToString.StartsWith("Abrir") Then

            'Posto de Trabalho tem Retorno e tem Acesso
            If PostoActivo Then
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                    If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR019").ResAcesso Then
                        ' With no pending changes nothing is saved and the form closes with OK at
                        ' once.
                        If Aplicar.Enabled = True Then
                            ' OK is disabled and the wait cursor shown while saving so the click
                            ' cannot be repeated; both are restored on success and on failure.
                            OK.Enabled = False
                            Me.Cursor = Cursors.WaitCursor
                            If GravarObjecto() Then
                                OK.Enabled = True
                                Me.Cursor = Cursors.Default
                                ' Setting DialogResult closes the form when it is shown as a
                                ' dialog and hands OK back to the caller.
                                Me.DialogResult = Windows.Forms.DialogResult.OK
                            Else
                                OK.Enabled = True
                                Me.Cursor = Cursors.Default
                            End If
                        Else
                            OK.Enabled = True
                            Me.Cursor = Cursors.Default
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    Else
                        MsgBox(Funcoes.LoadString("F1114"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                    End If
                Else
                    MsgBox(Funcoes.LoadString("F1114"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                End If
            Else
                ActivarPosto()
            End If
        End If
        ' Inserting a new record needs PAR001 and PAR018 rather than PAR019.
        If Me.Tag.ToString.StartsWith("Incluir") Then
            'Posto de Trabalho tem Retorno e tem Acesso
            If PostoActivo Then
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                    If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR018").ResAcesso Then
                        OK.Enabled = False
                        Me.Cursor = Cursors.WaitCursor
                        If IncluirObjecto() Then
                            OK.Enabled = True
                            Me.Cursor = Cursors.Default
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                        ' Runs whether or not IncluirObjecto succeeded, restoring the button and
                        ' cursor after a failed insert.
                        OK.Enabled = True
                        Me.Cursor = Cursors.Default
                    Else
                        MsgBox(Funcoes.LoadString("F1114"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                    End If
                Else
                    MsgBox(Funcoes.LoadString("F1114"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                End If
            Else
                ActivarPosto()
            End If
        End If
        ' Inserts the record like the Incluir path, then offers to copy related data to it through
        ' a RepetirObjecto dialog.
        If Me.Tag.ToString.StartsWith("Repetir") Then
            'Posto de Trabalho tem Retorno e tem Acesso
            If PostoActivo Then
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso Then
                    If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR018").ResAcesso Then
                        OK.Enabled = False
                        Me.Cursor = Cursors.WaitCursor
                        If IncluirObjecto() Then
                            'Crio umnovo form para as opções (Novo Form de Escolhas)
                            Using xRepetir As New RepetirObjecto
                            ' Every copy option starts ticked, and the dialog receives this form's
                            ' Tag.
                            With xRepetir
                                .Tag = Me.Tag
                                .CBArtigosAplicados.Checked = True
                                .CBDocumentos.Checked = True
                                .CBPlanosManutenção.Checked = True
                                .CBPontosLeitura.Checked = True
                                .CBTRQ.Checked = True
                                .CBTF.Checked = True
                                ' Each ticked option calls its Parque.Repetir method with Objecto
                                ' and the code in CodObjecto; if the dialog is not confirmed
                                ' nothing is copied, yet the form still closes with OK.
                                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                    Me.Cursor = Cursors.WaitCursor
                                    'Existe Trigger que repete Artigos Aplicados
                                    If .CBArtigosAplicados.Checked Then
                                        Parque.RepetirArtigosAplicados(Objecto, CodObjecto.Text)
                                    End If
                                    'Repetir documentos
                                    If .CBDocumentos.Checked Then
                                        Parque.RepetirDocumentos(Objecto, CodObjecto.Text)
                                    End If
                                    'Existe Trigger que Repete Pontos Leitura e Variáveis
                                    If .CBPontosLeitura.Checked Then
                                        Parque.RepetirPontosLeitura(Objecto, CodObjecto.Text)
                                    End If
                                    'Existe Trigger que Repete Planos Manutenção e Itens
                                    If .CBPlanosManutenção.Checked Then
                                        Parque.RepetirPlanManut(Objecto, CodObjecto.Text)
                                    End If
                                    'Existe Trigger que Repete TRQ
                                    If .CBTRQ.Checked Then
                                        Parque.RepetirTRQ(Objecto, CodObjecto.Text)
                                    End If
                                    'Existe Trigger que Repete TF
                                    If .CBTF.Checked Then
                                        Parque.RepetirTF(Objecto, CodObjecto.Text)
                                    End If
                                    '#292570
                                    If Not Principal.FAguardarIndicadores.BWCalcTempos.IsBusy Then
                                        Principal.FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
                                    End If
                                    Me.Cursor = Cursors.Default
                                End If
                            End With
                            End Using
                            OK.Enabled = True
                            Me.Cursor = Cursors.Default
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                        OK.Enabled = True
                        Me.Cursor = Cursors.Default
                    Else
                        MsgBox(Funcoes.LoadString("F1114"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                    End If
                Else
                    MsgBox(Funcoes.LoadString("F1114"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                End If
            Else
                ActivarPosto()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs the parent object selection, then puts focus on the parent code field.
    ''' </summary>
    Private Sub Pai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pai.Click
        SeleccionarObjectoPai()
        CodPai.Focus()
    End Sub
    ''' <summary>
    ''' CheckedChanged fires for both the button losing and the button gaining the check, so this
    ''' runs twice per switch; both runs copy the text of the CodObjecto0N matching the checked
    ''' button into CodObjecto.
    ''' </summary>
    Private Sub RBCod01_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBCod01.CheckedChanged, RBCod02.CheckedChanged, RBCod03.CheckedChanged, RBCod04.CheckedChanged, RBCod05.CheckedChanged
        ' Changing the chosen code marks the record as modified only when Alterar is set, which is
        ' what later triggers the save prompt on navigation.
        If Alterar Then Aplicar.Enabled = True

        If RBCod01.Checked Then
            CodObjecto.Text = CodObjecto01.Text
        ElseIf RBCod02.Checked Then
            CodObjecto.Text = CodObjecto02.Text
        ElseIf RBCod03.Checked Then
            CodObjecto.Text = CodObjecto03.Text
        ElseIf RBCod04.Checked Then
            CodObjecto.Text = CodObjecto04.Text
        ElseIf RBCod05.Checked Then
            CodObjecto.Text = CodObjecto05.Text
        End If
    End Sub
    ''' <summary>
    ''' Shared by four numeric entry fields; the typed character is replaced by whatever
    ''' Funcoes.ValidarNumero returns for it.
    ''' </summary>
    Private Sub RegCompra_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FMD.KeyPress, RegGarantia.KeyPress, RegCompra.KeyPress, ValorCompra.KeyPress
        'Aplicar máscara ao valor
        e.KeyChar = Funcoes.ValidarNumero(e.KeyChar)
    End Sub
    ''' <summary>
    ''' The warranty date check runs each time focus leaves RegGarantia.
    ''' </summary>
    Private Sub RegGarantia_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegGarantia.LostFocus
        VerificarDataGarantia()
    End Sub
End Class
