' Lists the 'O'-type rows of the Cadap table in LVOutros and lets the user add, open, delete,
' search, filter and print them. With Tag "Parque" the form follows one object at a time, stepping
' through the main window's object list or tree with Reg and TotalReg. For that object,
' CarregarObjecto builds a query from the record-count option, the login entity and the user's
' allowed entities and systems. With Tag "Org" navigation is hidden and records of all objects are
' listed. Search (ProcurarRegistos) and the filter set (CarregarConjunto) get their access
' fragments from FiltroObjectos and then call CarregarRegistos. NObjectos marks a list that is not
' tied to one object; in that state CarregarObjecto only refreshes the object box, and
' ImprimirRegOutros hands the shared CondImprimir and FiltroRegOutros plus OrdemImprimir to the
' report forms.
Imports ObsaRen

Public Class RegOutros
    ''' <summary>
    ''' Sorter for LVOutros. Load and LVOutros_ColumnClick set its column, order and date or numeric
    ''' flags, and CarregarRegistos detaches it during each fill and reattaches it afterwards.
    ''' </summary>
    Private CSOutros As New ListViewSorter
    Private Encomendas As New Encomendas
    Private Funções As New Functions
    Private Parque As New Parque
    Private Propriedades As New Properties
    ''' <summary>
    ''' Date restriction appended to the record query. It is empty for the TOP 10 and all-records
    ''' options, and "AND DatAptReg &gt;= &lt;date&gt; " for the month and year options.
    ''' </summary>
    Private Condição As String = String.Empty
    ''' <summary>
    ''' First day of the current month or year as a day-month-year string, kept so CarregarObjecto
    ''' can turn it into the report's date condition with FImpData.
    ''' </summary>
    Private DataReg As String = String.Empty
    ''' <summary>
    ''' One filter-set dialog instance serves every CarregarConjunto call, so its choices and its
    ''' Condição, CondImprimir and FiltroRegOutros outputs carry over between openings.
    ''' </summary>
    Private FConjuntoRegOutros As New ConjuntoRegOutros
    ''' <summary>
    ''' Inserted straight after SELECT in the record query. Because of the trailing space, "SELECT "
    ''' &amp; "TOP 10 " &amp; "UltAptReg, ..." gives "SELECT TOP 10 UltAptReg, ...". It is empty for
    ''' the other options, and CarregarRegistos builds the printed key list only while it is
    ''' non-empty.
    ''' </summary>
    Private NRegistos As String = "TOP 10 "
    ''' <summary>
    ''' True while the list holds a result not tied to the object in CodObjecto: a search, a filter
    ''' set, Org mode, or the state after opening or adding a record. CarregarObjecto then only
    ''' refreshes the object box, and selecting a row loads that row's object. False makes
    ''' CarregarObjecto requery the records.
    ''' </summary>
    Private NObjectos As Boolean = False
    ''' <summary>
    ''' Tree node of the current object in tree view mode, assigned by AbrirObjecto and the Move
    ''' handlers.
    ''' </summary>
    Private Node As TreeNode
    ''' <summary>
    ''' Zero-based position of the current object in the main window's list, or among its siblings
    ''' in the tree. TotalReg holds the number of positions, and the label shows Reg + 1 &amp; " / "
    ''' &amp; TotalReg, so position 2 of 8 displays "3 / 8".
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Text of CodObjecto when it gained focus. LostFocus uses it to tell whether the user changed
    ''' the box and to restore it when the box is left empty.
    ''' </summary>
    Private Texto As String = String.Empty
    ''' <summary>
    ''' Filled by Funções.CarregarObjecto from the code placed in .CodObjecto. Its CodObjecto, Texto
    ''' and Activo members drive the object box.
    ''' </summary>
    Private RegObjecto As Functions.Objecto
    ''' <summary>
    ''' Access fragments built by FiltroObjectos. CondObjecto restricts by the object table and
    ''' CondCadap by the Cadap row's own entity and system. The two CondImp fields state the same
    ''' rules in report formula syntax.
    ''' </summary>
    Private CondCadap As String = String.Empty
    Private CondObjecto As String = String.Empty
    Private CondImpCadap As String = String.Empty
    Private CondImpObjecto As String = String.Empty
    ''' <summary>
    ''' Report sort table, field and direction, kept in step with the list's sort column by
    ''' LVOutros_ColumnClick.
    ''' </summary>
    Public OrdemImprimir As Functions.OrdemImp
    ''' <summary>
    ''' Shared so other code can reach this form's list; Load points it at LVOutros.
    ''' </summary>
    Public Shared ListView As System.Windows.Forms.ListView
    ''' <summary>
    ''' Shared, so one value serves every instance of the form. CondImprimir is the report
    ''' record-selection fragment matching the rows shown, and FiltroRegOutros is the filter
    ''' description printed with them.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty
    Public Shared FiltroRegOutros As String = String.Empty

    ''' <summary>
    ''' Setting DialogResult on a form shown modally closes it, so Escape dismisses the form.
    ''' </summary>
    Private Sub RegOutros_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Prepares the form in a fixed order. Helpers get the product, captions are loaded and the
    ''' defaults are set (TOP 10, empty print condition, ascending date report order). The filter
    ''' dialog is then locked to the login entity and the search fields and list columns are built;
    ''' only after that does the mode decide whether records are loaded.
    ''' </summary>
    Private Sub RegOutros_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor = Cursors.WaitCursor
        ' Each helper receives the current product before any LoadString or database call is made
        ' through it.
        Encomendas.Produto = Principal.Produto
        Funções.Produto = Principal.Produto
        Parque.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funções
            ' The form icon is built from an embedded bitmap resource.
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.RegOutro)
            Me.Text = .LoadString("F0584")

            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")
            Imprimir.Text = .LoadString("F0074")

            Registos.Text = .LoadString("F0198")
            Reg10.Text = .LoadString("F0786")
            RegMes.Text = .LoadString("F0787")
            RegAno.Text = .LoadString("F0788")
            RegTodos.Text = .LoadString("F0660")

            MoveFirst.Text = .LoadString("F0186")
            MovePrevious.Text = .LoadString("F0187")
            MoveNext.Text = .LoadString("F0188")
            MoveLast.Text = .LoadString("F0189")

            LBEm.Text = .LoadString("F0362") & ":"
            Executar.Text = .LoadString("F0003")

            Conjunto.Text = .LoadString("F0190")
            LimparFiltro.Text = .LoadString("F0002")

            ' The two product codes tested here get a different caption for the object button. The
            ' same test picks the search field label, the list column header and several messages
            ' elsewhere in the form.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Objecto.Text = .LoadString("F0617")
            Else
                Objecto.Text = .LoadString("F0051")
            End If

            IncluirContextMenu.Text = .LoadString("F0047")
            AbrirContextMenu.Text = .LoadString("F0086")
            ExcluirContextMenu.Text = .LoadString("F0089")
            ImprimirContextMenu.Text = .LoadString("F0074")
            RegistosContextMenu.Text = .LoadString("F0198")
            Reg10ContextMenu.Text = .LoadString("F0786")
            RegMesContextMenu.Text = .LoadString("F0787")
            RegAnoContextMenu.Text = .LoadString("F0788")
            RegTodosContextMenu.Text = .LoadString("F0660")
            ConjuntoContextMenu.Text = .LoadString("F0190")
            LimparFiltroContextMenu.Text = .LoadString("F0002")

        End With

        ' Published through the shared field before any record is loaded.
        ListView = LVOutros

        LimparFiltro.Enabled = False
        LimparFiltroContextMenu.Enabled = False
        ' TOP 10 starts checked in both the toolbar and the context menu, and NRegistos matches
        ' it.
        Reg10.Checked = True
        Reg10ContextMenu.Checked = True
        NRegistos = "TOP 10 "
        CondImprimir = ""
        FiltroRegOutros = ""

        ' Report order defaults to DatAptReg ascending, the same column and direction the list
        ' sorter starts with below.
        With OrdemImprimir
            .Tabela = "Cadap"
            .Campo = "DatAptReg"
            .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End With

        ' A login bound to a cost centre or client code gets the filter dialog's matching box
        ' checked, disabled and filled with that code, and the other entity kind disabled, so the
        ' user cannot change that part of a filter set. With a matching Tag but an empty code,
        ' both boxes stay enabled and cleared.
        With FConjuntoRegOutros
            If Principal.LoginEntidade.Tag = "CenCusto" Then
                If Principal.LoginEntidade.CodeText <> "" Then
                    .CBCentroCusto.Enabled = False
                    .CBCentroCusto.Checked = True
                    .CentroCusto.Enabled = True
                    .CodCentroCusto.Enabled = True
                    .CodCentroCusto.Tag = Principal.LoginEntidade.CodeText
                    .CodCentroCusto.Text = Principal.LoginEntidade.ValueText
                    .CBCliente.Enabled = False
                    .CBCliente.Checked = False
                    .Cliente.Enabled = False
                    .CodCliente.Enabled = False
                    .CodCliente.Tag = ""
                    .CodCliente.Text = ""
                Else
                    .CBCentroCusto.Enabled = True
                    .CBCentroCusto.Checked = False
                    .CentroCusto.Enabled = False
                    .CodCentroCusto.Enabled = False
                    .CodCentroCusto.Tag = ""
                    .CodCentroCusto.Text = ""
                    .CBCliente.Enabled = True
                    .CBCliente.Checked = False
                    .Cliente.Enabled = False
                    .CodCliente.Enabled = False
                    .CodCliente.Tag = ""
                    .CodCliente.Text = ""
                End If
            End If

            If Principal.LoginEntidade.Tag = "Cliente" Then
                If Principal.LoginEntidade.CodeText <> "" Then
                    .CBCentroCusto.Enabled = False
                    .CBCentroCusto.Checked = False
                    .CentroCusto.Enabled = False
                    .CodCentroCusto.Enabled = False
                    .CodCentroCusto.Tag = ""
                    .CodCentroCusto.Text = ""
                    .CBCliente.Enabled = False
                    .CBCliente.Checked = True
                    .Cliente.Enabled = True
                    .CodCliente.Enabled = True
                    .CodCliente.Tag = Principal.LoginEntidade.CodeText
                    .CodCliente.Text = Principal.LoginEntidade.ValueText
                Else
                    .CBCentroCusto.Enabled = True
                    .CBCentroCusto.Checked = False
                    .CentroCusto.Enabled = False
                    .CodCentroCusto.Enabled = False
                    .CodCentroCusto.Tag = ""
                    .CodCentroCusto.Text = ""
                    .CBCliente.Enabled = True
                    .CBCliente.Checked = False
                    .Cliente.Enabled = False
                    .CodCliente.Enabled = False
                    .CodCliente.Tag = ""
                    .CodCliente.Text = ""
                End If
            End If
        End With

        ' Gray text marks the placeholder. The search handlers run only when the text is black,
        ' meaning the user typed it.
        With ProcurarPor
            .ForeColor = Color.Gray
            .Text = Funções.LoadString("F0363")
        End With

        ' Six search fields in a fixed order. ProcurarRegistos maps Items(0) to Items(5) to
        ' database columns by position, so reordering them here changes what each search queries.
        With ProcurarEm.Items
            .Add(Funções.LoadString("F0069"))
            .Add(Funções.LoadString("F0137"))
            .Add(Funções.LoadString("F0050"))
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                .Add(Funções.LoadString("F0617"))
            Else
                .Add(Funções.LoadString("F0051"))
            End If
            .Add(Funções.LoadString("F0105"))
            .Add(Funções.LoadString("F0054"))
        End With

        ' Index 1 selects the second field, which ProcurarRegistos searches in CodAptReg and
        ' DscAptReg.
        ProcurarEm.SelectedIndex = 1

        ' Eight columns. CarregarRegistos adds subitems in this same order, LVOutros_ColumnClick
        ' maps each index to a report field, and several handlers read the object code from index
        ' 5.
        With LVOutros
            .View = View.Details
            .Columns.Add(Funções.LoadString("F0069"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 220, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0104"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0128"), 100, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0050"), 90, HorizontalAlignment.Left)
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                .Columns.Add(Funções.LoadString("F0617"), 90, HorizontalAlignment.Left)
            Else
                .Columns.Add(Funções.LoadString("F0051"), 90, HorizontalAlignment.Left)
            End If
            .Columns.Add(Funções.LoadString("F0105"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0054"), 90, HorizontalAlignment.Left)

            ' Initial sort is column 2, the date, compared as dates in ascending order.
            With CSOutros
                .SortColumn = 2
                .Data = True
                .Order = SortOrder.Ascending
            End With

            .ListViewItemSorter = CSOutros
            .Sort()
            .Select()
            .SetSortIcon(CSOutros.SortColumn, CSOutros.Order)

        End With

        ' Parque mode loads the object current in the main window. Org mode hides navigation and
        ' the object box, moves the list up into the freed space and sets NObjectos, so nothing
        ' loads until a record-count option, a search or a filter set is used. The option handlers
        ' run while NObjectos is True even when their option is already checked.
        If Me.Tag = "Parque" Then
            AbrirObjecto()
        ElseIf Me.Tag = "Org" Then
            MoveFirst.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            MoveNext.Visible = False
            MoveLast.Visible = False
            Sep4.Visible = False
            Objecto.Visible = False
            CodObjecto.Visible = False
            ' Without the navigation row, the list starts higher and is 382 pixels tall.
            LVOutros.Location = New Point(12, 40)
            LVOutros.Size = New Size(LVOutros.Width, 382)
            NObjectos = True
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub RegOutros_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Column widths follow the form size through RedimListView.
        Funções.RedimListView(LVOutros)
    End Sub

    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abrir.Click, AbrirContextMenu.Click
        ' Opening needs a selected row, because AbrirRegisto reads its key from SelectedItems(0).
        If LVOutros.SelectedItems.Count <> 0 Then
            AbrirRegisto()
        Else
            MsgBox(Funções.LoadString("F0792"), vbInformation, Funções.LoadString("F0020"))
        End If
    End Sub

    Private Sub CodObjecto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.GotFocus
        ' Remember the text at focus so LostFocus can detect a change.
        Texto = CodObjecto.Text
    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        ' Return clears the saved text and moves focus to the list. LostFocus then treats any
        ' non-empty text as changed, so the code is looked up even when it equals the previous
        ' one. F4 opens the object picker instead.
        If (e.KeyCode = Keys.Return) Then
            Texto = ""
            NObjectos = False
            LVOutros.Select()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If
    End Sub

    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        ' Leaving the box empty puts back the previous text without a lookup. When the text
        ' changed, the Tag becomes the code to look up: text that still starts with the Tag keeps
        ' it (Tag "A12", text "A12 - desc"), otherwise the whole text becomes the code. NObjectos
        ' is cleared so VerificarObjecto requeries the records for it.
        If CodObjecto.Text = "" Then
            CodObjecto.Text = Texto
            Exit Sub
        End If
        If CodObjecto.Text <> Texto Then
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CStr(CodObjecto.Tag)) Then CodObjecto.Tag = CodObjecto.Text
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
            NObjectos = False
            VerificarObjecto()
        End If
    End Sub

    Private Sub CodObjecto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.TextChanged
        ' Editing that breaks the prefix empties the Tag. With Tag "A12", trimming the text to
        ' "A1" empties it, so LostFocus then takes "A1" as the code.
        If CodObjecto.Tag IsNot Nothing Then
            If Not CodObjecto.Text.StartsWith(CStr(CodObjecto.Tag)) Then CodObjecto.Tag = ""
        End If
    End Sub

    Private Sub Conjunto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Conjunto.Click, ConjuntoContextMenu.Click
        CarregarConjunto()
    End Sub

    Private Sub CMListagem_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub Excluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Excluir.Click, ExcluirContextMenu.Click
        ' Deleting needs the PAR010 access right and a selected row; ExcluirRegisto then applies
        ' its own per-record checks.
        If Funções.VerificarAcesso(Utilizador, "PAR010", True) = True Then
            If LVOutros.SelectedItems.Count <> 0 Then
                ExcluirRegisto()
            Else
                MsgBox(Funções.LoadString("F0792"), vbInformation, Funções.LoadString("F0020"))
            End If
        End If
    End Sub

    Private Sub Executar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Executar.Click
        ' Runs only when the search box holds user text rather than the gray placeholder.
        If ProcurarPor.ForeColor = Color.Black Then ProcurarRegistos()
    End Sub

    Private Sub Imprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Imprimir.Click, ImprimirContextMenu.Click
        ' An empty list prints nothing. The message shown depends on the mode and, in Parque mode,
        ' on the product code.
        If LVOutros.Items.Count <> 0 Then
            ImprimirRegOutros()
        Else
            If Me.Tag = "Parque" Then
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    MsgBox(Funções.LoadString("F1584"), vbInformation, Funções.LoadString("F0020"))
                Else
                    MsgBox(Funções.LoadString("F0898"), vbInformation, Funções.LoadString("F0020"))
                End If
            ElseIf Me.Tag = "Org" Then
                MsgBox(Funções.LoadString("F2981"), vbInformation, Funções.LoadString("F0020"))
            End If
        End If
    End Sub

    Private Sub Incluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Incluir.Click, IncluirContextMenu.Click
        ' Adding needs the same PAR010 right as deleting.
        If Funções.VerificarAcesso(Utilizador, "PAR010", True) = True Then
            IncluirRegisto()
        End If
    End Sub

    Private Sub LimparFiltro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click, LimparFiltroContextMenu.Click
        ' Resets the search text, print condition, filter description and list. In Parque mode the
        ' object box goes back to the main window's current object, either the list item at Reg or
        ' the selected tree node below the root, and navigation is enabled only if such an object
        ' exists. CarregarObjecto then requeries, since NObjectos is now False. In Org mode
        ' NObjectos is set again and the list stays empty until an option is chosen.
        LimparFiltro.Enabled = False
        LimparFiltroContextMenu.Enabled = False
        If ProcurarPor.ForeColor = Color.Black Then
            ProcurarPor.Text = ""
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = Funções.LoadString("F0363")
        End If
        NObjectos = False
        CondImprimir = ""
        FiltroRegOutros = ""
        LVOutros.Items.Clear()
        StatusLabel.Text = ""
        Funções.RedimListView(LVOutros)
        If Me.Tag = "Parque" Then
            If ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    If .Items.Count <> 0 Then
                        ' Reg still holds the position reached by navigation, so the restored
                        ' object is the last one stepped to.
                        CodObjecto.Tag = .Items.Item(Reg).Text
                        CodObjecto.Text = .Items.Item(Reg).Text & " - " & .Items.Item(Reg).SubItems(1).Text
                        CodObjecto.ForeColor = .Items.Item(Reg).ForeColor
                        MoveFirst.Enabled = True
                        MoveLast.Enabled = True
                        MoveNext.Enabled = True
                        MovePrevious.Enabled = True
                        Registo.Enabled = True
                    Else
                        CodObjecto.Tag = ""
                        CodObjecto.Text = ""
                        CodObjecto.ForeColor = SystemColors.WindowText
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                    End If
                End With
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                With TVObj
                    ' Level 0 is the root; only a node beneath it stands for an object.
                    If Not .SelectedNode Is Nothing AndAlso .SelectedNode.Level <> 0 Then
                        CodObjecto.Tag = .SelectedNode.Tag
                        CodObjecto.Text = .SelectedNode.Text
                        MoveFirst.Enabled = True
                        MoveLast.Enabled = True
                        MoveNext.Enabled = True
                        MovePrevious.Enabled = True
                        Registo.Enabled = True
                    Else
                        CodObjecto.Tag = ""
                        CodObjecto.Text = ""
                        CodObjecto.ForeColor = SystemColors.WindowText
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                    End If
                End With
            End If
            CarregarObjecto(CodObjecto.Tag)
        ElseIf Me.Tag = "Org" Then
            NObjectos = True
        End If
    End Sub

    Private Sub LVOutros_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVOutros.ColumnClick
        ' Each column gets the comparison the sorter needs (dates for column 2, numbers for column
        ' 3, text otherwise) and the matching Cadap field for the report, so printing follows the
        ' list's order.
        With OrdemImprimir
            .Tabela = "Cadap"

            Select Case e.Column
                Case 0
                    CSOutros.Data = False
                    CSOutros.Numeric = False
                    .Campo = "CodDocCst"
                Case 1
                    CSOutros.Data = False
                    CSOutros.Numeric = False
                    .Campo = "CodAptReg"
                Case 2
                    CSOutros.Data = True
                    CSOutros.Numeric = False
                    .Campo = "DatAptReg"
                Case 3
                    CSOutros.Data = False
                    CSOutros.Numeric = True
                    .Campo = "ValAptReg"
                Case 4
                    CSOutros.Data = False
                    CSOutros.Numeric = False
                    .Campo = "CodOrdClb"
                Case 5
                    CSOutros.Data = False
                    CSOutros.Numeric = False
                    .Campo = "CodObjeto"
                Case 6
                    CSOutros.Data = False
                    CSOutros.Numeric = False
                    .Campo = "Entidade"
                Case 7
                    CSOutros.Data = False
                    CSOutros.Numeric = False
                    .Campo = "CodConta_"
            End Select

            If e.Column = CSOutros.SortColumn Then
                ' Reverse the current sort direction for this column.
                If CSOutros.Order = SortOrder.Ascending Then
                    CSOutros.Order = SortOrder.Descending
                    .Ordem = CrystalDecisions.Shared.SortDirection.DescendingOrder
                Else
                    CSOutros.Order = SortOrder.Ascending
                    .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
                End If
            Else
                ' Set the column number that is to be sorted; default to ascending.
                CSOutros.SortColumn = e.Column
                CSOutros.Order = SortOrder.Ascending
                .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
            End If
        End With

        ' Reassigning the sorter before Sort applies the new settings, and SetSortIcon marks the
        ' sorted column header.
        LVOutros.ListViewItemSorter = CSOutros
        LVOutros.Sort()
        LVOutros.SetSortIcon(CSOutros.SortColumn, CSOutros.Order)
    End Sub

    Private Sub LVOutros_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LVOutros.DoubleClick
        ' Double-click and Return both open the selected record.
        If LVOutros.SelectedItems.Count <> 0 Then
            AbrirRegisto()
        End If
    End Sub

    Private Sub LVOutros_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVOutros.KeyDown
        If LVOutros.SelectedItems.Count <> 0 AndAlso e.KeyCode = Keys.Return Then AbrirRegisto()
    End Sub

    Private Sub LVOutros_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVOutros.SelectedIndexChanged
        ' In a result not tied to one object, the object box follows the selected row, reading the
        ' code from column 5. The list is not requeried because NObjectos is True.
        If NObjectos = True AndAlso LVOutros.SelectedItems.Count <> 0 Then
            CarregarObjecto(LVOutros.SelectedItems.Item(0).SubItems(5).Text)
        End If
    End Sub

    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        ' Jumps to the first object of the main window's list, or the first sibling in the tree,
        ' and requeries its records. NObjectos is cleared so CarregarObjecto queries instead of
        ' only updating the box. The clear-filter buttons are disabled because the list is back to
        ' one object's records, and at position 0 the handler only beeps.
        If Reg <> 0 Then
            Reg = 0
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroContextMenu.Enabled = False
            If ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items.Item(Reg).Text)
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items.Item(Reg).EnsureVisible()
                End With
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                With TVObj
                    ' Tree navigation moves among the children of the current node's parent, and
                    ' Reg indexes that sibling collection.
                    Node = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = Reg + 1 & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        ' The last position is TotalReg - 1. With TotalReg 8 it selects index 7 and shows "8 / 8",
        ' and it beeps when already there.
        If Reg <> TotalReg - 1 Then
            Reg = TotalReg - 1
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroContextMenu.Enabled = False
            If ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items.Item(Reg).Text)
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items.Item(Reg).EnsureVisible()
                End With
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                With TVObj
                    Node = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = Reg + 1 & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        ' Steps one object forward and requeries as MoveFirst does; from Reg 7 of 8 it beeps
        ' instead.
        If Reg <> TotalReg - 1 Then
            Reg += 1
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroContextMenu.Enabled = False
            If ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items.Item(Reg).Text)
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items.Item(Reg).EnsureVisible()
                End With
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                With TVObj
                    Node = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = Reg + 1 & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        ' Steps one object back and requeries; at Reg 0 it beeps.
        If Reg <> 0 Then
            Reg -= 1
            NObjectos = False
            LimparFiltro.Enabled = False
            LimparFiltroContextMenu.Enabled = False
            If ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    CarregarObjecto(.Items.Item(Reg).Text)
                    .Items.Item(Reg).Selected = True
                    .Items.Item(Reg).Focused = True
                    .Items.Item(Reg).EnsureVisible()
                End With
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                With TVObj
                    Node = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If
            Registo.Text = Reg + 1 & " / " & TotalReg
        Else
            Beep()
        End If
    End Sub

    Private Sub Objecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Objecto.Click
        ' The button and F4 in the object box both open the picker.
        SeleccionarObjecto()
    End Sub

    Private Sub ProcurarPor_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ProcurarPor.GotFocus
        ' Focusing the placeholder clears it and turns the text black, the colour that marks user
        ' text.
        If ProcurarPor.ForeColor = Color.Gray Then
            ProcurarPor.ForeColor = Color.Black
            ProcurarPor.Text = ""
        End If
    End Sub

    Private Sub ProcurarPor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ProcurarPor.KeyDown, ProcurarEm.KeyDown
        ' Enter in either the text box or the field list runs the search, but only with user text.
        If e.KeyCode = Keys.Enter Then
            If ProcurarPor.ForeColor = Color.Black Then ProcurarRegistos()
        End If
    End Sub

    Private Sub ProcurarPor_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ProcurarPor.LostFocus
        ' An empty box gets the gray placeholder back on leaving, so an empty box is never
        ' searched.
        If ProcurarPor.Text = "" Then
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = Funções.LoadString("F0363")
        End If
    End Sub

    Private Sub Registos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Registos.Click
        ' Clicking the toolbar button itself opens its drop-down of record-count options.
        Registos.ShowDropDown()
    End Sub

    Private Sub Reg10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Reg10.Click, Reg10ContextMenu.Click
        ' Each record-count option runs when it was not checked or when NObjectos is True.
        ' Choosing the current option after a search, a filter set or in Org mode therefore
        ' reloads the normal view. The four options stay mutually exclusive in both menus; this
        ' one means TOP 10 with no date condition.
        If Reg10.Checked = False Or NObjectos = True Then
            NObjectos = False
            Reg10.Checked = True
            RegMes.Checked = False
            RegAno.Checked = False
            RegTodos.Checked = False
            Reg10ContextMenu.Checked = True
            RegMesContextMenu.Checked = False
            RegAnoContextMenu.Checked = False
            RegTodosContextMenu.Checked = False
            NRegistos = "TOP 10 "
            Condição = ""
            CarregarObjecto(CodObjecto.Tag)
        End If
    End Sub

    Private Sub RegMes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegMes.Click, RegMesContextMenu.Click
        ' Month option: no row limit, and only records from the first day of the current month.
        ' With Now.Month = 3, DataReg is "1-3-" followed by the year, which FData turns into the
        ' SQL date value.
        If RegMes.Checked = False Or NObjectos = True Then
            NObjectos = False
            Reg10.Checked = False
            RegMes.Checked = True
            RegAno.Checked = False
            RegTodos.Checked = False
            Reg10ContextMenu.Checked = False
            RegMesContextMenu.Checked = True
            RegAnoContextMenu.Checked = False
            RegTodosContextMenu.Checked = False
            NRegistos = ""
            DataReg = "1-" & Now.Month & "-" & Now.Year
            Condição = "AND DatAptReg >= " & Funções.FData(DataReg) & " "
            CarregarObjecto(CodObjecto.Tag)
        End If
    End Sub

    Private Sub RegAno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegAno.Click, RegAnoContextMenu.Click
        ' Year option: no row limit, and only records from 1 January of the current year, written
        ' as "1-1-" followed by the year.
        If RegAno.Checked = False Or NObjectos = True Then
            NObjectos = False
            Reg10.Checked = False
            RegMes.Checked = False
            RegAno.Checked = True
            RegTodos.Checked = False
            Reg10ContextMenu.Checked = False
            RegMesContextMenu.Checked = False
            RegAnoContextMenu.Checked = True
            RegTodosContextMenu.Checked = False
            NRegistos = ""
            DataReg = "1-1-" & Now.Year
            Condição = "AND DatAptReg >= " & Funções.FData(DataReg) & " "
            CarregarObjecto(CodObjecto.Tag)
        End If
    End Sub

    Private Sub RegTodos_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RegTodos.Click, RegTodosContextMenu.Click
        ' All-records option: no row limit and no date condition.
        If RegTodos.Checked = False Or NObjectos = True Then
            NObjectos = False
            Reg10.Checked = False
            RegMes.Checked = False
            RegAno.Checked = False
            RegTodos.Checked = True
            Reg10ContextMenu.Checked = False
            RegMesContextMenu.Checked = False
            RegAnoContextMenu.Checked = False
            RegTodosContextMenu.Checked = True
            NRegistos = ""
            Condição = ""
            CarregarObjecto(CodObjecto.Tag)
        End If
    End Sub

    Public Sub AbrirObjecto()
        ' Takes the position and count from the main window. In list mode TotalReg is the item
        ' count and Reg is the selected item's index; when nothing is selected, the item at Reg (0
        ' at first) is selected. Its records then load. With no objects the box is emptied,
        ' navigation is disabled and, on first load, the label shows "0 / 0".
        If ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                If .Items.Count <> 0 Then TotalReg = .Items.Count
                If TotalReg <> 0 Then
                    If .SelectedItems.Count <> 0 Then
                        Reg = .SelectedItems.Item(0).Index
                    Else
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                    End If
                    Registo.Text = Reg + 1 & " / " & TotalReg
                    CarregarObjecto(.Items.Item(Reg).Text)
                Else
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText
                    LVOutros.Items.Clear()
                    Registo.Text = Reg & " / " & TotalReg
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Registo.Enabled = False
                End If
            End With
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            ' In tree mode the count is the selected object's siblings, or the children of the
            ' first top-level node when nothing below the root is selected. In the second case the
            ' child at Reg becomes the selection.
            With TVObj
                If Not .SelectedNode Is Nothing AndAlso .SelectedNode.Level <> 0 Then
                    If .SelectedNode.Parent.Nodes.Count <> 0 Then TotalReg = .SelectedNode.Parent.Nodes.Count
                ElseIf .Nodes(0).Nodes.Count <> 0 Then
                    TotalReg = .Nodes(0).Nodes.Count
                End If
                If TotalReg <> 0 Then
                    If Not .SelectedNode Is Nothing AndAlso .SelectedNode.Level <> 0 Then
                        Node = .SelectedNode
                        Reg = .SelectedNode.Index
                    Else
                        .SelectedNode = .Nodes(0).Nodes.Item(Reg)
                        .SelectedNode.EnsureVisible()
                        Node = .SelectedNode
                    End If
                    Registo.Text = Reg + 1 & " / " & TotalReg
                    CarregarObjecto(.SelectedNode.Tag)
                Else
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText
                    LVOutros.Items.Clear()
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

    Public Sub AbrirRegisto()
        ' Opens the record in a RegOutro dialog only when VerificarUtilizadorItemCusto accepts the
        ' row's key, which is the Tag, UltAptReg. Afterwards NObjectos is set, so CarregarObjecto
        ' only refreshes the object box from column 5 and the list is not requeried. Focus returns
        ' to the list either way.
        Dim FRegOutro = New RegOutro
        If Funções.VerificarUtilizadorItemCusto(Utilizador, LVOutros.SelectedItems.Item(0).Tag, True) = True Then
            FRegOutro.Tag = "AbrirRegisto"
            FRegOutro.ShowDialog()
            Application.DoEvents()
            NObjectos = True
            CarregarObjecto(LVOutros.SelectedItems.Item(0).SubItems(5).Text)
        End If
        LVOutros.Select()
        LVOutros.Focus()
    End Sub

    Public Sub CarregarConjunto()
        ' Runs the filter-set dialog and, on OK, lists every matching 'O' record across objects.
        ' The query combines the FiltroObjectos access fragments with the dialog's own SQL
        ' condition, without a row limit or ORDER BY, because the list sorter orders the rows. The
        ' print condition comes from the matching report fragments, NObjectos is set and the first
        ' row's object is shown. Navigation is disabled because the result is not one object's.
        Dim Command As String = String.Empty

        FConjuntoRegOutros.ShowDialog()

        If FConjuntoRegOutros.DialogResult = Windows.Forms.DialogResult.OK Then
            Application.DoEvents()
            LVOutros.Items.Clear()
            CodObjecto.Tag = ""
            CodObjecto.Text = ""
            CodObjecto.ForeColor = SystemColors.WindowText
            ' FiltroObjectos must run before the query and print condition are built, because both
            ' concatenate the fragments it sets.
            FiltroObjectos()
            Command = "SELECT UltAptReg, CodDocCst, CodAptReg, DscAptReg, DatAptReg, ValAptReg, ValAptRegLoc, " & _
                      "FlgTipEnt, CodOrdClb, CodObjeto, CodCenCst, CodCliNte, CodConta_ " & _
                      "FROM Cadap WHERE CodTipReg = 'O' " & CondObjecto & CondCadap & FConjuntoRegOutros.Condição

            ' The print condition joins the object, Cadap and dialog report fragments in the same
            ' order as the SQL.
            CondImprimir = CondImpObjecto & CondImpCadap & FConjuntoRegOutros.CondImprimir
            FiltroRegOutros = FConjuntoRegOutros.FiltroRegOutros
            NObjectos = True

            CarregarRegistos(Command)

            With LVOutros
                If .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                    CarregarObjecto(.Items(0).SubItems(5).Text)
                End If
            End With

            LimparFiltro.Enabled = True
            LimparFiltroContextMenu.Enabled = True
            MoveFirst.Enabled = False
            MoveNext.Enabled = False
            MoveLast.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False
        End If
    End Sub

    Public Sub CarregarObjecto(ByVal Objecto As String)
        ' Loads object Objecto into the box and, when NObjectos is False, requeries its records.
        ' Functions.CarregarObjecto receives the login's entity type and code when the login is
        ' bound to one ("I" for a cost centre, "E" for a client), otherwise the user. Inactive
        ' objects show in gray.
        Dim Condicao As String = String.Empty

        With RegObjecto
            .CodObjecto = Objecto
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Utilizador)
            End If
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto
            If .Activo = True Then
                CodObjecto.ForeColor = SystemColors.WindowText
            Else
                CodObjecto.ForeColor = Color.Gray
            End If
        End With

        ' Builds the access condition for the SQL and the same rules as a report formula. A
        ' cost-centre login sees its centre plus the sub-centres matched by the LIKE pattern that
        ' ToChildTree makes from "code.". A client login sees its client. Otherwise a user with
        ' entities sees the centres, clients, or both (type "A") linked to them.
        If NObjectos = False Then
            CondImprimir = ""
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Condicao = "AND FlgTipEnt = 'I' AND (CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & _
                           "' OR CodCenCSt LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
                CondImprimir = "AND {Cadap.FlgTipEnt} = 'I' AND ({Cadap.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & _
                           "' OR {Cadap.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Condicao = "AND FlgTipEnt = 'E' AND CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
                CondImprimir = "AND {Cadap.FlgTipEnt} = 'E' AND {Cadap.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            Else
                With Principal.Utilizador
                    If .NroEntidades <> 0 Then
                        If .TipoEntidade = "I" Then
                            Condicao = "AND FlgTipEnt = 'I' AND CodCenCst IN (SELECT CodCenCst FROM CencustoFunc" & " WHERE " & _
                                   "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "') "
                            CondImprimir = "AND {Cadap.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "' "
                        ElseIf .TipoEntidade = "E" Then
                            Condicao = "AND FlgTipEnt = 'E' AND CodCliNte IN (SELECT CodForNcd FROM ClienteFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "') "
                            CondImprimir = "AND {Cadap.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "' "
                        ElseIf .TipoEntidade = "A" Then
                            Condicao = "AND (CodCenCst IN (SELECT CodCenCst FROM CencustoFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "') OR CodCliNte IN (SELECT CodForNcd FROM ClienteFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "')) "
                            CondImprimir = "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & _
                                   "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "') "
                        End If
                    End If
                End With
            End If
            With Principal.Utilizador
                ' Users limited to systems see only records whose CodSistem is among the systems
                ' linked to them.
                If .NroSistemas <> 0 Then
                    Condicao = Condicao & "AND CodSistem IN (SELECT CodSistem FROM SistemasFunc" & " WHERE " & _
                                   "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "') "
                    CondImprimir = CondImprimir & "AND {SistemasFunc_1.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "' "
                End If
            End With

            ' Condicao is reused: the access fragment built above is embedded in the full SELECT
            ' that replaces it. Rows come newest first by DatAptReg, so TOP 10 keeps the ten
            ' latest. With an empty Tag no query runs and the list stays as it is.
            If Me.Tag = "Parque" Then
                If CodObjecto.Tag <> "" Then
                    Condicao = "SELECT " & NRegistos & "UltAptReg, CodDocCst, CodAptReg, DscAptReg, DatAptReg, ValAptReg, ValAptRegLoc, " & _
                               "FlgTipEnt, CodOrdClb, CodObjeto, CodCenCst, CodCliNte, CodConta_ " & _
                               "FROM Cadap WHERE CodTipReg = 'O' AND CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' " & _
                               Condicao & Condição & "ORDER BY DatAptReg DESC"
                    ' The report condition adds the object and, for the month and year options,
                    ' the same start date via FImpData. TOP 10 gets its key list in
                    ' CarregarRegistos instead, since no date condition reproduces that cut.
                    CondImprimir = CondImprimir & "AND {Cadap.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' "
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        ' FiltroRegOutros describes the object on its first line and the
                        ' record-count option on the second.
                        FiltroRegOutros = Funções.LoadString("F1585") & ": " & CodObjecto.Text
                    Else
                        FiltroRegOutros = Funções.LoadString("F0899") & ": " & CodObjecto.Text
                    End If

                    If Reg10.Checked = True Then
                        FiltroRegOutros = FiltroRegOutros & Environment.NewLine & Funções.LoadString("F0786")
                    ElseIf RegMes.Checked = True Then
                        CondImprimir = CondImprimir & "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataReg) & " "
                        FiltroRegOutros = FiltroRegOutros & Environment.NewLine & Funções.LoadString("F0787")
                    ElseIf RegAno.Checked = True Then
                        CondImprimir = CondImprimir & "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataReg) & " "
                        FiltroRegOutros = FiltroRegOutros & Environment.NewLine & Funções.LoadString("F0788")
                    ElseIf RegTodos.Checked = True Then
                        FiltroRegOutros = FiltroRegOutros & Environment.NewLine & Funções.LoadString("F0658")
                    End If
                    CarregarRegistos(Condicao)
                End If

            ElseIf Me.Tag = "Org" Then
                ' Org mode lists every object's records with the same access, row-limit and date
                ' conditions. The description holds only the option line, after a leading line
                ' break, and the clear-filter buttons are enabled afterwards.
                Condicao = "SELECT " & NRegistos & "UltAptReg, CodDocCst, CodAptReg, DscAptReg, DatAptReg, ValAptReg, ValAptRegLoc, " & _
                           "FlgTipEnt, CodOrdClb, CodObjeto, CodCenCst, CodCliNte, CodConta_ " & _
                           "FROM Cadap WHERE CodTipReg = 'O' " & Condicao & Condição & "ORDER BY DatAptReg DESC"
                FiltroRegOutros = ""

                If Reg10.Checked = True Then
                    FiltroRegOutros = FiltroRegOutros & Environment.NewLine & Funções.LoadString("F0786")
                ElseIf RegMes.Checked = True Then
                    CondImprimir = CondImprimir & "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataReg) & " "
                    FiltroRegOutros = FiltroRegOutros & Environment.NewLine & Funções.LoadString("F0787")
                ElseIf RegAno.Checked = True Then
                    CondImprimir = CondImprimir & "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataReg) & " "
                    FiltroRegOutros = FiltroRegOutros & Environment.NewLine & Funções.LoadString("F0788")
                ElseIf RegTodos.Checked = True Then
                    FiltroRegOutros = FiltroRegOutros & Environment.NewLine & Funções.LoadString("F0658")
                End If
                LimparFiltro.Enabled = True
                LimparFiltroContextMenu.Enabled = True
                CarregarRegistos(Condicao)
            End If

        End If
    End Sub

    Public Sub CarregarRegistos(ByVal Command As String)
        ' Runs Command and rebuilds the list from the first table of the result. The sorter is
        ' detached and updates are suspended so that AddRange inserts all rows in one batch; the
        ' sorter is then reattached and applied. Each item's Tag is its UltAptReg key, or "" when
        ' null, and opening, deleting and the TOP 10 print list rely on it.
        Dim LVItem As ListViewItem
        Dim ListaLVItem As New List(Of ListViewItem)
        Dim Cont As Integer = 0
        Dim Texto As String = String.Empty

        Cursor = Cursors.WaitCursor

        With LVOutros
            .Items.Clear()
            .ListViewItemSorter = Nothing
            .BeginUpdate()
            StatusLabel.Text = ""
            Application.DoEvents()

            Using BDData As DataSet = Funções.BDSelect(Command)
                If BDData.Tables.Count <> 0 Then
                    Try
                        ' A limited load for one object cannot be reproduced in the report by TOP
                        ' 10, so the condition lists the shown keys. With keys 12 and 15 it gains
                        ' "AND ({Cadap.UltAptReg} = 12 OR {Cadap.UltAptReg} = 15 ) ".
                        If NRegistos <> "" And NObjectos = False Then CondImprimir = CondImprimir & "AND ("

                        Cont = 0
                        With BDData.Tables(0)
                            For Each Registo As DataRow In .Rows
                                LVItem = New ListViewItem
                                LVItem.Tag = IIf(Registo.IsNull("UltAptReg") = False, Registo("UltAptReg"), "")
                                If NRegistos <> "" And NObjectos = False Then
                                    If Cont = 0 Then
                                        CondImprimir = CondImprimir & "{Cadap.UltAptReg} = " & LVItem.Tag & " "
                                    Else
                                        CondImprimir = CondImprimir & "OR {Cadap.UltAptReg} = " & LVItem.Tag & " "
                                    End If
                                End If
                                If Registo.IsNull("CodDocCst") = False Then
                                    LVItem.Text = Registo("CodDocCst")
                                Else
                                    LVItem.Text = ""
                                End If
                                ' Column 1 joins code and description with " - ", or shows
                                ' whichever of the two is present.
                                Texto = IIf(Registo.IsNull("CodAptReg") = False, Registo("CodAptReg"), "")
                                If Registo.IsNull("DscAptReg") = False Then
                                    If Texto <> "" Then
                                        Texto = Texto & " - " & Registo("DscAptReg")
                                    Else
                                        Texto = Registo("DscAptReg")
                                    End If
                                End If
                                LVItem.SubItems.Add(Texto)
                                If Registo.IsNull("DatAptReg") = False Then
                                    ' Dates are shown with the DateFormat from Properties.
                                    LVItem.SubItems.Add(CDate(Registo("DatAptReg")).ToString(Propriedades.DateFormat))
                                Else
                                    LVItem.SubItems.Add("")
                                End If
                                ' When a local currency is set and differs from the global one,
                                ' the value column shows the local-currency amount. A missing
                                ' amount shows as zero.
                                If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                    If Registo.IsNull("ValAptRegLoc") = False Then
                                        LVItem.SubItems.Add(CDbl(Registo("ValAptRegLoc")).ToDecimal)
                                    Else
                                        LVItem.SubItems.Add(CDbl(0).ToDecimal)
                                    End If
                                Else
                                    If Registo.IsNull("ValAptReg") = False Then
                                        LVItem.SubItems.Add(CDbl(Registo("ValAptReg")).ToDecimal)
                                    Else
                                        LVItem.SubItems.Add(CDbl(0).ToDecimal)
                                    End If
                                End If
                                If Registo.IsNull("CodOrdClb") = False Then
                                    LVItem.SubItems.Add(Registo("CodOrdClb"))
                                Else
                                    LVItem.SubItems.Add("")
                                End If
                                If Registo.IsNull("CodObjeto") = False Then
                                    LVItem.SubItems.Add(Registo("CodObjeto"))
                                Else
                                    LVItem.SubItems.Add("")
                                End If
                                Texto = ""
                                ' Column 6 shows the entity matching FlgTipEnt: the cost centre
                                ' for "I", the client for "E" in either case, and nothing for any
                                ' other or null flag.
                                If Registo.IsNull("FlgTipEnt") = False AndAlso Registo("FlgTipEnt").ToString.ToUpper = "I" Then
                                    Texto = IIf(Registo.IsNull("CodCenCst") = False, Registo("CodCenCst"), "")
                                ElseIf Registo.IsNull("FlgTipEnt") = False AndAlso Registo("FlgTipEnt").ToString.ToUpper = "E" Then
                                    Texto = IIf(Registo.IsNull("CodCliNte") = False, Registo("CodCliNte"), "")
                                End If
                                LVItem.SubItems.Add(Texto)
                                If Registo.IsNull("CodConta_") = False Then
                                    LVItem.SubItems.Add(Registo("CodConta_"))
                                Else
                                    LVItem.SubItems.Add("")
                                End If
                                ListaLVItem.Add(LVItem)
                                Cont += 1
                            Next Registo

                        End With

                        ' Items are added only after the whole loop, so an error while reading
                        ' rows leaves none of that result in the list.
                        .Items.AddRange(ListaLVItem.ToArray)

                        ' Closes the key group opened before the loop.
                        If NRegistos <> "" And NObjectos = False Then CondImprimir = CondImprimir & ") "
                    Catch ex As Exception
                        ' Any error while reading rows is reported through the Erro dialog with
                        ' the exception message.
                        Dim FErro As New Erro
                        FErro.Produto = Principal.Produto
                        FErro.CodErro.Text = ex.Message
                        FErro.ShowDialog()
                    End Try
                End If
                BDData.Clear()
            End Using

            ' A result with no rows leaves "AND () " from the key list, and the empty group is
            ' removed from the print condition.
            If CondImprimir.Contains("AND ()") Then CondImprimir = CondImprimir.Replace("AND ()", "")
            .ListViewItemSorter = CSOutros
            .Sort()

            .EndUpdate()
            ' The first row is selected and the status bar shows the row count; an empty result
            ' clears it.
            If .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0198")
            Else
                StatusLabel.Text = ""
            End If
            .Focus()
            .Select()
        End With

        Funções.RedimListView(LVOutros)

        Cursor = Cursors.Default
    End Sub

    Public Sub ExcluirRegisto()
        ' Deletes the selected record after access and state checks. ApagarRegisto True stops the
        ' deletion. The CST006 right allows it outright; without it the user must pass
        ' VerificarUtilizadorItemCusto for the row and also hold CST003. A linked calibration
        ' order in state "HI" also stops it. On a confirmed delete the cost document, cost item,
        ' order reception and indicator queue are updated before the row leaves the list.
        Dim Ano As Integer = 0
        Dim [Class] As String = String.Empty
        Dim UltRqcEnc As Integer = -1
        Dim TipoDoc As String = String.Empty
        Dim TipoItemCusto As String = String.Empty
        Dim Command As String = String.Empty
        Dim Indx As Integer = 0
        Dim InputIndicador As New InputIndicador
        Dim ApagarRegisto As Boolean = True

        With LVOutros
            ' And evaluates both checks. If the item check passes without CST006, deletion is
            ' allowed only with CST003. Holding CST006 allows it. If the item check fails without
            ' CST006, the flag stays True.
            If Funções.VerificarUtilizadorItemCusto(Utilizador, .SelectedItems.Item(0).Tag, False) = True And _
                Funções.VerificarAcesso(Utilizador, "CST006", False) = False Then
                If Funções.VerificarAcesso(Utilizador, "CST003", False) = False Then
                    ApagarRegisto = True
                Else
                    ApagarRegisto = False
                End If
            ElseIf Funções.VerificarAcesso(Utilizador, "CST006", False) = True Then
                ApagarRegisto = False
            End If
            If ApagarRegisto = False Then
                ' The LEFT JOIN keeps the Cadap row when it has no calibration order, leaving
                ' StaOrdClb null.
                Command = "SELECT Calibra.StaOrdClb, Cadap.CodGastos, Cadap.CodTipReg, Cadap.DatAptReg, Cadap.UltRqcEnc, " & _
                                "Cadap.CodOrdClb, Cadap.CodObjeto, Cadap.CodSistem, Cadap.FlgTipEnt, Cadap.CodCenCst, " & _
                                "Cadap.CodCliNte FROM (Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                                "WHERE Cadap.UltAptReg = " & .SelectedItems.Item(0).Tag

                Using BDData As DataSet = Funções.BDSelect(Command)
                    If BDData.Tables.Count <> 0 AndAlso BDData.Tables(0).Rows.Count <> 0 Then
                        Try
                            With BDData.Tables(0).Rows(0)
                                ' A calibration order in state "HI" shows a message and sets the
                                ' flag, so no confirmation is asked.
                                If .IsNull("StaOrdClb") = False AndAlso .Item("StaOrdClb") = "HI" Then
                                    MsgBox(Funções.LoadString("F2951"), vbExclamation, Funções.LoadString("F0020"))
                                    ApagarRegisto = True
                                End If
                                ' Kept for the follow-up updates: the cost document (CodGastos),
                                ' the record type used in the cost item key and the year. The
                                ' order reception key stays -1 when null, which skips that step.
                                TipoDoc = IIf(.IsNull("CodGastos") = False, .Item("CodGastos"), "")
                                TipoItemCusto = IIf(.IsNull("CodTipReg") = False, .Item("CodTipReg"), "")
                                If .IsNull("DatAptReg") = False Then
                                    Ano = CDate(.Item("DatAptReg")).Year
                                End If
                                [Class] = IIf(.IsNull("CodOrdClb") = False, .Item("CodOrdClb"), "")
                                ' With a calibration order, the year, object, system and entity
                                ' for the indicator recalculation are captured. Any flag other
                                ' than "E" takes the cost centre.
                                If [Class] <> "" Then
                                    InputIndicador.Ano = Ano
                                    InputIndicador.CodObjeto = IIf(.IsNull("CodObjeto") = False, .Item("CodObjeto"), "")
                                    InputIndicador.CodSistema = IIf(.IsNull("CodSistem") = False, .Item("CodSistem"), "")
                                    InputIndicador.FlgTipEntidade = IIf(.IsNull("FlgTipEnt") = False, .Item("FlgTipEnt"), "")
                                    If InputIndicador.FlgTipEntidade = "I" Then
                                        InputIndicador.CodEntidade = IIf(.IsNull("CodCenCst") = False, .Item("CodCenCst"), "")
                                    ElseIf InputIndicador.FlgTipEntidade = "E" Then
                                        InputIndicador.CodEntidade = IIf(.IsNull("CodCliNte") = False, .Item("CodCliNte"), "")
                                    Else
                                        InputIndicador.CodEntidade = IIf(.IsNull("CodCenCst") = False, .Item("CodCenCst"), "")
                                    End If
                                End If
                                UltRqcEnc = IIf(.IsNull("UltRqcEnc") = False, .Item("UltRqcEnc"), -1)
                            End With
                        Catch ex As Exception
                        End Try
                    End If
                    BDData.Clear()
                End Using

                If ApagarRegisto = False Then
                    ' The confirmation names the record's code/description and date columns, and
                    ' DefaultButton2 makes No the default answer.
                    If MsgBox(Funções.LoadString("F0900") & " " & .SelectedItems.Item(0).SubItems(1).Text & " " & Funções.LoadString("F0772") & _
                              " " & .SelectedItems.Item(0).SubItems(2).Text & " ?", _
                              MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        Command = "DELETE FROM Cadap WHERE UltAptReg = " & .SelectedItems.Item(0).Tag
                        ' The follow-up updates run only when BDDelete reports success.
                        If Funções.BDDelete(Command) Then
                            If TipoDoc <> String.Empty Then Main.ActualizarValorDocumentoCusto(TipoDoc)
                            ' The cost item key is the record type plus the row key, so type "O"
                            ' with key 57 gives "O57".
                            If TipoItemCusto <> String.Empty Then Main.ExcluirItemCusto(TipoItemCusto & .SelectedItems.Item(0).Tag)
                            If UltRqcEnc <> -1 Then
                                Encomendas.ActualizarRecepcaoEncomenda(UltRqcEnc, Utilizador.CodFuncionario)
                                Main.ActualizarEncomenda(UltRqcEnc)
                            End If
                            If [Class] <> "" Then
                                ' The indicator input is queued, and the background worker is
                                ' started only when it is not already busy.
                                FAguardarIndicadores.InputIndCustos.Add(InputIndicador)
                                If FAguardarIndicadores.BWIndCustos.IsBusy = False Then FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                            End If
                            ' After removal the same index is reselected, or the last item when
                            ' the removed row was last. With 5 rows and index 4 deleted, 4 rows
                            ' remain and index 3 is selected.
                            Indx = .SelectedItems.Item(0).Index
                            .Items.RemoveAt(Indx)
                            If Not .Items.Count = 0 Then
                                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0198")
                                If .Items.Count <= Indx Then
                                    Indx = .Items.Count - 1
                                End If
                                .Items.Item(Indx).Selected = True
                                .Items.Item(Indx).Focused = True
                                .Items.Item(Indx).EnsureVisible()
                            Else
                                StatusLabel.Text = ""
                            End If
                        End If
                    End If
                End If
            Else
                ' Shown when the access checks leave the deletion blocked.
                MsgBox(Funções.LoadString("F1114"), vbInformation, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub FiltroObjectos()
        ' Builds the four access fragments from scratch on every call. CondObjecto starts as a
        ' WHERE clause over the object table and is finally wrapped in an IN subquery on
        ' Cadap.CodObjeto. CondCadap restricts the Cadap row itself. CondImpObjecto and
        ' CondImpCadap state the same rules in report formula syntax, using the _1 table names on
        ' the Cadap side.
        CondCadap = ""
        CondObjecto = ""
        CondImpCadap = ""
        CondImpObjecto = ""

        ' The view mode picks the object flags: DMM needs ObjEime__, Viatura needs ObjFrota_, and
        ' in Parque mode the object must also be active. The JET engine compares with True and the
        ' SQL engine with 1.
        If ModoVisualizacao = "DMM" Then
            If Me.Tag = "Parque" Then
                If Propriedades.MotorBD = "JET" Then
                    CondObjecto = "WHERE FlgActivo = True AND ObjEime__ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondObjecto = "WHERE FlgActivo = 1 AND ObjEime__ = 1 "
                End If
                CondImpObjecto = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjEime__} = True "
            ElseIf Me.Tag = "Org" Then
                If Propriedades.MotorBD = "JET" Then
                    CondObjecto = "WHERE ObjEime__ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondObjecto = "WHERE ObjEime__ = 1 "
                End If
                ' In Org mode the report fragment opens "AND ((", and the suffix added at the end
                ' closes it around the no-object alternative.
                CondImpObjecto = "AND ((Not IsNull({Cadap.CodObjeto}) AND {Objectos.ObjEime__} = True "
            End If

        ElseIf ModoVisualizacao = "Parque" Then
            If Me.Tag = "Parque" Then
                If Propriedades.MotorBD = "JET" Then
                    CondObjecto = "WHERE FlgActivo = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondObjecto = "WHERE FlgActivo = 1 "
                End If
                CondImpObjecto = "AND {Objectos.FlgActivo} = True "
            End If

        ElseIf ModoVisualizacao = "Viatura" Then
            If Me.Tag = "Parque" Then
                If Propriedades.MotorBD = "JET" Then
                    CondObjecto = "WHERE FlgActivo = True AND ObjFrota_ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondObjecto = "WHERE FlgActivo = 1 AND ObjFrota_ = 1 "
                End If
                CondImpObjecto = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjFrota_} = True "
            ElseIf Me.Tag = "Org" Then
                If Propriedades.MotorBD = "JET" Then
                    CondObjecto = "WHERE ObjFrota_ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondObjecto = "WHERE ObjFrota_ = 1 "
                End If
                CondImpObjecto = "AND ((Not IsNull({Cadap.CodObjeto}) AND {Objectos.ObjFrota_} = True "
            End If
        End If
        ' Each entity or system clause starts with WHERE while CondObjecto is still empty and with
        ' AND otherwise.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            If CondObjecto = "" Then
                CondObjecto = "WHERE FlgTipEnt = 'I' AND (CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & _
                              "' OR CodCenCSt LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
            Else
                CondObjecto = CondObjecto & "AND FlgTipEnt = 'I' AND (CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & _
                              "' OR CodCenCSt LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
            End If
            CondCadap = "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & _
                   "' OR Cadap.CodCenCSt LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
            ' In Org mode the first report fragment written opens "AND ((", which pairs with the
            ' closing added at the end.
            If Me.Tag = "Org" And CondImpObjecto = "" Then
                CondImpObjecto = "AND (({Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & _
                                 "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
            Else
                CondImpObjecto = CondImpObjecto & "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & _
                                 "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
            End If

            CondImpCadap = "AND {Cadap.FlgTipEnt} = 'I' AND ({Cadap.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & _
                   "' OR {Cadap.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            If CondObjecto = "" Then
                CondObjecto = "WHERE FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            Else
                CondObjecto = CondObjecto & "AND FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            End If
            CondCadap = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            If Me.Tag = "Org" And CondImpObjecto = "" Then
                CondImpObjecto = "AND (({Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            Else
                CondImpObjecto = CondImpObjecto & "AND {Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            End If
            CondImpCadap = "AND {Cadap.FlgTipEnt} = 'E' AND {Cadap.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
        Else
            With Principal.Utilizador
                If .NroEntidades <> 0 Then
                    If .TipoEntidade = "I" Then
                        If CondObjecto = "" Then
                            CondObjecto = "WHERE FlgTipEnt = 'I' AND CodCenCst IN (SELECT CodCenCst FROM CencustoFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "') "
                        Else
                            CondObjecto = CondObjecto & "AND FlgTipEnt = 'I' AND CodCenCst IN (SELECT CodCenCst FROM CencustoFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "') "
                        End If
                        CondCadap = "AND Cadap.FlgTipEnt = 'I' AND Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "') "
                        If Me.Tag = "Org" And CondImpObjecto = "" Then
                            CondImpObjecto = "AND (({Objectos.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "' "
                        Else
                            CondImpObjecto = CondImpObjecto & "AND {Objectos.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "' "
                        End If
                        CondImpCadap = "AND {Cadap.FlgTipEnt} = 'I' AND {CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "' "
                    ElseIf .TipoEntidade = "E" Then
                        If CondObjecto = "" Then
                            CondObjecto = "WHERE FlgTipEnt = 'E' AND CodCliNte IN (SELECT CodForNcd FROM ClienteFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "') "
                        Else
                            CondObjecto = CondObjecto & "AND FlgTipEnt = 'E' AND CodCliNte IN (SELECT CodForNcd FROM ClienteFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "') "
                        End If
                        CondCadap = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "') "
                        If Me.Tag = "Org" And CondImpObjecto = "" Then
                            CondImpObjecto = "AND (({Objectos.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "' "
                        Else
                            CondImpObjecto = CondImpObjecto & "AND {Objectos.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "' "
                        End If
                        CondImpCadap = "AND {Cadap.FlgTipEnt} = 'E' AND {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "' "
                    ElseIf .TipoEntidade = "A" Then
                        If CondObjecto = "" Then
                            CondObjecto = "WHERE (CodCenCst IN (SELECT CodCenCst FROM CencustoFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "') OR CodCliNte IN (SELECT CodForNcd FROM ClienteFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "')) "
                        Else
                            CondObjecto = CondObjecto & "AND (CodCenCst IN (SELECT CodCenCst FROM CencustoFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "') OR CodCliNte IN (SELECT CodForNcd FROM ClienteFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "')) "
                        End If
                        CondCadap = "AND (Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "') OR Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "')) "
                        If Me.Tag = "Org" And CondImpObjecto = "" Then
                            CondImpObjecto = "AND ((({CencustoFunc.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "' OR " & _
                                                    "{ClienteFunc.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "') "
                        Else
                            CondImpObjecto = CondImpObjecto & "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "' OR " & _
                                                "{ClienteFunc.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "') "
                        End If
                        CondImpCadap = "AND ({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "' OR {ClienteFunc_1.CodFunCnr} = '" & _
                                       Funções.FixString(.CodFuncionario) & "') "
                    End If
                End If
            End With
        End If
        With Principal.Utilizador
            If .NroSistemas <> 0 Then
                If CondObjecto = "" Then
                    CondObjecto = "WHERE CodSistem IN (SELECT CodSistem FROM SistemasFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "') "
                Else
                    CondObjecto = CondObjecto & "AND CodSistem IN (SELECT CodSistem FROM SistemasFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "') "
                End If
                ' On Cadap rows, a null or empty system is accepted alongside the user's own
                ' systems.
                CondCadap = CondCadap & "AND (Cadap.CodSistem IN (SELECT CodSistem FROM SistemasFunc" & " WHERE " & _
                                  "CodFunCnr = '" & Funções.FixString(.CodFuncionario) & "') " & _
                                        "OR Cadap.CodSistem IS NULL OR Cadap.CodSistem = '') "
                If Me.Tag = "Org" And CondImpObjecto = "" Then
                    CondImpObjecto = "AND (({SistemasFunc.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "' "
                Else
                    CondImpObjecto = CondImpObjecto & "AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "' "
                End If
                CondImpCadap = CondImpCadap & "AND ({SistemasFunc_1.CodFunCnr} = '" & Funções.FixString(.CodFuncionario) & "' OR " & _
                               "IsNull({Cadap.CodSistem}) OR {Cadap.CodSistem} = '') "

            End If
        End With

        ' Parque mode always wraps CondObjecto. With no restrictions it becomes "AND
        ' Cadap.CodObjeto IN (SELECT CodObjeto FROM Objectos ) ", which excludes records without
        ' an object. Org mode wraps it only when some restriction exists and also accepts records
        ' with no object. For example, Viatura with no other rule gives "AND ((Not
        ' IsNull({Cadap.CodObjeto}) AND {Objectos.ObjFrota_} = True ) OR IsNull({Cadap.CodObjeto})
        ' OR {Cadap.CodObjeto} = '') ".
        If Me.Tag = "Parque" Then
            CondObjecto = "AND Cadap.CodObjeto IN (SELECT CodObjeto FROM Objectos " & CondObjecto & ") "
        ElseIf Me.Tag = "Org" Then
            If CondObjecto <> "" Then
                CondObjecto = "AND (Cadap.CodObjeto IN (SELECT CodObjeto FROM Objectos " & CondObjecto & ") OR Cadap.CodObjeto IS NULL OR Cadap.CodObjeto = '') "
                CondImpObjecto = CondImpObjecto & ") OR IsNull({Cadap.CodObjeto}) OR {Cadap.CodObjeto} = '') "
            End If
        End If
    End Sub

    Public Sub ImprimirRegOutros()
        ' Hands the print condition, filter description and sort to the report form for the
        ' current mode. The Org report also receives the 'O' record type as part of its condition.
        If Me.Tag = "Parque" Then

            With ImpRegOutros
                .Condição = CondImprimir
                .Filtro = FiltroRegOutros
                .OrdImprimir = OrdemImprimir
                .ShowDialog()
            End With

        ElseIf Me.Tag = "Org" Then

            With ImpRegOOrg
                .Condição = "AND {Cadap.CodTipReg} = 'O' " & CondImprimir
                .Filtro = FiltroRegOutros
                .OrdImprimir = OrdemImprimir
                .ShowDialog()
            End With

        End If
    End Sub

    Public Sub IncluirRegisto()
        ' Opens RegOutro to add a record, passing the object in the box through the dialog's
        ' CodObjecto.Tag. NObjectos is set afterwards, so CarregarObjecto only refreshes the box
        ' from the selected row and the list is not requeried. The status count is recomputed from
        ' the current items.
        Dim FRegOutro = New RegOutro

        FRegOutro.Tag = "IncluirRegisto"
        FRegOutro.CodObjecto.Tag = CodObjecto.Tag
        FRegOutro.ShowDialog()
        Application.DoEvents()
        NObjectos = True

        With LVOutros
            If .SelectedItems.Count <> 0 Then CarregarObjecto(.SelectedItems.Item(0).SubItems(5).Text)
            If Not .Items.Count = 0 Then
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0198")
            Else
                StatusLabel.Text = ""
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Searches all 'O' records across objects in the field chosen in ProcurarEm, within the access
    ''' fragments from FiltroObjectos. The text is prepared twice: ValidarTextoPesquisa for the SQL
    ''' LIKE and ValidarTextoImpressão for the report formula. Command first holds the search clause
    ''' and then the full SELECT that embeds it.
    ''' </summary>
    Public Sub ProcurarRegistos()
        Dim Command As String = String.Empty
        Dim Texto As String = String.Empty
        Dim ProcurarFlt As String = String.Empty

        ' Both the empty test and the colour test keep the placeholder from being searched.
        ' Navigation is disabled because the result is not one object's, and clear-filter is
        ' enabled as the way back.
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then
            LimparFiltro.Enabled = True
            LimparFiltroContextMenu.Enabled = True
            MoveFirst.Enabled = False
            MoveNext.Enabled = False
            MoveLast.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False
            Texto = Funções.ValidarTextoImpressão(ProcurarPor.Text)
            ProcurarFlt = Funções.ValidarTextoPesquisa(ProcurarPor.Text)
            FiltroObjectos()
            CondImprimir = CondImpObjecto & CondImpCadap

            ' Cases match the selected entry against the items added in Load by position. Items(0)
            ' searches CodDocCst, CodTipMov and CodRefere; Items(1) CodAptReg and DscAptReg;
            ' Items(2) CodOrdClb; Items(3) CodObjeto; Items(4) CodCenCst and CodCliNte; Items(5)
            ' CodConta_.
            Select Case ProcurarEm.SelectedItem
                Case ProcurarEm.Items(0)
                    Command = "AND (CodDocCst LIKE '" & Funções.FixString(ProcurarFlt) & "' OR CodTipMov LIKE '" & Funções.FixString(ProcurarFlt) & _
                              "' OR CodRefere LIKE '" & Funções.FixString(ProcurarFlt) & "') "
                    CondImprimir = CondImprimir & "AND ({Cadap.CodDocCst} LIKE '" & Funções.FixString(Texto) & "' OR {Cadap.CodTipMov} LIKE '" & _
                                   Funções.FixString(Texto) & "' OR {Cadap.CodRefere} LIKE '" & Funções.FixString(Texto) & "') "
                    FiltroRegOutros = Funções.LoadString("F0797") & " (" & ProcurarFlt & ")"
                Case ProcurarEm.Items(1)
                    Command = "AND (CodAptReg LIKE '" & Funções.FixString(ProcurarFlt) & "' OR DscAptReg LIKE '" & Funções.FixString(ProcurarFlt) & "') "
                    CondImprimir = CondImprimir & "AND ({Cadap.CodAptReg} LIKE '" & Funções.FixString(Texto) & "' OR {Cadap.DscAptReg} LIKE '" & _
                                   Funções.FixString(Texto) & "') "
                    FiltroRegOutros = Funções.LoadString("F0901") & " (" & ProcurarFlt & ")"
                Case ProcurarEm.Items(2)
                    Command = "AND (CodOrdClb LIKE '" & Funções.FixString(ProcurarFlt) & "') "
                    CondImprimir = CondImprimir & "AND ({Cadap.CodOrdClb} LIKE '" & Funções.FixString(Texto) & "') "
                    FiltroRegOutros = Funções.LoadString("F0812") & " (" & ProcurarFlt & ")"
                Case ProcurarEm.Items(3)
                    Command = "AND (CodObjeto LIKE '" & Funções.FixString(ProcurarFlt) & "') "
                    CondImprimir = CondImprimir & "AND ({Cadap.CodObjeto} LIKE '" & Funções.FixString(Texto) & "') "
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroRegOutros = Funções.LoadString("F1530") & " (" & ProcurarFlt & ")"
                    Else
                        FiltroRegOutros = Funções.LoadString("F0625") & " (" & ProcurarFlt & ")"
                    End If
                Case ProcurarEm.Items(4)
                    Command = "AND (CodCenCst LIKE '" & Funções.FixString(ProcurarFlt) & "' OR CodCliNte LIKE '" & Funções.FixString(ProcurarFlt) & "') "
                    CondImprimir = CondImprimir & "AND ({Cadap.CodCenCst} LIKE '" & Funções.FixString(Texto) & "' OR {Cadap.CodCliNte} LIKE '" & _
                                   Funções.FixString(Texto) & "') "
                    FiltroRegOutros = Funções.LoadString("F0798") & " (" & ProcurarFlt & ")"
                Case ProcurarEm.Items(5)
                    Command = "AND (CodConta_ LIKE '" & Funções.FixString(ProcurarFlt) & "') "
                    CondImprimir = CondImprimir & "AND ({Cadap.CodConta_} LIKE '" & Funções.FixString(Texto) & "') "
                    FiltroRegOutros = Funções.LoadString("F0799") & " (" & ProcurarFlt & ")"
            End Select

            ' The database returns rows in DatAptReg order, and the list sorter then reorders
            ' them.
            Command = "SELECT UltAptReg, CodDocCst, CodAptReg, DscAptReg, DatAptReg, ValAptReg, ValAptRegLoc, " & _
                      "FlgTipEnt, CodOrdClb, CodObjeto, CodCenCst, CodCliNte, CodConta_ FROM Cadap WHERE CodTipReg = 'O' " & _
                      Command & CondObjecto & CondCadap & "ORDER BY DatAptReg"

            ' The result spans objects, so NObjectos is set before loading. In Parque mode the
            ' first row's object is then shown without a requery.
            NObjectos = True

            CarregarRegistos(Command)

            If Me.Tag = "Parque" Then
                If LVOutros.Items.Count <> 0 Then
                    CarregarObjecto(LVOutros.Items.Item(0).SubItems(5).Text)
                End If
            End If

        End If
    End Sub

    Public Sub SeleccionarObjecto()
        ' Shows the single-choice object picker. On OK the chosen code is loaded into the box;
        ' NObjectos is then cleared and VerificarObjecto locates the object in the main window and
        ' loads it again, this time requerying its records.
        With SelObjectos
            .MultiObjectos = False
            .ShowDialog()
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' The first selected item's text is the object code.
                CarregarObjecto(.LVParam.SelectedItems.Item(0).Text)
                NObjectos = False
                VerificarObjecto()
            End If
        End With
    End Sub

    Public Sub VerificarObjecto()
        ' Syncs navigation with the object now in CodObjecto.Tag. In list mode FindItemWithText
        ' looks for an item whose whole text is the code; when found, Reg follows it, the item is
        ' selected, navigation is enabled and clear-filter is turned off. When the object is not
        ' found or the main window is empty, navigation is disabled and clear-filter is enabled as
        ' the way back.
        If ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                If .Items.Count <> 0 Then
                    Dim Item As New ListViewItem
                    Item = .FindItemWithText(CodObjecto.Tag, False, 0, False)
                    If Item Is Nothing Then
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroContextMenu.Enabled = True
                    Else
                        Reg = Item.Index
                        Registo.Text = Reg + 1 & " / " & TotalReg
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        MoveFirst.Enabled = True
                        MoveLast.Enabled = True
                        MoveNext.Enabled = True
                        MovePrevious.Enabled = True
                        Registo.Enabled = True
                        LimparFiltro.Enabled = False
                        LimparFiltroContextMenu.Enabled = False
                    End If
                Else
                    LimparFiltro.Enabled = True
                    LimparFiltroContextMenu.Enabled = True
                End If
            End With
            ' Runs in both outcomes, so the box shows the object's details even when the main
            ' window does not list it.
            CarregarObjecto(CodObjecto.Tag)
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            ' In tree mode Parque.LocalizarPaiObjeto searches from the first top-level node. A
            ' found node sets Reg to its index and TotalReg to its sibling count, so the third of
            ' 5 children shows "3 / 5".
            With TVObj
                If .Nodes.Item(0).Nodes.Count <> 0 Then
                    Dim Node As New TreeNode
                    Node = Parque.LocalizarPaiObjeto(.Nodes.Item(0), CodObjecto.Tag)
                    If Node Is Nothing Then
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroContextMenu.Enabled = True
                    Else
                        Reg = Node.Index
                        TotalReg = Node.Parent.Nodes.Count
                        Registo.Text = Reg + 1 & " / " & TotalReg
                        .SelectedNode = Node
                        .SelectedNode.EnsureVisible()
                        MoveFirst.Enabled = True
                        MoveLast.Enabled = True
                        MoveNext.Enabled = True
                        MovePrevious.Enabled = True
                        Registo.Enabled = True
                        LimparFiltro.Enabled = False
                        LimparFiltroContextMenu.Enabled = False
                    End If
                Else
                    LimparFiltro.Enabled = True
                    LimparFiltroContextMenu.Enabled = True
                End If
            End With
            CarregarObjecto(CodObjecto.Tag)
        End If
    End Sub
End Class
