' Drives a purchase-request browser form that shows one of three views in a single list view:
' requests, their article lines and their other lines, chosen by the Modulo string and three
' owner-drawn tab labels. The constructor builds the image list, the five request columns and
' their sort, and sets the filter buttons and the filter-set dialog to defaults. Each Activated
' event then relabels every control from resource strings and rebuilds the search fields and
' headers for the current view. It also locks the dialog to the login entity and either runs the
' first load or starts the background refresh worker. Closing and Escape both wait for that worker
' to stop, then hide the form, so the same instance and its state are reused.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ObsaRen

Partial Public Class PedidosCmp
    Inherits System.Windows.Forms.Form

#Region "Properties"

    ''' <summary>
    ''' One sorter per view, so each view keeps its own sort column and order; only the requests
    ''' sorter is attached to the list in the constructor, the other two are just configured there.
    ''' </summary>
    Private CSPedidos As New ListViewSorter
    Private CSPedidosArtigos As New ListViewSorter
    Private CSPedidosOutros As New ListViewSorter

    ''' <summary>
    ''' Hover flags for the painted tab labels, read by their Paint handlers to draw the silver
    ''' hover box; enter sets them only for a tab that is not the active view.
    ''' </summary>
    Private PosRatoArtigos As Boolean = False
    Private PosRatoOutros As Boolean = False
    Private PosRatoPedidos As Boolean = False

    Private DscParam As New DscParametros
    Private Encomendas As New ObsaRen.Encomendas
    Private Funções As New Functions
    Private Propriedades As New ObsaRen.Properties
    Private CarregarConjunto As Boolean = False
    Private Filtro As Boolean = False
    ''' <summary>
    ''' Starting language number, replaced by Propriedades.Idioma on every activation.
    ''' </summary>
    Private Idioma As Integer = 2
    Private LVColWidth As Boolean = True
    ''' <summary>
    ''' Current view, one of "Pedidos", "Artigos" or "Outros"; every branch in Activated tests these
    ''' exact strings, so any other value leaves captions, search fields and headers as they were.
    ''' </summary>
    Private Modulo As String = String.Empty
    Private NovoPedNotifier As String = String.Empty
    Public CarregamentoPedidos As String = String.Empty
    Private TotPedidos As New NroPedidos

    Public CondLoginEntidade As String = String.Empty
    Public CondPedidos As String = String.Empty
    Public CondPedidosArtigos As String = String.Empty
    Public CondPedidosOutros As String = String.Empty

    Public CondImpLoginEntidade As String = String.Empty
    Public CondImpPedidos As String = String.Empty
    Public CondImpPedidosArtigos As String = String.Empty
    Public CondImpPedidosOutros As String = String.Empty

    Public FiltroPedidos As String = String.Empty
    Public NovosPedidos As New List(Of String)

    ''' <summary>
    ''' Created once with the form and kept for its lifetime, so choices made in this dialog persist
    ''' between activations; Activated may lock its CBCentroCusto or CBCliente fields to the login
    ''' entity.
    ''' </summary>
    Private FConjuntoPedidosCmp As New ConjuntoPedidosCmp

    Private FImprimirPedidoCmp As New ImprimirPedidoCmp

#End Region

#Region "Start Form"

    ''' <summary>
    ''' Builds the form in its requests view. The product code is copied to the helper objects
    ''' first, ahead of the LoadString calls that follow. The sorter is attached before Sort and
    ''' SetSortIcon so the first sort uses its settings.
    ''' </summary>
    Sub New()

        InitializeComponent()

        ' Reduces flicker when the form itself repaints.
        Me.DoubleBuffered = True

        Encomendas.Produto = Principal.Produto
        Funções.Produto = Principal.Produto

        Propriedades.Produto = Principal.Produto

        Limpar.Enabled = False
        LimparMenuItem.Enabled = False

        ' A gray fore colour marks the search box as showing the prompt rather than user text;
        ' Activated tests this colour to decide whether to reload the prompt in the current
        ' language.
        ProcurarPor.ForeColor = Color.Gray
        ProcurarPor.Text = Funções.LoadString("F0363")

        With ProcurarEm
            .Items.Add(Funções.LoadString("F3182"))
            .Items.Add(Funções.LoadString("F0122"))
            .Items.Add(Funções.LoadString("F1663"))
            ' Index 2 picks the third search field, which matches the third list column added
            ' below.
            .SelectedIndex = 2
        End With

        ' The keys are the strings "0" to "6", but the legend code picks images by numeric index,
        ' so the order of these Add calls fixes which picture each index shows.
        With ImageList
            .Images.Add("0", My.Resources.OTCinzento)
            .Images.Add("1", My.Resources.OTVerde)
            .Images.Add("2", My.Resources.ObjectoInactivo)
            .Images.Add("3", My.Resources.OTEmCurso)
            .Images.Add("4", My.Resources.PedAtendido)
            .Images.Add("5", My.Resources.OTEncerrada)
            .Images.Add("6", My.Resources.OTAmarela)
        End With

        ListView = LVPedidos
        LVColWidth = True

        With LVPedidos
            .Clear()
            .View = View.Details
            .SmallImageList = ImageList
            .Columns.Add(Funções.LoadString("F3182"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0122"), 250, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F1663"), 355, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F3282"), 130, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0095"), 130, HorizontalAlignment.Left)
            ' Sorts on the fourth column, descending, with the Data flag on and Numeric off;
            ' SetSortIcon then marks that header with the matching arrow.
            CSPedidos.SortColumn = 3
            CSPedidos.Data = True
            CSPedidos.Numeric = False
            CSPedidos.Order = SortOrder.Descending
            .ListViewItemSorter = CSPedidos
            .Sort()
            .SetSortIcon(CSPedidos.SortColumn, CSPedidos.Order)
        End With
        ' Fits the column widths to the current size; the Resize handler calls the same routine
        ' again.
        Funções.RedimListView(LVPedidos)

        ' Each filter button has a menu twin whose Checked and Visible states are set alike. The
        ' article and other-line filters are hidden until those views are chosen. The Total
        ' filters, like the rejected, attended and concluded ones, are not checked here.
        PedPendentes.Checked = True
        PedPendentesMenuItem.Checked = True

        PedAprovados.Checked = True
        PedAprovadosMenuItem.Checked = True

        PedAtendimento.Checked = True
        PedAtendimentoMenuItem.Checked = True

        PedArtPorReceber.Checked = True
        PedArtPorReceber.Visible = False
        PedArtPorReceberMenuItem.Checked = True
        PedArtPorReceberMenuItem.Visible = False

        PedArtAtendimento.Checked = True
        PedArtAtendimento.Visible = False
        PedArtAtendimentoMenuItem.Checked = True
        PedArtAtendimentoMenuItem.Visible = False

        PedArtParcial.Checked = True
        PedArtParcial.Visible = False
        PedArtParcialMenuItem.Checked = True
        PedArtParcialMenuItem.Visible = False

        PedArtTotal.Visible = False
        PedArtTotalMenuItem.Visible = False

        PedOutroPorReceber.Checked = True
        PedOutroPorReceber.Visible = False
        PedOutroPorReceberMenuItem.Checked = True
        PedOutroPorReceberMenuItem.Visible = False

        PedOutroAtendimento.Checked = True
        PedOutroAtendimento.Visible = False
        PedOutroAtendimentoMenuItem.Checked = True
        PedOutroAtendimentoMenuItem.Visible = False

        PedOutroTotal.Visible = False
        PedOutroTotalMenuItem.Visible = False

        ' The article and other-line sorters start on column 1, descending, ready for when those
        ' views fill the list.
        CSPedidosArtigos.Data = True
        CSPedidosArtigos.Numeric = False
        CSPedidosArtigos.SortColumn = 1
        CSPedidosArtigos.Order = SortOrder.Descending

        CSPedidosOutros.Data = True
        CSPedidosOutros.Numeric = False
        CSPedidosOutros.SortColumn = 1
        CSPedidosOutros.Order = SortOrder.Descending

        ' The dialog check boxes mirror the filter buttons checked above, so the dialog and the
        ' toolbar start in agreement.
        With FConjuntoPedidosCmp
            .CBPendente.Checked = True
            .CBAprovado.Checked = True

            .CBArtPorReceber.Checked = True
            .CBArtAtendimento.Checked = True
            .CBArtParcial.Checked = True

            .CBOutroPorReceber.Checked = True
            .CBOutroAtendimento.Checked = True
        End With

        ' A HeaderHeight of 1 leaves the notifier header almost invisible, so only the title and
        ' body stand out; the close button is the only button shown.
        With PedNotifier
            .BodyColor = Color.White
            .ButtonHoverColor = Color.Gainsboro
            .ButtonBorderColor = Color.DarkGray
            .BorderColor = Color.DarkGray
            .ContentFont = New Font("Tahoma", 9)
            .ContentPadding = New Padding(10, 5, 10, 5)
            .HeaderColor = Color.WhiteSmoke
            .HeaderHeight = 1
            .ImagePadding = New Padding(10, 10, 10, 5)
            .ShowCloseButton = True
            .ShowGrip = False
            .ShowOptionsButton = False
            .TitleColor = Color.RoyalBlue
            .TitleFont = New Font("Segoe UI", 10, FontStyle.Bold)
            .TitlePadding = New Padding(10, 10, 10, 5)
            .TitleText = Funções.LoadString("F2164")
        End With

        ' Starts in the requests view, so Encomendar and its separator stay hidden; clicking the
        ' Artigos tab makes them visible.
        CarregamentoPedidos = "Principal"
        Modulo = "Pedidos"
        Encomendar.Visible = False
        Sep3.Visible = False
        EncomendarMenuItem.Visible = False
        Sep3MenuItem.Visible = False

        ' The result is ignored here; on the first show Activated repeats the check and loads only
        ' if it passes.
        VerificarCondPedidos(False)

        Filtro = False

        ' Default query order for requests: field DatNcsPed of table ReqCompra, descending.
        With OrdemPedidos
            .Tabela = "ReqCompra"
            .Campo = "DatNcsPed"
            .Ordem = SortDirection.DescendingOrder
        End With

        With FImprimirPedidoCmp
            .Opcao1.Checked = True
            .Opcao3.Checked = True
            .ParaEcra.Checked = True
        End With

        ' These flags steer the first Activated. PrimeiraVez makes it load directly.
        ' ActualizarPedidos False lets later activations start the background refresh.
        ActualizarPedidos = False
        CarregarNovosPedidos = True
        PrimeiraVez = True

    End Sub

    ''' <summary>
    ''' Runs on every activation, so product and language are read afresh each time the user returns
    ''' to the form. It relabels everything, adapts the view-specific parts, updates the set dialog,
    ''' and then loads or refreshes the list.
    ''' </summary>
    Private Sub PedidosCmp_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        Encomendas.Produto = Principal.Produto
        Funções.Produto = Principal.Produto

        Propriedades.Produto = Principal.Produto

        Idioma = Propriedades.Idioma

        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.PedCompra)
            Me.Text = .LoadString("F3273")

            Abrir.Text = .LoadString("F0086")
            Imprimir.Text = .LoadString("F0074")
            Encomendar.Text = .LoadString("F3324")
            EncNova.Text = .LoadString("F2718")
            EncSeleccionar.Text = .LoadString("F3320")
            If Modulo = "Pedidos" Then
                Ped.Text = .LoadString("F3273")
            ElseIf Modulo = "Artigos" Then
                Ped.Text = .LoadString("F0431")
            ElseIf Modulo = "Outros" Then
                Ped.Text = .LoadString("F0674")
            End If
            PedPendentes.Text = .LoadString("F2252")
            PedAprovados.Text = .LoadString("F2254")
            PedRejeitados.Text = .LoadString("F2255")
            PedAtendimento.Text = .LoadString("F1671")
            PedAtendidos.Text = .LoadString("F2256")
            PedConcluidos.Text = .LoadString("F2257")
            PedArtPorReceber.Text = .LoadString("F3202")
            PedArtAtendimento.Text = .LoadString("F1671")
            PedArtParcial.Text = .LoadString("F3203")
            PedArtTotal.Text = .LoadString("F3204")
            PedOutroPorReceber.Text = .LoadString("F3202")
            PedOutroAtendimento.Text = .LoadString("F1671")
            PedOutroTotal.Text = .LoadString("F3204")
            Ver.Text = .LoadString("F0508")
            VerLegenda.Text = .LoadString("F1706")
            LBEM.Text = .LoadString("F0362") & ":"
            Procurar.Text = .LoadString("F0003")
            Conjunto.Text = .LoadString("F0190")
            Limpar.Text = .LoadString("F0002")

            ' Each tab is as wide as its measured caption plus 20 pixels and sits right after the
            ' previous one at y 20. For example, if the Pedidos caption measures 80, that tab is
            ' 100 wide and Artigos starts at x 112.
            Pedidos.Size = New Size(.StringWidth(.LoadString("F3273")) + 20, 26)
            Pedidos.Text = .LoadString("F3273")
            Artigos.Location = New Point(12 + Pedidos.Width, 20)
            Artigos.Size = New Size(.StringWidth(.LoadString("F0431")) + 20, 26)
            Artigos.Text = .LoadString("F0431")
            Outros.Location = New Point(Artigos.Location.X + Artigos.Width, 20)
            Outros.Size = New Size(.StringWidth(.LoadString("F0674")) + 20, 26)
            Outros.Text = .LoadString("F0674")

            AbrirMenuItem.Text = .LoadString("F0086")
            ImprimirMenuItem.Text = .LoadString("F0074")
            EncomendarMenuItem.Text = .LoadString("F3324")
            EncNovaMenuItem.Text = .LoadString("F2718")
            EncSeleccionarMenuItem.Text = .LoadString("F3320")

            If Modulo = "Pedidos" Then
                PedidosMenuItem.Text = .LoadString("F3273")
            ElseIf Modulo = "Artigos" Then
                PedidosMenuItem.Text = .LoadString("F0431")
            ElseIf Modulo = "Outros" Then
                PedidosMenuItem.Text = .LoadString("F0674")
            End If
            PedPendentesMenuItem.Text = .LoadString("F2252")
            PedAprovadosMenuItem.Text = .LoadString("F2254")
            PedRejeitadosMenuItem.Text = .LoadString("F2255")
            PedAtendimentoMenuItem.Text = .LoadString("F1671")
            PedAtendidosMenuItem.Text = .LoadString("F2256")
            PedConcluidosMenuItem.Text = .LoadString("F2257")
            PedArtPorReceberMenuItem.Text = .LoadString("F3202")
            PedArtAtendimentoMenuItem.Text = .LoadString("F1671")
            PedArtParcialMenuItem.Text = .LoadString("F3203")
            PedArtTotalMenuItem.Text = .LoadString("F3204")
            PedOutroPorReceberMenuItem.Text = .LoadString("F3202")
            PedOutroAtendimentoMenuItem.Text = .LoadString("F1671")
            PedOutroTotalMenuItem.Text = .LoadString("F3204")
            VerMenuItem.Text = .LoadString("F0508")
            VerLegendaMenuItem.Text = .LoadString("F1706")
            ConjuntoMenuItem.Text = .LoadString("F0190")
            LimparMenuItem.Text = .LoadString("F0002")
            GBLegenda.Text = .LoadString("F1706")
        End With

        ' Only the gray prompt is reloaded; text the user typed is left alone.
        If ProcurarPor.ForeColor = Color.Gray Then
            ProcurarPor.Text = Funções.LoadString("F0363")
        End If

        If Modulo = "Pedidos" Then

            With ProcurarEm
                ' The selected search field is saved in Tag before the items are rebuilt and
                ' restored after, so a language change keeps the user's choice.
                .Tag = .SelectedIndex
                .Items.Clear()
                .Items.Add(Funções.LoadString("F3182"))
                .Items.Add(Funções.LoadString("F0122"))
                .Items.Add(Funções.LoadString("F1663"))
                .SelectedIndex = .Tag
            End With

            With LVPedidos
                .BeginUpdate()
                ' Headers are renamed only when the column count matches this view (5, 16 or 11),
                ' so columns left from another view are never given the wrong captions.
                If .Columns.Count = 5 Then
                    .Columns(0).Text = Funções.LoadString("F3182")
                    .Columns(1).Text = Funções.LoadString("F0122")
                    .Columns(2).Text = Funções.LoadString("F1663")
                    .Columns(3).Text = Funções.LoadString("F3282")
                    .Columns(4).Text = Funções.LoadString("F0095")
                End If
                .EndUpdate()
                .Show()
            End With
            Funções.SetDoubleBuffered(LVPedidos)

            ' Legend pictures change meaning per view: requests use images 1, 3 and 5 and show all
            ' legend entries, while the article and other views use 3, 6 and 1 and hide the
            ' rejected and attended entries.
            PBAprovado.Image = ImageList.Images(1)
            PBAtendimento.Image = ImageList.Images(3)
            PBConcluido.Image = ImageList.Images(5)
            PBRejeitado.Visible = True
            LBRejeitado.Visible = True
            PBAtendido.Visible = True
            LBAtendido.Visible = True

        ElseIf Modulo = "Artigos" Then
            With ProcurarEm
                .Tag = .SelectedIndex
                .Items.Clear()
                .Items.Add(Funções.LoadString("F3944"))
                .Items.Add(Funções.LoadString("F0045"))
                .Items.Add(Funções.LoadString("F3945"))
                .Items.Add(Funções.LoadString("F3946"))
                .Items.Add(Funções.LoadString("F1943"))
                .Items.Add(Funções.LoadString("F0050"))
                ' Two product codes get a different caption key for this field; the matching
                ' column header below makes the same choice, so the search list and header stay in
                ' step.
                .Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")))
                .Items.Add(Funções.LoadString("F0105"))
                .SelectedIndex = .Tag
            End With

            With LVPedidos
                .BeginUpdate()
                If .Columns.Count = 16 Then
                    .Columns(0).Text = Funções.LoadString("F3944")
                    .Columns(1).Text = Funções.LoadString("F3282")
                    .Columns(2).Text = Funções.LoadString("F0102")
                    .Columns(3).Text = Funções.LoadString("F0045")
                    .Columns(4).Text = Funções.LoadString("F0137")
                    .Columns(5).Text = Funções.LoadString("F3945")
                    .Columns(6).Text = Funções.LoadString("F3607")
                    .Columns(7).Text = Funções.LoadString("F2725")
                    .Columns(8).Text = Funções.LoadString("F3946")
                    .Columns(9).Text = Funções.LoadString("F2726")
                    .Columns(10).Text = Funções.LoadString("F0166")
                    .Columns(11).Text = Funções.LoadString("F0928")
                    .Columns(12).Text = Funções.LoadString("F1943")
                    .Columns(13).Text = Funções.LoadString("F0050")
                    .Columns(14).Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
                    .Columns(15).Text = Funções.LoadString("F0105")
                End If
                .EndUpdate()
                .Show()
            End With
            Funções.SetDoubleBuffered(LVPedidos)

            PBAprovado.Image = ImageList.Images(3)
            PBAtendimento.Image = ImageList.Images(6)
            PBConcluido.Image = ImageList.Images(1)
            PBRejeitado.Visible = False
            LBRejeitado.Visible = False
            PBAtendido.Visible = False
            LBAtendido.Visible = False

        ElseIf Modulo = "Outros" Then
            With ProcurarEm
                .Tag = .SelectedIndex
                .Items.Clear()
                .Items.Add(Funções.LoadString("F3182"))
                .Items.Add(Funções.LoadString("F0137"))
                .Items.Add(Funções.LoadString("F3946"))
                .Items.Add(Funções.LoadString("F0050"))
                .Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")))
                .Items.Add(Funções.LoadString("F0105"))
                .SelectedIndex = .Tag
            End With

            With LVPedidos
                .BeginUpdate()
                If .Columns.Count = 11 Then
                    .Columns(0).Text = Funções.LoadString("F3182")
                    .Columns(1).Text = Funções.LoadString("F3282")
                    .Columns(2).Text = Funções.LoadString("F0102")
                    .Columns(3).Text = Funções.LoadString("F0137")
                    .Columns(4).Text = Funções.LoadString("F2727")
                    .Columns(5).Text = Funções.LoadString("F3946")
                    .Columns(6).Text = Funções.LoadString("F2728")
                    .Columns(7).Text = Funções.LoadString("F0928")
                    .Columns(8).Text = Funções.LoadString("F0050")
                    .Columns(9).Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
                    .Columns(10).Text = Funções.LoadString("F0105")
                End If
                .EndUpdate()
                .Show()
            End With
            Funções.SetDoubleBuffered(LVPedidos)

            PBAprovado.Image = ImageList.Images(3)
            PBAtendimento.Image = ImageList.Images(6)
            PBConcluido.Image = ImageList.Images(1)
            PBRejeitado.Visible = False
            LBRejeitado.Visible = False
            PBAtendido.Visible = False
            LBAtendido.Visible = False

        End If

        ' Processes pending messages so the relabelled controls are drawn before the legend and
        ' loading work that follows.
        Application.DoEvents()

        ' Legend visibility comes from the stored PedidosCmpLegenda setting; the split container's
        ' second panel is collapsed when it is off.
        VerLegenda.Checked = Propriedades.PedidosCmpLegenda
        VerLegendaMenuItem.Checked = Propriedades.PedidosCmpLegenda
        SC1.Panel2Collapsed = Not Propriedades.PedidosCmpLegenda

        ' Actualiza conjunto
        With FConjuntoPedidosCmp

            ' When the login is bound to a specific entity, that filter is forced. Its check box
            ' is ticked and locked, its code field gets the entity code in Tag and its value as
            ' text, and the other entity filter is cleared and disabled. With an empty code, both
            ' check boxes are simply enabled, and any other Tag leaves the dialog unchanged.
            If Principal.LoginEntidade.Tag = "CenCusto" Then

                If Principal.LoginEntidade.CodeText <> "" Then
                    .CBCentroCusto.Enabled = False
                    .CBCentroCusto.Checked = True
                    .CenCusto.Enabled = True
                    .CodCenCusto.Enabled = True
                    .CodCenCusto.Tag = Principal.LoginEntidade.CodeText
                    .CodCenCusto.Text = Principal.LoginEntidade.ValueText
                    .CBCliente.Enabled = False
                    .CBCliente.Checked = False
                    .Cliente.Enabled = False
                    .CodCliente.Enabled = False
                    .CodCliente.Tag = ""
                    .CodCliente.Text = ""
                Else
                    .CBCentroCusto.Enabled = True
                    .CBCliente.Enabled = True
                End If

            ElseIf Principal.LoginEntidade.Tag = "Cliente" Then

                If Principal.LoginEntidade.CodeText <> "" Then
                    .CBCentroCusto.Enabled = False
                    .CBCentroCusto.Checked = False
                    .CenCusto.Enabled = False
                    .CodCenCusto.Enabled = False
                    .CodCenCusto.Tag = ""
                    .CodCenCusto.Text = ""
                    .CBCliente.Enabled = False
                    .CBCliente.Checked = True
                    .Cliente.Enabled = True
                    .CodCliente.Enabled = True
                    .CodCliente.Tag = Principal.LoginEntidade.CodeText
                    .CodCliente.Text = Principal.LoginEntidade.ValueText
                Else
                    .CBCentroCusto.Enabled = True
                    .CBCliente.Enabled = True
                End If

            End If

        End With

        ' The first activation loads the current view directly, but only if VerificarCondPedidos
        ' returns True. Later activations start the background refresh instead, skipped while
        ' ActualizarPedidos shows one in progress or while CarregarConjunto is set.
        If PrimeiraVez Then
            If VerificarCondPedidos(False) Then
                If Modulo = "Pedidos" Then
                    CarregarPedidos()
                ElseIf Modulo = "Artigos" Then
                    CarregarPedidosArtigos()
                ElseIf Modulo = "Outros" Then
                    CarregarPedidosOutros()
                End If
            End If
            PrimeiraVez = False
        Else
            If Not ActualizarPedidos And Not CarregarConjunto Then
                BWActualizarPedidos.RunWorkerAsync()
            End If
        End If

    End Sub

#End Region

#Region "End Form"

    ''' <summary>
    ''' Closing by the user is cancelled and the form only hidden, so this instance is reused. Its filters,
    ''' search text, the set dialog and the sort order survive until the next show, and Activated
    ''' runs again then.
    ''' </summary>
    Private Sub PedidosCmp_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' The wait is cooperative: after requesting cancellation, the loop pumps messages so the
        ' worker's completion can be handled on this thread and ActualizarPedidos can fall to
        ' False. Without DoEvents, the loop would block that handling.
        If ActualizarPedidos Then
            BWActualizarPedidos.CancelAsync()
            Do While ActualizarPedidos
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()
            Loop
        End If

        Me.Cursor = Cursors.Default
        ActualizarPedidos = False

        ' Only a close by the user becomes a hide; closes for other reasons, such as application
        ' shutdown, go ahead.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If

    End Sub

    ''' <summary>
    ''' Escape does the same wait for the refresh worker as closing, then hides the form directly
    ''' without raising FormClosing.
    ''' </summary>
    Private Sub PedidosCmp_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then

            If ActualizarPedidos Then
                BWActualizarPedidos.CancelAsync()
                Do While ActualizarPedidos
                    Me.Cursor = Cursors.WaitCursor
                    Application.DoEvents()
                Loop
            End If

            Me.Cursor = Cursors.Default
            ActualizarPedidos = False

            Me.Hide()

        End If

    End Sub

#End Region

#Region "Diverse"

    ''' <summary>
    ''' Refits the list columns to the new size.
    ''' </summary>
    Private Sub PedidosCmp_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        Funções.RedimListView(LVPedidos)

    End Sub

    ''' <summary>
    ''' The toolbar button and its menu item share this handler.
    ''' </summary>
    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, AbrirMenuItem.Click

        AbrirPedido()

    End Sub

    ''' <summary>
    ''' Switches to the article view on a left click. The previous view name is kept so only that
    ''' tab and this one are repainted. The hover flag is cleared so the now active tab is drawn
    ''' without the silver box. The Encomendar command is shown, and CarregarListView rebuilds the
    ''' list for the new view.
    ''' </summary>
    Private Sub Artigos_MouseDown(sender As Object, e As MouseEventArgs) Handles Artigos.MouseDown

        If e.Button <> MouseButtons.Left Then Exit Sub
        If Modulo = "Artigos" Then Exit Sub

        Dim Aux_Modulo As String = Modulo

        Modulo = "Artigos"

        CarregamentoPedidos = "Principal"

        PosRatoArtigos = False
        If Aux_Modulo = "Outros" Then
            Outros.Invalidate()
        ElseIf Aux_Modulo = "Pedidos" Then
            Pedidos.Invalidate()
        End If
        Artigos.Invalidate()

        Encomendar.Visible = True
        Sep3.Visible = True
        EncomendarMenuItem.Visible = True
        Sep3MenuItem.Visible = True

        CarregarListView()

    End Sub

    ''' <summary>
    ''' The hand cursor and hover box are shown only for an inactive tab, since clicking the active
    ''' one does nothing.
    ''' </summary>
    Private Sub Artigos_MouseEnter(sender As Object, e As EventArgs) Handles Artigos.MouseEnter

        If Modulo <> "Artigos" Then
            PosRatoArtigos = True
            Artigos.Invalidate()
            Me.Cursor = Cursors.Hand
        End If

    End Sub

    ''' <summary>
    ''' Always clears the hover state, even for the active tab, so no silver box is left behind.
    ''' </summary>
    Private Sub Artigos_MouseLeave(sender As Object, e As EventArgs) Handles Artigos.MouseLeave

        PosRatoArtigos = False
        Artigos.Invalidate()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub Artigos_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Artigos.Paint

        Dim Rect As Rectangle

        ' Drawn as the other tabs: a silver box while the mouse is over it, then the right divider
        ' and bottom line, and the caption black when this is the active module.
        If PosRatoArtigos Then
            ' The hover box is inset by 1 pixel and 4 pixels smaller. For example, a 100 by 26 tab
            ' gets a silver box at (1,1) sized 96 by 22, leaving the divider and bottom lines
            ' clear.
            Rect = New Rectangle(1, 1, sender.width - 4, sender.height - 4)
            e.Graphics.FillRectangle(Brushes.Silver, Rect)
            e.Graphics.DrawRectangle(Pens.Silver, Rect)
        Else
            Rect = New Rectangle(0, 0, sender.width, sender.height)
            e.Graphics.FillRectangle(SystemBrushes.Control, Rect)
        End If

        Rect = New Rectangle(0, 0, sender.width, sender.height)
        e.Graphics.DrawLine(Pens.Gray, New Point(Rect.X + Rect.Width - 1, 0), New Point(Rect.X + Rect.Width - 1, Rect.Height))
        e.Graphics.DrawLine(Pens.Gray, New Point(Rect.X, Rect.Height - 1), New Point(Rect.X + Rect.Width - 1, Rect.Height - 1))

        ' The caption is centred both ways in the client area; the StringFormat is disposed after
        ' drawing because it holds an unmanaged GDI+ resource.
        Dim SF As New StringFormat
        SF.Alignment = StringAlignment.Center
        SF.LineAlignment = StringAlignment.Center

        e.Graphics.DrawString(Artigos.Text, Artigos.Font, If(Modulo = "Artigos", Brushes.Black, Brushes.DimGray), Artigos.ClientRectangle, SF)
        SF.Dispose()


    End Sub

#End Region

End Class
