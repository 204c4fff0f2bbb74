' Prepares the request-management form for first display. It builds the columns of the request
' list, sorts the list newest first, and loads the status images. It sets defaults for the filter
' menus, the set and print dialogs, the sort order and the notifier style. The helper objects
' receive the product from Principal before the constructor uses Propriedades to build date
' formats. It ends by flagging that new requests should be loaded and that the first pass has not
' yet happened.
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.CallType
Imports CrystalDecisions.Shared.ParameterDiscreteValue
Imports System.Drawing.Text

Partial Public Class PedidosMan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These helpers are built by field initializers, which run before the constructor body, so
    ''' their Produto is only assigned in New after InitializeComponent.
    ''' </summary>
    Private ReadOnly DscParam As New ObsaRen.DscParametros
    Private ReadOnly Funcoes As New ObsaRen.Functions
    Private ReadOnly Propriedades As New ObsaRen.Properties
    Private ReadOnly Trabalhos As New ObsaRen.Trabalhos

    Private Conjunto As Boolean = False
    Private Idioma As Integer = 2                       ' Idioma Predefinido
    Private LVColWidth As Boolean = True

    Private NovoPedNotifier As String = String.Empty
    Private PedidosManParam As New ObsaRen.PedidosManParam
    Private PedidosManReg As New ObsaRen.PedidosManReg
    Private TotPedidos As New NroPedidos

    ''' <summary>
    ''' Both child forms are created once per instance and reused, so the checkbox defaults set in
    ''' the constructor persist between openings.
    ''' </summary>
    Private ReadOnly FConjuntoPedidos As New ConjuntoPedidos
    Private ReadOnly FImprimirPedido As New ImprimirPedido

    ' Variaveis de Filtros de condição WHERE
    Public CondLoginEntidade As String = String.Empty
    Public CondPedidos As String = String.Empty

    ' Variaveis de Condições de Impressão do Report
    Public CondImpLoginEntidade As String = String.Empty
    Public CondImpPedidos As String = String.Empty
    Public FiltroPedidos As String = String.Empty

    ' Gere alterações sobre os Pedidos da DTab
    Public CarregarNovosPedidos As Boolean = True
    ''' <summary>
    ''' Holds request numbers as integers.
    ''' </summary>
    Public NovosPedidos As New List(Of Integer)
    Public PrimeiraVez As Boolean = True


    Public Sub New()
        ' This is only a staging list; the columns are handed to AllColumns and the list is then
        ' cleared.
        Dim Tabela As Generic.List(Of BrightIdeasSoftware.OLVColumn) = New Generic.List(Of BrightIdeasSoftware.OLVColumn)

        InitializeComponent()

        Funcoes.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        Trabalhos.Produto = Principal.Produto

        Me.ProcurarPor.ForeColor = Color.Gray
        Me.LBLimpar.Enabled = False
        Me.CMListagemLimpar.Enabled = False
        LVColWidth = True

        ' The format pads the number to five digits, so 42 shows as 00042; the row's Imagem value
        ' supplies the icon, and the column cannot be hidden.
        Tabela.Add(New BrightIdeasSoftware.OLVColumn With {.AspectName = "NroPedido", .AspectToStringFormat = "{0:00000}", .Hideable = False, .ImageGetter = Function(RowObject As ObsaRen.PedidosManObjListView) RowObject.Imagem, .Width = 50})
        Tabela.Add(New BrightIdeasSoftware.OLVColumn With {.AspectName = "Funcionario", .Hideable = False, .Width = 70})
        Tabela.Add(New BrightIdeasSoftware.OLVColumn With {.AspectName = "Titulo", .Groupable = False, .Hideable = False, .Width = 80})
        ' The display format joins the configured date format with " HH:mm". Grouping uses only
        ' the Date part, so all requests from one day fall in one group, titled with the long
        ' date.
        Tabela.Add(New BrightIdeasSoftware.OLVColumn With {.AspectName = "DatPedido", .AspectToStringFormat = "{0:" & Propriedades.DateFormat & " HH:mm}", .GroupKeyGetter = Function(RowObject As ObsaRen.PedidosManObjListView) RowObject.DatPedido.Date,
                            .GroupKeyToTitleConverter = Function(RowObject As DateTime) RowObject.ToLongDateString(), .Width = 80})
        Tabela.Add(New BrightIdeasSoftware.OLVColumn With {.AspectName = "Objecto", .Width = 70})
        Tabela.Add(New BrightIdeasSoftware.OLVColumn With {.AspectName = "ObjectoCriticidade", .Width = 70})
        Tabela.Add(New BrightIdeasSoftware.OLVColumn With {.AspectName = "Entidade", .Width = 70})
        Tabela.Add(New BrightIdeasSoftware.OLVColumn With {.AspectName = "Funcao", .Width = 70})
        Tabela.Add(New BrightIdeasSoftware.OLVColumn With {.AspectName = "Interventor", .Width = 70})
        Tabela.Add(New BrightIdeasSoftware.OLVColumn With {.AspectName = "GrauUrgencia", .Width = 70})
        Tabela.Add(New BrightIdeasSoftware.OLVColumn With {.AspectName = "EstadoPedido", .Width = 70})
        Tabela.Add(New BrightIdeasSoftware.OLVColumn With {.AspectName = "DatPedidoConclu", .AspectToStringFormat = "{0:" & Propriedades.DateFormat & " HH:mm}", .Groupable = False, .Width = 80})
        ' Shows thousands separators and two decimals, right-aligned, so 1234.5 becomes 1,234.50
        ' under an English culture.
        Tabela.Add(New BrightIdeasSoftware.OLVColumn With {.AspectName = "Indisponibilidade", .AspectToStringFormat = "{0:#,##0.00}", .Groupable = False, .TextAlign = HorizontalAlignment.Right, .Width = 50})
        Tabela.Add(New BrightIdeasSoftware.OLVColumn With {.AspectName = "OT", .Width = 70})
        Tabela.Add(New BrightIdeasSoftware.OLVColumn With {.AspectName = "OTResponsavel", .Width = 70})
        Tabela.Add(New BrightIdeasSoftware.OLVColumn With {.AspectName = "OTData", .AspectToStringFormat = "{0:" & Propriedades.DateFormat & " HH:mm}", .Groupable = False, .Width = 80})

        ' AllColumns holds every column, including hidden ones; RebuildColumns derives the visible
        ' set from it.
        Me.LVPedidos.AllColumns.AddRange(Tabela)
        Me.LVPedidos.RebuildColumns()

        ' Clearing the staging list leaves the columns already added to the list view untouched.
        Tabela.Clear()

        ' FirstOrDefault returns Nothing if no column has the aspect DatPedido, which would leave
        ' the list with no primary sort column.
        Me.LVPedidos.PrimarySortColumn = Me.LVPedidos.AllColumns.FirstOrDefault(Function(X As BrightIdeasSoftware.OLVColumn) X.AspectName = "DatPedido")
        Me.LVPedidos.PrimarySortOrder = SortOrder.Descending

        Me.LVPedidos.Sort()

        ' Double-buffering the form, the split container and the list reduces flicker when the
        ' list repaints.
        Funcoes.SetDoubleBuffered(Me)
        Funcoes.SetDoubleBuffered(Me.SCPedidosMan)
        Funcoes.SetDoubleBuffered(Me.LVPedidos)

        ' Actualizar a ImageList que contém as imagens
        ' que tornem os pedidos visualmente + agradáveis...
        With Me.ImageList
            ' The images are added under the string keys "0" to "8" rather than by position only.
            .Images.Add("0", My.Resources.Resources.OTCinzento)
            .Images.Add("1", My.Resources.Resources.OTVerde)
            .Images.Add("2", My.Resources.Resources.OTAmarela)
            .Images.Add("3", My.Resources.Resources.OTVermelha)
            .Images.Add("4", My.Resources.Resources.ObjectoInactivo)
            .Images.Add("5", My.Resources.Resources.OTEmCurso)
            .Images.Add("6", My.Resources.Resources.PedAtendido)
            .Images.Add("7", My.Resources.Resources.OTEncerrada)
            .Images.Add("8", My.Resources.Resources.Orcamentos)
        End With

        ' The listing menu and the main context menu start identical, with every status filter
        ' checked.
        Me.CMListagemPedidosTodos.Checked = True
        Me.CMPedidosManTodos.Checked = True
        Me.CMListagemPedidosPendentes.Checked = True
        Me.CMPedidosManPendentes.Checked = True
        Me.CMListagemPedidosAprovados.Checked = True
        Me.CMPedidosManAprovados.Checked = True
        Me.CMListagemPedidosOrcamentados.Checked = True
        Me.CMPedidosManOrcamentados.Checked = True

        ' The set dialog starts with the same three statuses checked as the menus.
        With FConjuntoPedidos
            .Tag = "Principal"
            .CBPendente.Checked = True
            .CBAprovado.Checked = True
            .CBOrcamentado.Checked = True
        End With

        With FImprimirPedido
            .Opção1.Checked = True
            .Opção3.Checked = True
            .ParaEcrã.Checked = True
        End With

        ' The default query order is DatNcsPed on PTs, descending, matching the list's
        ' newest-first sort.
        With OrdemPedidos
            .Tabela = "PTs"
            .Campo = "DatNcsPed"
            .Ordem = SortDirection.DescendingOrder
        End With

        ' Configurações do PedNotifier
        With PedNotifier
            .BodyColor = Color.White
            .ButtonHoverColor = Color.Gainsboro
            .ButtonBorderColor = Color.DarkGray
            .BorderColor = Color.DarkGray
            .ContentFont = New Font("Tahoma", 9)
            .ContentPadding = New Padding(10, 5, 10, 5)
            .HeaderColor = Color.WhiteSmoke
            ' A header height of 1 leaves almost no header strip above the title.
            .HeaderHeight = 1
            .ImagePadding = New Padding(10, 10, 10, 5)
            .ShowCloseButton = True
            .ShowGrip = False
            .ShowOptionsButton = False
            .TitleColor = Color.RoyalBlue
            .TitleFont = New Font("Segoe UI", 10, FontStyle.Bold)
            .TitlePadding = New Padding(10, 10, 10, 5)
        End With

        ' These reassign the values already given in the declarations, so a new form always starts
        ' by loading requests as a first pass.
        CarregarNovosPedidos = True
        PrimeiraVez = True
    End Sub

End Class
