' Lists the work orders of the object chosen in the main window, with state filters, work-type
' filters and a filter set dialog. The constructor creates the helper objects, checks every state
' filter in both menus and the dialog, and registers the state icons. Load then localises the
' texts, shows the executed and approved states per OTParam, and loads the work types. It also
' builds the sorted list columns and the print order, locks the dialog to the login's cost centre
' or client, and only then calls AbrirObjecto to fill LVOT.
Partial Public Class OT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the objects the form works with (its ReadOnly fields) and starts with every order state
    ''' shown, in the toolbar, the context menu and the set dialog alike.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        DscParam = New DscParametros
        Encomendas = New Encomendas With {.Produto = Principal.Produto}
        Funções = New Functions With {.Produto = Principal.Produto}
        Parque = New Parque With {.Produto = Principal.Produto}
        Propriedades = New Properties With {.Produto = Principal.Produto}
        Trabalhos = New Trabalhos With {.Produto = Principal.Produto}
        CSOT = New ListViewSorter
        ' The set dialog is created once here and kept for the life of the form, so its checkbox
        ' states persist between openings.
        FConjuntoTrabalhos = New ConjuntoTrabalhos With {.Tag = "Parque"}
        LTipoTrabalhos = New List(Of TTrabalho)
        OTParam = New OTParam
        ' No filter is set yet, since FiltroOT starts empty in Load, so both clear-filter entries
        ' begin disabled.
        LimparFiltro.Enabled = False
        LimparFiltroMenuItem.Enabled = False
        ' Toolbar and context menu each hold the same seven state items. All fourteen start
        ' checked so the two menus agree, and Load later copies the toolbar texts onto the menu
        ' items.
        For Each Item As ToolStripMenuItem In {EstadoOTProgramada, EstadoOTEmCurso, EstadoOTExecutada, EstadoOTAprovada, EstadoOTTerminada, EstadoOTNaoRealizada, EstadoOTEncerrada,
                                               EstadoOTProgramadaMenuItem, EstadoOTEmCursoMenuItem, EstadoOTExecutadaMenuItem, EstadoOTAprovadaMenuItem, EstadoOTTerminadaMenuItem, EstadoOTNaoRealizadaMenuItem, EstadoOTEncerradaMenuItem}
            Item.Checked = True
        Next
        ' These are the dialog's seven state boxes, one per state in the menus, also all checked.
        For Each Opcao As CheckBox In {FConjuntoTrabalhos.OTProgramada, FConjuntoTrabalhos.OTCurso, FConjuntoTrabalhos.OTExecutada, FConjuntoTrabalhos.OTAprovada, FConjuntoTrabalhos.OTTerminada, FConjuntoTrabalhos.OTNaoRealizada, FConjuntoTrabalhos.OTEncerrada}
            Opcao.Checked = True
        Next
        ' Key = index: CarregarOT sets ImageIndex by these numbers.
        With ImageList
            .Images.Add("0", My.Resources.OTPlaneadoVerde26)
            .Images.Add("1", My.Resources.OTPlaneadoAmarelo26)
            .Images.Add("2", My.Resources.OTPlaneadoVermelho26)
            .Images.Add("3", My.Resources.OTEmCurso26)
            .Images.Add("4", My.Resources.OTterminado26)
            .Images.Add("5", My.Resources.OTEmCursoAtrasado26)
            .Images.Add("6", My.Resources.OTNaoRealizada26)
            .Images.Add("7", My.Resources.OTEncerrada26)
            .Images.Add("8", My.Resources.OTPlaneadoLaranja26)
            .Images.Add("9", My.Resources.EncRecParcial26)
            .Images.Add("10", My.Resources.EncRecebida26)
        End With
    End Sub

    ''' <summary>
    ''' Texts, work types and columns, then the orders of the object chosen in the main window
    ''' (AbrirObjecto), as HistOT does for the closed orders.
    ''' </summary>
    Private Sub OT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor = Cursors.WaitCursor
        Idioma = Propriedades.Idioma
        ' Replaces the empty OTParam made in the constructor with the stored settings. The Visible
        ' lines below depend on this order.
        OTParam = Propriedades.OTParam
        With Funções
            ' The title of the main window's menu entry that opens this form.
            Text = .LoadString("F0432")
            Novo.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Repetir.Text = .LoadString("F0361")
            Excluir.Text = .LoadString("F0089")
            Imprimir.Text = .LoadString("F0074")
            EstadoOT.Text = .LoadString("F0416")
            EstadoOTProgramada.Text = .LoadString("F0417")
            EstadoOTEmCurso.Text = .LoadString("F0418")
            EstadoOTExecutada.Text = .LoadString("F4019")
            EstadoOTAprovada.Text = .LoadString("F4020")
            EstadoOTTerminada.Text = .LoadString("F0419")
            EstadoOTNaoRealizada.Text = .LoadString("F2349")
            EstadoOTEncerrada.Text = .LoadString("F2943")
            TiposTrabalho.Text = .LoadString("F0245")
            MoveFirst.Text = .LoadString("F0186")
            MovePrevious.Text = .LoadString("F0187")
            MoveNext.Text = .LoadString("F0188")
            MoveLast.Text = .LoadString("F0189")
            Conjunto.Text = .LoadString("F0190")
            LimparFiltro.Text = .LoadString("F0002")
            ' The products AWW and AWWE use another label for the object. The first list column at
            ' 303 applies the same test, so label and header match.
            Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
            ' The context menu reuses the toolbar texts, so each string is loaded only once.
            NovoMenuItem.Text = Novo.Text
            AbrirMenuItem.Text = Abrir.Text
            RepetirMenuItem.Text = Repetir.Text
            ExcluirMenuItem.Text = Excluir.Text
            ImprimirMenuItem.Text = Imprimir.Text
            EstadoOTMenuItem.Text = EstadoOT.Text
            EstadoOTProgramadaMenuItem.Text = EstadoOTProgramada.Text
            EstadoOTEmCursoMenuItem.Text = EstadoOTEmCurso.Text
            EstadoOTExecutadaMenuItem.Text = EstadoOTExecutada.Text
            EstadoOTAprovadaMenuItem.Text = EstadoOTAprovada.Text
            EstadoOTTerminadaMenuItem.Text = EstadoOTTerminada.Text
            EstadoOTNaoRealizadaMenuItem.Text = EstadoOTNaoRealizada.Text
            EstadoOTEncerradaMenuItem.Text = EstadoOTEncerrada.Text
            TiposTrabalhoMenuItem.Text = TiposTrabalho.Text
            ConjuntoMenuItem.Text = Conjunto.Text
            LimparFiltroMenuItem.Text = LimparFiltro.Text
        End With
        ' The executed and approved states exist only with their workflow on.
        EstadoOTExecutada.Visible = OTParam.EstadoExecutar
        EstadoOTExecutadaMenuItem.Visible = OTParam.EstadoExecutar
        EstadoOTAprovada.Visible = OTParam.EstadoAprovar
        EstadoOTAprovadaMenuItem.Visible = OTParam.EstadoAprovar
        CarregarTiposTrabalho()
        ListView = LVOT
        With LVOT
            ' Clear removes columns as well as items, so the nine columns added here are the full
            ' set, indexes 0 to 8.
            .Clear()
            .View = View.Details
            .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0050"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 120, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0105"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0755"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0095"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0417"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0123"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0124"), 90, HorizontalAlignment.Left)
            ' The initial sort is descending on column 6, the one headed F0417, the same text as
            ' the programmed state. SetSortIcon shows it on that header.
            CSOT.SortColumn = 6
            CSOT.Data = True
            CSOT.Numeric = False
            CSOT.Order = SortOrder.Descending
            .ListViewItemSorter = CSOT
            ' The list is still empty here. With ListViewItemSorter set, the items AbrirObjecto
            ' adds later are kept in this order.
            .Sort()
            .SetSortIcon(CSOT.SortColumn, CSOT.Order)
        End With
        CondImprimir = ""
        FiltroOT = ""
        ' Printed reports order by Calibra.DatProClb ascending, independently of the list's sort.
        With OrdemImprimir
            .Tabela = "Calibra"
            .Campo = "DatProClb"
            .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End With
        ' A login bound to a cost centre or a client forces that filter, locked, in the set dialog.
        With FConjuntoTrabalhos
            ' Tag holds one value, so at most one of the two flags is true. With a client login,
            ' CBCliente is checked and disabled and CodCliente holds the login's code and name.
            ' The cost-centre part is unchecked and disabled.
            Dim CenCusto As Boolean = Principal.LoginEntidade.Tag = "CenCusto" AndAlso Principal.LoginEntidade.CodeText <> ""
            Dim Cliente As Boolean = Principal.LoginEntidade.Tag = "Cliente" AndAlso Principal.LoginEntidade.CodeText <> ""
            If CenCusto Or Cliente Then
                .CBCentroCusto.Enabled = False
                .CBCentroCusto.Checked = CenCusto
                .CenCusto.Enabled = CenCusto
                .CodCenCusto.Enabled = CenCusto
                .CodCenCusto.Tag = If(CenCusto, Principal.LoginEntidade.CodeText, "")
                .CodCenCusto.Text = If(CenCusto, Principal.LoginEntidade.ValueText, "")
                .CBCliente.Enabled = False
                .CBCliente.Checked = Cliente
                .Cliente.Enabled = Cliente
                .CodCliente.Enabled = Cliente
                .CodCliente.Tag = If(Cliente, Principal.LoginEntidade.CodeText, "")
                .CodCliente.Text = If(Cliente, Principal.LoginEntidade.ValueText, "")
            End If
        End With
        ' Called last, after the sorter, the filters and the locked entity are set, so the first
        ' load already applies them.
        AbrirObjecto()
        Cursor = Cursors.Default
    End Sub

End Class
