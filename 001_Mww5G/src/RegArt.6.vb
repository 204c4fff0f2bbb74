' Handles events on a record form: cost recalculation when the time is edited, currency label
' clicks and hover styling, sorting and opening the document list, lot selection, and moving to
' the first, last or next record. Me.Tag selects which list navigation follows
' (RegArtigos.ListView, RegOT.LV4, MovArmazem.ListView, RegPedidoMat.LVArtEnt or LVArtReq) and
' which reader loads the record. Aplicar.Enabled is the shared unsaved-changes flag. Editing sets
' it, and navigation asks the user to save, discard or cancel while it is set. Each move runs in a
' fixed order: bounds check, optional save, access check on the target item, then update Reg,
' select the item, read the record and refresh the position label and the OK button.
Partial Public Class RegArt
    Inherits System.Windows.Forms.Form

#Region "Alterar Histórico"

    ''' <summary>
    ''' Reacts to every keystroke in the time box, but only while the form is in edit mode (Alterar)
    ''' and the record is not locked by either lock flag or an archived cost document.
    ''' </summary>
    Private Sub Hora_TextChanged(sender As Object, e As EventArgs) Handles Hora.TextChanged
        If Alterar Then
            If Not RegBloqueado And Not RegBloqueadoLogin And Not DocCustoArquivado Then
                ' Enabling Aplicar marks the record as changed, so the navigation handlers below
                ' will ask to save before moving away.
                Aplicar.Enabled = True
                ' Date and time are joined as text and must parse together, so partly typed time
                ' text that does not form a valid date-time skips the recalculation. Recalculation
                ' also happens only when OPSaidaArmazem is checked.
                If IsDate(Data.DateValue & " " & Hora.Text) And OPSaidaArmazem.Checked Then
                    ' Lot-tracked articles are costed through the selected lot (RegLote); other
                    ' articles are costed through the warehouse code held in CodArmazem.Tag. Both
                    ' calls get the same combined moment.
                    If RegArtigo.Lotes Then
                        Funções.CalcularCustoArtigoLote(RegLote, RegArtigo, CDate(Data.DateValue & " " & Hora.Text))
                    Else
                        Funções.CalcularCustoArtigo(CodArmazem.Tag, RegArtigo, CDate(Data.DateValue & " " & Hora.Text))
                    End If
                    ' Runs after the lot or warehouse call because it reads RegArtigo.CstArtigo
                    ' from the same object that call was given. The total is recalculated only
                    ' after the unit cost is set.
                    CalcularCustoArtigo(RegArtigo.CstArtigo)
                    CalcularCustoTotal()
                    ' The tooltip on Quantidade shows RegArtigo.Existencia with the article unit,
                    ' for example "12 UN". It is refreshed here so it matches the moment just
                    ' used.
                    ToolTip.SetToolTip(Quantidade, Funções.FormatarNumero(RegArtigo.Existencia) & " " & RegArtigo.UndArtigo)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The toolbar button and the menu item share this handler. The document is added only when
    ''' VerificarAcesso returns True.
    ''' </summary>
    Private Sub IncluirDocumento_Click(sender As Object, e As EventArgs) Handles IncluirDocumento.Click, IncluirDocumentoMenuItem.Click
        If VerificarAcesso() Then IncluirRegistoDocumento()
    End Sub

    ''' <summary>
    ''' Only the left button opens the currency choice for the total cost. Other buttons are
    ''' ignored.
    ''' </summary>
    Private Sub LBMoedaTotal_MouseClick(sender As Object, e As MouseEventArgs) Handles LBMoedaTotal.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            SeleccionarMoedaCustoTotal()
        End If
    End Sub

    ''' <summary>
    ''' Hover feedback: the hand cursor is set on the form itself (Me.Cursor), not on the label, so
    ''' MouseLeave must restore it to Default.
    ''' </summary>
    Private Sub LBMoedaTotal_MouseEnter(sender As Object, e As EventArgs) Handles LBMoedaTotal.MouseEnter
        Cursor = Cursors.Hand
        LBMoedaTotal.BackColor = Color.Gainsboro
    End Sub

    Private Sub LBMoedaTotal_MouseLeave(sender As Object, e As EventArgs) Handles LBMoedaTotal.MouseLeave
        Cursor = Cursors.Default
        LBMoedaTotal.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' One handler paints both currency labels. It draws a CadetBlue 1-pixel frame over the hover
    ''' background colour.
    ''' </summary>
    Private Sub LBMoedaTotal_Paint(sender As Object, e As PaintEventArgs) Handles LBMoedaUnitario.Paint, LBMoedaTotal.Paint
        ' Width and height are reduced by 1 because DrawRectangle includes the right and bottom
        ' edge pixels. Without the reduction those two sides would fall outside the label and not
        ' show. sender is used late-bound, so it must be a control with width and height.
        Dim RectangleBox As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, RectangleBox)
    End Sub

    ''' <summary>
    ''' Same as the total label, but for the unit cost currency. Only the left click acts.
    ''' </summary>
    Private Sub LBMoedaUnitario_MouseClick(sender As Object, e As MouseEventArgs) Handles LBMoedaUnitario.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            SeleccionarMoedaCustoUnitario()
        End If
    End Sub

    Private Sub LBMoedaUnitario_MouseEnter(sender As Object, e As EventArgs) Handles LBMoedaUnitario.MouseEnter
        Cursor = Cursors.Hand
        LBMoedaUnitario.BackColor = Color.Gainsboro
    End Sub

    Private Sub LBMoedaUnitario_MouseLeave(sender As Object, e As EventArgs) Handles LBMoedaUnitario.MouseLeave
        Cursor = Cursors.Default
        LBMoedaUnitario.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' A click on the lot field opens the lot selection directly, with no edit-mode or lock check
    ''' here.
    ''' </summary>
    Private Sub Lote_Click(sender As Object, e As EventArgs) Handles Lote.Click
        SeleccionarLote()
    End Sub

    ''' <summary>
    ''' Clicking the current sort column reverses its order. Clicking another column starts that
    ''' column in ascending order. For example, two clicks on column 2 give ascending, then
    ''' descending.
    ''' </summary>
    Private Sub LVDocumentos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVDocumentos.ColumnClick
        If e.Column = CSDocumentos.SortColumn Then
            CSDocumentos.Order = If(CSDocumentos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            'Set number of the column that you want to sort.
            CSDocumentos.SortColumn = e.Column
            'Sort in ascending order.
            CSDocumentos.Order = SortOrder.Ascending
        End If
        ' The comparer is assigned again before Sort so the list always uses CSDocumentos with the
        ' column and order just set.
        LVDocumentos.ListViewItemSorter = CSDocumentos
        LVDocumentos.Sort()
    End Sub

    ''' <summary>
    ''' A double-click on empty space in the list leaves no selection, so the guard stops
    ''' AbrirRegistoDocumento from running without a document.
    ''' </summary>
    Private Sub LVDocumentos_DoubleClick(sender As Object, e As EventArgs) Handles LVDocumentos.DoubleClick
        If LVDocumentos.SelectedItems.Count <> 0 Then
            AbrirRegistoDocumento()
        End If
    End Sub

    ''' <summary>
    ''' Deslocar starts True and becomes False when the user cancels, a save fails or the access
    ''' check on the target fails. The move only happens if it is still True.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        Dim Deslocar As Boolean = True
        ' Already on the first record (Reg = 0): nothing is checked or loaded, and the handler
        ' just beeps.
        If Reg <> 0 Then
            ' The save prompt appears only when there are unsaved edits, as shown by
            ' Aplicar.Enabled.
            If Aplicar.Enabled Then
                ' vbOKCancel (1) plus vbAbortRetryIgnore (2) makes 3, the Yes/No/Cancel button
                ' set, so the three Case branches below match the buttons shown. Cancel stays on
                ' the record, No drops the edits and Yes tries to save.
                Select Case MsgBox(Funções.LoadString("F0091"), vbQuestion + vbOKCancel + vbAbortRetryIgnore, Funções.LoadString("F0020"))
                    Case vbCancel
                        Deslocar = False
                    Case vbNo
                        Aplicar.Enabled = False
                        Deslocar = True
                    ' Deslocar is cleared first, so a save that fails or is refused, or a Tag that
                    ' matches none of the blocks, keeps the user on the current record. Each Tag
                    ' needs its own access code, and the three stock Tags also need
                    ' Licenciamento.VerificarMATS to pass.
                    Case vbYes
                        Deslocar = False
                        If Me.Tag = "AbrirArtigo" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "PAR009", True) Then
                                If GravarRegisto() Then
                                    Aplicar.Enabled = False
                                    Deslocar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "AbrirRegistoOT" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                                If GravarRegisto() Then
                                    Aplicar.Enabled = False
                                    Deslocar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "AbrirSaidaArmazem" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                                    If GravarRegisto() Then
                                        Aplicar.Enabled = False
                                        Deslocar = True
                                    End If
                                End If
                            End If
                        End If
                        If Me.Tag = "AbrirSaidaPedido" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                                    If GravarRegisto() Then
                                        Aplicar.Enabled = False
                                        Deslocar = True
                                    End If
                                End If
                            End If
                        End If
                        ' In include mode the pending record is added with IncluirRegisto instead
                        ' of saved with GravarRegisto, using the same license and access checks.
                        If Me.Tag = "IncluirSaidaPedido" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                                    If IncluirRegisto() Then
                                        Aplicar.Enabled = False
                                        Deslocar = True
                                    End If
                                End If
                            End If
                        End If
                End Select
            End If
            ' The target item is checked before Reg changes, so a refusal leaves Reg, the
            ' selection and the loaded record as they were. "IncluirSaidaPedido" has no check
            ' here, and "AbrirSaidaArmazem" checks the movement instead of the cost item.
            If Deslocar Then
                If Me.Tag = "AbrirArtigo" Then
                    If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegArtigos.ListView.Items(0).Tag, True) Then Deslocar = False
                End If
                If Me.Tag = "AbrirRegistoOT" Then
                    If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegOT.LV4.Items(0).Tag, True) Then Deslocar = False
                End If
                If Me.Tag = "AbrirSaidaArmazem" Then
                    If Not Funções.VerificarUtilizadorMovimento(Principal.Utilizador, MovArmazem.ListView.Items(0).Tag, True) Then Deslocar = False
                End If
                If Me.Tag = "AbrirSaidaPedido" Then
                    If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegPedidoMat.LVArtEnt.Items(0).Tag, True) Then Deslocar = False
                End If
            End If
            ' The record is loaded only after the save and target checks have both passed.
            If Deslocar Then
                ' Reg is the zero-based index into whichever list Me.Tag selects. Each branch
                ' below selects and scrolls to that item in the source list, takes the record key
                ' from its Tag (CodIntMovimento for warehouse movements, CodReg otherwise) and
                ' then calls the matching reader.
                Reg = 0
                If Me.Tag = "AbrirArtigo" Then
                    With RegArtigos.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                    End With
                    LerRegisto()
                End If
                If Me.Tag = "AbrirRegistoOT" Then
                    With RegOT.LV4.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                    End With
                    LerRegistoOT()
                End If
                If Me.Tag = "AbrirSaidaArmazem" Then
                    With MovArmazem.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodIntMovimento = .Tag
                    End With
                    LerSaidaArmazem()
                End If
                If Me.Tag = "AbrirSaidaPedido" Then
                    With RegPedidoMat.LVArtEnt.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                    End With
                    LerRegisto()
                End If
                ' In include mode no key is taken from the item. LerSaidaPedidoIncluir reads from
                ' the LVArtReq list position.
                If Me.Tag = "IncluirSaidaPedido" Then
                    With RegPedidoMat.LVArtReq.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                    LerSaidaPedidoIncluir()
                End If
                ' Shows a one-based position, for example Reg 0 of 5 gives "1 / 5".
                Registo.Text = Reg + 1 & " / " & TotalReg
                ' Evaluated after the read call, so any change that reading makes to the lock or
                ' archive flags is reflected in the OK button.
                OK.Enabled = Not RegBloqueado And Not RegBloqueadoLogin And Not DocCustoArquivado
            End If
        Else
            ' Beep signals that the form is already at the first record.
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps as MoveFirst_Click, but the target is the last item, index TotalReg -
    ''' 1.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        Dim Deslocar As Boolean = True
        ' Already on the last record: the handler beeps and does nothing else. With TotalReg 5,
        ' that means Reg = 4.
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), vbQuestion + vbOKCancel + vbAbortRetryIgnore, Funções.LoadString("F0020"))
                    Case vbCancel
                        Deslocar = False
                    Case vbNo
                        Aplicar.Enabled = False
                        Deslocar = True
                    Case vbYes
                        Deslocar = False
                        If Me.Tag = "AbrirArtigo" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "PAR009", True) Then
                                If GravarRegisto() Then
                                    Aplicar.Enabled = False
                                    Deslocar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "AbrirRegistoOT" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                                If GravarRegisto() Then
                                    Aplicar.Enabled = False
                                    Deslocar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "AbrirSaidaArmazem" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                                    If GravarRegisto() Then
                                        Aplicar.Enabled = False
                                        Deslocar = True
                                    End If
                                End If
                            End If
                        End If
                        If Me.Tag = "AbrirSaidaPedido" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                                    If GravarRegisto() Then
                                        Aplicar.Enabled = False
                                        Deslocar = True
                                    End If
                                End If
                            End If
                        End If
                        ' In include mode the last target is in LVArtReq, and confirming adds the
                        ' pending record with IncluirRegisto.
                        If Me.Tag = "IncluirSaidaPedido" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                                    If IncluirRegisto() Then
                                        Aplicar.Enabled = False
                                        Deslocar = True
                                    End If
                                End If
                            End If
                        End If
                End Select
            End If
            ' The access check reads the last item of the list for the current Tag, so it assumes
            ' that list holds TotalReg items.
            If Deslocar Then
                If Me.Tag = "AbrirArtigo" Then
                    If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegArtigos.ListView.Items(TotalReg - 1).Tag, True) Then Deslocar = False
                End If
                If Me.Tag = "AbrirRegistoOT" Then
                    If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegOT.LV4.Items(TotalReg - 1).Tag, True) Then Deslocar = False
                End If
                If Me.Tag = "AbrirSaidaArmazem" Then
                    If Not Funções.VerificarUtilizadorMovimento(Principal.Utilizador, MovArmazem.ListView.Items(TotalReg - 1).Tag, True) Then Deslocar = False
                End If
                If Me.Tag = "AbrirSaidaPedido" Then
                    If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegPedidoMat.LVArtEnt.Items(TotalReg - 1).Tag, True) Then Deslocar = False
                End If
            End If
            ' Deslocar is still True, so the pending edits were saved or discarded and the target
            ' passed its access check.
            If Deslocar Then
                ' Jumps straight to the end. With TotalReg 5, Reg becomes 4 and the label shows "5
                ' / 5".
                Reg = TotalReg - 1
                If Me.Tag = "AbrirArtigo" Then
                    With RegArtigos.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                    End With
                    LerRegisto()
                End If
                If Me.Tag = "AbrirRegistoOT" Then
                    With RegOT.LV4.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                    End With
                    LerRegistoOT()
                End If
                If Me.Tag = "AbrirSaidaArmazem" Then
                    With MovArmazem.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodIntMovimento = .Tag
                    End With
                    LerSaidaArmazem()
                End If
                If Me.Tag = "AbrirSaidaPedido" Then
                    With RegPedidoMat.LVArtEnt.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                    End With
                    LerRegisto()
                End If
                If Me.Tag = "IncluirSaidaPedido" Then
                    With RegPedidoMat.LVArtReq.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                    LerSaidaPedidoIncluir()
                End If
                Registo.Text = Reg + 1 & " / " & TotalReg
                OK.Enabled = Not RegBloqueado And Not RegBloqueadoLogin And Not DocCustoArquivado
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Moves one record forward, with the same save prompt, access checks and loading as
    ''' MoveFirst_Click and MoveLast_Click.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        Dim Deslocar As Boolean = True
        ' Uses the same bound as MoveLast_Click: on the last record there is no next item, so the
        ' handler beeps instead of reading past the end of the list.
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), vbQuestion + vbOKCancel + vbAbortRetryIgnore, Funções.LoadString("F0020"))
                    Case vbCancel
                        Deslocar = False
                    Case vbNo
                        Aplicar.Enabled = False
                        Deslocar = True
                    Case vbYes
                        Deslocar = False
                        If Me.Tag = "AbrirArtigo" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "PAR009", True) Then
                                If GravarRegisto() Then
                                    Aplicar.Enabled = False
                                    Deslocar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "AbrirRegistoOT" Then
                            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then
                                If GravarRegisto() Then
                                    Aplicar.Enabled = False
                                    Deslocar = True
                                End If
                            End If
                        End If
                        If Me.Tag = "AbrirSaidaArmazem" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                                    If GravarRegisto() Then
                                        Aplicar.Enabled = False
                                        Deslocar = True
                                    End If
                                End If
                            End If
                        End If
                        If Me.Tag = "AbrirSaidaPedido" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                                    If GravarRegisto() Then
                                        Aplicar.Enabled = False
                                        Deslocar = True
                                    End If
                                End If
                            End If
                        End If
                        If Me.Tag = "IncluirSaidaPedido" Then
                            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                                If Funções.VerificarAcesso(Principal.Utilizador, "MAT006", True) Then
                                    If IncluirRegisto() Then
                                        Aplicar.Enabled = False
                                        Deslocar = True
                                    End If
                                End If
                            End If
                        End If
                End Select
            End If
            ' The check reads item Reg + 1 while Reg still points at the current record. A refusal
            ' keeps the position unchanged.
            If Deslocar Then
                If Me.Tag = "AbrirArtigo" Then
                    ' Example: from Reg 2 with TotalReg 5, the item at index 3 is checked. If it
                    ' passes, Reg becomes 3 and the label shows "4 / 5".
                    If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegArtigos.ListView.Items(Reg + 1).Tag, True) Then Deslocar = False
                End If
                If Me.Tag = "AbrirRegistoOT" Then
                    If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegOT.LV4.Items(Reg + 1).Tag, True) Then Deslocar = False
                End If
                If Me.Tag = "AbrirSaidaArmazem" Then
                    If Not Funções.VerificarUtilizadorMovimento(Principal.Utilizador, MovArmazem.ListView.Items(Reg + 1).Tag, True) Then Deslocar = False
                End If
                If Me.Tag = "AbrirSaidaPedido" Then
                    If Not Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, RegPedidoMat.LVArtEnt.Items(Reg + 1).Tag, True) Then Deslocar = False
                End If
            End If
            ' If the user cancels or the save or check fails, Reg is not incremented and the
            ' current record stays loaded.
            If Deslocar Then
                ' Reg is only incremented here, after every check has passed, so the index always
                ' matches the record that is read next.
                Reg += 1
                If Me.Tag = "AbrirArtigo" Then
                    With RegArtigos.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                    End With
                    LerRegisto()
                End If
                If Me.Tag = "AbrirRegistoOT" Then
                    With RegOT.LV4.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                    End With
                    LerRegistoOT()
                End If
                If Me.Tag = "AbrirSaidaArmazem" Then
                    With MovArmazem.ListView.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodIntMovimento = .Tag
                    End With
                    LerSaidaArmazem()
                End If
                If Me.Tag = "AbrirSaidaPedido" Then
                    With RegPedidoMat.LVArtEnt.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodReg = .Tag
                    End With
                    LerRegisto()
                End If
                If Me.Tag = "IncluirSaidaPedido" Then
                    With RegPedidoMat.LVArtReq.Items(Reg)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                    LerSaidaPedidoIncluir()
                End If
                ' Refreshed after the read so the position label and the OK state match the record
                ' now shown.
                Registo.Text = Reg + 1 & " / " & TotalReg
                OK.Enabled = Not RegBloqueado And Not RegBloqueadoLogin And Not DocCustoArquivado
            End If
        Else
            Beep()
        End If
    End Sub

#End Region

End Class
