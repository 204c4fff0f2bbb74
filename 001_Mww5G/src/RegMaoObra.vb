' Lists labour records (Cadap rows with CodTipReg 'H') in a ListView, either for one object taken
' from the main window's list or tree (form Tag "Parque") or for the whole organisation (Tag
' "Org"), and opens, adds, deletes, searches and prints them. Every reload ends in
' CarregarRegistos, which runs one SELECT whose condition string comes from CarregarObjecto,
' ProcurarRegistos or CarregarConjunto. Each of those also builds a matching Crystal Reports
' selection formula in CondImprimir and a caption in FiltroRegHH, which ImprimirRegHH hands to the
' report window. The NObjectos flag picks the mode: when False, CarregarObjecto rebuilds the
' conditions and reloads the list for the object in CodObjecto; when True, the rows came from a
' search, a set filter or a record dialog, and CarregarObjecto only refreshes the object header.
' Reg and TotalReg hold the position among the main window's objects for the four navigation
' buttons.
Imports CrystalDecisions.Shared
Imports ObsaRen

Public Class RegMaoObra

#Region " Variáveis Globais "

    'Variavel Responsável pela Ordenação da Listview
    Dim CSMaoObra As New ListViewSorter


    ''' <summary>
    ''' Helper instances; Load copies Principal.Produto into each of them before the form uses them.
    ''' </summary>
    Dim Funções As New Functions
    Dim Parque As New Parque
    Dim Propriedades As New Properties
    Dim Trabalhos As New Trabalhos


    'Variavel para Guardar a Condição
    Dim Condicao As String = String.Empty

    ''' <summary>
    ''' Start date of the current period as a day-month-year string, set only by the month and year
    ''' handlers. CarregarObjecto reads it again to put the same start date into the print formula,
    ''' so it must be assigned before CarregarObjecto runs.
    ''' </summary>
    Dim DataReg As String = String.Empty
    ''' <summary>
    ''' Assigned LVRegMaoObra in Load; because it is Shared, the list of the most recently loaded
    ''' instance can be reached through the class without a reference to the form.
    ''' </summary>
    Public Shared ListView As ListView

    ''' <summary>
    ''' Kept for the life of the form, so the set-filter dialog keeps its choices between openings;
    ''' Load locks its cost-centre and client options to the logged-in entity.
    ''' </summary>
    Dim FConjuntoRegMaoObra As New ConjuntoRegMaoObra
    ''' <summary>
    ''' Crystal Reports selection formula, in braced {Table.Field} syntax, that mirrors the SQL
    ''' condition of the rows on screen. It is Shared, so Load and LimparFiltro empty it to drop
    ''' what an earlier instance left.
    ''' </summary>
    Public Shared CondImprimir As String = String.Empty
    ''' <summary>
    ''' Caption describing the active filter or period, handed to the report as its filter text.
    ''' </summary>
    Public Shared FiltroRegHH As String = String.Empty

    ''' <summary>
    ''' Mode flag. False means the list follows the object in CodObjecto, so CarregarObjecto
    ''' rebuilds the conditions and reloads it, and the TOP prefix applies. True means the list came
    ''' from a search, a set filter or a dialog, so CarregarObjecto only updates the header and
    ''' selecting a row loads that row's object.
    ''' </summary>
    Dim NObjectos As Boolean = False

    ''' <summary>
    ''' Tree node of the current object, set in tree mode by AbrirObjecto and the navigation
    ''' buttons.
    ''' </summary>
    Dim Node As TreeNode

    ''' <summary>
    ''' Prefix placed straight after SELECT. "TOP 10 " limits the query to ten rows and also turns
    ''' on ORDER BY DatAptReg DESC, so the ten newest are taken; the month, year and all periods set
    ''' it to an empty string.
    ''' </summary>
    Dim NRegistos As String = "TOP 10 "
    ''' <summary>
    ''' Zero-based index of the current object among the main window's list items or the current
    ''' node's siblings. TotalReg is their count; navigation keeps Reg between 0 and TotalReg - 1
    ''' and shows Reg + 1 / TotalReg, e.g. "3 / 7" for index 2 of seven.
    ''' </summary>
    Dim Reg As Integer = 0
    Dim TotalReg As Integer = 0

    ''' <summary>
    ''' Object box text captured on focus; LostFocus compares against it to detect an edit and
    ''' restores it when the box is left empty.
    ''' </summary>
    Dim Texto As String = String.Empty

    ''' <summary>
    ''' Object record filled by Funções.CarregarObjecto; CarregarObjecto sets its CodObjecto first
    ''' as the lookup key.
    ''' </summary>
    Dim RegObjecto As Functions.Objecto

    ''' <summary>
    ''' Access conditions rebuilt by FiltroObjectos. CondObjecto and CondCadap are SQL (the first
    ''' ends up as a subquery over Objectos, the second filters Cadap directly). CondImpObjecto and
    ''' CondImpCadap are the report-formula counterparts. CarregarConjunto and ProcurarRegistos join
    ''' them with their own criteria.
    ''' </summary>
    Dim CondCadap As String = String.Empty
    Dim CondObjecto As String = String.Empty
    Dim CondImpCadap As String = String.Empty
    Dim CondImpObjecto As String = String.Empty

    ''' <summary>
    ''' Report sort field and direction, kept in step with the list sort by Load and the
    ''' column-click handler.
    ''' </summary>
    Public OrdemImprimir As Functions.OrdemImp

#End Region

#Region "Tratamento de Controlos"

    ''' <summary>
    ''' Escape closes the form by setting DialogResult to OK; keys pressed in child controls reach
    ''' this handler only when the form's KeyPreview is on.
    ''' </summary>
    Private Sub RegMaoObra_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Escape Then Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' Sets up the form in a fixed order: product on the helpers, localized captions, default print
    ''' order, the set-filter dialog's entity options, search fields, columns, sorter, and finally
    ''' the mode chosen by Tag. The mode step comes last because AbrirObjecto loads rows, which
    ''' needs the columns and the sorter already in place.
    ''' </summary>
    Private Sub RegMaoObra_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '#########################################################################################################
        Funções.Produto = Principal.Produto
        Parque.Produto = Principal.Produto

        Propriedades.Produto = Principal.Produto

        Trabalhos.Produto = Principal.Produto
        '#########################################################################################################


        ListView = LVRegMaoObra

        ' No filter is active yet, so the clear-filter commands start disabled. The ten-row period
        ' is checked to match the initial NRegistos.
        LimparFiltro.Enabled = False
        LimparFiltroContextMenu.Enabled = False

        Reg10.Checked = True
        Reg10ContextMenu.Checked = True


        NRegistos = "TOP 10 "

        With Funções

            ' The window icon is built from a bitmap resource; the captions that follow come from
            ' localized string keys.
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.RegMaoObra)
            Me.Text = .LoadString("F0110") ' - LoadString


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

            ' Products AWW and AWWE use a different string key for the object caption; the same
            ' choice recurs in the search fields, the column headers and the print messages.
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))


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

        ' These fields are Shared, so they are emptied here to drop any formula or caption left by
        ' an earlier instance.
        CondImprimir = ""
        FiltroRegHH = ""

        ' The default report order matches the default list sort: registration date, ascending.
        With OrdemImprimir

            .Tabela = "Cadap"
            .Campo = "DatAptReg"
            .Ordem = SortDirection.AscendingOrder

        End With

        With FConjuntoRegMaoObra

            ' A login bound to a specific cost centre fixes the dialog on that centre (checked and
            ' disabled) and shuts off the client option. A cost-centre login without a code leaves
            ' both options free and unchecked. The "Cliente" block below mirrors this for clients.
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

        ' Gray text marks the hint shown in the search box. Search only runs while the text is
        ' black, meaning it is the user's own input.
        ProcurarPor.ForeColor = Color.Gray
        ProcurarPor.Text = Funções.LoadString("F0363") ' - LoadString


        ' Search fields. ProcurarRegistos compares the selection with Items(0) to Items(5), so
        ' this order must match its Select Case. Index 1 is the default.
        With ProcurarEm

            .Items.Add(Funções.LoadString("F0069")) ' - LoadString
            .Items.Add(Funções.LoadString("F0122")) ' - LoadString
            .Items.Add(Funções.LoadString("F0050")) ' - LoadString
            .Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))) ' - LoadString
            .Items.Add(Funções.LoadString("F0105")) ' - LoadString
            .Items.Add(Funções.LoadString("F0054")) ' - LoadString

            .SelectedIndex = 1

        End With

        With LVRegMaoObra

            .View = View.Details


            ' Ten columns in a fixed order that other code reads by index: SubItems(1) worker and
            ' SubItems(2) date in the delete prompt, SubItems(7) object code for header refreshes,
            ' and cases 0 to 9 in the column-click handler.
            .Columns.Add(Funções.LoadString("F0069"), 90, HorizontalAlignment.Left) ' - LoadString
            .Columns.Add(Funções.LoadString("F0122"), 90, HorizontalAlignment.Left) ' - LoadString
            .Columns.Add(Funções.LoadString("F0104"), 85, HorizontalAlignment.Left) ' - LoadString
            .Columns.Add(Funções.LoadString("F0125"), 70, HorizontalAlignment.Right) ' - Horas
            .Columns.Add(Funções.LoadString("F0126"), 55, HorizontalAlignment.Right) ' - LoadString
            .Columns.Add(Funções.LoadString("F0128"), 90, HorizontalAlignment.Right) ' - LoadString
            .Columns.Add(Funções.LoadString("F0050"), 90, HorizontalAlignment.Left) ' - LoadString
            .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 90, HorizontalAlignment.Left) ' - LoadString
            .Columns.Add(Funções.LoadString("F0105"), 90, HorizontalAlignment.Left) ' - LoadString
            .Columns.Add(Funções.LoadString("F0054"), 90, HorizontalAlignment.Left) ' - LoadString

        End With

        ' Initial sort is column 2, compared as dates, ascending, matching OrdemImprimir.
        CSMaoObra.SortColumn = 2
        CSMaoObra.Data = True
        CSMaoObra.Order = SortOrder.Ascending

        With LVRegMaoObra

            .ListViewItemSorter = CSMaoObra
            .Sort()
            .Select()

            .SetSortIcon(CSMaoObra.SortColumn, CSMaoObra.Order)

        End With

        ' The caller sets Tag before showing the form. "Parque" starts on the main window's
        ' current object. "Org" hides navigation and the object picker, moves the list up into
        ' their space, and sets NObjectos so that the first period command passes its guard and
        ' loads the organisation-wide rows.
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

            ' The list is moved up and made 382 pixels tall to fill the space of the hidden
            ' toolbar items.
            LVRegMaoObra.Location = New Point(12, 40)
            LVRegMaoObra.Size = New Size(LVRegMaoObra.Width, 382)

            NObjectos = True

        End If

    End Sub

    ''' <summary>
    ''' Recomputes the list column layout whenever the form size changes.
    ''' </summary>
    Private Sub RegMaoObra_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Funções.RedimListView(LVRegMaoObra)

    End Sub

    ''' <summary>
    ''' AbrirRegisto reads SelectedItems(0), so it runs only with a selection; otherwise the user
    ''' gets a message.
    ''' </summary>
    Private Sub Abrir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Abrir.Click, AbrirContextMenu.Click

        With LVRegMaoObra

            If .SelectedItems.Count <> 0 Then

                AbrirRegisto()

            Else

                MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020")) ' - LoadString

            End If

        End With

    End Sub

    ''' <summary>
    ''' Shows the context menu at the mouse pointer. The static flag is True only during the nested
    ''' Opening that Show raises.
    ''' </summary>
    Private Sub CMListagem_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening

        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        CMListagem.Show(MousePosition.X, MousePosition.Y)
        NoRato = False

    End Sub

    ''' <summary>
    ''' Remembers the text on entry so LostFocus can tell whether the user changed it.
    ''' </summary>
    Private Sub CodObjecto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.GotFocus

        Texto = CodObjecto.Text

    End Sub

    ''' <summary>
    ''' Enter empties Texto and clears NObjectos, then moves focus to the list. The LostFocus that
    ''' follows sees a non-empty text different from "" and runs VerificarObjecto, which reloads the
    ''' list for the typed code. F4 opens the object picker instead.
    ''' </summary>
    Private Sub CodObjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown

        If e.KeyCode = Keys.Return Then

            Texto = ""
            NObjectos = False

            Me.LVRegMaoObra.Select()

        ElseIf e.KeyCode = Keys.F4 Then

            SeleccionarObjecto()

        End If

    End Sub

    ''' <summary>
    ''' On leaving the box: empty text restores the old value; an unchanged text does nothing. A
    ''' changed text becomes the lookup code, reached through the else branch once TextChanged has
    ''' cleared a Tag the text no longer starts with. For example, with Tag "A1" and text "A1 -
    ''' PUMP", typing "B7" makes "B7" the code. Then the object is verified and the list reloaded.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus

        With CodObjecto

            If .Text = "" Then

                CodObjecto.Text = Texto

            Else

                If .Text <> Texto Then

                    If CodObjecto.Tag <> "" Then

                        If Not .Text.StartsWith(CodObjecto.Tag) Then

                            CodObjecto.Tag = .Text

                        End If

                    Else

                        CodObjecto.Tag = .Text

                    End If

                    NObjectos = False

                    VerificarObjecto()

                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Tag holds the object code while the text shows "code - description". When the text stops
    ''' starting with that code, the code is cleared so LostFocus takes the typed text as the new
    ''' code.
    ''' </summary>
    Private Sub CodObjecto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodObjecto.TextChanged

        With CodObjecto

            If .Tag IsNot Nothing AndAlso Not .Text.StartsWith(.Tag) Then

                .Tag = ""

            End If

        End With

    End Sub

    ''' <summary>
    ''' Opens the set-filter dialog and, on OK, loads rows for that set.
    ''' </summary>
    Private Sub Conjunto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Conjunto.Click, ConjuntoContextMenu.Click

        CarregarConjunto()

    End Sub

    ''' <summary>
    ''' Needs permission PAR008, the same as adding, before ExcluirRegisto applies its finer
    ''' per-record checks.
    ''' </summary>
    Private Sub Excluir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Excluir.Click, ExcluirContextMenu.Click
        '##############################################

        If Funções.VerificarAcesso(Principal.Utilizador, "PAR008", True) = True Then

            'Inibe o Utilizador de eliminar Reg de docs de custo
            With LVRegMaoObra

                If .SelectedItems.Count <> 0 Then

                    ExcluirRegisto()

                Else

                    MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020")) ' - LoadString

                End If

            End With

            '##############################################
        End If
        '##############################################

    End Sub

    ''' <summary>
    ''' Runs the search only when the box holds user text rather than the gray hint.
    ''' </summary>
    Private Sub Executar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Executar.Click

        If ProcurarPor.ForeColor = Color.Black Then

            ProcurarRegistos()

        End If

    End Sub

    '################################################################################
    'Imprimir_Click(Ok)
    '################################################################################

    Private Sub Imprimir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Imprimir.Click, ImprimirContextMenu.Click

        'Valida se já existem registos de custos/rendimentos com o Objecto Seleccionado
        '################################################################################
        With LVRegMaoObra

            'Especifíca o Objeto a Imprimir e os Parametros de Impressão
            '################################################################################
            If .Items.Count <> 0 Then

                ' Prints only when rows are shown; with an empty list the message depends on the
                ' form mode.
                ImprimirRegHH()

            Else

                If Me.Tag = "Parque" Then

                    MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2983", "F2982")), MsgBoxStyle.Information, Funções.LoadString("F0020")) ' - LoadString

                ElseIf Me.Tag = "Org" Then

                    MsgBox(Funções.LoadString("F2984"), MsgBoxStyle.Information, Funções.LoadString("F0020")) ' - LoadString

                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Adding also requires permission PAR008.
    ''' </summary>
    Private Sub Incluir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Incluir.Click, IncluirContextMenu.Click
        '##############################################

        If Funções.VerificarAcesso(Principal.Utilizador, "PAR008", True) = True Then

            IncluirRegisto()

            '##############################################
        End If
        '##############################################


    End Sub

    ''' <summary>
    ''' Clears the search and the print state. In "Parque" mode it goes back to the main window's
    ''' current object (item Reg in list mode, the selected node in tree mode), turns navigation on
    ''' or off depending on whether there is one, and reloads with NObjectos False. In "Org" mode it
    ''' leaves the list empty and sets NObjectos, so the next period command passes its guard and
    ''' reloads.
    ''' </summary>
    Private Sub LimparFiltro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click, LimparFiltroContextMenu.Click

        LimparFiltro.Enabled = False
        LimparFiltroContextMenu.Enabled = False

        If ProcurarPor.ForeColor = Color.Black Then

            ProcurarPor.Text = ""
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = Funções.LoadString("F0363") ' - LoadString

        End If

        CondImprimir = ""
        FiltroRegHH = ""

        LVRegMaoObra.Items.Clear()

        StatusLabel.Text = ""

        Funções.RedimListView(LVRegMaoObra)

        If Me.Tag = "Parque" Then

            NObjectos = False

            If Principal.ModoVisualizacaoObjectos = "Lista" Then

                With Principal.ListView

                    If .Items.Count <> 0 Then

                        CodObjecto.Tag = .Items(Reg).Text
                        CodObjecto.Text = .Items(Reg).Text & " - " & .Items(Reg).SubItems(1).Text

                        CodObjecto.ForeColor = .Items(Reg).ForeColor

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

            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

                With Principal.TVObj

                    If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then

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

    '*** Atenção ***
    'Não Mudar o Campo de Ordenação para o Imprimir, para indexar o Valor à Moeda Local
    Private Sub LVRegMaoObra_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVRegMaoObra.ColumnClick

        ' Each column sets the comparison mode for the sorter (Data for the date column 2, Numeric
        ' for columns 3 to 5) and the database field the report sorts on.
        With OrdemImprimir

            .Tabela = "Cadap"

            Select Case e.Column

                Case 0
                    CSMaoObra.Data = False
                    CSMaoObra.Numeric = False
                    .Campo = "CodDocCst"

                Case 1
                    CSMaoObra.Data = False
                    CSMaoObra.Numeric = False
                    .Campo = "CodFunCnr"

                Case 2
                    CSMaoObra.Data = True
                    CSMaoObra.Numeric = False
                    .Campo = "DatAptReg"

                Case 3
                    CSMaoObra.Data = False
                    CSMaoObra.Numeric = True
                    .Campo = "TotMaobra"

                Case 4
                    CSMaoObra.Data = False
                    CSMaoObra.Numeric = True
                    .Campo = "CodFactor"

                Case 5
                    CSMaoObra.Data = False
                    CSMaoObra.Numeric = True
                    .Campo = "ValAptReg"

                Case 6
                    CSMaoObra.Data = False
                    CSMaoObra.Numeric = False
                    .Campo = "CodOrdClb"

                Case 7
                    CSMaoObra.Data = False
                    CSMaoObra.Numeric = False
                    .Campo = "CodObjeto"

                Case 8
                    CSMaoObra.Data = False
                    CSMaoObra.Numeric = False
                    .Campo = "Entidade"

                Case 9
                    CSMaoObra.Data = False
                    CSMaoObra.Numeric = False
                    .Campo = "CodConta_"

            End Select

            ' Clicking the current sort column reverses the direction; clicking another column
            ' starts ascending. For example, clicking column 3 twice gives ascending, then
            ' descending. OrdemImprimir.Ordem follows so the printout matches the screen.
            If e.Column = CSMaoObra.SortColumn Then

                If CSMaoObra.Order = SortOrder.Ascending Then

                    CSMaoObra.Order = SortOrder.Descending
                    .Ordem = SortDirection.DescendingOrder

                Else

                    CSMaoObra.Order = SortOrder.Ascending
                    .Ordem = SortDirection.AscendingOrder

                End If


            Else

                CSMaoObra.SortColumn = e.Column
                CSMaoObra.Order = SortOrder.Ascending
                .Ordem = SortDirection.AscendingOrder

            End If

        End With

        ' The sorter is reattached before sorting because CarregarRegistos sets ListViewItemSorter
        ' to Nothing while it fills the list.
        With LVRegMaoObra

            .ListViewItemSorter = CSMaoObra
            .Sort()

            .SetSortIcon(CSMaoObra.SortColumn, CSMaoObra.Order)

        End With

    End Sub

    ''' <summary>
    ''' Double-clicking a row opens it; double-clicking empty space does nothing because there is no
    ''' selection.
    ''' </summary>
    Private Sub LVRegMaoObra_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVRegMaoObra.DoubleClick

        With LVRegMaoObra

            If .SelectedItems.Count <> 0 Then

                AbrirRegisto()

            End If

        End With

    End Sub

    ''' <summary>
    ''' Enter opens the selected record, the keyboard equivalent of a double click.
    ''' </summary>
    Private Sub LVRegMaoObra_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVRegMaoObra.KeyDown

        With LVRegMaoObra

            If .SelectedItems.Count <> 0 Then

                If e.KeyCode = Keys.Enter Then

                    AbrirRegisto()

                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Only in NObjectos mode, where the rows may belong to many objects, does selecting a row put
    ''' that row's object (column 7) into the header. Because NObjectos is True, CarregarObjecto
    ''' leaves the list as it is.
    ''' </summary>
    Private Sub LVRegMaoObra_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVRegMaoObra.SelectedIndexChanged

        With LVRegMaoObra

            If NObjectos Then

                If .SelectedItems.Count <> 0 Then

                    CarregarObjecto(.SelectedItems(0).SubItems(7).Text)

                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Jumps to the first object of the main window's list or of the current node's siblings.
    ''' Clearing NObjectos makes CarregarObjecto reload the rows for that object, which replaces any
    ''' search, so clear-filter is disabled. Already at index 0 it only beeps.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click

        If Reg <> 0 Then

            Reg = 0

            NObjectos = False

            LimparFiltro.Enabled = False
            LimparFiltroContextMenu.Enabled = False

            If Principal.ModoVisualizacaoObjectos = "Lista" Then

                With Principal.ListView

                    CarregarObjecto(.Items(Reg).Text)

                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                End With

            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

                With Principal.TVObj

                    ' In tree mode Reg indexes the siblings of the selected node, so the parent's
                    ' Nodes collection is the range being navigated.
                    Node = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode.EnsureVisible()

                    CarregarObjecto(.SelectedNode.Tag)

                End With

            End If

            ' Shows the one-based position, e.g. Reg 0 of 12 as "1 / 12".
            Registo.Text = (Reg + 1) & " / " & TotalReg

        Else

            'Primeiro Registo
            Beep()

        End If


    End Sub

    ''' <summary>
    ''' Jumps to index TotalReg - 1; with TotalReg 12 that is item 11, shown as "12 / 12". Already
    ''' there, it only beeps.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click

        If Reg <> TotalReg - 1 Then

            Reg = TotalReg - 1

            NObjectos = False

            LimparFiltro.Enabled = False
            LimparFiltroContextMenu.Enabled = False

            If Principal.ModoVisualizacaoObjectos = "Lista" Then

                With Principal.ListView

                    CarregarObjecto(.Items(Reg).Text)

                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                End With

            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

                With Principal.TVObj

                    Node = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode.EnsureVisible()

                    CarregarObjecto(.SelectedNode.Tag)

                End With

            End If

            Registo.Text = (Reg + 1) & " / " & TotalReg

        Else

            Beep()

        End If

    End Sub

    ''' <summary>
    ''' Advances one object and reloads its rows. With TotalReg 5 and Reg 4 the guard fails and it
    ''' beeps instead of running past the end.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click

        If Reg <> TotalReg - 1 Then

            Reg = Reg + 1

            NObjectos = False

            LimparFiltro.Enabled = False
            LimparFiltroContextMenu.Enabled = False

            If Principal.ModoVisualizacaoObjectos = "Lista" Then

                With Principal.ListView

                    CarregarObjecto(.Items(Reg).Text)

                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                End With

            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

                With Principal.TVObj

                    Node = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode.EnsureVisible()

                    CarregarObjecto(.SelectedNode.Tag)

                End With

            End If

            Registo.Text = (Reg + 1) & " / " & TotalReg

        Else

            'Ultimo Registo
            Beep()

        End If

    End Sub

    ''' <summary>
    ''' Steps back one object and reloads its rows; at index 0 it beeps.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MovePrevious.Click

        If Reg <> 0 Then

            Reg = Reg - 1

            NObjectos = False

            LimparFiltro.Enabled = False
            LimparFiltroContextMenu.Enabled = False

            If Principal.ModoVisualizacaoObjectos = "Lista" Then

                With Principal.ListView

                    CarregarObjecto(.Items(Reg).Text)

                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                    .Items(Reg).EnsureVisible()

                End With

            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

                With Principal.TVObj

                    Node = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode = .SelectedNode.Parent.Nodes.Item(Reg)
                    .SelectedNode.EnsureVisible()

                    CarregarObjecto(.SelectedNode.Tag)

                End With

            End If

            Registo.Text = (Reg + 1) & " / " & TotalReg

        Else

            Beep()

        End If


    End Sub

    ''' <summary>
    ''' Opens the object picker, the same as F4 in the object box.
    ''' </summary>
    Private Sub Objecto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Objecto.Click

        SeleccionarObjecto()

    End Sub

    ''' <summary>
    ''' Entering the box removes the gray hint and switches to black text, which marks the content
    ''' as user input.
    ''' </summary>
    Private Sub ProcurarPor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProcurarPor.GotFocus

        With ProcurarPor

            If .ForeColor = Color.Gray Then

                .ForeColor = Color.Black
                .Text = ""

            End If

        End With

    End Sub

    ''' <summary>
    ''' Enter in either the search text or the field list runs the search, unless the box still
    ''' shows the hint.
    ''' </summary>
    Private Sub ProcurarPor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ProcurarPor.KeyDown, ProcurarEm.KeyDown

        If e.KeyCode = Keys.Enter Then

            If ProcurarPor.ForeColor = Color.Black Then

                ProcurarRegistos()

            End If

        End If

    End Sub

    ''' <summary>
    ''' An empty box gets the gray hint back, which also disables searching until the user types
    ''' again.
    ''' </summary>
    Private Sub ProcurarPor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProcurarPor.LostFocus

        With ProcurarPor

            If .Text = "" Then

                .ForeColor = Color.Gray
                .Text = Funções.LoadString("F0363") ' - LoadString

            End If

        End With

    End Sub

    ''' <summary>
    ''' Ten most recent rows. The guard lets a click go through when the period changes or when
    ''' NObjectos is True, so choosing the same period after a search reloads the object rows. No
    ''' date condition is needed, because NRegistos limits the count.
    ''' </summary>
    Private Sub Reg10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Reg10.Click, Reg10ContextMenu.Click


        'Efectua um Refresh Caso o Objecto Tenha Mudado
        '###########################################################################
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
            Condicao = ""

            CarregarObjecto(CodObjecto.Tag)

        End If
        '###########################################################################

    End Sub

    ''' <summary>
    ''' Rows from the first day of the current month. For month 3 DataReg becomes "1-3-" followed by
    ''' the year. That date is converted for SQL into Condicao, and CarregarObjecto later converts
    ''' the same DataReg for the report.
    ''' </summary>
    Private Sub RegMes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegMes.Click, RegMesContextMenu.Click


        'Efectua um Refresh Caso o Objecto Tenha Mudado
        '###########################################################################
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

            ' The string is day-month-year with no leading zeros; FData and FImpData both read it
            ' in that order.
            DataReg = "1-" & Now.Month & "-" & Now.Year

            Condicao = "AND Cadap.DatAptReg >= " & Funções.FData(DataReg) & " "

            CarregarObjecto(CodObjecto.Tag)

        End If
        '###########################################################################

    End Sub

    ''' <summary>
    ''' Rows from the first of January of the current year, built the same way as the month period:
    ''' "1-1-" followed by the year.
    ''' </summary>
    Private Sub RegAno_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegAno.Click, RegAnoContextMenu.Click

        'Efectua um Refresh Caso o Objecto Tenha Mudado
        '###########################################################################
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

            Condicao = "AND Cadap.DatAptReg >= " & Funções.FData(DataReg) & " "

            CarregarObjecto(CodObjecto.Tag)

        End If
        '###########################################################################

    End Sub

    ''' <summary>
    ''' No limit and no date condition, so the query returns every row the access conditions allow.
    ''' </summary>
    Private Sub RegTodos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegTodos.Click, RegTodosContextMenu.Click

        'Efectua um Refresh Caso o Objecto Tenha Mudado
        '###########################################################################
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
            Condicao = ""

            CarregarObjecto(CodObjecto.Tag)

        End If
        '###########################################################################

    End Sub

    ''' <summary>
    ''' Clicking the main part of the split button opens its drop-down too, so both parts behave
    ''' alike.
    ''' </summary>
    Private Sub Registos_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Registos.ButtonClick

        Registos.ShowDropDown()

    End Sub

#End Region

#Region "Tratamento de Objectos"


    ''' <summary>
    ''' Called from Load in "Parque" mode. It takes the object count from the main window (list
    ''' items, or the selected node's siblings, or the first root's children when no child node is
    ''' selected). It takes Reg from the current selection, or selects the item at Reg when there is
    ''' none, then shows the position and loads that object's rows. With no objects it empties the
    ''' header and list, shows "0 / 0" and disables navigation.
    ''' </summary>
    Public Sub AbrirObjecto()
        '########################################################################################
        ' Abre o TreeNode/Node no Parque
        '########################################################################################

        If Principal.ModoVisualizacaoObjectos = "Lista" Then

            With Principal.ListView

                'Regista o Número Total de Registos
                '###############################################
                If .Items.Count <> 0 Then

                    TotalReg = .Items.Count

                End If
                '###############################################


                If TotalReg <> 0 Then

                    If .SelectedItems.Count <> 0 Then

                        Reg = .SelectedItems(0).Index

                    Else

                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()

                    End If

                    Registo.Text = (Reg + 1) & " / " & TotalReg

                    CarregarObjecto(.Items(Reg).Text)

                Else

                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText

                    LVRegMaoObra.Items.Clear()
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

                If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then

                    'Regista o Número Total de Registos
                    '###############################################
                    If .SelectedNode.Parent.Nodes.Count <> 0 Then

                        TotalReg = .SelectedNode.Parent.Nodes.Count

                    End If
                    '###############################################

                Else

                    'Regista o Número Total de Registos
                    '###############################################
                    If .Nodes(0).Nodes.Count <> 0 Then

                        TotalReg = .Nodes(0).Nodes.Count

                    End If
                    '###############################################

                End If


                If TotalReg <> 0 Then

                    If .SelectedNode IsNot Nothing AndAlso .SelectedNode.Level <> 0 Then

                        Node = .SelectedNode
                        Reg = .SelectedNode.Index


                    Else


                        ' With no child node selected, the object at Reg under the first root node
                        ' becomes the selection, so later navigation has a selected node whose
                        ' parent can be used.
                        .SelectedNode = .Nodes(0).Nodes.Item(Reg)
                        .SelectedNode.EnsureVisible()

                        Node = .SelectedNode

                    End If

                    Registo.Text = (Reg + 1) & " / " & TotalReg

                    CarregarObjecto(.SelectedNode.Tag)

                Else

                    CodObjecto.Tag = ""
                    CodObjecto.Text = ""
                    CodObjecto.ForeColor = SystemColors.WindowText

                    LVRegMaoObra.Items.Clear()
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
    ''' Opens the selected record in RegMO, after the user passes the per-record access check on the
    ''' key held in the row Tag. Afterwards NObjectos is set, so CarregarObjecto refreshes only the
    ''' header from the row's object code without reloading the list. The caller must make sure a
    ''' row is selected.
    ''' </summary>
    Public Sub AbrirRegisto()

        Dim FRegMO As New RegMO
        '#########################################

        With FRegMO

            .Tag = "AbrirRegisto"

        End With

        '#########################################
        If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(LVRegMaoObra.SelectedItems(0).Tag), True) = True Then

            'Abre a Form FRegMO
            '#################################################################################
            'Caso Existam Registos/RegMO
            FRegMO.ShowDialog()

            NObjectos = True

            CarregarObjecto(LVRegMaoObra.SelectedItems(0).SubItems(7).Text)

            '#################################################################################

        End If
        '#########################################

        LVRegMaoObra.Select()
        LVRegMaoObra.Focus()

    End Sub

    ''' <summary>
    ''' Shows the set-filter dialog. On OK it builds the access conditions, then joins them with the
    ''' dialog's own condition into both the SQL and the print formula. It loads rows with NObjectos
    ''' True, so there is no TOP limit, and selects the first row to show its object. Navigation is
    ''' disabled because the rows no longer follow one object, and clear-filter is enabled to
    ''' return.
    ''' </summary>
    Public Sub CarregarConjunto()
        '################################################################################
        ' Carrega um Grupo de Objectos para Registos de MO
        '################################################################################

        If (FConjuntoRegMaoObra.ShowDialog() = Windows.Forms.DialogResult.OK) Then

            LVRegMaoObra.Items.Clear()

            CodObjecto.Tag = ""
            CodObjecto.Text = ""
            CodObjecto.ForeColor = SystemColors.WindowText

            FiltroObjectos()

            ' The organisation report gets the same SQL condition with no row limit, so it prints
            ' the set shown on screen.
            Principal.ImpRegHOrg.NRegistos = ""
            Principal.ImpRegHOrg.CondiçãoReg = CondObjecto & CondCadap & FConjuntoRegMaoObra.Condicao

            CondImprimir = CondImpObjecto & CondImpCadap & FConjuntoRegMaoObra.CondImprimir
            FiltroRegHH = FConjuntoRegMaoObra.FiltroRegHH

            NObjectos = True

            CarregarRegistos(CondObjecto & CondCadap & FConjuntoRegMaoObra.Condicao)

            With LVRegMaoObra

                If .Items.Count <> 0 Then

                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()

                    CarregarObjecto(.Items(0).SubItems(7).Text)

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

    ''' <summary>
    ''' Looks up the object for the given code and fills the header, in gray when the object is
    ''' inactive. The lookup is restricted to the login's cost centre ("I") or client ("E") when the
    ''' login has a code; otherwise it uses the user's own access. When NObjectos is False it also
    ''' rebuilds the access, period and object conditions and reloads the rows; when True it stops
    ''' after the header.
    ''' </summary>
    Public Sub CarregarObjecto(ByVal Objecto As String)
        '################################################################################
        ' Carrega um Objecto
        '################################################################################
        '###########################################################################################################################
        Dim Condicao As String = String.Empty
        '###########################################################################################################################


        With RegObjecto

            .CodObjecto = Objecto

        End With

        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then

            'Selecciona o Registo e os Sistemas
            '##################################################
            Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            '##################################################

        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then

            'Selecciona o Registo e os Sistemas
            '##################################################
            Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            '##################################################

        Else

            'Selecciona o Registo e os Sistemas
            '##################################################
            Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            '##################################################

        End If


        CodObjecto.Tag = RegObjecto.CodObjecto
        CodObjecto.Text = RegObjecto.Texto.ToUpper

        CodObjecto.ForeColor = If(RegObjecto.Activo, System.Drawing.SystemColors.WindowText, System.Drawing.Color.Gray)


        ' From here the SQL condition and its report twin are built side by side from the same
        ' inputs, so the printout selects the rows on screen. CondImprimir is reset first because
        ' the code below only appends to it.
        If NObjectos = False Then

            ' Carrega Lista de Imputar Mão de Obra do Cliente ou Dono de Obra
            '###########################################################################
            CondImprimir = ""

            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then

                ' Matches rows of the login's cost centre itself or those matching the LIKE
                ' pattern that ToChildTree builds from the code plus a dot; the report version
                ' uses ToChildTreePrint for formula syntax.
                Condicao = "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Cadap.CodCenCst LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
                CondImprimir = "AND {Cadap.FlgTipEnt} = 'I' AND ({Cadap.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Cadap.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "

            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then

                Condicao = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
                CondImprimir = "AND {Cadap.FlgTipEnt} = 'E' AND {Cadap.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "

            Else

                ' With no login entity, a user with assigned entities sees only rows of their cost
                ' centres ("I"), their clients ("E"), or either ("A"). The SQL uses subqueries,
                ' while the report compares the user code in the linked _1 tables.
                If Principal.Utilizador.NroEntidades <> 0 Then

                    If Principal.Utilizador.TipoEntidade = "I" Then

                        Condicao = "AND Cadap.FlgTipEnt = 'I' AND Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                        CondImprimir = "AND {Cadap.FlgTipEnt} = 'I' AND {CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "

                        '###########################################################################################################################

                    ElseIf Principal.Utilizador.TipoEntidade = "E" Then

                        Condicao = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                        CondImprimir = "AND {Cadap.FlgTipEnt} = 'E' AND {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "

                    ElseIf Principal.Utilizador.TipoEntidade = "A" Then


                        Condicao = "AND (Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') " _
                                    & "OR Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                        CondImprimir = "AND ({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "

                    End If

                End If

            End If

            ' A user with assigned systems is further limited to rows whose system is among them;
            ' here rows without a system are not included, unlike in FiltroObjectos.
            If Principal.Utilizador.NroSistemas <> 0 Then

                Condicao = Condicao & "AND Cadap.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                CondImprimir = CondImprimir & "AND {SistemasFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "

            End If

            '###########################################################################################################################

            If Me.Tag = "Parque" Then

                'Parque
                '#####################################################################################################################
                If CodObjecto.Tag <> "" Then

                    CondImprimir = CondImprimir & "AND {Cadap.CodObjeto} = '" & Funções.FixString(CodObjecto.Tag) & "' "

                    FiltroRegHH = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F5218", "F5219")) & ": " & CodObjecto.Text ' - LoadString

                    ' The ten-row period adds no date to the print formula, because
                    ' CarregarRegistos later pins the exact rows by key; month and year add the
                    ' same start date that the SQL uses.
                    If Reg10.Checked = True Then

                        FiltroRegHH = FiltroRegHH & Environment.NewLine & Funções.LoadString("F0786") ' - LoadString

                    ElseIf RegMes.Checked = True Then

                        CondImprimir = CondImprimir & "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataReg) & " "

                        FiltroRegHH = FiltroRegHH & Environment.NewLine & Funções.LoadString("F0787") ' - LoadString


                    ElseIf RegAno.Checked = True Then

                        CondImprimir = CondImprimir & "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataReg) & " "

                        FiltroRegHH = FiltroRegHH & Environment.NewLine & Funções.LoadString("F0788") ' - LoadString

                    ElseIf RegTodos.Checked = True Then

                        FiltroRegHH = FiltroRegHH & Environment.NewLine & Funções.LoadString("F0649") ' - LoadString

                    End If


                    ' Final condition: the object code, then the access conditions, then the
                    ' period condition from the form field.
                    CarregarRegistos("AND Cadap.CodObjeto = '" & Funções.FixString(CodObjecto.Tag) & "' " & Condicao & Me.Condicao)

                End If
                '#####################################################################################################################

            ElseIf Me.Tag = "Org" Then

                'Registos Para Toda a Organização
                '#####################################################################################################################

                Principal.ImpRegHOrg.NRegistos = NRegistos
                Principal.ImpRegHOrg.CondiçãoReg = Condicao & Me.Condicao

                If Reg10.Checked = True Then

                    FiltroRegHH = Funções.LoadString("F0786") ' - LoadString

                ElseIf RegMes.Checked = True Then

                    CondImprimir = CondImprimir & "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataReg) & " "

                    FiltroRegHH = Funções.LoadString("F0787") ' - LoadString


                ElseIf RegAno.Checked = True Then

                    CondImprimir = CondImprimir & "AND {Cadap.DatAptReg} >= " & Funções.FImpData(DataReg) & " "

                    FiltroRegHH = Funções.LoadString("F0788") ' - LoadString

                ElseIf RegTodos.Checked = True Then

                    FiltroRegHH = Funções.LoadString("F0649") ' - LoadString

                End If

                ' In "Org" mode clear-filter stays available after a period load, so the user can
                ' return to an empty list.
                LimparFiltro.Enabled = True
                LimparFiltroContextMenu.Enabled = True


                '###########################################################################
                CarregarRegistos(Condicao & Me.Condicao)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs the query and fills the list. It sorts once at the end instead of on every insert, and
    ''' selects the first row. Under a TOP limit in object mode it also appends to CondImprimir a
    ''' list of the exact keys loaded, so the report prints the same ten rows. Each row's Tag is its
    ''' UltAptReg key, which opening and deleting rely on.
    ''' </summary>
    Public Sub CarregarRegistos(ByVal Condicao As String)
        '################################################################################
        ' Abre o Ficheiro Cadap/de Mão de Obra de Registo
        '################################################################################
        'Variavel com Declaração de SQL
        Dim strSQL As String = String.Empty

        Dim LVI As List(Of ListViewItem) = New List(Of ListViewItem)
        Dim N As Integer = 0

        Dim EntidadeCustoReceita As String = String.Empty

        Me.Cursor = Cursors.WaitCursor

        ' The sorter is removed and drawing suspended while items are added, so the list neither
        ' re-sorts nor repaints per row; both are restored at the end.
        LVRegMaoObra.Items.Clear()
        LVRegMaoObra.ListViewItemSorter = Nothing
        LVRegMaoObra.BeginUpdate()

        StatusLabel.Text = ""

        ' Lets the cleared list and empty status repaint before the query blocks the interface.
        Application.DoEvents()

        'Variavel com Declaração da SQL que Selecciona os Campos de Regiso de Custos Mão de Obra
        strSQL = "SELECT " & If(NObjectos = False, NRegistos, "") & "Cadap.UltAptReg, Cadap.CodDocCst, Cadap.CodFunCnr, Cadap.DatAptReg, Cadap.TotMaobra, Cadap.CodFactor, Cadap.ValAptReg, Cadap.ValAptRegLoc, Cadap.FlgTipEnt, Cadap.CodOrdClb, Cadap.CodObjeto, Cadap.CodCenCst, Cadap.CodCliNte, Cadap.CodConta_ FROM ((Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) WHERE Cadap.CodTipReg = 'H' " & Condicao & If(NRegistos <> "", "ORDER BY Cadap.DatAptReg DESC", "")


        Using DSCadap As DataSet = Funções.BDSelect(strSQL)

            'Variável de Preenchimento para Tabela Cadap
            '################################################################################
            If DSCadap.Tables.Count <> 0 Then

                Try


                    ' The key list is written only when the TOP prefix is in the SQL: NRegistos
                    ' set and NObjectos False. With keys 15 and 9 the formula gains "AND
                    ' ({Cadap.UltAptReg} = 15 OR {Cadap.UltAptReg} = 9 ) ".
                    If NRegistos <> "" And NObjectos = False Then

                        CondImprimir = CondImprimir & "AND ("

                    End If

                    'Adiciona um Registo a Tabela Cadap
                    '################################################################################
                    For Each DRCadap As DataRow In DSCadap.Tables(0).Rows

                        Dim LVCadap As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem() With {.Tag = DRCadap("UltAptReg")}

                        If NRegistos <> "" And NObjectos = False Then

                            CondImprimir = CondImprimir & IIf(N = 0, "", "OR ") & "{Cadap.UltAptReg} = " & LVCadap.Tag & " "

                        End If

                        'Adicional dos Campo CodDocCst à Tabela Cadap
                        '################################################################################
                        LVCadap.Text = If(IsDBNull(DRCadap("CodDocCst")) = False, DRCadap("CodDocCst"), "")

                        'Adicional dos Campo CodFunCnr à Tabela Cadap
                        '################################################################################
                        LVCadap.SubItems.Add(If(IsDBNull(DRCadap("CodFunCnr")) = False, DRCadap("CodFunCnr"), ""))

                        'Adicional dos Campo DatAptReg à Tabela Cadap
                        '################################################################################
                        LVCadap.SubItems.Add(If(IsDBNull(DRCadap("DatAptReg")) = False, CDate(DRCadap("DatAptReg")).ToString(Propriedades.DateFormat), ""))

                        'Adicional dos Campo TotMaobra à Tabela Cadap
                        '################################################################################

                        LVCadap.SubItems.Add(CDbl(If(IsDBNull(DRCadap("TotMaobra")) = False, DRCadap("TotMaobra"), 0)).ToDecimal)

                        'Adicional dos Campo CodFactor à Tabela Cadap
                        '################################################################################
                        LVCadap.SubItems.Add(CDbl(If(IsDBNull(DRCadap("CodFactor")) = False, DRCadap("CodFactor"), 0)).ToString("##0"))

                        ' When a local currency is set and differs from the global one, the value
                        ' column shows the local amount; otherwise it shows the base amount.
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            LVCadap.SubItems.Add(CDbl(If(IsDBNull(DRCadap("ValAptRegLoc")) = False, DRCadap("ValAptRegLoc"), 0)).ToDecimal)
                        Else
                            LVCadap.SubItems.Add(CDbl(If(IsDBNull(DRCadap("ValAptReg")) = False, DRCadap("ValAptReg"), 0)).ToDecimal)
                        End If

                        'Adicional dos Campo CodOrdClb à Tabela Cadap
                        '################################################################################
                        LVCadap.SubItems.Add(If(IsDBNull(DRCadap("CodOrdClb")) = False, DRCadap("CodOrdClb"), ""))


                        'Adicional dos Campo CodObjeto à Tabela Cadap
                        '################################################################################
                        LVCadap.SubItems.Add(If(IsDBNull(DRCadap("CodObjeto")) = False, DRCadap("CodObjeto"), ""))

                        'Adicional dos Campo Entidade à Tabela Cadap
                        '################################################################################
                        EntidadeCustoReceita = ""

                        ' The entity column shows the cost centre for type "I" rows and the client
                        ' for type "E" rows; any other or missing type leaves it empty.
                        If IsDBNull(DRCadap("FlgTipEnt")) = False AndAlso DRCadap("FlgTipEnt").ToString.ToUpper = "I" Then

                            EntidadeCustoReceita = If(IsDBNull(DRCadap("CodCenCst")) = False, DRCadap("CodCenCst"), "")

                        ElseIf IsDBNull(DRCadap("FlgTipEnt")) = False AndAlso DRCadap("FlgTipEnt").ToString.ToUpper = "E" Then

                            EntidadeCustoReceita = If(IsDBNull(DRCadap("CodCliNte")) = False, DRCadap("CodCliNte"), "")

                        End If

                        LVCadap.SubItems.Add(EntidadeCustoReceita)

                        'Adicional dos Campo CodConta_ à Tabela Cadap
                        '################################################################################
                        LVCadap.SubItems.Add(If(IsDBNull(DRCadap("CodConta_")) = False, DRCadap("CodConta_"), ""))

                        LVI.Add(LVCadap)

                        N = N + 1

                    Next

                    ' All items are added in one call after the loop, which is cheaper than adding
                    ' them one at a time.
                    LVRegMaoObra.Items.AddRange(LVI.ToArray)

                    If NRegistos <> "" And NObjectos = False Then

                        CondImprimir = CondImprimir & ") "

                    End If

                Catch ex As Exception

                    ' Any error while reading rows is shown in the error dialog. Rows already
                    ' gathered are not added to the list, because AddRange is inside the Try.
                    Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}

                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()

                End Try


            End If

            DSCadap.Clear()

        End Using

        ' With zero rows the key list is only "AND () ", so that empty group is stripped to keep
        ' the formula valid.
        If CondImprimir.Contains("AND ()") Then

            CondImprimir = CondImprimir.Replace("AND ()", "")

        End If


        With LVRegMaoObra

            ' After the sort the first row is the one selected, so with the default date-ascending
            ' sort the oldest loaded row is shown first, even though the query took the newest.
            .ListViewItemSorter = CSMaoObra
            .Sort()

            .EndUpdate()

            If .Items.Count <> 0 Then

                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()

                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0198") ' - LoadString

            Else

                StatusLabel.Text = ""

            End If

            .Focus()
            .Select()

        End With

        'Limarata de Scroll
        '################################################################################
        Funções.RedimListView(LVRegMaoObra)

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Deletes the selected record after several checks. Access is granted to a user who may work
    ''' on this record and holds CST003, or to anyone with CST006; otherwise a message is shown.
    ''' Next the record is read back, and rows whose work order status is "HI" are refused. After
    ''' confirmation the record is deleted, and the work order, cost document and cost item are
    ''' updated. Finally a cost-indicator recalculation is queued and the selection moves to the
    ''' neighbouring row.
    ''' </summary>
    Public Sub ExcluirRegisto()
        '################################################################################
        ' Elimina um Registo de Mão de Obra
        '################################################################################
        Dim Indice As Integer = 0

        Dim CodGasto As String = String.Empty
        Dim Ano As Integer = 0
        Dim CodTipReg As String = String.Empty
        Dim CodOrdClb As String = String.Empty

        'Variavel com Declaração de SQL
        Dim strSQL As String = String.Empty
        ' Access starts denied; only the two granting branches below clear it.
        Dim flgAcessoNegado As Boolean = True

        Dim Optimizacao As New ObsaRen.InputIndicador

        '###############################################################################################################
        With LVRegMaoObra

            If .SelectedItems.Count <> 0 Then

                'Verifica o Acesso do Utilizador ao RegMO
                '#################################################################################
                If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(.SelectedItems(0).Tag), False) And Funções.VerificarAcesso(Principal.Utilizador, "CST006", False) = False Then

                    'Acesso Utilizador ao RegMO
                    If Funções.VerificarAcesso(Principal.Utilizador, "CST003", False) = False Then 'Incluir

                        flgAcessoNegado = True

                    Else

                        flgAcessoNegado = False

                    End If

                ElseIf Funções.VerificarAcesso(Principal.Utilizador, "CST006", False) = True Then

                    'Acesso Utilizador ao RegMO-Partilhado
                    '########################################################################
                    flgAcessoNegado = False

                End If
                '#################################################################################


                'Verifica o Estado da Ordem de Trabalho
                '##############################
                If flgAcessoNegado = False Then

                    ' The row key from the list Tag selects the record, and the join brings in the
                    ' work order status needed for the "HI" check.
                    strSQL = "SELECT Cadap.CodGastos, Cadap.CodTipReg, Cadap.DatAptReg, Cadap.CodOrdClb, Calibra.StaOrdClb, Cadap.CodObjeto, Cadap.CodSistem, Cadap.FlgTipEnt, Cadap.CodCenCst, Cadap.CodCliNte FROM (Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) WHERE Cadap.UltAptReg = " & .SelectedItems(0).Tag

                    Using DSCadap As DataSet = Funções.BDSelect(strSQL)

                        'Variável de Preenchimento para Tabela Cadap
                        '################################################################################
                        If DSCadap.Tables.Count <> 0 Then

                            If DSCadap.Tables(0).Rows.Count <> 0 Then

                                Try

                                    With DSCadap.Tables(0).Rows(0)

                                        '################################################################################
                                        CodGasto = If(IsDBNull(.Item("CodGastos")) = False, .Item("CodGastos"), "")

                                        CodTipReg = If(IsDBNull(.Item("CodTipReg")) = False, .Item("CodTipReg"), "")

                                        If IsDBNull(.Item("DatAptReg")) = False Then

                                            ' Ano stays 0 when the record has no date.
                                            Ano = CDate(.Item("DatAptReg")).Year

                                        End If

                                        CodOrdClb = If(IsDBNull(.Item("CodOrdClb")) = False, .Item("CodOrdClb"), "")

                                        ' Indicator data is gathered only for records tied to a
                                        ' work order, the same condition under which the
                                        ' recalculation is queued below. The entity is the cost
                                        ' centre for "I", the client for "E", and the cost centre
                                        ' for any other type.
                                        If CodOrdClb <> "" Then

                                            Optimizacao.Ano = Ano
                                            Optimizacao.CodObjeto = If(IsDBNull(.Item("CodObjeto")) = False, .Item("CodObjeto"), "")
                                            Optimizacao.CodSistema = If(IsDBNull(.Item("CodSistem")) = False, .Item("CodSistem"), "")
                                            Optimizacao.FlgTipEntidade = If(IsDBNull(.Item("FlgTipEnt")) = False, .Item("FlgTipEnt"), "")

                                            If Optimizacao.FlgTipEntidade = "I" Then

                                                Optimizacao.CodEntidade = If(IsDBNull(.Item("CodCenCst")) = False, .Item("CodCenCst"), "")

                                            ElseIf Optimizacao.FlgTipEntidade = "E" Then

                                                Optimizacao.CodEntidade = If(IsDBNull(.Item("CodCliNte")) = False, .Item("CodCliNte"), "")

                                            Else

                                                Optimizacao.CodEntidade = If(IsDBNull(.Item("CodCenCst")) = False, .Item("CodCenCst"), "")

                                            End If

                                        End If

                                        'Valida TipoReg para Invibir a eliminação de Registo de Horas de Mão de Obra Imputadas pelo
                                        'Módulo HI - Horas Imputadas
                                        '################################################################################
                                        If IsDBNull(.Item("StaOrdClb")) = False AndAlso .Item("StaOrdClb") = "HI" Then

                                            MsgBox(Funções.LoadString("F2951"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) ' - LoadString

                                            flgAcessoNegado = True

                                        End If

                                    End With

                                Catch ex As Exception


                                End Try

                            End If

                        End If

                        DSCadap.Clear()

                    End Using

                    '#################################################################################
                    If flgAcessoNegado = False Then

                        ' The confirmation names the worker and the date shown in columns 1 and 2;
                        ' No is the default button.
                        If MsgBox(Funções.LoadString("F0848") & " " & .SelectedItems(0).SubItems(1).Text & " " & Funções.LoadString("F0772") & " " & .SelectedItems(0).SubItems(2).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then ' - LoadString

                            ' Dependent updates run only when the delete succeeded, and in this
                            ' order: work order dates, then times, then the order itself, then the
                            ' cost document.
                            If Funções.BDDelete("DELETE FROM Cadap WHERE UltAptReg = " & .SelectedItems(0).Tag) Then


                                If String.IsNullOrEmpty(CodOrdClb) = False Then

                                    'Actualiza as Datas de Execução da Ordem de Trabalho Principal.
                                    '-------------------------------------------------------------------------------
                                    Trabalhos.ActualizarOTDatasExecucao(CodOrdClb)

                                    'Actualiza os Tempos de Execução dos Trabalhos Feitos e da Ordem de Trabalho Principal.
                                    '-------------------------------------------------------------------------------
                                    Trabalhos.CalcularOTTempos(CodOrdClb)

                                    'Actualiza a Ordem de Trabalho
                                    '---------------------------------------------------------------------------------
                                    Main.ActualizarOrdemTrabalho(CodOrdClb)

                                End If

                                If CodGasto <> String.Empty Then

                                    'Actualiza o Documento de Custo
                                    '---------------------------------------------------------------------------------
                                    Main.ActualizarValorDocumentoCusto(CodGasto)

                                End If

                                ' The cost item key is the record type followed by the row key,
                                ' e.g. type "H" and key 42 give "H42".
                                If CodTipReg <> String.Empty Then

                                    '#####################################################################################################################################
                                    Main.ExcluirItemCusto(CodTipReg & .SelectedItems(0).Tag)
                                    '#####################################################################################################################################

                                End If


                                '#########################################################################################################################
                                If CodOrdClb <> "" Then

                                    ' The recalculation is added to a shared queue. The background
                                    ' worker starts only when it is idle; if it is already
                                    ' running, the item just waits in the queue.
                                    Principal.FAguardarIndicadores.InputIndCustos.Add(Optimizacao)

                                    If Principal.FAguardarIndicadores.BWIndCustos.IsBusy = False Then

                                        Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()

                                    End If

                                End If
                                '#########################################################################################################################

                                Indice = .SelectedItems(0).Index

                                ' After removal the same index is reselected so the next row takes
                                ' its place. Deleting the last of 5 rows (index 4) leaves 4, so
                                ' the index becomes 3.
                                .Items.RemoveAt(Indice)

                                If .Items.Count <> 0 Then

                                    StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0198") ' - LoadString


                                    If .Items.Count <= Indice Then

                                        Indice = .Items.Count - 1

                                    End If

                                    .Items(Indice).Selected = True
                                    .Items(Indice).Focused = True
                                    .Items(Indice).EnsureVisible()

                                Else

                                    StatusLabel.Text = ""

                                End If

                            End If

                        End If

                        '#########################################
                    End If
                    '#########################################

                Else

                    MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020")) ' - LoadString

                End If

            End If

            .Select()
            .Focus()

        End With
        '###############################################################################################################

    End Sub

    ''' <summary>
    ''' Builds the four access conditions from scratch: the object flags for the current view (DMM,
    ''' Parque or Viatura), the login entity or user's entities, and the user's systems. In "Parque"
    ''' mode CondObjecto becomes a required subquery on Cadap.CodObjeto. In "Org" mode rows without
    ''' an object are also allowed, and the report version opens two parentheses that the final step
    ''' closes.
    ''' </summary>
    Public Sub FiltroObjectos()
        '---------------------------------------------------------------------------------------
        ' Mostra Somente os Parques e Objectos que são Dono de Obra ou Cliente
        '---------------------------------------------------------------------------------------

        'Inicializa Variáveis Globais
        '#####################################################################################################################
        CondCadap = ""
        CondObjecto = ""

        CondImpCadap = ""
        CondImpObjecto = ""
        '#####################################################################################################################

        If Principal.ModoVisualizacao = "DMM" Then
            '##########################################################################################################
            If Me.Tag = "Parque" Then

                ' Boolean columns are compared with True on the JET engine and with 1 on SQL
                ' Server, so each engine gets its own string.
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

                ' In "Org" mode this opens "((" so that the closing ") OR IsNull(...) OR ... = '')
                ' " added at the end balances it, letting rows without an object through.
                CondImpObjecto = "AND ((Not IsNull({Cadap.CodObjeto}) AND {Objectos.ObjEime__} = True "

            End If
            '##########################################################################################################

        ElseIf Principal.ModoVisualizacao = "Parque" Then
            '##########################################################################################################
            If Me.Tag = "Parque" Then

                If Propriedades.MotorBD = "JET" Then

                    CondObjecto = "WHERE FlgActivo = True "

                ElseIf Propriedades.MotorBD = "SQL" Then

                    CondObjecto = "WHERE FlgActivo = 1 "

                End If

                CondImpObjecto = "AND {Objectos.FlgActivo} = True "

            End If
            '##########################################################################################################

        ElseIf Principal.ModoVisualizacao = "Viatura" Then
            '##########################################################################################################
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
            '##########################################################################################################

        End If


        'Filtro Entidade
        '##########################################################################################################
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then

            ' Each part of CondObjecto starts with WHERE when it is the first and with AND after
            ' that, so it forms a valid WHERE clause for the Objectos subquery.
            CondObjecto = CondObjecto & If(CondObjecto = "", "WHERE ", "AND ") & "FlgTipEnt = 'I' AND (CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR CodCenCst LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
            CondCadap = "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Cadap.CodCenCst LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "

            ' In "Org" mode, when no view flag opened the parentheses, this first condition opens
            ' "((" itself so the closing step still balances; otherwise it is appended to the open
            ' group.
            If Me.Tag = "Org" And CondImpObjecto = "" Then
                CondImpObjecto = "AND (({Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
            Else
                CondImpObjecto = CondImpObjecto & "AND {Objectos.FlgTipEnt} = 'I' AND ({Objectos.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Objectos.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
            End If

            CondImpCadap = "AND {Cadap.FlgTipEnt} = 'I' AND ({Cadap.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Cadap.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "

        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then

            CondObjecto = CondObjecto & If(CondObjecto = "", "WHERE ", "AND ") & "FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            CondCadap = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "

            If Me.Tag = "Org" And CondImpObjecto = "" Then
                CondImpObjecto = "AND (({Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            Else
                CondImpObjecto = CondImpObjecto & "AND {Objectos.FlgTipEnt} = 'E' AND {Objectos.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            End If

            CondImpCadap = "AND {Cadap.FlgTipEnt} = 'E' AND {Cadap.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "

        Else

            If Principal.Utilizador.NroEntidades <> 0 Then


                If Principal.Utilizador.TipoEntidade = "I" Then

                    CondObjecto = CondObjecto & If(CondObjecto = "", "WHERE ", "AND ") & "FlgTipEnt = 'I' AND CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    CondCadap = "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "

                    If Me.Tag = "Org" And CondImpObjecto = "" Then
                        CondImpObjecto = "AND (({Objectos.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                    Else
                        CondImpObjecto = CondImpObjecto & "AND {Objectos.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                    End If

                    CondImpCadap = "AND {Cadap.FlgTipEnt} = 'I' AND {CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "


                ElseIf Principal.Utilizador.TipoEntidade = "E" Then

                    CondObjecto = CondObjecto & If(CondObjecto = "", "WHERE ", "AND ") & "FlgTipEnt = 'E' AND CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    CondCadap = "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "

                    If Me.Tag = "Org" And CondImpObjecto = "" Then
                        CondImpObjecto = "AND (({Objectos.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                    Else
                        CondImpObjecto = CondImpObjecto & "AND {Objectos.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                    End If

                    CondImpCadap = "AND {Cadap.FlgTipEnt} = 'E' AND {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "

                ElseIf Principal.Utilizador.TipoEntidade = "A" Then

                    CondObjecto = CondObjecto & If(CondObjecto = "", "WHERE ", "AND ") & "(CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') " _
                    & "OR CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "

                    CondCadap = "AND (Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') " _
                    & "OR Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "

                    If Me.Tag = "Org" And CondImpObjecto = "" Then
                        ' This variant opens three parentheses and closes one around the OR pair,
                        ' leaving the two that the final "Org" step closes.
                        CondImpObjecto = "AND ((({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    Else
                        CondImpObjecto = CondImpObjecto & "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    End If

                    CondImpCadap = "AND ({CencustoFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "

                End If

            End If

        End If

        If Principal.Utilizador.NroSistemas <> 0 Then

            CondObjecto = CondObjecto & If(CondObjecto = "", "WHERE ", "AND ") & "CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
            ' Cadap rows without a system are let through here as well as rows of the user's
            ' systems.
            CondCadap = CondCadap & "AND (Cadap.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR Cadap.CodSistem IS NULL OR Cadap.CodSistem = '') "


            If Me.Tag = "Org" And CondImpObjecto = "" Then
                CondImpObjecto = "AND (({SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            Else
                CondImpObjecto = CondImpObjecto & "AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            End If

            CondImpCadap = CondImpCadap & "AND ({SistemasFunc_1.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR IsNull({Cadap.CodSistem}) OR {Cadap.CodSistem} = '') "

        End If
        '##########################################################################################################


        If Me.Tag = "Parque" Then
            '##########################################################################################################
            CondObjecto = "AND Cadap.CodObjeto IN (SELECT CodObjeto FROM Objectos " & CondObjecto & ") "

        ElseIf Me.Tag = "Org" Then
            '##########################################################################################################

            If CondObjecto <> "" Then

                CondObjecto = "AND (Cadap.CodObjeto IN (SELECT CodObjeto FROM Objectos " & CondObjecto & ") OR Cadap.CodObjeto IS NULL OR Cadap.CodObjeto = '') "

                CondImpObjecto = CondImpObjecto & ") OR IsNull({Cadap.CodObjeto}) OR {Cadap.CodObjeto} = '') "

            End If

        End If
        '##########################################################################################################

    End Sub

    ''' <summary>
    ''' Hands the formula, caption and sort order to the report window for the mode. In "Org" mode
    ''' the formula is prefixed with the 'H' record type; the "Parque" formula is passed as it is.
    ''' </summary>
    Public Sub ImprimirRegHH()
        '##################################################################################################################
        ' Preenche Relátorio de Listagem - ok
        '##################################################################################################################

        If Me.Tag = "Parque" Then

            With Principal.ImpRegHH

                .Condição = CondImprimir
                .Filtro = FiltroRegHH
                .OrdImprimir = OrdemImprimir
                .ShowDialog()

            End With

        ElseIf Me.Tag = "Org" Then

            With Principal.ImpRegHOrg

                .Condição = "AND {Cadap.CodTipReg} = 'H' " & CondImprimir
                .Filtro = FiltroRegHH

                .OrdImprimir = OrdemImprimir
                .ShowDialog()

            End With

        End If

    End Sub


    ''' <summary>
    ''' Opens RegMO for a new record, pre-filling the current object and the user's worker code
    ''' unless that code is "CYBEREN". Afterwards it sets NObjectos, so only the header is refreshed
    ''' from the selected row, and it updates the row count shown in the status bar.
    ''' </summary>
    Public Sub IncluirRegisto()
        '------------------------------------------------------------------------------------
        ' Adicional um Novo Registo de Mão de Obra
        '------------------------------------------------------------------------------------

        Dim FRegMO As New RegMO

        With FRegMO

            .Tag = "IncluirRegisto"


            If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then

                .CodFuncionario.Tag = Principal.Utilizador.CodFuncionario

            End If


            .CodObjecto.Tag = CodObjecto.Tag

            'Abre a Form RegMO
            '##################################################################################
            .ShowDialog()
            ' The variable is dropped inside the With block; the block keeps its own reference to
            ' the form until End With.
            FRegMO = Nothing
            '##################################################################################

        End With

        NObjectos = True

        'Caso Existam Registos/RegMO
        '########################################
        With LVRegMaoObra

            If .SelectedItems.Count <> 0 Then

                CarregarObjecto(.SelectedItems(0).SubItems(7).Text)

            End If

            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0198"), "") ' - LoadString

            .Select()
            .Focus()

        End With

    End Sub

    ''' <summary>
    ''' Searches on the field chosen in ProcurarEm. It combines a LIKE condition with the access
    ''' conditions from FiltroObjectos, for both SQL and the report. The SQL uses the text prepared
    ''' by ValidarTextoPesquisa and the report the text prepared by ValidarTextoImpressão. Rows load
    ''' with NObjectos True, so there is no TOP limit, and navigation is disabled until the filter
    ''' is cleared.
    ''' </summary>
    Public Sub ProcurarRegistos()
        '###########################################################################################################################
        ' Verificação de critério de pesquisa
        '###########################################################################################################################
        Dim Condição As String = String.Empty
        Dim Texto As String = String.Empty
        Dim ValorPesquisa As String = String.Empty


        If ProcurarPor.Text <> "" And ProcurarPor.ForeColor = Color.Black Then

            LimparFiltro.Enabled = True
            LimparFiltroContextMenu.Enabled = True

            MoveFirst.Enabled = False
            MoveNext.Enabled = False
            MoveLast.Enabled = False
            MovePrevious.Enabled = False
            Registo.Enabled = False


            Texto = Funções.ValidarTextoImpressão(ProcurarPor.Text)
            ValorPesquisa = Funções.ValidarTextoPesquisa(ProcurarPor.Text)

            FiltroObjectos()
            CondImprimir = CondImpObjecto & CondImpCadap

            ' The cases compare the selected item with the items added in Load, so the comments
            ' here must follow that order: 0 document, 1 worker, 2 work order, 3 object, 4 entity,
            ' 5 account.
            Select Case ProcurarEm.SelectedItem

                '###########################################################################################################################
                Case ProcurarEm.Items(0) 'Documento,tipo/entidade (mov)//cliente/fornecedor/dono de obra
                    '###########################################################################################################################
                    Condição = "AND (Cadap.CodDocCst LIKE '" & Funções.FixString(ValorPesquisa) & "' OR " _
                                & "Cadap.CodTipMov LIKE '" & Funções.FixString(ValorPesquisa) & "' OR Cadap.CodRefere LIKE '" & Funções.FixString(ValorPesquisa) & "') "
                    '###########################################################################################################################

                    CondImprimir = CondImprimir & "AND ({Cadap.CodDocCst} LIKE '" & Funções.FixString(Texto) & "' OR " _
                                & "{Cadap.CodTipMov} LIKE '" & Funções.FixString(Texto) & "' OR {Cadap.CodRefere} LIKE '" & Funções.FixString(Texto) & "') "
                    '###########################################################################################################################


                    FiltroRegHH = Funções.LoadString("F0797") & " (" & ValorPesquisa & ")"

                    '###########################################################################################################################
                Case ProcurarEm.Items(1) 'Utilizador
                    '###########################################################################################################################
                    Condição = "AND Cadap.CodFunCnr LIKE '" & Funções.FixString(ValorPesquisa) & "' "
                    '###########################################################################################################################

                    CondImprimir = CondImprimir & "AND {Cadap.CodFunCnr} LIKE '" & Funções.FixString(Texto) & "' "
                    '###########################################################################################################################


                    FiltroRegHH = Funções.LoadString("F0849") & " (" & ValorPesquisa & ")"

                    '###########################################################################################################################
                Case ProcurarEm.Items(2) 'Ordem de Trabalho
                    '###########################################################################################################################
                    Condição = "AND Cadap.CodOrdClb LIKE '" & Funções.FixString(ValorPesquisa) & "' "
                    '###########################################################################################################################

                    CondImprimir = CondImprimir & "AND {Cadap.CodOrdClb} LIKE '" & Funções.FixString(Texto) & "' "
                    '###########################################################################################################################

                    FiltroRegHH = Funções.LoadString("F0812") & " (" & ValorPesquisa & ")"

                    '###########################################################################################################################
                Case ProcurarEm.Items(3) 'Objecto
                    '###########################################################################################################################
                    Condição = "AND Cadap.CodObjeto LIKE '" & Funções.FixString(ValorPesquisa) & "' "
                    '###########################################################################################################################

                    CondImprimir = CondImprimir & "AND {Cadap.CodObjeto} LIKE '" & Funções.FixString(Texto) & "' "
                    '###########################################################################################################################

                    FiltroRegHH = Funções.LoadString("F0625") & " (" & ValorPesquisa & ")"

                    '###########################################################################################################################
                Case ProcurarEm.Items(4) 'Entidade
                    '###########################################################################################################################
                    Condição = "AND (Cadap.CodCenCst LIKE '" & Funções.FixString(ValorPesquisa) & "' OR Cadap.CodCliNte LIKE '" & Funções.FixString(ValorPesquisa) & "') "
                    '###########################################################################################################################

                    CondImprimir = CondImprimir & "AND ({Cadap.CodCenCst} LIKE '" & Funções.FixString(Texto) & "' OR {Cadap.CodCliNte} LIKE '" & Funções.FixString(Texto) & "') "
                    '###########################################################################################################################

                    FiltroRegHH = Funções.LoadString("F0798") & " (" & ValorPesquisa & ")"

                    '###########################################################################################################################
                Case ProcurarEm.Items(5) 'Conta Modelo
                    '###########################################################################################################################
                    Condição = "AND Cadap.CodConta_ LIKE '" & Funções.FixString(ValorPesquisa) & "' "
                    '###########################################################################################################################

                    CondImprimir = CondImprimir & "AND {Cadap.CodConta_} LIKE '" & Funções.FixString(Texto) & "' "
                    '###########################################################################################################################

                    FiltroRegHH = Funções.LoadString("F0799") & " (" & ValorPesquisa & ")"

            End Select

            ' The organisation report gets the same SQL condition with no row limit.
            Principal.ImpRegHOrg.NRegistos = ""
            Principal.ImpRegHOrg.CondiçãoReg = Condição & CondObjecto & CondCadap

            NObjectos = True

            CarregarRegistos(Condição & CondObjecto & CondCadap)


            ' In "Parque" mode the header shows the object of the first result; because NObjectos
            ' is True, this does not reload the list.
            If Me.Tag = "Parque" AndAlso LVRegMaoObra.Items.Count <> 0 Then

                CarregarObjecto(LVRegMaoObra.Items(0).SubItems(7).Text)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens the single-object picker. On OK it loads the chosen object into the header first,
    ''' since VerificarObjecto reads CodObjecto.Tag. It then clears NObjectos, so the call to
    ''' CarregarObjecto inside VerificarObjecto reloads the rows.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        '################################################################################
        ' Selecciona um Objecto e Sistemas no Parque
        '################################################################################

        With Principal.SelObjectos

            .MultiObjectos = False

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                CarregarObjecto(.LVParam.SelectedItems(0).Text)

                NObjectos = False

                VerificarObjecto()

            End If

        End With

    End Sub

    ''' <summary>
    ''' Matches the code in CodObjecto.Tag against the main window's objects. If found, Reg (and in
    ''' tree mode TotalReg) point at it, it is selected there, and navigation is enabled. If not
    ''' found, or the main window has no objects, navigation is disabled and clear-filter enabled to
    ''' return. Either way the object is then loaded, with the rows reloaded when the caller cleared
    ''' NObjectos.
    ''' </summary>
    Public Sub VerificarObjecto()

        If Principal.ModoVisualizacaoObjectos = "Lista" Then

            With Principal.ListView

                If .Items.Count <> 0 Then

                    Dim LVItem As ListViewItem = New ListViewItem

                    ' Only an item whose text equals the code is taken.
                    LVItem = .FindItemWithText(CodObjecto.Tag, False, 0, False)

                    If LVItem Is Nothing Then

                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False


                        LimparFiltro.Enabled = True
                        LimparFiltroContextMenu.Enabled = True

                    Else

                        Reg = LVItem.Index
                        Registo.Text = (Reg + 1) & " / " & TotalReg

                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True

                        'Activa os Botões
                        '############################################################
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

        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then

            With Principal.TVObj

                If .Nodes(0).Nodes.Count <> 0 Then

                    Dim LVNode As New TreeNode

                    ' In tree mode the node is searched from under the first root, and TotalReg is
                    ' reset to the count of its siblings, since the node may sit under a different
                    ' parent than before.
                    LVNode = Parque.LocalizarPaiObjeto(.Nodes(0), CodObjecto.Tag)

                    If LVNode Is Nothing Then

                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False


                        LimparFiltro.Enabled = True
                        LimparFiltroContextMenu.Enabled = True

                    Else

                        Reg = LVNode.Index
                        TotalReg = LVNode.Parent.Nodes.Count

                        Registo.Text = (Reg + 1) & " / " & TotalReg

                        .SelectedNode = LVNode
                        .SelectedNode.EnsureVisible()

                        'Activa os Botões
                        '############################################################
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

#End Region

End Class
