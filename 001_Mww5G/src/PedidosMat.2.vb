' A material-request window that lists requests in one of two modes: by request ("Pedidos") or by
' requested article ("Artigos"). The constructor builds the request list, sorters, filter
' defaults, popup notifier and child dialogs once. Every activation then reapplies the language
' strings, the warehouse-dependent actions and the login-entity filter locks. The first activation
' loads the list directly. Later activations refresh it through the background worker. Closing or
' Escape only hides the form, so its state survives. The custom-painted "Artigos" tab switches the
' mode and reloads the list.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.OleDb
Imports System.Resources
Imports System.IO.Ports
Imports ObsaRen

Partial Public Class PedidosMat
    Inherits System.Windows.Forms.Form

#Region " Variáveis "

    ''' <summary>
    ''' Sorter for the request view; the constructor sets it to sort column 4 as a date, descending.
    ''' </summary>
    Private CSPedidos As New ListViewSorter
    ''' <summary>
    ''' Sorter for the article view, set to column 1, descending, as a date; it is only configured
    ''' here, not attached to the list.
    ''' </summary>
    Private CSPedidosArtigos As New ListViewSorter

    Private DscParam As New DscParametros
    Private Funções As New Functions
    Private Materiais As New Materiais
    Private Propriedades As New Properties
    Private TotPedidos As New NroPedidos

    ''' <summary>
    ''' Hover flags for the two tab buttons; their Paint handlers read them to draw the silver
    ''' highlight.
    ''' </summary>
    Private PosRatoArtigos As Boolean = False
    Private PosRatoPedidos As Boolean = False
    ''' <summary>
    ''' While True, activation does not start the background refresh.
    ''' </summary>
    Private CarregarConjunto As Boolean = False
    Private Filtro As Boolean = False
    ''' <summary>
    ''' Overwritten from Propriedades.Idioma on every activation.
    ''' </summary>
    Private Idioma As Integer = 2
    Private LVColWidth As Boolean = True
    ''' <summary>
    ''' Current mode, "Pedidos" or "Artigos"; it chooses labels, legend icons, search fields and the
    ''' loader called on first activation.
    ''' </summary>
    Private Modulo As String = String.Empty
    Private NovoPedNotifier As String = String.Empty
    ''' <summary>
    ''' Set to "Principal" in the constructor and again on each switch to the article mode.
    ''' </summary>
    Public CarregamentoPedidos As String = String.Empty

    Public CodArmazem As String = String.Empty
    Public CondLoginEntidade As String = String.Empty
    Public CondPedidos As String = String.Empty
    Public CondPedidosArtigos As String = String.Empty

    Public CondImpLoginEntidade As String = String.Empty
    Public CondImpPedidos As String = String.Empty
    Public CondImpPedidosArtigos As String = String.Empty

    Public FiltroPedidos As String = String.Empty

    ''' <summary>
    ''' Public list of strings, empty until other code fills it.
    ''' </summary>
    Public NovosPedidos As New System.Collections.Generic.List(Of String)

    ''' <summary>
    ''' Both dialogs are created once with the form, so the checkbox states set in the constructor
    ''' persist between uses.
    ''' </summary>
    Private FConjuntoPedidosMat As New ConjuntoPedidosMat
    Private FImprimirPedidoMat As New ImprimirPedidoMat

#End Region

#Region " Janela "

    ''' <summary>
    ''' Runs once, and the form is hidden rather than closed, so these defaults apply only to the
    ''' first showing. Later showings keep whatever the user changed.
    ''' </summary>
    Public Sub New()

        ' Esta chamada é necessária ao Windows Form Designer.
        InitializeComponent()

        ' Adicione os códigos de inicialização depois da chamada a InitializeComponent().
        Me.DoubleBuffered = True

        'Idioma
        Funções.Produto = Principal.Produto
        Materiais.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        ' Nothing is filtered yet, so both Clear commands start disabled.
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False

        ' Grey text marks the placeholder; Activated only rewrites ProcurarPor while it is still
        ' grey, so typed text is kept.
        ProcurarPor.ForeColor = Color.Gray
        ProcurarPor.Text = Funções.LoadString("F0363") 'Procurar por ...

        ' Search-field choices in the same order as the first four list columns; index 2
        ' (Designação) is the default.
        With ProcurarEm
            .Items.Add(Funções.LoadString("F3182")) 'Grupo
            .Items.Add(Funções.LoadString("F0122")) 'Código
            .Items.Add(Funções.LoadString("F1663")) 'Designação
            .Items.Add(Funções.LoadString("F0105")) 'Fornecedor/Cliente
            .SelectedIndex = 2
        End With

        ' Keys "0" to "6" match the image indices used later for the legend, so the order of these
        ' adds matters.
        With ImageList
            .Images.Add("0", My.Resources.OTCinzento) 'Activo Cinzento  
            .Images.Add("1", My.Resources.OTVerde) 'Aprovada
            .Images.Add("2", My.Resources.ObjectoInactivo) 'Rejeitadas
            .Images.Add("3", My.Resources.OTEmCurso) 'Em Atendimento
            .Images.Add("4", My.Resources.PedAtendido) 'Atendido
            .Images.Add("5", My.Resources.OTEncerrada) 'Concluido
            .Images.Add("6", My.Resources.OTAmarela) 'Parcial
        End With

        ListView = LVPedidos

        LVColWidth = True
        ' Builds the six request columns in Details view; column 4 is the emission date, the fifth
        ' column added.
        With DirectCast(LVPedidos, ListView)
            .Clear()
            .View = View.Details
            .SmallImageList = ImageList

            .Columns.Add(Funções.LoadString("F3182"), 80, HorizontalAlignment.Left) 'Grupo
            .Columns.Add(Funções.LoadString("F0122"), 80, HorizontalAlignment.Left) 'Código
            .Columns.Add(Funções.LoadString("F1663"), 215, HorizontalAlignment.Left) 'Designação
            .Columns.Add(Funções.LoadString("F0105"), 220, HorizontalAlignment.Left) 'Fornecedor/Cliente
            .Columns.Add(Funções.LoadString("F3183"), 120, HorizontalAlignment.Left) 'Data Emissão 
            .Columns.Add(Funções.LoadString("F0095"), 100, HorizontalAlignment.Left) 'Estado

            ' Newest requests first: column 4 is compared as a date rather than as text or number,
            ' in descending order.
            CSPedidos.SortColumn = 4
            CSPedidos.Data = True
            CSPedidos.Numeric = False
            CSPedidos.Order = SortOrder.Descending

            .ListViewItemSorter = CSPedidos
            .Sort()

            ' Shows the arrow on the same column and direction the sorter uses, so the header
            ' matches the order.
            .SetSortIcon(CSPedidos.SortColumn, CSPedidos.Order)

        End With

        Funções.RedimListView(LVPedidos)

        ' Pending, approved and in-progress requests are checked by default on both toolbar and
        ' menu; the other state filters are not set here.
        PedPendentes.Checked = True
        PedPendentesMenuItem.Checked = True
        PedAprovados.Checked = True
        PedAprovadosMenuItem.Checked = True
        PedAtendimento.Checked = True
        PedAtendimentoMenuItem.Checked = True

        ' Article-state filters start checked but hidden, like the article-total entry, while the
        ' form starts in request mode.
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

        ' Configures the article-view sorter ahead of time: column 1, descending, compared as a
        ' date.
        CSPedidosArtigos.Data = True
        CSPedidosArtigos.Numeric = False
        CSPedidosArtigos.SortColumn = 1
        CSPedidosArtigos.Order = SortOrder.Descending

        'Conjuntos
        With FConjuntoPedidosMat
            ' Set-filter dialog defaults mirror the checked toolbar filters, for both request and
            ' article states.
            .CBPendente.Checked = True
            .CBAprovado.Checked = True
            .CBArtPorReceber.Checked = True
            .CBArtAtendimento.Checked = True
            .CBArtParcial.Checked = True
        End With

        'Popup Notifier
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
            .TitleText = Funções.LoadString("F2164") 'Novo(s) Pedidos(s) de Material! 
        End With

        CarregamentoPedidos = "Principal"
        Modulo = "Pedidos"

        ' Stock, purchase and warehouse-exit actions and their separators are hidden in request
        ' mode; switching to articles shows them again.
        StockArmazem.Visible = False
        Sep3.Visible = False
        PedCompra.Visible = False
        Sep4.Visible = False
        SaidaArmazem.Visible = False
        Sep5.Visible = False
        StockArmazemMenuItem.Visible = False
        Sep3MenuItem.Visible = False
        PedCompraMenuItem.Visible = False
        Sep4MenuItem.Visible = False
        SaidaArmazemMenuItem.Visible = False
        Sep5MenuItem.Visible = False

        ' Called here only for its side effects; its Boolean result is ignored, unlike in
        ' Activated, where it decides whether to load.
        VerificarCondPedidos(False)

        Filtro = False

        ' Initial query ordering: field DatNcsPed of table Req_Saida, descending, matching the
        ' date sort of the list.
        With OrdemPedidos
            .Tabela = "Req_Saida"
            .Campo = "DatNcsPed"
            .Ordem = SortDirection.DescendingOrder
        End With

        With FImprimirPedidoMat
            .Opcao1.Checked = True
            .Opcao3.Checked = True
            .ParaEcra.Checked = True
        End With

        ' PrimeiraVez makes the first activation do a direct load; after that, activations refresh
        ' in the background.
        CarregarNovosPedidos = True

        PrimeiraVez = True

    End Sub

    Private Sub PedidosMat_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Produto is copied again on every activation, so a change in Principal.Produto after
        ' construction reaches these helpers.
        Funções.Produto = Principal.Produto
        Materiais.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        Idioma = Propriedades.Idioma

        With Funções

            ' All captions are reloaded on each activation, so a language change made while the
            ' form was hidden shows the next time it is activated.
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.PedMaterial)
            Me.Text = .LoadString("F2164") 'Pedidos de Material
            Abrir.Text = .LoadString("F0086") 'Abrir
            Imprimir.Text = .LoadString("F0074") 'Imprimir
            StockArmazem.Text = .LoadString("F1973") 'Stock no Armazém
            PedCompra.Text = .LoadString("F3273") 'Pedido de Compra
            PedCompraNovo.Text = .LoadString("F3283") 'Novo Pedido de Compra ao Fornecedor
            PedCompraSel.Text = .LoadString("F3340") 'Pedidos de Compra Selecionados
            SaidaArmazem.Text = .LoadString("F1985") 'Registo de Saída de Material do Armazém

            ' Caption depends on the mode; any other Modulo value leaves the previous text in
            ' place.
            If Modulo = "Pedidos" Then
                Ped.Text = .LoadString("F3215") 'Pedido de Material
            ElseIf Modulo = "Artigos" Then
                Ped.Text = .LoadString("F0431") 'Pedidos por Artigo
            End If

            PedPendentes.Text = .LoadString("F2252") 'Pendentes
            PedAprovados.Text = .LoadString("F2254") 'Aprovados
            PedRejeitados.Text = .LoadString("F2255") 'Rejeitados
            PedAtendimento.Text = .LoadString("F1671") 'Em atendimento
            PedAtendidos.Text = .LoadString("F2256") 'Atendidos
            PedConcluidos.Text = .LoadString("F2257") 'Concluídos

            PedArtPorReceber.Text = .LoadString("F3202") 'Por Receber
            PedArtAtendimento.Text = .LoadString("F1671") 'Em atendimento
            PedArtParcial.Text = .LoadString("F3203") 'Atendidos
            PedArtTotal.Text = .LoadString("F3204") 'Concluídos

            Ver.Text = .LoadString("F0508") 'Ver
            VerLegenda.Text = .LoadString("F1706") 'Legenda

            LBEM.Text = .LoadString("F0362") + ":" 'Em
            Procurar.Text = .LoadString("F0003") 'Procurar
            Conjunto.Text = .LoadString("F0190") 'Conjunto
            Limpar.Text = .LoadString("F0002") 'Limpar

            ' Tab widths follow their localised text plus 20 px. Example: text 120 px wide gives
            ' Pedidos 140 px, and Artigos then starts at x = 12 + 140 = 152 px.
            Pedidos.Size = New Size(.StringWidth(.LoadString("F2164")) + 20, 26) 'Pedidos de Material
            Pedidos.Text = .LoadString("F2164")
            Artigos.Location = New Point(12 + Pedidos.Width, 20)
            Artigos.Size = New Size(.StringWidth(.LoadString("F0431")) + 20, 26) 'Pedidos por Artigo
            Artigos.Text = .LoadString("F0431")

            AbrirMenuItem.Text = .LoadString("F0086") 'Abrir
            ImprimirMenuItem.Text = .LoadString("F0074") 'Imprimir
            StockArmazemMenuItem.Text = .LoadString("F1973") 'Stock no Armazém
            PedCompraMenuItem.Text = .LoadString("F3273") 'Pedido de Compra
            PedCompraNovoMenuItem.Text = .LoadString("F3283") 'Novo Pedido de Compra ao Fornecedor
            PedCompraSelMenuItem.Text = .LoadString("F3340") 'Pedidos de Compra Selecionados
            SaidaArmazemMenuItem.Text = .LoadString("F1985") 'Registo de Saída de Material do Armazém

            If Modulo = "Pedidos" Then
                PedidosMenuItem.Text = .LoadString("F3215") 'Pedido de Material
            ElseIf Modulo = "Artigos" Then
                PedidosMenuItem.Text = .LoadString("F0431") 'Pedidos por Artigo
            End If

            PedPendentesMenuItem.Text = .LoadString("F2252") 'Pendentes
            PedAprovadosMenuItem.Text = .LoadString("F2254") 'Aprovados
            PedRejeitadosMenuItem.Text = .LoadString("F2255") 'Rejeitados
            PedAtendimentoMenuItem.Text = .LoadString("F1671") 'Em atendimento
            PedAtendidosMenuItem.Text = .LoadString("F2256") 'Atendidos
            PedConcluidosMenuItem.Text = .LoadString("F2257") 'Concluídos

            PedArtPorReceberMenuItem.Text = .LoadString("F3202") 'Por Receber
            PedArtAtendimentoMenuItem.Text = .LoadString("F1671") 'Em atendimento
            PedArtParcialMenuItem.Text = .LoadString("F3203") 'Atendidos
            PedArtTotalMenuItem.Text = .LoadString("F3204") 'Concluídos

            VerMenuItem.Text = .LoadString("F0508") 'Ver
            VerLegendaMenuItem.Text = .LoadString("F1706") 'Legenda
            ConjuntoMenuItem.Text = .LoadString("F0190") 'Conjunto
            LimparMenuItem.Text = .LoadString("F0002") 'Limpar

            GBLegenda.Text = .LoadString("F1706") 'Legenda

        End With

        'Pedidos/Requisições de Compra
        If String.IsNullOrEmpty(Propriedades.Armazem) Then
            ' With no warehouse in the properties, purchase and warehouse-exit are disabled in
            ' both toolbar and menu. The Else re-enables them once a warehouse is set.
            PedCompra.Enabled = False
            PedCompraMenuItem.Enabled = False
            SaidaArmazem.Enabled = False
            SaidaArmazemMenuItem.Enabled = False
        Else
            PedCompra.Enabled = True
            PedCompraMenuItem.Enabled = True
            SaidaArmazem.Enabled = True
            SaidaArmazemMenuItem.Enabled = True
        End If

        'Idioma
        If ProcurarPor.ForeColor = Color.Gray Then
            ' Refreshes the placeholder in the current language only while it is still grey, that
            ' is, while the user has not typed.
            ProcurarPor.Text = Funções.LoadString("F0363") 'Procurar por ...
        End If

        If Modulo = "Pedidos" Then

            With ProcurarEm
                ' Items.Clear resets the selection, so the index is saved in Tag and restored
                ' after the localised items are re-added.
                .Tag = .SelectedIndex
                .Items.Clear()
                .Items.Add(Funções.LoadString("F3182")) 'Grupo
                .Items.Add(Funções.LoadString("F0122")) 'Código
                .Items.Add(Funções.LoadString("F1663")) 'Designação
                .Items.Add(Funções.LoadString("F0105")) 'Fornecedor/Cliente
                .SelectedIndex = .Tag
            End With

            With LVPedidos
                ' BeginUpdate/EndUpdate stop the list repainting once per renamed column header.
                .BeginUpdate()
                .Columns(0).Text = Funções.LoadString("F3182") 'Grupo
                .Columns(1).Text = Funções.LoadString("F0122") 'Código
                .Columns(2).Text = Funções.LoadString("F1663") 'Designação
                .Columns(3).Text = Funções.LoadString("F0105") 'Fornecedor/Cliente
                .Columns(4).Text = Funções.LoadString("F3183") 'Data de Emissão
                .Columns(5).Text = Funções.LoadString("F0095") 'Estado
                .EndUpdate()
                .Show()
            End With

            ' The same three legend boxes show different states per mode. In request mode they
            ' show images 1, 3 and 5 (approved, in progress, concluded). In article mode they show
            ' 3, 6 and 1.
            PBAprovado.Image = ImageList.Images(1)
            PBAtendimento.Image = ImageList.Images(3)
            PBConcluido.Image = ImageList.Images(5)

            ' The rejected and attended legend entries only apply to requests, so article mode
            ' hides them.
            PBRejeitado.Visible = True
            LBRejeitado.Visible = True
            PBAtendido.Visible = True
            LBAtendido.Visible = True

        ElseIf Modulo = "Artigos" Then

            With ProcurarEm
                .Tag = .SelectedIndex
                .Items.Clear()
                .Items.Add(Funções.LoadString("F3182")) 'Grupo
                .Items.Add(Funções.LoadString("F0045")) 'Codigo
                .Items.Add(Funções.LoadString("F0049")) 'Designação
                .SelectedIndex = .Tag
            End With

            With LVPedidos
                .BeginUpdate()
                .Columns(0).Text = Funções.LoadString("F3182") 'Grupo
                ' In article mode the list is labelled with ten columns: operation, quantities
                ' asked, received, transferred and pending, request date and description.
                .Columns(1).Text = Funções.LoadString("F3282") 'Operação
                .Columns(2).Text = Funções.LoadString("F0102")
                .Columns(3).Text = Funções.LoadString("F0045")
                .Columns(4).Text = Funções.LoadString("F3607") 'Qtd. Pedida
                .Columns(5).Text = Funções.LoadString("F2725") 'Qtd. Recebida
                .Columns(6).Text = Funções.LoadString("F2726") 'Qtd. Transferida
                .Columns(7).Text = Funções.LoadString("F0166") 'Qtd. Pendente
                .Columns(8).Text = Funções.LoadString("F0928") 'Data Pedido
                .Columns(9).Text = Funções.LoadString("F0049")
                .EndUpdate()
                .Show()
            End With

            PBAprovado.Image = ImageList.Images(3)
            PBAtendimento.Image = ImageList.Images(6)
            PBConcluido.Image = ImageList.Images(1)

            PBRejeitado.Visible = False
            LBRejeitado.Visible = False
            PBAtendido.Visible = False
            LBAtendido.Visible = False

        End If

        Funções.SetDoubleBuffered(LVPedidos)
        ' Lets pending messages, including repaints, run before the possibly long load below.
        Application.DoEvents()

        ' The legend's visibility comes from a stored property; the legend panel is collapsed when
        ' it is off.
        VerLegenda.Checked = Propriedades.PedidosMatLegenda
        VerLegendaMenuItem.Checked = Propriedades.PedidosMatLegenda
        SC1.Panel2Collapsed = Not Propriedades.PedidosMatLegenda

        With FConjuntoPedidosMat

            ' A login bound to a cost centre with a code forces the cost-centre filter on with
            ' that entity and locks it. It also switches the client filter off and clears it. With
            ' an empty code both checkboxes stay free.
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
                ' The same rule mirrored for a login bound to a client. Any other Tag leaves the
                ' set-filter dialog untouched.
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

        ' First activation loads synchronously, and only when the condition check succeeds.
        ' PrimeiraVez is cleared either way, so a failed check is not retried through this branch.
        If PrimeiraVez Then
            If VerificarCondPedidos(False) Then
                If Modulo = "Pedidos" Then
                    CarregarPedidos()
                ElseIf Modulo = "Artigos" Then
                    CarregarPedidosArtigos()
                End If
            End If
            PrimeiraVez = False
        Else
            ' RunWorkerAsync throws if the worker is already running, hence the IsBusy test. A set
            ' load in progress (CarregarConjunto) also suppresses this refresh.
            If Not BWActualizarPedidos.IsBusy AndAlso Not CarregarConjunto Then BWActualizarPedidos.RunWorkerAsync()
        End If

    End Sub

    Private Sub PedidosMat_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Runs for every close reason, not only user closing, before deciding whether to cancel.
        CancelarPedidosMat()
        ' Closing by the user is cancelled and the window only hidden, so the same instance, with its filters,
        ' mode and list, is reused the next time it is shown.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If

    End Sub

    Private Sub PedidosMat_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape acts like a user close: it cancels pending work and hides the form without
        ' disposing it.
        If e.KeyCode = Keys.Escape Then
            CancelarPedidosMat()
            Me.Hide()
        End If

    End Sub

    Private Sub PedidosMat_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Column widths are recomputed for the new list size.
        Funções.RedimListView(LVPedidos)

    End Sub

    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abrir.Click, AbrirMenuItem.Click

        ' Toolbar and context menu share the same open action.
        AbrirPedido()

    End Sub

    Private Sub Artigos_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Artigos.MouseDown

        Dim SModulo As String = ""

        ' Only a left click on a tab that is not already active switches the mode, so clicking the
        ' active tab does not reload.
        If e.Button = Windows.Forms.MouseButtons.Left Then

            If Modulo <> "Artigos" Then

                ' The old mode is kept only to know which tab needs repainting in its inactive
                ' colour.
                SModulo = Modulo

                Modulo = "Artigos"

                CarregamentoPedidos = "Principal"

                ' Clears hover so the tab repaints as active rather than highlighted.
                PosRatoArtigos = False

                If SModulo = "Pedidos" Then
                    Pedidos.Invalidate()
                End If

                Artigos.Invalidate()

                'Stock
                StockArmazem.Visible = True
                Sep3.Visible = True
                PedCompra.Visible = True
                Sep4.Visible = True
                SaidaArmazem.Visible = True
                Sep5.Visible = True

                ' The context menu gets the same stock, purchase and exit entries that the toolbar
                ' just showed.
                StockArmazemMenuItem.Visible = True
                Sep3MenuItem.Visible = True
                PedCompraMenuItem.Visible = True
                Sep4MenuItem.Visible = True
                SaidaArmazemMenuItem.Visible = True
                Sep5MenuItem.Visible = True

                ' Reloads the list for the new mode.
                CarregarListView()

            End If

        End If

    End Sub

    Private Sub Artigos_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Artigos.MouseEnter

        ' The active tab gets no hover highlight or hand cursor.
        If Modulo <> "Artigos" Then
            PosRatoArtigos = True
            Artigos.Invalidate()
            Me.Cursor = Cursors.Hand
        End If

    End Sub

    Private Sub Artigos_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Artigos.MouseLeave

        ' Leaving always clears hover, even on the active tab, so the flag never stays set.
        PosRatoArtigos = False
        Artigos.Invalidate()
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub Artigos_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Artigos.Paint

        Dim Rc As Rectangle
        Dim SF As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}

        ' Hover fill is inset by one pixel and shrunk by four. Example: a 140x26 tab gets a 136x22
        ' silver box at (1,1), outlined in the same colour.
        If PosRatoArtigos Then
            Rc = New Rectangle(1, 1, sender.width - 4, sender.height - 4)
            e.Graphics.FillRectangle(Brushes.Silver, Rc)
            e.Graphics.DrawRectangle(Pens.Silver, Rc)
        Else
            Rc = New Rectangle(0, 0, sender.width, sender.height)
            e.Graphics.FillRectangle(SystemBrushes.Control, Rc)
        End If

        ' Right and bottom grey edges sit at width-1 and height-1, e.g. x = 139 and y = 25 on a
        ' 140x26 tab, so they fall inside the control.
        Rc = New Rectangle(0, 0, sender.width, sender.height)
        e.Graphics.DrawLine(Pens.Gray, New Point(Rc.X + Rc.Width - 1, 0), New Point(Rc.X + Rc.Width - 1, Rc.Height)) 'DIREITO 
        e.Graphics.DrawLine(Pens.Gray, New Point(Rc.X, Rc.Height - 1), New Point(Rc.X + Rc.Width - 1, Rc.Height - 1)) 'Baixo

        ' Text is centred both ways; black marks the active tab, dim grey the inactive one.
        e.Graphics.DrawString(Artigos.Text, Artigos.Font, If(Modulo = "Artigos", Brushes.Black, Brushes.DimGray), Artigos.ClientRectangle, SF)
        ' The StringFormat is created on each paint, so it is disposed here each time.
        SF.Dispose()


    End Sub

#End Region

End Class
