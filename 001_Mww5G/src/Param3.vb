' Lists either client or supplier rows of the Forneced table in LVParam, depending on whether the
' form's Tag is "Clientes" or "Fornecedores", and lets the user search, sort, print, open, add,
' delete and e-mail them. Load builds a WHERE clause from the login and user scope, along with a
' matching print-formula fragment in CondImprimir. It hands the clause to CarregarEntidades to
' fill the list, then calls SeleccionarItem to restore the code held in Item. Every query result
' passes through the one DS field and is cleared right after use. With Parametrização set,
' double-click and Enter open the selected record; otherwise they, and VaiPara, close the form
' with DialogResult OK. Deletion runs a chain of dependency queries and deletes only when every
' check passes and the user confirms.
Imports WindowsControl
Imports ObsaRen


''' <summary>
''' Every handler tests Tag against the two strings "Clientes" and "Fornecedores", so Tag must be
''' set before the form loads; with any other value Load fills nothing.
''' </summary>
Public Class Param3

#Region "Declarações"

    ''' <summary>
    ''' Shared by LVParam_ColumnClick and CarregarEntidades. Its SortColumn and Order persist
    ''' between clicks, which is what lets a second click on the same column reverse the direction.
    ''' </summary>
    Dim CSParam As New ListViewSorter
    ''' <summary>
    ''' Each BDSelect result replaces this DataSet and is cleared once read. The delete checks also
    ''' hand this same instance to ApagarRegisto and clear it only after that dialog returns.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Supplies resource strings, queries, deletes and validation. Load gives it Principal.Produto
    ''' before any LoadString call.
    ''' </summary>
    Dim Funções As New Functions
    Dim Propriedades As New Properties
    ''' <summary>
    ''' Set to the full supplier WHERE clause by ProcurarEntidade, and emptied by Load and
    ''' LimparFiltro.
    ''' </summary>
    Public CondEntidade As String = String.Empty
    ''' <summary>
    ''' Print selection-formula fragment in {Table.Field} syntax. Every non-empty value starts with
    ''' AND. It is rebuilt whenever the list's WHERE clause is, so that Imprimir_Click prints the
    ''' same rows the list shows.
    ''' </summary>
    Public CondImprimir As String = String.Empty
    ''' <summary>
    ''' Only affects client lists. When False, every client is listed and IncluirCliente never
    ''' refuses. When True, the login entity and the user's scope narrow the list and may block
    ''' adding.
    ''' </summary>
    Public Filtro As Boolean
    ''' <summary>
    ''' Resource text describing the current list; Imprimir_Click passes it to the print dialog as
    ''' Filtro.
    ''' </summary>
    Public FiltroEntidade As String = String.Empty
    ''' <summary>
    ''' Code text of the row to select after a load. Deactivate captures it, and LimparFiltro and
    ''' ProcurarEntidade clear it. SeleccionarItem matches it as a prefix of an item's text.
    ''' </summary>
    Public Item As String
    ''' <summary>
    ''' Copied into LVParam.MultiSelect when a supplier list is loaded.
    ''' </summary>
    Public MultiFornecedor As Boolean
    ''' <summary>
    ''' Copied into LVParam.MultiSelect when a client list is loaded.
    ''' </summary>
    Public MultiCliente As Boolean
    ''' <summary>
    ''' Table, field and direction kept in step with the list's sort by Load, CarregarEntidades and
    ''' LVParam_ColumnClick, so the printout is ordered like the list.
    ''' </summary>
    Public OrdemImprimir As Functions.OrdemImp
    ''' <summary>
    ''' Selects maintenance mode (open records on double-click or Enter) versus picker mode (close
    ''' with OK). It must be set before Load runs.
    ''' </summary>
    Public Parametrização As Boolean

#End Region

#Region "Interface - MDI"

    ''' <summary>
    ''' Because this field is Shared, it holds the list of whichever Param3 instance ran Load last;
    ''' Load assigns it through Me.
    ''' </summary>
    Public Shared ListView As ListView

#End Region

#Region "Construtores"
    ''' <summary>
    ''' Images are added in this order so that index 0 is the Fornecedores resource and index 1 the
    ''' Clientes resource; Load picks the window icon by these indices.
    ''' </summary>
    Sub New()
        InitializeComponent()

        With Me.ImageList
            .Images.Add("0", My.Resources.Fornecedores)
            .Images.Add("1", My.Resources.Clientes)
        End With
    End Sub
#End Region

#Region "Form - Fornecedor"

    ''' <summary>
    ''' Whenever the form loses activation, the code of the first selected row is stored in Item.
    ''' With nothing selected, the previous value of Item stays.
    ''' </summary>
    Private Sub Param3_Deactivate(sender As Object, e As EventArgs) Handles MyBase.Deactivate
        If LVParam.SelectedItems.Count <> 0 Then
            Me.Item = LVParam.SelectedItems(0).Text
        End If
    End Sub

    ''' <summary>
    ''' Escape empties DS and sets DialogResult to Cancel, which closes the form when it was shown
    ''' modally.
    ''' </summary>
    Private Sub Param3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DS.Clear()
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. Produto must reach Funções before the captions are read. The mode block
    ''' runs before the Tag branch, and the supplier branch then hides Parametros again even in
    ''' maintenance mode.
    ''' </summary>
    Private Sub Param3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim SQL As String = String.Empty

        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' Publishes this instance's list through the shared ListView field.
        Me.ListView = Me.LVParam

        ' Toolbar buttons and their context-menu twins read the same resource keys, so each pair
        ' shows identical text.
        With Funções
            Me.Incluir.Text = .LoadString("F0047")
            Me.Abrir.Text = .LoadString("F0086")
            Me.Excluir.Text = .LoadString("F0089")
            Me.Imprimir.Text = .LoadString("F0074")
            Me.PáginaWeb.Text = .LoadString("F0269")
            Me.Mail.Text = .LoadString("F0393")
            Me.MailEmpresa.Text = .LoadString("F0394")
            Me.MailContacto.Text = .LoadString("F0271")
            Me.Parametros.Text = .LoadString("F1115")
            Me.Artigos.Text = .LoadString("F0431")
            Me.Procurar.Text = .LoadString("F0003")
            Me.Limpar.Text = .LoadString("F0002")
            Me.VaiPara.Text = .LoadString("F0307")
            Me.IncluirMenuItem.Text = .LoadString("F0047")
            Me.AbrirMenuItem.Text = .LoadString("F0086")
            Me.ExcluirMenuItem.Text = .LoadString("F0089")
            Me.ImprimirMenuItem.Text = .LoadString("F0074")
            Me.PáginaWebMenuItem.Text = .LoadString("F0269")
            Me.MailMenuItem.Text = .LoadString("F0393")
            Me.MailEmpresaMenuItem.Text = .LoadString("F0394")
            Me.MailContactoMenuItem.Text = .LoadString("F0271")
            Me.ParametrosMenuItem.Text = .LoadString("F1115")
            Me.ArtigosMenuItem.Text = .LoadString("F0431")
            Me.VaiParaMenuItem.Text = .LoadString("F0307")
            Me.LimparMenuItem.Text = .LoadString("F0002")
        End With

        ' The gray colour marks placeholder text. Procurar_Click and ProcurarPor_KeyDown act only
        ' when the colour is Black, so the colour doubles as the flag that the user has typed
        ' something.
        Me.ProcurarPor.ForeColor = Color.Gray
        Me.ProcurarPor.Text = Funções.LoadString("F0363")

        ' In maintenance mode the Parametros entries are shown and VaiPara is disabled. The bold
        ' menu item tells the user what double-click and Enter will do: Abrir in this mode,
        ' VaiPara in the other.
        If Me.Parametrização = True Then
            Me.Parametros.Visible = True
            Me.Sep4.Visible = True
            Me.ParametrosMenuItem.Visible = True
            Me.Sep4MenuItem.Visible = True
            Me.VaiPara.Enabled = False
            Me.VaiParaMenuItem.Enabled = False
            Me.AbrirMenuItem.Font = New Font(AbrirMenuItem.Font, FontStyle.Bold)
            Me.VaiParaMenuItem.Font = New Font(VaiParaMenuItem.Font, FontStyle.Regular)
        Else
            Me.Parametros.Visible = False
            Me.Sep4.Visible = False
            Me.ParametrosMenuItem.Visible = False
            Me.Sep4MenuItem.Visible = False
            Me.VaiPara.Enabled = True
            Me.VaiParaMenuItem.Enabled = True
            Me.AbrirMenuItem.Font = New Font(AbrirMenuItem.Font, FontStyle.Regular)
            Me.VaiParaMenuItem.Font = New Font(VaiParaMenuItem.Font, FontStyle.Bold)
        End If

        ' Client list: client icon and title, no Artigos action, and Limpar disabled until a
        ' search is run.
        If Me.Tag = "Clientes" Then
            Me.Icon = ObsaRen.Win32.IconDoBitmap(CType(Me.ImageList.Images.Item(1), System.Drawing.Bitmap))
            Me.Text = Funções.LoadString("F0221")

            Me.Artigos.Visible = False
            Me.ArtigosMenuItem.Visible = False

            With Me.Limpar
                .Enabled = False
            End With

            With Me.LimparMenuItem
                .Enabled = False
            End With

            ' Clear removes columns as well as items. The eight columns must stay in the order in
            ' which CarregarEntidades adds sub-items and LVParam_ColumnClick maps indices to
            ' fields.
            With Me.LVParam
                .Clear()

                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 70, HorizontalAlignment.Left) ' Código
                .Columns.Add(Funções.LoadString("F0294"), 170, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0260"), 100, HorizontalAlignment.Left) ' Contribuinte
                .Columns.Add(Funções.LoadString("F0272"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0261"), 100, HorizontalAlignment.Right)
                .Columns.Add(Funções.LoadString("F0270"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0266"), 105, HorizontalAlignment.Left) ' Localização
                .Columns.Add(Funções.LoadString("F0268"), 100, HorizontalAlignment.Left)

                .MultiSelect = Me.MultiCliente

                ' Removing the sorter here means the rows added later are not re-sorted one by
                ' one; CarregarEntidades sets it again once loading finishes.
                .ListViewItemSorter = Nothing
            End With

            Me.StatusLabel.Text = ""

            ' The scope chain below chooses one WHERE clause for the SQL and a matching formula
            ' for printing. Its first match wins, so the login-entity tests take precedence over
            ' the user's entity settings.
            Me.CondImprimir = ""
            Me.FiltroEntidade = Funções.LoadString("F0395")
            Me.OrdemImprimir.Tabela = "Forneced"
            Me.OrdemImprimir.Campo = "NomFtsFcd"
            Me.OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder

            ' With no filtering requested, every row whose CodTipEnt is 'C' is listed and nothing
            ' is added to the print formula.
            If Me.Filtro = False Then
                SQL = "WHERE CodTipEnt = 'C' "
                Me.CondImprimir = ""

            ElseIf Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                ' When logged in through a cost centre with a code, only clients whose CodForNcd
                ' is null or empty are listed.
                SQL = "WHERE CodTipEnt = 'C' AND (CodForNcd IS NULL OR CodForNcd = '') "
                Me.CondImprimir = "AND (IsNull({Forneced.CodForNcd}) OR {Forneced.CodForNcd} = '') "

            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                ' When logged in as a specific client, only the row whose CodForNcd equals the
                ' login code is listed.
                SQL = "WHERE CodTipEnt = 'C' AND CodForNcd = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
                Me.CondImprimir = "AND {Forneced.CodForNcd} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "

            ElseIf Principal.Utilizador.NroEntidades = 0 Then
                ' A user with NroEntidades of zero sees every client.
                SQL = "WHERE CodTipEnt = 'C' "
                Me.CondImprimir = ""

            Else
                ' "I" lists only clients with an empty code. "E" lists clients linked to the
                ' user's CodFuncionario through ClienteFunc. "A" does the same unless NroClientes
                ' is zero, in which case it lists all clients. For example, "A" with NroClientes 0
                ' gives "WHERE CodTipEnt = 'C' ". Any other TipoEntidade leaves SQL empty, so
                ' CarregarEntidades runs with no WHERE clause at all.
                If Principal.Utilizador.TipoEntidade = "I" Then
                    SQL = "WHERE CodTipEnt = 'C' AND (CodForNcd IS NULL OR CodForNcd = '') "
                    Me.CondImprimir = "AND (IsNull({Forneced.CodForNcd}) OR {Forneced.CodForNcd} = '') "
                ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                    SQL = "WHERE CodTipEnt = 'C' AND CodForNcd IN (" & _
                          "SELECT CodForNcd " & _
                          "FROM ClienteFunc " & _
                          "WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    Me.CondImprimir = "AND ({ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                    If Principal.Utilizador.NroClientes <> 0 Then
                        SQL = "WHERE CodTipEnt = 'C' AND CodForNcd IN (" & _
                              "SELECT CodForNcd " & _
                              "FROM ClienteFunc " & _
                              "WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                        Me.CondImprimir = "AND ({ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    Else
                        SQL = "WHERE CodTipEnt = 'C' "
                        Me.CondImprimir = ""
                    End If
                End If
            End If
            ' The list is filled first so that SeleccionarItem has rows in which to look for Item.
            CarregarEntidades(SQL)

            SeleccionarItem()

        End If

        ' Supplier list: one fixed condition on CodTipEnt 'F', with no login or user scoping and
        ' no print condition.
        If Me.Tag = "Fornecedores" Then
            Me.Icon = ObsaRen.Win32.IconDoBitmap(CType(Me.ImageList.Images.Item(0), System.Drawing.Bitmap))
            Me.Text = Funções.LoadString("F0229")

            ' Overrides the maintenance-mode block above, so parameters are never offered for
            ' suppliers.
            Me.Parametros.Visible = False
            Me.ParametrosMenuItem.Visible = False

            With Me.Limpar
                .Enabled = False
            End With

            With Me.LimparMenuItem
                .Enabled = False
            End With

            With LVParam
                .Clear()

                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 70, HorizontalAlignment.Left) ' Código
                .Columns.Add(Funções.LoadString("F0294"), 170, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0260"), 100, HorizontalAlignment.Left) ' Contribuinte
                .Columns.Add(Funções.LoadString("F0272"), 120, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0261"), 100, HorizontalAlignment.Right)
                .Columns.Add(Funções.LoadString("F0270"), 100, HorizontalAlignment.Left)
                .Columns.Add(Funções.LoadString("F0266"), 105, HorizontalAlignment.Left) ' Localização
                .Columns.Add(Funções.LoadString("F0268"), 100, HorizontalAlignment.Left)

                .MultiSelect = Me.MultiFornecedor

                .ListViewItemSorter = Nothing
            End With

            Me.CondEntidade = ""
            Me.CondImprimir = ""
            Me.FiltroEntidade = Funções.LoadString("F0396")
            Me.OrdemImprimir.Tabela = "Forneced"
            Me.OrdemImprimir.Campo = "NomFtsFcd"
            Me.OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder

            SQL = "WHERE CodTipEnt = 'F' "
            CarregarEntidades(SQL)

            SeleccionarItem()

        End If

    End Sub

    ''' <summary>
    ''' Re-runs the same Functions helper on the list that CarregarEntidades calls after each load.
    ''' </summary>
    Private Sub Param3_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Funções.RedimListView(Me.LVParam)
    End Sub

    ''' <summary>
    ''' Abrir and its menu item open the selected record in RegFornecedor, or warn with a message
    ''' keyed to the list type when no row is selected.
    ''' </summary>
    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        If Me.Tag = "Clientes" Then
            If Me.LVParam.SelectedItems.Count <> 0 Then
                AbrirCliente()
            Else
                MsgBox(Funções.LoadString("F0397"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Me.LVParam.Select()
            End If
        End If

        If Me.Tag = "Fornecedores" Then
            If Me.LVParam.SelectedItems.Count <> 0 Then
                AbrirFornecedor()
            Else
                MsgBox(Funções.LoadString("F0398"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Me.LVParam.Select()
            End If
        End If
    End Sub

    ''' <summary>
    ''' There is no Tag test here because Load hides Artigos for client lists, which is also why the
    ''' message uses the supplier key.
    ''' </summary>
    Private Sub Artigos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Artigos.Click, ArtigosMenuItem.Click
        If Me.LVParam.SelectedItems.Count <> 0 Then
            ArtigosFornecedor()
        Else
            MsgBox(Funções.LoadString("F0398"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.LVParam.Select()
        End If
    End Sub

    ''' <summary>
    ''' Re-shows the context menu at the current mouse position whenever it starts to open.
    ''' </summary>
    Private Sub CMParam_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMParam.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' Because the flag is Static, it survives between calls. Raising it before Show makes the
        ' nested Opening return at once, and lowering it afterwards lets the next opening
        ' reposition the menu again.
        If NoRato Then Exit Sub
        NoRato = True
        CMParam.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    ''' <summary>
    ''' The access check runs before the selection check, using a different access code for each
    ''' list type. When access is denied, nothing else happens here.
    ''' </summary>
    Private Sub Excluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        If Me.Tag = "Clientes" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) Then
                If Me.LVParam.SelectedItems.Count <> 0 Then
                    ExcluirCliente()
                Else
                    MsgBox(Funções.LoadString("F0397"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    Me.LVParam.Select()
                End If
            End If
        End If

        If Me.Tag = "Fornecedores" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                If Me.LVParam.SelectedItems.Count <> 0 Then
                    ExcluirFornecedor()
                Else
                    MsgBox(Funções.LoadString("F0398"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    Me.LVParam.Select()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adding is gated by the same per-type access codes as deleting.
    ''' </summary>
    Private Sub Incluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        If Me.Tag = "Clientes" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) Then
                IncluirCliente()
            End If
        End If

        If Me.Tag = "Fornecedores" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                IncluirFornecedor()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes the current print formula, filter caption and sort order so that the report reflects
    ''' the list. With a Tag other than the two known values, the dialog is created but never shown.
    ''' </summary>
    Private Sub Imprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        Dim FImprimir As New Imprimir

        If Me.Tag = "Fornecedores" Then
            FImprimir.Tag = "Fornecedores"
            FImprimir.Condição = Me.CondImprimir
            FImprimir.Filtro = Me.FiltroEntidade
            FImprimir.OrdImprimir = Me.OrdemImprimir
            FImprimir.ShowDialog()
        End If

        If Me.Tag = "Clientes" Then
            FImprimir.Tag = "Clientes"
            FImprimir.Condição = Me.CondImprimir
            FImprimir.Filtro = Me.FiltroEntidade
            FImprimir.OrdImprimir = Me.OrdemImprimir
            FImprimir.ShowDialog()
        End If

    End Sub

    Private Sub Limpar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Limpar.Click, LimparMenuItem.Click
        LimparFiltro()
    End Sub

    ''' <summary>
    ''' Each click updates both the on-screen sort and OrdemImprimir. The table is always Forneced
    ''' and both sorter flags are cleared for every column.
    ''' </summary>
    Private Sub LVParam_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVParam.ColumnClick
        Me.CSParam.Data = False
        Me.CSParam.Numeric = False
        Me.OrdemImprimir.Tabela = "Forneced"

        ' Each index names the Forneced field shown in that column; for example, a click on column
        ' 4 makes the report order by TelCttEnt.
        Select Case e.Column
            Case 0 ' Código
                Me.OrdemImprimir.Campo = "CodForNcd"
            Case 1 ' Designação
                Me.OrdemImprimir.Campo = "NomFtsFcd"
            Case 2 ' Contribuinte
                Me.OrdemImprimir.Campo = "NroCtbFcd"
            Case 3 ' Contacto
                Me.OrdemImprimir.Campo = "NomCttEnt"
            Case 4 ' Telefone
                Me.OrdemImprimir.Campo = "TelCttEnt"
            Case 5
                Me.OrdemImprimir.Campo = "CodSector"
            Case 6 ' Localização
                Me.OrdemImprimir.Campo = "LclForNcd"
            Case 7
                Me.OrdemImprimir.Campo = "PasForNcd"
        End Select

        ' After a load SortColumn is 1 and ascending. A click on column 1 then flips it to
        ' descending, and a click on column 3 switches to column 3 ascending.
        If e.Column = Me.CSParam.SortColumn Then
            ' Se for a mesma coluna, inverter o sentido da ordenação
            If Me.CSParam.Order = SortOrder.Ascending Then
                Me.CSParam.Order = SortOrder.Descending
                Me.OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.DescendingOrder
            Else
                Me.CSParam.Order = SortOrder.Ascending
                Me.OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
            End If
        Else
            ' Se for uma coluna nova, ordenar por ordem ascendente
            Me.CSParam.SortColumn = e.Column
            Me.CSParam.Order = SortOrder.Ascending
            Me.OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End If

        ' atualizar a ordenação da listview
        Me.LVParam.ListViewItemSorter = Me.CSParam
        ' Reassigning the sorter and calling Sort applies the new column and order to the rows
        ' already in the list.
        Me.LVParam.Sort()
        LVParam.SetSortIcon(CSParam.SortColumn, CSParam.Order)

    End Sub

    ''' <summary>
    ''' In maintenance mode the selected record is opened. Otherwise DS is emptied and DialogResult
    ''' OK closes the form, leaving the choice in the selection.
    ''' </summary>
    Private Sub LVParam_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVParam.DoubleClick
        If Me.LVParam.SelectedItems.Count <> 0 Then
            If Me.Parametrização = True Then
                If Me.Tag = "Clientes" Then
                    AbrirCliente()
                End If

                If Me.Tag = "Fornecedores" Then
                    AbrirFornecedor()
                End If
            Else
                DS.Clear()
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If


        End If
    End Sub

    ''' <summary>
    ''' Enter mirrors double-click: it opens the record in maintenance mode and closes with OK
    ''' otherwise. It does nothing when no row is selected.
    ''' </summary>
    Private Sub LVParam_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVParam.KeyDown
        If e.KeyCode = Keys.Return Then
            If Me.LVParam.SelectedItems.Count <> 0 Then
                If Me.Parametrização = True Then
                    If Me.Tag = "Clientes" Then
                        AbrirCliente()
                    End If

                    If Me.Tag = "Fornecedores" Then
                        AbrirFornecedor()
                    End If
                Else
                    DS.Clear()
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If


            End If
        End If
    End Sub

    ''' <summary>
    ''' The event also fires while the selection is empty, for example between deselecting one row
    ''' and selecting another. CarregarEMails reads SelectedItems(0), so it is called only when a
    ''' row is selected.
    ''' </summary>
    Private Sub LVParam_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVParam.SelectedIndexChanged
        If Me.LVParam.SelectedItems.Count <> 0 Then
            CarregarEMails()
        End If
    End Sub

    ''' <summary>
    ''' Clicking the button itself also opens its drop-down, so the company and contact entries are
    ''' reachable in one click.
    ''' </summary>
    Private Sub Mail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mail.Click
        Me.Mail.ShowDropDown()
    End Sub

    ''' <summary>
    ''' Tag holds the contact address that CarregarEMails validated; an empty Tag means there is
    ''' none, and the button is then also disabled.
    ''' </summary>
    Private Sub MailContacto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MailContacto.Click, MailContactoMenuItem.Click
        If Me.MailContacto.Tag <> "" Then
            Me.Cursor = Cursors.WaitCursor

            Try
                ' A "mailto:" target is handed to the shell, which opens the user's registered
                ' mail handler.
                Process.Start("mailto:" & Me.MailContacto.Tag)
            Catch ex As Exception
                ' The cursor is reset before the error dialog opens, so the dialog is not shown
                ' with the wait cursor; it is reset again below for the success path.
                Me.Cursor = Cursors.Default
                Dim Er = New Erro
                Er.Produto = Principal.Produto
                Er.CodErro.Text = ex.Message
                Er.ShowDialog()
            End Try

            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Same flow as MailContacto_Click, using the company address stored in MailEmpresa.Tag.
    ''' </summary>
    Private Sub MailEmpresa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MailEmpresa.Click, MailEmpresaMenuItem.Click
        If Me.MailEmpresa.Tag <> "" Then
            Me.Cursor = Cursors.WaitCursor

            Try
                Process.Start("mailto:" & Me.MailEmpresa.Tag)
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                Dim Er = New Erro
                Er.Produto = Principal.Produto
                Er.CodErro.Text = ex.Message
                Er.ShowDialog()
            End Try

            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Reads the selected row's WebUrlFcd and opens it. Executou stays False unless a URL actually
    ''' starts, and in that case the "not available" message follows.
    ''' </summary>
    Private Sub PáginaWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PáginaWeb.Click, PáginaWebMenuItem.Click
        Dim SQL As String = String.Empty
        Dim Executou As Boolean = False

        If Me.LVParam.SelectedItems.Count <> 0 Then
            Me.Cursor = Cursors.WaitCursor

            ' The row's Tag holds UltCodEnt, which is concatenated without quotes, so this
            ' condition works only for numeric keys.
            SQL = "SELECT WebUrlFcd " & _
                  "FROM Forneced " & _
                  "WHERE UltCodEnt = " & Me.LVParam.SelectedItems(0).Tag

            DS = Funções.BDSelect(SQL)

            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DS.Tables(0).Rows(0)
                            ' Null or empty values skip silently here and fall through to the
                            ' message shown after the block.
                            If Not .IsNull("WebUrlFcd") Then
                                If .Item("WebUrlFcd") <> "" Then
                                    ' A value that fails ValidarURL shows the F0399 warning.
                                    ' Executou then stays False, so the F0400 message also
                                    ' appears, which gives two dialogs in a row.
                                    If Funções.ValidarURL(.Item("WebUrlFcd")) = True Then
                                        Process.Start(.Item("WebUrlFcd"))
                                        Executou = True
                                    Else
                                        MsgBox(Funções.LoadString("F0399"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                    End If
                                End If
                            End If
                        End With
                    Catch ex As Exception
                        Dim Er = New Erro
                        Er.Produto = Principal.Produto
                        Er.CodErro.Text = ex.Message
                        Er.ShowDialog()
                    End Try
                End If
            End If
            ' Cleared on every path, including when the query returned no table.
            DS.Clear()

            Me.Cursor = Cursors.Default

            If Not Executou Then
                MsgBox(Funções.LoadString("F0400"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If

            ' Focus goes back to the list so that keyboard navigation continues.
            Me.LVParam.Select()
            Me.LVParam.Focus()
        Else
            ' With no selection the message is chosen by list type; for any other Tag no message
            ' is shown.
            If Me.Tag = "Clientes" Then
                MsgBox(Funções.LoadString("F0397"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If

            If Me.Tag = "Fornecedores" Then
                MsgBox(Funções.LoadString("F0398"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Before the parameters dialog opens, it waits for four background indicator workers on the
    ''' shared FAguardarIndicadores form.
    ''' </summary>
    Private Sub Parametros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Parametros.Click, ParametrosMenuItem.Click
        Dim Continuar As Boolean = True

        If Me.LVParam.SelectedItems.Count <> 0 Then

            With Principal.FAguardarIndicadores
                ' If any of the four workers is busy, the waiting dialog is shown. If the user
                ' cancels it, the parameters dialog is skipped.
                If .BWIndCustos.IsBusy Or _
                    .BWIndIndisponibilidades.IsBusy Or _
                    .BWIndOT.IsBusy Or _
                    .BWIndPT.IsBusy Then
                    .ShowDialog()
                    If .DialogResult = Windows.Forms.DialogResult.Cancel Then
                        Continuar = False
                    End If
                End If
            End With

            If Continuar = True Then
                ' The Tag is fixed to "Clientes" because Load shows Parametros only on client
                ' lists.
                Dim FRegParametros = New RegParametros
                FRegParametros.Tag = "Clientes"
                FRegParametros.ShowDialog()
            End If
        Else
            MsgBox(Funções.LoadString("F0397"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        Me.LVParam.Select()
        Me.LVParam.Focus()
    End Sub

    ''' <summary>
    ''' Does nothing while the placeholder is displayed.
    ''' </summary>
    Private Sub Procurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Procurar.Click
        If Me.ProcurarPor.ForeColor = Color.Black Then
            ProcurarEntidade()
        End If
    End Sub

    ''' <summary>
    ''' The first focus wipes the placeholder and switches to Black, which marks any later text as
    ''' real input.
    ''' </summary>
    Private Sub ProcurarPor_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProcurarPor.GotFocus
        If Me.ProcurarPor.ForeColor = Color.Gray Then
            Me.ProcurarPor.ForeColor = Color.Black
            Me.ProcurarPor.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Enter runs the search only when the box holds user text rather than the placeholder.
    ''' </summary>
    Private Sub ProcurarPor_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ProcurarPor.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Me.ProcurarPor.ForeColor = Color.Black Then
                ProcurarEntidade()
            End If
        End If
    End Sub

    ''' <summary>
    ''' An emptied box goes back to the gray placeholder, which disables searching until the user
    ''' types again.
    ''' </summary>
    Private Sub ProcurarPor_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProcurarPor.LostFocus
        If Me.ProcurarPor.Text = "" Then
            Me.ProcurarPor.ForeColor = Color.Gray
            Me.ProcurarPor.Text = Funções.LoadString("F0363")
        End If
    End Sub

    ''' <summary>
    ''' Picker confirmation: with a row selected, it closes with OK. Load disables it in maintenance
    ''' mode.
    ''' </summary>
    Private Sub VaiPara_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VaiPara.Click, VaiParaMenuItem.Click

        If Me.Tag = "Clientes" Then
            If Me.LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F0397"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Me.LVParam.Select()
                Exit Sub
            End If
        End If

        If Me.Tag = "Fornecedores" Then
            If Me.LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F0398"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Me.LVParam.Select()
                Exit Sub
            End If
        End If

        ' DS is emptied before closing, as on every other closing path.
        DS.Clear()
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub


#End Region

#Region "Funçoes"

    ''' <summary>
    ''' Callers make sure a row is selected, because CarregarEMails afterwards reads
    ''' SelectedItems(0). DoEvents lets pending repaints run before the mail state is refreshed from
    ''' the database.
    ''' </summary>
    Public Sub AbrirCliente()
        Dim FRegFornecedor = New RegFornecedor

        FRegFornecedor.Tag = "AbrirCliente"
        FRegFornecedor.ShowDialog()
        Application.DoEvents()

        CarregarEMails()

        Me.LVParam.Select()
        Me.LVParam.Focus()
    End Sub

    ''' <summary>
    ''' Same as AbrirCliente with the supplier Tag; the mail entries are refreshed because the
    ''' dialog may have changed the addresses.
    ''' </summary>
    Public Sub AbrirFornecedor()
        Dim FRegFornecedor = New RegFornecedor

        FRegFornecedor.Tag = "AbrirFornecedor"
        FRegFornecedor.ShowDialog()
        Application.DoEvents()

        CarregarEMails()

        Me.LVParam.Select()
        Me.LVParam.Focus()
    End Sub

    ''' <summary>
    ''' Opens the ArtigosFornecedor dialog modally, then returns focus to the list.
    ''' </summary>
    Public Sub ArtigosFornecedor()
        Dim Fornecedor As New ArtigosFornecedor
        Fornecedor.ShowDialog()
        Application.DoEvents()

        Me.LVParam.Select()
        Me.LVParam.Focus()
    End Sub

    ''' <summary>
    ''' Refreshes the two mail entries for the selected row, and requires a selection. The Tags and
    ''' captions are reset first, so a row without addresses leaves both entries disabled after
    ''' VerificarEMails runs.
    ''' </summary>
    Public Sub CarregarEMails()
        Dim SQL As String = String.Empty

        Me.MailEmpresa.Tag = ""
        Me.MailContacto.Tag = ""
        Me.MailContacto.Text = Funções.LoadString("F0271")
        Me.MailContactoMenuItem.Text = Funções.LoadString("F0271")

        ' Looks up the row by the UltCodEnt kept in the item's Tag.
        SQL = "SELECT Email_Fcd, NomCttEnt, EmlCttEnt " & _
              "FROM Forneced " & _
              "WHERE UltCodEnt = " & Me.LVParam.SelectedItems(0).Tag

        DS = Funções.BDSelect(SQL)

        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                ' Errors while reading the row are swallowed. Anything assigned before the failure
                ' keeps its value, and the rest stays at the defaults set above.
                Try
                    With DS.Tables(0).Rows(0)
                        If Not .IsNull("Email_Fcd") Then
                            ' Only an address accepted by ValidarEMail is stored, so an invalid
                            ' value behaves like a missing one.
                            If Funções.ValidarEMail(.Item("Email_Fcd")) Then
                                Me.MailEmpresa.Tag = .Item("Email_Fcd")
                            End If
                        End If
                        If Not .IsNull("NomCttEnt") Then
                            ' A non-empty contact name replaces the default caption on both the
                            ' button and the menu item.
                            If .Item("NomCttEnt") <> "" Then
                                Me.MailContacto.Text = .Item("NomCttEnt")
                                Me.MailContactoMenuItem.Text = .Item("NomCttEnt")
                            End If
                        End If
                        If Not .IsNull("EmlCttEnt") Then
                            If Funções.ValidarEMail(.Item("EmlCttEnt")) Then
                                Me.MailContacto.Tag = .Item("EmlCttEnt")
                            End If
                        End If
                    End With
                Catch ex As Exception

                End Try
            End If
        End If
        DS.Clear()

        ' Button state is derived only from the Tags, so it must run after they are set.
        VerificarEMails()
    End Sub

    ''' <summary>
    ''' Condicao must be empty or a WHERE clause ending in a space, because it is placed directly
    ''' before ORDER BY. For example, "WHERE CodTipEnt = 'F' " yields "... FROM Forneced WHERE
    ''' CodTipEnt = 'F' ORDER BY NomFtsFcd".
    ''' </summary>
    Public Sub CarregarEntidades(ByVal Condicao As String)
        Dim SQL As String = String.Empty

        Dim LvwItens As New List(Of ListViewItem)
        Dim Item As ListViewItem

        ' The sorter is removed before clearing so that emptying and refilling the list do not
        ' trigger a sort. BeginUpdate defers painting until EndUpdate below.
        Me.LVParam.ListViewItemSorter = Nothing
        Me.LVParam.Items.Clear()
        Me.LVParam.BeginUpdate()
        Me.StatusLabel.Text = ""
        ' Lets the cleared status label paint before the query may take time.
        Application.DoEvents()

        SQL = "SELECT UltCodEnt, CodForncd, NomFtsFcd, NroCtbFcd, NomCttEnt, TelCttEnt, CodSector, " & _
	                "LclForNcd, PasForNcd " & _
              "FROM Forneced " & Condicao & _
              "ORDER BY NomFtsFcd"

        DS = Funções.BDSelect(SQL)

        If DS.Tables.Count <> 0 Then
            Try
                For Each DR As DataRow In DS.Tables(0).Rows
                    Item = New ListViewItem
                    ' Tag keeps UltCodEnt, the numeric key used by the unquoted queries; Text
                    ' keeps the code used by the quoted ones. Null columns become empty strings.
                    Item.Tag = IIf(Not DR.IsNull("UltCodEnt"), DR("UltCodEnt"), "")
                    Item.Text = IIf(Not DR.IsNull("CodForNcd"), DR("CodForNcd"), "")
                    Item.SubItems.Add(IIf(Not DR.IsNull("NomFtsFcd"), DR("NomFtsFcd"), ""))
                    Item.SubItems.Add(IIf(Not DR.IsNull("NroCtbFcd"), DR("NroCtbFcd"), ""))
                    Item.SubItems.Add(IIf(Not DR.IsNull("NomCttEnt"), DR("NomCttEnt"), ""))
                    Item.SubItems.Add(IIf(Not DR.IsNull("TelCttEnt"), DR("TelCttEnt"), ""))
                    Item.SubItems.Add(IIf(Not DR.IsNull("CodSector"), DR("CodSector"), ""))
                    Item.SubItems.Add(IIf(Not DR.IsNull("LclForNcd"), DR("LclForNcd"), ""))
                    Item.SubItems.Add(IIf(Not DR.IsNull("PasForNcd"), DR("PasForNcd"), ""))
                    LvwItens.Add(Item)
                Next
                ' Rows are added in one AddRange only after the loop, so if any row throws, none
                ' of the rows built so far reach the list.
                Me.LVParam.Items.AddRange(LvwItens.ToArray)
            Catch ex As Exception
                Dim Er = New Erro
                Er.Produto = Principal.Produto
                Er.CodErro.Text = ex.Message
                Er.ShowDialog()
            End Try
        End If
        DS.Clear()

        With Me.LVParam
            ' The sort resets to column 1 ascending, which matches ORDER BY NomFtsFcd, and the
            ' print order resets to the same field. Any earlier column sort is discarded on every
            ' load.
            Me.CSParam.Data = False
            Me.CSParam.Numeric = False
            Me.CSParam.SortColumn = 1
            Me.CSParam.Order = SortOrder.Ascending
            Me.OrdemImprimir.Tabela = "Forneced"
            Me.OrdemImprimir.Campo = "NomFtsFcd"
            Me.OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder

            .ListViewItemSorter = Me.CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)

            ' Painting resumes only after sorting, so the user never sees the unsorted rows.
            .EndUpdate()

            ' With rows, the status shows the count followed by the list-type caption. With none,
            ' the mail Tags are emptied and both mail entries are disabled, because no row can
            ' refresh them.
            If .Items.Count <> 0 Then
                If Me.Tag = "Fornecedores" Then Me.StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0229")
                If Me.Tag = "Clientes" Then Me.StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0221")
            Else
                Me.MailEmpresa.Tag = ""
                Me.MailContacto.Tag = ""
                VerificarEMails()
            End If

            .Select()
            .Focus()
        End With

        Funções.RedimListView(Me.LVParam)

    End Sub

    ''' <summary>
    ''' Requires a selected row. Each check below runs only while NaoExcluir is False, so the user
    ''' sees at most one blocking list. The client row is deleted only after every check passes, no
    ''' storage flag is found, and the user confirms.
    ''' </summary>
    Public Sub ExcluirCliente()
        Dim SQL As String = String.Empty
        Dim Indice As Integer = 0

        Dim TemArmazenagem As Boolean = False
        Dim NaoExcluir As Boolean = False

        With Me.LVParam
            ' In Sistemas or Localizacoes view mode, the client matching the login entity's code
            ' cannot be deleted. The message key depends on Principal.Produto.
            If Principal.ModoVisualizacaoObjectosTV = "Sistemas" Or Principal.ModoVisualizacaoObjectosTV = "Localizacoes" Then
                If Principal.LoginEntidade.CodeText = .SelectedItems(0).Text Then
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        MsgBox(Funções.LoadString("F2357"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    Else
                        MsgBox(Funções.LoadString("F2356"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                    NaoExcluir = True
                End If
            End If

            If Not NaoExcluir Then
                ' Blocks deletion while any Funcionario row refers to this client through
                ' CodCliNte.
                SQL = "SELECT CodFunCnr, NomFunCnr, CodEspCld, Op4SnhUsr " & _
                      "FROM Funcionario " & _
                      "WHERE CodCliNte = '" & Funções.FixString(.SelectedItems(0).Text) & "'"

                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        ' Every blocking check follows this pattern. Tag names the kind of
                        ' dependent record, LBErro shows the message followed by "code - name",
                        ' and the dependent rows travel in DS, which is cleared after the dialog
                        ' closes.
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Funcionario"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F2324") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If

            If Not NaoExcluir Then
                ' Employees linked through ClienteFunc; the inner SELECT becomes the IN list of
                ' the Funcionario query.
                SQL = "SELECT CodFunCnr " & _
                      "FROM ClienteFunc " & _
                      "WHERE CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "'"

                SQL = "SELECT CodFunCnr, NomFunCnr, CodEspCld, Op4SnhUsr " & _
                      "FROM Funcionario " & _
                      "WHERE CodFunCnr IN (" & SQL & ")"

                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Funcionario"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F2324") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If


            If Not NaoExcluir Then
                ' The suffix begins with WHERE, so this prefix from Main must not already contain
                ' one.
                SQL = Main.ApagarRegistoCadap() & _
                      "WHERE Cadap.CodCliNte = '" & Funções.FixString(.SelectedItems(0).Text) & "'"

                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Cadap"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F0401") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If

            If Not NaoExcluir Then
                ' The suffix begins with AND, so it relies on the Calibra prefix already ending
                ' with a WHERE condition.
                SQL = Main.ApagarRegistoCalibra() & _
                      "AND Calibra.CodCliNte = '" & Funções.FixString(.SelectedItems(0).Text) & "'"

                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Calibra"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F0402") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If


            If Not NaoExcluir Then
                ' Calibrations whose order appears in PTs with this code either as client or as
                ' supplier.
                SQL = "SELECT CodOrdClb " & _
                      "FROM PTs " & _
                      "WHERE CodCliNte = '" & Funções.FixString(.SelectedItems(0).Text) & "' OR " & _
                            "CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                SQL = Main.ApagarRegistoCalibra() & "AND Calibra.CodOrdClb IN (" & SQL & ")"

                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Calibra"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F0402") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()

            End If


            If Not NaoExcluir Then
                ' Maintenance requests in PTs that name this client.
                SQL = Main.ApagarRegistoPedidosMan() & _
                      "AND PTs.CodCliNte = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Pedidos"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F2290") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If

            If Not NaoExcluir Then
                ' Material requests in Req_Saida that name this client.
                SQL = Main.ApagarRegistoPedidosMat() & _
                      "AND Req_Saida.CodCliNte = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "PedidosMat"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F3272") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If

            If Not NaoExcluir Then
                ' Purchase-request items, with a WHERE suffix as for Cadap.
                SQL = Main.ApagarRegistoPedidosCmp() & _
                      "WHERE ItReqCompra.CodCliNte = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "PedidosCmp"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F3357") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If


            If Not NaoExcluir Then
                ' Objects owned by this client. The message key depends on Principal.Produto.
                SQL = Main.ApagarRegistoObjectos() & _
                      "AND Objectos.CodCliNte = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Objectos"
                        FApagarRegisto.LBErro.Text = Funções.LoadString(IIf(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1544", "F0403")) & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If


            If Not NaoExcluir Then
                ' Orders containing items in ReqEncItem for this client, matched through
                ' UltRqcEnc.
                SQL = "SELECT UltRqcEnc " & _
                     "FROM ReqEncItem " & _
                     "WHERE CodCliNte = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                SQL = Main.ApagarRegistoEncomendas() & _
                      "AND ReqEnc.UltRqcEnc IN (" & SQL & ")"
                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Encomendas"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F2840") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If

            If Not NaoExcluir Then
                ' Same check against the consultation items in ReqEncItemConsul.
                SQL = "SELECT UltRqcEnc " & _
                      "FROM ReqEncItemConsul " & _
                      "WHERE CodCliNte = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                SQL = Main.ApagarRegistoEncomendas() & _
                      "AND ReqEnc.UltRqcEnc IN (" & SQL & ")"
                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Encomendas"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F2840") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If

            If Not NaoExcluir Then
                ' Transport guides of type 'C'. The join matches both code and entity type, so a
                ' supplier with the same code does not supply the name.
                SQL = "SELECT GuiasTransporte.UltGuiTrm, GuiasTransporte.DatGuiTrm, GuiasTransporte.CodForNcd, " & _
                            "Forneced.NomFtsFcd, GuiasTransporte.MatricObj " & _
                      "FROM (GuiasTransporte LEFT JOIN Forneced ON " & _
                            "GuiasTransporte.CodForNcd = Forneced.CodForNcd AND " & _
                            "GuiasTransporte.CodTipEnt = Forneced.CodTipEnt) " & _
                      "WHERE GuiasTransporte.CodTipEnt = 'C' AND " & _
                            "GuiasTransporte.CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "'"

                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "GuiasTransporte"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F4285") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If

            If Not NaoExcluir Then
                ' The first two conditions drop contracts whose client or supplier code points at
                ' an entity of the wrong type. The last one keeps contracts whose client is the
                ' selected code.
                SQL = "SELECT Contratos.UltCodCon, Contratos.CodContra, Contratos.NomContra, Contratos.CodTipEnt, " & _
                            "Contratos.CodCenCst, Cencusto.DscCenCst, Cencusto.DscCenCstBR, Cencusto.DscCenCstCZ, " & _
                            "Cencusto.DscCenCstEN, Cencusto.DscCenCstES, Cencusto.DscCenCstFR, Cencusto.DscCenCstIT, " & _
                            "Cencusto.DscCenCstNO, Cencusto.DscCenCstPL, Cencusto.DscCenCstRO, Cencusto.DscCenCstRU, " & _
                            "Cencusto.DscCenCstVN, Contratos.CodCliNte, ForCliente.NomFtsFcd AS NomCliente, " & _
                            "Contratos.CodForNcd, ForFornecedor.NomFtsFcd AS NomFornecedor, Contratos.DatIniCon, " & _
                            "Contratos.DatFimCon, Contratos.FlgContra " & _
                      "FROM (((Contratos LEFT JOIN Cencusto ON Contratos.CodCenCst = Cencusto.CodCenCst) " & _
                            "LEFT JOIN Forneced AS ForCliente ON Contratos.CodCliNte = ForCliente.CodForncd) " & _
                            "LEFT JOIN Forneced AS ForFornecedor ON Contratos.CodForNcd = ForFornecedor.CodForncd) " & _
                      "WHERE (Contratos.CodCliNte IS NULL OR Contratos.CodCliNte = '' OR (Contratos.CodCliNte IS NOT NULL AND Contratos.CodCliNte <> '' AND ForCliente.CodTipEnt = 'C')) AND " & _
	                        "(Contratos.CodForNcd IS NULL OR Contratos.CodForNcd = '' OR (Contratos.CodForNcd IS NOT NULL AND Contratos.CodForNcd <> '' AND ForFornecedor.CodTipEnt = 'F')) AND " & _
                            "Contratos.CodCliNte = '" & Funções.FixString(.SelectedItems(0).Text) & "'"

                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Contratos"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F4408") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If

            If Not NaoExcluir Then
                ' Any Cadap row of this client with FlgArmaze set marks the client as having
                ' storage. Read errors are swallowed.
                SQL = "SELECT FlgArmaze " & _
                      "FROM Cadap " & _
                      "WHERE CodCliNte = '" & Funções.FixString(.SelectedItems(0).Text) & "' "

                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            For Each DR As DataRow In DS.Tables(0).Rows
                                If Not DR.IsNull("FlgArmaze") Then
                                    If DR.Item("FlgArmaze") Then
                                        TemArmazenagem = True
                                    End If
                                End If
                            Next
                        Catch ex As Exception

                        End Try
                    End If
                End If

                DS.Clear()
            End If

            ' The storage warning is checked before the confirmation, so a flagged client is never
            ' offered for deletion.
            If TemArmazenagem Then
                MsgBox(Funções.LoadString("F2162"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            ElseIf Not NaoExcluir Then
                ' DefaultButton2 makes No the default, so pressing Enter does not delete.
                If MsgBox(Funções.LoadString("F0404") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & "?", _
                          MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, _
                          Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                    SQL = "DELETE FROM Forneced " & _
                          "WHERE UltCodEnt = " & .SelectedItems(0).Tag

                    ' The dependent deletes run only if the Forneced row was deleted, and their
                    ' own results are not checked.
                    If Funções.BDDelete(SQL) Then

                        SQL = "DELETE FROM Contactos " & _
                              "WHERE UltCodEnt = " & .SelectedItems(0).Tag

                        Funções.BDDelete(SQL)

                        SQL = "DELETE FROM LinksForneced " & _
                              "WHERE UltCodEnt = " & .SelectedItems(0).Tag

                        Funções.BDDelete(SQL)

                        SQL = "DELETE FROM NotasForneced " & _
                              "WHERE UltCodEnt = " & .SelectedItems(0).Tag

                        Funções.BDDelete(SQL)

                        ' Link rows and indicators are keyed by the code text, not by UltCodEnt.
                        SQL = "DELETE FROM ClienteFunc " & _
                              "WHERE CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "'"

                        Funções.BDDelete(SQL)

                        SQL = "DELETE FROM Indicadores " & _
                              "WHERE CodCliNte = '" & Funções.FixString(.SelectedItems(0).Text) & "'"

                        Funções.BDDelete(SQL)

                        ' The row at the same index is reselected, moving back by one when the
                        ' last row was removed. For example, deleting index 4 of 5 leaves 4 rows
                        ' and selects index 3; deleting index 1 of 5 selects the row that moved
                        ' into index 1.
                        Indice = .SelectedItems(0).Index
                        .Items.RemoveAt(Indice)

                        If .Items.Count <> 0 Then
                            Me.StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0221")
                            If .Items.Count <= Indice Then
                                Indice = .Items.Count - 1
                            End If

                            .Items(Indice).Selected = True
                            .Items(Indice).Focused = True
                        Else
                            Me.StatusLabel.Text = ""
                            VerificarEMails()
                        End If
                    End If
                End If
            End If

            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Requires a selected row. It runs the supplier dependency checks in sequence and stops at the
    ''' first one with rows. The supplier and its contacts, links and notes are deleted only after
    ''' the user confirms.
    ''' </summary>
    Public Sub ExcluirFornecedor()
        Dim SQL As String = String.Empty
        Dim Indice As Integer = 0
        Dim NaoExcluir As Boolean = False

        With Me.LVParam
            ' This first check always runs. Articles the supplier provides, from Art_Fcd and
            ' de-duplicated by GROUP BY, become the IN list for the article master query.
            SQL = "SELECT CodArtigo " & _
                  "FROM Art_Fcd " & _
                  "WHERE CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "' " & _
                  "GROUP BY CodArtigo"

            SQL = Main.ApagarRegistoMestreArtigos() & _
                  "WHERE MestreArtigos.CodArtigo IN (" & SQL & ")"

            DS = Funções.BDSelect(SQL)

            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Dim FApagarRegisto As New ApagarRegisto

                    FApagarRegisto.Tag = "MestreArtigos"
                    FApagarRegisto.LBErro.Text = Funções.LoadString("F2597") & Environment.NewLine & _
                                                Environment.NewLine & _
                                                .SelectedItems(0).Text & " - " & _
                                                .SelectedItems(0).SubItems(1).Text

                    FApagarRegisto.DS = Me.DS
                    FApagarRegisto.ShowDialog()

                    ' Lets the list repaint after the dialog closes before the remaining checks
                    ' run.
                    Application.DoEvents()

                    NaoExcluir = True
                End If
            End If

            DS.Clear()

            If Not NaoExcluir Then
                ' Cadap rows that name this supplier, with a WHERE suffix as in ExcluirCliente.
                SQL = Main.ApagarRegistoCadap() & _
                      "WHERE Cadap.CodForncd = '" & Funções.FixString(.SelectedItems(0).Text) & "'"

                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Cadap"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F0405") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        Application.DoEvents()
                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If

            If Not NaoExcluir Then
                ' Calibrations that name this supplier; the suffix starts with AND.
                SQL = Main.ApagarRegistoCalibra() & _
                      "AND Calibra.CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "'"

                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Calibra"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F0406") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        Application.DoEvents()
                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If


            If Not NaoExcluir Then
                ' Maintenance requests in PTs with this supplier.
                SQL = Main.ApagarRegistoPedidosMan() & _
                      "AND PTs.CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Pedidos"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F2291") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        Application.DoEvents()
                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If

            If Not NaoExcluir Then
                ' Expense rows in Gastos recorded against this supplier.
                SQL = "SELECT CodGastos, CodDocCst, CodTipMov, CodRefere, DatGastos, CodForNcd, DscGastos, VlrGastos, " & _
                                    "IvaGastos, ImpGastos, StaDocCst " & _
                            "FROM Gastos " & _
                            "WHERE CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "'"

                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Gastos"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F0407") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        Application.DoEvents()
                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If

            If Not NaoExcluir Then

                ' An object blocks deletion when this code appears in any of three fields:
                ' CodForncd, CodGartia or CodContto. The message key depends on Principal.Produto.
                SQL = "AND (Objectos.CodForncd = '" & Funções.FixString(.SelectedItems(0).Text) & "' OR " & _
                           "Objectos.CodGartia = '" & Funções.FixString(.SelectedItems(0).Text) & "' OR " & _
                           "Objectos.CodContto = '" & Funções.FixString(.SelectedItems(0).Text) & "')"
                DS = Funções.BDSelect(Main.ApagarRegistoObjectos() & SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Objectos"
                        FApagarRegisto.LBErro.Text = Funções.LoadString(IIf(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1545", "F0408")) & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        Application.DoEvents()
                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If


            If Not NaoExcluir Then
                ' Requests planned for this supplier in PrevisaoPTs, shown through the PedidosMan
                ' listing.
                SQL = "SELECT NroPedTrb " & _
                      "FROM PrevisaoPTs " & _
                      "WHERE CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "' " & _
                      "GROUP BY NroPedTrb"
                SQL = Main.ApagarRegistoPedidosMan() & _
                      "AND PTs.NroPedTrb IN (" & SQL & ")"
                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Pedidos"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F2291") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        Application.DoEvents()
                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If

            If Not NaoExcluir Then
                ' Calibration orders planned for this supplier in PrevisaoPlan.
                SQL = "SELECT CodOrdClb " & _
                      "FROM PrevisaoPlan " & _
                      "WHERE CodForncd = '" & Funções.FixString(.SelectedItems(0).Text) & "' " & _
                      "GROUP BY CodOrdClb"
                SQL = Main.ApagarRegistoCalibra() & _
                      "AND Calibra.CodOrdClb IN (" & SQL & ")"

                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Calibra"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F0406") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()
                        Application.DoEvents()

                        NaoExcluir = True
                    End If

                End If

                DS.Clear()
            End If


            If Not NaoExcluir Then

                ' Work sheets planned for this supplier; UltAptFic from PrevisaoFicha selects the
                ' Fichas rows.
                SQL = "SELECT UltAptFic " & _
                      "FROM PrevisaoFicha " & _
                      "WHERE CodForncd = '" & Funções.FixString(.SelectedItems(0).Text) & "' " & _
                      "GROUP BY UltAptFic"
                SQL = "SELECT CodObjeto, CodFicha_, DscFicha_, Tempo_Fic, PrdFicha_, NroPrdReg, NroPrdFic, NroHH_Fic, CstTotFic " & _
                      "FROM Fichas " & _
                      "WHERE UltAptFic IN (" & SQL & ")"
                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Fichas"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F0409") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()
                        Application.DoEvents()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If

            If Not NaoExcluir Then
                ' Rows in PrevisaoFmea only trigger a warning with no list, yet they still stop
                ' the deletion.
                SQL = "SELECT CodForNcd " & _
                      "FROM PrevisaoFmea " & _
                      "WHERE CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "'"

                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F2891"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If

            If Not NaoExcluir Then

                ' Library maintenance plans planned for this supplier, with the object type
                ' description joined in.
                SQL = "SELECT UltPlnMan " & _
                      "FROM PrevisaoBiblio " & _
                      "WHERE CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "' " & _
                      "GROUP BY UltPlnMan"
                SQL = "SELECT Biblioteca.CodPlnMan, Biblioteca.DscPlnMan, Biblioteca.CodTipObj, TipObjeto.DscTipObj " & _
                      "FROM (Biblioteca LEFT JOIN TipObjeto ON Biblioteca.CodTipObj = TipObjeto.CodTipObj) " & _
                      "WHERE Biblioteca.UltPlnMan IN (" & SQL & ")"
                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "BiblioPlanManut"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F2596") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()
                        Application.DoEvents()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()

            End If


            If Not NaoExcluir Then

                ' Warehouse entries of this supplier. The type test accepts 'F' or 'f'. An entry
                ' with no matching Forneced row has a null type, fails both comparisons and is not
                ' listed.
                SQL = "SELECT Entradas.UltEntrda, Entradas.CodEntrda, Entradas.CodTipMov, Entradas.DocEntrda, " & _
                        		"Entradas.DatEntrda, Entradas.CodForNcd, Forneced.NomFtsFcd, Entradas.DscEntrda, " & _
		                        "Entradas.VlrEntrda, Entradas.FlgCnsLid " & _
                      "FROM (Entradas LEFT JOIN Forneced ON Entradas.CodForNcd = Forneced.CodForNcd) " & _
                      "WHERE (Entradas.CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "') AND " & _
                            "(Forneced.CodTipEnt = 'F' OR Forneced.CodTipEnt = 'f') "

                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "EntradasArmazem"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F2144") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()
                        Application.DoEvents()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()

            End If

            If Not NaoExcluir Then

                ' Orders placed directly with this supplier.
                SQL = Main.ApagarRegistoEncomendas() & _
                      "AND ReqEnc.CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "'"

                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Encomendas"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F2839") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()

            End If

            If Not NaoExcluir Then
                ' Orders tied to this supplier through ReqEncConsultas.
                SQL = "SELECT UltRqcEnc " & _
                      "FROM ReqEncConsultas " & _
                      "WHERE CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                SQL = Main.ApagarRegistoEncomendas() & _
                      "AND ReqEnc.UltRqcEnc IN (" & SQL & ")"
                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Encomendas"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F2839") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()

            End If

            If Not NaoExcluir Then
                ' Orders tied to this supplier through item consultations.
                SQL = "SELECT UltRqcEnc " & _
                      "FROM ReqEncItemConsul " & _
                      "WHERE CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                SQL = Main.ApagarRegistoEncomendas() & _
                      "AND ReqEnc.UltRqcEnc IN (" & SQL & ")"
                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Encomendas"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F2839") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()

            End If

            If Not NaoExcluir Then
                ' Purchase-request items naming this supplier.
                SQL = Main.ApagarRegistoPedidosCmp() & _
                      "WHERE ItReqCompra.CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "PedidosCmp"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F3358") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If

            If Not NaoExcluir Then
                ' Transport guides of type 'F' for this code.
                SQL = "SELECT GuiasTransporte.UltGuiTrm, GuiasTransporte.DatGuiTrm, GuiasTransporte.CodForNcd, " & _
                            "Forneced.NomFtsFcd, GuiasTransporte.MatricObj " & _
                      "FROM (GuiasTransporte LEFT JOIN Forneced ON " & _
                            "GuiasTransporte.CodForNcd = Forneced.CodForNcd AND " & _
                            "GuiasTransporte.CodTipEnt = Forneced.CodTipEnt) " & _
                      "WHERE GuiasTransporte.CodTipEnt = 'F' AND " & _
                            "GuiasTransporte.CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "'"

                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "GuiasTransporte"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F4286") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        Application.DoEvents()
                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If

            If Not NaoExcluir Then
                ' Same contract query as for clients, but matched on the supplier column.
                SQL = "SELECT Contratos.UltCodCon, Contratos.CodContra, Contratos.NomContra, Contratos.CodTipEnt, " & _
                            "Contratos.CodCenCst, Cencusto.DscCenCst, Cencusto.DscCenCstBR, Cencusto.DscCenCstCZ, " & _
                            "Cencusto.DscCenCstEN, Cencusto.DscCenCstES, Cencusto.DscCenCstFR, Cencusto.DscCenCstIT, " & _
                            "Cencusto.DscCenCstNO, Cencusto.DscCenCstPL, Cencusto.DscCenCstRO, Cencusto.DscCenCstRU, " & _
                            "Cencusto.DscCenCstVN, Contratos.CodCliNte, ForCliente.NomFtsFcd AS NomCliente, " & _
                            "Contratos.CodForNcd, ForFornecedor.NomFtsFcd AS NomFornecedor, Contratos.DatIniCon, " & _
                            "Contratos.DatFimCon, Contratos.FlgContra " & _
                      "FROM (((Contratos LEFT JOIN Cencusto ON Contratos.CodCenCst = Cencusto.CodCenCst) " & _
                            "LEFT JOIN Forneced AS ForCliente ON Contratos.CodCliNte = ForCliente.CodForncd) " & _
                            "LEFT JOIN Forneced AS ForFornecedor ON Contratos.CodForNcd = ForFornecedor.CodForncd) " & _
                      "WHERE (Contratos.CodCliNte IS NULL OR Contratos.CodCliNte = '' OR (Contratos.CodCliNte IS NOT NULL AND Contratos.CodCliNte <> '' AND ForCliente.CodTipEnt = 'C')) AND " & _
	                        "(Contratos.CodForNcd IS NULL OR Contratos.CodForNcd = '' OR (Contratos.CodForNcd IS NOT NULL AND Contratos.CodForNcd <> '' AND ForFornecedor.CodTipEnt = 'F')) AND " & _
                            "Contratos.CodForNcd = '" & Funções.FixString(.SelectedItems(0).Text) & "'"

                DS = Funções.BDSelect(SQL)

                If DS.Tables.Count <> 0 Then
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Dim FApagarRegisto As New ApagarRegisto

                        FApagarRegisto.Tag = "Contratos"
                        FApagarRegisto.LBErro.Text = Funções.LoadString("F4409") & Environment.NewLine & _
                                                    Environment.NewLine & _
                                                    .SelectedItems(0).Text & " - " & _
                                                    .SelectedItems(0).SubItems(1).Text

                        FApagarRegisto.DS = Me.DS
                        FApagarRegisto.ShowDialog()

                        Application.DoEvents()
                        NaoExcluir = True
                    End If
                End If

                DS.Clear()
            End If

            If Not NaoExcluir Then
                If MsgBox(Funções.LoadString("F0410") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & "?", _
                          MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, _
                          Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                    SQL = "DELETE FROM Forneced " & _
                        "WHERE UltCodEnt = " & .SelectedItems(0).Tag

                    ' Only the supplier row and its contacts, links and notes are deleted here;
                    ' the ClienteFunc and Indicadores deletes are done for clients only.
                    If Funções.BDDelete(SQL) = True Then
                        SQL = "DELETE FROM Contactos " & _
                    "WHERE UltCodEnt = " & .SelectedItems(0).Tag

                        Funções.BDDelete(SQL)

                        SQL = "DELETE FROM LinksForneced " & _
                            "WHERE UltCodEnt = " & .SelectedItems(0).Tag

                        Funções.BDDelete(SQL)

                        SQL = "DELETE FROM NotasForneced " & _
                            "WHERE UltCodEnt = " & .SelectedItems(0).Tag

                        Funções.BDDelete(SQL)

                        ' Reselects by the same index rule as ExcluirCliente, with the supplier
                        ' caption in the status.
                        Indice = .SelectedItems(0).Index
                        .Items.RemoveAt(Indice)

                        If .Items.Count <> 0 Then
                            Me.StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0229")
                            If .Items.Count <= Indice Then
                                Indice = .Items.Count - 1
                            End If

                            .Items(Indice).Selected = True
                            .Items(Indice).Focused = True
                        Else
                            Me.StatusLabel.Text = ""
                            VerificarEMails()
                        End If
                    End If
                End If
            End If

            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' When Filtro is set, adding is refused for "I" users who have entities and for logins through
    ''' a cost centre or a client. Sair with AndAlso ensures only one refusal message.
    ''' </summary>
    Public Sub IncluirCliente()
        Dim FRegFornecedor = New RegFornecedor
        Dim Sair As Boolean = False

        If Me.Filtro Then
            If Principal.Utilizador.TipoEntidade = "I" And Principal.Utilizador.NroEntidades <> 0 Then
                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Sair = True
            End If

            If Not Sair _
               AndAlso _
               (Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "") Then
                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Sair = True
            End If

            If Not Sair _
                AndAlso _
                (Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "") Then
                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Sair = True
            End If


        End If

        If Not Sair Then


            ' The list is not reloaded here. The count below is read from LVParam as it stands
            ' when the dialog returns.
            FRegFornecedor.Tag = "IncluirCliente"

            FRegFornecedor.ShowDialog()
            Application.DoEvents()

            With Me.LVParam
                If .SelectedItems.Count <> 0 Then
                    CarregarEMails()
                End If

                ' The status is refreshed even if nothing was added.
                If .Items.Count <> 0 Then
                    Me.StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0221")
                Else
                    Me.StatusLabel.Text = ""
                End If

                .Select()
                .Focus()
            End With

        End If

    End Sub

    ''' <summary>
    ''' There are no scope checks for suppliers. The mail entries and status are refreshed from the
    ''' current list after the dialog.
    ''' </summary>
    Public Sub IncluirFornecedor()
        Dim FRegFornecedor = New RegFornecedor

        FRegFornecedor.Tag = "IncluirFornecedor"
        FRegFornecedor.ShowDialog()
        Application.DoEvents()

        With Me.LVParam
            If .SelectedItems.Count <> 0 Then
                CarregarEMails()
            End If

            If .Items.Count <> 0 Then
                Me.StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0229")
            Else
                Me.StatusLabel.Text = ""
            End If

            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Restores the placeholder, rebuilds the unsearched scope, reloads, selects the first row and
    ''' disables Limpar again.
    ''' </summary>
    Public Sub LimparFiltro()
        Dim SQL As String = String.Empty

        Me.ProcurarPor.Text = Funções.LoadString("F0363")
        Me.ProcurarPor.ForeColor = Color.Gray

        Me.CondEntidade = ""
        Me.CondImprimir = ""
        Me.StatusLabel.Text = ""

        If Me.Tag = "Clientes" Then

            ' This chain differs from the one in Load. "E" and "A" both restrict through
            ' ClienteFunc whatever NroClientes is, and any other TipoEntidade, including "I",
            ' restricts to clients with an empty code. When NroEntidades is zero, CondImprimir
            ' stays empty from the reset above.
            If Me.Filtro = False Then
                SQL = "WHERE CodTipEnt = 'C' "
                Me.CondImprimir = ""

            ElseIf Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                SQL = "WHERE CodTipEnt = 'C' AND (CodForNcd IS NULL OR CodForNcd = '') "
                Me.CondImprimir = "AND (IsNull({Forneced.CodForNcd}) OR {Forneced.CodForNcd} = '') "

            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                SQL = "WHERE CodTipEnt = 'C' AND CodForNcd = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
                Me.CondImprimir = "AND {Forneced.CodForNcd} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "'"

            ElseIf Principal.Utilizador.NroEntidades = 0 Then
                SQL = "WHERE CodTipEnt = 'C' "

            ElseIf Principal.Utilizador.TipoEntidade = "E" Or _
                    Principal.Utilizador.TipoEntidade = "A" Then
                SQL = "WHERE CodTipEnt = 'C' AND CodForNcd IN (" & _
                    "SELECT CodForNcd " & _
                    "FROM ClienteFunc " & _
                    "WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                Me.CondImprimir = "AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'"

            Else
                SQL = "WHERE CodTipEnt = 'C' AND (CodForNcd IS NULL OR CodForNcd = '') "
                Me.CondImprimir = "AND (IsNull({Forneced.CodForNcd}) OR {Forneced.CodForNcd} = '') "

            End If

            ' FiltroEntidade is set after loading; it only affects the print caption.
            CarregarEntidades(SQL)
            Me.FiltroEntidade = Funções.LoadString("F0395")
        End If

        If Me.Tag = "Fornecedores" Then
            SQL = "WHERE CodTipEnt = 'F' "

            CarregarEntidades(SQL)
            Me.FiltroEntidade = Funções.LoadString("F0396")

        End If

        ' With Item cleared, SeleccionarItem falls back to the first row.
        Me.Item = ""
        SeleccionarItem()

        Me.Limpar.Enabled = False
        Me.LimparMenuItem.Enabled = False
    End Sub

    ''' <summary>
    ''' Searches the visible text columns and narrows the list by the same scope rules as
    ''' LimparFiltro. The print formula is built in parallel, and Limpar is enabled once a search
    ''' has run.
    ''' </summary>
    Public Sub ProcurarEntidade()
        Dim SQL As String = String.Empty
        Dim Filtrar As String = String.Empty
        Dim Pesquisar As String = String.Empty

        ' Does nothing for an empty box or while the gray placeholder shows.
        If Not String.IsNullOrEmpty(Me.ProcurarPor.Text) And Me.ProcurarPor.ForeColor = Color.Black Then
            ' Procurar o conteudo do TextBox em todas as colunas da BD
            Pesquisar = Me.ProcurarPor.Text.ToSearchBox
            ' Two forms of the same text are needed: Pesquisar goes into the SQL LIKE and Filtrar
            ' into the report formula.
            Filtrar = Me.ProcurarPor.Text.ToSearchBoxPrint

            ' Seven columns are searched with OR, and TelCttEnt is not among them. The fragment
            ' begins with AND so it can follow a scope WHERE clause.
            SQL = "AND (CodForncd LIKE '" & Funções.FixString(Pesquisar) & "' OR " & _
                       "NomFtsFcd LIKE '" & Funções.FixString(Pesquisar) & "' OR " & _
                       "NroCtbFcd LIKE '" & Funções.FixString(Pesquisar) & "' OR " & _
                       "NomCttEnt LIKE '" & Funções.FixString(Pesquisar) & "' OR " & _
                       "CodSector LIKE '" & Funções.FixString(Pesquisar) & "' OR " & _
                       "LclForNcd LIKE '" & Funções.FixString(Pesquisar) & "' OR " & _
                       "PasForNcd LIKE '" & Funções.FixString(Pesquisar) & "') "

            ' Replaces any earlier print formula with the search terms; the scope conditions are
            ' appended after it.
            Me.CondImprimir = "AND ({Forneced.CodForNcd} LIKE '" & Funções.FixString(Filtrar) & "' OR " & _
                                  "{Forneced.NomFtsFcd} LIKE '" & Funções.FixString(Filtrar) & "' OR " & _
                                  "{Forneced.NroCtbFcd} LIKE '" & Funções.FixString(Filtrar) & "' OR " & _
                                  "{Forneced.NomCttEnt} LIKE '" & Funções.FixString(Filtrar) & "' OR " & _
                                  "{Forneced.CodSector} LIKE '" & Funções.FixString(Filtrar) & "' OR " & _
                                  "{Forneced.LclForNcd} LIKE '" & Funções.FixString(Filtrar) & "' OR " & _
                                  "{Forneced.PasForNcd} LIKE '" & Funções.FixString(Filtrar) & "') "


            ' Each branch puts its scope condition in front of the search fragment. For example,
            ' with Filtro False the result is "WHERE CodTipEnt = 'C' AND (CodForncd LIKE ... ) ".
            If Me.Tag = "Clientes" Then
                If Me.Filtro = False Then
                    SQL = "WHERE CodTipEnt = 'C' " & SQL


                ElseIf Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    SQL = "WHERE CodTipEnt = 'C' AND (CodForNcd IS NULL OR CodForNcd = '') " & SQL
                    Me.CondImprimir = Me.CondImprimir & "AND (IsNull({Forneced.CodForNcd}) OR {Forneced.CodForNcd} = '') "

                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    SQL = "WHERE CodTipEnt = 'C' AND CodForNcd = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' " & SQL
                    Me.CondImprimir = Me.CondImprimir & "AND {Forneced.CodForNcd} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "

                ElseIf Principal.Utilizador.NroEntidades = 0 Then
                    ' Unrestricted users get no scope term in the print formula, only the search.
                    SQL = "WHERE CodTipEnt = 'C' " & SQL

                ElseIf Principal.Utilizador.TipoEntidade = "E" Or _
                        Principal.Utilizador.TipoEntidade = "A" Then
                    SQL = "WHERE CodTipEnt = 'C' AND CodForNcd IN (" & _
                        "SELECT CodForNcd " & _
                        "FROM ClienteFunc " & _
                        "WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') " & SQL
                    Me.CondImprimir = Me.CondImprimir & "AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "

                Else
                    SQL = "WHERE CodTipEnt = 'C' AND (CodForNcd IS NULL OR CodForNcd = '') " & SQL
                    Me.CondImprimir = Me.CondImprimir & "AND (IsNull({Forneced.CodForNcd}) OR {Forneced.CodForNcd} = '') "

                End If

                CarregarEntidades(SQL)
            End If

            If Me.Tag = "Fornecedores" Then
                ' Suppliers have no scope, only the type condition; the full clause is also kept
                ' in CondEntidade.
                SQL = "WHERE CodTipEnt = 'F' " & SQL
                Me.CondEntidade = SQL

                CarregarEntidades(SQL)
            End If

            ' Clearing Item makes the first match become the selection.
            Me.Item = ""
            SeleccionarItem()

            ' Limpar is enabled only after a search, so LimparFiltro always has a search to undo.
            Me.Limpar.Enabled = True
            Me.LimparMenuItem.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' Selects the row whose text starts with Item, or the first row, then scrolls it into view and
    ''' focuses the list. An empty list is left untouched.
    ''' </summary>
    Public Sub SeleccionarItem()
        Dim Selecionou As Boolean = False

        With Me.LVParam
            If .Items.Count <> 0 Then
                .SelectedItems.Clear()

                ' In Visual Basic a Nothing string compares equal to "", so an unset Item also
                ' falls through to the first row.
                If Me.Item <> String.Empty And Me.Item <> "" Then
                    Dim LItem As New ListViewItem

                    ' FindItemWithText returns the first row whose text begins with Item. For
                    ' example, with Item "A1", a row "A10" sorted before "A1" would be the one
                    ' selected.
                    LItem = .FindItemWithText(Me.Item)

                    If Not LItem Is Nothing Then
                        LItem.Selected = True
                        LItem.Focused = True
                        LItem.EnsureVisible()
                        Selecionou = True
                    End If
                End If

                ' If no row matched, the first row is selected so that the list always ends with a
                ' selection and CarregarEMails can read it.
                If Not Selecionou Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If

                .Select()
                .Focus()
            End If
        End With
    End Sub

    ''' <summary>
    ''' A mail entry is enabled only when its Tag holds a non-empty address, and the toolbar button
    ''' and menu item are kept in step.
    ''' </summary>
    Public Sub VerificarEMails()
        If Me.MailEmpresa.Tag <> "" Then
            Me.MailEmpresa.Enabled = True
            Me.MailEmpresaMenuItem.Enabled = True
        Else
            Me.MailEmpresa.Enabled = False
            Me.MailEmpresaMenuItem.Enabled = False
        End If

        If Me.MailContacto.Tag <> "" Then
            Me.MailContacto.Enabled = True
            Me.MailContactoMenuItem.Enabled = True
        Else
            Me.MailContacto.Enabled = False
            Me.MailContactoMenuItem.Enabled = False
        End If
    End Sub

#End Region

End Class
