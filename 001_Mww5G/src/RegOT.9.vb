' Handles the RegOT form's button, menu and list-view events, routing each to an Incluir, Abrir,
' Imprimir or calculation routine defined elsewhere in the class. Most Incluir handlers first
' check a module permission with Funções.VerificarAcesso: PAR003 when Principal.Modulo is
' "Parque", otherwise MAN001. Many then check a second code, MAN014 when the form's Tag starts
' with "Abrir" and MAN024 otherwise. Each list view has a column-click handler that sets up its
' own sorter and re-sorts, and GotFocus handlers write the list's name into a toolbar Tag. The
' Alterar flag is shared state: it decides whether edits are accepted and whether Aplicar gets
' enabled.
Partial Public Class RegOT
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' One handler serves all three time fields. Aplicar is only ever switched on here, and only
    ''' while Alterar is True, so text changes made while Alterar is False leave the button as it
    ''' was.
    ''' </summary>
    Private Sub HoraProgramado_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
        HoraProgramado.TextChanged, HoraLimite.TextChanged, HoraFim.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub


    Private Sub ImprimirDoc_Click(sender As Object, e As EventArgs) Handles ImprimirDoc.Click
        ' Printing follows keyboard focus: the focused documents list decides which print routine
        ' runs, and if neither list has focus nothing is printed.
        If LVPDocumentos.Focused Then ImprimirPrvDocumento() Else If LVRDocumentos.Focused Then ImprimirRegDocumento()
    End Sub

    Private Sub ImprimirPDocumento_Click(sender As Object, e As EventArgs) Handles ImprimirPDocumento.Click
        ImprimirPrvDocumento()
    End Sub

    Private Sub ImprimirRDocumento_Click(sender As Object, e As EventArgs) Handles ImprimirRDocumento.Click
        ImprimirRegDocumento()
    End Sub


    ''' <summary>
    ''' The check runs in two tiers. A failed module permission (PAR003 or MAN001) exits at once.
    ''' The focused list then picks the routine, and the Tag prefix picks MAN014 or MAN024. If
    ''' neither documents list has focus, nothing is included.
    ''' </summary>
    Private Sub IncluirDoc_Click(sender As Object, e As EventArgs) Handles IncluirDoc.Click
        If Funções.VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) = False Then Exit Sub
        If LVPDocumentos.Focused Then
            If Tag.ToString.StartsWith("Abrir") Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAN014", True) Then IncluirPrvDocumento()
            Else
                If Funções.VerificarAcesso(Principal.Utilizador, "MAN024", True) Then IncluirPrvDocumento()
            End If
        Else
            If LVRDocumentos.Focused Then
                If Tag.ToString.StartsWith("Abrir") Then
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAN014", True) Then IncluirRegDocumento()
                Else
                    If Funções.VerificarAcesso(Principal.Utilizador, "MAN024", True) Then IncluirRegDocumento()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the module permission is checked here, with no MAN014/MAN024 tier. RegAlterado is read
    ''' only after the dialog returns OK. If it is set, it becomes Aplicar.Enabled and is cleared,
    ''' so a later dialog starts without it.
    ''' </summary>
    Private Sub IncluirNota_Click(sender As Object, e As EventArgs) Handles IncluirNota.Click, CMNotasIncluir.Click
        If Funções.VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) = False Then Exit Sub
        Dim RNP = New RegNota With {.Tag = "IncluirOT"}
        If RNP.ShowDialog() = DialogResult.OK Then
            If RegAlterado Then
                Aplicar.Enabled = True
                RegAlterado = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same two-tier check as IncluirDoc, but it always targets the LVPDocumentos side, whatever
    ''' has focus.
    ''' </summary>
    Private Sub IncluirPDocumento_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles IncluirPDocumento.Click
        If Funções.VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) = False Then Exit Sub
        If Tag.ToString.StartsWith("Abrir") Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN014", True) Then IncluirPrvDocumento()
        Else
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN024", True) Then IncluirPrvDocumento()
        End If
    End Sub

    ''' <summary>
    ''' The first tier is the fixed code MAN003 rather than the module-dependent code. The toolbar
    ''' button and the menu item share this handler.
    ''' </summary>
    Private Sub IncluirPedido_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles IncluirPedido.Click, IncluirPedidoMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN003", True) = False Then Exit Sub
        If Tag.ToString.StartsWith("Abrir") Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN014", True) Then SeleccionarPedido()
        Else
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN024", True) Then SeleccionarPedido()
        End If
    End Sub

    ''' <summary>
    ''' Module permission first, then MAN014 in "Abrir" mode or MAN024 otherwise, before
    ''' IncluirPrvFerramenta runs.
    ''' </summary>
    Private Sub IncluirPFerramentas_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles IncluirPFerramentas.Click
        If Funções.VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) = False Then Exit Sub
        If Tag.ToString.StartsWith("Abrir") Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN014", True) Then IncluirPrvFerramenta()
        Else
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN024", True) Then IncluirPrvFerramenta()
        End If
    End Sub

    ''' <summary>
    ''' Same two-tier permission pattern, leading to IncluirPrvMaoObra.
    ''' </summary>
    Private Sub IncluirPMaoObra_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles IncluirPMaoObra.Click
        If Funções.VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) = False Then Exit Sub
        If Tag.ToString.StartsWith("Abrir") Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN014", True) Then IncluirPrvMaoObra()
        Else
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN024", True) Then IncluirPrvMaoObra()
        End If
    End Sub

    ''' <summary>
    ''' Same two-tier permission pattern, leading to IncluirPrvMaterial.
    ''' </summary>
    Private Sub IncluirPMateriais_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles IncluirPMateriais.Click
        If Funções.VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) = False Then Exit Sub
        If Tag.ToString.StartsWith("Abrir") Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN014", True) Then IncluirPrvMaterial()
        Else
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN024", True) Then IncluirPrvMaterial()
        End If
    End Sub

    ''' <summary>
    ''' Serves both the button and the CMLeiturasIncluir menu item, with the same two-tier check
    ''' before IncluirRegPontoLeitura.
    ''' </summary>
    Private Sub IncluirPontoLeitura_Click(sender As Object, e As EventArgs) Handles IncluirPontoLeitura.Click, CMLeiturasIncluir.Click
        If Funções.VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) = False Then Exit Sub
        If Tag.ToString.StartsWith("Abrir") Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN014", True) Then IncluirRegPontoLeitura()
        Else
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN024", True) Then IncluirRegPontoLeitura()
        End If
    End Sub

    ''' <summary>
    ''' Same two-tier permission pattern, leading to IncluirPrvOutros.
    ''' </summary>
    Private Sub IncluirPOutros_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles IncluirPOutros.Click
        If Funções.VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) = False Then Exit Sub
        If Tag.ToString.StartsWith("Abrir") Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN014", True) Then IncluirPrvOutros()
        Else
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN024", True) Then IncluirPrvOutros()
        End If
    End Sub

    Private Sub IncluirPreparacao_Click(sender As Object, e As EventArgs) Handles IncluirPreparacao.Click
        ' ContextMenuStrip.Show(x, y) takes screen coordinates. The position is built from the
        ' form's screen Location plus the button's Location, which is relative to its parent, plus
        ' fixed offsets. For example, a form at (100, 200) with the button at (400, 10) shows the
        ' menu at (530, 268). Moving the button into another container shifts it without that
        ' container's offset being added.
        Dim X As Integer = Location.X + IncluirPreparacao.Location.X + 30
        Dim Y As Integer = Location.Y + IncluirPreparacao.Location.Y + 58
        CMIncluirPrep.Show(X, Y)
    End Sub

    Private Sub IncluirRDocumento_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles IncluirRDocumento.Click
        ' Two-tier check on the LVRDocumentos side: module permission, then MAN014 or MAN024
        ' according to the Tag prefix.
        If Funções.VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) = False Then Exit Sub
        If Tag.ToString.StartsWith("Abrir") Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN014", True) Then IncluirRegDocumento()
        Else
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN024", True) Then IncluirRegDocumento()
        End If
    End Sub

    Private Sub IncluirRFerramentas_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles IncluirRFerramentas.Click
        ' This handler and the next three R-list handlers check only the module permission, with
        ' no MAN014/MAN024 tier.
        If Funções.VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) Then IncluirRegFerramenta()
    End Sub

    Private Sub IncluirRMaoObra_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles IncluirRMaoObra.Click
        If Funções.VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) Then IncluirRegMaoObra()
    End Sub

    Private Sub IncluirRMateriais_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles IncluirRMateriais.Click
        If Funções.VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) Then IncluirRegMaterial()
    End Sub

    Private Sub IncluirROutros_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles IncluirROutros.Click
        If Funções.VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) Then IncluirRegOutros()
    End Sub

    Private Sub Indisponibilidade_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Indisponibilidade.Click
        ' Indisponibilidades also runs after only the module permission check.
        If Funções.VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) Then Indisponibilidades()
    End Sub


    Private Sub LimparResponsavel_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LimparResponsavel.MouseDown
        ' Only the left mouse button acts. Right and middle clicks are ignored.
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        ' In DropDownList style, the selected entry is removed from ListaResp and from the combo
        ' items. Combo index i maps to ListaResp index i - 1, so combo item 0 has no ListaResp
        ' entry and SelectedIndex must be at least 1 here.
        If CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList Then
            Dim IND = CBResponsavel.SelectedIndex
            ListaResp.RemoveAt(CBResponsavel.SelectedIndex - 1)
            CBResponsavel.Items.RemoveAt(CBResponsavel.SelectedIndex)
            ' IND is the old index, and Count has just dropped by one. If the last item was
            ' removed (Count = IND), the new last item IND - 1 is selected; otherwise IND now
            ' holds the item that followed. For example, removing index 4 of 5 selects 3, and
            ' removing index 2 of 5 selects 2.
            If CBResponsavel.Items.Count >= IND Then
                CBResponsavel.SelectedIndex = If(CBResponsavel.Items.Count = IND, IND - 1, IND)
            Else
                CBResponsavel.SelectedIndex = -1
            End If
        Else
            ' In an editable style, the text is cleared and both ListaResp and the items are left
            ' as they are.
            CBResponsavel.Text = ""
        End If
    End Sub

    Private Sub LimparResponsavel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimparResponsavel.MouseEnter
        ' Hover feedback only. MouseLeave restores the system text colour.
        LimparResponsavel.ForeColor = Color.LightSteelBlue
    End Sub

    Private Sub LimparResponsavel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimparResponsavel.MouseLeave
        LimparResponsavel.ForeColor = SystemColors.ControlText
    End Sub

    Private Sub LVNotas_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVNotas.ColumnClick
        ' Column 0 is compared as a date and all other columns as text, since Numeric is always
        ' False for this list.
        CSNotas.Data = (e.Column = 0)

        CSNotas.Numeric = False
        ' Clicking the column already sorted flips its order. Clicking a new column makes it the
        ' sort column in ascending order. For example, clicking column 2 twice gives ascending,
        ' then descending.
        If e.Column = CSNotas.SortColumn Then
            ' Reverse the current sort direction for this column.
            CSNotas.Order = If(CSNotas.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSNotas.SortColumn = e.Column
            CSNotas.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LVNotas.ListViewItemSorter = CSNotas
        ' The sorter is reassigned before Sort so the ListView uses the updated settings. The same
        ' pattern repeats for every list below.
        LVNotas.Sort()
    End Sub

    Private Sub LVNotas_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LVNotas.DoubleClick
        ' With nothing selected, the double-click does nothing, so AbrirOTNota always has a
        ' selected note.
        If LVNotas.SelectedItems.Count = 0 Then Exit Sub
        AbrirOTNota()
    End Sub

    Private Sub LVNotas_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles LVNotas.GotFocus
        ' Records which list the TBNotas toolbar belongs to, the same way each list's GotFocus
        ' handler below does for its own toolbar.
        TBNotas.Tag = LVNotas.Name
    End Sub

    Private Sub LVNotas_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LVNotas.SelectedIndexChanged
        If LVNotas.SelectedItems.Count <> 0 Then
            ' The note is found by matching CodIntNota to the selected item's Tag. If no entry
            ' matches, DscNota keeps its previous text and ReadOnly state.
            Dim R = NotasOT.FirstOrDefault(Function(X) X.CodIntNota = LVNotas.SelectedItems(0).Tag)
            If R IsNot Nothing Then
                DscNota.Text = R.TxtNota
                DscNota.ReadOnly = False
            End If
        Else
            ' With no selection, the text box is emptied and locked so it cannot be edited without
            ' a note behind it.
            DscNota.Text = ""
            DscNota.ReadOnly = True
        End If
    End Sub

    Private Sub LVPDocumentos_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPDocumentos.ColumnClick
        ' Every column of the documents list is sorted as plain text.
        CSPDocumentos.Data = False

        CSPDocumentos.Numeric = False
        If e.Column = CSPDocumentos.SortColumn Then
            ' Reverse the current sort direction for this column.
            CSPDocumentos.Order = If(CSPDocumentos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSPDocumentos.SortColumn = e.Column
            CSPDocumentos.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LVPDocumentos.ListViewItemSorter = CSPDocumentos
        LVPDocumentos.Sort()
    End Sub

    Private Sub LVPDocumentos_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LVPDocumentos.DoubleClick
        ' Opens the document only when a row is selected.
        If LVPDocumentos.SelectedItems.Count <> 0 Then AbrirPrvDocumento()
    End Sub

    Private Sub LVPDocumentos_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles LVPDocumentos.GotFocus
        TBDocumentos.Tag = LVPDocumentos.Name
        ' The shared IncluirDoc and ExcluirDoc buttons copy the enabled state of this list's own
        ' buttons, so the shared toolbar matches whichever documents list last took focus.
        IncluirDoc.Enabled = IncluirPDocumento.Enabled
        ExcluirDoc.Enabled = ExcluirPDocumento.Enabled
    End Sub

    Private Sub LVPDocumentos_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles LVPDocumentos.ItemCheck, LVRDocumentos.ItemCheck
        ' One handler serves both documents lists. The mouse position is read in the list's client
        ' coordinates even when the toggle comes from the keyboard. While Alterar is True, any
        ' toggle with the cursor more than 20 pixels from the left edge is reverted, so only
        ' clicks near the checkbox column can change a row.
        Dim X = CType(sender, ListView).PointToClient(Cursor.Position).X
        If Alterar And X > 20 Then
            e.NewValue = e.CurrentValue
        ElseIf Alterar Then
            ' In "Abrir" mode a toggle also needs MAN014. In other modes no extra permission is
            ' checked here.
            If Tag.ToString.StartsWith("Abrir") Then
                If Funções.VerificarAcesso(Principal.Utilizador, "MAN014", True) = False Then
                    e.NewValue = e.CurrentValue
                    Exit Sub
                End If
            End If
            ' Row index i is matched to the document whose UltAptDoc is i + 1. For example, the
            ' third row (index 2) maps to UltAptDoc 3. A matched document with URLDocMto set
            ' cannot have its check changed.
            Dim R As ObsaRen.URLDoc = Documentos.FirstOrDefault(Function(D) D.UltAptDoc = Convert.ToInt32(e.Index) + 1)
            If R IsNot Nothing Then
                If R.URLDocMto Then
                    e.NewValue = e.CurrentValue
                End If
            End If
        End If
    End Sub

    Private Sub LVPDocumentos_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles LVPDocumentos.ItemChecked
        ' A one-element parameter array describes the single field written: FlgImpDef.
        Dim Parametros(0) As ObsaRen.Functions.Param

        ' Nothing is written while Alterar is False, so check changes made then are not saved
        ' here.
        If Alterar Then
            Parametros(0).Campo = "FlgImpDef"
            Parametros(0).Tipo = DbType.String
            Parametros(0).Valor = If(e.Item.Checked, "S", "N")
            e.Item.Selected = True
            e.Item.Focused = True
            ' The row is located in LinksOts by the item's Tag, not by its index. The check value
            ' is saved as "S" or "N".
            If Funções.BDActualizar("LinksOts", Parametros, "UltAptDoc = " & e.Item.Tag) Then
                ' Column 3 shows the localised text for the new state, and Aplicar is enabled,
                ' only after a successful update. If the update fails, the check mark keeps its
                ' new state while column 3 keeps the old text.
                e.Item.SubItems(3).Text = Funções.LoadString(If(e.Item.Checked, "F0067", "F0068"))
                If Alterar Then Aplicar.Enabled = True
            End If
        End If
    End Sub

    Private Sub LVPedidos_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles LVPedidos.ColumnClick
        ' Column 0 is compared as a number, column 4 as a date, and every other column as text.
        If e.Column = 0 Then
            CSPedidos.Data = False
            CSPedidos.Numeric = True
        Else
            If e.Column = 4 Then
                CSPedidos.Data = True
                CSPedidos.Numeric = False
            Else
                CSPedidos.Data = False
                CSPedidos.Numeric = False
            End If
        End If
        If e.Column = CSPedidos.SortColumn Then
            ' Reverse the current sort direction for this column.
            CSPedidos.Order = If(CSPedidos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSPedidos.SortColumn = e.Column
            CSPedidos.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LVPedidos.ListViewItemSorter = CSPedidos
        LVPedidos.Sort()
    End Sub

    Private Sub LVPedidos_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LVPedidos.DoubleClick
        ' The form's Tag blocks opening orders when it ends with "Pedido". Both conditions are
        ' evaluated, because And does not short-circuit.
        If LVPedidos.SelectedItems.Count <> 0 And Tag.ToString.EndsWith("Pedido") = False Then AbrirPedidos()
    End Sub

    Private Sub LVPedidos_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles LVPedidos.GotFocus
        TBPedidos.Tag = LVPedidos.Name
    End Sub

    Private Sub LVPedidos_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LVPedidos.SelectedIndexChanged
        ' The box is cleared first, so an empty selection or a NroPedido with no matching
        ' ListaPTObs entry leaves it blank.
        ObsPedidos.Text = ""
        If LVPedidos.SelectedItems.Count <> 0 Then
            Dim R = ListaPTObs.FirstOrDefault(Function(X) X.NroPedido = LVPedidos.SelectedItems(0).Text)
            If R IsNot Nothing Then ObsPedidos.Text = R.ObsPedido
        End If
    End Sub

    Private Sub LVPFerramentas_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPFerramentas.ColumnClick
        CSPFerramentas.Data = False

        ' Columns 0 and 1 are compared as text and column 2 as a number. Any higher column keeps
        ' whatever Numeric value the previous click left, because the Select has no Else branch.
        Select Case e.Column
            Case 0
                CSPFerramentas.Numeric = False
            Case 1
                CSPFerramentas.Numeric = False
            Case 2
                CSPFerramentas.Numeric = True
        End Select
        If e.Column = CSPFerramentas.SortColumn Then
            ' Reverse the current sort direction for this column.
            CSPFerramentas.Order = If(CSPFerramentas.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSPFerramentas.SortColumn = e.Column
            CSPFerramentas.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LVPFerramentas.ListViewItemSorter = CSPFerramentas
        LVPFerramentas.Sort()
    End Sub

    Private Sub LVPFerramentas_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LVPFerramentas.DoubleClick
        ' Opens the selected entry only when a row is selected.
        If LVPFerramentas.SelectedItems.Count <> 0 Then AbrirPrvFerramenta()
    End Sub

    Private Sub LVPFerramentas_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles LVPFerramentas.GotFocus
        ' Stores the list name in TBFerramentas.Tag.
        TBFerramentas.Tag = LVPFerramentas.Name
    End Sub

    Private Sub LVPMaoObra_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPMaoObra.ColumnClick
        CSPMaoObra.Data = False

        ' Columns 2 and 3 are compared as numbers, and columns 0, 1 and 4 as text. Columns above 4
        ' keep the previous Numeric value.
        Select Case e.Column
            Case 0
                CSPMaoObra.Numeric = False
            Case 1
                CSPMaoObra.Numeric = False
            Case 2
                CSPMaoObra.Numeric = True
            Case 3
                CSPMaoObra.Numeric = True
            Case 4
                CSPMaoObra.Numeric = False
        End Select
        If e.Column = CSPMaoObra.SortColumn Then
            ' Reverse the current sort direction for this column.
            CSPMaoObra.Order = If(CSPMaoObra.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSPMaoObra.SortColumn = e.Column
            CSPMaoObra.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LVPMaoObra.ListViewItemSorter = CSPMaoObra
        LVPMaoObra.Sort()
    End Sub

    Private Sub LVPMaoObra_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LVPMaoObra.DoubleClick
        ' Opens the selected entry only when a row is selected.
        If LVPMaoObra.SelectedItems.Count <> 0 Then AbrirPrvMaoObra()
    End Sub

    Private Sub LVPMaoObra_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles LVPMaoObra.GotFocus
        ' Stores the list name in TBMaoObra.Tag.
        TBMaoObra.Tag = LVPMaoObra.Name
    End Sub

    Private Sub LVPMateriais_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPMateriais.ColumnClick
        CSPMateriais.Data = False

        ' Columns 3 and 5 are compared as numbers, and columns 0 to 2, 4 and 6 as text. Columns
        ' above 6 keep the previous Numeric value.
        Select Case e.Column
            Case 0
                CSPMateriais.Numeric = False
            Case 1
                CSPMateriais.Numeric = False
            Case 2
                CSPMateriais.Numeric = False
            Case 3
                CSPMateriais.Numeric = True
            Case 4
                CSPMateriais.Numeric = False
            Case 5
                CSPMateriais.Numeric = True
            Case 6
                CSPMateriais.Numeric = False
        End Select
        If e.Column = CSPMateriais.SortColumn Then
            ' Reverse the current sort direction for this column.
            CSPMateriais.Order = If(CSPMateriais.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSPMateriais.SortColumn = e.Column
            CSPMateriais.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LVPMateriais.ListViewItemSorter = CSPMateriais
        LVPMateriais.Sort()
    End Sub

    Private Sub LVPMateriais_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LVPMateriais.DoubleClick
        ' Opens the selected entry only when a row is selected.
        If LVPMateriais.SelectedItems.Count <> 0 Then AbrirPrvMaterial()
    End Sub

    Private Sub LVPMateriais_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles LVPMateriais.GotFocus

        ' Stores the list name in TBMateriais.Tag.
        TBMateriais.Tag = LVPMateriais.Name

    End Sub

    Private Sub LVPontosLeitura_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPontosLeitura.ColumnClick
        ' Both flags are set for each known column: 2, 3 and 5 as numbers, 4 as a date, and the
        ' rest as text. A column above 6 keeps both previous flags.
        Select Case e.Column
            Case 0
                CSPontosLeitura.Data = False
                CSPontosLeitura.Numeric = False
            Case 1
                CSPontosLeitura.Data = False
                CSPontosLeitura.Numeric = False
            Case 2
                CSPontosLeitura.Data = False
                CSPontosLeitura.Numeric = True
            Case 3
                CSPontosLeitura.Data = False
                CSPontosLeitura.Numeric = True
            Case 4
                CSPontosLeitura.Data = True
                CSPontosLeitura.Numeric = False
            Case 5
                CSPontosLeitura.Data = False
                CSPontosLeitura.Numeric = True
            Case 6
                CSPontosLeitura.Data = False
                CSPontosLeitura.Numeric = False
        End Select
        If e.Column = CSPontosLeitura.SortColumn Then
            ' Reverse the current sort direction for this column.
            CSPontosLeitura.Order = If(CSPontosLeitura.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSPontosLeitura.SortColumn = e.Column
            CSPontosLeitura.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LVPontosLeitura.ListViewItemSorter = CSPontosLeitura
        LVPontosLeitura.Sort()

    End Sub

    Private Sub LVPontosLeitura_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LVPontosLeitura.DoubleClick
        ' Opens the reading entry only when a row is selected.
        If LVPontosLeitura.SelectedItems.Count <> 0 Then AbrirRegLeitura()
    End Sub

    Private Sub LVPontosLeitura_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LVPontosLeitura.SelectedIndexChanged
        ' CalcularPrevLeituras runs on every selection change, including when the selection
        ' becomes empty.
        CalcularPrevLeituras()
    End Sub

    Private Sub LVPOutros_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPOutros.ColumnClick
        CSPOutros.Data = False

        ' Column 3 is compared as a number, and columns 0 to 2 and 4 as text. Higher columns keep
        ' the previous Numeric value.
        Select Case e.Column
            Case 0
                CSPOutros.Numeric = False
            Case 1
                CSPOutros.Numeric = False
            Case 2
                CSPOutros.Numeric = False
            Case 3
                CSPOutros.Numeric = True
            Case 4
                CSPOutros.Numeric = False
        End Select
        If e.Column = CSPOutros.SortColumn Then
            ' Reverse the current sort direction for this column.
            CSPOutros.Order = If(CSPOutros.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSPOutros.SortColumn = e.Column
            CSPOutros.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LVPOutros.ListViewItemSorter = CSPOutros
        LVPOutros.Sort()
    End Sub

    Private Sub LVPOutros_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LVPOutros.DoubleClick
        ' Opens the selected entry only when a row is selected.
        If LVPOutros.SelectedItems.Count <> 0 Then AbrirPrvOutros()
    End Sub

    Private Sub LVPOutros_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles LVPOutros.GotFocus
        ' Stores the list name in TBOutros.Tag.
        TBOutros.Tag = LVPOutros.Name
    End Sub

    Private Sub LVPreparacoes_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVPreparacoes.ColumnClick
        ' Every column of the preparations list is sorted as plain text.
        CSPreparacoes.Data = False
        CSPreparacoes.Numeric = False
        If e.Column = CSPreparacoes.SortColumn Then
            ' Reverse the current sort direction for this column.
            CSPreparacoes.Order = If(CSPreparacoes.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSPreparacoes.SortColumn = e.Column
            CSPreparacoes.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LVPreparacoes.ListViewItemSorter = CSPreparacoes
        LVPreparacoes.Sort()
    End Sub

    Private Sub LVPreparacoes_DoubleClick(sender As Object, e As EventArgs) Handles LVPreparacoes.DoubleClick
        ' Opens the preparation only when a row is selected.
        If LVPreparacoes.SelectedItems.Count <> 0 Then AbrirRegPrep()
    End Sub

    Private Sub LVPreparacoes_GotFocus(sender As Object, e As EventArgs) Handles LVPreparacoes.GotFocus
        ' Stores the list name in TBPreparacoes.Tag, like the other lists' GotFocus handlers.
        TBPreparacoes.Tag = LVPreparacoes.Name
    End Sub

End Class
