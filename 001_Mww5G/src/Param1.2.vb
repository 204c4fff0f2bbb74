' Part of a Windows Forms dialog that shows one tree (TVParam) of parameter items, where the
' form's Tag string selects which kind of item is shown. On Load the form passes Principal.Produto
' to its helper objects and loads localized captions. It then branches on Tag to set the icon and
' title, hide the toolbar and context-menu items that kind does not use, load or reuse the tree,
' and reselect the node path held in Nível1 to Nível3. On Deactivate it writes the selected node's
' Tag values back into those same fields, so the next Load can restore the selection. Each toolbar
' button and its menu-item twin share one handler, and those handlers dispatch on Tag again.
Imports ObsaRen
Imports WindowsControl

Partial Public Class Param1
    Inherits System.Windows.Forms.Form

#Region "Declarações"

    'Controlos

    'DataSet
    Private ReadOnly DscParam As New DscParametros
    ''' <summary>
    ''' Funções, Parametros and Propriedades each receive Principal.Produto at the start of Load;
    ''' Funções supplies every caption through LoadString codes.
    ''' </summary>
    Private ReadOnly Funções As New Functions
    Private ReadOnly Parametros As New Parametros
    Private ReadOnly Propriedades As New Properties
    ''' <summary>
    ''' DS is cleared when Escape cancels the dialog.
    ''' </summary>
    Private DS As New DataSet

    'Variáveis
    Private Idioma As Integer = 2

    'Processar Centros de Trabalho - Variáveis

    'Processar Norma Materiais - Variáveis

    'Processar Organigrama Funcional - Variáveis

    'Parametrização

    'Possiblidades

    'Validação

#End Region 'Declarações

#Region "Construtor"

    Public Sub New()
        InitializeComponent()

        ' Grey fore colour marks ProcurarPor as showing the localized hint rather than a user
        ' search term; Load checks this colour before rewriting the hint.
        ProcurarPor.ForeColor = Color.Gray
        ProcurarPor.Text = Funções.LoadString("F0363")

        'Desactivação
        Limpar.Enabled = False
        ' Limpar and its menu twin start disabled together so the toolbar and context menu stay in
        ' step.
        LimparMenuItem.Enabled = False

        'Processar Centros de Trabalho
        ProcCentrosCusto = False
        ' These flags are set on every new instance; Load reads ProcCentrosCusto,
        ' ProcCentrosCustoParam, ProcSistemas and ProcSistemasParam to choose between rebuilding
        ' the tree and reusing the existing one.
        ProcCentrosCustoImp = String.Empty 'Zeros à esquerda
        ProcCentrosCustoParam = False 'Parametrização

        'Processar Norma Materiais
        ProcNormaMateriais = String.Empty

        'Processar Organigrama Funcional
        ProcSistemas = False
        ProcSistemasImp = String.Empty 'Zeros à esquerda
        ProcSistemasParam = False 'Parametrização

        ' Keys are the index written as a string, and Load fetches form icons by integer index
        ' (26, 43, 2, 0, 25, 4, 1), so the order of these Add calls must stay fixed; some bitmaps
        ' are added twice under different keys, for example RegAbast at 21 and 33, so an index is
        ' not unique to a resource.
        With ImageList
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
            .Images.Add("44", My.Resources.PastaInactiva)
        End With

    End Sub

#End Region 'Construtor

#Region "Eventos"

    ''' <summary>
    ''' Saves the selected node's path when the form loses focus. For NormaMateriais the node's
    ''' Level picks which fields get Tags, e.g. a level-2 node gives Nível1 = parent's Tag, Nível2 =
    ''' its own Tag, Nível3 = "". A node deeper than level 3 matches no Case and leaves the fields
    ''' as they were.
    ''' </summary>
    Private Sub Param1_Deactivate(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Deactivate
        With TVParam
            Select Case Tag
                Case "NormaMateriais"
                    If .SelectedNode IsNot Nothing Then
                        Select Case .SelectedNode.Level
                            Case 0
                                Nível1 = ""
                                Nível2 = ""
                                Nível3 = ""
                            Case 1
                                Nível1 = .SelectedNode.Tag
                                Nível2 = ""
                                Nível3 = ""
                            Case 2
                                Nível1 = .SelectedNode.Parent.Tag
                                Nível2 = .SelectedNode.Tag
                                Nível3 = ""
                            Case 3
                                Nível1 = .SelectedNode.Parent.Parent.Tag
                                Nível2 = .SelectedNode.Parent.Tag
                                Nível3 = .SelectedNode.Tag
                        End Select
                    End If
                Case Else
                    ' For every other kind only Nível1 is written; Nível2 and Nível3 keep whatever
                    ' they held, and nothing changes when no node is selected.
                    If .SelectedNode IsNot Nothing Then
                        Nível1 = .SelectedNode.Tag
                    End If
            End Select
        End With
    End Sub

    Private Sub Param1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Setting DialogResult closes the form when it was shown with ShowDialog, and clearing DS
        ' first means the caller gets no loaded data back with the Cancel result.
        If e.KeyCode = Keys.Escape Then
            DS.Clear()
            DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub Param1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor = Cursors.WaitCursor

        'Produto
        Funções.Produto = Principal.Produto
        Parametros.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        'Idioma
        Idioma = Propriedades.Idioma

        'Validação
        TreeView = TVParam

        'Possibilidades
        VaiPara.Enabled = Not Parametrização
        VaiParaMenuItem.Enabled = Not Parametrização
        ' Font is immutable, so a new Font is built from the current one with only the style
        ' changed.
        AbrirMenuItem.Font = New Font(AbrirMenuItem.Font, If(Parametrização, FontStyle.Bold, FontStyle.Regular))
        VaiParaMenuItem.Font = New Font(VaiParaMenuItem.Font, If(Parametrização, FontStyle.Regular, FontStyle.Bold))

        'Textos
        With Funções
            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Repetir.Text = .LoadString("F0361")
            Excluir.Text = .LoadString("F0089")
            Imprimir.Text = .LoadString("F0074")
            Analises.Text = .LoadString("F1115")
            Tempos.Text = .LoadString("F1451")
            TmpRequerido.Text = .LoadString("F1249")
            TmpFuncionamento.Text = .LoadString("F1453")
            TmpIndisponibilidade.Text = .LoadString("F0951")

            'Caso o texto de procura por esteja com cor de instrução
            If ProcurarPor.ForeColor = Color.Gray Then
                ProcurarPor.Text = Funções.LoadString("F0363")
            End If

            Procurar.Text = .LoadString("F0003")
            Conjunto.Text = .LoadString("F0190")
            Limpar.Text = .LoadString("F0002")
            VaiPara.Text = .LoadString("F0307")

            IncluirMenuItem.Text = .LoadString("F0047")
            AbrirMenuItem.Text = .LoadString("F0086")
            RepetirMenuItem.Text = .LoadString("F0361")
            ExcluirMenuItem.Text = .LoadString("F0089")
            ImprimirMenuItem.Text = .LoadString("F0074")
            AnalisesMenuItem.Text = .LoadString("F1115")
            TemposMenuItem.Text = .LoadString("F1451")
            TmpRequeridoMenuItem.Text = .LoadString("F1249")
            TmpFuncionamentoMenuItem.Text = .LoadString("F1453")
            TmpIndisponibilidadeMenuItem.Text = .LoadString("F0951")
            ConjuntoMenuItem.Text = .LoadString("F0190")
            LimparMenuItem.Text = .LoadString("F0002")
            VaiParaMenuItem.Text = .LoadString("F0307")
            ExpandirMenuItem.Text = .LoadString("F0308")
        End With

        'Primeiro
        'Se a opção for para Processar Centros de Trabalho
        If Tag = "CentrosCusto" Or Tag = "CCustoIndicador" Then
            ' The form icon is converted from the bitmap at ImageList index 26, which is CenCusto.
            Icon = ObsaRen.Win32.IconDoBitmap(DirectCast(ImageList.Images.Item(26), Global.System.Drawing.Bitmap))
            Text = Funções.LoadString("F0220")

            'Desactivação
            Repetir.Visible = False
            Tempos.Visible = False
            Sep4.Visible = False
            RepetirMenuItem.Visible = False
            TemposMenuItem.Visible = False
            Sep4MenuItem.Visible = False

            'Visualização do filtro por Centro de Custo (Actualização por Parâmetros de Filtragem)
            If ProcCentrosCusto = False Then
                CarregarTreeView()
            Else
                'Alteração da Parametrização
                If ProcCentrosCustoParam <> Parametrização Then
                    LimparFiltroCentrosCusto()
                Else
                    TVParam.Nodes.Item(0).Expand()
                End If
            End If

            'Expande o centro de custo
            SeleccionarCentroCusto(Nível1)
        End If

        'Se a opção for para Processar Localização
        If Tag = "Localizacoes" Then
            Icon = ObsaRen.Win32.IconDoBitmap(DirectCast(ImageList.Images.Item(43), Global.System.Drawing.Bitmap))
            Text = Funções.LoadString("F4089")

            'Desactivação
            Repetir.Visible = False
            Analises.Visible = False
            Sep3.Visible = False
            Tempos.Visible = False
            Sep4.Visible = False
            ProcurarPor.Visible = False
            Procurar.Visible = False
            Sep5.Visible = False
            Conjunto.Visible = False
            Sep6.Visible = False
            Limpar.Visible = False
            Sep7.Visible = False
            RepetirMenuItem.Visible = False
            AnalisesMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            TemposMenuItem.Visible = False
            Sep4MenuItem.Visible = False
            ConjuntoMenuItem.Visible = False
            Sep5MenuItem.Visible = False
            LimparMenuItem.Visible = False
            Sep6MenuItem.Visible = False

            ' Nodes.Item(0) throws ArgumentOutOfRangeException if CarregarTreeView leaves the tree
            ' with no root node, so every branch that indexes the root relies on the load adding
            ' at least one.
            CarregarTreeView()

            SeleccionarNó(TVParam.Nodes.Item(0), Nível1)
        End If

        'Se a opção for para Processar Norma
        If Tag = "NormaMateriais" Then
            Icon = ObsaRen.Win32.IconDoBitmap(DirectCast(ImageList.Images.Item(2), Global.System.Drawing.Bitmap))
            Text = Funções.LoadString("F0232")

            'Desactivação
            Repetir.Visible = False
            Analises.Visible = False
            Sep3.Visible = False
            Tempos.Visible = False
            Sep4.Visible = False
            ProcurarPor.Visible = False
            Procurar.Visible = False
            Sep5.Visible = False
            Conjunto.Visible = False
            Sep6.Visible = False
            Limpar.Visible = False
            Sep7.Visible = False
            RepetirMenuItem.Visible = False
            AnalisesMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            TemposMenuItem.Visible = False
            Sep4MenuItem.Visible = False
            ConjuntoMenuItem.Visible = False
            Sep5MenuItem.Visible = False
            LimparMenuItem.Visible = False
            Sep6MenuItem.Visible = False

            CarregarTreeView()
            ' The root is expanded before the search so the first level is visible when the saved
            ' path is reselected.
            TVParam.Nodes.Item(0).Expand()

            'Expande a norma
            SeleccionarNó(TVParam.Nodes.Item(0), Nível1)
            SeleccionarNó(TVParam.SelectedNode, Nível2)
            SeleccionarNó(TVParam.SelectedNode, Nível3)
        End If

        'Se a opção for para Processar Organigrama Funcional
        If Tag = "OrgFunc" Or Tag = "OrgFuncIndicador" Then
            ' Same rebuild-or-reuse pattern as cost centres, driven by ProcSistemas and
            ' ProcSistemasParam; Analises, Tempos and Repetir stay visible for this kind.
            Icon = ObsaRen.Win32.IconDoBitmap(DirectCast(ImageList.Images.Item(0), Global.System.Drawing.Bitmap))
            Text = Funções.LoadString("F0235")

            'Desactivação
            Conjunto.Visible = False
            Sep6.Visible = False
            ConjuntoMenuItem.Visible = False
            Sep5MenuItem.Visible = False

            'Visualização do filtro por Sistema (Actualização por Parâmetros de Filtragem)
            If ProcSistemas = False Then
                CarregarTreeView()
            Else
                'Alteração da Parametrização
                If Not ProcSistemasParam = Parametrização Then
                    LimparFiltroSistemas()
                Else
                    TVParam.Nodes.Item(0).Expand()
                End If
            End If

            'Expande as áreas funcionais
            SeleccionarSistema(Nível1)
        End If

        'Se a opção for para Processar Organigrama Pessoal
        If Tag = "OrgPessoal" Then
            ' Organigrama Pessoal hides the same set of items as Localizacoes and NormaMateriais,
            ' leaving only the basic actions.
            Icon = ObsaRen.Win32.IconDoBitmap(DirectCast(ImageList.Images.Item(25), Global.System.Drawing.Bitmap))
            Text = Funções.LoadString("F0237")

            'Desactivação
            Repetir.Visible = False
            Analises.Visible = False
            Sep3.Visible = False
            Tempos.Visible = False
            Sep4.Visible = False
            ProcurarPor.Visible = False
            Procurar.Visible = False
            Sep5.Visible = False
            Conjunto.Visible = False
            Sep6.Visible = False
            Limpar.Visible = False
            Sep7.Visible = False
            RepetirMenuItem.Visible = False
            AnalisesMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            TemposMenuItem.Visible = False
            Sep4MenuItem.Visible = False
            ConjuntoMenuItem.Visible = False
            Sep5MenuItem.Visible = False
            LimparMenuItem.Visible = False
            Sep6MenuItem.Visible = False

            CarregarTreeView()

            SeleccionarNó(TVParam.Nodes.Item(0), Nível1)
        End If

        'Se a opção for para Processar Tipos de Rubricas - Imputação
        If Tag = "Rubricas" Or Tag = "RubIndicador" Then
            ' Rubricas hides the same set as Organigrama Pessoal and restores the selection only
            ' from Nível1.
            Icon = ObsaRen.Win32.IconDoBitmap(DirectCast(ImageList.Images.Item(4), Global.System.Drawing.Bitmap))
            Text = Funções.LoadString("F0242")

            'Desactivação
            Repetir.Visible = False
            Analises.Visible = False
            Sep3.Visible = False
            Tempos.Visible = False
            Sep4.Visible = False
            ProcurarPor.Visible = False
            Procurar.Visible = False
            Sep5.Visible = False
            Conjunto.Visible = False
            Sep6.Visible = False
            Limpar.Visible = False
            Sep7.Visible = False
            RepetirMenuItem.Visible = False
            AnalisesMenuItem.Visible = False
            Sep3MenuItem.Visible = False
            TemposMenuItem.Visible = False
            Sep4MenuItem.Visible = False
            ConjuntoMenuItem.Visible = False
            Sep5MenuItem.Visible = False
            LimparMenuItem.Visible = False
            Sep6MenuItem.Visible = False

            CarregarTreeView()
            SeleccionarNó(TVParam.Nodes.Item(0), Nível1)
        End If

        'Se a opção for para Processar Tipos de Trabalho
        If Tag = "TiposTrabalho" Then
            ' Tipos de Trabalho keeps Analises and Sep3 visible, which matches its dispatch in
            ' Analises_Click.
            Icon = ObsaRen.Win32.IconDoBitmap(DirectCast(ImageList.Images.Item(1), Global.System.Drawing.Bitmap))
            Text = Funções.LoadString("F0245")

            'Desactivação
            Repetir.Visible = False
            Tempos.Visible = False
            Sep4.Visible = False
            ProcurarPor.Visible = False
            Procurar.Visible = False
            Sep5.Visible = False
            Conjunto.Visible = False
            Sep6.Visible = False
            Limpar.Visible = False
            Sep7.Visible = False
            RepetirMenuItem.Visible = False
            TemposMenuItem.Visible = False
            Sep4MenuItem.Visible = False
            ConjuntoMenuItem.Visible = False
            Sep5MenuItem.Visible = False
            LimparMenuItem.Visible = False
            Sep6MenuItem.Visible = False

            CarregarTreeView()
            SeleccionarNó(TVParam.Nodes.Item(0), Nível1)
        End If

        ' The wait cursor set at the start of Load is cleared here, after every branch has
        ' finished.
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Static keeps NoRato across calls. The outer Opening sets the flag and shows the menu at the
    ''' pointer; that Show raises Opening again, and the inner call returns at once. The flag is
    ''' then cleared, so the menu always reopens at the current mouse position.
    ''' </summary>
    Private Sub CMArvore_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMArvore.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        CMArvore.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

#End Region 'Eventos

#Region "Métodos"

    ''' <summary>
    ''' Visualizar dados consoante instrução escolhida
    ''' </summary>
    Private Sub Analises_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Analises.Click, AnalisesMenuItem.Click
        ' The three Tag groups handled here are exactly those whose Load branch leaves Analises
        ' visible; for any other Tag a click does nothing.
        If Tag = "CentrosCusto" Or Tag = "CCustoIndicador" Then
            ParametrosCentrosCusto()
        End If

        If Tag = "OrgFunc" Or Tag = "OrgFuncIndicador" Then
            ParametrosSistemas()
        End If

        If Tag = "TiposTrabalho" Then
            ParametrosTiposTrabalho()
        End If
    End Sub

    Private Sub Conjunto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Conjunto.Click, ConjuntoMenuItem.Click
        ' Only the cost-centre kinds leave Conjunto visible, and this opens the filter dialog held
        ' by Principal.
        If Tag = "CentrosCusto" Or Tag = "CCustoIndicador" Then
            Principal.FiltroCentrosCusto.ShowDialog()
        End If
    End Sub

    'Acção por defeito, no caso de ser único click do rato, não duplo
    Private Sub Abrir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Abrir.Click, AbrirMenuItem.Click
        ' Button and menu item both go through VerificarAbrir, so there is a single place to
        ' change how the selected item is opened.
        VerificarAbrir()
    End Sub

#End Region 'Métodos

End Class
