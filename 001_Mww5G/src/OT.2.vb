' Backs the form's toolbar, context menu and object field, and lists the orders of one object in
' LVOT. Navigation moves Reg, a zero-based index into the main form's object list or among the
' selected tree node's siblings, then calls CarregarObjecto. CarregarObjecto loads the object
' record, writes its code into CodObjecto.Tag and its text into CodObjecto.Text, and, unless
' NObjectos is set, appends the object's filter to CondiçãoAbrirOT, CondImprimir and FiltroOT
' before calling CarregarOT. CarregarConjunto swaps this for a set filter from FConjuntoTrabalhos
' and disables navigation. LimparFiltro_Click later restores every state and work type and returns
' to the current object.
Partial Public Class OT
    Inherits System.Windows.Forms.Form

#Region "Botoes e Menu Items"

    Private Sub Novo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Novo.Click, NovoMenuItem.Click
        ' AndAlso skips the second access check when the first one fails, so IncluirOT runs only
        ' when the user holds both rights.
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR003", True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN024", True) Then IncluirOT()
    End Sub

    Private Sub Repetir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Repetir.Click, RepetirMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR003", True) Then
            ' RepetirOT is only reached with a row selected. Otherwise the user gets the F0756
            ' message.
            If LVOT.SelectedItems.Count <> 0 Then
                RepetirOT()
            Else
                MsgBox(Funções.LoadString("F0756"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        ' Reg zero is the first object, so at the start this beeps and nothing reloads.
        If Reg <> 0 Then
            Reg -= 1
            ' Clearing NObjectos makes CarregarObjecto rebuild the order list for the new object
            ' instead of only refreshing the field. A move also leaves any set listing, so the
            ' clear-filter commands are disabled.
            NObjectos = False
            OTAlterada = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    ' In list mode the object code is the item's first column, and the item is
                    ' selected so the main form follows the move.
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    ' In tree mode Reg counts among the children of the selected node's parent, as
                    ' AbrirObjecto set TotalReg. A move therefore stays under the same parent, and
                    ' Node is kept pointing at the node now shown.
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    ' The node's Tag holds the object code passed to CarregarObjecto.
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            ' The label is one-based. Reg 2 of TotalReg 5 shows "3 / 5".
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        ' The last valid index is TotalReg - 1. With 5 objects, Reg 4 beeps instead of moving.
        If Reg <> TotalReg - 1 Then
            Reg += 1
            NObjectos = False
            OTAlterada = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        If Reg <> TotalReg - 1 Then
            ' Jumps straight to the last index. With 5 objects Reg becomes 4 and the label reads
            ' "5 / 5".
            Reg = TotalReg - 1
            NObjectos = False
            OTAlterada = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub

    Private Sub TiposTrabalho_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TiposTrabalho.Click
        ' A click on the button's own face opens its list of work types rather than doing nothing.
        TiposTrabalho.ShowDropDown()
    End Sub

    Private Sub Objecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Objecto.Click
        ' Opens the same object picker that F4 opens in the object field.
        SeleccionarObjecto()
    End Sub

    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        ' Opening needs a selected order. Otherwise the same F0756 message as Repetir is shown.
        If LVOT.SelectedItems.Count <> 0 Then AbrirOT() Else MsgBox(Funções.LoadString("F0756"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
    End Sub

    Private Sub CMOT_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMOT.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' MousePosition is in screen coordinates, which is what ContextMenuStrip.Show(x, y)
        ' expects, so the menu opens at the pointer.
        CMOT.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CodObjecto_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.GotFocus
        ' Kept so LostFocus can tell whether the text was changed.
        Texto = CodObjecto.Text
    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Clearing Texto makes LostFocus, fired by LVOT.Select, look the object up again.
            Texto = ""
            NObjectos = False
            LVOT.Select()
        ElseIf e.KeyCode = Keys.F4 Then
            ' F4 opens the object picker without leaving the field.
            SeleccionarObjecto()
        End If
    End Sub

    Private Sub CodObjecto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        ' An emptied box gets its previous text back. Otherwise, while the text still starts with
        ' the code in Tag the code is kept, and a new text becomes the code looked up.
        If CodObjecto.Text = "" Then
            CodObjecto.Text = Texto
        ElseIf CodObjecto.Text <> Texto Then
            ' For example, with Tag "B12", the text "B12 - Pump" keeps the code "B12", while
            ' typing "C7" makes "C7" the code. With no code yet, the whole text becomes the code.
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then CodObjecto.Tag = CodObjecto.Text
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
            ' Clearing NObjectos lets the lookup list the new object's orders rather than keep a
            ' set listing.
            NObjectos = False
            VerificarObjecto()
        End If
    End Sub

    Private Sub CodObjecto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.TextChanged
        ' A text that no longer starts with the code drops the code.
        If CodObjecto.Tag IsNot Nothing AndAlso CodObjecto.Text.StartsWith(CodObjecto.Tag) = False Then CodObjecto.Tag = ""
    End Sub

    Private Sub Conjunto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click
        ' Opens the set dialog. Only an OK there changes the list.
        CarregarConjunto()
    End Sub

    Private Sub EstadoOT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstadoOT.Click
        ' As with the work types, a click on the face opens the list of states.
        EstadoOT.ShowDropDown()
    End Sub

    ''' <summary>
    ''' Each state is a toolbar item with a context-menu twin: a click on either flips both and the
    ''' matching option of the set dialog, then the orders are listed again with the new states.
    ''' </summary>
    Private Sub EstadoOTProgramada_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstadoOTProgramada.Click, EstadoOTProgramadaMenuItem.Click
        EstadoOTProgramada.Checked = Not EstadoOTProgramada.Checked
        EstadoOTProgramadaMenuItem.Checked = EstadoOTProgramada.Checked
        FConjuntoTrabalhos.OTProgramada.Checked = EstadoOTProgramada.Checked
        ActualizarEstadosOT()
    End Sub

    Private Sub EstadoOTEmCurso_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstadoOTEmCurso.Click, EstadoOTEmCursoMenuItem.Click
        EstadoOTEmCurso.Checked = Not EstadoOTEmCurso.Checked
        EstadoOTEmCursoMenuItem.Checked = EstadoOTEmCurso.Checked
        FConjuntoTrabalhos.OTCurso.Checked = EstadoOTEmCurso.Checked
        ActualizarEstadosOT()
    End Sub

    Private Sub EstadoOTExecutada_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstadoOTExecutada.Click, EstadoOTExecutadaMenuItem.Click
        EstadoOTExecutada.Checked = Not EstadoOTExecutada.Checked
        EstadoOTExecutadaMenuItem.Checked = EstadoOTExecutada.Checked
        FConjuntoTrabalhos.OTExecutada.Checked = EstadoOTExecutada.Checked
        ActualizarEstadosOT()
    End Sub

    Private Sub EstadoOTAprovada_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstadoOTAprovada.Click, EstadoOTAprovadaMenuItem.Click
        EstadoOTAprovada.Checked = Not EstadoOTAprovada.Checked
        EstadoOTAprovadaMenuItem.Checked = EstadoOTAprovada.Checked
        FConjuntoTrabalhos.OTAprovada.Checked = EstadoOTAprovada.Checked
        ActualizarEstadosOT()
    End Sub

    Private Sub EstadoOTTerminada_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstadoOTTerminada.Click, EstadoOTTerminadaMenuItem.Click
        EstadoOTTerminada.Checked = Not EstadoOTTerminada.Checked
        EstadoOTTerminadaMenuItem.Checked = EstadoOTTerminada.Checked
        FConjuntoTrabalhos.OTTerminada.Checked = EstadoOTTerminada.Checked
        ActualizarEstadosOT()
    End Sub

    Private Sub EstadoOTNaoRealizada_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstadoOTNaoRealizada.Click, EstadoOTNaoRealizadaMenuItem.Click
        EstadoOTNaoRealizada.Checked = Not EstadoOTNaoRealizada.Checked
        EstadoOTNaoRealizadaMenuItem.Checked = EstadoOTNaoRealizada.Checked
        FConjuntoTrabalhos.OTNaoRealizada.Checked = EstadoOTNaoRealizada.Checked
        ActualizarEstadosOT()
    End Sub

    Private Sub EstadoOTEncerrada_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstadoOTEncerrada.Click, EstadoOTEncerradaMenuItem.Click
        EstadoOTEncerrada.Checked = Not EstadoOTEncerrada.Checked
        EstadoOTEncerradaMenuItem.Checked = EstadoOTEncerrada.Checked
        FConjuntoTrabalhos.OTEncerrada.Checked = EstadoOTEncerrada.Checked
        ActualizarEstadosOT()
    End Sub

    Private Sub ActualizarEstadosOT()
        ' With no state checked VerificarEstadoOT shows its message and empties the list.
        NObjectos = False
        ' CarregarObjecto gets NObjectos as False, so it rebuilds the list for the code in Tag
        ' with the new state choices. VerificarObjecto then runs on that code.
        If VerificarEstadoOT() Then
            CarregarObjecto(CodObjecto.Tag)
            VerificarObjecto()
        End If
    End Sub

    Private Sub Excluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        ' ExcluirOT checks the user's rights on the selected order itself.
        If LVOT.SelectedItems.Count <> 0 Then ExcluirOT() Else MsgBox(Funções.LoadString("F0756"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
    End Sub

    Private Sub Imprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        ' Printing needs the PAR017 right. With no rows listed, a message is shown instead.
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR017", True) Then
            If LVOT.Items.Count <> 0 Then
                ImprimirOT()
            Else
                ' The message key depends on the product. "AWW" and "AWWE" use F1569, and every
                ' other product uses F0757.
                MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1569", "F0757")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub

    Private Sub LimparFiltro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click
        ' Drops the set filter and every state or work-type choice, and goes back to the object of
        ' the main list (item Reg) or tree (selected node other than the root).
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        ' CondImprimir and FiltroOT are emptied because CarregarObjecto only appends to them. The
        ' reload below then adds just the object's own filter.
        ConjuntoActivo = False
        NObjectos = False
        CondImprimir = ""
        FiltroOT = ""
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                ' With an empty main list every field falls back to empty text and the default
                ' colour. All navigation is then disabled, since Reg has nothing to index.
                CodObjecto.Tag = If(.Items.Count <> 0, .Items(Reg).Text, "")
                ' The field shows code and name from the item's second column, for example "B12 -
                ' Pump". The Tag keeps only "B12".
                CodObjecto.Text = If(.Items.Count <> 0, .Items(Reg).Text & " - " & .Items(Reg).SubItems(1).Text, "")
                CodObjecto.ForeColor = If(.Items.Count <> 0, .Items(Reg).ForeColor, SystemColors.WindowText)
                MoveFirst.Enabled = .Items.Count <> 0
                MoveLast.Enabled = .Items.Count <> 0
                MoveNext.Enabled = .Items.Count <> 0
                MovePrevious.Enabled = .Items.Count <> 0
                Registo.Enabled = .Items.Count <> 0
            End With
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            With Principal.TVObj
                ' Only a selected node below the root stands for an object. The root, or no
                ' selection, leaves the field empty.
                Dim ComNo As Boolean = .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0
                CodObjecto.Tag = If(ComNo, .SelectedNode.Tag, "")
                CodObjecto.Text = If(ComNo, .SelectedNode.Text, "")
                CodObjecto.ForeColor = If(ComNo, .SelectedNode.ForeColor, SystemColors.WindowText)
                MoveFirst.Enabled = ComNo
                MoveLast.Enabled = ComNo
                MoveNext.Enabled = ComNo
                MovePrevious.Enabled = ComNo
                Registo.Enabled = ComNo
            End With
        End If
        ' Both the toolbar items and their context-menu twins are checked, so the two menus agree.
        For Each Item As ToolStripMenuItem In {EstadoOTProgramada, EstadoOTEmCurso, EstadoOTExecutada, EstadoOTAprovada, EstadoOTTerminada, EstadoOTNaoRealizada, EstadoOTEncerrada,
                                               EstadoOTProgramadaMenuItem, EstadoOTEmCursoMenuItem, EstadoOTExecutadaMenuItem, EstadoOTAprovadaMenuItem, EstadoOTTerminadaMenuItem, EstadoOTNaoRealizadaMenuItem, EstadoOTEncerradaMenuItem}
            Item.Checked = True
        Next
        For Each Item As ToolStripMenuItem In TiposTrabalho.DropDownItems
            Item.Checked = True
        Next
        For Each Item As ToolStripMenuItem In TiposTrabalhoMenuItem.DropDownItems
            Item.Checked = True
        Next
        ' The work-type entries are all marked active too, matching the checked menu items above.
        For Each Item In LTipoTrabalhos
            Item.Activo = True
        Next
        ' With no object the list is cleared rather than listing the orders of every object.
        If Not String.IsNullOrEmpty(CodObjecto.Tag) Then
            CarregarObjecto(CodObjecto.Tag)
        Else
            ' The status text is cleared along with the rows so no stale count remains.
            LVOT.Items.Clear()
            StatusLabel.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Columns as CarregarOT fills them; columns 6 to 8 compare as dates. The print order follows
    ''' the list order.
    ''' </summary>
    Private Sub LVOT_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVOT.ColumnClick
        ' The print order always names a field of the Calibra table, matching how the list is
        ' filled.
        OrdemImprimir.Tabela = "Calibra"
        CSOT.Data = (e.Column >= 6)
        CSOT.Numeric = False
        ' Each list column maps to the field the printed report sorts by. A column outside 0 to 8
        ' leaves the previous field unchanged.
        Select Case e.Column
            Case 0 : OrdemImprimir.Campo = "CodObjeto"
            Case 1 : OrdemImprimir.Campo = "CodOrdClb"
            Case 2 : OrdemImprimir.Campo = "DscOrdClb"
            Case 3 : OrdemImprimir.Campo = "Entidade"
            Case 4 : OrdemImprimir.Campo = "Interventor"
            Case 5 : OrdemImprimir.Campo = "StaOrdClb"
            Case 6 : OrdemImprimir.Campo = "DataProg"
            Case 7 : OrdemImprimir.Campo = "DatIniClb"
            Case 8 : OrdemImprimir.Campo = "DatFimClb"
        End Select
        ' The same column again flips both orders; a new column starts ascending.
        If e.Column = CSOT.SortColumn Then
            CSOT.Order = If(CSOT.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            OrdemImprimir.Ordem = If(OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)
        Else
            CSOT.SortColumn = e.Column
            CSOT.Order = SortOrder.Ascending
            OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End If
        ' Assigning CSOT and calling Sort reorders the rows with the column, date flag and order
        ' just set.
        LVOT.ListViewItemSorter = CSOT
        LVOT.Sort()
        LVOT.SetSortIcon(CSOT.SortColumn, CSOT.Order)
    End Sub

    Private Sub LVOT_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LVOT.DoubleClick
        ' A double-click on a row opens that order, like the Abrir button.
        If LVOT.SelectedItems.Count <> 0 Then AbrirOT()
    End Sub

    Private Sub LVOT_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVOT.KeyDown
        ' Enter on a selected row opens it. Without a selection the key is ignored.
        If LVOT.SelectedItems.Count <> 0 AndAlso e.KeyCode = Keys.Enter Then AbrirOT()
    End Sub

    Private Sub LVOT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LVOT.SelectedIndexChanged
        ' Only in a set listing (NObjectos) does the selected row's object fill the object field;
        ' CarregarObjecto then does not reload the list.
        If NObjectos AndAlso LVOT.SelectedItems.Count <> 0 Then CarregarObjecto(LVOT.SelectedItems(0).Text)
    End Sub

    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        ' Reg zero is already the first object, so a click there only beeps.
        If Reg <> 0 Then
            ' Same steps as the other moves. Clearing NObjectos makes CarregarObjecto rebuild the
            ' list for object 0.
            Reg = 0
            NObjectos = False
            OTAlterada = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items(Reg).Text)
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        Else
            Beep()
        End If
    End Sub

#End Region

#Region "Subs Functions"

    ''' <summary>
    ''' Syncs this form with the main form's current object, in list or tree mode. It sets TotalReg
    ''' and Reg, shows the "n / total" label and loads the object. When there are no objects, it
    ''' clears the field and list and disables navigation.
    ''' </summary>
    Public Sub AbrirObjecto()
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                TotalReg = .Items.Count
                If TotalReg <> 0 Then
                    If .SelectedItems.Count <> 0 Then
                        ' The main form's selection wins, so Reg follows whatever the user picked
                        ' there.
                        Reg = .SelectedItems(0).Index
                    Else
                        ' With nothing selected, the item at the kept Reg is selected instead, so
                        ' the main list shows the same object.
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End If
                    Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    CarregarObjecto(.Items(Reg).Text)
                Else
                    ' With no objects, the field, its code and the order list are emptied.
                    ' Navigation is disabled.
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText
                    LVOT.Items.Clear()
                    ' Unlike the other labels this one uses Reg itself. With Reg 0 it reads "0 /
                    ' 0".
                    Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                End If
            End With
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            With Principal.TVObj
                ' TotalReg counts the selected node's siblings. With the root or nothing selected,
                ' it counts the root's children.
                If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                    TotalReg = .SelectedNode.Parent.Nodes.Count
                Else
                    TotalReg = .Nodes(0).Nodes.Count
                End If
                ' Either branch above sets TotalReg from the current tree, so no count from a
                ' previous call is kept.
                If TotalReg <> 0 Then
                    If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                        Node = .SelectedNode
                        Reg = .SelectedNode.Index
                    Else
                        ' Without an object node selected, child Reg of the first root node is
                        ' selected and made visible.
                        .SelectedNode = .Nodes(0).Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        Node = .SelectedNode
                    End If
                    Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                    ' The object code is taken from the selected node's Tag, as in the move
                    ' handlers.
                    CarregarObjecto(.SelectedNode.Tag)
                Else
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText
                    LVOT.Items.Clear()
                    Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                End If
            End With
        End If
    End Sub

    Public Sub AbrirOT()
        ' The user check uses the order code from the row's second column. When it fails, the
        ' dialog never opens, but the status and focus below still refresh.
        If Funções.VerificarUtilizadorOT(Principal.Utilizador, LVOT.SelectedItems(0).SubItems(1).Text, True) Then
            ' RegOT is told by its Tag to open the selected order and is shown modally.
            Dim FOT As New RegOT With {.Tag = "AbrirOT"}
            FOT.ShowDialog()
            ' With NObjectos set, the CarregarObjecto call below only refreshes the object field
            ' from the row's code and leaves the rows as they are. Later row selections also fill
            ' the field, through LVOT_SelectedIndexChanged.
            NObjectos = True
            OTAlterada = True
            CarregarObjecto(LVOT.SelectedItems(0).Text)
        End If
        ' With rows listed, the status reads the count plus the F0432 text, for example "12 "
        ' followed by that text. An empty list shows nothing.
        StatusLabel.Text = If(LVOT.Items.Count <> 0, CStr(LVOT.Items.Count) & " " & Funções.LoadString("F0432"), "")
        LVOT.Select()
        LVOT.Focus()
    End Sub

    ''' <summary>
    ''' Replaces the single-object listing with the orders that match a condition built in
    ''' FConjuntoTrabalhos. It then mirrors the dialog's state choices onto both menus and enables
    ''' the clear-filter commands.
    ''' </summary>
    Public Sub CarregarConjunto()
        ' The dialog receives the current object code so it can start from it.
        FConjuntoTrabalhos.CodObjecto.Tag = CodObjecto.Tag
        If FConjuntoTrabalhos.ShowDialog() = DialogResult.OK Then
            ' The object field is cleared because the set may span many objects.
            LVOT.Items.Clear()
            CodObjecto.Tag = ""
            CodObjecto.Text = ""
            CodObjecto.ForeColor = SystemColors.WindowText
            ConjuntoActivo = True
            ' NObjectos makes CarregarObjecto, called for the first row below, only fill the field
            ' instead of replacing the set listing.
            NObjectos = True
            ' The dialog's condition is kept in CondiçãoAbrirOT and is the one CarregarOT lists
            ' with.
            CondiçãoAbrirOT = FConjuntoTrabalhos.Condição
            CarregarOT(CondiçãoAbrirOT)
            With LVOT
                ' An empty result leaves no row selected and the object field empty.
                If .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    CarregarObjecto(.Items(0).Text)
                End If
            End With
            ' Clearing the filter is the only way back to a single object, since navigation is
            ' disabled below.
            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True
            ' State choices made in the dialog are copied to both the toolbar items and the
            ' context-menu twins.
            EstadoOTProgramada.Checked = FConjuntoTrabalhos.OTProgramada.Checked
            EstadoOTProgramadaMenuItem.Checked = FConjuntoTrabalhos.OTProgramada.Checked
            EstadoOTEmCurso.Checked = FConjuntoTrabalhos.OTCurso.Checked
            EstadoOTEmCursoMenuItem.Checked = FConjuntoTrabalhos.OTCurso.Checked
            EstadoOTExecutada.Checked = FConjuntoTrabalhos.OTExecutada.Checked
            EstadoOTExecutadaMenuItem.Checked = FConjuntoTrabalhos.OTExecutada.Checked
            EstadoOTAprovada.Checked = FConjuntoTrabalhos.OTAprovada.Checked
            EstadoOTAprovadaMenuItem.Checked = FConjuntoTrabalhos.OTAprovada.Checked
            EstadoOTTerminada.Checked = FConjuntoTrabalhos.OTTerminada.Checked
            EstadoOTTerminadaMenuItem.Checked = FConjuntoTrabalhos.OTTerminada.Checked
            EstadoOTNaoRealizada.Checked = FConjuntoTrabalhos.OTNaoRealizada.Checked
            EstadoOTNaoRealizadaMenuItem.Checked = FConjuntoTrabalhos.OTNaoRealizada.Checked
            EstadoOTEncerrada.Checked = FConjuntoTrabalhos.OTEncerrada.Checked
            EstadoOTEncerradaMenuItem.Checked = FConjuntoTrabalhos.OTEncerrada.Checked
            ' The list no longer follows Reg, so every move button and the record label are
            ' disabled.
            MoveFirst.Enabled = False
            MoveLast.Enabled = False
            MoveNext.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Loads the object record for a code and shows it in the field. When not in a set listing and
    ''' VerificarEstadoOT passes, it also extends the list, print and description filters with that
    ''' object and lists its orders through CarregarOT.
    ''' </summary>
    Public Sub CarregarObjecto(ByVal Objecto As String)
        Dim CodObjLng As String = String.Empty
        With RegObjecto
            .CodObjecto = Objecto
            ' A cost-centre login loads the record with "I" and the login's code, and a client
            ' login uses "E". Any other login, or one with an empty code, goes by the current
            ' user.
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If
            ' Tag and text come from the loaded record, not from the argument. The text is shown
            ' upper-case, and an inactive object is grey.
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
            If Not NObjectos AndAlso VerificarEstadoOT() Then
                If Principal.ModoVisualizacaoObjectos = "Lista" Then
                    ' In list mode only orders of this exact object are added to the condition.
                    ' The code passes through FixString before it goes into the quoted SQL.
                    CondiçãoAbrirOT &= "AND Calibra.CodObjeto = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' "
                ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                    ' In tree mode the object's CodObjLng is read so the orders of objects below
                    ' it in the tree can be included.
                    Using Obj As DataSet = Funções.BDSelect("SELECT CodObjLng FROM Objectos WHERE CodObjeto = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "'")
                        If Obj.Tables.Count <> 0 AndAlso Obj.Tables(0).Rows.Count <> 0 Then
                            Try
                                ' A null column gives "". Any error while reading leaves CodObjLng
                                ' empty, which falls back to the exact-code condition.
                                CodObjLng = CStr(If(Not Obj.Tables(0).Rows(0).IsNull("CodObjLng"), Obj.Tables(0).Rows(0).Item("CodObjLng"), ""))
                            Catch ex As Exception
                            End Try
                        End If
                        Obj.Clear()
                    End Using
                    ' With a CodObjLng, the condition takes this object or any object whose
                    ' CodObjLng matches the LIKE pattern ToChildTree builds from CodObjLng plus a
                    ' dot. Without one, only the exact code is used.
                    CondiçãoAbrirOT &= If(CodObjLng <> "", "AND (Calibra.CodObjeto = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' OR Objectos.CodObjLng LIKE '" & Funções.FixString(CodObjLng & ".").ToChildTree & "') ", "AND Calibra.CodObjeto = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' ")
                End If
                ' The print condition and the filter description are only extended when there is a
                ' code. They use the report's {Table.Field} syntax and ToChildTreePrint in place
                ' of ToChildTree.
                If CodObjecto.Tag <> "" Then
                    If Principal.ModoVisualizacaoObjectos = "Lista" Then
                        CondImprimir &= "AND {Calibra.CodObjeto} = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' "
                    ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                        CondImprimir &= If(CodObjLng <> "", "AND ({Calibra.CodObjeto} = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' OR {Objectos.CodObjLng} LIKE '" & Funções.FixString(CodObjLng & ".").ToChildTreePrint & "') ", "AND {Calibra.CodObjeto} = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' ")
                    End If
                    ' Adds a line to the filter description with a product-dependent label, F1589
                    ' for "AWW" or "AWWE" and F0758 otherwise, followed by the field's text.
                    FiltroOT &= Environment.NewLine & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1589", "F0758")) & ": " & CodObjecto.Text
                End If
                ' CarregarOT lists the orders with the whole condition built so far, including
                ' this object's part.
                CarregarOT(CondiçãoAbrirOT)
            End If
        End With
    End Sub

#End Region

End Class
