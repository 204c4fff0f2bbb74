' Shows and manages the operating, required and unavailability times of one object or one system,
' with the kind of time chosen by the string in Me.Tag. The print, add and sort handlers branch on
' that Tag, while the navigation buttons move a shared index Reg, counted against TotalReg,
' through the items of Principal.ListView or the sibling nodes of Principal.TVObj, depending on
' Principal.ModoVisualizacaoObjectos. Each move passes the chosen code to CarregarObjecto to
' refill LVTempos. AbrirObjecto sets Reg and TotalReg from the main window's selection, and the
' Move buttons rely on those values. Column clicks store the sort both in CSTempos for the list
' and in OrdemImprimir for printing.
Imports ListViewExtensions
Imports WindowsControl.ListViewMWW
Imports ObsaRen.Functions
Imports CrystalDecisions.Shared
Imports ObsaRen

Partial Public Class Tempos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends the print request to the report routine for the current Tag. The If blocks are
    ''' independent rather than ElseIf, but Tag holds a single string, so at most one report runs.
    ''' An empty LVTempos never opens a report and shows a message instead. Unavailability modes use
    ''' resource F1468 and the other modes use F1467.
    ''' </summary>
    Private Sub Imprimir_Click(sender As System.Object, e As System.EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        ' Lets pending window messages, such as the repaint of the clicked button or menu, be
        ' handled before a report starts.
        Application.DoEvents()

        If Me.Tag = "ObjectosFunc" Then
            If LVTempos.Items.Count <> 0 Then
                ImprimirTempoFuncionamentoObjecto()
            Else
                MsgBox(Funções.LoadString("F1467"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        If Me.Tag = "ObjectosReq" Then
            If LVTempos.Items.Count <> 0 Then
                ImprimirTempoRequeridoObjecto()
            Else
                MsgBox(Funções.LoadString("F1467"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        ' "RegObjectoInd" is handled like "ObjectosInd" here and in Incluir_Click and the column
        ' sort, so both tags give object unavailability behaviour.
        If Me.Tag = "ObjectosInd" Or Me.Tag = "RegObjectoInd" Then
            If LVTempos.Items.Count <> 0 Then
                ImprimirIndisponibilidadeObjecto()
            Else
                MsgBox(Funções.LoadString("F1468"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        If Me.Tag = "SistemasFunc" Then
            If LVTempos.Items.Count <> 0 Then
                ImprimirTempoFuncionamentoSistema()
            Else
                MsgBox(Funções.LoadString("F1467"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        If Me.Tag = "SistemasReq" Then
            If LVTempos.Items.Count <> 0 Then
                ImprimirTempoRequeridoSistema()
            Else
                MsgBox(Funções.LoadString("F1467"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        If Me.Tag = "SistemasInd" Then
            If LVTempos.Items.Count <> 0 Then
                ImprimirIndisponibilidadeSistema()
            Else
                MsgBox(Funções.LoadString("F1468"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the add routine for the current Tag, but only after Funções.VerificarAcesso grants the
    ''' access code for that kind of record to Principal.Utilizador. Object modes use PAR codes and
    ''' system modes use WIZ codes.
    ''' </summary>
    Private Sub Incluir_Click(sender As System.Object, e As System.EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        Application.DoEvents()

        If Me.Tag = "ObjectosFunc" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR012", True) Then
                IncluirTempoFuncionamentoObjecto()
            End If
        End If

        If Me.Tag = "ObjectosReq" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR011", True) Then
                IncluirTempoRequeridoObjecto()
            End If
        End If

        If Me.Tag = "ObjectosInd" Or Me.Tag = "RegObjectoInd" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR013", True) Then
                ' Object unavailability needs a current object, whose code is kept in
                ' CodEntidade.Tag. An empty Tag means no object is loaded, so nothing is added and
                ' a message is shown.
                If CodEntidade.Tag <> "" Then
                    IncluirIndisponibilidadeObjecto()
                Else
                    ' The wording of the warning depends on the product. "AWW" and "AWWE" get
                    ' F1524, and every other product gets F0193.
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        MsgBox(Funções.LoadString("F1524"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    Else
                        MsgBox(Funções.LoadString("F0193"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                End If
            End If
        End If

        If Me.Tag = "SistemasFunc" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ109", True) Then
                IncluirTempoFuncionamentoSistema()
            End If
        End If

        If Me.Tag = "SistemasReq" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ108", True) Then
                IncluirTempoRequeridoSistema()
            End If
        End If

        If Me.Tag = "SistemasInd" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ110", True) Then
                IncluirIndisponibilidadeSistema()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Drops the filter and goes back to the record that the navigation index points at. It clears
    ''' NObjectos, CondImprimir and FiltroTempo, takes the code and text for CodEntidade from the
    ''' main window, and reloads LVTempos through CarregarObjecto.
    ''' </summary>
    Private Sub LimparFiltro_Click(sender As System.Object, e As System.EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click
        Application.DoEvents()

        ' The clear-filter button and its menu item stay disabled until a new filter turns them on
        ' again. The Move handlers also disable them whenever they load a record.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        NObjectos = False
        CondImprimir = ""
        FiltroTempo = ""

        ' In list mode, the object is the main list's item at index Reg. The text shown is its
        ' code, " - ", and its second column, for example "A12 - Pump". The item's colour is
        ' copied as well.
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                ' With an empty main list there is nothing to navigate, so CodEntidade is cleared
                ' and all navigation controls are disabled.
                If .Items.Count <> 0 Then
                    CodEntidade.Tag = .Items.Item(Reg).Text
                    CodEntidade.Text = .Items.Item(Reg).Text + " - " + .Items.Item(Reg).SubItems(1).Text
                    CodEntidade.ForeColor = .Items.Item(Reg).ForeColor

                    MoveFirst.Enabled = True
                    MoveLast.Enabled = True
                    MoveNext.Enabled = True
                    MovePrevious.Enabled = True
                    Registo.Enabled = True
                Else
                    CodEntidade.Tag = ""
                    CodEntidade.Text = ""
                    CodEntidade.ForeColor = SystemColors.WindowText

                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                End If
            End With

        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            With Principal.TVObj
                ' Level 0 is a root node, which is not an object. Only a selected node below the
                ' root can supply the code, which it holds in its Tag.
                If Not .SelectedNode Is Nothing AndAlso Not .SelectedNode.Level = 0 Then
                    CodEntidade.Tag = .SelectedNode.Tag
                    CodEntidade.Text = .SelectedNode.Text

                    MoveFirst.Enabled = True
                    MoveLast.Enabled = True
                    MoveNext.Enabled = True
                    MovePrevious.Enabled = True
                    Registo.Enabled = True
                Else
                    CodEntidade.Tag = ""
                    CodEntidade.Text = ""
                    CodEntidade.ForeColor = SystemColors.WindowText

                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                End If
            End With

        End If

        ' Runs in every branch, including when CodEntidade.Tag has just been set to "".
        ' CarregarObjecto therefore gets an empty code when nothing is selected.
        CarregarObjecto(CodEntidade.Tag)

    End Sub

    ''' <summary>
    ''' Sorts LVTempos by the clicked column and records the matching table and field name in
    ''' OrdemImprimir. Data marks the column for date comparison and Numeric marks it for number
    ''' comparison. Both False means text comparison.
    ''' </summary>
    Private Sub LVTempos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVTempos.ColumnClick

        If Me.Tag = "ObjectosFunc" Then
            OrdemImprimir.Tabela = "TempoFunc"
            ' A column index not listed for the current mode changes neither the comparison flags
            ' nor OrdemImprimir.Campo, so the values from the previous click remain.
            Select Case e.Column
                Case 0
                    CSTempos.Data = False
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "CodObjeto"
                Case 1
                    CSTempos.Data = True
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "DatAptTmp"
                Case 2
                    CSTempos.Data = False
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "CodObjRef"
            End Select
        End If

        If Me.Tag = "ObjectosReq" Then
            OrdemImprimir.Tabela = "TempoReq"
            Select Case e.Column
                Case 0
                    CSTempos.Data = False
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "CodObjeto"
                Case 1
                    CSTempos.Data = True
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "DatAptTmp"
                Case 2
                    CSTempos.Data = False
                    CSTempos.Numeric = True
                    OrdemImprimir.Campo = "ValTmpSem"
            End Select
        End If

        If Me.Tag = "ObjectosInd" Or Me.Tag = "RegObjectoInd" Then
            OrdemImprimir.Tabela = "Indisponibilidades"
            Select Case e.Column
                Case 0
                    CSTempos.Data = False
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "CodObjeto"
                Case 1
                    CSTempos.Data = True
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "DatIniInd"
                Case 2
                    CSTempos.Data = True
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "DatFimInd"
                Case 3
                    CSTempos.Data = False
                    CSTempos.Numeric = True
                    OrdemImprimir.Campo = "ValTmpInd"
                Case 4
                    CSTempos.Data = False
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "CodOrdClb"
            End Select
        End If

        If Me.Tag = "SistemasFunc" Then
            OrdemImprimir.Tabela = "TempoFunc"
            Select Case e.Column
                Case 0
                    CSTempos.Data = False
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "CodSistem"
                Case 1
                    CSTempos.Data = True
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "DatAptTmp"
                Case 2
                    CSTempos.Data = False
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "CodObjRef"
            End Select
        End If

        If Me.Tag = "SistemasReq" Then
            OrdemImprimir.Tabela = "TempoReq"
            Select Case e.Column
                Case 0
                    CSTempos.Data = False
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "CodSistem"
                Case 1
                    CSTempos.Data = True
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "DatAptTmp"
                Case 2
                    CSTempos.Data = False
                    CSTempos.Numeric = True
                    OrdemImprimir.Campo = "ValTmpSem"
            End Select
        End If

        If Me.Tag = "SistemasInd" Then
            OrdemImprimir.Tabela = "Indisponibilidades"
            Select Case e.Column
                Case 0
                    CSTempos.Data = False
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "CodSistem"
                Case 1
                    CSTempos.Data = True
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "DatIniInd"
                Case 2
                    CSTempos.Data = True
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "DatFimInd"
                Case 3
                    CSTempos.Data = False
                    CSTempos.Numeric = True
                    OrdemImprimir.Campo = "ValTmpInd"
                Case 4
                    CSTempos.Data = False
                    CSTempos.Numeric = False
                    OrdemImprimir.Campo = "CodOrdClb"
            End Select
        End If

        ' Clicking the same column again flips the direction, and a new column always starts
        ' ascending. Example: clicking column 1 twice gives ascending then descending, and a later
        ' click on column 2 gives ascending again. OrdemImprimir.Ordem is given the same direction
        ' in each case.
        If e.Column = CSTempos.SortColumn Then
            If CSTempos.Order = SortOrder.Ascending Then
                CSTempos.Order = SortOrder.Descending
                OrdemImprimir.Ordem = SortDirection.DescendingOrder
            Else
                CSTempos.Order = SortOrder.Ascending
                OrdemImprimir.Ordem = SortDirection.AscendingOrder
            End If
        Else
            CSTempos.SortColumn = e.Column
            CSTempos.Order = SortOrder.Ascending
            OrdemImprimir.Ordem = SortDirection.AscendingOrder
        End If

        ' The comparer is assigned before Sort so the flags set above take effect. SetSortIcon
        ' then marks the sorted column and its direction in the header.
        LVTempos.ListViewItemSorter = CSTempos
        LVTempos.Sort()
        LVTempos.SetSortIcon(CSTempos.SortColumn, CSTempos.Order)

    End Sub

    ''' <summary>
    ''' Only when NObjectos is True does selecting a row copy its first-column text into
    ''' CodEntidade.Text. CodEntidade.Tag is not changed here.
    ''' </summary>
    Private Sub LVTempos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVTempos.SelectedIndexChanged

        If NObjectos Then
            With LVTempos.SelectedItems
                If .Count <> 0 Then
                    CodEntidade.Text = .Item(0).Text
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' A double-click with no selected row does nothing. Otherwise VerificarAbrir decides which
    ''' record to open.
    ''' </summary>
    Private Sub LVTempos_DoubleClick(sender As Object, e As EventArgs) Handles LVTempos.DoubleClick

        With LVTempos.SelectedItems
            If .Count <> 0 Then
                VerificarAbrir()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Enter opens the selected row the same way as a double-click. Other keys are ignored.
    ''' </summary>
    Private Sub LVTempos_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles LVTempos.KeyDown

        With LVTempos.SelectedItems
            If .Count <> 0 Then
                If e.KeyCode = Windows.Forms.Keys.Enter Then
                    VerificarAbrir()
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Moves to the first record. At Reg = 0 it beeps and changes nothing. Otherwise it clears
    ''' NObjectos, disables clear-filter, loads the record and updates the "n / total" counter.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As System.Object, e As System.EventArgs) Handles MoveFirst.Click
        If Reg = 0 Then
            Beep()
        Else
            'Posiciona no 1 Registo
            Reg = 0
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            ' In list mode, the object is loaded by the item's text before the item is selected
            ' and scrolled into view in the main list.
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items.Item(Reg).Text)
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items.Item(Reg).EnsureVisible()
                End With

            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                ' In tree mode, Reg indexes the children of the selected node's parent, so the
                ' move stays among the current node's siblings. The new node is selected first and
                ' then its Tag is loaded. This branch expects SelectedNode and its Parent to be
                ' set.
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With

            End If
            ' Registo shows a 1-based position. For example, Reg = 0 with TotalReg = 7 displays "1
            ' / 7".
            Registo.Text = Reg + 1 & " / " & TotalReg
        End If

    End Sub

    ''' <summary>
    ''' Moves to the last record, at index TotalReg - 1. If already there it only beeps. Example:
    ''' with TotalReg = 5, Reg becomes 4 and the counter shows "5 / 5".
    ''' </summary>
    Private Sub MoveLast_Click(sender As System.Object, e As System.EventArgs) Handles MoveLast.Click
        If Reg = TotalReg - 1 Then
            Beep()
        Else
            'Posiciona no Ultimo Registo
            Reg = TotalReg - 1
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items.Item(Reg).Text)
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items.Item(Reg).EnsureVisible()
                End With

            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With

            End If
            Registo.Text = Reg + 1 & " / " & TotalReg
        End If

    End Sub

    ''' <summary>
    ''' Moves forward one record. At the last index (TotalReg - 1) it beeps instead, so Reg never
    ''' goes past the end of the list or sibling nodes.
    ''' </summary>
    Private Sub MoveNext_Click(sender As System.Object, e As System.EventArgs) Handles MoveNext.Click
        If Reg = TotalReg - 1 Then
            Beep()
        Else
            'Posiciona no Registo Seguinte
            Reg = Reg + 1
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items.Item(Reg).Text)
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items.Item(Reg).EnsureVisible()
                End With

            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With

            End If
            Registo.Text = Reg + 1 & " / " & TotalReg
        End If

    End Sub

    ''' <summary>
    ''' Moves back one record. At index 0 it beeps instead, so Reg never becomes negative.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As System.Object, e As System.EventArgs) Handles MovePrevious.Click
        If Reg = 0 Then
            Beep()
        Else
            'Posiciona no Registo Anterior
            Reg = Reg - 1
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items.Item(Reg).Text)
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items.Item(Reg).EnsureVisible()
                End With

            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    Node = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With

            End If
            Registo.Text = Reg + 1 & " / " & TotalReg
        End If

    End Sub

    ''' <summary>
    ''' Opens the unavailability dialog modally for an object. The "AbrirObjecto" Tag tells the
    ''' dialog which kind of record to show. After the dialog closes, pending messages are handled
    ''' and the keyboard focus goes back to LVTempos.
    ''' </summary>
    Public Sub AbrirIndisponibilidadeObjecto()
        Dim NovoReg As New RegIndisponibilidade
        NovoReg.Tag = "AbrirObjecto"
        NovoReg.ShowDialog()
        Application.DoEvents()
        LVTempos.Select()
        LVTempos.Focus()
    End Sub

    ''' <summary>
    ''' Opens the same unavailability dialog for a system, using the "AbrirSistema" Tag. Focus
    ''' returns to LVTempos afterwards.
    ''' </summary>
    Public Sub AbrirIndisponibilidadeSistema()
        Dim NovoReg As New RegIndisponibilidade
        NovoReg.Tag = "AbrirSistema"
        NovoReg.ShowDialog()
        Application.DoEvents()
        LVTempos.Select()
        LVTempos.Focus()
    End Sub

    ''' <summary>
    ''' Sets up navigation from the main window's current state. It fills TotalReg and Reg from the
    ''' list or tree, updates the counter and loads that record. If there is no record, it clears
    ''' the form and disables navigation.
    ''' </summary>
    Public Sub AbrirObjecto()
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                If .Items.Count <> 0 Then
                    ' TotalReg is given a value here only when the main list has items.
                    TotalReg = .Items.Count
                End If
                If TotalReg <> 0 Then
                    ' A selection in the main list decides Reg. With no selection, the item at the
                    ' current Reg is selected instead, so Reg must already be a valid index.
                    If .SelectedItems.Count <> 0 Then
                        Reg = .SelectedItems.Item(0).Index
                    Else
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        .Items.Item(Reg).EnsureVisible()
                    End If
                    Registo.Text = Reg + 1 & " / " & TotalReg
                    CarregarObjecto(.Items.Item(Reg).Text)
                Else
                    CodEntidade.Tag = ""
                    CodEntidade.Text = ""
                    CodEntidade.ForeColor = SystemColors.WindowText
                    LVTempos.Items.Clear()

                    ' No +1 is added on this path, so the counter shows the raw Reg and TotalReg
                    ' values.
                    Registo.Text = Reg & " / " & TotalReg

                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                End If
            End With

        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            With Principal.TVObj
                ' A selected node below the root counts its siblings. Otherwise the count comes
                ' from the children of the first root node.
                If Not .SelectedNode Is Nothing AndAlso Not .SelectedNode.Level = 0 Then
                    If .SelectedNode.Parent.Nodes.Count <> 0 Then
                        TotalReg = .SelectedNode.Parent.Nodes.Count
                    End If
                Else
                    If .Nodes.Item(0).Nodes.Count <> 0 Then
                        TotalReg = .Nodes.Item(0).Nodes.Count
                    End If
                End If
                If TotalReg <> 0 Then
                    ' A valid selected node supplies Reg from its own Index. Otherwise the child
                    ' at index Reg under the first root node is selected. Either way, Node keeps
                    ' the current node for later use.
                    If Not .SelectedNode Is Nothing AndAlso Not .SelectedNode.Level = 0 Then
                        Node = .SelectedNode
                        Reg = .SelectedNode.Index
                    Else
                        .SelectedNode = .Nodes.Item(0).Nodes.Item(Reg)
                        .SelectedNode.EnsureVisible()
                        Node = .SelectedNode
                    End If
                    Registo.Text = Reg + 1 & " / " & TotalReg
                    CarregarObjecto(.SelectedNode.Tag)
                Else
                    CodEntidade.Tag = ""
                    CodEntidade.Text = ""
                    CodEntidade.ForeColor = SystemColors.WindowText
                    LVTempos.Items.Clear()

                    Registo.Text = Reg & " / " & TotalReg

                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Opens the operating-time dialog modally for an object, with Tag "AbrirObjectosFunc". Focus
    ''' returns to LVTempos afterwards.
    ''' </summary>
    Public Sub AbrirTempoFuncionamentoObjecto()
        Dim NovoReg As New RegTempoFunc
        NovoReg.Tag = "AbrirObjectosFunc"
        NovoReg.ShowDialog()
        Application.DoEvents()
        LVTempos.Select()
        LVTempos.Focus()
    End Sub

    ''' <summary>
    ''' Opens the operating-time dialog for a system, with Tag "AbrirSistemasFunc". After it closes,
    ''' focus goes back to the list.
    ''' </summary>
    Public Sub AbrirTempoFuncionamentoSistema()
        Dim NovoReg As New RegTempoFunc
        NovoReg.Tag = "AbrirSistemasFunc"
        NovoReg.ShowDialog()
        Application.DoEvents()
        LVTempos.Select()
        LVTempos.Focus()
    End Sub

    ''' <summary>
    ''' Opens the required-time dialog modally for an object, with Tag "AbrirObjectosReq". Focus
    ''' returns to LVTempos afterwards.
    ''' </summary>
    Public Sub AbrirTempoRequeridoObjecto()
        Dim NovoReg As New RegTempoReq
        NovoReg.Tag = "AbrirObjectosReq"
        NovoReg.ShowDialog()
        Application.DoEvents()
        LVTempos.Select()
        LVTempos.Focus()
    End Sub

    ''' <summary>
    ''' Opens the required-time dialog for a system, with Tag "AbrirSistemasReq". After it closes,
    ''' focus goes back to the list.
    ''' </summary>
    Public Sub AbrirTempoRequeridoSistema()
        Dim NovoReg As New RegTempoReq
        NovoReg.Tag = "AbrirSistemasReq"
        NovoReg.ShowDialog()
        Application.DoEvents()
        LVTempos.Select()
        LVTempos.Focus()
    End Sub

End Class
