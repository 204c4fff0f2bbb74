' Handles the parameter list view and record navigation for the form. Column clicks sort the list
' through the CSParametros comparer, and double-click or Enter opens the selected parameter in
' automatic or manual mode, depending on TipoParametro. Checking an item changes a flag on
' ImpParamAuto or saves a manual parameter, but only while Alterar is True. The four navigation
' buttons move Reg within 0 to TotalReg - 1 over the source named by Me.Tag: the client list, the
' object list or the object tree in Principal. They then reload the record and update the Registo
' label. AbrirCliente and AbrirObjecto must run first, because they set Reg and TotalReg from the
' host control's selection.
Imports ObsaRen
Imports WindowsControl
Imports GalteTra
Imports PluginAcessos
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Data.OleDb

Partial Public Class RegParametros

    Inherits System.Windows.Forms.Form

    ' Campos do Registo

    Private Sub LVParametros_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles LVParametros.ColumnClick

        'if column is of type "Data"
        CSParametros.Data = False

        ' Column 0 is compared as text and columns 1 to 13 as numbers. A column outside 0 to 13
        ' keeps the Numeric value from the previous click. Data is cleared first, so no column is
        ' compared as a date.
        Select Case e.Column

            Case 0 'Descrição
                CSParametros.Numeric = False

            Case 1 'Critério
                CSParametros.Numeric = True

            Case 2
                CSParametros.Numeric = True

            Case 3
                CSParametros.Numeric = True

            Case 4
                CSParametros.Numeric = True

            Case 5
                CSParametros.Numeric = True

            Case 6
                CSParametros.Numeric = True

            Case 7
                CSParametros.Numeric = True

            Case 8
                CSParametros.Numeric = True

            Case 9
                CSParametros.Numeric = True

            Case 10
                CSParametros.Numeric = True

            Case 11
                CSParametros.Numeric = True

            Case 12
                CSParametros.Numeric = True

            Case 13
                CSParametros.Numeric = True

        End Select

        ' Clicking the current sort column again reverses the order, while a new column always
        ' starts ascending. For example, clicking column 3 twice gives ascending and then
        ' descending.
        If e.Column = CSParametros.SortColumn Then

            CSParametros.Order = If(CSParametros.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)

        Else

            CSParametros.SortColumn = e.Column
            CSParametros.Order = SortOrder.Ascending

        End If

        ' The comparer is assigned before Sort so that the sort uses the column and order set
        ' above. SetSortIcon then draws the arrow on the same header.
        LVParametros.ListViewItemSorter = CSParametros
        LVParametros.Sort()

        LVParametros.SetSortIcon(CSParametros.SortColumn, CSParametros.Order)

    End Sub


    Private Sub LVParametros_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVParametros.DoubleClick

        ' Nothing happens without a selection. TipoParametro True opens the automatic parameter,
        ' and False opens the manual one.
        If LVParametros.SelectedItems.Count <> 0 Then

            If TipoParametro Then

                AbrirParamAutomatico()

            Else

                AbrirParamManual()

            End If

        End If

    End Sub


    Private Sub LVParametros_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles LVParametros.ItemCheck

        ' Alterar is False while the list is being refilled, so check changes made by code are not
        ' recorded as user edits.
        If Alterar Then

            If TipoParametro Then

                ' Analise is set to 6 on every check change in automatic mode, even when no tag
                ' below matches.
                ImpParamAuto.Analise = 6

                ' The item's Tag string chooses which ImpParamAuto flag changes. ItemCheck fires
                ' before the check state is applied, so e.NewValue is read instead of the item's
                ' Checked property. NewValue <> 0 maps Unchecked to False and both Checked and
                ' Indeterminate to True.
                Select Case LVParametros.Items(e.Index).Tag.ToString

                    Case "CM" : ImpParamAuto.E_CM = (e.NewValue <> 0)
                    Case "CMP" : ImpParamAuto.E_CMP = (e.NewValue <> 0)
                    Case "CMCD" : ImpParamAuto.E_CMCD = (e.NewValue <> 0)
                    Case "CMC" : ImpParamAuto.E_CMC = (e.NewValue <> 0)
                    Case "CPI" : ImpParamAuto.E_CPI = (e.NewValue <> 0)
                    Case "CLM" : ImpParamAuto.E_CLM = (e.NewValue <> 0)
                    Case "CSE" : ImpParamAuto.E_CSE = (e.NewValue <> 0)

                    Case "NOT" : ImpParamAuto.T_NOT = (e.NewValue <> 0)
                    Case "NOTP" : ImpParamAuto.T_NOTP = (e.NewValue <> 0)
                    Case "NOTCD" : ImpParamAuto.T_NOTCD = (e.NewValue <> 0)
                    Case "NAV" : ImpParamAuto.T_NAV = (e.NewValue <> 0)
                    Case "NOTR" : ImpParamAuto.T_NOTR = (e.NewValue <> 0)
                    Case "NOTRP" : ImpParamAuto.T_NOTRP = (e.NewValue <> 0)
                    Case "NOTRN" : ImpParamAuto.T_NOTRN = (e.NewValue <> 0)
                    Case "NOTRC" : ImpParamAuto.T_NOTRC = (e.NewValue <> 0)

                    Case "NPT" : ImpParamAuto.T_NPT = (e.NewValue <> 0)
                    Case "NPA" : ImpParamAuto.T_NPA = (e.NewValue <> 0)
                    Case "NPR" : ImpParamAuto.T_NPR = (e.NewValue <> 0)

                    Case "RF" : ImpParamAuto.T_RF = (e.NewValue <> 0)
                    Case "TRQ" : ImpParamAuto.T_TRQ = (e.NewValue <> 0)
                    Case "TF" : ImpParamAuto.T_TF = (e.NewValue <> 0)
                    Case "TIA" : ImpParamAuto.T_TIA = (e.NewValue <> 0)
                    Case "TIM" : ImpParamAuto.T_TIM = (e.NewValue <> 0)
                    Case "TDE" : ImpParamAuto.T_TDE = (e.NewValue <> 0)
                    Case "PDI" : ImpParamAuto.T_PDI = (e.NewValue <> 0)
                    Case "TDM" : ImpParamAuto.T_TDM = (e.NewValue <> 0)
                    Case "TDM-T" : ImpParamAuto.T_TDMT = (e.NewValue <> 0)
                    Case "TDR" : ImpParamAuto.T_TDR = (e.NewValue <> 0)
                    Case "TDR-T" : ImpParamAuto.T_TDRT = (e.NewValue <> 0)

                    Case "HHT" : ImpParamAuto.O_HHT = (e.NewValue <> 0)
                    Case "HHMP" : ImpParamAuto.O_HHMP = (e.NewValue <> 0)
                    Case "HHMN" : ImpParamAuto.O_HHMN = (e.NewValue <> 0)
                    Case "HHMC" : ImpParamAuto.O_HHMC = (e.NewValue <> 0)

                End Select

            Else

                ' In manual mode, ImpParamManual is set to 6 before saving. A Tag of -1 marks the
                ' empty document row, which is never saved. Any other Tag is converted to an
                ' integer id and saved with its new checked state.
                ImpParamManual = 6

                'Não selecciona o Documento vazio
                If LVParametros.Items(e.Index).Tag <> -1 Then

                    GravarImpParamManual(CInt(LVParametros.Items(e.Index).Tag), (e.NewValue <> 0))

                End If

            End If

            ' The clicked row is selected and focused, so the checked item becomes the current
            ' one. VerificarMenuAnalises then refreshes the menu to match the new flags.
            LVParametros.Items(e.Index).Selected = True
            LVParametros.Items(e.Index).Focused = True

            VerificarMenuAnalises()

        End If

    End Sub


    Private Sub LVParametros_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles LVParametros.KeyDown

        ' Enter mirrors double-click, and other keys are ignored.
        If LVParametros.SelectedItems.Count <> 0 Then

            If e.KeyCode = Keys.Enter Then

                If TipoParametro Then

                    AbrirParamAutomatico()

                Else

                    AbrirParamManual()

                End If

            End If

        End If

    End Sub


    ''' <summary>
    ''' Pressing this button when already on the first record only beeps. Any move clears NObjectos
    ''' and disables both clear-filter controls, the same as the other three buttons.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveFirst.Click

        If Reg <> 0 Then

            Reg = 0 'Primeiro

            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            ' For clients, the record is reloaded from the item text at Reg in the host list. That
            ' item is also selected and scrolled into view, so the host list follows the form.
            If Me.Tag = "Clientes" Then

                With Principal.SelCliente.LVParam

                    CarregarCliente(.Items(Reg).Text)

                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                End With

            End If

            If Me.Tag = "Objectos" Then

                ' In list mode, Reg indexes the list items directly. In tree mode, Reg indexes the
                ' siblings of the currently selected node, so that node must have a parent. Node
                ' and the tree selection move together, and the object is loaded from the node's
                ' Tag.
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

                        CarregarObjecto(CStr(.SelectedNode.Tag))

                    End With

                End If

            End If

            ' The label shows a one-based position: Reg 0 with TotalReg 12 gives "1 / 12".
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

        Else

            Beep()

        End If

    End Sub

    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveLast.Click

        ' The last index is TotalReg - 1, so with 12 records Reg becomes 11 and the label reads
        ' "12 / 12". Pressing again only beeps.
        If Reg <> (TotalReg - 1) Then

            Reg = TotalReg - 1 'Ultimo

            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            If Me.Tag = "Clientes" Then

                With Principal.SelCliente.LVParam

                    CarregarCliente(.Items(Reg).Text)

                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                End With

            End If

            If Me.Tag = "Objectos" Then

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

                        CarregarObjecto(CStr(.SelectedNode.Tag))

                    End With

                End If

            End If

            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

        Else

            Beep()

        End If

    End Sub

    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveNext.Click

        ' Moving forward stops at TotalReg - 1. For example, Reg 4 of 12 becomes 5 and the label
        ' shows "6 / 12". At the last record the button only beeps.
        If Reg <> (TotalReg - 1) Then

            Reg = Reg + 1 'Próximo

            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            If Me.Tag = "Clientes" Then

                With Principal.SelCliente.LVParam

                    CarregarCliente(.Items(Reg).Text)

                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                End With

            End If

            If Me.Tag = "Objectos" Then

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

                        CarregarObjecto(CStr(.SelectedNode.Tag))

                    End With

                End If

            End If

            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

        Else

            Beep()

        End If

    End Sub

    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MovePrevious.Click

        ' Moving back stops at index 0, where the button only beeps. For example, Reg 5 becomes 4
        ' and the label shows "5 / 12".
        If Reg <> 0 Then

            Reg = Reg - 1 'Anterior

            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            If Me.Tag = "Clientes" Then

                With Principal.SelCliente.LVParam

                    CarregarCliente(.Items(Reg).Text)

                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                End With

            End If

            If Me.Tag = "Objectos" Then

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

                        CarregarObjecto(CStr(.SelectedNode.Tag))

                    End With

                End If

            End If

            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

        Else

            Beep()

        End If

    End Sub

    Private Sub Parametros_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Parametros.Click

        ' Alterar is turned off around the mode switch, so ItemCheck events raised while
        ' VerificarParametro refills the list skip the update code.
        Cursor = Cursors.WaitCursor

        Alterar = False

        ' Each click flips between automatic and manual parameters.
        TipoParametro = Not TipoParametro

        VerificarParametro()

        Alterar = True

        Cursor = Cursors.Default

    End Sub

    Public Sub AbrirCliente()

        With Principal.SelCliente.LVParam

            ' TotalReg is taken from the host client list on each open.
            TotalReg = .Items.Count

            If TotalReg <> 0 Then

                ' A selection in the host list sets Reg. Without one, the existing Reg value is
                ' selected there instead, so Reg must already be below the item count.
                If .SelectedItems.Count <> 0 Then

                    Reg = .SelectedItems.Item(0).Index

                Else

                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                End If

                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

                ' The label is set before loading, so it shows the position even if loading
                ' changes other fields.
                CarregarCliente(.Items(Reg).Text)

            Else

                ' With an empty list, the code field and parameters are cleared and navigation is
                ' disabled. The label uses Reg without the +1, so Reg 0 shows "0 / 0".
                ' VerificarParametro still runs so the parameter view matches the empty record.
                CodEntidade.Tag = ""
                CodEntidade.Text = ""

                LVParametros.Items.Clear()

                Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)

                MoveFirst.Enabled = False
                MoveLast.Enabled = False
                MoveNext.Enabled = False
                MovePrevious.Enabled = False
                Registo.Enabled = False

                VerificarParametro()

            End If

        End With

    End Sub

    Public Sub AbrirObjecto()

        If Principal.ModoVisualizacaoObjectos = "Lista" Then

            ' List mode follows the same steps as AbrirCliente, using Principal.ListView instead
            ' of the client list.
            With Principal.ListView

                TotalReg = .Items.Count

                If TotalReg <> 0 Then

                    If .SelectedItems.Count <> 0 Then

                        Reg = .SelectedItems.Item(0).Index

                    Else

                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()

                    End If

                    Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

                    CarregarObjecto(.Items(Reg).Text)

                Else

                    CodEntidade.Tag = ""
                    CodEntidade.Text = ""
                    ' The object path also resets the code's text colour, which the client path
                    ' does not do.
                    CodEntidade.ForeColor = SystemColors.WindowText

                    LVParametros.Items.Clear()

                    Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)

                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False

                    VerificarParametro()

                End If

            End With

        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

            With Principal.TVObj

                ' Only a selected non-root node uses its own siblings as the record set.
                If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then

                    If .SelectedNode.Parent.Nodes.Count <> 0 Then

                        TotalReg = .SelectedNode.Parent.Nodes.Count

                    End If

                ' A root node (level 0) or no selection falls back to the children of the first
                ' root, so TotalReg is 0 when that root has no children.
                Else

                    TotalReg = .Nodes(0).Nodes.Count

                End If

                If TotalReg <> 0 Then

                    ' A selected non-root node gives Reg its sibling index. Otherwise the Reg-th
                    ' child of the first root is selected, so Reg must be below that root's child
                    ' count. Node is kept equal to the selection either way, which the tree branch
                    ' of the navigation buttons relies on.
                    If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then

                        Node = .SelectedNode
                        Reg = .SelectedNode.Index

                    Else

                        .SelectedNode = .Nodes(0).Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        Node = .SelectedNode

                    End If

                    Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

                    ' The object is loaded from the selected node's Tag, not its text.
                    CarregarObjecto(CStr(.SelectedNode.Tag))

                Else

                    ' An empty tree level clears the form the same way as an empty list, including
                    ' the "Reg / 0" label and the disabled navigation controls.
                    CodEntidade.Tag = ""
                    CodEntidade.Text = ""
                    CodEntidade.ForeColor = SystemColors.WindowText

                    LVParametros.Items.Clear()

                    Registo.Text = CStr(Reg) & " / " & CStr(TotalReg)

                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False

                    VerificarParametro()

                End If

            End With

        End If

    End Sub

End Class
