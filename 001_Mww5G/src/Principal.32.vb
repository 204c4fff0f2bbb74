' Loads the signed-in user's context into the main form and keeps it in step with the module being
' shown. CarregarUtilizador fills the user record, limits filters and the tree view mode by entity
' type, and builds the warehouse list that feeds the dashboard combo. CarregarTreeView fills
' TVPrincipal according to the shared Modulo, ModoVisualizacaoObjectosTV and TipoCusto values, so
' those must be set before it runs. ConfGerais and Contratos open modal dialogs and then apply any
' changed settings to the timer, list columns and status bar.
Option Explicit On

Imports System.Timers
Imports BrightIdeasSoftware
Imports ObsaRen
Imports WindowsControl
Imports System.Diagnostics.CodeAnalysis

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "Enumerations"
#End Region

#Region "Constants"
#End Region

#Region "Properties"

#End Region

#Region "Variables"




    ''' <summary>
    ''' Shared values that drive CarregarTreeView: Modulo is compared with Dashboard, Parque,
    ''' Trabalhos, Materiais, Encomendas and Custos, ModoVisualizacaoObjectosTV with Sistemas,
    ''' CenCusto, Clientes and Localizacoes, and TipoCusto with Documento and Item; Produto is
    ''' passed to each error dialog this class opens.
    ''' </summary>
    Public Shared ModoVisualizacaoObjectosTV As String,
                  Modulo As String,
                  Produto As String,
                  TipoCusto As String


    Public Shared ListView As System.Windows.Forms.ListView,
                  TreeView As System.Windows.Forms.TreeView

#End Region

#Region "Procedures"

    ''' <summary>
    ''' Fills RegSistema for the current user, then mirrors the same system code and name into both
    ''' the ParqueSistema and LoginSistema controls so the two always show the same selection.
    ''' </summary>
    Public Sub CarregarSistema()

        Parametros.CarregarSistema(RegSistema, Utilizador)

        ParqueSistema.CodeText = RegSistema.CodSistema
        LoginSistema.CodeText = RegSistema.CodSistema

        ' With an empty system code both value texts are blanked rather than showing the
        ' uppercased text of an empty record.
        If RegSistema.CodSistema <> "" Then
            ParqueSistema.ValueText = RegSistema.Texto.ToUpper
            LoginSistema.ValueText = RegSistema.Texto.ToUpper
        Else
            ParqueSistema.ValueText = ""
            LoginSistema.ValueText = ""
        End If

    End Sub

    ''' <summary>
    ''' BeginUpdate and EndUpdate wrap every branch, including Dashboard, so the tree repaints once
    ''' after all nodes are added and sorted.
    ''' </summary>
    Public Sub CarregarTreeView()

        With TVPrincipal

            .BeginUpdate()

            ' A Modulo value outside the listed ones leaves the tree and dashboard panel as they
            ' were.
            If Modulo = "Dashboard" Then

                TVPrincipal.Visible = False
                PnlDashboard.Visible = True

            ElseIf Modulo = "Parque" Then

                PnlDashboard.Visible = False

                TVPrincipal.Visible = True

                ' If the mode matches none of these cases nothing is loaded here, and the Sort and
                ' Nodes(0) calls below run on whatever the tree already holds.
                Select Case ModoVisualizacaoObjectosTV

                    Case "Sistemas"

                        If Utilizador.NroSistemas = 0 Then
                            Funções.CarregarSistemas(TVPrincipal, False)
                        Else
                            Funções.CarregarSistemas(TVPrincipal, Utilizador, False)
                        End If

                        .MultiSelect = True

                    Case "CenCusto"

                        ' A cost centre shown in LoginEntidade takes precedence; the
                        ' user-restricted overload is used only when the user has cost centres
                        ' assigned and no login cost centre is set. With no assigned cost centres,
                        ' an empty code is passed when there is no login cost centre.
                        If Utilizador.NroCentrosCusto = 0 Then
                            Funções.CarregarCentrosCusto(TVPrincipal, If(LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "", LoginEntidade.CodeText, ""), False)
                        Else
                            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                                Funções.CarregarCentrosCusto(TVPrincipal, LoginEntidade.CodeText, False)
                            Else
                                Funções.CarregarCentrosCusto(TVPrincipal, Utilizador, False)
                            End If
                        End If

                        .MultiSelect = True

                    Case "Clientes"

                        ' Same precedence as the cost centre case, but keyed on the Cliente tag of
                        ' LoginEntidade.
                        If Utilizador.NroClientes = 0 Then
                            Funções.CarregarClientes(TVPrincipal, If(LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "", LoginEntidade.CodeText, ""))
                        Else
                            If LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                                Funções.CarregarClientes(TVPrincipal, LoginEntidade.CodeText)
                            Else
                                Funções.CarregarClientes(TVPrincipal, Utilizador)
                            End If
                        End If

                        .MultiSelect = True

                    Case "Localizacoes"

                        Funções.CarregarLocalizacoes(TVPrincipal)

                        .MultiSelect = True

                End Select

                .Sort()

                ' Expanding and selecting Nodes(0) needs the loader above to have added at least
                ' one node; an empty tree would throw here.
                .Nodes(0).Expand()

                .SelectedNode = .Nodes(0)

            ElseIf Modulo = "Trabalhos" Then

                PnlDashboard.Visible = False

                TVPrincipal.Visible = True

                .Nodes.Clear()

                .Nodes.Add(Funções.CarregarTiposTrabalho())
                .Sort()

                .Nodes(0).Expand()

                ' Work types, materials and order types allow a single selection, while the Parque
                ' views and costs allow several nodes to be selected at once.
                .MultiSelect = False
                .SelectedNode = .Nodes(0)

            ElseIf Modulo = "Materiais" Then

                PnlDashboard.Visible = False

                TVPrincipal.Visible = True

                .Nodes.Clear()

                Funções.CarregarNormaMateriais(TVPrincipal, Utilizador)
                .Sort()

                .Nodes(0).Expand()

                .MultiSelect = False
                .SelectedNode = .Nodes(0)

            ElseIf Modulo = "Encomendas" Then

                PnlDashboard.Visible = False

                TVPrincipal.Visible = True

                .Nodes.Clear()

                .Nodes.Add(Funções.CarregarTiposEncomendas())
                .Sort()

                .Nodes(0).Expand()

                .MultiSelect = False
                .SelectedNode = .Nodes(0)

            ElseIf Modulo = "Custos" Then

                PnlDashboard.Visible = False

                TVPrincipal.Visible = True

                .Nodes.Clear()

                ' TipoCusto must be Documento or Item here; any other value adds no root node and
                ' the Nodes(0) access below fails on the cleared tree.
                If TipoCusto = "Documento" Then
                    .Nodes.Add(Funções.CarregarTiposDocumentos())
                ElseIf TipoCusto = "Item" Then
                    .Nodes.Add(Funções.CarregarRubricas(False))
                End If
                .Sort()

                .Nodes(0).Expand()

                .MultiSelect = True
                .SelectedNode = .Nodes(0)

            End If

            .EndUpdate()

        End With

        ' Processes pending window messages so the rebuilt tree is painted before the caller
        ' continues.
        Application.DoEvents()

    End Sub

    Public Sub CarregarUtilizador()

        ' Armazens and the CBDashboardArmazem items are built in step so that index N in one
        ' matches index N in the other, starting with a blank placeholder at index 0.
        Dim CodArmazem As New List(Of String), SqlString As String = String.Empty, Armazem As New DashBoardArmazem, DscArmazem As String = String.Empty

        ' A fixed built-in account code gets internal entity type, no entity limits, every
        ' dashboard chart and table, and the full warehouse list with no access filtering.
        If Utilizador.CodFuncionario = "CYBEREN" Then

            With Utilizador
                .CodCentroCusto = ""
                .CodCliente = ""
                .TipoEntidade = "I"
                .NroEntidades = 0
                .NroSistemas = 0
                .DashboardGrafico01 = True
                .DashboardGrafico02 = True
                .DashboardGrafico03 = True
                .DashboardGrafico04 = True
                .DashboardGrafico05 = True
                .DashboardGrafico06 = True
                .DashboardTabela01 = True
                .DashboardTabela02 = True
                .DashboardTabela03 = True
            End With

            ParqueEntidade.Tag = "CenCusto"
            ParqueEntidade.Image = My.Resources.CenCusto
            ParqueEntidade.LabelText = Funções.LoadString("F0052")
            ParqueEntidade.ShowSplit = True
            ParqueEntidade.ValueLenght = 20

            LoginEntidade.Tag = "CenCusto"

            Armazens.Clear()
            Armazens.Add(New DashBoardArmazem)
            CBDashboardArmazem.Items.Clear()

            CBDashboardArmazem.Items.Add("")

            SqlString = "SELECT CodArmaze, DscArmaze, CodMoeda_ FROM Armazem ORDER BY CodArmaze"
            Using BD = Funções.BDSelect(SqlString)
                If BD.Tables.Count <> 0 Then
                    Try
                        ' For rows with code A1 and description Central and code B2 with a null
                        ' description, the combo gets "A1 - Central" and "B2" after the blank
                        ' entry, and Armazens gets the matching two records after its placeholder.
                        For Each Row As DataRow In BD.Tables(0).Rows
                            If Not Row.IsNull("CodArmaze") Then
                                If Row("CodArmaze") <> "" Then
                                    Dim NovoArmazem As New DashBoardArmazem
                                    NovoArmazem.CodArmazem = CStr(Row("CodArmaze"))
                                    Armazem = NovoArmazem
                                    If Not Row.IsNull("CodMoeda_") Then
                                        If Row("CodMoeda_") <> "" Then
                                            Armazem.CodMoeda = CStr(Row("CodMoeda_"))
                                        End If
                                    End If
                                    Armazens.Add(Armazem)
                                    DscArmazem = CStr(Row("CodArmaze"))
                                    If Not Row.IsNull("DscArmaze") Then
                                        If Row("DscArmaze") <> "" Then
                                            DscArmazem = DscArmazem & " - " & Row("DscArmaze")
                                        End If
                                    End If
                                    CBDashboardArmazem.Items.Add(DscArmazem)
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        With New Erro
                            .Produto = Produto
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
                BD.Clear()
            End Using

        Else

            Funções.CarregarUtilizador(Utilizador)
            BFUtilizador.ToolTipText = Utilizador.CodFuncionario

            ' Internal users limited to specific entities lose every client filter, and a tree
            ' mode of Clientes is moved to Sistemas so the tree is not left on a view they cannot
            ' use.
            If (Utilizador.TipoEntidade = "I") And (Utilizador.NroEntidades <> 0) Then

                CMTVParqueClientes.Enabled = False
                If ModoVisualizacaoObjectosTV = "Clientes" Then
                    ModoVisualizacaoObjectosTV = "Sistemas"
                    ActualizarModoVisualizacaoObjectosArvore()
                End If

                ParqueEntidade.Tag = "CenCusto"
                ParqueEntidade.Image = My.Resources.CenCusto
                ParqueEntidade.LabelText = Funções.LoadString("F0052")
                ParqueEntidade.ShowSplit = False
                ParqueEntidade.ValueLenght = 20

                LoginEntidade.Tag = "CenCusto"

                With FiltroObjectos
                    .CBCliente.Enabled = False
                    .CBCliente.Checked = False
                    .Cliente.Enabled = False
                    .CodCliente.Clear()
                    .CBCodCliente.Enabled = False
                    .CBCodCliente.Items.Clear()
                    .CBCodCliente.Items.Add("")
                    .CBCodCliente.Text = ""
                    .LimparCliente.Enabled = False
                End With

                With FiltroTrabalhos
                    .CBCliente.Enabled = False
                    .CBCliente.Checked = False
                    .Cliente.Enabled = False
                    .CodCliente.Enabled = False
                    .CodCliente.Tag = ""
                    .CodCliente.Text = ""
                End With

                With FiltroItemCusto
                    .CBCliente.Enabled = False
                    .CBCliente.Checked = False
                    .Cliente.Enabled = False
                    .CodCliente.Enabled = False
                    .CodCliente.Tag = ""
                    .CodCliente.Text = ""
                End With

            ElseIf (Utilizador.TipoEntidade = "E") And (Utilizador.NroEntidades <> 0) Then

                CMTVParqueCenCusto.Enabled = False
                If ModoVisualizacaoObjectosTV = "CenCusto" Then
                    ModoVisualizacaoObjectosTV = "Sistemas"
                    ActualizarModoVisualizacaoObjectosArvore()
                End If

                ParqueEntidade.Tag = "Cliente"
                ParqueEntidade.Image = My.Resources.Clientes
                ParqueEntidade.LabelText = Funções.LoadString("F0053")
                ParqueEntidade.ShowSplit = False
                ParqueEntidade.ValueLenght = 10

                LoginEntidade.Tag = "Cliente"

                With FiltroObjectos
                    .CBCentroCusto.Enabled = False
                    .CBCentroCusto.Checked = False
                    .CenCusto.Enabled = False
                    .CodCenCusto.Clear()
                    .CBCodCenCusto.Enabled = False
                    .CBCodCenCusto.Items.Clear()
                    .CBCodCenCusto.Items.Add("")
                    .CBCodCenCusto.Text = ""
                    .LimparCenCusto.Enabled = False
                End With

                With FiltroTrabalhos
                    .CBCentroCusto.Enabled = False
                    .CBCentroCusto.Checked = False
                    .CenCusto.Enabled = False
                    .CodCenCusto.Enabled = False
                    .CodCenCusto.Tag = ""
                    .CodCenCusto.Text = ""
                End With

                With FiltroItemCusto
                    .CBCentroCusto.Enabled = False
                    .CBCentroCusto.Checked = False
                    .CentroCusto.Enabled = False
                    .CodCentroCusto.Enabled = False
                    .CodCentroCusto.Tag = ""
                    .CodCentroCusto.Text = ""
                End With

            Else

                ParqueEntidade.Tag = "CenCusto"
                ParqueEntidade.Image = My.Resources.CenCusto
                ParqueEntidade.LabelText = Funções.LoadString("F0052")
                ParqueEntidade.ShowSplit = True
                ParqueEntidade.ValueLenght = 20

                LoginEntidade.Tag = "CenCusto"

            End If

            ' When type A has both a cost centre and a client, this ElseIf chain picks the cost
            ' centre and the client branch is skipped.
            If ((Utilizador.TipoEntidade = "A") Or (Utilizador.TipoEntidade = "I")) And (Utilizador.CodCentroCusto <> "") Then

                RegCentroCusto.CodCenCusto = Utilizador.CodCentroCusto
                Parametros.CarregarCentroCusto(RegCentroCusto, Utilizador)

                ParqueEntidade.CodeText = RegCentroCusto.CodCenCusto
                LoginEntidade.CodeText = RegCentroCusto.CodCenCusto

                ParqueEntidade.ValueText = RegCentroCusto.Texto.ToUpper
                LoginEntidade.ValueText = RegCentroCusto.Texto.ToUpper

                ' The client filter checkbox stays enabled only if the loaded record ends with an
                ' empty cost centre code.
                FiltroObjectos.CBCliente.Enabled = (RegCentroCusto.CodCenCusto = "")
                FiltroTrabalhos.CBCliente.Enabled = (RegCentroCusto.CodCenCusto = "")
                FiltroItemCusto.CBCliente.Enabled = (RegCentroCusto.CodCenCusto = "")
                ' VB's = treats Nothing as equal to "", so a missing currency code becomes an
                ' empty string instead of Nothing.
                MoedaLocal = If(RegCentroCusto.CodMoeda = "", "", RegCentroCusto.CodMoeda)

            ElseIf ((Utilizador.TipoEntidade = "A") Or (Utilizador.TipoEntidade = "E")) And (Utilizador.CodCliente <> "") Then

                RegCliente.CodCliente = Utilizador.CodCliente
                Funções.CarregarCliente(RegCliente, Utilizador)

                ParqueEntidade.CodeText = RegCliente.CodCliente
                LoginEntidade.CodeText = RegCliente.CodCliente

                ParqueEntidade.ValueText = RegCliente.Texto.ToUpper
                LoginEntidade.ValueText = RegCliente.Texto.ToUpper

                FiltroObjectos.CBCentroCusto.Enabled = (RegCliente.CodCliente = "")
                FiltroTrabalhos.CBCentroCusto.Enabled = (RegCliente.CodCliente = "")
                FiltroItemCusto.CBCentroCusto.Enabled = (RegCliente.CodCliente = "")
                MoedaLocal = If(RegCliente.CodMoeda = "", "", RegCliente.CodMoeda)

            End If

            Armazens.Clear()
            Armazens.Add(New DashBoardArmazem)
            CBDashboardArmazem.Items.Clear()

            CBDashboardArmazem.Items.Add("")

            ' Each stored warehouse access code is passed through Funções.Desencriptar before
            ' being kept in CodArmazem; a failure while reading is ignored and leaves the list as
            ' far as it got.
            SqlString = "SELECT CodRotAcs FROM AcessosArz WHERE CodUser__ = '" & Funções.FixString(Utilizador.CodFuncionario) & "' "
            Using BD = Funções.BDSelect(SqlString)
                If BD.Tables.Count <> 0 Then
                    Try
                        For Each Row As DataRow In BD.Tables(0).Rows
                            If Not Row.IsNull("CodRotAcs") Then
                                CodArmazem.Add(Funções.Desencriptar(CStr(Row("CodRotAcs"))))
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
                BD.Clear()
            End Using

            SqlString = "SELECT CodArmaze, DscArmaze, CodMoeda_ FROM Armazem ORDER BY CodArmaze"
            Using BD = Funções.BDSelect(SqlString)
                If BD.Tables.Count <> 0 Then
                    Try
                        For Each Row As DataRow In BD.Tables(0).Rows
                            If Not Row.IsNull("CodArmaze") Then
                                If (Row("CodArmaze") <> "") Then
                                    ' Only warehouses whose code exactly matches one of the
                                    ' decrypted access codes are listed; a user with no access
                                    ' rows gets only the blank entry.
                                    If CodArmazem.IndexOf(CStr(Row("CodArmaze"))) <> -1 Then
                                        Dim NovoArmazem As New DashBoardArmazem
                                        NovoArmazem.CodArmazem = CStr(Row("CodArmaze"))
                                        Armazem = NovoArmazem
                                        If Not Row.IsNull("CodMoeda_") Then
                                            If Row("CodMoeda_") <> "" Then
                                                Armazem.CodMoeda = CStr(Row("CodMoeda_"))
                                            End If
                                        End If
                                        Armazens.Add(Armazem)
                                        DscArmazem = CStr(Row("CodArmaze"))
                                        If Not Row.IsNull("DscArmaze") Then
                                            If Row("DscArmaze") <> "" Then
                                                DscArmazem = DscArmazem & " - " & Row("DscArmaze")
                                            End If
                                        End If
                                        CBDashboardArmazem.Items.Add(DscArmazem)
                                    End If
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        With New Erro
                            .Produto = Produto
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
                BD.Clear()
            End Using
            CodArmazem.Clear()

        End If

        ' The first element is always the placeholder added after Clear, so this resolves to index
        ' 0 and the combo selects its blank entry.
        Armazem = Armazens.FirstOrDefault(Function(X) X IsNot Nothing)
        If Armazem IsNot Nothing Then
            ' The Tag reads Bloqueado only while SelectedIndex is being set and is then changed to
            ' Alterar, so code that checks the Tag during the change sees this as a programmatic
            ' selection.
            CBDashboardArmazem.Tag = "Bloqueado"
            CBDashboardArmazem.SelectedIndex = Armazens.IndexOf(Armazem)
            CBDashboardArmazem.Tag = "Alterar"
        End If

        ' The three pending-request checks run for every user after the entity and warehouse
        ' context is in place.
        VerificarPedidosManutencao()

        VerificarPedidosMateriais()

        VerificarPedidosCompra()

    End Sub

    Public Sub ConfGerais()

        ' Holds the warehouse setting for material requests as it was before the dialog, so a
        ' change made inside it can be detected afterwards.
        Dim LProp As Boolean

        With New ConfGerais
            LProp = Propriedades.PedidosMatParam.PedArmazem
            .ShowDialog(Me)
            If .LicAlterado Then
                PrdLicenciado = Licenciamento.VerificarLicenciamento(Licenciamento.ChaveLicenciamento)
            End If
            ' The stored flag is always updated, but the column visibility is rebuilt only when
            ' the work-order list is the one on screen.
            If OTRegProgramado <> .CBOTRegProgramado.Checked Then
                OTRegProgramado = .CBOTRegProgramado.Checked
                If Modulo = "Trabalhos" Then
                    Dim Col = LVPrincipalOT.AllColumns.FirstOrDefault(Function(X) X.AspectName = "RegProgramado")
                    If Col IsNot Nothing Then
                        Col.IsVisible = OTRegProgramado
                        ' RebuildColumns applies the new IsVisible value, and RedimListView runs
                        ' after it so widths are computed for the new column set.
                        LVPrincipalOT.RebuildColumns()
                        Funções.RedimListView(LVPrincipalOT)
                    End If
                End If
            End If
            If LProp <> .CBPedidosMatArmazem.Checked Then
                PedArmazem.PrimeiraVez = True
            End If
            StatusEmpresa.Text = Propriedades.NomeEmpresa
            ' The inactivity timer is stopped before its interval changes and restarted after; an
            ' active setting of 5 minutes gives 5 × 60000 = 300000 ms, the same as the fallback
            ' used when the setting is inactive.
            If .TempoInactivadeAlteredo Then
                With TInactividade
                    .Stop()
                    Tempo = Propriedades.TempoInactividade
                    If Tempo.Activo Then
                        .Interval = Tempo.Tempo * 60000
                    Else
                        .Interval = 300000
                    End If
                    .Start()
                End With
            End If
            ' Runs after every close of the settings dialog, whether or not anything changed.
            PManager.OptionsChanged()
        End With

    End Sub

    ''' <summary>
    ''' Opens the contracts dialog modally, then pumps pending messages and returns focus to the
    ''' main list view so keyboard input lands there after the dialog closes.
    ''' </summary>
    Public Sub Contratos()

        With New Contratos
            .ShowDialog()
        End With
        Application.DoEvents()
        LVPrincipal.Select()
        LVPrincipal.Focus()

    End Sub

#End Region

End Class
