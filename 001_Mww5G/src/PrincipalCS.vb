' Sets up the application's main window from a product code and a user code. The constructor must
' run InitializeComponent first, because every later step uses the designer's controls. It then
' passes the product code to the helper objects and reads the saved window size and state from the
' current user's registry. After that it builds the work-order list columns and pairs each list
' sorter with a table and field ordering. Finally it fills two image lists, loads plugins for some
' products and starts four timers. ProcessCmdKey and CreateParams change keyboard and window-style
' handling for the whole form.
Imports WindowsControl
Imports BrightIdeasSoftware
Imports ObsaRen
Imports WinCtrl
Imports GalteTra
Imports CrystalDecisions.Shared

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    Dim Alterar As Boolean = True
    Dim AlterarBD As Boolean = False
    ''' <summary>
    ''' Helper objects shared by this form's methods. The constructor sets Produto on Encomendas,
    ''' Funções, Indicadores, Licenciamento, Parametros, Propriedades and Trabalhos, but not on
    ''' DscParam.
    ''' </summary>
    Dim DscParam As New DscParametros
    Dim Encomendas As New Encomendas
    Dim Funções As New Functions
    Dim Indicadores As New Indicadores
    Dim Licenciamento As New License
    Dim Parametros As New Parametros
    Dim Propriedades As New Properties
    Dim Trabalhos As New Trabalhos
    'Armazena os Parâmetros do Armazém
    Public RegArmazem As New ObsaRen.Parametros.Armazem
    'Armazena os Parâmetros do CentroCusto
    Public RegCentroCusto As New ObsaRen.Parametros.CentroCusto
    'Armazena os Parâmetros do Cliente
    'Armazena os Parâmetros do LocalObjecto
    Public RegLocalizacao As New ObsaRen.Parametros.LocalObjecto
    'Armazena os Parâmetros do Sistema
    Public RegSistema As New ObsaRen.Parametros.Sistema
    'Dimensiona a Variável String que irá armazenar o Código do Objecto Pai
    Public ObJPrincipal As String = String.Empty
    'Variáveis de Ordenação das Listas
    Public SelTVObjectos As Boolean = True
    ''' <summary>
    ''' Each ListViewSorter gets a starting column, a date flag, a numeric flag and ascending order
    ''' in the constructor, next to a matching table and field ordering.
    ''' </summary>
    Public CSObjectos As New ListViewSorter
    Public CSOT As New ListViewSorter
    Public CSArtigosArmazem As New ListViewSorter
    Public CSArtigosMestreArtigos As New ListViewSorter
    Public CSEncomendas As New ListViewSorter
    Public CSDocCusto As New ListViewSorter
    Public CSItemCusto As New ListViewSorter
    Public DataFimLicenciamentoInt As DateTime = Now
    ''' <summary>
    ''' The constructor sets a 60-second interval and enables this timer. System.Timers.Timer raises
    ''' Elapsed on a thread-pool thread unless a SynchronizingObject is set, so any handler that
    ''' touches controls must marshal to the UI thread.
    ''' </summary>
    Private WithEvents TDataLic As New Timers.Timer
    Dim Filtro As Boolean = False
    Dim Armazens As New List(Of DashBoardArmazem)
    Dim CarregamentoObjectos As Integer = 0
    Dim FiltroDashboard As New ConjuntoDashboard
    'Imprimir Artigo Por Armazem
    Dim ImpArtigoArmazem As New ImprimirMaterial
    'Imprimir Artigo Por Mestre
    Dim ImpArtigoMestreArtigos As New ImprimirMaterial
    'Imprimir Documento de Custo
    Dim ImpDocCusto As New ImprimirCustos
    'Imprimir Encomenda
    Dim ImpEncomenda As New ImprimirEncomenda
    'Imprimir Item de Custo
    Dim ImpItensCusto As New ImprimirCustos
    'Imprimir Objecto
    Dim ImpObjecto As New ImprimirObjecto
    'Imprimir Ordem de Trabalho
    Dim ImpOT As New ImprimirOT
    'Menu de Parâmetros
    Dim FMenuParam As New MenuParam
    'Menu de Ordens de Trabalho
    Dim FormOT As New OT
    'ArvoreObj
    Dim FArvoreObj As New ArvoreObj
    'Projectos
    Dim FProjectos As New Projectos
    'ValStock
    Dim FValStock As New ValStock
    'Contagem de Tempo para mostrar Popups de Opinião
    Dim WithEvents TOpiniao As New Timers.Timer
    'Contagem de Tempo para Actualização de Registo
    Dim WithEvents TRegisto As New Timers.Timer
    'Variáveis Activity
    Dim WithEvents IActivity As New InputActivity
    Dim TInactivo As Boolean = False
    ''' <summary>
    ''' The constructor sets the interval from the configured inactivity time in minutes, or 5
    ''' minutes when that setting is not active.
    ''' </summary>
    Dim WithEvents TInactividade As New Timers.Timer
    Dim Tempo As New TempoInactividade

    'Funções WND PROC API
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            'Adicionar a propriedade que permite usar o Hot Tracking nos Outlookbar
            Dim CParam As CreateParams = MyBase.CreateParams
            ' The flag is OR-ed into the base class's extended style, so the styles the base class
            ' already set are kept.
            CParam.ExStyle = CParam.ExStyle Or &H2000000
            Return CParam
        End Get
    End Property

    ''' <summary>
    ''' When Delete is pressed and none of LVPrincipal, TVObjectos or LVPrincipalOT has focus, the
    ''' base class receives Keys.None, so Delete triggers no shortcut or tree action. For example,
    ''' Delete with TVObjectos focused is passed on unchanged, while Delete in a text field
    ''' elsewhere is swallowed here. The `And` operators evaluate every Focused check, with no
    ''' short-circuit.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        'Procedimento que evita que o Delete feche as Ramificações da Árvore de Objectos
        If keyData = Keys.Delete And LVPrincipal.Focused = False And TVObjectos.Focused = False And LVPrincipalOT.Focused = False Then 's7.0.6.6
            Return MyBase.ProcessCmdKey(msg, Keys.None)
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function

    'Formulários
    Public Sub New(ByVal Product As String, ByVal User As String)

        ' WinX and WinY stay 0 unless a stored registry value passes its range check. Zero is the
        ' signal for the fallback size.
        Dim Columns As New List(Of OLVColumn)
        Dim SoftwareKey As Microsoft.Win32.RegistryKey = Nothing
        Dim WinX As Integer = 0
        Dim WinY As Integer = 0

        ' Chamada exigida pelo Windows Form Designer.
        InitializeComponent()

        ' The product code is shared before any helper is used, because LerIcon, RegKeyPrincipal
        ' and the later Propriedades reads all run on objects that received it here.
        Produto = Product
        Utilizador.CodFuncionario = User
        Encomendas.Produto = Produto
        Funções.Produto = Produto
        Indicadores.Produto = Produto
        Licenciamento.Produto = Produto
        Parametros.Produto = Produto
        Propriedades.Produto = Produto
        Trabalhos.Produto = Produto
        PManager.Produto = Produto
        ' Registers this instance as the main form, so other code can reach it through
        ' Main.FPrincipal.
        Main.FPrincipal = Me

        'Adicionar o ÍConte ao Formulário
        Me.Icon = Funções.LerIcon
        'Adicionar Renderizador de Cores Win ToolStrip
        BarraFerramentas.Renderer = New ToolStripProfessionalRenderer(New WindowsControl.ToolBarColors)

        'Dimensiona os objectos Registry
        SoftwareKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Propriedades.RegKeyPrincipal, False)
        ' My.Computer.Screen is the primary screen. Its working area excludes the taskbar and
        ' bounds every stored size below.
        Dim bounds As Rectangle = My.Computer.Screen.WorkingArea

        ' A stored width is accepted only between the form's minimum width and the working-area
        ' width. With a minimum of 800 and a working area 1920 wide, a stored 2500 is rejected and
        ' WinX stays 0. The comparisons run on the registry Object value through late binding.
        If SoftwareKey.GetValue("ini_WinX") IsNot Nothing Then
            If SoftwareKey.GetValue("ini_WinX") >= Me.MinimumSize.Width And SoftwareKey.GetValue("ini_WinX") <= bounds.Width Then WinX = SoftwareKey.GetValue("ini_WinX")
        End If

        If SoftwareKey.GetValue("ini_WinY") IsNot Nothing Then
            If SoftwareKey.GetValue("ini_WinY") >= Me.MinimumSize.Height And SoftwareKey.GetValue("ini_WinY") <= bounds.Height Then WinY = SoftwareKey.GetValue("ini_WinY")
        End If

        ' If either dimension was missing or out of range, both are replaced, so a valid width is
        ' never mixed with a default height. A 1920×1040 working area gives 1910×1030.
        If WinX = 0 Or WinY = 0 Then
            WinX = bounds.Width - 10
            WinY = bounds.Height - 10
        End If

        Me.Size = New Size(WinX, WinY)
        ' Centers the window in the working area. (1920 − 1910) / 2 gives a left edge of 5. An odd
        ' gap such as 9 gives 4.5, which CInt rounds to the even value 4.
        Me.Location = New Point(CInt((bounds.Width - Me.Size.Width) / 2), CInt((bounds.Height - Me.Size.Height) / 2))
        ' A stored ini_WinSta of 1 opens the window maximized. Any other value or a missing value
        ' opens it at normal size with CenterScreen.
        Me.StartPosition = If(SoftwareKey.GetValue("ini_WinSta") = 1, FormStartPosition.WindowsDefaultLocation, FormStartPosition.CenterScreen)
        Me.WindowState = If(SoftwareKey.GetValue("ini_WinSta") = 1, FormWindowState.Maximized, FormWindowState.Normal)
        'Sobrepoe os valores mínimos estabelecidos na configuração para que as opções não ficam corrompidas ou sem visibilidade
        SC1.Panel1MinSize = 260

        ' SplitterDistance throws when the stored value breaks the panel minimum sizes set just
        ' above, for example a value below 260. In that case the fixed 420 is used instead.
        Try
            SC1.SplitterDistance = Propriedades.SCPrincipal
        Catch ex As Exception
            SC1.SplitterDistance = 420
        End Try

        ' The key is closed only after ini_WinSta has been read for both the start position and
        ' the window state.
        SoftwareKey.Close()

        'Adicionar Colunas à Listview de OT
        Columns.Add(New OLVColumn With {.AspectName = "Codigo", .ImageGetter = Function(RowObject As PrincipalOTObjListView) RowObject.Imagem, .Text = "", .Width = 100})
        ' Every header Text is empty here. The column order fixes the display indexes: Codigo 0,
        ' Descricao 1, Entidade 2, Interventor 3, EstadoOT 4, DataProgramado 5.
        Columns.Add(New OLVColumn With {.AspectName = "Descricao", .Text = "", .Width = 170})
        Columns.Add(New OLVColumn With {.AspectName = "Entidade", .Text = "", .Width = 100})
        Columns.Add(New OLVColumn With {.AspectName = "Interventor", .Text = "", .Width = 100})
        Columns.Add(New OLVColumn With {.AspectName = "EstadoOT", .Text = "", .Width = 100})
        ' The configured date pattern is spliced into a composite format. A DateFormat of
        ' dd-MM-yyyy produces {0:dd-MM-yyyy}. The same pattern is used for the start and end
        ' dates.
        Columns.Add(New OLVColumn With {.AspectName = "DataProgramado", .AspectToStringFormat = "{0:" & Propriedades.DateFormat & "}", .Text = "", .Width = 110})
        ' Shows a whole number with group separators and no decimals. 12345.6 is displayed as
        ' 12,346 under a culture that uses commas.
        Columns.Add(New OLVColumn With {.AspectName = "RegProgramado", .AspectToStringFormat = "{0:#,##0}", .TextAlign = HorizontalAlignment.Right, .Text = "", .Width = 110})
        Columns.Add(New OLVColumn With {.AspectName = "DataInicio", .AspectToStringFormat = "{0:" & Propriedades.DateFormat & "}", .Text = "", .Width = 110})
        Columns.Add(New OLVColumn With {.AspectName = "DataFim", .AspectToStringFormat = "{0:" & Propriedades.DateFormat & "}", .Text = "", .Width = 110})
        ' The code columns are kept in AllColumns with IsVisible False. RebuildColumns leaves them
        ' off screen, while their aspect values stay bound to each row object.
        Columns.Add(New OLVColumn With {.AspectName = "CodCentroCusto", .IsVisible = False, .Text = "", .Width = 0})
        Columns.Add(New OLVColumn With {.AspectName = "CodCliente", .IsVisible = False, .Text = "", .Width = 0})
        Columns.Add(New OLVColumn With {.AspectName = "CodEspecialidade", .IsVisible = False, .Text = "", .Width = 0})
        Columns.Add(New OLVColumn With {.AspectName = "CodFornecedor", .IsVisible = False, .Text = "", .Width = 0})
        Columns.Add(New OLVColumn With {.AspectName = "CodObjeto", .IsVisible = False, .Text = "", .Width = 0})
        Columns.Add(New OLVColumn With {.AspectName = "CodResponsavel", .IsVisible = False, .Text = "", .Width = 0})
        Columns.Add(New OLVColumn With {.AspectName = "CodSistema", .IsVisible = False, .Text = "", .Width = 0})
        Columns.Add(New OLVColumn With {.AspectName = "CodTipoTrabalho", .IsVisible = False, .Text = "", .Width = 0})
        Columns.Add(New OLVColumn With {.AspectName = "CodTrabPendente", .IsVisible = False, .Text = "", .Width = 0})
        Columns.Add(New OLVColumn With {.AspectName = "CodLocalizacao", .IsVisible = False, .Text = "", .Width = 0})

        'Adicionar Colunas à ListView
        LVPrincipalOT.AllColumns.AddRange(Columns)
        LVPrincipalOT.RebuildColumns()
        ' The list opens sorted by DataProgramado ascending. FirstOrDefault returns Nothing if no
        ' column has that aspect name.
        LVPrincipalOT.PrimarySortColumn = LVPrincipalOT.AllColumns.FirstOrDefault(Function(Col) Col.AspectName = "DataProgramado")
        LVPrincipalOT.PrimarySortOrder = SortOrder.Ascending
        LVPrincipalOT.Sort()
        'Libertar espaço da variável
        Columns.Clear()

        'Adicionar o Buffer ao Formulário
        Funções.SetDoubleBuffered(Me)
        'Adicionar Buffer aos Controlos Utilizados
        Funções.SetDoubleBuffered(LBTVView)
        ' Double buffering is applied to the form and each heavily redrawn list or tree to cut
        ' flicker while they are refilled.
        Funções.SetDoubleBuffered(TVPrincipal)
        Funções.SetDoubleBuffered(LVPrincipal)
        Funções.SetDoubleBuffered(LVPrincipalOT)

        'Esconder os Paineis de Visualização de Materiais
        PnlEncomendas.Visible = False
        ' All five content panels start hidden.
        PnlMateriaisArmazem.Visible = False
        PnlParque.Visible = False
        PnlTrabalhos.Visible = False
        PnlVazio.Visible = False

        ' Each block pair sets an in-list sorter and a table and field ordering for the same list.
        ' The objects list sorts column 0 as text and orders Objectos by CodObjeto.
        With CSObjectos
            .SortColumn = 0
            .Data = False
            .Numeric = False
            .Order = SortOrder.Ascending
        End With
        With OrdemAbrirObjecto
            .Tabela = "Objectos"
            .Campo = "CodObjeto"
            .Ordem = SortDirection.AscendingOrder
        End With

        ' Column 5 of the work-order list is DataProgramado, so the date sorter matches the
        ' DataProg ordering on Calibra.
        With CSOT
            .SortColumn = 5
            .Data = True
            .Numeric = False
            .Order = SortOrder.Ascending
        End With
        With OrdemAbrirOT
            .Tabela = "Calibra"
            .Campo = "DataProg"
            .Ordem = SortDirection.AscendingOrder
        End With
        ' The listing's programmed-register option comes from the stored properties.
        OTRegProgramado = Propriedades.OTRegProgramadoListagem

        With CSArtigosArmazem
            .SortColumn = 0
            .Data = False
            .Numeric = False
            .Order = SortOrder.Ascending
        End With
        With OrdemAbrirMateriaisArmazem
            .Tabela = "Artigos"
            .Campo = "CodArtigo"
            .Ordem = SortDirection.AscendingOrder
        End With

        With CSArtigosMestreArtigos
            .SortColumn = 0
            .Data = False
            .Numeric = False
            .Order = SortOrder.Ascending
        End With
        With OrdemAbrirMateriaisMestreArtigos
            .Tabela = "MestreArtigos"
            .Campo = "CodArtigo"
            .Ordem = SortDirection.AscendingOrder
        End With

        ' Orders sort column 4 as a date, in step with ordering ReqEnc by DatNcdEnc.
        With CSEncomendas
            .SortColumn = 4
            .Data = True
            .Numeric = False
            .Order = SortOrder.Ascending
        End With
        With OrdemAbrirEncomenda
            .Tabela = "ReqEnc"
            .Campo = "DatNcdEnc"
            .Ordem = SortDirection.AscendingOrder
        End With

        ' Cost documents sort column 1 as a date, matching DatGastos on Gastos.
        With CSDocCusto
            .SortColumn = 1
            .Data = True
            .Numeric = False
            .Order = SortOrder.Ascending
        End With
        With OrdemAbrirDocCusto
            .Tabela = "Gastos"
            .Campo = "DatGastos"
            .Ordem = SortDirection.AscendingOrder
        End With

        ' Cost items sort column 3 as a date, matching DatAptReg on Cadap.
        With CSItemCusto
            .SortColumn = 3
            .Data = True
            .Numeric = False
            .Order = SortOrder.Ascending
        End With
        With OrdemAbrirItemCusto
            .Tabela = "Cadap"
            .Campo = "DatAptReg"
            .Ordem = SortDirection.AscendingOrder
        End With

        'Adicionar Icons ao ImageList 16x16
        With ImageList
            ' Images are keyed by index strings, and some resources appear under two keys, for
            ' example RegAbast at 21 and 33, RegArtigo at 23 and 35, and PastaFechadaIndisp at 6
            ' and 27. Code that looks up a key finds whatever image was added under it.
            .Images.Add("0", My.Resources.OrgFuncional)
            .Images.Add("1", My.Resources.TipTrabalho)
            .Images.Add("2", My.Resources.NormaMat)
            .Images.Add("3", My.Resources.TipDocumento)
            .Images.Add("4", My.Resources.Rubricas)
            .Images.Add("5", My.Resources.PastaFechada)
            .Images.Add("6", My.Resources.PastaFechadaIndisp)
            .Images.Add("7", My.Resources.PastaAberta)
            .Images.Add("8", My.Resources.PastaAbertaIndisp)
            .Images.Add("9", My.Resources.Objecto)
            .Images.Add("10", My.Resources.ObjectoIndisp)
            .Images.Add("11", My.Resources.ObjectoInactivo)
            .Images.Add("12", My.Resources.OTVerde)
            .Images.Add("13", My.Resources.OTAmarela)
            .Images.Add("14", My.Resources.OTVermelha)
            .Images.Add("15", My.Resources.OTEmCurso)
            .Images.Add("16", My.Resources.OTTerminada)
            .Images.Add("17", My.Resources.Custo)
            .Images.Add("18", My.Resources.CustoVerde)
            .Images.Add("19", My.Resources.CustoAmarelo)
            .Images.Add("20", My.Resources.CustoVermelho)
            .Images.Add("21", My.Resources.RegAbast)
            .Images.Add("22", My.Resources.RegMaoObra)
            .Images.Add("23", My.Resources.RegArtigo)
            .Images.Add("24", My.Resources.RegOutro)
            .Images.Add("25", My.Resources.Organograma)
            .Images.Add("26", My.Resources.CenCusto)
            .Images.Add("27", My.Resources.PastaFechadaIndisp)
            .Images.Add("28", My.Resources.OTDataLimite)
            .Images.Add("29", My.Resources.RegArtigoBloq)
            .Images.Add("30", My.Resources.ArtigoVerde)
            .Images.Add("31", My.Resources.ArtigoAmarelo)
            .Images.Add("32", My.Resources.ArtigoVermelho)
            .Images.Add("33", My.Resources.RegAbast)
            .Images.Add("34", My.Resources.RegAbastBloq)
            .Images.Add("35", My.Resources.RegArtigo)
            .Images.Add("36", My.Resources.TipEncomenda)
            .Images.Add("37", My.Resources.EncPreparada)
            .Images.Add("38", My.Resources.OTEncerrada)
            .Images.Add("39", My.Resources.Clientes)
            .Images.Add("40", My.Resources.EncRecPar)
            .Images.Add("41", My.Resources.Arquivar)
            .Images.Add("42", My.Resources.EncRecTot)
            .Images.Add("43", My.Resources.Localizacoes)
            .Images.Add("44", My.Resources.ObjectoManut)
            .Images.Add("45", My.Resources.ObjectoIndispManut)
            .Images.Add("46", My.Resources.OTLaranja)
            .Images.Add("47", My.Resources.EncPreparacao)
        End With

        'Adiciona Icons ao ImageList 26x26
        With ImageList7
            ' This 26×26 list reuses keys 0 to 47 and adds 48 to 51. A lookup of keys 48 to 51
            ' finds an image only in this list, not in ImageList.
            .Images.Add("0", My.Resources.OrgFuncional)
            .Images.Add("1", My.Resources.TipTrabalho)
            .Images.Add("2", My.Resources.Stock26)
            .Images.Add("3", My.Resources.TipDocumento)
            .Images.Add("4", My.Resources.Rubricas)
            .Images.Add("5", My.Resources.PastaFechada)
            .Images.Add("6", My.Resources.PastaFechadaIndisp)
            .Images.Add("7", My.Resources.PastaAberta)
            .Images.Add("8", My.Resources.PastaAbertaIndisp)
            .Images.Add("9", My.Resources.ObjAtivoDisp)
            .Images.Add("10", My.Resources.ObjAtivoIndisp)
            .Images.Add("11", My.Resources.ObjInativo)
            'Ordens de Trabalho
            .Images.Add("12", My.Resources.OTPlaneadoVerde26)
            .Images.Add("13", My.Resources.OTPlaneadoAmarelo26)
            .Images.Add("14", My.Resources.OTPlaneadoVermelho26)
            .Images.Add("15", My.Resources.OTEmCurso26)
            .Images.Add("16", My.Resources.OTterminado26)
            'Custos
            .Images.Add("17", My.Resources.CustoNadaImputado26)
            .Images.Add("18", My.Resources.CustoImputado26)
            .Images.Add("19", My.Resources.CustoParcialImputado26)
            .Images.Add("20", My.Resources.CustoSobreImputado26)
            .Images.Add("21", My.Resources.RegAbast)
            'Itens das Ordens de Trabalho
            .Images.Add("22", My.Resources.ItemMaoObra26)
            .Images.Add("23", My.Resources.ItemArtigo26)
            .Images.Add("24", My.Resources.ItemOutro26)
            .Images.Add("25", My.Resources.Organograma)
            .Images.Add("26", My.Resources.CenCusto)
            .Images.Add("27", My.Resources.PastaFechadaIndisp)
            'OT com a data limite de execução ultrapassado
            .Images.Add("28", My.Resources.OTEmCursoAtrasado26)
            'Itens das Ordens de Trabalho
            .Images.Add("29", My.Resources.ItemArtigoSaida26)
            'Stock Verde
            .Images.Add("30", My.Resources.StockVerde26)
            'Stock Amarela
            .Images.Add("31", My.Resources.StockAmarelo26)
            'Stock Vermelha
            .Images.Add("32", My.Resources.StockVermelho26)
            '------------------------------------------------------------
            'Itens Abastecimento
            '------------------------------------------------------------
            .Images.Add("33", My.Resources.ItemAbastece26)
            .Images.Add("34", My.Resources.ItemAbasteceSaida26)
            .Images.Add("35", My.Resources.Stock26)
            .Images.Add("36", My.Resources.TipEncomenda)
            .Images.Add("37", My.Resources.EncPreparada26)
            .Images.Add("38", My.Resources.OTEncerrada26)
            .Images.Add("39", My.Resources.Clientes)
            .Images.Add("40", My.Resources.EncRecParcial26)
            .Images.Add("41", My.Resources.Arquivar)
            .Images.Add("42", My.Resources.EncRecebida26)
            .Images.Add("43", My.Resources.Localizacoes)
            .Images.Add("44", My.Resources.ObjAtivoDispManut)
            .Images.Add("45", My.Resources.ObjAtivoIndispManut)
            .Images.Add("46", My.Resources.OTPlaneadoLaranja26)
            .Images.Add("47", My.Resources.EncPreparacao26)
            .Images.Add("48", My.Resources.OTNaoRealizada26)
            .Images.Add("49", My.Resources.EncEmitida26)
            .Images.Add("50", My.Resources.EncEmitidaForaPrazo26)
            .Images.Add("51", My.Resources.EncAnulada26)
        End With

        'Lê Moeda Global
        MoedaGlobal = Propriedades.MoedaGlobal

        ' Plugins are searched for and then loaded only for these three product codes. Loading
        ' receives this form and the current user code, so it must come after both are set above.
        If Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW" Then
            PManager.FindPlugins()
            PManager.LoadPlugins(Me, Utilizador.CodFuncionario)
        End If

        ' For this product code, the help-menu update item and its separator are hidden.
        If Produto = "MWWE" Then
            CMAjudaActualizar.Visible = False
            CMAjudaSep4.Visible = False
        End If

        ' Intervals are in milliseconds: 60000 is one minute here, 10000 is ten seconds for
        ' TRegisto and 20000 is twenty seconds for TOpiniao. Each timer starts as soon as Enabled
        ' is set.
        TDataLic.Interval = 60000
        TDataLic.Enabled = True

        TRegisto.Interval = 10000
        TRegisto.Enabled = True

        TOpiniao.Interval = 20000
        TOpiniao.Enabled = True

        Tempo = Propriedades.TempoInactividade
        ' The configured minutes are converted to milliseconds, so 15 minutes gives 900000. When
        ' the setting is not active, 300000 (five minutes) is used.
        TInactividade.Interval = If(Tempo.Activo, Tempo.Tempo * 60000, 300000)
        TInactividade.Enabled = True


        ' Keeps Windows from sleeping while the application runs (kernel32: Windows only). ES_CONTINUOUS keeps the request
        ' active until this thread calls SetThreadExecutionState again with ES_CONTINUOUS. The
        ' display may still turn off, because ES_DISPLAY_REQUIRED is not requested.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then SetThreadExecutionState(EXECUTION_STATE.ES_SYSTEM_REQUIRED Or EXECUTION_STATE.ES_CONTINUOUS)
        ' The plugin data context takes the same connection string as the stored application
        ' properties, after any plugins have been loaded above.
        PluginAcessos.DB.TorneLinContext.ConnectionString = Propriedades.Conexão
    End Sub

End Class
