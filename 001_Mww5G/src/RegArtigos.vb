' Lists the Cadap records whose CodTipReg is 'M', joined to MestreArtigos. The list is shown
' either for one object taken from the main window (form Tag "Parque") or across all objects (form
' Tag "Org"), and the user can add, open, delete, search, filter and print the records. Every
' listing goes through CarregarRegistos, which receives an extra WHERE fragment from
' CarregarObjecto (object plus period), ProcurarRegistos (text search) or CarregarConjunto (set
' dialog); FiltroObjectos supplies the access restrictions for the last two. Alongside the SQL,
' each path rebuilds the shared CondImprimir report formula and the FiltroRegArtigos caption, so
' ImprimirRegArtigos prints the same selection, and column clicks keep OrdemImprimir in step with
' the list sort. The NObjectos flag decides whether CarregarObjecto only refreshes the object box
' or also reloads the list, and Reg/TotalReg track the position in the main window's object list
' or tree for the navigation buttons.
Imports ObsaRen.Functions

Public Class RegArtigos

    ''' <summary>
    ''' Comparer installed as the ListView's sorter; its SortColumn, Order, Data and Numeric flags
    ''' are changed by the column-click handler and it is re-attached after every reload.
    ''' </summary>
    Private ReadOnly CSRegArtigos As New ObsaRen.ListViewSorter
    Private ReadOnly DscParam As New ObsaRen.DscParametros
    Private ReadOnly Encomendas As New ObsaRen.Encomendas
    Private ReadOnly Funções As New ObsaRen.Functions
    ''' <summary>
    ''' Report sort settings (table, field, direction) handed to the print forms; the column-click
    ''' handler keeps them matched to the on-screen sort column and direction.
    ''' </summary>
    Public OrdemImprimir As OrdemImp
    Private ReadOnly Parque As New ObsaRen.Parque
    Private ReadOnly Propriedades As New ObsaRen.Properties

    ''' <summary>
    ''' One set-filter dialog is kept for the form's lifetime, so the choices made in it survive
    ''' between openings; Load pre-locks it to the logged-in cost centre or client.
    ''' </summary>
    Private ReadOnly FormConjunto As New ConjuntoRegArtigos
    ''' <summary>
    ''' Shared report selection formula; it is reset on Load and by LimparFiltro and rebuilt by
    ''' every listing path, so it always describes the last list loaded.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty
    ''' <summary>
    ''' Shared caption describing the active filter, passed to the report together with
    ''' CondImprimir.
    ''' </summary>
    Public Shared FiltroRegArtigos As String = String.Empty

    Private Condicao As String = String.Empty
    Private DataReg As String = String.Empty
    ''' <summary>
    ''' Language index for DscParam descriptions; it holds 2 only until Load replaces it with
    ''' Propriedades.Idioma.
    ''' </summary>
    Private Idioma As Integer = 2
    ''' <summary>
    ''' When True, CarregarObjecto only fills the object box and leaves the list alone; when False,
    ''' it also rebuilds the conditions and reloads the list for that object and period.
    ''' </summary>
    Private NObjectos As Boolean = False
    Private Node As TreeNode
    ''' <summary>
    ''' Row limit inserted straight after SELECT DISTINCT, hence the trailing space; an empty string
    ''' means no limit.
    ''' </summary>
    Private NRegistos As String = "TOP 10 "
    ''' <summary>
    ''' Zero-based position of the current object in the main window's list or among its sibling
    ''' tree nodes; TotalReg is the count used for the "n / total" label.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Object box text saved on focus, so LostFocus can restore it when the box is emptied or
    ''' detect that it changed.
    ''' </summary>
    Private Texto As String = String.Empty
    ''' <summary>
    ''' Shared handle to this form's list, set on Load.
    ''' </summary>
    Public Shared ListView As System.Windows.Forms.ListView

    ''' <summary>
    ''' Object record filled by Funções.CarregarObjecto; its CodObjecto, Texto and Activo drive the
    ''' object box.
    ''' </summary>
    Private RegObjecto As ObsaRen.Functions.Objecto
    ''' <summary>
    ''' These four conditions are produced by FiltroObjectos: SQL for the Objectos subquery and for
    ''' Cadap, and their report-formula counterparts.
    ''' </summary>
    Private CondCadap As String = String.Empty
    Private CondObjecto As String = String.Empty
    Private CondImpCadap As String = String.Empty
    Private CondImpObjecto As String = String.Empty

    ''' <summary>
    ''' Keys "0" and "1" give image indices 0 and 1, which CarregarRegistos uses for normal and
    ''' stored rows.
    ''' </summary>
    Public Sub New()

        ' Inicializar componentes
        InitializeComponent()

        ' Carregar icons
        With ImageList
            .Images.Add("0", My.Resources.RegArtigo)
            .Images.Add("1", My.Resources.RegArtigoBloq)
        End With

    End Sub

    ''' <summary>
    ''' Setting DialogResult on a form shown modally closes it, so Escape acts as a close key.
    ''' </summary>
    Private Sub RegArtigo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Prepares the form in a fixed order: product and language, captions, the shared print state,
    ''' the locked set dialog, search options and columns with sorter. Only after all that does it
    ''' load data according to the form's Tag.
    ''' </summary>
    Private Sub RegArtigo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Propriedades
        Encomendas.Produto = Principal.Produto
        Funções.Produto = Principal.Produto
        Parque.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' Idioma
        Idioma = Propriedades.Idioma

        ' Associar a lista
        ListView = LVRegArtigos

        ' Filtro personalizado
        LimparFiltro.Enabled = False
        ' Nothing is filtered yet, so clearing the filter is disabled until a search, set or
        ' off-list object enables it.
        LimparFiltroMenuItem.Enabled = False

        ' Registos
        Reg10.Checked = True
        Reg10MenuItem.Checked = True
        ' Default period is the ten most recent records, matching the checked Reg10 button and
        ' menu item.
        NRegistos = "TOP 10 "

        With Funções
            ' Titulo do formulário
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.RegArtigo)
            Me.Text = .LoadString("F0583")

            ' Botões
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
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))

            ' Context Menu
            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ImprimirMenuItem.Text = .LoadString("F0074")
            RegistosMenuItem.Text = .LoadString("F0198")
            Reg10MenuItem.Text = .LoadString("F0786")
            RegMesMenuItem.Text = .LoadString("F0787")
            RegAnoMenuItem.Text = .LoadString("F0788")
            RegTodosMenuItem.Text = .LoadString("F0660")
            ConjuntoMenuItem.Text = .LoadString("F0190")
            LimparFiltroMenuItem.Text = .LoadString("F0002")
        End With

        ' Revisão 29/02/2012
        ' Condição de filtro para o ficheiro de impressão
        CondImprimir = ""
        ' Both fields are Shared, so values left by an earlier instance of this form would
        ' otherwise leak into this one's printout.
        FiltroRegArtigos = ""

        ' Revisão 29/02/2012
        ' Ordem de impressão
        With OrdemImprimir
            ' Initial report order matches the initial list sort on column 3 (record date,
            ' ascending).
            .Tabela = "Cadap"
            .Campo = "DatAptReg"
            .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End With

        ' Centro de custo/Cliente
        With FormConjunto
            ' When the login is bound to a specific cost centre or client, the set dialog is
            ' locked to it: that box is checked and filled, and the other is cleared. With no
            ' code, both checkboxes stay free and unchecked.
            If LoginEntidade.Tag = "CenCusto" Then
                If LoginEntidade.CodeText = "" Then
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
                Else
                    .CBCentroCusto.Enabled = False
                    .CBCentroCusto.Checked = True
                    .CentroCusto.Enabled = True
                    .CodCentroCusto.Enabled = True
                    .CodCentroCusto.Tag = LoginEntidade.CodeText
                    .CodCentroCusto.Text = LoginEntidade.ValueText
                    .CBCliente.Enabled = False
                    .CBCliente.Checked = False
                    .Cliente.Enabled = False
                    .CodCliente.Enabled = False
                    .CodCliente.Tag = ""
                    .CodCliente.Text = ""
                End If
            ElseIf LoginEntidade.Tag = "Cliente" Then
                If LoginEntidade.CodeText = "" Then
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
                Else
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
                    .CodCliente.Tag = LoginEntidade.CodeText
                    .CodCliente.Text = LoginEntidade.ValueText
                End If
            End If
        End With

        ' Gray fore colour marks the placeholder text; the search code treats only Black text as
        ' real input.
        ProcurarPor.ForeColor = Color.Gray
        ProcurarPor.Text = Funções.LoadString("F0363")

        With ProcurarEm

            ' Preencher a o combo da pesquisa personalizada
            .Items.Add(Funções.LoadString("F0069"))
            ' The seven search targets correspond to list columns 0, 1, 2, 7, 8, 9 and 10, and
            ' their positions are matched one by one in ProcurarRegistos.
            .Items.Add(Funções.LoadString("F0181"))
            .Items.Add(Funções.LoadString("F0137"))
            .Items.Add(Funções.LoadString("F0050"))
            .Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")))
            .Items.Add(Funções.LoadString("F0105"))
            .Items.Add(Funções.LoadString("F0054"))

            ' Index 2 is the description search.
            .SelectedIndex = 2

        End With

        ' Definir a vista
        With LVRegArtigos

            ' Eleven detail columns; their indices are relied on elsewhere, notably index 8 for
            ' the object code, 1, 2 and 4 for the delete prompt, and the column-click mapping.
            .View = View.Details

            ' Definir as colunas
            .Columns.Add(Funções.LoadString("F0069"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0181"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 150, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0104"), 120, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0117"), 60, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0166"), 40, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0128"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0050"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0105"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0054"), 70, HorizontalAlignment.Left)

            ' Ordenar lista
            CSRegArtigos.SortColumn = 3
            ' Column 3 holds dates, so the comparer is told to compare as dates rather than text.
            CSRegArtigos.Data = True
            CSRegArtigos.Numeric = False
            CSRegArtigos.Order = SortOrder.Ascending

            ' The sorter must be attached before AbrirObjecto runs, because CarregarRegistos
            ' detaches it while filling and re-attaches CSRegArtigos afterwards.
            .ListViewItemSorter = CSRegArtigos
            .Sort()
            .Select()
            .SetSortIcon(CSRegArtigos.SortColumn, CSRegArtigos.Order)

        End With

        ' Abrir o objecto, se este formulário for invocado do Modo

        If Me.Tag = "Parque" Then

            ' Object mode: position on the object selected in the main window and list its
            ' records.
            AbrirObjecto()

            ' Abrir a Área

        ElseIf Me.Tag = "Org" Then

            ' Organisation mode has no single current object, so navigation and the object picker
            ' are hidden and the list is moved up and lengthened into the freed space.
            MoveFirst.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            MoveNext.Visible = False
            MoveLast.Visible = False
            Sep4.Visible = False
            Objecto.Visible = False
            CodObjecto.Visible = False
            LVRegArtigos.Location = New Point(12, 40)
            LVRegArtigos.Size = New Size(LVRegArtigos.Width, 382)
            ' No object is loaded in this mode, so selecting a row should only update the object
            ' box.
            NObjectos = True

        End If

    End Sub

    Private Sub RegArtigo_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        Funções.RedimListView(LVRegArtigos)
    End Sub

    Private Sub Abrir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        ' Opening needs a selected row; otherwise an information message is shown.
        If LVRegArtigos.SelectedItems.Count <> 0 Then
            AbrirRegisto()
        Else
            MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    Private Sub CodObjecto_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodObjecto.GotFocus
        ' Remember the text so LostFocus can compare against it.
        Texto = CodObjecto.Text
    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Clearing Texto makes the LostFocus triggered by moving focus to the list see the
            ' text as changed, so the typed code is always verified.
            Texto = ""
            NObjectos = False
            LVRegArtigos.Select()
        ElseIf e.KeyCode = Keys.F4 Then
            ' F4 opens the object picker, the same as the Objecto button.
            SeleccionarObjecto()
        End If
    End Sub

    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CodObjecto.LostFocus
        ' An emptied box gets its previous text back; a changed one is re-verified and reloaded
        ' with NObjectos False.
        If CodObjecto.Text = "" Then
            CodObjecto.Text = Texto
        ElseIf CodObjecto.Text <> Texto Then
            ' A Tag that is still a prefix of the text (for example a code followed by " -
            ' description") is kept; otherwise the typed text itself becomes the code to look up.
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then CodObjecto.Tag = CodObjecto.Text
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
            NObjectos = False
            VerificarObjecto()
        End If
    End Sub

    Private Sub CodObjecto_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CodObjecto.TextChanged
        ' Once edits break the prefix match with the stored code, the code is dropped, so
        ' LostFocus takes the typed text as the new code.
        If CodObjecto.Tag IsNot Nothing Then
            If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then CodObjecto.Tag = ""
        End If
    End Sub

    Private Sub Conjunto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click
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

    Private Sub Excluir_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles Excluir.Click, ExcluirMenuItem.Click
        ' The same access code guards both adding and deleting records.
        If Funções.VerificarAcesso(Utilizador, "PAR009", True) Then
            If LVRegArtigos.SelectedItems.Count <> 0 Then
                ExcluirRegisto()
            Else
                MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub

    Private Sub Executar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Executar.Click
        ' Placeholder text is never searched.
        If ProcurarPor.ForeColor = Color.Black Then ProcurarRegistos()
    End Sub

    Private Sub Imprimir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Imprimir.Click, ImprimirMenuItem.Click
        ' Revisão 29/02/2012
        If LVRegArtigos.Items.Count <> 0 Then
            ' Prints only when there is something listed; an empty list gets a mode-specific
            ' message.
            ImprimirRegArtigos()
        ElseIf Me.Tag = "Parque" Then
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1578", "F0809")),
                   MsgBoxStyle.Information, Funções.LoadString("F0020"))
        ElseIf Me.Tag = "Org" Then
            MsgBox(Funções.LoadString("F2978"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    Private Sub Incluir_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles Incluir.Click, IncluirMenuItem.Click
        ' Access is checked first; IncluirRegisto only runs if VerificarAcesso returns True.
        If Funções.VerificarAcesso(Utilizador, "PAR009", True) Then IncluirRegisto()
    End Sub

    Private Sub LimparFiltro_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LimparFiltro.Click, LimparFiltroMenuItem.Click

        ' Resets everything a search or set left behind; in object mode it then reloads the
        ' current main-window object.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False

        ' Restore the gray placeholder only if the box holds real input.
        If ProcurarPor.ForeColor = Color.Black Then
            ProcurarPor.Text = ""
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = Funções.LoadString("F0363")
        End If

        ' Limpar as condições
        CondImprimir = ""
        ' Cleared here and rebuilt by CarregarObjecto below.
        FiltroRegArtigos = ""

        ' Limpar a lista
        LVRegArtigos.Items.Clear()
        StatusLabel.Text = ""

        ' Revisão 05/04/2011
        Funções.RedimListView(LVRegArtigos)

        ' Object mode: re-read the current object from the main window and enable navigation only
        ' if one exists, then reload its records.
        If Me.Tag = "Parque" Then

            NObjectos = False

            If ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    ' Reg still holds the last navigated index, so the box shows "code -
                    ' description" of that item; with an empty list everything is blanked and
                    ' navigation disabled.
                    CodObjecto.Tag = If(.Items.Count <> 0, .Items.Item(Reg).Text, "")
                    CodObjecto.Text = If(.Items.Count <> 0, .Items.Item(Reg).Text & " - " & .Items.Item(Reg).SubItems.Item(1).Text, "")
                    CodObjecto.ForeColor = If(.Items.Count <> 0, .Items.Item(Reg).ForeColor, SystemColors.WindowText)
                    MoveFirst.Enabled = .Items.Count <> 0
                    MoveLast.Enabled = .Items.Count <> 0
                    MoveNext.Enabled = .Items.Count <> 0
                    MovePrevious.Enabled = .Items.Count <> 0
                    Me.Registo.Enabled = .Items.Count <> 0
                End With
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    ' Only non-root tree nodes are objects; a root or missing selection blanks the
                    ' box.
                    CodObjecto.Tag = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.Tag, "")
                    CodObjecto.Text = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, .SelectedNode.Text, "")
                    CodObjecto.ForeColor = If(.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0, _
                                              .SelectedNode.ForeColor, SystemColors.WindowText)
                    MoveFirst.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
                    MoveLast.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
                    MoveNext.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
                    MovePrevious.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
                    Me.Registo.Enabled = (.SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0)
                End With
            End If

            ' Carregar os indicadores
            CarregarObjecto(CodObjecto.Tag)

        ElseIf Me.Tag = "Org" Then

            ' Organisation mode keeps NObjectos True so row selection only updates the object box.
            NObjectos = True

        End If

    End Sub

    Private Sub LVRegArtigos_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVRegArtigos.ColumnClick

        ' Each column sets how the comparer reads values (date, number or text) and which table
        ' and field the report sorts by; for example column 6 compares numerically and sorts the
        ' report on Cadap.ValAptReg.
        Select Case e.Column

            Case 0
                CSRegArtigos.Data = False
                CSRegArtigos.Numeric = False
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "CodDocCst"
            Case 1
                CSRegArtigos.Data = False
                CSRegArtigos.Numeric = False
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "CodArtigo"
            Case 2
                CSRegArtigos.Data = False
                CSRegArtigos.Numeric = False
                OrdemImprimir.Tabela = "MestreArtigos"
                OrdemImprimir.Campo = "DscArtigo"
            Case 3
                CSRegArtigos.Data = True
                CSRegArtigos.Numeric = False
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "DatAptReg"
            Case 4
                CSRegArtigos.Data = False
                CSRegArtigos.Numeric = True
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "QtdArtigo"
            Case 5
                CSRegArtigos.Data = False
                CSRegArtigos.Numeric = False
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "UndArtigo"
            Case 6
                CSRegArtigos.Data = False
                CSRegArtigos.Numeric = True
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "ValAptReg"
            Case 7
                CSRegArtigos.Data = False
                CSRegArtigos.Numeric = False
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "CodOrdClb"
            Case 8
                CSRegArtigos.Data = False
                CSRegArtigos.Numeric = False
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "CodObjeto"
            Case 9
                CSRegArtigos.Data = False
                CSRegArtigos.Numeric = False
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "Entidade"
            Case 10
                CSRegArtigos.Data = False
                CSRegArtigos.Numeric = False
                OrdemImprimir.Tabela = "Cadap"
                OrdemImprimir.Campo = "CodConta_"
        End Select

        ' Clicking the sorted column flips both list and report direction; the two flips stay in
        ' step because both start ascending.
        If e.Column = CSRegArtigos.SortColumn Then

            ' Reverse the current sort direction for this column.
            CSRegArtigos.Order = If(CSRegArtigos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)

            ' Ordem de impressão
            OrdemImprimir.Ordem = If(OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder, CrystalDecisions.Shared.SortDirection.DescendingOrder, CrystalDecisions.Shared.SortDirection.AscendingOrder)

        Else

            ' Set the column number that is to be sorted; default to ascending.
            CSRegArtigos.SortColumn = e.Column
            ' A new column always starts ascending in the list and in the report.
            CSRegArtigos.Order = SortOrder.Ascending

            ' Ordem de impressão
            OrdemImprimir.Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder

        End If

        ' Perform the sort with these new sort options.
        With LVRegArtigos
            ' Re-attaching the sorter makes the ListView use the updated settings before Sort.
            .ListViewItemSorter = CSRegArtigos
            .Sort()
            .SetSortIcon(CSRegArtigos.SortColumn, CSRegArtigos.Order)
        End With

    End Sub

    Private Sub LVRegArtigos_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LVRegArtigos.DoubleClick
        ' Same as the Abrir button, but silent when nothing is selected.
        If LVRegArtigos.SelectedItems.Count <> 0 Then AbrirRegisto()
    End Sub

    Private Sub LVRegArtigos_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles LVRegArtigos.KeyDown
        If LVRegArtigos.SelectedItems.Count <> 0 Then
            If e.KeyCode = Keys.Enter Then AbrirRegisto()
        End If
    End Sub

    Private Sub LVRegArtigos_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LVRegArtigos.SelectedIndexChanged
        ' Only when the list is not tied to one loaded object: the selected row's object code
        ' (column 8) is shown in the object box without reloading the list.
        If NObjectos Then
            If LVRegArtigos.SelectedItems.Count <> 0 Then
                CarregarObjecto(LVRegArtigos.SelectedItems(0).SubItems(8).Text)
            End If
        End If
    End Sub

    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveFirst.Click

        ' Beeps if already on the first object; otherwise moves there in whichever view mode the
        ' main window uses.
        If Reg <> 0 Then

            Reg = 0
            ' Navigating back to a single object makes the following CarregarObjecto reload the
            ' list for it, and the filter-clear command no longer applies.
            NObjectos = False

            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            If ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    ' Carregar o indicador na tabela
                    CarregarObjecto(.Items(Reg).Text)
                    ' Seleccionar o primeiro registo da lista
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    ' Carregar o indicador na tabela
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    ' In tree mode the index counts siblings under the current node's parent, so
                    ' navigation never leaves that branch.
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If

            ' Reg is zero-based, so the label shows Reg + 1; for example Reg 2 of TotalReg 5 reads
            ' "3 / 5".
            Me.Registo.Text() = (Reg + 1) & " / " & TotalReg

        Else

            Beep()

        End If

    End Sub

    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveLast.Click

        ' The last index is TotalReg - 1; already there, it only beeps.
        If Reg <> TotalReg - 1 Then

            Reg = TotalReg - 1
            NObjectos = False

            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            If ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    ' Carregar o indicador na tabela
                    CarregarObjecto(.Items(Reg).Text)
                    ' Seleccionar o primeiro registo da lista
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    ' Carregar o indicador na tabela
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If

            Me.Registo.Text() = (Reg + 1) & " / " & TotalReg

        Else

            Beep()

        End If

    End Sub

    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveNext.Click

        If Reg <> TotalReg - 1 Then

            ' Steps one object forward, guarded so Reg never passes TotalReg - 1.
            Reg += 1
            NObjectos = False

            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            If ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    ' Carregar o indicador na tabela
                    CarregarObjecto(.Items(Reg).Text)
                    ' Seleccionar o primeiro registo da lista
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    ' Carregar o indicador na tabela
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If

            Me.Registo.Text() = (Reg + 1) & " / " & TotalReg

        Else

            Beep()

        End If

    End Sub

    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MovePrevious.Click

        If Reg <> 0 Then

            ' Steps one object back, guarded so Reg never goes below zero.
            Reg -= 1
            NObjectos = False

            LimparFiltro.Enabled = False
            LimparFiltroMenuItem.Enabled = False

            If ModoVisualizacaoObjectos = "Lista" Then
                With Principal.ListView
                    ' Carregar o indicador na tabela
                    CarregarObjecto(.Items(Reg).Text)
                    ' Seleccionar o primeiro registo da lista
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()
                End With
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                With Principal.TVObj
                    ' Carregar o indicador na tabela
                    Node = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes(Reg)
                    .SelectedNode.EnsureVisible()
                    CarregarObjecto(.SelectedNode.Tag)
                End With
            End If

            Me.Registo.Text() = (Reg + 1) & " / " & TotalReg

        Else

            Beep()

        End If

    End Sub

    Private Sub Objecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
    End Sub

    Private Sub ProcurarPor_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ProcurarPor.GotFocus

        ' Entering the box removes the placeholder and switches to Black so the text counts as
        ' input.
        If ProcurarPor.ForeColor = Color.Gray Then
            ProcurarPor.Text = ""
            ProcurarPor.ForeColor = Color.Black
        End If

    End Sub

    ''' <summary>
    ''' Enter in either the text box or the target combo starts the search.
    ''' </summary>
    Private Sub ProcurarPor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ProcurarPor.KeyDown, ProcurarEm.KeyDown
        If e.KeyCode = Keys.Enter Then
            If ProcurarPor.ForeColor = Color.Black Then ProcurarRegistos()
        End If
    End Sub

    Private Sub ProcurarPor_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ProcurarPor.LostFocus

        ' Leaving an empty box restores the gray placeholder.
        If ProcurarPor.Text = "" Then
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = Funções.LoadString("F0363")
        End If

    End Sub

    Private Sub Reg10_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles Reg10.Click, Reg10MenuItem.Click
        ' Reload when the option changes, or when it is clicked again while the list shows a
        ' search or set result (NObjectos True). Clearing NObjectos makes CarregarObjecto reload
        ' the current object's last ten records.
        If Not Reg10.Checked Or NObjectos Then
            NObjectos = False
            Reg10.Checked = True
            RegMes.Checked = False
            RegAno.Checked = False
            RegTodos.Checked = False
            Reg10MenuItem.Checked = True
            RegMesMenuItem.Checked = False
            RegAnoMenuItem.Checked = False
            RegTodosMenuItem.Checked = False
            NRegistos = "TOP 10 "
            Condicao = ""
            CarregarObjecto(CodObjecto.Tag)
        End If
    End Sub

    Private Sub RegMes_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles RegMes.Click, RegMesMenuItem.Click
        If Not RegMes.Checked Or NObjectos Then
            NObjectos = False
            Reg10.Checked = False
            RegMes.Checked = True
            RegAno.Checked = False
            RegTodos.Checked = False
            Reg10MenuItem.Checked = False
            RegMesMenuItem.Checked = True
            RegAnoMenuItem.Checked = False
            RegTodosMenuItem.Checked = False
            NRegistos = ""
            ' Records from the first day of the current month, built day-month-year and converted
            ' by FData for the SQL text.
            DataReg = "1-" & Now.Month & "-" & Now.Year
            Condicao = "AND Cadap.DatAptReg >= " & Funções.FData(DataReg) & " "
            CarregarObjecto(CodObjecto.Tag)
        End If
    End Sub

    Private Sub RegAno_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles RegAno.Click, RegAnoMenuItem.Click
        If Not RegAno.Checked Or NObjectos Then
            NObjectos = False
            Reg10.Checked = False
            RegMes.Checked = False
            RegAno.Checked = True
            RegTodos.Checked = False
            Reg10MenuItem.Checked = False
            RegMesMenuItem.Checked = False
            RegAnoMenuItem.Checked = True
            RegTodosMenuItem.Checked = False
            NRegistos = ""
            ' Records from the first day of January of the current year.
            DataReg = "1-1-" & Now.Year
            Condicao = "AND Cadap.DatAptReg >= " & Funções.FData(DataReg) & " "
            CarregarObjecto(CodObjecto.Tag)
        End If
    End Sub

    Private Sub RegTodos_Click(ByVal sender As Object, ByVal e As EventArgs) _
    Handles RegTodos.Click, RegTodosMenuItem.Click
        ' No row limit and no date condition.
        If Not RegTodos.Checked Or NObjectos Then
            NObjectos = False
            Reg10.Checked = False
            RegMes.Checked = False
            RegAno.Checked = False
            RegTodos.Checked = True
            Reg10MenuItem.Checked = False
            RegMesMenuItem.Checked = False
            RegAnoMenuItem.Checked = False
            RegTodosMenuItem.Checked = True
            NRegistos = ""
            Condicao = ""
            CarregarObjecto(CodObjecto.Tag)
        End If
    End Sub

    Private Sub Registos_ButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Registos.ButtonClick
        ' Clicking the button part of the split button opens its period menu.
        Registos.ShowDropDown()
    End Sub

    ''' <summary>
    ''' Takes the position and total from the main window's list or tree, selects the object and
    ''' loads its records. If there are no objects, the box is blanked and navigation disabled.
    ''' </summary>
    Public Sub AbrirObjecto()

        If ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                ' List mode: TotalReg is the item count of the main window's list.
                TotalReg = .Items.Count
                If TotalReg <> 0 Then
                    ' Descobrir o indice do objecto
                    If .SelectedItems.Count <> 0 Then
                        ' An existing selection wins; otherwise the item at the current Reg (0 on
                        ' first use) is selected.
                        Reg = .SelectedItems(0).Index
                    Else
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                    End If
                    Me.Registo.Text() = (Reg + 1) & " / " & TotalReg
                    ' Carregar o indicador na tabela
                    CarregarObjecto(.Items(Reg).Text)
                Else
                    ' No objects: blank the box, empty this list and disable navigation; the label
                    ' shows Reg and TotalReg as they stand, for example "0 / 0".
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText
                    LVRegArtigos.Items.Clear()
                    Me.Registo.Text() = Reg & " / " & TotalReg
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Me.Registo.Enabled = False
                End If
            End With
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            With Principal.TVObj
                ' Total de registos
                If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                    TotalReg = .SelectedNode.Parent.Nodes.Count
                ElseIf .Nodes(0).Nodes.Count <> 0 Then
                    TotalReg = .Nodes(0).Nodes.Count
                End If
                If TotalReg <> 0 Then
                    If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then
                        Node = .SelectedNode
                        Reg = .SelectedNode.Index
                    Else
                        ' Without a usable selection the node at Reg under the first root is
                        ' selected.
                        .SelectedNode = .Nodes(0).Nodes(Reg)
                        .SelectedNode.EnsureVisible()
                        Node = .SelectedNode
                    End If
                    Me.Registo.Text() = (Reg + 1) & " / " & TotalReg
                    ' Carregar o indicador na tabela
                    CarregarObjecto(.SelectedNode.Tag)
                Else
                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText
                    LVRegArtigos.Items.Clear()
                    Me.Registo.Text() = Reg & " / " & TotalReg
                    MoveFirst.Enabled = False
                    MoveLast.Enabled = False
                    MoveNext.Enabled = False
                    MovePrevious.Enabled = False
                    Me.Registo.Enabled = False
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Opens the selected record in the RegArt form; afterwards the object box follows the selected
    ''' row without reloading the list, and focus returns to the list in every case.
    ''' </summary>
    Public Sub AbrirRegisto()

        ' The row Tag holds Cadap.UltAptReg, converted to Integer for the per-record permission
        ' check.
        If Funções.VerificarUtilizadorItemCusto(Utilizador, CInt(LVRegArtigos.SelectedItems(0).Tag), True) Then

            Dim RegisArt As New RegArt

            ' Formulário chamado para a Abertura do registo
            RegisArt.Tag = "AbrirArtigo"

            ' Tag "AbrirArtigo" tells RegArt to open an existing record.
            RegisArt.ShowDialog()

            ' Carregar o indicador
            NObjectos = True
            ' NObjectos True stops CarregarObjecto from reloading, so the list and its selection
            ' stay as they are.
            CarregarObjecto(LVRegArtigos.SelectedItems(0).SubItems(8).Text)
        End If

        LVRegArtigos.Select()
        LVRegArtigos.Focus()

    End Sub

    ''' <summary>
    ''' Runs the set-filter dialog and, on OK, lists every record matching its conditions plus the
    ''' access restrictions, with no object, period or row limit.
    ''' </summary>
    Public Sub CarregarConjunto()

        FormConjunto.Tag = "RegArtigos"
        ' The Tag tells the shared set dialog which list it filters.
        If FormConjunto.ShowDialog() = DialogResult.OK Then

            ' Limpar a lista
            LVRegArtigos.Items.Clear()

            ' Carregar o filtro dos objectos
            CodObjecto.Tag = ""
            ' The result is not tied to one object, so the object box starts blank.
            CodObjecto.Text = ""
            CodObjecto.ForeColor = SystemColors.WindowText

            ' Carregar o filtro de texto
            FiltroObjectos()

            ' Carregar o filtro das datas
            NRegistos = ""
            ' Clearing the limit and date makes the set conditions alone decide the rows.
            Condicao = ""

            ' Revisão 01/03/2010
            CondImprimir = CondImpObjecto & CondImpCadap & FormConjunto.CondImprimir

            ' Revisão 11/02/2011
            FiltroRegArtigos = FormConjunto.FiltroRegArtigos

            ' Carregar os registos
            NObjectos = True
            ' SQL order is access-to-objects, entity or system limits on Cadap, then the dialog's
            ' own condition; NObjectos True keeps row selection from reloading.
            CarregarRegistos(CondObjecto & CondCadap & FormConjunto.Condição)

            With LVRegArtigos
                ' The first row is selected and its object shown in the box.
                If .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                    CarregarObjecto(.Items(0).SubItems(8).Text)
                End If
            End With

            ' The set can be cleared, and navigation is disabled because the list spans many
            ' objects.
            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True

            MoveFirst.Enabled = False
            MoveNext.Enabled = False
            MoveLast.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Loads the object with the given code, limited by the login entity or the user's rights, and
    ''' shows it in the box. With NObjectos False, it then rebuilds CondImprimir, FiltroRegArtigos
    ''' and the period condition and reloads the list.
    ''' </summary>
    Public Sub CarregarObjecto(ByVal Objecto As String)
        ' This local is separate from the class field of the same name built by FiltroObjectos, so
        ' nothing here alters that field.
        Dim CondObjecto As String = String.Empty

        With RegObjecto

            ' Código do objecto
            .CodObjecto = Objecto

            ' Carregar o objecto
            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                ' A login tied to a cost centre passes "I" and its code, a client login passes
                ' "E"; otherwise the user record is passed.
                Funções.CarregarObjecto(RegObjecto, "I", LoginEntidade.CodeText)
            ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Utilizador)
            End If

            ' Preencher a caixa de texto
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            ' Inactive objects are shown in gray.
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)

            ' The report formula restarts from empty, so nothing from a previous search or set
            ' survives.
            If Not NObjectos Then

                ' Revisão 01/03/2010
                ' Preencher as condições do filtro do ficheiro de impressão
                CondImprimir = ""

                ' The SQL and report conditions are built side by side for the same rule: login
                ' cost centre with its descendants via LIKE, login client by exact code, or, for
                ' users with entity limits, subqueries on CencustoFunc and ClienteFunc.
                If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                    CondObjecto = "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Cadap.CodCenCst LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTree & "') "
                    CondImprimir = "AND {Cadap.FlgTipEnt} = 'I' AND ({Cadap.CodCenCst} = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR {Cadap.CodCenCst} LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
                ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                    CondObjecto = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
                    CondImprimir = "AND {Cadap.FlgTipEnt} = 'E' AND {Cadap.CodCliNte} = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
                ElseIf Utilizador.NroEntidades <> 0 Then
                    If Utilizador.TipoEntidade = "I" Then
                        CondObjecto = "AND Cadap.FlgTipEnt = 'I' AND Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                        CondImprimir = "AND {Cadap.FlgTipEnt} = 'I' AND {CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                    ElseIf Utilizador.TipoEntidade = "E" Then
                        CondObjecto = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                        CondImprimir = "AND {Cadap.FlgTipEnt} = 'E' AND {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                    ElseIf Utilizador.TipoEntidade = "A" Then
                        CondObjecto = "AND (Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                        CondImprimir = "AND ({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' OR {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    End If
                End If

                ' Users limited to systems only see records whose system is in SistemasFunc for
                ' them.
                If Utilizador.NroSistemas <> 0 Then
                    CondObjecto &= "AND Cadap.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                    CondImprimir &= "AND {SistemasFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                End If

                ' Object mode reloads only when a code is set, and also filters by that code; the
                ' caption shows the object followed by the period.
                If Me.Tag = "Parque" Then

                    If CodObjecto.Tag <> "" Then

                        CondObjecto &= "AND Cadap.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' "
                        CondImprimir &= "AND {Cadap.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' "
                        FiltroRegArtigos = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1579", "F0810")) & ": " & CodObjecto.Text

                        ' The period button decides limit and date; the date clause goes into the
                        ' SQL through FData and into the report formula through FImpData.
                        If Reg10.Checked Then
                            NRegistos = "TOP 10 "
                            Condicao = ""
                            FiltroRegArtigos &= Environment.NewLine & Funções.LoadString("F0786")
                        ElseIf RegMes.Checked Then
                            NRegistos = ""
                            DataReg = "1-" & Now.Month & "-" & Now.Year
                            Condicao = "AND Cadap.DatAptReg >= " & Funções.FData(DataReg) & " "
                            CondImprimir &= "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataReg) & " "
                            FiltroRegArtigos &= Environment.NewLine & Funções.LoadString("F0787")
                        ElseIf RegAno.Checked Then
                            NRegistos = ""
                            DataReg = "1-1-" & Now.Year
                            Condicao = "AND Cadap.DatAptReg >= " & Funções.FData(DataReg) & " "
                            CondImprimir &= "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataReg) & " "
                            FiltroRegArtigos &= Environment.NewLine & Funções.LoadString("F0788")
                        ElseIf RegTodos.Checked Then
                            ' All-records branch leaves NRegistos and Condicao as they already are
                            ' and only sets the caption.
                            FiltroRegArtigos &= Environment.NewLine & Funções.LoadString("F0649")
                        End If

                        ' Same period choice applied across all objects; the caption is just the
                        ' period, and the filter can be cleared.
                        CarregarRegistos(CondObjecto & Condicao)

                    End If

                ElseIf Me.Tag = "Org" Then

                    If Reg10.Checked Then
                        NRegistos = "TOP 10 "
                        Condicao = ""
                        FiltroRegArtigos = Funções.LoadString("F0786")
                    ElseIf RegMes.Checked Then
                        NRegistos = ""
                        DataReg = "1-" & Now.Month & "-" & Now.Year
                        Condicao = "AND Cadap.DatAptReg >= " & Funções.FData(DataReg) & " "
                        CondImprimir &= "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataReg) & " "
                        FiltroRegArtigos = Funções.LoadString("F0787")
                    ElseIf RegAno.Checked Then
                        NRegistos = ""
                        DataReg = "1-1-" & Now.Year
                        Condicao = "AND Cadap.DatAptReg >= " & Funções.FData(DataReg) & " "
                        CondImprimir &= "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataReg) & " "
                        FiltroRegArtigos = Funções.LoadString("F0788")
                    ElseIf RegTodos.Checked Then
                        FiltroRegArtigos = Funções.LoadString("F0649")
                    End If

                    ' The clear-filter command is enabled after every organisation-mode reload.
                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True

                    CarregarRegistos(CondObjecto & Condicao)

                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Fills the list from one query: fixed columns, the 'M' record type, the caller's condition,
    ''' and optionally the user's material limits, newest first with NRegistos applied. CondImprimir
    ''' is extended so the printout shows the same rows.
    ''' </summary>
    Public Sub CarregarRegistos(ByVal Condicao As String)

        Dim Consulta As String = String.Empty
        Dim Linha As ListViewItem
        Dim ListaLinhas As New List(Of ListViewItem)
        Dim QtdArtigo As Double = 0.0
        Dim FlgArmaze As Boolean = False
        Dim CodTipEnt As String = String.Empty

        Me.Cursor = Cursors.WaitCursor

        LVRegArtigos.Items.Clear()
        ' The sorter is detached while filling and re-attached at the end, so it sorts once
        ' instead of on every insert.
        LVRegArtigos.ListViewItemSorter = Nothing

        ' BeginUpdate stops the ListView repainting until EndUpdate below.
        LVRegArtigos.BeginUpdate()

        StatusLabel.Text = ""

        ' Lets the form repaint the cleared list and wait cursor before the query runs.
        Application.DoEvents()

        ' With NRegistos "TOP 10 ", ORDER BY DatAptReg DESC keeps the ten latest records; the
        ' ARQ03Func join only filters when the user has material limits.
        Consulta = "SELECT DISTINCT " & NRegistos & _
                   " Cadap.UltAptReg, Cadap.CodDocCst, Cadap.CodArtigo, " & _
                   DscParam.DscMestreArtigos(Idioma) & ", Cadap.DatAptReg, Cadap.QtdArtigo, Cadap.QtdArtDev, " & _
                   "Cadap.UndArtigo, Cadap.ValAptReg, Cadap.ValAptRegLoc, Cadap.FlgTipEnt, Cadap.CodOrdClb, Cadap.CodObjeto, " & _
                   "Cadap.CodCenCst, Cadap.CodCliNte, Cadap.CodConta_, Cadap.FlgArmaze " & _
                   "FROM (((Cadap " & _
                         "LEFT JOIN MestreArtigos ON Cadap.CodArtigo = MestreArtigos.CodArtigo) " & _
                         "LEFT JOIN Movimentos ON Cadap.UltMovMto = Movimentos.UltMovMto) " & _
                         "LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND " & _
                         "MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND " & _
                         "MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " & _
                   "WHERE Cadap.CodTipReg = 'M' " & Condicao & _
                   If(Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "' ", "") & _
                   "ORDER BY Cadap.DatAptReg DESC"

        ' Ler os registos da BD
        Using RSRegArtigos As DataSet = Funções.BDSelect(Consulta)

            If RSRegArtigos.Tables.Count <> 0 Then

                ' Saved so a failure part-way through can restore the report formula.
                Dim CondImprimirInicial As String = CondImprimir
                Try

                    ' A row-limited object listing can't express TOP in the report formula, so the
                    ' report is pinned to the exact records shown: "AND (" opens a list of
                    ' UltAptReg equalities added per row.
                    If NRegistos <> "" And NObjectos = False Then
                        CondImprimir &= "AND ("
                    End If

                    For Each row As DataRow In RSRegArtigos.Tables(0).Rows

                        ' Tag keeps the record key UltAptReg used for opening, deleting and the
                        ' report formula; Text is the document code.
                        Linha = New ListViewItem With {.Tag = If(Not row.IsNull("UltAptReg"), row.Item("UltAptReg"), ""),
                                                       .Text = If(Not row.IsNull("CodDocCst"), row.Item("CodDocCst"), "")}


                        Linha.SubItems.Add(If(Not row.IsNull("CodArtigo"), row.Item("CodArtigo"), ""))
                        Linha.SubItems.Add(DscParam.DscMestreArtigos(row, Idioma, False))
                        ' Dates use the configured date format followed by hours and minutes.
                        Linha.SubItems.Add(If(row.IsNull("DatAptReg"), "", CDate(row.Item("DatAptReg")).ToString(Propriedades.DateFormat & " HH:mm")))

                        ' Revisão 21/11/2012

                        ' CABAZ
                        QtdArtigo = (CDbl(If(Not row.IsNull("QtdArtigo"), row.Item("QtdArtigo"), 0)) - CDbl(If(Not row.IsNull("QtdArtDev"), row.Item("QtdArtDev"), 0)))

                        ' AWW, G5, etc...
                        If QtdArtigo < 0.0 Then QtdArtigo = 0.0

                        ' Shown quantity is QtdArtigo minus QtdArtDev floored at zero, for example
                        ' 5 - 7 gives 0. Rows whose result is zero are not listed; in a search or
                        ' set listing their keys are instead excluded from the report with "<>
                        ' key".
                        Linha.SubItems.Add(QtdArtigo.ToDecimal)
                        Linha.SubItems.Add(If(Not row.IsNull("UndArtigo"), row.Item("UndArtigo"), ""))

                        ' Revisão 29/11/2010
                        If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                            ' When a local currency is set and differs from the global one, the
                            ' local-currency value is shown.
                            Linha.SubItems.Add(CDbl(If(Not row.IsNull("ValAptRegLoc"), row.Item("ValAptRegLoc"), 0)).ToDecimal)
                        Else
                            Linha.SubItems.Add(CDbl(If(Not row.IsNull("ValAptReg"), row.Item("ValAptReg"), 0)).ToDecimal)
                        End If

                        Linha.SubItems.Add(If(Not row.IsNull("CodOrdClb"), row.Item("CodOrdClb"), ""))
                        Linha.SubItems.Add(If(Not row.IsNull("CodObjeto"), row.Item("CodObjeto"), ""))

                        ' Revisão 03/05/2010
                        CodTipEnt = ""
                        If Not row.IsNull("FlgTipEnt") Then
                            ' The entity column shows the cost centre for type "I" and the client
                            ' for "E", compared case-insensitively; any other type leaves it
                            ' empty.
                            If row.Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                CodTipEnt = If(Not row.IsNull("CodCenCst"), row.Item("CodCenCst"), "")
                            ElseIf row.Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                CodTipEnt = If(Not row.IsNull("CodCliNte"), row.Item("CodCliNte"), "")
                            End If
                        End If
                        Linha.SubItems.Add(CodTipEnt)
                        ' Fim da revisão 03/05/2010

                        Linha.SubItems.Add(If(Not row.IsNull("CodConta_"), row.Item("CodConta_"), ""))

                        ' Revisão 17/01/2009
                        FlgArmaze = If(Not row.IsNull("FlgArmaze"), row.Item("FlgArmaze"), False)
                        ' Rows with FlgArmaze set are gray and use image index 1.
                        Linha.ForeColor = If(FlgArmaze, Color.Gray, SystemColors.WindowText)
                        Linha.ImageIndex = If(FlgArmaze, 1, 0)

                        ' CABAZ
                        ' Mostrar sempre

                        ' Revisão 13/02/2012
                        If QtdArtigo <> 0.0 Then

                            ' Revisão 29/02/2012
                            If NRegistos <> "" And NObjectos = False Then
                                ' Revisão 05/03/2012
                                CondImprimir &= (If(CondImprimir.EndsWith("AND ("), "", "OR ") & "{Cadap.UltAptReg} = " & Linha.Tag & " ")
                            End If

                            ' Adicionar a linha à lista
                            ListaLinhas.Add(Linha)

                        Else

                            ' CABAZ
                            If NObjectos Then
                                ' Revisão 05/03/2012
                                CondImprimir &= ("AND {Cadap.UltAptReg} <> " & Linha.Tag & " ")
                            End If


                        End If

                    Next

                    ' Revisão 19/06/2012
                    LVRegArtigos.Items.AddRange(ListaLinhas.ToArray)

                    ' Close the key list opened before the loop. For keys 5 and 7 the formula
                    ' gains "AND ({Cadap.UltAptReg} = 5 OR {Cadap.UltAptReg} = 7)". With no listed
                    ' rows it becomes "AND () ", which the cleanup after the Using block removes.
                    If NRegistos <> "" And NObjectos = False Then
                        CondImprimir = CondImprimir.Trim & ") "
                    End If

                Catch ex As Exception
                    ' On failure the formula goes back to its state before this call and the error
                    ' text is shown; rows read before the failure are not added, since AddRange
                    ' runs only after the loop.
                    CondImprimir = CondImprimirInicial

                    With New ObsaRen.Erro

                        .Produto = Principal.Produto

                        ' Mostrar a descrição do erro original
                        .CodErro.Text = ex.Message

                        ' Activar o formulário
                        .ShowDialog()

                    End With

                End Try

            End If

            ' Revisão 26/09/2012
            RSRegArtigos.Clear()

        End Using

        ' Revisão 29/02/2012
        ' Remover ()
        If CondImprimir.Contains("AND ()") Then CondImprimir = CondImprimir.Replace("AND ()", "")

        With LVRegArtigos
            ' Re-attach and apply the sorter, then end the update before selecting the first row.
            .ListViewItemSorter = CSRegArtigos
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            ' Status shows the row count, or nothing for an empty list.
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0198"), "")
            .Focus()
            .Select()
        End With

        ' Revisão 05/04/2011
        Funções.RedimListView(LVRegArtigos)

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Deletes the selected record after permission checks, state checks and confirmation. It then
    ''' updates the dependent cost document, cost item, order and indicators, and selects a
    ''' neighbouring row.
    ''' </summary>
    Public Sub ExcluirRegisto()

        Dim Ano As Integer = 0
        Dim NGastos As String = String.Empty
        Dim RqcEnc As Integer = -1
        Dim FlgTip As String = String.Empty
        Dim Consulta As String = String.Empty
        Dim CodOrdClb As String = String.Empty
        Dim Indicador As New ObsaRen.InputIndicador
        Dim FlgArmaze As Boolean = False
        ' Starts as blocked; only the checks below can clear it.
        Dim AcessoVisB As Boolean = True
        Dim StaOrdClb As String = String.Empty

        With LVRegArtigos

            If .SelectedItems.Count <> 0 Then

                ' A user with CST006 may delete any record. Otherwise deletion needs both the
                ' per-record check and CST003; any other combination leaves the block and shows
                ' the F1114 message.
                If Funções.VerificarUtilizadorItemCusto(Utilizador, CInt(.SelectedItems(0).Tag), False) AndAlso Not Funções.VerificarAcesso(Utilizador, "CST006", False) Then
                    AcessoVisB = Not Funções.VerificarAcesso(Utilizador, "CST003", False)
                ElseIf Funções.VerificarAcesso(Utilizador, "CST006", False) Then
                    AcessoVisB = False
                End If

                ' Reads the record's links before deleting, since they are needed afterwards.
                If Not AcessoVisB Then

                    ' Ler a informação para eliminar o registo
                    Consulta = "SELECT Cadap.CodGastos, Cadap.CodTipReg, Cadap.DatAptReg, Cadap.FlgArmaze, Cadap.UltRqcEnc, " & _
                               "Cadap.CodOrdClb, Calibra.StaOrdClb, Cadap.CodObjeto, Cadap.CodSistem, Cadap.FlgTipEnt, " & _
                               "Cadap.CodCenCst, Cadap.CodCliNte " & _
                               "FROM (Cadap " & _
                               "LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                               "WHERE Cadap.UltAptReg = " & .SelectedItems(0).Tag

                    ' Ler os registos da BD
                    Using RSRegArtigos As DataSet = Funções.BDSelect(Consulta)

                        If RSRegArtigos.Tables.Count <> 0 Then
                            If RSRegArtigos.Tables(0).Rows.Count <> 0 Then
                                Try
                                    With RSRegArtigos.Tables(0).Rows(0)
                                        ' Values used after deletion: cost document code, record
                                        ' type, year and object, system and entity for the
                                        ' indicator when a calibration order is set, the stored
                                        ' flag, order reception key and order status. Any error
                                        ' while reading leaves the defaults (not stored, key -1,
                                        ' empty status).
                                        NGastos = If(Not .IsNull("CodGastos"), .Item("CodGastos"), "")
                                        FlgTip = If(Not .IsNull("CodTipReg"), .Item("CodTipReg"), "")
                                        Ano = If(Not .IsNull("DatAptReg"), CDate(.Item("DatAptReg")).Year, 0)
                                        CodOrdClb = If(Not .IsNull("CodOrdClb"), .Item("CodOrdClb"), "")
                                        If CodOrdClb <> "" Then
                                            Indicador.Ano = Ano
                                            Indicador.CodObjeto = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                                            Indicador.CodSistema = If(Not .IsNull("CodSistem"), .Item("CodSistem"), "")
                                            Indicador.FlgTipEntidade = If(Not .IsNull("FlgTipEnt"), .Item("FlgTipEnt"), "")
                                            If Indicador.FlgTipEntidade = "I" Then
                                                Indicador.CodEntidade = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                                            ElseIf Indicador.FlgTipEntidade = "E" Then
                                                Indicador.CodEntidade = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                                            Else
                                                Indicador.CodEntidade = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                                            End If
                                        End If
                                        FlgArmaze = If(Not .IsNull("FlgArmaze"), .Item("FlgArmaze"), False)
                                        ' -1 means no linked order reception.
                                        RqcEnc = If(Not .IsNull("UltRqcEnc"), .Item("UltRqcEnc"), -1)
                                        StaOrdClb = If(Not .IsNull("StaOrdClb"), .Item("StaOrdClb"), "")
                                    End With
                                Catch ex As Exception

                                End Try
                            End If
                        End If

                        ' Revisão 26/09/2012
                        RSRegArtigos.Clear()

                    End Using

                    ' Verificar se o registo esta armazenado
                    If FlgArmaze Then

                        ' A stored record, or one whose calibration order has status "HI", is
                        ' refused with a warning. Otherwise the user confirms (default No) and the
                        ' Cadap row is deleted; only if BDDelete reports success are the cost
                        ' document, the cost item keyed by type plus key (for example "M" and 123
                        ' give "M123") and any linked order updated.
                        MsgBox(Funções.LoadString("F2012"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                        ' Revisão 19/02/2015
                        ' Verificar se a ordem de calibração tem uma requisição de sabidas de armazém
                    ElseIf StaOrdClb = "HI" Then

                        MsgBox(Funções.LoadString("F2951"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    Else

                        ' Excluir ?
                        If MsgBox(Funções.LoadString("F0811") _
                            & " " & .SelectedItems(0).SubItems(1).Text & " - " & .SelectedItems(0).SubItems(2).Text & " " _
                            & Funções.LoadString("F0772") & " " & .SelectedItems(0).SubItems(4).Text & " ?", _
                            MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, _
                            Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                            ' Revisão 28/09/2011
                            ' Excluir o registo
                            If Funções.BDDelete("DELETE FROM Cadap WHERE UltAptReg = " & .SelectedItems(0).Tag) Then

                                ' Actualizar o valor do documento
                                If NGastos <> String.Empty Then ActualizarValorDocumentoCusto(NGastos)

                                ' Eliminar o item de custo
                                If FlgTip <> String.Empty Then ExcluirItemCusto(FlgTip & .SelectedItems(0).Tag)

                                ' Actualizar a encomenda
                                If RqcEnc <> -1 Then
                                    ' Actualizar a recepção e a fix da encomenda
                                    Encomendas.ActualizarRecepcaoEncomenda(RqcEnc, Utilizador.CodFuncionario)
                                    ' Actualizar a encomenda
                                    ActualizarEncomenda(RqcEnc)
                                End If

                                ' Adicionar o indicador a colecção
                                ' Revisão 31/10/2012
                                If CodOrdClb <> "" Then
                                    ' An indicator is queued for recalculation, and the background
                                    ' worker is started only if it is not already running.
                                    FAguardarIndicadores.InputIndCustos.Add(Indicador)
                                    ' Actualizar os indicadores
                                    If FAguardarIndicadores.BWIndCustos.IsBusy = False Then FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                                End If

                                ' Remover o registo
                                Dim Item As Integer = .SelectedItems(0).Index
                                ' The row at the deleted index is selected, or the new last row
                                ' when the deleted one was last; for example deleting index 2 of 3
                                ' rows selects index 1.
                                .Items.RemoveAt(Item)

                                If .Items.Count <> 0 Then
                                    If .Items.Count <= Item Then
                                        Item = .Items.Count - 1
                                    End If
                                    .Items(Item).Selected = True
                                    .Items(Item).Focused = True
                                    .Items(Item).EnsureVisible()
                                End If
                                StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0198"), "")

                            End If

                        End If

                    End If

                Else
                    ' Shown when the access checks leave the record blocked.
                    MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

                End If

            End If

            .Select()
            .Focus()

        End With

    End Sub

    ''' <summary>
    ''' Builds the object and entity restrictions shared by searches and sets. CondObjecto becomes
    ''' an IN subquery on Objectos, CondCadap holds Cadap-level limits, and
    ''' CondImpObjecto/CondImpCadap are the report-formula equivalents.
    ''' </summary>
    Public Sub FiltroObjectos()

        ' Revisão 20/11/2012

        ' Inicializar as condições
        CondCadap = ""
        ' All four start empty so nothing from a previous call leaks in.
        CondObjecto = ""
        CondImpCadap = ""
        CondImpObjecto = ""

        ' The view mode chooses which object flags are required: active plus ObjEime__, active
        ' only, or active plus ObjFrota_. Organisation mode drops the active requirement.
        If ModoVisualizacao = "DMM" Then

            If Me.Tag = "Parque" Then
                ' Boolean literals differ by engine: True for JET, 1 for SQL.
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
                ' Organisation mode opens a "((" group that the end of this method closes, to
                ' allow records without an object.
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

        If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
            ' Each Objectos clause starts with WHERE if it is the first one and AND otherwise, so
            ' the pieces join into one valid WHERE clause.
            CondObjecto &= (If(CondObjecto = "", "WHERE ", "AND ")) & _
                            "FlgTipEnt = 'I' AND (CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR CodCenCSt LIKE '" & _
                            Funções.FixString(LoginEntidade.CodeText & ".").ToChildTree & "') "
            ' The Cadap and report conditions are assigned, not appended, because only one entity
            ' branch applies; the report part for objects is only needed in organisation mode.
            CondCadap = "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Cadap.CodCenCst LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTree & "') "
            If Me.Tag = "Org" Then
                ' The first report piece in organisation mode opens the "((" group itself.
                CondImpObjecto &= If(CondImpObjecto = "", "AND ((", "AND ") & _
                                  "{Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
            End If
            CondImpCadap = "AND {Cadap.FlgTipEnt} = 'I' AND ({Cadap.CodCenCst} = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR {Cadap.CodCenCst} LIKE '" & Funções.FixString(LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
        ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
            CondObjecto &= (If(CondObjecto = "", "WHERE ", "AND ")) & _
                           "FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
            CondCadap = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
            If Me.Tag = "Org" Then
                CondImpObjecto &= If(CondImpObjecto = "", "AND ((", "AND ") & _
                                   "{Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
            End If
            CondImpCadap = "AND {Cadap.FlgTipEnt} = 'E' AND {Cadap.CodCliNte} = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
        ElseIf Utilizador.NroEntidades <> 0 Then

            If Utilizador.TipoEntidade = "I" Then

                ' Users with entity limits see objects and records belonging to cost centres (type
                ' I), clients (type E) or either (type A) linked to them.
                CondObjecto &= (If(CondObjecto = "", "WHERE ", "AND ")) & _
                               "FlgTipEnt = 'I' AND CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                CondCadap = "AND Cadap.FlgTipEnt = 'I' AND Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                ' Revisão 10/09/2012
                If Me.Tag = "Org" Then
                    CondImpObjecto &= If(CondImpObjecto = "", "AND ((", "AND ") & _
                                        "{Objectos.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                End If
                CondImpCadap = "AND {Cadap.FlgTipEnt} = 'I' AND {CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "

            ElseIf Utilizador.TipoEntidade = "E" Then

                CondObjecto &= (If(CondObjecto = "", "WHERE ", "AND ")) & _
                               "FlgTipEnt = 'E' AND CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                CondCadap = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                ' Revisão 10/09/2012
                If Me.Tag = "Org" Then
                    CondImpObjecto &= If(CondImpObjecto = "", "AND ((", "AND ") & _
                                        "{Objectos.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
                End If
                CondImpCadap = "AND {Cadap.FlgTipEnt} = 'E' AND {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "

            ElseIf Utilizador.TipoEntidade = "A" Then

                CondObjecto &= (If(CondObjecto = "", "WHERE ", "AND ")) & _
                               "(CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') " & _
                               "OR CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                CondCadap = "AND (Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') " & _
                            "OR Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
                ' Revisão 10/09/2012
                If Me.Tag = "Org" Then
                    CondImpObjecto &= If(CondImpObjecto = "", "AND ((", "AND ") & _
                                        "({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
                End If
                CondImpCadap = "AND ({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' OR {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "

            End If

        End If

        ' System limits apply to objects strictly, but Cadap records with no system (NULL or
        ' empty) still pass.
        If Utilizador.NroSistemas <> 0 Then
            CondObjecto &= (If(CondObjecto = "", "WHERE ", "AND ")) & _
                           "CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
            CondCadap &= "AND (Cadap.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') " & _
                         "OR Cadap.CodSistem IS NULL OR Cadap.CodSistem = '') "
            If Me.Tag = "Org" Then
                CondImpObjecto &= If(CondImpObjecto = "", "AND ((", "AND ") & _
                                   "{SistemasFunc.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
            End If
            CondImpCadap &= "AND ({SistemasFunc_1.CodFunCnr} = '" & Funções.FixString(Utilizador.CodFuncionario) & "' OR IsNull({Cadap.CodSistem}) " & _
                            "OR {Cadap.CodSistem} = '') "
        End If

        If Me.Tag = "Parque" Then
            ' Object mode always wraps the clause into an IN subquery, even when empty; an empty
            ' clause then means any existing object.
            CondObjecto = "AND Cadap.CodObjeto IN (SELECT CodObjeto FROM Objectos " & CondObjecto & ") "
        ElseIf Me.Tag = "Org" Then
            If CondObjecto <> "" Then
                ' Organisation mode wraps only when there is a restriction, and also lets through
                ' records with no object code.
                CondObjecto = "AND (Cadap.CodObjeto IN (SELECT CodObjeto FROM Objectos " & CondObjecto & ") " & _
                                   "OR Cadap.CodObjeto IS NULL OR Cadap.CodObjeto = '') "
                ' Closes the "((" group opened above, adding the same no-object alternatives to
                ' the report formula.
                CondImpObjecto &= ") OR IsNull({Cadap.CodObjeto}) OR {Cadap.CodObjeto} = '') "
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sends the current selection formula, caption and sort order to the print form for the form's
    ''' mode, appending the user's material limit just as the list query does.
    ''' </summary>
    Public Sub ImprimirRegArtigos()

        If Me.Tag = "Parque" Then

            ' Object-mode report; CondImprimir already contains the record-type and object
            ' conditions.
            With ImpRegArtigo

                ' Condição

                ' Revisão 19/03/2012
                ' Revisão 10/04/2012
                .Condição = CondImprimir & If(Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & _
                                               Funções.FixString(Utilizador.CodFuncionario) & "' ", "")

                .Filtro = FiltroRegArtigos

                ' Ordem
                .OrdImprimir = OrdemImprimir

                ' Imprimir
                .ShowDialog()

            End With

        ElseIf Me.Tag = "Org" Then

            ' The organisation report needs the 'M' record type added explicitly.
            With ImpRegMOrg

                ' Condição do ficheiro de impressão
                .Condição = "AND {Cadap.CodTipReg} = 'M' " & CondImprimir & If(Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & _
                                               Funções.FixString(Utilizador.CodFuncionario) & "' ", "")
                .Filtro = FiltroRegArtigos

                ' Revisão 29/02/2012
                ' Enviar a ordem
                .OrdImprimir = OrdemImprimir

                .ShowDialog()

            End With

        End If

    End Sub

    Public Sub IncluirRegisto()

        ' Definir o formulário a abrir
        Dim RegisArt As New RegArt With {.Tag = "IncluirArtigo"}

        ' Parâmetros do formulário
        If Modulo = "Parque" Then
            ' Objecto a definir por defeito no formulário do stock
            RegisArt.CodObjecto.Tag = CodObjecto.Tag
        End If

        ' Incluir o registo
        RegisArt.ShowDialog()

        ' Carregar o indicador
        NObjectos = True
        ' The new record is not added to the list here; NObjectos True keeps CarregarObjecto from
        ' reloading, so only the box and count are refreshed.
        With LVRegArtigos
            If .SelectedItems.Count <> 0 Then
                CarregarObjecto(.SelectedItems(0).SubItems(8).Text)
            End If
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0198"), "")
            .Select()
            .Focus()
        End With

    End Sub

    Public Sub ProcurarRegistos()

        ' Runs only with real input; the search replaces any object, period or row limit.
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And ProcurarPor.ForeColor = Color.Black Then

            LimparFiltro.Enabled = True
            LimparFiltroMenuItem.Enabled = True

            MoveFirst.Enabled = False
            MoveNext.Enabled = False
            MoveLast.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False

            ' Without a row limit, CarregarRegistos does not build the UltAptReg key list for the
            ' report.
            NRegistos = ""
            Condicao = ""

            Dim DscMestreArtigos As String = DscParam.DscMestreArtigos(Idioma)
            Dim CondTexto As String = String.Empty

            ' Revisão 26/02/2014
            Dim TextoImp As String = Funções.FixString(Funções.ValidarTextoImpressão(ProcurarPor.Text))
            ' Print and SQL texts are validated separately and each passed through FixString
            ' before being placed between quotes in a LIKE.
            Dim TextoBD As String = Funções.FixString(Funções.ValidarTextoPesquisa(ProcurarPor.Text))

            ' Carregar a condição do filtro objecto
            FiltroObjectos()

            ' Iniciar as condições de filtro do ficheiro de impressão :  Revisão 01/03/2012
            CondImprimir = CondImpObjecto & CondImpCadap

            With ProcurarEm

                ' Matched by the item's position in ProcurarEm as filled on Load.
                Select Case .SelectedItem

                    Case .Items.Item(0)

                        CondTexto = "AND (Cadap.CodDocCst LIKE '" & TextoBD & "' OR Cadap.CodTipMov LIKE '" & TextoBD & "' OR Cadap.CodRefere LIKE '" & TextoBD & "') "
                        CondImprimir &= "AND ({Cadap.CodDocCst} LIKE '" & TextoImp & "' OR {Cadap.CodTipMov} LIKE '" & TextoImp & "' OR {Cadap.CodRefere} LIKE '" & TextoImp & "') "
                        FiltroRegArtigos = Funções.LoadString("F0797") & " (" & ProcurarPor.Text & ")"

                    Case .Items.Item(1)

                        CondTexto = "AND Cadap.CodArtigo LIKE '" & TextoBD & "' "
                        CondImprimir &= "AND {Cadap.CodArtigo} LIKE '" & TextoImp & "' "
                        FiltroRegArtigos = Funções.LoadString("F0171") & " (" & ProcurarPor.Text & ")"

                    Case .Items.Item(2)

                        ' When the description expression is more than the base column, removing
                        ' "MestreArtigos.DscArtigo, " leaves the language column (for example
                        ' "MestreArtigos.DscArtigo, X" becomes "X"); if it is exactly the base
                        ' column, it becomes empty.
                        DscMestreArtigos = If(DscMestreArtigos <> "MestreArtigos.DscArtigo",
                                              DscMestreArtigos.Replace("MestreArtigos.DscArtigo, ", ""),
                                              "")

                        ' With a language column, a row matches on it, or on the base description
                        ' when the language text is NULL or empty.
                        CondTexto &= If(DscMestreArtigos <> "",
                                        "AND (((" & DscMestreArtigos & " IS NULL OR " & DscMestreArtigos & " = '') AND MestreArtigos.DscArtigo LIKE '" & TextoBD & "') OR " & DscMestreArtigos & " LIKE '" & TextoBD & "') ",
                                        "AND MestreArtigos.DscArtigo LIKE '" & TextoBD & "' ")

                        ' The report formula repeats the same fallback with IsNull checks.
                        CondImprimir &= If(DscMestreArtigos <> "",
                                           "AND (((IsNull({" & DscMestreArtigos & "}) OR {" & DscMestreArtigos & "} = '') AND {MestreArtigos.DscArtigo} LIKE '" & TextoImp & "') " & _
                                           "OR (Not IsNUll({" & DscMestreArtigos & "}) AND {" & DscMestreArtigos & "} LIKE '" & TextoImp & "')) ",
                                           "AND {MestreArtigos.DscArtigo} LIKE '" & TextoImp & "' ")

                        FiltroRegArtigos = Funções.LoadString("F0174") & " (" & ProcurarPor.Text & ")"

                    Case .Items.Item(3)

                        CondTexto = "AND Cadap.CodOrdClb LIKE '" & TextoBD & "' "
                        CondImprimir &= "AND {Cadap.CodOrdClb} LIKE '" & TextoImp & "' "
                        FiltroRegArtigos = Funções.LoadString("F0812") & " (" & ProcurarPor.Text & ")"

                    Case .Items.Item(4)

                        CondTexto = "AND Cadap.CodObjeto LIKE '" & TextoBD & "' "
                        CondImprimir &= "AND {Cadap.CodObjeto} LIKE '" & TextoImp & "' "
                        FiltroRegArtigos = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1530", "F0625")) & " (" & ProcurarPor.Text & ")"

                    Case .Items.Item(5)

                        CondTexto = "AND (Cadap.CodCenCst LIKE '" & TextoBD & "' OR Cadap.CodCliNte LIKE '" & TextoBD & "') "
                        CondImprimir &= "AND ({Cadap.CodCenCst} LIKE '" & TextoImp & "' OR {Cadap.CodCliNte} LIKE '" & TextoImp & "') "
                        FiltroRegArtigos = Funções.LoadString("F0798") & " (" & ProcurarPor.Text & ")"

                    Case .Items.Item(6)

                        CondTexto = "AND Cadap.CodConta_ LIKE '" & TextoBD & "' "
                        CondImprimir &= "AND {Cadap.CodConta_} LIKE '" & TextoImp & "' "
                        FiltroRegArtigos = Funções.LoadString("F0799") & " (" & ProcurarPor.Text & ")"

                End Select

            End With

            ' Carregar os registos
            NObjectos = True
            ' SQL is the text condition plus the object and Cadap restrictions from
            ' FiltroObjectos.
            CarregarRegistos(CondTexto & CondObjecto & CondCadap)

            ' In object mode, the box shows the first result's object; NObjectos True stops that
            ' from reloading the list.
            If Me.Tag = "Parque" AndAlso LVRegArtigos.Items.Count <> 0 Then
                CarregarObjecto(LVRegArtigos.Items(0).SubItems(8).Text)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Picks a single object in SelObjectos and moves to it.
    ''' </summary>
    Public Sub SeleccionarObjecto()

        With SelObjectos

            .MultiObjectos = False

            If .ShowDialog() = DialogResult.OK Then
                ' This first load puts the chosen code into the box's Tag, which VerificarObjecto
                ' then looks up; that second load runs with NObjectos False and so reloads the
                ' list.
                CarregarObjecto(.LVParam.SelectedItems(0).Text)
                NObjectos = False
                VerificarObjecto()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Finds the object in CodObjecto.Tag in the main window's list or tree. If found, it updates
    ''' Reg, the label and the selection and enables navigation; if not, it disables navigation and
    ''' enables clearing the filter. In both cases it reloads the object.
    ''' </summary>
    Public Sub VerificarObjecto()

        If ModoVisualizacaoObjectos = "Lista" Then

            With Principal.ListView

                ' In list mode TotalReg is not changed here; it keeps the count set by
                ' AbrirObjecto.
                If .Items.Count <> 0 Then

                    ' Only an item whose text equals the code is taken.
                    Dim Linha As ListViewItem = .FindItemWithText(CodObjecto.Tag, False, 0, False)

                    ' Object not in the main list: it can still be shown, but navigation would
                    ' have no position.
                    If Linha Is Nothing Then

                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False

                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True

                    Else

                        ' Found: the position comes from the matched item's index.
                        Reg = Linha.Index
                        Me.Registo.Text() = (Reg + 1) & " / " & TotalReg
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True

                        MoveFirst.Enabled = True
                        MoveLast.Enabled = True
                        MoveNext.Enabled = True
                        MovePrevious.Enabled = True
                        Registo.Enabled = True

                        ' The list is again tied to a navigable object, so there is no filter to
                        ' clear.
                        LimparFiltro.Enabled = False
                        LimparFiltroMenuItem.Enabled = False

                    End If

                Else

                    ' Empty main list: no position exists.
                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True

                End If

            End With

            ' Carregar o indicador
            CarregarObjecto(CodObjecto.Tag)

        ElseIf ModoVisualizacaoObjectos = "Arvore" Then

            With Principal.TVObj

                ' Procurar o objecto
                If .Nodes(0).Nodes.Count <> 0 Then

                    ' Localizar o objecto no nó pai
                    Dim TVNode As TreeNode = Parque.LocalizarPaiObjeto(.Nodes(0), CodObjecto.Tag)

                    ' Parque.LocalizarPaiObjeto returns the node, or Nothing when the code is not
                    ' found under the first root.
                    If TVNode Is Nothing Then

                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False

                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True

                    Else

                        ' In tree mode the total is recomputed from the found node's siblings.
                        Reg = TVNode.Index
                        TotalReg = TVNode.Parent.Nodes.Count

                        Me.Registo.Text() = (Reg + 1) & " / " & TotalReg

                        .SelectedNode = TVNode
                        .SelectedNode.EnsureVisible()

                        MoveFirst.Enabled = True
                        MoveLast.Enabled = True
                        MoveNext.Enabled = True
                        MovePrevious.Enabled = True
                        Registo.Enabled = True

                        ' The object is in the tree, so navigation applies and the filter-clear
                        ' command is off.
                        LimparFiltro.Enabled = False
                        LimparFiltroMenuItem.Enabled = False

                    End If

                Else

                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True

                End If

            End With

            ' Carregar o indicador
            CarregarObjecto(CodObjecto.Tag)

        End If

    End Sub

End Class
