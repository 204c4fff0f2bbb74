' Backs part of the object-record form: the Notes tab's list and note panel, the OK button, and
' the first, previous, next and last record buttons. OK_Click picks a path from the form's Tag
' prefix ("Abrir", "Incluir" or "Repetir"). Each path first refreshes Acessos with CarregarAcessos
' and needs an active station (PostoActivo) before it saves or inserts. The navigation handlers
' share one pattern: if Aplicar is enabled they offer to save, then move the Reg index over the
' main form's list or tree and reload through LerObjecto. Notas is Shared, so every instance of
' the form sees the same note list.
Imports ObsaRen
Imports ObsaRen.Functions

Partial Public Class RegObjecto
    Inherits System.Windows.Forms.Form

#Region "Notas"

    '*****************************
    ' Aba Notas
    '*****************************

#Region "Lista"

    ''' <summary>
    ''' Standard ListView sort toggle. Clicking the sorted column again flips its direction;
    ''' clicking another column sorts it ascending. For example, two clicks on column 2 give
    ''' ascending, then descending.
    ''' </summary>
    Private Sub LVNotas_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVNotas.ColumnClick
        'Determine if clicked column is already the column that is being sorted.
        If e.Column = CSNotas.SortColumn Then
            'Reverse the current sort direction for this column.
            If (CSNotas.Order = SortOrder.Ascending) Then
                CSNotas.Order = SortOrder.Descending
            Else
                CSNotas.Order = SortOrder.Ascending
            End If
        Else
            'Set the column number that is to be sorted; default to ascending.
            CSNotas.SortColumn = e.Column
            CSNotas.Order = SortOrder.Ascending
        End If
        'Perform the sort with these new sort options.
        Me.LVNotas.ListViewItemSorter = CSNotas
        Me.LVNotas.Sort()
    End Sub

    ''' <summary>
    ''' Does nothing if no row is selected, so AbrirNotaObjecto is only called when a note is
    ''' selected.
    ''' </summary>
    Private Sub LVNotas_DoubleClick(sender As Object, e As System.EventArgs) Handles LVNotas.DoubleClick
        If LVNotas.SelectedItems.Count = 0 Then Exit Sub
        AbrirNotaObjecto()
    End Sub

    ''' <summary>
    ''' Each time the list gains focus, its name is stored in TBNotas.Tag, so code reading that Tag
    ''' sees LVNotas as the last focused control.
    ''' </summary>
    Private Sub LVNotas_GotFocus(sender As Object, e As System.EventArgs) Handles LVNotas.GotFocus
        TBNotas.Tag = LVNotas.Name
    End Sub

    ''' <summary>
    ''' Shows the first selected note's text in DscNota and makes it editable. With no selection,
    ''' the text is cleared and the box is locked.
    ''' </summary>
    Private Sub LVNotas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVNotas.SelectedIndexChanged
        If LVNotas.SelectedItems.Count <> 0 Then
            ' Finds the note by matching CodIntNota against the row's Tag in the shared Notas
            ' list. If nothing matches, DscNota keeps whatever it showed before.
            Dim P = (From X In Notas Where X.CodIntNota = LVNotas.SelectedItems(0).Tag).FirstOrDefault
            If Not P Is Nothing Then
                DscNota.Text = P.TxtNota
                DscNota.ReadOnly = False
            End If
        Else
            DscNota.Text = ""
            DscNota.ReadOnly = True
        End If
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Runs the counter-object selection, then moves focus to its code box.
    ''' </summary>
    Private Sub ObjContador_Click(sender As Object, e As System.EventArgs) Handles ObjContador.Click
        SeleccionarObjectoContador()
        CodObjContador.Focus()
    End Sub

    ''' <summary>
    ''' The Tag prefix chooses one branch. Each branch that has the needed access ends with Exit
    ''' Sub. Without access it shows message F1114. If the station is inactive it calls ActivarPosto
    ''' instead, and the form stays open.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As System.EventArgs) Handles OK.Click
        Dim RepetirObjecto As New RepetirObjecto

        CarregarAcessos()

        '*****************************
        ' Criar Objecto
        '*****************************

        If Me.Tag.ToString.StartsWith("Abrir") Then

            ' Opening an existing object needs both the PAR001 and PAR019 access entries granted.
            If PostoActivo Then

                If (From X In Acessos Where X.CodAcesso = "PAR001").FirstOrDefault.ResAcesso Then
                    If (From X In Acessos Where X.CodAcesso = "PAR019").FirstOrDefault.ResAcesso Then

                        ' Aplicar enabled means there are unsaved edits. They are saved first, and
                        ' the dialog closes with OK only if GravarObjecto succeeds. With no
                        ' pending edits the dialog closes with OK straight away.
                        If Aplicar.Enabled Then
                            ' OK is disabled and the wait cursor shown during the save, so the
                            ' click can't be repeated. Both are restored on success and on
                            ' failure.
                            OK.Enabled = False
                            Cursor = Cursors.WaitCursor
                            If GravarObjecto() Then
                                OK.Enabled = True
                                Cursor = Cursors.Default
                                Me.DialogResult = Windows.Forms.DialogResult.OK
                                Exit Sub
                            Else
                                OK.Enabled = True
                                Cursor = Cursors.Default
                                Exit Sub
                            End If
                        Else
                            OK.Enabled = True
                            Cursor = Cursors.Default
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                            Exit Sub
                        End If
                    End If
                End If

                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))

            Else
                ActivarPosto()
            End If

        End If

        '*****************************
        ' Incluir Imbutidos
        '*****************************

        If Me.Tag.ToString.StartsWith("Incluir") Then

            ' Inserting needs the PAR001 and PAR018 access entries. The form returns OK only when
            ' IncluirObjecto succeeds and otherwise stays open.
            If PostoActivo Then

                If (From X In Acessos Where X.CodAcesso = "PAR001").FirstOrDefault.ResAcesso Then
                    If (From X In Acessos Where X.CodAcesso = "PAR018").FirstOrDefault.ResAcesso Then

                        OK.Enabled = False
                        Cursor = Cursors.WaitCursor
                        If IncluirObjecto() Then
                            OK.Enabled = True
                            Cursor = Cursors.Default
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        Else
                            OK.Enabled = True
                            Cursor = Cursors.Default
                        End If
                        Exit Sub

                    End If
                End If

                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))

            Else
                ActivarPosto()
            End If

        End If

        ' Repeat mode inserts the object like "Incluir", then offers to copy related data onto the
        ' new code.
        If Me.Tag.ToString.StartsWith("Repetir") Then

            If PostoActivo Then

                If (From X In Acessos Where X.CodAcesso = "PAR001").FirstOrDefault.ResAcesso Then
                    If (From X In Acessos Where X.CodAcesso = "PAR018").FirstOrDefault.ResAcesso Then

                        OK.Enabled = False
                        Cursor = Cursors.WaitCursor
                        If IncluirObjecto() Then

                            ' The RepetirObjecto dialog opens with every category checked. Only
                            ' the categories still checked when the user confirms are copied, each
                            ' through its own Parque call with Objecto and the code in CodObjecto.
                            With RepetirObjecto
                                .Tag = Me.Tag
                                .CBArtigosAplicados.Checked = True
                                .CBDocumentos.Checked = True
                                .CBPlanosManutenção.Checked = True
                                .CBPontosLeitura.Checked = True
                                .CBTRQ.Checked = True
                                .CBTF.Checked = True
                                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                    Cursor = Cursors.WaitCursor
                                    If .CBArtigosAplicados.Checked Then
                                        Parque.RepetirArtigosAplicados(Objecto, CodObjecto.Text)
                                    End If
                                    If .CBDocumentos.Checked Then
                                        Parque.RepetirDocumentos(Objecto, CodObjecto.Text)
                                    End If
                                    If .CBPontosLeitura.Checked Then
                                        Parque.RepetirPontosLeitura(Objecto, CodObjecto.Text)
                                    End If
                                    If .CBPlanosManutenção.Checked Then
                                        Parque.RepetirPlanManut(Objecto, CodObjecto.Text)
                                    End If
                                    If .CBTRQ.Checked Then
                                        Parque.RepetirTRQ(Objecto, CodObjecto.Text)
                                    End If
                                    If .CBTF.Checked Then
                                        Parque.RepetirTF(Objecto, CodObjecto.Text)
                                    End If

                                    ' Recalculation runs in the background after the copy.
                                    ' RunWorkerAsync is only called when the worker is idle,
                                    ' because BackgroundWorker throws if it is started while busy.
                                    If Not Principal.FAguardarIndicadores.BWCalcTempos.IsBusy Then
                                        Principal.FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
                                    End If

                                    Cursor = Cursors.Default
                                End If
                            End With
                            RepetirObjecto.Dispose()

                            OK.Enabled = True
                            Cursor = Cursors.Default
                            ' The form closes with OK once the insert has succeeded, whether the
                            ' repeat dialog was confirmed or cancelled.
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        Else
                            OK.Enabled = True
                            Cursor = Cursors.Default
                        End If
                        Exit Sub

                    End If
                End If

                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))

            Else
                ActivarPosto()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs the parent-object selection, then moves focus to the parent code box.
    ''' </summary>
    Private Sub Pai_Click(sender As Object, e As System.EventArgs) Handles Pai.Click
        SeleccionarObjectoPai()
        CodPai.Focus()
    End Sub

#Region "Verificar Conteudo"

    ''' <summary>
    ''' One handler serves four numeric fields. Each typed character is replaced by what
    ''' ValidarNumero returns for it.
    ''' </summary>
    Private Sub RegCompra_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles RegCompra.KeyPress, ValorCompra.KeyPress, RegGarantia.KeyPress, FMD.KeyPress
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    ''' <summary>
    ''' The warranty date is checked when the field loses focus, not on each keystroke.
    ''' </summary>
    Private Sub RegGarantia_LostFocus(sender As Object, e As System.EventArgs) Handles RegGarantia.LostFocus
        VerificarDataGarantia()
    End Sub

#End Region

    ''' <summary>
    ''' Jumps to the first record. At index 0 it only beeps.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As System.EventArgs) Handles MoveFirst.Click

        ' Anterior decides whether the move goes ahead. It starts True, and the save prompt below
        ' can turn it off.
        Dim Anterior As Boolean = True

        If Reg <> 0 Then

            If Aplicar.Enabled Then
                ' MsgBoxStyle.OkCancel (1) plus AbortRetryIgnore (2) adds up to 3, the YesNoCancel
                ' value. So the prompt shows Yes, No and Cancel, which are the cases handled
                ' below.
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    ' Cancel stays on the current record and keeps the pending edits.
                    Case Microsoft.VisualBasic.MsgBoxResult.Cancel
                        Anterior = False
                        Exit Select
                    ' No drops the pending edits by disabling Aplicar, then moves.
                    Case Microsoft.VisualBasic.MsgBoxResult.No
                        Aplicar.Enabled = False
                        Anterior = True
                        Exit Select
                    ' Yes saves with the same station and PAR001/PAR019 checks as OK. The move
                    ' happens only if GravarObjecto succeeds. A failed save or missing access
                    ' keeps the form on the current record.
                    Case Microsoft.VisualBasic.MsgBoxResult.Yes
                        Anterior = False
                        CarregarAcessos()
                        If PostoActivo Then
                            If (From X In Acessos Where X.CodAcesso = "PAR001").FirstOrDefault.ResAcesso Then
                                If (From X In Acessos Where X.CodAcesso = "PAR019").FirstOrDefault.ResAcesso Then
                                    If GravarObjecto() Then
                                        Aplicar.Enabled = False
                                        Anterior = True
                                    End If
                                    Exit Select
                                End If
                            End If
                            MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                        Else
                            ActivarPosto()
                        End If
                        Exit Select
                End Select
            End If

            If Anterior Then
                Reg = 0
                Me.Cursor = Cursors.WaitCursor
                ' In list mode, Reg indexes the main ListView items. The item's Text becomes the
                ' current Objecto before LerObjecto reloads the form.
                If Principal.ModoVisualizacaoObjectos = "Lista" Then
                    With Principal.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        Objecto = .Text
                        LerObjecto()
                    End With
                ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                    ' In tree mode, Reg indexes the siblings of the selected node under its
                    ' parent. The node's Tag becomes Objecto. Node is taken before SelectedNode
                    ' changes, while Parent still refers to the same sibling set.
                    With Principal.TVObj
                        Node = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        Objecto = .SelectedNode.Tag
                        LerObjecto()
                    End With
                End If
                ' The counter is 1-based. Reg 0 with TotalReg 5 shows "1 / 5".
                Registo.Text = Reg + 1 & " / " & TotalReg
                Me.Cursor = Cursors.Default
            End If
        Else
            ' Already on the first record, so nothing moves.
            Beep()
        End If

    End Sub

    ''' <summary>
    ''' Same flow as MoveFirst_Click, but targets the last index, TotalReg - 1. With 5 records that
    ''' is index 4, shown as "5 / 5".
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As System.EventArgs) Handles MoveLast.Click

        Dim Anterior As Boolean = True

        ' The button beeps when the last record is already shown.
        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case Microsoft.VisualBasic.MsgBoxResult.Cancel
                        Anterior = False
                        Exit Select
                    Case Microsoft.VisualBasic.MsgBoxResult.No
                        Aplicar.Enabled = False
                        Anterior = True
                        Exit Select
                    Case Microsoft.VisualBasic.MsgBoxResult.Yes
                        Anterior = False
                        CarregarAcessos()
                        If PostoActivo Then
                            If (From X In Acessos Where X.CodAcesso = "PAR001").FirstOrDefault.ResAcesso Then
                                If (From X In Acessos Where X.CodAcesso = "PAR019").FirstOrDefault.ResAcesso Then
                                    If GravarObjecto() Then
                                        Aplicar.Enabled = False
                                        Anterior = True
                                    End If
                                    Exit Select
                                End If
                            End If
                            MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                        Else
                            ActivarPosto()
                        End If
                        Exit Select
                End Select
            End If

            If Anterior Then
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
    ''' Moves one record forward with the same save prompt and list or tree selection as
    ''' MoveFirst_Click.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As System.EventArgs) Handles MoveNext.Click

        Dim Anterior As Boolean = True

        ' The guard keeps Reg + 1 inside the item range. With 5 records, index 4 beeps instead of
        ' trying to reach index 5.
        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case Microsoft.VisualBasic.MsgBoxResult.Cancel
                        Anterior = False
                        Exit Select
                    Case Microsoft.VisualBasic.MsgBoxResult.No
                        Aplicar.Enabled = False
                        Anterior = True
                        Exit Select
                    Case Microsoft.VisualBasic.MsgBoxResult.Yes
                        Anterior = False
                        CarregarAcessos()
                        If PostoActivo Then
                            If (From X In Acessos Where X.CodAcesso = "PAR001").FirstOrDefault.ResAcesso Then
                                If (From X In Acessos Where X.CodAcesso = "PAR019").FirstOrDefault.ResAcesso Then
                                    If GravarObjecto() Then
                                        Aplicar.Enabled = False
                                        Anterior = True
                                    End If
                                    Exit Select
                                End If
                            End If
                            MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                        Else
                            ActivarPosto()
                        End If
                        Exit Select
                End Select
            End If

            If Anterior Then
                ' Reg is only advanced after the prompt allows the move. After a cancelled prompt
                ' or a failed save, the position stays the same.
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
    ''' Moves one record back with the same save prompt and selection flow as the other navigation
    ''' buttons.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As System.EventArgs) Handles MovePrevious.Click

        Dim Anterior As Boolean = True

        If Reg <> 0 Then

            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case Microsoft.VisualBasic.MsgBoxResult.Cancel
                        Anterior = False
                        Exit Select
                    Case Microsoft.VisualBasic.MsgBoxResult.No
                        Aplicar.Enabled = False
                        Anterior = True
                        Exit Select
                    Case Microsoft.VisualBasic.MsgBoxResult.Yes
                        Anterior = False
                        CarregarAcessos()
                        If PostoActivo Then
                            If (From X In Acessos Where X.CodAcesso = "PAR001").FirstOrDefault.ResAcesso Then
                                If (From X In Acessos Where X.CodAcesso = "PAR019").FirstOrDefault.ResAcesso Then
                                    If GravarObjecto() Then
                                        Aplicar.Enabled = False
                                        Anterior = True
                                    End If
                                    Exit Select
                                End If
                            End If
                            MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                        Else
                            ActivarPosto()
                        End If
                        Exit Select
                End Select
            End If

            If Anterior Then
                Reg -= 1
                ' Keeps Reg from going below 0 so the list or node lookup below never gets a
                ' negative index.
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
    ''' Shared across every RegObjecto instance. The Notes list selection looks up note text here by
    ''' CodIntNota.
    ''' </summary>
    Public Shared Notas As New List(Of ObsaRen.Nota)

    ''' <summary>
    ''' The button and the menu item share this toggle. Both decide the direction by checking the
    ''' button's current image, so they always stay in step.
    ''' </summary>
    Private Sub NotaVer_Click(sender As Object, e As System.EventArgs) Handles NotaVer.Click, VerNotaMenuItem.Click
        ' Compares image references with Is. ImgExpand means the note panel is collapsed, so the
        ' panel is opened and focus goes to the note text. Otherwise the panel is hidden and focus
        ' returns to the list.
        If NotaVer.Image Is ImgExpand Then

            NotaVer.Image = ImgCollapse
            SCNotas.Panel2Collapsed = False
            VerNotaMenuItem.Text = Funções.LoadString("F4327")
            ToolTip.SetToolTip(NotaVer, Funções.LoadString("F4327"))
            DscNota.Focus()

        Else

            NotaVer.Image = ImgExpand
            SCNotas.Panel2Collapsed = True
            VerNotaMenuItem.Text = Funções.LoadString("F4326")
            ToolTip.SetToolTip(NotaVer, Funções.LoadString("F4326"))
            LVNotas.Select()
            LVNotas.Focus()

        End If

        ' The list is resized after the split panel changes, so its columns fit the new space in
        ' either direction.
        Funções.RedimListView(LVNotas)

    End Sub

End Class
