' Edits one maintenance budget in a dialog whose mode is taken from Tag: "AbrirOrcManut" opens an
' existing budget, "IncluirOrcManut" creates one and "RepetirOrcManut" copies one. The budget key
' CodOrcManut is stored as UltOrcMto in the Orca header table and in RelOrcCen, whose rows link a
' rubrica code and a cost centre to an amount. Selecting a rubrica in the tree loads its cost
' centres, RegOrcCenCusto dialogs add or edit rows, and totals are re-queried afterwards. New and
' copied budgets get an Orca row at load, so cancelling deletes it, while saving updates it and
' refreshes the OrcManutencao list used for navigation.
Imports Microsoft.VisualBasic.Strings
Imports System.Data
Imports WindowsControl

Public Class RegOrcManut

#Region "Declarações"

#Region "Objectos"

    ''' <summary>
    ''' Sorter for LVCentrosCusto. Column clicks change its SortColumn, Order and Numeric settings,
    ''' and LerCentrosCusto detaches it while the list is refilled.
    ''' </summary>
    Private ReadOnly CSCentrosCusto As New ObsaRen.ListViewSorter()
    ''' <summary>
    ''' Supplies the SQL expression for the cost-centre description column in the language given by
    ''' Idioma, and reads that description back from each result row.
    ''' </summary>
    Private ReadOnly DscParam As New ObsaRen.DscParametros
    ''' <summary>
    ''' Shared reference to this form's cost-centre list, assigned in Load, so other code can reach
    ''' the list without holding the form instance.
    ''' </summary>
    Public Shared ListView As ListView

#End Region

#Region "Variáveis"

    ''' <summary>
    ''' Funções provides the localized strings, the database reads and writes, and the string
    ''' escaping (FixString) used throughout the form.
    ''' </summary>
    Private ReadOnly Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As New ObsaRen.License With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Gate for the change handlers: while False, programmatic changes to the text boxes and dates
    ''' do not enable Aplicar. It is cleared during record loads and form resets and set back to
    ''' True afterwards.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Language index read from Propriedades when the form is built and passed to DscParam for
    ''' description columns.
    ''' </summary>
    Private Idioma As Integer = Propriedades.Idioma
    ''' <summary>
    ''' Name of the pane that last had focus, either the tree or the list, so focus can be restored
    ''' after a splitter drag.
    ''' </summary>
    Private ObjFocus As String = String.Empty
    ''' <summary>
    ''' Zero-based index of the current budget in OrcManutencao.ListView, while TotalReg is that
    ''' list's item count. The counter shows Reg + 1 over TotalReg, so index 0 of 5 items shows "1 /
    ''' 5".
    ''' </summary>
    Private Reg As Integer
    Private TotalReg As Integer

    ''' <summary>
    ''' Key of the budget being edited, matched against UltOrcMto in Orca and RelOrcCen. It comes
    ''' from the parent list item's Tag or from IncluirOrcamento, where -1 means no key could be
    ''' allocated.
    ''' </summary>
    Private CodOrcManut As Integer
    ''' <summary>
    ''' Set from FlgOrcEnc on the loaded Orca row. It stops the change handlers from enabling
    ''' Aplicar and, through VerificarOrcamento, disables add, delete and OK.
    ''' </summary>
    Private RegBloqueado As Boolean = False
    ''' <summary>
    ''' Shared flag read after a RegOrcCenCusto dialog closes. When it is True and the budget is not
    ''' locked, the totals are recomputed, Aplicar is enabled and the flag is reset to False.
    ''' </summary>
    Public Shared RegAlterado As Boolean = False

#End Region

#End Region


#Region "Construtores"

    ''' <summary>
    ''' The wait cursor set here stays on through the database reads in Load and is cleared in the
    ''' Shown handler.
    ''' </summary>
    Public Sub New()
        Me.UseWaitCursor = True
        Cursor.Current = Cursors.WaitCursor
        'Inicializa os componentes do formulário
        InitializeComponent()

        'Carrega os ícones que são iguais para todos os idiomas
        With Me.ImageList
            ' Keys "0" to "8" are added in order, so image index 5 is PastaFechada and index 7 is
            ' PastaAberta. The tree collapse and expand handlers rely on those positions.
            .Images.Add("0", My.Resources.OrgFuncional)
            .Images.Add("1", My.Resources.TipTrabalho)
            .Images.Add("2", My.Resources.NormaMat)
            .Images.Add("3", My.Resources.TipDocumento)
            .Images.Add("4", My.Resources.Rubricas)
            .Images.Add("5", My.Resources.PastaFechada)
            .Images.Add("6", My.Resources.PastaFechadaIndisp)
            .Images.Add("7", My.Resources.PastaAberta)
            .Images.Add("8", My.Resources.PastaAbertaIndisp)
        End With
    End Sub


#End Region

#Region "Eventos"

    ''' <summary>
    ''' When the user closes the form on a new or copied budget, it goes through ApagarOrcamento so
    ''' the Orca row inserted at load is deleted. If the user declines at the unsaved-changes
    ''' prompt, nothing is deleted and DialogResult becomes None rather than Cancel. In open mode
    ''' this handler does nothing.
    ''' </summary>
    Private Sub RegOrcManut_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If FechadoPeloUtilizador(Me, e) AndAlso (Me.Tag = "IncluirOrcManut" Or Me.Tag = "RepetirOrcManut") Then
            If Me.ApagarOrcamento Then
                Me.DialogResult = DialogResult.Cancel
            Else
                Me.DialogResult = DialogResult.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' The mode in Tag is acted on here, so Tag must be set before the form is shown.
    ''' </summary>
    Private Sub RegOrcManut_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        With Me.Funções
            Me.Text = .LoadString("F2620")
            Me.LBCodOrcamento.Text = .LoadString("F0181") & ":"
            Me.LBDscOrcamento.Text = .LoadString("F0137") & ":"
            Me.LBDataInicio.Text = .LoadString("F0123") & ":"
            Me.LBDataFim.Text = .LoadString("F0124") & ":"
            Me.LBRubricas.Text = .LoadString("F0242") & ":"
            Me.LBCenCusto.Text = .LoadString("F0220") & ":"
            Me.LBTotalOrcamento.Text = .LoadString("F2472") & ":"
            Me.LBTotCenCusto.Text = .LoadString("F0100") & ":"
            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")
            Me.Aplicar.Text = .LoadString("F0011")

            Me.ExpandirMenuItem.Text = .LoadString("F0308")
            Me.FecharMenuItem.Text = .LoadString("F1435")

            Me.IncluirMenuItem.Text = .LoadString("F0047")
            Me.AbrirMenuItem.Text = .LoadString("F0086")
            Me.ExcluirMenuItem.Text = .LoadString("F0089")
        End With

        'Carrega os ToolTips do formulário
        With Me.ToolTip
            .SetToolTip(Me.Incluir, Funções.LoadString("F0047"))
            .SetToolTip(Me.Abrir, Funções.LoadString("F0086"))
            .SetToolTip(Me.Excluir, Funções.LoadString("F0089"))
        End With

        'Adiciona as Rubricas à treeview
        With Me.TVRubricas
            ' CarregarRubricas returns a single root node. It is sorted and only the root is
            ' expanded, and later code treats Nodes(0) as that root.
            .Nodes.Add(Me.Funções.CarregarRubricas(False))
            .Sort()
            .Nodes(0).Expand()
        End With

        'Adiciona o ListView na variável global.
        RegOrcManut.ListView = Me.LVCentrosCusto

        'Adicionar as colunas ao Listview
        With Me.LVCentrosCusto
            ' Clear removes any existing columns as well as the items, so the three columns added
            ' below are the list's only columns. Column 2 holds the amounts that CalcularRubrica
            ' sums.
            .Clear()
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 296, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2620"), 120, HorizontalAlignment.Right)

            'Inicializar o ordenador do listview
            Me.CSCentrosCusto.SortColumn = 0
            ' The initial sort is text, ascending, on the code column.
            Me.CSCentrosCusto.Data = False
            Me.CSCentrosCusto.Numeric = False
            Me.CSCentrosCusto.Order = SortOrder.Ascending
            .ListViewItemSorter = Me.CSCentrosCusto
            .Sort()
        End With

        ' Open mode loads the budget selected in OrcManutencao.ListView and disables the code
        ' field, so an existing budget keeps its code.
        If Me.Tag = "AbrirOrcManut" Then
            Me.AbrirOrcamento()
            Me.CodOrcamento.Enabled = False
            Me.TVRubricas.Select()
            Me.Aplicar.Enabled = False
        End If

        ' Include mode hides navigation because the new budget is not yet in the parent list. If
        ' IncluirOrcamento fails, DialogResult is set to Cancel. The total is then computed for
        ' the new, empty budget, which gives 0.
        If Me.Tag = "IncluirOrcManut" Then
            Me.Text = Me.Funções.LoadString("F2473")
            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False
            If Not Me.IncluirOrcamento Then
                Me.DialogResult = DialogResult.Cancel
            End If
            Me.CalcularOrcamento()
            Me.TotCenCusto.Text = 0.ToDecimal
            Me.Aplicar.Enabled = False
        End If

        ' Repeat mode first reads the selected source budget into the form. RepetirOrcamento then
        ' moves the form to a new CodOrcManut and copies the source's RelOrcCen rows to it, so the
        ' fields still show the source's values. ValidarDados rejects the unchanged code because
        ' that code already exists in Orca.
        If Me.Tag = "RepetirOrcManut" Then
            Me.Text = Me.Funções.LoadString("F2494")
            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False
            Me.AbrirOrcamento()
            Me.RepetirOrcamento()
            Me.Aplicar.Enabled = False
        End If
    End Sub

    Private Sub RegOrcManut_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
#Region "Acertar apresentação"
        ' Clears the wait cursor that the constructor turned on.
        Cursor.Current = Cursors.Default
        Me.UseWaitCursor = False
        'Devido a problemas de definição dos tamanhos dos splitters esta definição tem que ser realizada apenas no Shown
        Me.SCOrcManut.Panel1MinSize = 290
        Me.SCOrcManut.Panel2MinSize = 386
#End Region
    End Sub

    ''' <summary>
    ''' Opening needs a selected cost centre. SelectedItems.Count is used as a Boolean, so any
    ''' nonzero count passes; with none, a message is shown and focus returns to the list.
    ''' </summary>
    Private Sub Abrir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Abrir.Click, _
                                                                                  AbrirMenuItem.Click
        If Me.LVCentrosCusto.SelectedItems.Count Then
            Me.AbrirCentroCusto()
        Else
            MsgBox(Funções.LoadString("F0310"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.LVCentrosCusto.Select()
            Me.LVCentrosCusto.Focus()
        End If
    End Sub

    Private Sub Aplicar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Aplicar.Click
        Me.Cursor = Cursors.WaitCursor
        ' DoEvents lets the wait cursor appear before the checks and the save run.
        Application.DoEvents()
        ' In each mode the licence check, the access check and GravarOrcamento are evaluated in
        ' that order with short-circuiting. Any failure leaves Aplicar enabled, so the changes can
        ' still be saved later.
        If Me.Tag = "AbrirOrcManut" AndAlso _
           Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso _
           Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) AndAlso _
           Me.GravarOrcamento Then
            Me.Aplicar.Enabled = False
        End If

        ' After a new budget is saved, the form is cleared and a fresh record is allocated so the
        ' user can enter another budget. Alterar is False while clearing so the change handlers do
        ' not re-enable Aplicar. Colours are removed from the whole tree because the new budget
        ' has no cost centres yet.
        If Me.Tag = "IncluirOrcManut" AndAlso _
           Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso _
           Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) AndAlso _
           Me.GravarOrcamento Then
            Me.Cursor = Cursors.WaitCursor
            Me.Alterar = False
            Me.CodOrcamento.Text = ""
            Me.DscOrcamento.Text = ""
            Me.DataInicio.DateValue = ""
            Me.DataFim.DateValue = ""
            Me.LVCentrosCusto.Items.Clear()
            Me.TotOrcamento.Text = ""
            Me.TotCenCusto.Text = ""
            If Not Me.IncluirOrcamento Then
                Me.DialogResult = DialogResult.Cancel
            End If
            Me.ApagarCoresRubricas(Me.TVRubricas.Nodes(0))
            Me.CalcularOrcamento()
            Me.TotCenCusto.Text = 0.ToDecimal
            Me.Aplicar.Enabled = False
            Me.Alterar = True
            Me.Cursor = Cursors.Default
        End If

        ' After a copy is saved, RepetirOrcamento copies again from the budget just saved, leaving
        ' the form on a new record with the same fields. When no key could be allocated,
        ' CodOrcManut is -1 and the dialog is cancelled.
        If Me.Tag = "RepetirOrcManut" AndAlso _
          Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso _
          Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) AndAlso _
          Me.GravarOrcamento Then
            Me.RepetirOrcamento()
            If Me.CodOrcManut = -1 Then Me.DialogResult = DialogResult.Cancel
            Me.Aplicar.Enabled = False
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Open mode cancels at once because nothing was inserted. New and copied budgets delete their
    ''' record through ApagarOrcamento, and if the user answers No to its prompt the result is None
    ''' and the record stays in place.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancelar.Click
        If Me.Tag = "AbrirOrcManut" Then Me.DialogResult = DialogResult.Cancel
        If Me.Tag = "IncluirOrcManut" Then
            If Me.ApagarOrcamento Then
                Me.DialogResult = DialogResult.Cancel
            Else
                Me.DialogResult = DialogResult.None
            End If
        End If
        If Me.Tag = "RepetirOrcManut" Then
            If Me.ApagarOrcamento Then
                Me.DialogResult = DialogResult.Cancel
            Else
                Me.DialogResult = DialogResult.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' NoRato is Static, so it keeps its value between calls. The outer call shows the menu again
    ''' at the mouse pointer, so the menu appears there whatever opened it.
    ''' </summary>
    Private Sub CMCenCusto_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMCenCusto.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        Me.CMCenCusto.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    ''' <summary>
    ''' Uses the same re-entry guard as CMCenCusto_Opening, here for the rubrica tree's menu.
    ''' </summary>
    Private Sub CMRubricas_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMRubricas.Opening
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        Me.CMRubricas.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CodOrcamento_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodOrcamento.GotFocus, _
                                                                                           DscOrcamento.GotFocus
        ' Selecting all the text on focus lets a typed value replace the current one.
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodOrcamento_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodOrcamento.TextChanged, _
                                                                                                            DscOrcamento.TextChanged
        ' Only user edits mark the budget as changed: loads set Alterar to False, and a locked
        ' budget does not enable Aplicar from here.
        If Me.Alterar And Not Me.RegBloqueado Then
            Me.Aplicar.Enabled = True
        End If
    End Sub

    Private Sub DataInicio_DateValueChanged() Handles DataInicio.DateValueChanged, _
                                                      DataFim.DateValueChanged
        If Me.Alterar And Not Me.RegBloqueado Then
            Me.Aplicar.Enabled = True
        End If
    End Sub

    Private Sub Excluir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Excluir.Click, _
                                                                                    ExcluirMenuItem.Click
        ' The licence and access checks run before the selection is looked at.
        If Me.Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso _
           Me.Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) Then
            If Me.LVCentrosCusto.SelectedItems.Count Then
                Me.ExcluirCentroCusto()
            Else
                MsgBox(Funções.LoadString("F0310"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Me.LVCentrosCusto.Select()
                Me.LVCentrosCusto.Focus()
            End If
        End If
    End Sub

    Private Sub ExpandirMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandirMenuItem.Click
        ' ExpandAll opens the whole subtree under the selected node, and each non-root node that
        ' expands gets the open-folder image through AfterExpand.
        If Me.TVRubricas.SelectedNode IsNot Nothing Then
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            Me.TVRubricas.SelectedNode.ExpandAll()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub FecharMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FecharMenuItem.Click
        If Me.TVRubricas.SelectedNode IsNot Nothing Then
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            ' Collapse(False) collapses the selected node's descendants as well as the node
            ' itself.
            Me.TVRubricas.SelectedNode.Collapse(False)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub Incluir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Incluir.Click, _
                                                                                    IncluirMenuItem.Click
        ' A cost centre can be added only under a non-root rubrica. Level is used as a Boolean, so
        ' the root at level 0 is rejected with a message.
        If Me.Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso _
           Me.Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) Then
            If Me.TVRubricas.SelectedNode IsNot Nothing AndAlso _
               Me.TVRubricas.SelectedNode.Level Then
                Me.IncluirCentroCusto()
            Else
                MsgBox(Me.Funções.LoadString("F0314"), MsgBoxStyle.Information, Me.Funções.LoadString("F0020"))
                Me.TVRubricas.Select()
                Me.TVRubricas.Focus()
            End If
        End If
    End Sub

    Private Sub LVCentrosCusto_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles LVCentrosCusto.ColumnClick
        ' Column 2 holds amounts and is sorted numerically; columns 0 and 1 are sorted as text.
        ' Clicking the current sort column reverses the order, and clicking another column starts
        ' ascending, so two clicks on column 2 give ascending and then descending amounts.
        Select Case e.Column
            Case 0
                Me.CSCentrosCusto.Data = False
                Me.CSCentrosCusto.Numeric = False
            Case 1
                Me.CSCentrosCusto.Data = False
                Me.CSCentrosCusto.Numeric = False
            Case 2
                Me.CSCentrosCusto.Data = False
                Me.CSCentrosCusto.Numeric = True
        End Select

        If e.Column = Me.CSCentrosCusto.SortColumn Then
            Me.CSCentrosCusto.Order = If(Me.CSCentrosCusto.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            Me.CSCentrosCusto.SortColumn = e.Column
            Me.CSCentrosCusto.Order = SortOrder.Ascending
        End If

        ' The sorter is assigned again before Sort because LerCentrosCusto sets it to Nothing
        ' while it refills the list.
        Me.LVCentrosCusto.ListViewItemSorter = Me.CSCentrosCusto
        Me.LVCentrosCusto.Sort()
    End Sub

    Private Sub LVCentrosCusto_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LVCentrosCusto.DoubleClick
        ' A double-click opens the selected cost centre and does nothing when there is no
        ' selection.
        If Me.LVCentrosCusto.SelectedItems.Count Then
            Me.AbrirCentroCusto()
        End If
    End Sub

    Private Sub LVCentrosCusto_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles LVCentrosCusto.GotFocus
        ' Recorded so that SCOrcManut_MouseUp can return focus to this pane.
        Me.ObjFocus = Me.LVCentrosCusto.Name
    End Sub

    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveFirst.Click
        ' The four move buttons share one pattern. With pending changes (Aplicar enabled) the user
        ' can save, discard or cancel: No disables Aplicar and drops the edits, and Yes saves
        ' after the licence and access checks and stays on the record if saving fails. Reg is used
        ' as a Boolean, so at index 0 the first record is already shown and the button only beeps.
        Dim Continuar As Boolean = True

        'Verifica se existe registo anterior, se não existir significa que está no primeiro.
        If Me.Reg Then
            If Me.Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continuar = False
                    Case MsgBoxResult.No
                        Me.Aplicar.Enabled = False
                        Continuar = True
                    Case MsgBoxResult.Yes
                        If Me.Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso _
                           Me.Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) AndAlso _
                           Me.GravarOrcamento Then
                            Continuar = True
                            Me.Aplicar.Enabled = False
                        Else
                            Continuar = False
                        End If
                End Select
            End If
            If Continuar Then
                'Coloca o Registo no 1
                Me.Reg = 0

                'Selecciona e coloca o item do listview no topo, em conjunto com o focused
                With OrcManutencao.ListView
                    ' The parent list's selection follows the form, and the selected item's Tag
                    ' supplies the budget key read next.
                    .Items(Me.Reg).Selected = True
                    .Items(Me.Reg).Focused = True
                    .Items(Me.Reg).EnsureVisible()
                    Me.CodOrcManut = .Items(Me.Reg).Tag
                End With

                'Lê o registo que está em Reg
                Me.Cursor = Cursors.WaitCursor
                ' Highlighting from the previous budget is cleared before LerOrcamento, because
                ' ActualizarCoresRubricas only adds colour and never removes it.
                Me.ApagarCoresRubricas(Me.TVRubricas.Nodes(0))
                Me.LerOrcamento()
                Me.Cursor = Cursors.Default

                'Acrescenta 1 ao reg para aparecer mais natural.
                Me.Registo.Text = CStr(Reg + 1) & " / " & CStr(Me.TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveLast.Click
        ' Reg equal to TotalReg - 1 means the last record is shown, so the button only beeps.
        ' Otherwise it jumps to the last index: with TotalReg 5, Reg becomes 4 and the counter
        ' reads "5 / 5".
        Dim Continuar As Boolean = True

        'Verifica se existe registo seguinte, se não existir significa que está no último.
        If Me.Reg <> Me.TotalReg - 1 Then
            If Me.Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continuar = False
                    Case MsgBoxResult.No
                        Me.Aplicar.Enabled = False
                        Continuar = True
                    Case MsgBoxResult.Yes
                        If Me.Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso _
                           Me.Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) AndAlso _
                           Me.GravarOrcamento Then
                            Continuar = True
                            Me.Aplicar.Enabled = False
                        Else
                            Continuar = False
                        End If
                End Select
            End If
            If Continuar Then
                'Coloca o Registo no Último
                Me.Reg = Me.TotalReg - 1

                'Selecciona e coloca o item do listview no topo, em conjunto com o focused
                With OrcManutencao.ListView
                    .Items(Me.Reg).Selected = True
                    .Items(Me.Reg).Focused = True
                    .Items(Me.Reg).EnsureVisible()
                    Me.CodOrcManut = .Items(Me.Reg).Tag
                End With

                'Lê o registo que está em Reg
                Me.Cursor = Cursors.WaitCursor
                Me.ApagarCoresRubricas(Me.TVRubricas.Nodes(0))
                Me.LerOrcamento()
                Me.Cursor = Cursors.Default

                'Acrescenta 1 ao reg para aparecer mais natural.
                Me.Registo.Text = CStr(Me.Reg + 1) & " / " & CStr(Me.TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveNext.Click
        ' Uses the same save prompt as MoveFirst_Click and then moves one item down the parent
        ' list. With TotalReg 5, going from Reg 2 to 3 shows "4 / 5".
        Dim Continuar As Boolean = True

        'Verifica se existe registo seguinte, se não existir significa que está no último.
        If Me.Reg <> Me.TotalReg - 1 Then
            If Me.Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continuar = False
                    Case MsgBoxResult.No
                        Me.Aplicar.Enabled = False
                        Continuar = True
                    Case MsgBoxResult.Yes
                        If Me.Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso _
                           Me.Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) AndAlso _
                           Me.GravarOrcamento Then
                            Continuar = True
                            Me.Aplicar.Enabled = False
                        Else
                            Continuar = False
                        End If
                End Select
            End If
            If Continuar Then
                'Sobe um nível no Registo
                Me.Reg += 1

                'Selecciona e coloca o item do listview no topo, em conjunto com o focused
                With OrcManutencao.ListView
                    .Items(Me.Reg).Selected = True
                    .Items(Me.Reg).Focused = True
                    .Items(Me.Reg).EnsureVisible()
                    Me.CodOrcManut = .Items(Me.Reg).Tag
                End With

                'Lê o registo que está em Reg
                Me.Cursor = Cursors.WaitCursor
                Me.ApagarCoresRubricas(Me.TVRubricas.Nodes(0))
                Me.LerOrcamento()
                Me.Cursor = Cursors.Default

                'Acrescenta 1 ao reg para aparecer mais natural.
                Me.Registo.Text = CStr(Me.Reg + 1) & " / " & CStr(Me.TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MovePrevious.Click
        ' Moves one item up the parent list. At Reg 0 the first record is shown, so the button
        ' beeps instead.
        Dim Continuar As Boolean = True

        'Verifica se existe registo anterior, se não existir significa que está no primeiro.
        If Me.Reg Then
            If Me.Aplicar.Enabled Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continuar = False
                    Case MsgBoxResult.No
                        Me.Aplicar.Enabled = False
                        Continuar = True
                    Case MsgBoxResult.Yes
                        If Me.Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso _
                           Me.Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) AndAlso _
                           Me.GravarOrcamento Then
                            Continuar = True
                            Me.Aplicar.Enabled = False
                        Else
                            Continuar = False
                        End If
                End Select
            End If
            If Continuar Then
                'Desce um nível no Registo
                Me.Reg -= 1

                'Selecciona e coloca o item do listview no topo, em conjunto com o focused
                With OrcManutencao.ListView
                    .Items(Me.Reg).Selected = True
                    .Items(Me.Reg).Focused = True
                    .Items(Me.Reg).EnsureVisible()
                    Me.CodOrcManut = .Items(Me.Reg).Tag
                End With

                'Lê o registo que está em Reg
                Me.Cursor = Cursors.WaitCursor
                Me.ApagarCoresRubricas(Me.TVRubricas.Nodes(0))
                Me.LerOrcamento()
                Me.Cursor = Cursors.Default

                'Acrescenta 1 ao reg para aparecer mais natural.
                Me.Registo.Text = CStr(Me.Reg + 1) & " / " & CStr(Me.TotalReg)
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK.Click
        ' When the cost-centre list has focus and a selection, OK opens that cost centre instead
        ' of closing the dialog. Otherwise OK is disabled during the save to block a second click
        ' and is re-enabled at the end of the branch.
        If Me.LVCentrosCusto.Focused = True And _
           Me.LVCentrosCusto.SelectedItems.Count <> 0 Then
            Me.AbrirCentroCusto()
        Else
            Me.OK.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If (Me.Tag = "AbrirOrcManut") AndAlso _
                Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso _
                (Funções.VerificarAcesso(Principal.Utilizador, "CST002", True)) Then
                ' An opened budget with no pending changes closes on OK without writing anything.
                ' With pending changes, it closes only if GravarOrcamento succeeds.
                If Me.Aplicar.Enabled Then
                    If Me.GravarOrcamento Then
                        Me.OK.Enabled = True
                        Me.Cursor = Cursors.Default
                        Me.DialogResult = DialogResult.OK
                    Else
                        Me.OK.Enabled = True
                        Me.Cursor = Cursors.Default
                    End If
                Else
                    Me.OK.Enabled = True
                    Me.Cursor = Cursors.Default
                    Me.DialogResult = DialogResult.OK
                End If
            End If

            ' New and copied budgets go through GravarOrcamento whatever the state of Aplicar,
            ' because their Orca row holds only the key until it is first saved. A failed
            ' validation leaves the dialog open.
            If (Me.Tag = "IncluirOrcManut") AndAlso _
                Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso _
                (Funções.VerificarAcesso(Principal.Utilizador, "CST002", True)) Then
                If Me.GravarOrcamento Then
                    Me.OK.Enabled = True
                    Me.Cursor = Cursors.Default
                    Me.DialogResult = DialogResult.OK
                End If
            End If

            If (Me.Tag = "RepetirOrcManut") AndAlso _
               (Licenciamento.VerificarCORC(Principal.Utilizador, True)) AndAlso _
                (Funções.VerificarAcesso(Principal.Utilizador, "CST002", True)) Then
                If Me.GravarOrcamento Then
                    Me.OK.Enabled = True
                    Me.Cursor = Cursors.Default
                    Me.DialogResult = DialogResult.OK
                End If
            End If

            Me.OK.Enabled = True
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub SCOrcManut_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles SCOrcManut.MouseUp
        ' After a splitter drag, focus returns to the pane recorded in ObjFocus, and to the
        ' cost-centre list when none was recorded.
        Select Case Me.ObjFocus
            Case Me.TVRubricas.Name
                Me.TVRubricas.Select()
                Me.TVRubricas.Focus()
            Case Me.LVCentrosCusto.Name
                Me.LVCentrosCusto.Select()
                Me.LVCentrosCusto.Focus()
            Case Else
                Me.LVCentrosCusto.Select()
                Me.LVCentrosCusto.Focus()
        End Select
    End Sub

    Private Sub SCOrcManut_SplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles SCOrcManut.SplitterMoved
        Me.Funções.RedimListView(Me.LVCentrosCusto)
    End Sub

    Private Sub TotCenCusto_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles TotCenCusto.Paint, _
                                                                                             TotOrcamento.Paint
        ' The rectangle is one pixel smaller than the control because DrawRectangle draws the
        ' right and bottom edges at X + Width and Y + Height, which would fall outside the client
        ' area. sender is late-bound, so width and height are resolved at run time.
        Dim Rect As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rect)
    End Sub

    Private Sub TVRubricas_AfterCollapse(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TVRubricas.AfterCollapse
        ' Non-root nodes show image 5 (PastaFechada) when collapsed. The root keeps its own image
        ' because Level 0 counts as False.
        If e.Node.Level Then
            e.Node.ImageIndex = 5
            e.Node.SelectedImageIndex = 5
        End If
    End Sub

    Private Sub TVRubricas_AfterExpand(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TVRubricas.AfterExpand
        ' Counterpart of the collapse handler, using image 7 (PastaAberta) for expanded non-root
        ' nodes.
        If e.Node.Level Then
            e.Node.ImageIndex = 7
            e.Node.SelectedImageIndex = 7
        End If
    End Sub

    Private Sub TVRubricas_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TVRubricas.AfterSelect
        ' Every selection change, including one made in code, reloads the cost centres for the
        ' newly selected rubrica.
        If Me.TVRubricas.SelectedNode IsNot Nothing Then
            Me.LerCentrosCusto()
        End If
    End Sub

    Private Sub TVRubricas_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TVRubricas.GotFocus
        Me.ObjFocus = Me.TVRubricas.Name
    End Sub

#End Region

#Region "Processos"

    Public Sub AbrirCentroCusto()
        ' Opens the selected cost centre in a RegOrcCenCusto dialog, passing the budget key, the
        ' lock state and, through CodRubrica.Tag, the selected rubrica's code, so a tree node must
        ' be selected. If RegAlterado was set, the budget total is re-queried and the rubrica
        ' total is re-summed from the list.
        Dim RegCenCusto As New RegOrcCenCusto With {.Tag = "AbrirCenCusto", _
                                                    .CodOrcManut = CodOrcManut, _
                                                    .RegBloqueado = RegBloqueado}
        RegCenCusto.CodRubrica.Tag = Me.TVRubricas.SelectedNode.Tag
        RegCenCusto.ShowDialog()
        If (RegAlterado) And Not Me.RegBloqueado Then
            Me.CalcularOrcamento()
            Me.CalcularRubrica()
            Me.Aplicar.Enabled = True
            RegAlterado = False
        End If
        Me.LVCentrosCusto.Select()
        Me.LVCentrosCusto.Focus()
    End Sub

    'Instrução que lê o orçamento que está seleccionado na listview e depois abre o registo
    Public Sub AbrirOrcamento()
        ' Needs an item selected in OrcManutencao.ListView. Its index and Tag give Reg and the
        ' budget key, and the item count gives TotalReg, so the third of eight items shows "3 /
        ' 8".
        Dim LV As ListView = OrcManutencao.ListView

        Me.Reg = LV.SelectedItems(0).Index
        Me.TotalReg = LV.Items.Count

        Me.Registo.Text = CStr(Me.Reg + 1) & " / " & CStr(Me.TotalReg)
        Me.CodOrcManut = LV.SelectedItems(0).Tag

        Me.LerOrcamento()

        LV = Nothing
    End Sub

    'Método que activa a cor azul para as rubricas que têm centros de custo associados. 
    Public Sub ActivarCorRubrica(ByVal Node As TreeNode, ByVal Codigo As String)
        ' Searches depth-first from Node for the node whose Tag equals Codigo. The match becomes
        ' bold RoyalBlue and its ancestors become regular RoyalBlue. The search does not go below
        ' the match, but the caller's loop still visits sibling branches.
        Dim FilhosNode As TreeNode

        If Node.Tag = Codigo Then
            Node.NodeFont = New Font(Me.TVRubricas.Font, FontStyle.Bold)
            Node.ForeColor = Color.RoyalBlue
            ' Reassigning the same Text makes the node's label be laid out again with the new
            ' font.
            Node.Text = Node.Text
            ' The loop stops when it reaches level 1, the top rubrica level under the root, so the
            ' root is never coloured.
            While Node.Level > 1
                Node = Node.Parent
                Node.NodeFont = New Font(Me.TVRubricas.Font, FontStyle.Regular)
                Node.ForeColor = Color.RoyalBlue
                Node.Text = Node.Text
            End While
            Exit Sub
        Else
            If Node.Nodes.Count > 0 Then
                For Each FilhosNode In Node.Nodes
                    Me.ActivarCorRubrica(FilhosNode, Codigo)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Highlights each rubrica that has at least one RelOrcCen row in this budget, using the same
    ''' logged-in-entity filter as LerCentrosCusto. Exceptions raised while colouring are ignored.
    ''' </summary>
    Public Sub ActualizarCoresRubricas()
        Dim Instruçao As String = String.Empty

        ' A cost-centre login limits rows to that centre and to codes matched by the LIKE pattern
        ' built from its code plus a dot. A client login, or entity type "E" when NroEntidades is
        ' set, limits rows to those without a cost centre. Types "I" and "A" limit rows to centres
        ' linked to the user's employee code in CencustoFunc.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            Instruçao = "AND (CodCenCst = '" & Me.Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR " & _
                        "CodCenCst LIKE '" & Me.Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            'Mostra centros de custo sem Cliente
            Instruçao = "AND (CodCenCst IS NULL OR CodCenCst = '') "

        ElseIf Principal.Utilizador.NroEntidades Then
            If Principal.Utilizador.TipoEntidade = "I" Then
                'Mostra centros de custo do Funcionário
                Instruçao = "AND (CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Me.Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                'Mostra centros de custo sem Cliente
                Instruçao = "AND (CodCenCst IS NULL OR CodCenCst = '') "
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                'Mostra todos os centros de custo, mais os do Funcionário
                Instruçao &= "AND (CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Me.Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
            End If
        End If

        ' The filter is appended after the UltOrcMto test, so an empty filter reads the whole
        ' budget.
        Instruçao = "SELECT CodConta_ FROM RelOrcCen WHERE UltOrcMto = " & CStr(Me.CodOrcManut) & " " & _
                    Instruçao & _
                    "ORDER BY CodConta_"

        Using Dados As DataSet = Me.Funções.BDSelect(Instruçao)
            If Dados.Tables.Count Then
                Try
                    For Each READ As DataRow In Dados.Tables(0).Rows
                        ' Null or empty codes are skipped, and each remaining code starts a full
                        ' tree search from the root.
                        If READ.IsNull("CodConta_") = False AndAlso READ.Item("CodConta_") <> "" Then
                            Me.ActivarCorRubrica(Me.TVRubricas.Nodes(0), CStr(READ.Item("CodConta_")))
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            Dados.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Stores in each RelOrcCen row of the budget that row's amount divided by the number of days
    ''' in the budget period, and writes the current code text into CodOrcMto. It needs valid dates
    ''' in DataInicio and DataFim, which holds because GravarOrcamento calls it only after
    ''' ValidarDados passes.
    ''' </summary>
    Public Sub ActualizarValoresDiarios()
        Dim Instruçao As String
        Dim READ As DataRow
        Dim Params(1) As ObsaRen.Functions.Param
        Dim DiferencaDatas As TimeSpan

        ' One day is added so that both ends of the period count: days 1 to 10 give 10 days, and a
        ' start equal to the end gives 1.
        DiferencaDatas = CDate(Me.DataFim.DateValue).AddDays(1) - CDate(Me.DataInicio.DateValue)

        Instruçao = "SELECT CodConta_, CodCenCst, OrcCenCst FROM RelOrcCen WHERE UltOrcMto = " & CStr(Me.CodOrcManut)

        Using Dados = Me.Funções.BDSelect(Instruçao)
            If Dados.Tables.Count Then
                Try
                    Me.Cursor = Cursors.WaitCursor
                    Application.DoEvents()
                    For Each READ In Dados.Tables(0).Rows
                        If READ.IsNull("CodConta_") = False AndAlso READ.Item("CodConta_") <> "" AndAlso _
                           READ.IsNull("CodCenCst") = False AndAlso READ.Item("CodCenCst") <> "" Then
                            Params(0).Campo = "CodOrcMto" : Params(0).Tipo = DbType.String : Params(0).Valor = Me.CodOrcamento.Text
                            Params(1).Campo = "ValDiaOrc" : Params(1).Tipo = DbType.Double
                            ' For example, an OrcCenCst of 500 over 10 days stores 50. A null
                            ' amount or a span of zero days stores 0.
                            Params(1).Valor = If(READ.IsNull("OrcCenCst") = False And DiferencaDatas.TotalDays <> 0, CDbl(READ.Item("OrcCenCst")) / DiferencaDatas.TotalDays, 0)

                            ' Each row is updated by its full key: budget, rubrica code and cost
                            ' centre.
                            Instruçao = "UltOrcMto = " & CStr(Me.CodOrcManut) & " AND " & _
                                        "CodConta_ = '" & Me.Funções.FixString(READ.Item("CodConta_")) & "' AND " & _
                                        "CodCenCst = '" & Me.Funções.FixString(READ.Item("CodCenCst")) & "'"

                            Me.Funções.BDActualizar("RelOrcCen", Params, Instruçao)
                        End If
                    Next
                Catch ex As Exception
                    Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            Dados.Clear()
        End Using
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub ApagarCoresRubricas(ByVal Node As TreeNode)
        ' Resets the tree under Node to black, regular text, recursing through every level. The
        ' root itself is skipped, and nodes that are already black are left as they are.
        If Node.Level Then
            If Node.ForeColor <> Color.Black Then
                Node.NodeFont = New Font(Me.TVRubricas.Font, FontStyle.Regular)
                Node.ForeColor = Color.Black
                Node.Text = Node.Text
            End If
        End If

        For Each NodeChild As TreeNode In Node.Nodes
            Me.ApagarCoresRubricas(NodeChild)
        Next
    End Sub

    Public Function ApagarOrcamento() As Boolean
        ' With pending changes, the user must confirm first (the default answer is No), and a
        ' refusal returns False without deleting anything. Otherwise, including when nothing was
        ' edited, the budget's RelOrcCen rows and then its Orca row are deleted and True is
        ' returned regardless of what the deletes report.
        If Me.Aplicar.Enabled AndAlso _
           MsgBox(Funções.LoadString("F1299"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) <> MsgBoxResult.Yes Then
            Return False
        End If

        Me.Funções.BDDelete("DELETE FROM RelOrcCen WHERE UltOrcMto = " & CStr(Me.CodOrcManut))
        Me.Funções.BDDelete("DELETE FROM Orca WHERE UltOrcMto = " & CStr(Me.CodOrcManut))

        Return True
    End Function

    Public Sub CalcularRubrica()
        ' Sums column 2 of the rows in the list into TotCenCusto, skipping non-numeric text, so
        ' amounts of 100 and 250.5 give 350.5. This can differ from the total queried in
        ' LerCentrosCusto, whose WHERE also matches codes through the LIKE pattern.
        Dim Soma As Double = 0

        'Percorre os ListViewItems todos
        For Each itm As ListViewItem In Me.LVCentrosCusto.Items
            If IsNumeric(itm.SubItems(2).Text) Then
                Soma += CDbl(itm.SubItems(2).Text)
            End If
        Next

        Me.TotCenCusto.Text = Soma.ToDecimal
    End Sub

    Public Sub CalcularOrcamento()
        Dim Instruçao As String
        Dim Soma As Double = 0

        ' Re-queries the whole budget's total from RelOrcCen into TotOrcamento. SUM over no rows
        ' returns NULL, which leaves the total at 0.
        Instruçao = "SELECT SUM(OrcCenCst) As TotalOrc " & _
                    "FROM RelOrcCen WHERE UltOrcMto = " & CStr(Me.CodOrcManut)

        Using Dados = Me.Funções.BDSelect(Instruçao)
            If Dados.Tables.Count Then
                If Dados.Tables(0).Rows.Count Then
                    If Dados.Tables(0).Rows(0).IsNull("TotalOrc") = False Then
                        Soma = CDbl(Dados.Tables(0).Rows(0).Item("TotalOrc"))
                    End If
                End If
            End If
            Dados.Clear()
        End Using

        Me.TotOrcamento.Text = Soma.ToDecimal
    End Sub

    Public Sub ExcluirCentroCusto()
        Dim Instruçao As String = String.Empty
        Dim ListView As WindowsControl.ListViewMWW = Me.LVCentrosCusto

        ' Asks for confirmation, with No as the default, naming the cost centre and the rubrica,
        ' then deletes the matching RelOrcCen row.
        If MsgBox(Funções.LoadString("F0327") & " " & ListView.SelectedItems(0).Text & " - " & ListView.SelectedItems(0).SubItems(1).Text & Environment.NewLine & _
                  Funções.LoadString("F2482") & " " & Me.TVRubricas.SelectedNode.Text & " " & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
            Instruçao = "DELETE FROM RelOrcCen WHERE UltOrcMto = " & CStr(Me.CodOrcManut) & " AND " & _
                        "CodConta_ = '" & Me.Funções.FixString(Me.TVRubricas.SelectedNode.Tag) & "' AND " & _
                        "CodCenCst = '" & Me.Funções.FixString(ListView.SelectedItems(0).Text) & "'"

            If Funções.BDDelete(Instruçao) Then
                ' Selection moves to the item that took the removed one's index, or to the last
                ' item. For example, removing index 2 of three items leaves two items and selects
                ' index 1. When the list becomes empty, only the selected node's colour is reset
                ' and its ancestors stay blue.
                Dim Index As Integer = ListView.SelectedItems(0).Index
                ListView.Items.RemoveAt(Index)
                If ListView.Items.Count Then
                    If Not ListView.Items.Count > Index Then Index = ListView.Items.Count - 1
                    ListView.Items(Index).Selected = True
                    ListView.Items(Index).Focused = True
                    ListView.Items(Index).EnsureVisible()
                Else
                    Me.TVRubricas.SelectedNode.ForeColor = Color.Black
                    Me.TVRubricas.SelectedNode.NodeFont = New Font(Me.TVRubricas.Font.Name, Me.TVRubricas.Font.Size, FontStyle.Regular)
                End If
            End If
            ' The totals are recomputed and Aplicar is enabled after any confirmed deletion,
            ' whatever BDDelete returned.
            Me.CalcularOrcamento()
            Me.CalcularRubrica()
            Me.Aplicar.Enabled = True
        End If
        ListView.Select()
        ListView.Focus()
        ListView = Nothing
    End Sub

    Public Function GravarOrcamento() As Boolean
        ' Writes the form fields into the budget's existing Orca row, which IncluirOrcamento
        ' inserted earlier for new budgets, then refreshes the per-day values. It updates
        ' OrcManutencao.ListView to match: open mode rewrites the item at Reg, while new and
        ' copied budgets add a selected item tagged with CodOrcManut. It returns False when
        ' validation or the update fails.
        Dim Params(4) As ObsaRen.Functions.Param

        If Me.ValidarDados Then
            Params(0).Campo = "CodOrcMto" : Params(0).Tipo = DbType.String : Params(0).Valor = Me.CodOrcamento.Text
            Params(1).Campo = "DscOrcMto" : Params(1).Tipo = DbType.String : Params(1).Valor = Me.DscOrcamento.Text
            Params(2).Campo = "DatIniOrc" : Params(2).Tipo = DbType.DateTime : Params(2).Valor = Me.DataInicio.DateValue
            Params(3).Campo = "DatFimOrc" : Params(3).Tipo = DbType.DateTime : Params(3).Valor = Me.DataFim.DateValue
            ' TotOrcamento holds the total last computed by CalcularOrcamento.
            Params(4).Campo = "TotOrcMto" : Params(4).Tipo = DbType.Double : Params(4).Valor = Me.TotOrcamento.Text

            If Me.Funções.BDActualizar("Orca", Params, "UltOrcMto = " & CStr(Me.CodOrcManut)) Then
                Me.ActualizarValoresDiarios()
                If Me.Tag = "AbrirOrcManut" Then
                    'Caso seja um registo que está a ser alterado muda apenas os valores, caso contrário adiciona um registo novo à ListView
                    With OrcManutencao.ListView.Items(Reg)
                        .Text = Me.CodOrcamento.Text.Trim
                        .SubItems(1).Text = Me.DscOrcamento.Text.Trim
                        ' If the total text is not numeric, 0 is written to the parent list
                        ' instead.
                        .SubItems(2).Text = CDbl(If(IsNumeric(Me.TotOrcamento.Text), Me.TotOrcamento.Text, 0)).ToDecimal
                    End With
                End If

                If Me.Tag = "IncluirOrcManut" Or Me.Tag = "RepetirOrcManut" Then
                    Dim LV As New ListViewItem With {.Tag = Me.CodOrcManut, .Text = Me.CodOrcamento.Text.Trim}
                    LV.SubItems.Add(Me.DscOrcamento.Text.Trim)
                    LV.SubItems.Add(CDbl(If(IsNumeric(Me.TotOrcamento.Text), Me.TotOrcamento.Text, 0)).ToDecimal)
                    LV = OrcManutencao.ListView.Items.Add(LV)
                    If LV IsNot Nothing Then
                        LV.Selected = True
                        LV.Focused = True
                        LV.EnsureVisible()
                    End If
                End If
                Return True
            End If
        End If

        Return False
    End Function

    Public Sub IncluirCentroCusto()
        ' When the selected rubrica has no cost centre of its own but one of its descendants does,
        ' the user must confirm first (the default answer is No). After confirmation a
        ' RegOrcCenCusto dialog adds the row, and the node turns blue only if RegAlterado was set.
        Dim Resp As MsgBoxResult = MsgBoxResult.Yes

        'Verifica se a rubrica a que está a incluir o Centro de Custo, já tem outro Centro de Custo.
        If Me.TVRubricas.SelectedNode.ForeColor <> Color.RoyalBlue And Me.VerificarCorRubrica(Me.TVRubricas.SelectedNode) Then
            Resp = MsgBox(Me.Funções.LoadString("F2534"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Me.Funções.LoadString("F0020"))
        End If

        'Abre o formulário de orçamentos caso a resposta seja positiva.
        If Resp = MsgBoxResult.Yes Then
            Dim RegCenCusto As New RegOrcCenCusto With {.Tag = "IncluirCenCusto", .CodOrcManut = Me.CodOrcManut, .RegBloqueado = Me.RegBloqueado}
            RegCenCusto.CodRubrica.Tag = Me.TVRubricas.SelectedNode.Tag
            RegCenCusto.ShowDialog()
            If (RegAlterado) And Not Me.RegBloqueado Then
                Me.TVRubricas.SelectedNode.ForeColor = Color.RoyalBlue
                Me.CalcularOrcamento()
                Me.CalcularRubrica()
                Me.Aplicar.Enabled = True
                RegAlterado = False
            End If
            Me.LVCentrosCusto.Select()
            Me.LVCentrosCusto.Focus()
        Else
            Me.TVRubricas.Select()
            Me.TVRubricas.Focus()
        End If
    End Sub

    Public Function IncluirOrcamento() As Boolean
        ' Allocates a new budget key with CalcularCódigoOrcamento and inserts an Orca row that
        ' holds only that key, where -1 means no key was available. CodOrcManut is overwritten
        ' even when this fails, so callers check the return value or test for -1.
        Dim Params(0) As ObsaRen.Functions.Param

        'Obtém o próximo registo a atribuir ao orçamento
        Me.CodOrcManut = Me.Funções.CalcularCódigoOrcamento
        If Me.CodOrcManut <> -1 Then
            Params(0).Campo = "UltOrcMto" : Params(0).Tipo = DbType.Double : Params(0).Valor = Me.CodOrcManut
            If Me.Funções.BDInserir("Orca", Params) Then
                Return True
            End If
        End If

        Return False
    End Function

    Public Sub LerCentrosCusto()
        ' Reloads the list and its total for the selected rubrica. The sorter is detached during
        ' the fill so items are added without being compared, and then it is reattached. With the
        ' root selected or no selection, the list stays empty and the total is 0. Alterar stays
        ' False throughout, so the reload does not mark the budget as changed.
        Dim Instruçao As String = String.Empty
        Dim Condicao As String = String.Empty
        Dim DisplayItems As New List(Of ListViewItem)
        Dim Soma As Double = 0
        Dim READ As DataRow
        Dim ListItem As ListViewItem

        Me.Alterar = False
        'Limpa os Centros de Custo apresentados na Listview.
        Me.LVCentrosCusto.Items.Clear()
        Me.LVCentrosCusto.ListViewItemSorter = Nothing

        If Me.TVRubricas.SelectedNode IsNot Nothing AndAlso Me.TVRubricas.SelectedNode.Level Then
            ' Applies the same entity filter as ActualizarCoresRubricas, with column names
            ' qualified by RelOrcCen because of the join below.
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Condicao = "AND (RelOrcCen.CodCenCst = '" & Me.Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR " & _
                           "RelOrcCen.CodCenCSt LIKE '" & Me.Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                'Mostra centros de custo sem Cliente
                Condicao = "AND (RelOrcCen.CodCenCst IS NULL OR RelOrcCen.CodCenCst = '') "
            ElseIf Principal.Utilizador.NroEntidades Then
                If Principal.Utilizador.TipoEntidade = "I" Then
                    'Mostra centros de custo do Funcionário
                    Condicao = "AND (RelOrcCen.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Me.Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                    'Mostra centros de custo sem Cliente
                    Condicao = "AND (RelOrcCen.CodCenCst IS NULL OR RelOrcCen.CodCenCst = '') "
                ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                    'Mostra todos os centros de custo, mais os do Funcionário
                    Condicao = "AND (RelOrcCen.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Me.Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                End If
            End If

            ' The LEFT JOIN keeps rows whose cost centre has no match in Cencusto. Rows with a
            ' null or empty cost-centre code are skipped when the items are built.
            Instruçao = "SELECT RelOrcCen.CodCenCst, " & _
                                    Me.DscParam.DscCentroCusto(Me.Idioma) & ", " & _
                                    "RelOrcCen.OrcCenCst " & _
                               "FROM (RelOrcCen LEFT JOIN Cencusto ON RelOrcCen.CodCenCst = Cencusto.CodCenCst) " & _
                               "WHERE RelOrcCen.CodConta_ = '" & Me.Funções.FixString(Me.TVRubricas.SelectedNode.Tag) & "' AND " & _
                                      "RelOrcCen.UltOrcMto = " & CStr(Me.CodOrcManut) & " " & _
                                      Condicao & _
                               " ORDER BY RelOrcCen.CodCenCst"

            Using Dados = Me.Funções.BDSelect(Instruçao)
                If Dados.Tables.Count Then
                    Try
                        For Each READ In Dados.Tables(0).Rows
                            If READ.IsNull("CodCenCst") = False AndAlso READ.Item("CodCenCst") <> "" Then
                                ListItem = New ListViewItem With {.Text = CStr(READ.Item("CodCenCst"))}
                                ListItem.SubItems.Add(Me.DscParam.DscCentroCusto(READ, Me.Idioma, False))
                                ListItem.SubItems.Add(CDbl(If(READ.IsNull("OrcCenCst") = False, READ.Item("OrcCenCst"), 0)).ToDecimal)
                                DisplayItems.Add(ListItem)
                            End If
                        Next
                        ' All items are added in one AddRange call after the loop, so an exception
                        ' partway through adds none of them.
                        Me.LVCentrosCusto.Items.AddRange(DisplayItems.ToArray)
                    Catch ex As Exception
                        Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                        Erro.CodErro.Text = ex.Message
                        Erro.ShowDialog()
                    End Try
                End If
                Dados.Clear()
            End Using

            Me.LVCentrosCusto.ListViewItemSorter = Me.CSCentrosCusto

            'Soma os Centros de Custo
            Instruçao = "SELECT SUM(OrcCenCst) As Total FROM RelOrcCen " & _
                        "WHERE (CodConta_ = '" & Me.Funções.FixString(Me.TVRubricas.SelectedNode.Tag) & "' OR " & _
                               "CodConta_ LIKE '" & Me.Funções.FixString(CStr(Me.TVRubricas.SelectedNode.Tag & ".")).ToChildTree & "') AND " & _
                              "UltOrcMto = " & CStr(Me.CodOrcManut) & " " & _
                               Condicao

            ' This total matches the selected code and, through the LIKE pattern built from that
            ' code plus a dot, further codes as well, so it can exceed the sum of the rows listed.
            ' A conversion error is ignored and leaves the total at 0.
            Using Dados = Me.Funções.BDSelect(Instruçao)
                If Dados.Tables.Count Then
                    If Dados.Tables(0).Rows.Count Then
                        Try
                            Soma = CDbl(If(Not Dados.Tables(0).Rows(0).IsNull("Total"), Dados.Tables(0).Rows(0).Item("Total"), 0))
                        Catch ex As Exception
                        End Try
                    End If
                End If
                Dados.Clear()
            End Using
        End If

        Me.TotCenCusto.Text = Soma.ToDecimal

        Me.Funções.RedimListView(Me.LVCentrosCusto)
        ' The budget total is re-queried here too, so each rubrica selection refreshes it.
        Me.CalcularOrcamento()
        Me.Alterar = True
    End Sub

    Public Sub LerOrcamento()
        ' Loads the header of budget CodOrcManut, then rebuilds the tree colours, the selected
        ' rubrica's list, both totals and the lock state, in that order. Dates are formatted with
        ' Propriedades.DateFormat, null fields become empty, and a null FlgOrcEnc counts as
        ' unlocked. If no Orca row is found, the fields keep their previous values.
        Dim Instruçao As String = String.Empty
        Dim READ As DataRow

        Me.Alterar = False

        'Limpa as rubricas apresentados na Listview.
        LVCentrosCusto.Items.Clear()

        Instruçao = "SELECT CodOrcMto, DscOrcMto, DatIniOrc, DatFimOrc, FlgOrcEnc FROM Orca WHERE UltOrcMto = " & CStr(Me.CodOrcManut)

        Using Dados = Me.Funções.BDSelect(Instruçao)
            If Dados.Tables.Count Then
                If Dados.Tables(0).Rows.Count Then
                    Try
                        READ = Dados.Tables(0).Rows(0)
                        Me.CodOrcamento.Text = If(Not READ.IsNull("CodOrcMto"), READ.Item("CodOrcMto"), "")
                        Me.DscOrcamento.Text = If(Not READ.IsNull("DscOrcMto"), READ.Item("DscOrcMto"), "")
                        Me.DataInicio.DateValue = If(Not READ.IsNull("DatIniOrc"), CDate(READ.Item("DatIniOrc")).ToString(Me.Propriedades.DateFormat), "")
                        Me.DataFim.DateValue = If(Not READ.IsNull("DatFimOrc"), CDate(READ.Item("DatFimOrc")).ToString(Me.Propriedades.DateFormat), "")
                        Me.RegBloqueado = If(Not READ.IsNull("FlgOrcEnc"), READ.Item("FlgOrcEnc"), False)
                        READ = Nothing
                    Catch ex As Exception
                        Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                        Erro.CodErro.Text = ex.Message
                        Erro.ShowDialog()
                    End Try
                End If
            End If
            Dados.Clear()
        End Using

        Me.ActualizarCoresRubricas()
        Me.LerCentrosCusto()
        Me.CalcularOrcamento()
        ' CalcularRubrica runs after LerCentrosCusto, so TotCenCusto ends up as the sum of the
        ' listed rows rather than the queried total.
        Me.CalcularRubrica()
        Me.VerificarOrcamento()
        Me.Alterar = True
    End Sub

    Public Sub RepetirOrcamento()
        ' Creates a new budget through IncluirOrcamento and copies into it the RelOrcCen rows of
        ' the previous key, turning null codes into empty strings and a null amount into 0. The
        ' header fields are not copied here; they stay in the form until GravarOrcamento writes
        ' them.
        Dim CodOrcManutBkp As Integer = Me.CodOrcManut
        Dim Instruçao As String = String.Empty
        Dim Params(3) As ObsaRen.Functions.Param
        Dim READ As DataRow

        'Cria o registo base de Orçamento
        If Me.IncluirOrcamento Then
            Instruçao = "SELECT " & _
                        "CodConta_, CodCenCst, OrcCenCst " & _
                        "FROM RelOrcCen " & _
                        "WHERE UltOrcMto = " & CStr(CodOrcManutBkp)

            Using Dados = Me.Funções.BDSelect(Instruçao)
                If Dados.Tables.Count Then
                    Try
                        For Each READ In Dados.Tables(0).Rows
                            ' CodOrcManut now holds the new key, while CodOrcManutBkp still
                            ' selects the source rows.
                            Params(0).Campo = "UltOrcMto" : Params(0).Tipo = DbType.Double : Params(0).Valor = CodOrcManut
                            Params(1).Campo = "CodConta_" : Params(1).Tipo = DbType.String : Params(1).Valor = If(Not READ.IsNull("CodConta_"), READ.Item("CodConta_"), "")
                            Params(2).Campo = "CodCenCst" : Params(2).Tipo = DbType.String : Params(2).Valor = If(Not READ.IsNull("CodCenCst"), READ.Item("CodCenCst"), "")
                            Params(3).Campo = "OrcCenCst" : Params(3).Tipo = DbType.Double : Params(3).Valor = If(Not READ.IsNull("OrcCenCst"), READ.Item("OrcCenCst"), 0)
                            ' Copying stops at the first failed insert, and exceptions are
                            ' ignored, so a partial copy can remain.
                            If Not Me.Funções.BDInserir("RelOrcCen", Params) Then
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
                Dados.Clear()
            End Using
        End If
    End Sub

    Public Function ValidarDados() As Boolean
        ' The checks run in order, and the first failure shows its message, focuses its field and
        ' returns False. The order is code, description, empty start date, invalid start date,
        ' empty end date, invalid end date, then start after end, so equal dates pass.
        Dim Resultado As Boolean = True

        'Todos as condições têm que ser verificadas para os dados ficarem correctos

        'Verifica se o texto do Código do Orçamento não se encontra vazio.
        If Me.CodOrcamento.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2474"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.CodOrcamento.Focus()
            Resultado = False
            'Verifica se o texto da Descrição do Orçamento não se encontra vazio.
        ElseIf Me.DscOrcamento.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2475"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.DscOrcamento.Focus()
            Resultado = False
            'Verifica se a data de inicio do Orçamento não se encontra vazia.
        ElseIf Me.DataInicio.DateValue.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2476"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.DataInicio.Focus()
            Resultado = False
            'Verifica se a data inicial do Orçamento é válida
        ElseIf Not IsDate(Me.DataInicio.DateValue) Then
            MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.DataInicio.Focus()
            Resultado = False
            'Verifica se a data de fim do orçamento não se encontra vazia.
        ElseIf Me.DataFim.DateValue.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2477"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.DataFim.Focus()
            Resultado = False
            'Verifica se a data final do Orçamento é válida
        ElseIf Not IsDate(Me.DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.DataFim.Focus()
            Resultado = False
            'Verifica se a data inicial é menor que a data final.
        ElseIf CDate(Me.DataInicio.DateValue) > CDate(Me.DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.DataInicio.Focus()
            Resultado = False
            'Verifica se já existe um registo com o mesmo código, quando o utilizador está a registar um novo.
        ElseIf (Me.Tag = "IncluirOrcManut") Or (Me.Tag = "RepetirOrcManut") Then
            ' Only new and copied budgets have their code checked against existing Orca rows, and
            ' any matching row rejects the code.
            Using Dados = Me.Funções.BDSelect("SELECT CodOrcMto FROM Orca WHERE CodOrcMto = '" & Me.Funções.FixString(Me.CodOrcamento.Text) & "'")
                If Dados.Tables.Count Then
                    If Dados.Tables(0).Rows.Count Then
                        MsgBox(Funções.LoadString("F2478"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Me.CodOrcamento.Focus()
                        Dados.Clear()
                        Resultado = False
                    End If
                End If
                Dados.Clear()
            End Using
        End If

        Return Resultado
    End Function

    Public Function VerificarCorRubrica(ByVal Node As TreeNode) As Boolean
        ' Returns True when a descendant of Node, at any depth, is highlighted in RoyalBlue;
        ' Node's own colour is not checked. The direct children are all checked before any
        ' recursion.
        Dim hasRubricas As Boolean = False

        'Verifica se a Rubrica que está a analisar ou as filhas de imediato têm Centros de Custo.
        For Each NodeRubrica As TreeNode In Node.Nodes
            If NodeRubrica.ForeColor = Color.RoyalBlue Then hasRubricas = True
        Next

        'Caso não existam filhos com centro de custo, faz a verificação a todos os filhos até 
        'não existir mais filhos ou até um deles ter um centro de custo.
        If hasRubricas Then Return hasRubricas
        For Each NodeRubrica As TreeNode In Node.Nodes
            If Me.VerificarCorRubrica(NodeRubrica) Then Return True
        Next

        Return False
    End Function

    Public Sub VerificarOrcamento()
        ' Locking disables add, delete and OK. Aplicar is not set here, but it stays disabled
        ' because the change handlers test RegBloqueado.
        Me.Incluir.Enabled = Not Me.RegBloqueado
        Me.IncluirMenuItem.Enabled = Not Me.RegBloqueado
        Me.Excluir.Enabled = Not Me.RegBloqueado
        Me.ExcluirMenuItem.Enabled = Not Me.RegBloqueado
        Me.OK.Enabled = Not Me.RegBloqueado
    End Sub

#End Region

End Class
