Imports System.Math

Imports GalteTra

Imports ObsaRen
Imports ObsaRen.Parametros

Imports WindowsControl


Partial Public Class RegEquipamento
    Inherits Form

#Region "Variáveis Gerais"

    Public Sub New()
        '
        ' Este método é necessário para o Windows Form Designer.
        '
        InitializeComponent()
        '
        ' Adicionar qualquer inicialização após a chamada InitializeComponent().
        '
        NotaVer.Image = ImgExpand
        CMNotasVer.Image = ImgExpand

    End Sub
    Friend Acessos As New List(Of Functions.Acesso)
    Friend PostoActivo As Boolean = False
    ''' <summary>
    ''' Objecto com as funções de ordenação do listview de notas.
    ''' </summary>
    Dim CSNotas As New ListViewSorter
    ''' <summary>Parâmetros</summary>
    Dim DscParan As New DscParametros
    ''' <summary>Funções Gerais</summary>
    Friend Funcoes As New Functions With {.Produto = Principal.Produto}
    ''' <summary>Indicadores Gerais</summary>
    Friend Indicadores As New Indicadores With {.Produto = Principal.Produto}
    ''' <summary>Variável para guardar as acções de log efectuadas para gravação no log</summary>
    Friend LogAudit As New LogAudit With {.Produto = Principal.Produto}
    ''' <summary>Parâmetros</summary>
    Friend Parametros As New Parametros With {.Produto = Principal.Produto}
    ''' <summary>Parâmetros - GERAL do Parque</summary>
    Friend Parque As New Parque With {.Produto = Principal.Produto}
    ''' <summary>Parâmetros - Propriedades Gerais</summary>
    Friend Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>Indica se é para alterar o equipamento (Em alteração ou inclusão)</summary>
    Dim Alterar As Boolean = True
    ''' <summary>Dados dos ficheiros da empresa.</summary>
    Friend Ficheiros As New Ficheiro
    ''' <summary>The notes list (LVNotas) and its changed flag, as RegNota reads and sets them.</summary>
    Public Shared LV1 As ListView
    Public Shared RegAlterado As Boolean
    ''' <summary>Idioma carregado após inicialização</summary>
    Dim Idioma As Integer = 2
    ''' <summary>Contador que define o nível da último grau da classe.</summary>
    Dim NClasse As Integer = 0
    ''' <summary>Contador que define o nível da último grau da família.</summary>
    Dim NFamilia As Integer = 0
    ''' <summary>Contador que define o nível da último grau da subfamília.</summary>
    Dim NSubFamilia As Integer = 0
    ''' <summary>Parâmetros de Materiais</summary>
    Friend MateriaisParam As New MateriaisParam
    ''' <summary>Variável para carregamento do número de registos da query para navegação ao longo dos registos</summary>
    Dim Reg As Integer = 0
    ''' <summary>Variável para carregamento do número total de registos da query para navegação ao longo dos registos</summary>
    Dim TotalReg As Integer = 0
    ''' <summary>Imagem para recolher.</summary>
    Dim ImgCollapse As Image = My.Resources.Collapse
    ''' <summary>Imagem para expandir.</summary>
    Dim ImgExpand As Image = My.Resources.Expand
    Dim RegCentroCusto As New Parametros.CentroCusto
    Dim RegFamilia As New Parametros.Familia
    Dim RegLocalizacao As New Parametros.LocalObjecto
    Dim RegResponsavel As New Parametros.Funcionario
    Dim RegSistema As New Parametros.Sistema
    Dim RegTipoObjecto As New Parametros.TipoObjecto
    ''' <summary>Calcular registos na BD</summary>
    Dim CalcRegBD As Boolean = False
    ''' <summary>Variável com o valor da fiabilidade do equipamento</summary>
    Dim FMDBD As Double = 0
    ''' <summary>Número Sequencial - Equipamento</summary>
    Dim NSequencial As String = String.Empty
    ''' <summary>Código do equipamento</summary>
    Friend Objecto As String = String.Empty
    ''' <summary>Equipamento é indisponível</summary>
    Friend ObjectoInd As Boolean = False
    ''' <summary>Equipamento está ou esteve em manutenção</summary>
    Friend ObjectoManut As Boolean = False
    ''' <summary>Código do pai.</summary>
    Dim ObjectoPai As String = String.Empty
    ''' <summary>Dados dos parâmetros do equipamento.</summary>
    Friend ObjectoParam As New ObjectosParam
    ''' <summary>Tipo de equipamento.</summary>
    Dim TObjecto As String = String.Empty
    Dim LogObjOrigem As New LogObjectos
    Dim LogObjDestino As New LogObjectos
    Friend RegAlteracoes As New ObsaRen.RegAlteracoes
#End Region

    Private Sub RegEquipamento_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
        Handles MyBase.FormClosing

        ' Only closes with CloseReason.UserClosing are handled here. Other close reasons keep
        ' whatever DialogResult was already set.
        If FechadoPeloUtilizador(Me, e) Then

            ' The Tag prefix decides the close behaviour. "Abrir" means an existing record and
            ' "Incluir" or "Repetir" means a new one. Any other Tag leaves DialogResult as it was.
            If Tag.ToString.StartsWith("Abrir") Then

                'Indica que o utilizador carregou no alt + f4
                DialogResult = Windows.Forms.DialogResult.Cancel

            Else

                If Tag.ToString.StartsWith("Incluir") Or Tag.ToString.StartsWith("Repetir") Then

                    ' When ApagarObjecto returns True the result becomes Cancel, otherwise None.
                    ' e.Cancel is never set, so the form closes either way and only the caller's
                    ' view of the result differs.
                    DialogResult = If(ApagarObjecto(), Windows.Forms.DialogResult.Cancel, Windows.Forms.DialogResult.None)

                End If

            End If

        End If

    End Sub
    ''' <summary>Carregamento de Equipamento - Detalhe</summary>
    Private Sub RegEquipamento_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Me.Load

        ' The Propriedades structures must be copied before the labels are set. RBCod04, RBCod05
        ' and the criticality and calibration lists below read ObjectoParam.
        Ficheiros = Propriedades.Ficheiros

        'Parâmetros gerais
        MateriaisParam = Propriedades.MateriaisParam

        'Parâmetros último grau
        ObjectoParam = Propriedades.ObjectosParam

        'Carregar as estruturas para os controlos de alterações
        RegAlteracoes = Propriedades.RegAlteracoes

        'Carregar o idioma.
        Idioma = Propriedades.Idioma

        With Funcoes
            LBEstrutura.Text = .LoadString("F0199") & ":"
            LBDscTipoObjecto.Text = .LoadString("F0551") & ":"
            LBCodObjecto.Text = .LoadString("F0181") & ":"
            LBDscObjecto.Text = .LoadString("F0137") & ":"
            LBIdentificacao.Text = .LoadString("F0291")
            Pai.Text = .LoadString("F2853")
            Sistema.Text = .LoadString("F0528")
            'Formatar CenCusto ou Cliente
            If Principal.LoginEntidade.Tag = "CenCusto" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = .LoadString("F0052")
                If Principal.LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    RegCentroCusto.CodCenCusto = Principal.LoginEntidade.CodeText
                Else
                    If Principal.Utilizador.TipoEntidade = "E" Then CenCusto.ShowSplit = False
                End If
            ElseIf Principal.LoginEntidade.Tag = "Cliente" Then
                CenCusto.Tag = "Cliente"
                CenCusto.Text = .LoadString("F0053")
                If Principal.LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    RegCliente.CodCliente = Principal.LoginEntidade.CodeText
                Else
                    If Principal.Utilizador.TipoEntidade = "I" Then CenCusto.ShowSplit = False
                End If
            End If
            Local.Text = .LoadString("F4092")
            Responsavel.Text = .LoadString("F0115")
            LBDataResponsavel.Text = .LoadString("F0699")
            LBFornecedor.Text = .LoadString("F0013")
            Fornecedor.Text = .LoadString("F0013")
            LBDataCompra.Text = .LoadString("F0104")
            LBRegCompra.Text = .LoadString("F0112")
            LBAnosVida.Text = .LoadString("F4435")
            LBValorCompra.Text = .LoadString("F1725")
            LBValorActual.Text = .LoadString("F3684")
            LBFigura.Text = .LoadString("F0858")
            LBTBLFigura.Text = .LoadString("F0858")
            LBTBLFicheiro.Text = .LoadString("F0256")
            LBCaracteristicas.Text = .LoadString("F0623")
            LBDadosOperacionais.Text = .LoadString("F0700")
            GBTempos.Text = .LoadString("F1451")
            CBTRQ.Text = .LoadString("F1456") & " - " & .LoadString("F1455")
            CBTF.Text = .LoadString("F1335") & " - " & .LoadString("F1455")
            GBFMD.Text = .LoadString("F0859")
            LBFMD.Text = .LoadString("F0794")
            LBUnidade.Text = .LoadString("F0860")
            CBCalcRegistos.Text = .LoadString("F0861")
            LBDataUltRegisto.Text = .LoadString("F0104")
            LBUltRegisto.Text = .LoadString("F0701")
            LBRegParcial.Text = .LoadString("F2460")
            ObjContador.Text = .LoadString("F3039")
            LBGarantia.Text = .LoadString("F0621")
            CBGarantia.Text = .LoadString("F0621")
            LBDataGarantia.Text = .LoadString("F0104")
            LBRegGarantia.Text = .LoadString("F0112")
            FornecedorGarantia.Text = .LoadString("F0013")
            LBManutencao.Text = .LoadString("F0704")
            CBContrato.Text = .LoadString("F0620")
            LBDataContrato.Text = .LoadString("F0104")
            LBDataValidadeContrato.Text = .LoadString("F0705")
            FornecedorManutencao.Text = .LoadString("F0013")
            LBInfoComplementares.Text = .LoadString("F0862")
            LBCodigo.Text = .LoadString("F0706")
            LBTipo.Text = .LoadString("F0707")
            CBParque.Text = .LoadString("F0574")
            CBViatura.Text = .LoadString("F0617")
            CBDMM.Text = .LoadString("F0618")
            CBFerramenta.Text = .LoadString("F4212")
            LBCodIdentificacao.Text = .LoadString("F0291")
            RBCod01.Text = .LoadString("F0199")
            RBCod02.Text = .LoadString("F0709")
            RBCod03.Text = .LoadString("F0710")
            ' An empty parameter name falls back to the generic text with the suffix " 01" or "
            ' 02", so the radio button never shows a blank label.
            RBCod04.Text = If(ObjectoParam.CodObjecto01 <> "", ObjectoParam.CodObjecto01, .LoadString("F0711") & " 01")
            RBCod05.Text = If(ObjectoParam.CodObjecto02 <> "", ObjectoParam.CodObjecto02, .LoadString("F0711") & " 02")
            LBCriticidade.Text = .LoadString("F2521")
            LBDataEstadoObjecto.Text = .LoadString("F0699")
            CBEstadoObjecto.Text = .LoadString("F0703")
            CBHistUtilizacao.Text = .LoadString("F3894")
            LBOutrasInf.Text = .LoadString("F0712")
            Familia.Text = .LoadString("F0162")
            Combustivel.Text = .LoadString("F0116")
            LBEstadoCalibracao.Text = .LoadString("F0622")
            LBCartaoFrota.Text = .LoadString("F0713")
            LBViaVerde.Text = .LoadString("F0714")
            LBNotas.Text = .LoadString("F3895")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            CMEntidadeCenCusto.Text = .LoadString("F0141")
            CMEntidadeCliente.Text = .LoadString("F0053")
            CMImagemVer.Text = .LoadString("F0508")
            CMImagemIncluir.Text = .LoadString("F0047")
            CMImagemExcluir.Text = .LoadString("F0089")
            CMNotasIncluir.Text = .LoadString("F0047")
            CMNotasAbrir.Text = .LoadString("F0086")
            CMNotasExcluir.Text = .LoadString("F0089")
            CMNotasVer.Text = .LoadString("F4326")
        End With

        'Carregamento dos contadores do último grau.
        If Propriedades.PontosAutoCodArtigo Then
            ' These are cumulative end positions of each level in the article code, with one extra
            ' character between levels. For example, class 2, family 3 and subfamily 4 give
            ' NClasse 2, NFamilia 6 and NSubFamilia 11. When PontosAutoCodArtigo is off, all three
            ' stay 0.
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        'Activação dos botões para importar figuras
        If Ficheiros.CopiarImagens Then SelFigura.Enabled = IO.Directory.Exists(Ficheiros.PastaImagens)

        'Activação dos botões para importar ficheiros
        If Ficheiros.CopiarDocumentos Then SelFicheiro.Enabled = IO.Directory.Exists(Ficheiros.PastaDocumentos)

        ' Sorted is True, so indices follow the alphabetical order CY, H, KM, KWH, L, M3, MI, T,
        ' UN. SelectedIndex 1 later picks "H" and SelectedIndex 2 picks "KM". Adding a unit moves
        ' every index after it.
        With CBUnidade
            .Sorted = True
            .Items.Add("CY")
            .Items.Add("H")
            .Items.Add("KM")
            .Items.Add("KWH")
            .Items.Add("L")
            .Items.Add("M3")
            .Items.Add("MI")
            .Items.Add("T")
            .Items.Add("UN")

        End With

        'Activar o parque, desactivar restantes
        CBParque.Checked = True
        ' The Parque option is always checked and locked. Vehicle and DMM flags are editable only
        ' in the "Parque" view mode.
        CBParque.Enabled = False
        CBViatura.Enabled = (Principal.ModoVisualizacao = "Parque")
        CBDMM.Enabled = (Principal.ModoVisualizacao = "Parque")

        'Codigo01 - Parque
        CodObjecto01.ReadOnly = True

        'Carregamento das novas opções do Mobile
        With CBCriticidade
            .Items.Clear()
            .Items.Add(ObjectoParam.Criticidade01)
            .Items.Add(ObjectoParam.Criticidade02)
            .Items.Add(ObjectoParam.Criticidade03)
            .Items.Add(ObjectoParam.Criticidade04)
            ' Index 2 selects the third entry, Criticidade03, as the default for every mode.
            ' Items.Clear above keeps this index from landing on a stale entry.
            .SelectedIndex = 2
        End With

        ' Sorted is True, so the blank entry sorts first and index 0 means no calibration state.
        ' The "0 - " to "3 - " prefixes keep the four states in parameter order whatever their
        ' texts are.
        With CBEstadoCalibracao
            .Sorted = True
            .Items.Add("")
            .Items.Add("0 - " & ObjectoParam.Calibracao01)
            .Items.Add("1 - " & ObjectoParam.Calibracao02)
            .Items.Add("2 - " & ObjectoParam.Calibracao03)
            .Items.Add("3 - " & ObjectoParam.Calibracao04)
            .SelectedIndex = 0
        End With

        '###################################################################################
        'NOTAS
        '###################################################################################

        'Configurações do WindowsControls
        LV1 = LVNotas

        ' ListView.Clear removes the columns as well as the items, so the three columns are
        ' rebuilt on every load. Column 0 is the one CSNotas sorts on.
        With LVNotas
            .Clear()
            .Columns.Add(Funcoes.LoadString("F0104"), 145, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0122"), 260, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0659"), 260, HorizontalAlignment.Left)
        End With


        'Boolean - tipo de dados
        CSNotas.Data = True
        'Boolean - verificar se é número
        CSNotas.Numeric = False
        'Guardar em integer o numero da coluna a ordenar
        CSNotas.SortColumn = 0
        'Define a ordem pois sem isto só conseguia em ascending
        CSNotas.Order = SortOrder.Descending
        'Ordenar as notas
        LVNotas.ListViewItemSorter = CSNotas
        'Sort ready
        LVNotas.Sort()

        'Carregar secção como activa
        SCNotas.Tag = LVNotas.Name
        ' The notes panel starts collapsed. That is why the constructor gives NotaVer and
        ' CMNotasVer the expand image.
        SCNotas.Panel2Collapsed = True


        'Propriedades do Tool Tip
        With ToolTip
            .SetToolTip(TipoObjecto, Funcoes.LoadString("F0863"))
            .SetToolTip(Imagem, Funcoes.LoadString("F0864"))
            .SetToolTip(Figura, Funcoes.LoadString("F0864"))
            .SetToolTip(SelFigura, Funcoes.LoadString("F0865"))
            .SetToolTip(Ficheiro, Funcoes.LoadString("F0866"))
            .SetToolTip(SelFicheiro, Funcoes.LoadString("F0867"))
            .SetToolTip(Reiniciar, Funcoes.LoadString("F2461"))
            .SetToolTip(IncluirNota, Funcoes.LoadString("F0047"))
            .SetToolTip(AbrirNota, Funcoes.LoadString("F0086"))
            .SetToolTip(ExcluirNota, Funcoes.LoadString("F0089"))
            .SetToolTip(NotaVer, Funcoes.LoadString("F4326"))
        End With

        '###################################################################################

        'REINCIAR O SEPARADOR PARA O SEPARADOR INICIAL
        SeleccionarTabulador("Identificacao")

        'VARIÁVEIS DE MANUTENÇÃO
        If Tag = "AbrirDMM" Then

            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.EMM)
            Text = Funcoes.LoadString("F0618")

            Responsavel.Text = Funcoes.LoadString("F0300")

            'ABRIR EQUIPAMENTO PARA ALTERAÇÃO
            AbrirObjecto()

            'Validar se faz sentido haver recodificação
            VerificarRecodificarObjecto()

            Aplicar.Enabled = False

        End If

        ' Tag values are matched exactly here, while FormClosing only checks prefixes. A new mode
        ' must fit both.
        If Tag = "AbrirObjecto" Then

            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Objectos)
            Text = Funcoes.LoadString("F0051")

            Responsavel.Text = Funcoes.LoadString("F0300")

            'ABRIR EQUIPAMENTO PARA ALTERAÇÃO
            AbrirObjecto()

            'Validar se faz sentido haver recodificação
            VerificarRecodificarObjecto()

            Aplicar.Enabled = False

        End If

        'EQUIPAMENTO
        If Tag = "AbrirViatura" Then

            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Frota)
            Text = Funcoes.LoadString("F0617")

            'Esconder a tabela de controlo das Infos Complementares
            TBLInfoComplementaresCalibra.Visible = False

            'ABRIR EQUIPAMENTO PARA ALTERAÇÃO
            AbrirObjecto()

            'Validar se faz sentido haver recodificação
            VerificarRecodificarObjecto()

            Aplicar.Enabled = False

        End If

        'DMM
        If Tag = "IncluirDMM" Then

            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.EMM)
            Text = Funcoes.LoadString("F0868")

            ' Adding or copying works on a single new record, so the record navigation is hidden.
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            'Boolean para indicar se ao gravar é ou não mudança de estado
            ObjectoInd = False
            'Boolean que indica se teve ou não em manutenção, para quando em
            'Accidentes poder retirar do historico a entrada criada pelo
            'sistema referente à manutenção
            ObjectoManut = False

            ' The unavailability label is forced to upper case for new records.
            LBIndisponibilidade.Text = Funcoes.LoadString("F1293").ToUpper

            Responsavel.Text = Funcoes.LoadString("F0300")

            ' The starting context is taken in priority order: parent, then system, then the
            ' tree's cost centre or customer. Only the first non-empty tag applies.
            If CodPai.Tag <> "" Then
                CarregarObjectoPai()
            ElseIf CodSistema.Tag <> "" Then
                CarregarSistema()
            ElseIf Principal.ModoVisualizacaoObjectosTV = "CenCusto" And CodCenCusto.Tag <> "" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = Funcoes.LoadString("F0052")
                RegCentroCusto.CodCenCusto = CodCenCusto.Tag
            ElseIf Principal.ModoVisualizacaoObjectosTV = "Clientes" And CodCenCusto.Tag <> "" Then
                CenCusto.Tag = "Cliente"
                CenCusto.Text = Funcoes.LoadString("F0053")
                RegCliente.CodCliente = CodCenCusto.Tag
            End If

            ' This test also sees the entity set from the login at the top of Load. A login cost
            ' centre or customer is loaded here when no tree context overrides it.
            If CenCusto.Tag = "CenCusto" Then
                'Carregar a estrutura associado ao CenCusto seleccionado 
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                CarregarCliente()
            End If


            ' The date is stored as text in the application's DateFormat, so it must stay
            ' consistent with how DataCompra parses it.
            DataCompra.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            RegCompra.Text = 0
            FMD.Text = CDbl(0).ToDecimal
            ' DMM and equipment default to index 1 ("H"). Vehicles use index 2 ("KM").
            CBUnidade.SelectedIndex = 1

            VerificarEstadoObjecto()
            ' Reiniciar stays disabled on a new record, which has no readings to reset yet.
            Reiniciar.Enabled = False
            VerificarGarantia()
            VerificarManutencao()

            ' The identification option depends on the mode: RBCod03 for DMM, RBCod01 for
            ' equipment and RBCod02 for vehicles.
            RBCod03.Checked = True
            CBDMM.Checked = True

            'Verificar se existe um tipo de objecto associado.
            VerificarTipoObjecto()

            CBHistUtilizacao.Checked = True

            Aplicar.Enabled = False

        End If

        'EQUIPAMENTO
        If Tag = "IncluirObjecto" Then

            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Objectos)
            Text = Funcoes.LoadString("F0869")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            'Boolean para indicar se ao gravar é ou não mudança de estado
            ObjectoInd = False
            'Boolean que indica se teve ou não em manutenção, para quando em
            'Accidentes poder retirar do historico a entrada criada pelo
            'sistema referente à manutenção
            ObjectoManut = False

            LBIndisponibilidade.Text = Funcoes.LoadString("F1293").ToUpper

            Responsavel.Text = Funcoes.LoadString("F0300")

            If CodPai.Tag <> "" Then
                CarregarObjectoPai()
            ElseIf CodSistema.Tag <> "" Then
                CarregarSistema()
            ElseIf Principal.ModoVisualizacaoObjectosTV = "CenCusto" And CodCenCusto.Tag <> "" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = Funcoes.LoadString("F0052")
                RegCentroCusto.CodCenCusto = CodCenCusto.Tag
            ElseIf Principal.ModoVisualizacaoObjectosTV = "Clientes" And CodCenCusto.Tag <> "" Then
                CenCusto.Tag = "Cliente"
                CenCusto.Text = Funcoes.LoadString("F0053")
                RegCliente.CodCliente = CodCenCusto.Tag
            End If

            If CenCusto.Tag = "CenCusto" Then
                'Carregar a estrutura associado ao CenCusto seleccionado 
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                CarregarCliente()
            End If


            DataCompra.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            RegCompra.Text = 0
            FMD.Text = CDbl(0).ToDecimal
            CBUnidade.SelectedIndex = 1

            VerificarEstadoObjecto()
            Reiniciar.Enabled = False
            VerificarGarantia()
            VerificarManutencao()

            RBCod01.Checked = True

            'Verificar se existe um tipo de objecto associado.
            VerificarTipoObjecto()

            CBHistUtilizacao.Checked = True

            Aplicar.Enabled = False 'Não permitir a inclusao por este imagem, devido ao objecto pai

        End If

        'EQUIPAMENTO
        If Tag = "IncluirViatura" Then

            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Frota)
            Text = Funcoes.LoadString("F0870")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            'Boolean para indicar se ao gravar é ou não mudança de estado
            ObjectoInd = False
            'Boolean que indica se teve ou não em manutenção, para quando em
            'Accidentes poder retirar do historico a entrada criada pelo
            'sistema referente à manutenção
            ObjectoManut = False

            LBIndisponibilidade.Text = Funcoes.LoadString("F1293").ToUpper

            ' Unlike the DMM and equipment branches, the vehicle branch does not relabel
            ' Responsavel. It keeps the F0115 text set at the top of Load.
            If CodPai.Tag <> "" Then
                CarregarObjectoPai()
            ElseIf CodSistema.Tag <> "" Then
                CarregarSistema()
            ElseIf Principal.ModoVisualizacaoObjectosTV = "CenCusto" And CodCenCusto.Tag <> "" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = Funcoes.LoadString("F0052")
                RegCentroCusto.CodCenCusto = CodCenCusto.Tag
            ElseIf Principal.ModoVisualizacaoObjectosTV = "Clientes" And CodCenCusto.Tag <> "" Then
                CenCusto.Tag = "Cliente"
                CenCusto.Text = Funcoes.LoadString("F0053")
                RegCliente.CodCliente = CodCenCusto.Tag
            End If

            If CenCusto.Tag = "CenCusto" Then
                'Carregar a estrutura associado ao CenCusto seleccionado 
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                CarregarCliente()
            End If

            DataCompra.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            RegCompra.Text = 0
            FMD.Text = CDbl(0).ToDecimal
            CBUnidade.SelectedIndex = 2

            VerificarEstadoObjecto()
            Reiniciar.Enabled = False
            VerificarGarantia()
            VerificarManutencao()

            RBCod02.Checked = True
            CBViatura.Checked = True

            'Verificar se existe um tipo de objecto associado.
            VerificarTipoObjecto()

            CBHistUtilizacao.Checked = True

            Aplicar.Enabled = False 'Não permitir a inclusao por este imagem, devido ao objecto pai

        End If

        If Tag = "RepetirDMM" Then

            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.EMM)
            Text = Funcoes.LoadString("F0871")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            Responsavel.Text = Funcoes.LoadString("F0300")

            ' A copy takes its field values from RepetirObjecto, so none of the defaults used by
            ' the Incluir branches are applied here.
            RepetirObjecto() 'copiar equipamento

        End If

        If Tag = "RepetirObjecto" Then

            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Objectos)
            Text = Funcoes.LoadString("F0872")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            Responsavel.Text = Funcoes.LoadString("F0300")

            RepetirObjecto() 'copiar equipamento

        End If

        If Tag = "RepetirViatura" Then

            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Frota)
            Text = Funcoes.LoadString("F0873")

            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False

            ' The vehicle copy, like the vehicle add, leaves Responsavel with the F0115 text.
            RepetirObjecto() 'copiar equipamento

        End If

    End Sub
    Private Sub AbrirNota_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AbrirNota.Click, CMNotasAbrir.Click

        ' Opening a note requires a selected row. Otherwise an information message is shown.
        If LVNotas.SelectedIndices.Count <> 0 Then

            'Abrir a nota
            AbrirNotaObjecto()

        Else

            MsgBox(Funcoes.LoadString("F4328"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
        End If

        ' Focus returns to the notes list in both cases so keyboard navigation continues there.
        LVNotas.Select()
        LVNotas.Focus()

    End Sub
    ''' <summary>
    ''' The current value is recalculated whenever the years-of-life field loses focus, so it
    ''' follows edits without a separate button.
    ''' </summary>
    Private Sub AnosVida_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles AnosVida.LostFocus

        'Calcul of Actual Value
        CalcularValorActual()

    End Sub

End Class
