' Lists contracts in a ListView, lets the user add, open, delete, filter, search and print them,
' and colours each row by how far today is through the contract period. Every load goes through
' CarregarContratos, which builds one SQL query from a fixed SELECT, a scope condition taken from
' the logged-in entity or user, and a condition from the caller (active only, a set chosen in
' ConjuntoContratos, or a text search). Alongside the SQL, the shared fields CondImprimir and
' FiltroContratos and the field OrdemImprimir hold a brace-syntax version of the current filter
' and sort. Imprimir_Click hands these to Principal.ImpContratos, and column clicks keep the list
' sort and the print order in step. The search box uses grey text as a placeholder state and black
' text for real input, and every handler tests the colour rather than the text.
Imports ObsaRen
Imports WindowsControl

Public Class Contratos
    ''' <summary>
    ''' One sorter serves the list for the life of the form. ColumnClick changes its Data/Numeric
    ''' flags and SortColumn, and CarregarContratos attaches it again after each reload.
    ''' </summary>
    Private ReadOnly CSContratos As New ObsaRen.ListViewSorter()
    Private ReadOnly DscParam As New DscParametros()
    Private ReadOnly Funcoes As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Kept for the life of the form and shown modally by Conjunto_Click, so its choices are still
    ''' there the next time it opens.
    ''' </summary>
    Private ReadOnly FConjuntoContratos As New ConjuntoContratos()
    ''' <summary>
    ''' Starts at 2 and is replaced in Load by Propriedades.Idioma. It is passed to DscParam to
    ''' choose the cost-centre description columns.
    ''' </summary>
    Private Idioma As Integer = 2

    ''' <summary>
    ''' Print sort (table, field, direction) for the report. It starts on DatFimCon ascending in
    ''' Load and is changed only by ColumnClick, together with CSContratos.
    ''' </summary>
    Private OrdemImprimir As ObsaRen.Functions.OrdemImp

    ''' <summary>
    ''' Set to LVContratos in Load, so the list can be reached through the class without an
    ''' instance.
    ''' </summary>
    Public Shared ListView As System.Windows.Forms.ListView
    ''' <summary>
    ''' Handed unchanged to the print form. Every code path shown here sets it to an empty string.
    ''' </summary>
    Public Shared FiltroContratos As String = String.Empty
    ''' <summary>
    ''' Report selection condition in brace field syntax. Load, LimparFiltro and ProcurarContratos
    ''' reset it, and CarregarContratos appends the entity scope to it.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty

    Public Sub New()

        InitializeComponent()

        ' The keys are added in order, so ImageIndex 0 to 3, which CarregarContratos sets, map to
        ' these four images in this order.
        With ImageList
            .Images.Add("0", My.Resources.OTVerde)
            .Images.Add("1", My.Resources.OTAmarela)
            .Images.Add("2", My.Resources.OTVermelha)
            .Images.Add("3", My.Resources.OTCinzento)
        End With

        ' Checks the box on the set dialog before it is first shown.
        FConjuntoContratos.CBActivo.Checked = True
    End Sub

    Private Sub Contratos_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' On a form, setting DialogResult closes it, so Escape closes the list with OK.
        If e.KeyCode = Keys.Escape Then DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Contratos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The first load is unfiltered, so clearing the filter is disabled until a search or a set
        ' is applied.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        Idioma = Propriedades.Idioma

        With Funcoes
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Contratos)
            Text = .LoadString("F4372")

            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")
            Imprimir.Text = .LoadString("F0074")
            ' The grey colour marks the placeholder state. The colour must be set together with
            ' the placeholder text, because the search handlers check ForeColor, not Text.
            Procurar.ForeColor = Color.Gray
            Procurar.text = .LoadString("F0363")
            Pesquisar.Text = .LoadString("F0003")
            Conjunto.Text = .LoadString("F0190")
            LimparFiltro.Text = .LoadString("F0002")

            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ImprimirMenuItem.Text = .LoadString("F0074")
            ConjuntoMenuItem.Text = .LoadString("F0190")
            LimparFiltroMenuItem.Text = .LoadString("F0002")

        End With

        ListView = LVContratos

        With LVContratos
            .View = View.Details

            ' Four columns in the order CarregarContratos fills them: contract code, name, entity
            ' text and end date.
            .Columns.Add(Funcoes.LoadString("F0181"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0137"), 250, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0105"), 250, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0124"), 140, HorizontalAlignment.Left)

            ' Starts sorted by the end-date column (index 3) as dates, ascending, matching
            ' OrdemImprimir below. The list is still empty here, so the real sort happens in
            ' CarregarContratos.
            CSContratos.Data = True
            CSContratos.Numeric = False
            CSContratos.SortColumn = 3
            CSContratos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSContratos
            .Sort()
            .SetSortIcon(CSContratos.SortColumn, CSContratos.Order)
        End With

        With OrdemImprimir
            .Tabela = "Contratos"
            .Campo = "DatFimCon"
            .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End With

        ' The report condition uses brace field syntax with True, while the SQL versions below
        ' differ by engine.
        CondImprimir = "AND {Contratos.FlgContra} = True "
        FiltroContratos = ""

        ' JET compares the flag with True and SQL compares it with 1. Any other MotorBD value
        ' loads nothing.
        If Propriedades.MotorBD = "JET" Then
            CarregarContratos("AND Contratos.FlgContra = True ")

        ElseIf Propriedades.MotorBD = "SQL" Then
            CarregarContratos("AND Contratos.FlgContra = 1 ")

        End If
    End Sub

    Private Sub Contratos_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Funcoes.RedimListView(LVContratos)
    End Sub

    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        ' Count is used as a Boolean, so any selection counts as true.
        If LVContratos.SelectedItems.Count Then
            AbrirContrato()
        Else
            MsgBox(Funcoes.LoadString("F4373"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
        End If
    End Sub

    Private Sub CMContratos_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMContratos.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' Shows the menu at the current cursor position. The Static flag stops the Opening event
        ' that Show raises from showing it a second time.
        CMContratos.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub Conjunto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click
        If FConjuntoContratos.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The dialog's condition is passed through as it stands. It must start with "AND "
            ' because CarregarContratos appends it straight after the WHERE clause.
            CarregarContratos(FConjuntoContratos.Condicao)

            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True
        End If
    End Sub

    Private Sub Excluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        ' Uses the same access code as Incluir_Click. The third argument is passed as True in
        ' both.
        If Funcoes.VerificarAcesso(Principal.Utilizador, "CST009", True) Then
            If LVContratos.SelectedItems.Count Then
                ExcluirContrato()
            Else
                MsgBox(Funcoes.LoadString("F4373"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            End If
        End If
    End Sub

    Private Sub Imprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        If LVContratos.SelectedItems.Count Then
            With Principal.ImpContratos
                ' The print form's single-record option shows "code - name" of the first selected
                ' row. Its Tag carries the UltCodCon key set in CarregarContratos.
                .OpUm.Text = LVContratos.SelectedItems.Item(0).Text & " - " & LVContratos.SelectedItems.Item(0).SubItems(1).Text
                .OpUm.Tag = LVContratos.SelectedItems.Item(0).Tag
                ' The all-records option shows the number of rows currently listed, which reflects
                ' the active filter.
                .OpTodos.Text = LVContratos.Items.Count & " " & Funcoes.LoadString("F4372")
                .Condicao = CondImprimir
                .Filtro = FiltroContratos
                .OrdImprimir = OrdemImprimir
                .ShowDialog()
            End With
        Else
            MsgBox(Funcoes.LoadString("F4373"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
        End If
    End Sub

    Private Sub Incluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        If Funcoes.VerificarAcesso(Principal.Utilizador, "CST009", True) Then IncluirContrato()
    End Sub

    Private Sub LimparFiltro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        ' Only a black (user-typed) search text is reset to the placeholder. If it is already
        ' grey, it is left alone.
        If Procurar.ForeColor = Color.Black Then
            Procurar.Text = ""
            Procurar.ForeColor = Color.Gray
            Procurar.text = Funcoes.LoadString("F0363")
        End If

        ' Same reset and reload as Load: active contracts only, with no search condition.
        CondImprimir = "AND {Contratos.FlgContra} = True "
        FiltroContratos = ""

        If Propriedades.MotorBD = "JET" Then
            CarregarContratos("AND Contratos.FlgContra = True ")

        ElseIf Propriedades.MotorBD = "SQL" Then
            CarregarContratos("AND Contratos.FlgContra = 1 ")
        End If
    End Sub

    Private Sub LVContratos_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVContratos.ColumnClick
        ' Maps each list column to its report field. Only column 3 sorts as a date. Any other
        ' index would keep the previous flags and field.
        Select Case e.Column
            Case 0
                CSContratos.Data = False
                CSContratos.Numeric = False
                OrdemImprimir.Tabela = "Contratos"
                OrdemImprimir.Campo = "CodContra"
            Case 1
                CSContratos.Data = False
                CSContratos.Numeric = False
                OrdemImprimir.Tabela = "Contratos"
                OrdemImprimir.Campo = "NomContra"
            Case 2
                CSContratos.Data = False
                CSContratos.Numeric = False
                OrdemImprimir.Tabela = "Contratos"
                OrdemImprimir.Campo = "Entidade"
            Case 3
                CSContratos.Data = True
                CSContratos.Numeric = False
                OrdemImprimir.Tabela = "Contratos"
                OrdemImprimir.Campo = "DatFimCon"
        End Select

        ' Clicking the current column flips both the list order and the report order. Another
        ' column starts ascending. Example: sorted on column 3 ascending, clicking 3 gives
        ' descending, then clicking 1 gives NomContra ascending.
        If e.Column = CSContratos.SortColumn Then
            CSContratos.Order = If(CSContratos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            OrdemImprimir.Ordem = If(OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)

        Else
            CSContratos.SortColumn = e.Column
            CSContratos.Order = SortOrder.Ascending
            OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End If

        ' The sorter is assigned again before Sort so that the changed flags are applied to the
        ' items.
        LVContratos.ListViewItemSorter = CSContratos
        LVContratos.Sort()
        LVContratos.SetSortIcon(CSContratos.SortColumn, CSContratos.Order)
    End Sub

    Private Sub LVContratos_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVContratos.DoubleClick
        If LVContratos.SelectedItems.Count Then AbrirContrato()
    End Sub

    Private Sub LVContratos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVContratos.KeyDown
        If e.KeyCode = Keys.Enter Then
            If LVContratos.SelectedItems.Count Then AbrirContrato()
        End If
    End Sub

    Private Sub Pesquisar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pesquisar.Click
        ' A grey placeholder is never searched for.
        If Procurar.ForeColor = Color.Black Then ProcurarContratos()
    End Sub

    Private Sub Procurar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Procurar.GotFocus
        ' On entry, the placeholder is cleared and the box switches to input mode.
        If Procurar.ForeColor = Color.Gray Then
            Procurar.Text = ""
            Procurar.ForeColor = Color.Black
        End If
    End Sub

    Private Sub Procurar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Procurar.KeyDown
        If e.KeyCode = Keys.Enter AndAlso Procurar.ForeColor = Color.Black Then ProcurarContratos()
    End Sub

    Private Sub Procurar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Procurar.LostFocus
        ' Leaving the box empty puts the grey placeholder back, which disables searching until the
        ' user types again.
        If Procurar.Text = "" Then
            Procurar.ForeColor = Color.Gray
            Procurar.text = Funcoes.LoadString("F0363")
        End If
    End Sub

    Public Sub AbrirContrato()
        ' Tag tells RegContrato which mode to open in. Using disposes the form once the modal
        ' dialog closes, and the list is not reloaded afterwards.
        Using FRegContratos As New RegContrato With {.Tag = "AbrirContrato"}

            Call FRegContratos.ShowDialog()
        End Using

        LVContratos.Select()
        LVContratos.Focus()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole list from the database. The caller's condition must start with "AND ".
    ''' Because the scope is appended to CondImprimir, the caller is expected to have reset
    ''' CondImprimir first, as Load, LimparFiltro and ProcurarContratos do.
    ''' </summary>
    Public Sub CarregarContratos(ByVal Condicao As String)
        Dim CondEntidades As String = String.Empty
        Dim ListaListViewItem As New List(Of ListViewItem)
        Dim DifData As New TimeSpan
        Dim Entidade = String.Empty

        ' The cursor is set back to Default at the end of the method.
        Cursor = Cursors.WaitCursor

        ' Limpa a listview de contratos
        LVContratos.Items.Clear()

        ' Invalida os itens iserido na coleção ou removidos da coleção
        LVContratos.ListViewItemSorter = Nothing

        ' Paired with EndUpdate after the items are added and sorted, so the list is redrawn once.
        LVContratos.BeginUpdate()

        ' Stays empty unless at least one row is loaded.
        SLContratos.Text = ""

        ' Limits contracts to the logged-in entity. For a cost centre, it matches the exact code
        ' or child codes through a LIKE pattern built from the code plus ".". For a client, it
        ' matches the client code. Otherwise, a user with entities uses the cost centres (I),
        ' clients (E) or both (A) linked to the employee. In every branch, supplier contracts
        ' (CodTipEnt F) whose supplier record has type F stay visible. If no branch applies, no
        ' scope is added.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            CondEntidades = "AND ((Contratos.CodTipEnt = 'I' AND (Contratos.CodCenCst = '" & Funcoes.FixString(Principal.LoginEntidade.CodeText) & "' OR Contratos.CodCenCst LIKE '" & Funcoes.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "')) OR (Contratos.CodTipEnt = 'F' AND ForFornecedor.CodTipEnt = 'F')) "
            ' Report version of the same scope. The report refers to the supplier join as
            ' Forneced_1 and uses the link tables directly.
            CondImprimir &= "AND (({Contratos.CodTipEnt} = 'I' AND ({Contratos.CodCenCst} = '" & Funcoes.FixString(Principal.LoginEntidade.CodeText) & "' OR {Contratos.CodCenCst} LIKE '" & Funcoes.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "')) OR ({Contratos.CodTipEnt} = 'F' AND {Forneced_1.CodTipEnt} = 'F')) "

        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            CondEntidades = "AND ((Contratos.CodTipEnt = 'E' AND Contratos.CodCliNte = '" & Funcoes.FixString(Principal.LoginEntidade.CodeText) & "') OR (Contratos.CodTipEnt = 'F' AND ForFornecedor.CodTipEnt = 'F')) "
            CondImprimir &= "AND (({Contratos.CodTipEnt} = 'E' AND {Contratos.CodCliNte} = '" & Funcoes.FixString(Principal.LoginEntidade.CodeText) & "') OR ({Contratos.CodTipEnt} = 'F' AND {Forneced_1.CodTipEnt} = 'F')) "

        ElseIf Principal.Utilizador.NroEntidades <> 0 Then
            If Principal.Utilizador.TipoEntidade = "I" Then
                CondEntidades = "AND ((Contratos.CodTipEnt = 'I' AND Contratos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "')) OR (Contratos.CodTipEnt = 'F' AND ForFornecedor.CodTipEnt = 'F')) "
                CondImprimir &= "AND (({Contratos.CodTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "') OR ({Contratos.CodTipEnt} = 'F' AND {Forneced_1.CodTipEnt} = 'F')) "

            ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                CondEntidades = "AND ((Contratos.CodTipEnt = 'E' AND Contratos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "')) OR (Contratos.CodTipEnt = 'F' AND ForFornecedor.CodTipEnt = 'F')) "
                CondImprimir &= "AND (({Contratos.CodTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "') OR ({Contratos.CodTipEnt} = 'F' AND {Forneced_1.CodTipEnt} = 'F')) "

            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                CondEntidades = "AND ((Contratos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "') OR Contratos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "')) OR (Contratos.CodTipEnt = 'F' AND ForFornecedor.CodTipEnt = 'F')) "
                CondImprimir &= "AND (({CencustoFunc.CodFunCnr} = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funcoes.FixString(Principal.Utilizador.CodFuncionario) & "') OR ({Contratos.CodTipEnt} = 'F' AND {Forneced_1.CodTipEnt} = 'F')) "

            End If
        End If

        ' Joins Forneced twice, once as client and once as supplier. A contract is kept only if
        ' its client code is empty or points to a type C record, and its supplier code is empty or
        ' points to a type F record. The scope and then the caller's condition are appended after
        ' that.
        Dim SQL As String = "SELECT Contratos.UltCodCon, Contratos.CodContra, Contratos.NomContra, " & _
                            "Contratos.CodTipEnt, Contratos.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", " & _
                            "Contratos.CodCliNte, ForCliente.NomFtsFcd AS NomCliente, " & _
                            "Contratos.CodForNcd, ForFornecedor.NomFtsFcd AS NomFornecedor, " & _
                            "Contratos.DatIniCon, Contratos.DatFimCon, Contratos.FlgContra " & _
                            "FROM (((Contratos " & _
                            "LEFT JOIN Cencusto ON Contratos.CodCenCst = Cencusto.CodCenCst) " & _
                            "LEFT JOIN Forneced AS ForCliente ON Contratos.CodCliNte = ForCliente.CodForncd) " & _
                            "LEFT JOIN Forneced AS ForFornecedor ON Contratos.CodForNcd = ForFornecedor.CodForncd) " & _
                            "WHERE (Contratos.CodCliNte IS NULL OR Contratos.CodCliNte = '' OR (Contratos.CodCliNte IS NOT NULL AND Contratos.CodCliNte <> '' AND ForCliente.CodTipEnt = 'C')) " & _
                            "AND (Contratos.CodForNcd IS NULL OR Contratos.CodForNcd = '' OR (Contratos.CodForNcd IS NOT NULL AND Contratos.CodForNcd <> '' AND ForFornecedor.CodTipEnt = 'F')) " & CondEntidades & Condicao

        Using Ds As DataSet = Funcoes.BDSelect(SQL)
            ' Count is used as a Boolean. If no table comes back, the list stays empty.
            If Ds.Tables.Count Then
                Try
                    For Each DRow As DataRow In Ds.Tables(0).Rows
                        ' Tag holds the UltCodCon key, which ExcluirContrato and the print form
                        ' use to find the record.
                        Dim LVIItem As ListViewItem = New ListViewItem() With {.Tag = DRow("UltCodCon")}

                        LVIItem.Text = If(DRow.IsNull("CodContra"), "", DRow("CodContra"))

                        LVIItem.SubItems.Add(If(DRow.IsNull("NomContra"), "", DRow("NomContra")))

                        Entidade = ""
                        If Not DRow.IsNull("CodTipEnt") AndAlso DRow("CodTipEnt").ToString.ToUpper = "I" Then
                            If Not DRow.IsNull("CodCenCst") AndAlso DRow("CodCenCst") <> "" Then Entidade = DRow("CodCenCst") & DscParam.DscCentroCusto(DRow, Idioma, True)

                        ElseIf Not DRow.IsNull("CodTipEnt") AndAlso DRow("CodTipEnt").ToString.ToUpper = "E" Then
                            If Not DRow.IsNull("CodCliNte") AndAlso DRow("CodCliNte") <> "" Then Entidade = DRow("CodCliNte") & If(Not DRow.IsNull("NomCliente") AndAlso DRow("NomCliente") <> "", " - " & DRow("NomCliente"), "")

                        ElseIf Not DRow.IsNull("CodTipEnt") AndAlso DRow("CodTipEnt").ToString.ToUpper = "F" Then
                            If Not DRow.IsNull("CodForNcd") AndAlso DRow("CodForNcd") <> "" Then Entidade = DRow("CodForNcd") & If(Not DRow.IsNull("NomFornecedor") AndAlso DRow("NomFornecedor") <> "", " - " & DRow("NomFornecedor"), "")

                        End If

                        LVIItem.SubItems.Add(Entidade)

                        ' The short date uses the current culture. The date sorter relies on this
                        ' column when Data is True.
                        LVIItem.SubItems.Add(If(DRow.IsNull("DatFimCon"), "", CDate(DRow("DatFimCon")).ToShortDateString))

                        ' Only active contracts with both dates get a status icon. Example: a
                        ' 100-day contract has its threshold at start + 90 days. Up to day 90 it
                        ' gets 0, up to the end date it gets 1, and after the end it gets 2.
                        ' Inactive contracts, or those missing a date, are greyed with icon 3.
                        If Not DRow.IsNull("FlgContra") AndAlso DRow("FlgContra") Then
                            If Not DRow.IsNull("DatIniCon") AndAlso Not DRow.IsNull("DatFimCon") Then
                                DifData = CDate(DRow("DatFimCon")) - CDate(DRow("DatIniCon"))

                                ' TotalDays * 0.9 can be fractional. Example: for 15 days the
                                ' threshold is start + 13.5 days, so day 13 still gets 0 and day
                                ' 14 gets 1.
                                If Now.Date <= CDate(DRow("DatIniCon")).AddDays(DifData.TotalDays * 0.9) Then
                                    LVIItem.ImageIndex = 0

                                ElseIf Now.Date > CDate(DRow("DatIniCon")).AddDays(DifData.TotalDays * 0.9) And Now.Date <= CDate(DRow("DatFimCon")) Then
                                    LVIItem.ImageIndex = 1

                                Else
                                    LVIItem.ImageIndex = 2

                                End If
                            Else
                                LVIItem.ForeColor = Color.Gray
                                LVIItem.ImageIndex = 3

                            End If
                        Else
                            LVIItem.ForeColor = Color.Gray
                            LVIItem.ImageIndex = 3

                        End If

                        ' Items are collected first and added in one AddRange while no sorter is
                        ' attached.
                        ListaListViewItem.Add(LVIItem)

                    Next

                    LVContratos.Items.AddRange(ListaListViewItem.ToArray)
                Catch ex As Exception
                    ' Any error while building rows shows its message in the error form. AddRange
                    ' is inside the Try, so none of the rows built so far are added.
                    Dim FError As New Erro With {.Produto = Principal.Produto}

                    FError.CodErro.Text = ex.Message
                    FError.ShowDialog()
                End Try
            End If

            Ds.Clear()
        End Using

        With LVContratos
            ' The sorter removed before loading is put back, the items are sorted once, and
            ' drawing resumes.
            .ListViewItemSorter = CSContratos
            .Sort()
            .EndUpdate()
            If .Items.Count Then
                ' The first row in sorted order is selected and scrolled into view, so Abrir and
                ' Imprimir have a selection right away.
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()

                SLContratos.Text = .Items.Count & " " & Funcoes.LoadString("F4372")
            End If

            .Select()
            .Focus()
        End With

        ' Column widths are adjusted to the new content, as on resize.
        Funcoes.RedimListView(LVContratos)

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    '''     Exclui o contrato selecionado.
    ''' </summary>
    Public Sub ExcluirContrato()
        ' Assumes a row is selected, which Excluir_Click checks first. The confirmation defaults
        ' to the second button, so pressing Enter does not delete.
        With LVContratos
            If MsgBox(Funcoes.LoadString("F4395") & Environment.NewLine & Environment.NewLine & " - " & .SelectedItems.Item(0).Text & " - " & .SelectedItems.Item(0).SubItems(1).Text, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Funcoes.LoadString("F0020")) = MsgBoxResult.Yes Then

                ' The related records are touched only if the main delete returns True. They are
                ' all keyed by the same UltCodCon taken from the row's Tag.
                If Funcoes.BDDelete("DELETE FROM Contratos WHERE UltCodCon = " & .SelectedItems.Item(0).Tag) Then
                    ' Apaga os dados da tabela ContratosObj
                    Funcoes.BDDelete("DELETE FROM ContratosObj WHERE UltCodCon = " & .SelectedItems.Item(0).Tag)

                    ' Remove a referência do contrato na tabela Calibra
                    Dim actualizarCalibra(3) As Functions.Param
                    ' The array bound of 3 gives four parameters. Calibra rows that pointed at
                    ' this contract get UltCodCon -1 and zero for the three counters.
                    actualizarCalibra(0).Campo = "UltCodCon"
                    actualizarCalibra(0).Tipo = DbType.Double
                    actualizarCalibra(0).Valor = -1

                    actualizarCalibra(1).Campo = "NroHorCon"
                    actualizarCalibra(1).Tipo = DbType.Double
                    actualizarCalibra(1).Valor = 0

                    actualizarCalibra(2).Campo = "NroDiaCon"
                    actualizarCalibra(2).Tipo = DbType.Double
                    actualizarCalibra(2).Valor = 0

                    actualizarCalibra(3).Campo = "NroEvtCon"
                    actualizarCalibra(3).Tipo = DbType.Double
                    actualizarCalibra(3).Valor = 0

                    Call Funcoes.BDActualizar("Calibra", actualizarCalibra, "UltCodCon = " & .SelectedItems.Item(0).Tag)

                    ' Apaga os dados da tabela NotasContrato
                    Funcoes.BDDelete("DELETE FROM NotasContrato WHERE UltCodCon = " & .SelectedItems.Item(0).Tag)

                    ' Seleciona o proximo item a mostrar depois de eliminar
                    Dim CodIndex As Integer = .SelectedItems.Item(0).Index
                    .Items.RemoveAt(.SelectedItems.Item(0).Index)

                    If .Items.Count Then
                        ' Selects the row that moved into the deleted row's place, or the new last
                        ' row. Example: with 5 rows, deleting index 4 leaves 4 rows, so index 3 is
                        ' selected.
                        If .Items.Count <= CodIndex Then CodIndex = .Items.Count - 1

                        .Items.Item(CodIndex).Selected = True
                        .Items.Item(CodIndex).Focused = True
                        .Items.Item(CodIndex).EnsureVisible()
                    End If

                    ' Empty when no rows remain, matching CarregarContratos.
                    SLContratos.Text = If(.Items.Count, .Items.Count & " " & Funcoes.LoadString("F4372"), "")
                End If
            End If

            .Select()
            .Focus()
        End With
    End Sub

    Public Sub IncluirContrato()
        ' Opens RegContrato in add mode through its Tag. The list is not reloaded here, so the
        ' count below reflects the rows already listed.
        Using FRegContratos As New RegContrato With {.Tag = "IncluirContrato"}

            Call FRegContratos.ShowDialog()
        End Using

        LVContratos.Select()
        LVContratos.Focus()

        SLContratos.Text = If(LVContratos.Items.Count, LVContratos.Items.Count & " " & Funcoes.LoadString("F4372"), "")
    End Sub

    Public Sub ProcurarContratos()
        ' Empty or whitespace-only text does nothing and keeps the current filter.
        If Not String.IsNullOrWhiteSpace(Procurar.Text) Then
            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True
            FiltroContratos = ""

            Dim Condicao As String = ""
            Dim DscCenCst As String = DscParam.DscCentroCusto(Idioma)
            ' The search text is prepared separately for the report condition and for the SQL, and
            ' both pass through FixString before being put into the LIKE patterns.
            Dim PalavraUrl As String = Funcoes.FixString(Procurar.Text.ToSearchBoxPrint)
            Dim PalavraSQL As String = Funcoes.FixString(Procurar.Text.ToSearchBox)

            ' If DscCentroCusto returns exactly "Cencusto.DscCenCst", only that column is
            ' searched. Otherwise the leading "Cencusto.DscCenCst, " is stripped, leaving the
            ' other column. The search then matches that column, or falls back to
            ' Cencusto.DscCenCst where the other column is null or empty.
            DscCenCst = If(DscCenCst <> "Cencusto.DscCenCst", DscCenCst.Replace("Cencusto.DscCenCst, ", ""), "")

            ' Searches contract code and name, cost-centre code and description, client code and
            ' name, and supplier code and name, using the aliases from the SELECT in
            ' CarregarContratos.
            Condicao = "AND (Contratos.CodContra LIKE '" & PalavraSQL & "' OR Contratos.NomContra LIKE '" & PalavraSQL & "' OR Contratos.CodCenCst LIKE '" & PalavraSQL & "' OR " & If(DscCenCst <> "", "((" & DscCenCst & " IS NULL OR " & DscCenCst & " = '') AND Cencusto.DscCenCst LIKE '" & PalavraSQL & "') OR " & DscCenCst & " LIKE '" & PalavraSQL & "' ", "Cencusto.DscCenCst LIKE '" & PalavraSQL & "' ") & "OR Contratos.CodCliNte LIKE '" & PalavraSQL & "' OR ForCliente.NomFtsFcd LIKE '" & PalavraSQL & "' OR Contratos.CodForNcd LIKE '" & PalavraSQL & "' OR ForFornecedor.NomFtsFcd LIKE '" & PalavraSQL & "') "

            ' Replaces CondImprimir rather than appending to it, so an earlier filter is dropped.
            ' The report names the client and supplier joins Forneced and Forneced_1.
            CondImprimir = "AND ({Contratos.CodContra} LIKE '" & PalavraUrl & "' OR {Contratos.NomContra} LIKE '" & PalavraUrl & "' OR {Contratos.CodCenCst} LIKE '" & PalavraUrl & "' OR " & If(DscCenCst <> "", "((IsNull({" & DscCenCst & "}) OR {" & DscCenCst & "} = '') AND {Cencusto.DscCenCst} LIKE '" & PalavraUrl & "') OR {" & DscCenCst & "} LIKE '" & PalavraUrl & "' ", "{Cencusto.DscCenCst} LIKE '" & PalavraUrl & "' ") & "OR {Contratos.CodCliNte} LIKE '" & PalavraUrl & "' OR {Forneced.NomFtsFcd} LIKE '" & PalavraUrl & "' OR {Contratos.CodForNcd} LIKE '" & PalavraUrl & "' OR {Forneced_1.NomFtsFcd} LIKE '" & PalavraUrl & "') "
            CondImprimir &= "AND {Contratos.FlgContra} = True "

            ' The search is limited to active contracts, with the same engine-specific flag test
            ' as Load.
            If Propriedades.MotorBD = "JET" Then
                CarregarContratos(Condicao & "AND Contratos.FlgContra = True ")
            ElseIf Propriedades.MotorBD = "SQL" Then
                CarregarContratos(Condicao & "AND Contratos.FlgContra = 1 ")
            End If
        End If
    End Sub

End Class
