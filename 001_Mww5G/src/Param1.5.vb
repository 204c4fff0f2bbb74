' Fills the TVParam tree according to the form's Tag, and removes a cost centre only after
' checking that no other record uses it. CarregarTreeView clears and reloads the tree. On the way
' it sets the form's braced-field filter strings ProcCentrosCustoImp, ProcSistemasImp and
' ProcNormaMateriais from the logged-in user's scope, so each depends on the last load.
' ExcluirCentroCusto works on the node selected in that tree, whose Tag holds the cost centre
' code. It runs a chain of checks gated by Sair and lists the first set of blocking records in an
' ApagarRegisto dialog. When nothing blocks, it asks for confirmation, deletes the centre and its
' linked rows, then moves the selection to a nearby node.
Partial Public Class Param1
    Inherits System.Windows.Forms.Form

#Region "dimDeclarações"

#End Region

    ''' <summary>
    ''' Rebuilds the tree from nothing on each call. The Tag tests are separate Ifs, not ElseIf, so
    ''' every block whose Tag matches runs. Each block expands Nodes(0), so its loader must have
    ''' added at least one node. When no Tag matches, the tree is left empty and only Sort runs.
    ''' </summary>
    Public Sub CarregarTreeView()
        TVParam.Nodes.Clear()

        ' TreeView dos Centros de Custo, Centro de Custo e Indicadores
        If Tag = "CentrosCusto" Or Tag = "CCustoIndicador" Then
            ' With Filtro off, every cost centre is loaded and no user restriction is written into
            ' ProcCentrosCustoImp here.
            If Filtro = False Then
                ' Carrega o TreeView com todos os Centros de Custo, para uso nos contratos
                Funções.CarregarCentrosCusto(TVParam, "", Parametrização)
            Else
                ' Carrega o TreeView com o Centro de Custo do utilizador logado
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    ' The entity login has a cost centre code, so only that centre is loaded.
                    Funções.CarregarCentrosCusto(TVParam, Principal.LoginEntidade.CodeText, Parametrização)

                    ' The filter matches the code itself, or codes built from the code plus a dot.
                    ' For example, login code "01" gives an equality on "01" and a LIKE pattern
                    ' from "01." passed through FixString and ToChildTreePrint.
                    ProcCentrosCustoImp = "({Cencusto.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Cencusto.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "

                    ' Carrega o TreeView sem nenhum Centro de Custo devido à utilização de limitações
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    ' Client logins get one placeholder node from the F0220 string instead of any
                    ' cost centre.
                    TVParam.Nodes.Add(Funções.LoadString("F0220"))

                    ' Nodes(0) is the node just added, because the tree was cleared at the start
                    ' of the method.
                    Dim vn As TreeNode = TVParam.Nodes(0)

                    ' Plain black, regular-font styling with an empty Tag, so the placeholder
                    ' carries no cost centre code.
                    vn.ForeColor = Color.Black
                    vn.NodeFont = New Font(TVParam.Font.Name, TVParam.Font.Size, FontStyle.Regular)
                    vn.Tag = ""
                    ' Both image indexes are set to 26 so the icon does not change when the node
                    ' is selected.
                    vn.ImageIndex = 26
                    vn.SelectedImageIndex = 26

                    ' Matches only records with a null or empty cost centre code, since this login
                    ' has no cost centre of its own.
                    ProcCentrosCustoImp = "(IsNull({Cencusto.CodCenCst}) OR {Cencusto.CodCenCst} = '') "

                Else
                    ' A user linked to no entities sees every cost centre, with no restriction in
                    ' ProcCentrosCustoImp.
                    If Principal.Utilizador.NroEntidades = 0 Then
                        'Nenhum centro de custo associado ao funcionário -> Carrega Todos

                        ' Carrega o TreeView com todos os Centros de Custo
                        Funções.CarregarCentrosCusto(TVParam, "", Parametrização)

                    ElseIf Principal.Utilizador.TipoEntidade = "I" Then
                        'Entidade -> Individual -> Carrega centro de custo do funcionário logado

                        ' Carrega o TreeView com todos os Centros de Custo cujo responsável é o utilizador
                        Funções.CarregarCentrosCusto(TVParam, Principal.Utilizador, Parametrização)

                        ' Restricts to centres whose CencustoFunc link names this employee,
                        ' matching the tree loaded from Principal.Utilizador.
                        ProcCentrosCustoImp = "({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "

                    ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                        ' Não carrega nenhum centro de custo, pois não é permitido movimentos a uma entidade
                        TVParam.Nodes.Add(Funções.LoadString("F0220"))

                        ' Same placeholder as the client case: the single node just added after
                        ' the Clear.
                        Dim vn As TreeNode = TVParam.Nodes(0)

                        ' Same styling as the client placeholder: empty Tag and fixed image 26.
                        vn.ForeColor = Color.Black
                        vn.NodeFont = New Font(TVParam.Font.Name, TVParam.Font.Size, FontStyle.Regular)
                        vn.Tag = ""
                        vn.ImageIndex = 26
                        vn.SelectedImageIndex = 26

                        ' Type "E" entities may not have movements, so the filter accepts only
                        ' records with no cost centre.
                        ProcCentrosCustoImp = "(IsNull({Cencusto.CodCenCst}) OR {Cencusto.CodCenCst} = '') "

                    ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                        ' Type "A" is restricted only when the user has cost centres of their own;
                        ' with zero it falls back to all centres.
                        If Principal.Utilizador.NroCentrosCusto <> 0 Then
                            ' Carrega o TreeView com todos os Centros de Custo cujo responsável é o utilizador
                            Funções.CarregarCentrosCusto(TVParam, Principal.Utilizador, Parametrização)

                            ' Same employee-based filter as the "I" branch.
                            ProcCentrosCustoImp = "({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                        Else
                            'Nenhum centro de custo associado ao funcionário -> Carrega Todos

                            ' Carrega o TreeView com todos os Centros de Custo
                            Funções.CarregarCentrosCusto(TVParam, "", Parametrização)
                        End If
                    End If
                End If
            End If

            ' Outside parametrisation mode, only active centres are kept. The clause is appended
            ' to any filter set above, joined with AND only when one exists. For example, "(X) "
            ' becomes "(X) AND {Cencusto.FlgActivo} = True ", and an empty filter becomes just the
            ' active clause.
            If Parametrização = False Then
                ' Apenas activos
                ProcCentrosCustoImp &= If(Not String.IsNullOrEmpty(ProcCentrosCustoImp), "AND ", "") & "{Cencusto.FlgActivo} = True "
            End If

            ' Expande o primeiro nó
            TVParam.Nodes(0).Expand()

            ' The MultiCentrosCusto flag decides whether several centres can be picked at once.
            TVParam.MultiSelect = MultiCentrosCusto
        End If

        ' TreeView de Localizações
        If Me.Tag = "Localizacoes" Then
            ' Carrega o TreeView com todos as Localizações
            Funções.CarregarLocalizacoes(TVParam)

            ' Expande o primeiro nó
            TVParam.Nodes(0).Expand()

            ' Locations are always loaded in full, with no user filter.
            TVParam.MultiSelect = MultiLocalizacoes
        End If

        ' TreeView de Norma de Materiais
        If Tag = "NormaMateriais" Then
            ' Carrega o TreeView com as Normas de Materiais do utilizador
            Funções.CarregarNormaMateriais(TVParam, Principal.Utilizador)

            ' ProcNormaMateriais is assigned afresh rather than appended. It limits to the
            ' employee's material norms when they have any, otherwise it stays empty, meaning no
            ' restriction.
            If Principal.Utilizador.NroNormaMateriais <> 0 Then
                ProcNormaMateriais = "{ARQFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
            Else ' Apresenta todas as Normas de Materiais
                ProcNormaMateriais = ""
            End If

            ' Expande o primeiro nó
            TVParam.Nodes(0).Expand()

            ' Material norms always allow a single selection only.
            TVParam.MultiSelect = False
        End If

        ' TreeView de Organização Funcional
        If Tag = "OrgFunc" Or Tag = "OrgFuncIndicador" Then
            ' Mirrors the cost centre logic. Unfiltered, or a user with no functional
            ' organisations, loads all of them and writes no employee filter.
            If Filtro = False Then
                ' Carrega o TreeView com todas as Orgs. Funcionais
                Funções.CarregarSistemas(TVParam, Parametrização)
            Else
                If Principal.Utilizador.NroSistemas = 0 Then
                    'Nenhuma org. funcional associado ao funcionário -> Carrega Todos
                    Funções.CarregarSistemas(TVParam, Parametrização)
                Else
                    ' Carrega o TreeView com todas as Orgs. Funcionais de que o funcionário é responsavel
                    Funções.CarregarSistemas(TVParam, Principal.Utilizador, Parametrização)

                    ' Limits to functional organisations linked to this employee through
                    ' SistemasFunc.
                    ProcSistemasImp = "({SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                End If
            End If

            ' Expande o primeiro nó
            TVParam.Nodes(0).Expand()

            ' MultiSistemas decides the selection mode for functional organisations.
            TVParam.MultiSelect = MultiSistemas

            ' Like the cost centre block, appends the active-only clause, with AND only when an
            ' employee filter already exists.
            If Parametrização = False Then
                ' Apenas activas
                ProcSistemasImp &= If(Not String.IsNullOrEmpty(ProcSistemasImp), "AND ", "") & "{Sistemas.FlgActivo} = True "
            End If
        End If

        'TreeView de Organização Pessoal
        If Tag = "OrgPessoal" Then
            ' Carrega o TreeView com as localizações do Cadastro Pessoal
            TVParam.Nodes.Add(Funções.CarregarOrganizaçãoPessoal)

            ' Expande o primeiro nó
            TVParam.Nodes(0).Expand()

            ' The personnel organisation tree is single-selection only.
            TVParam.MultiSelect = False
        End If

        'TreeView de Rubricas
        If Tag = "Rubricas" Then
            ' Carrega o TreeView com todas as Rubricas
            TVParam.Nodes.Add(Funções.CarregarRubricas(Not MultiRubricas And RubApontamento))

            ' Expande o primeiro nó
            TVParam.Nodes(0).Expand()

            ' The rubric loader above gets True only when single-selection is in force and
            ' RubApontamento is set. MultiRubricas then sets the selection mode.
            TVParam.MultiSelect = MultiRubricas
        End If

        'TreeView de Indicadores
        If Tag = "RubIndicador" Then
            ' Carrega o TreeView com todas as Rubricas
            TVParam.Nodes.Add(Funções.CarregarRubricas(False))

            ' Expande o primeiro nó
            TVParam.Nodes(0).Expand()

            ' The indicator rubric tree always passes False to the loader but shares MultiRubricas
            ' for its selection mode.
            TVParam.MultiSelect = MultiRubricas
        End If

        'TreeView de Tipos de Trabalho
        If Tag = "TiposTrabalho" Then
            ' Carrega o TreeView com todos os Tipos de Trabalho
            TVParam.Nodes.Add(Funções.CarregarTiposTrabalho())

            ' Expande o primeiro nó
            TVParam.Nodes(0).Expand()

            ' MultiTiposTrabalhos decides the selection mode for work types.
            TVParam.MultiSelect = MultiTiposTrabalhos
        End If

        ' Sorting runs once, after whichever blocks loaded nodes, so it covers every node they
        ' added.
        TVParam.Sort()
    End Sub

    ''' <summary>
    ''' Requires a selected node in TVParam whose Tag is the cost centre code. Each check runs only
    ''' while Sair is False. The first check that finds rows shows them and stops the rest, so the
    ''' user sees at most one blocking list per attempt.
    ''' </summary>
    Public Sub ExcluirCentroCusto()
        ' StSql is reused: it briefly holds the active-flag suffix before being overwritten with
        ' the next query.
        Dim StSql As String = String.Empty
        ' Set only by the final stored-item check. It blocks deletion with its own message rather
        ' than through Sair.
        Dim CencustoTemImagem As Boolean = False
        Dim Sair As Boolean = False
        Dim TV As WindowsControl.TreeViewMS

        ' The wait cursor stays on while the queries and any blocking dialog run, and is reset
        ' before the confirmation prompt.
        Cursor = Cursors.WaitCursor

        TV = TVParam

        ' In the Sistemas or Localizacoes view modes, the centre tied to the logged-in entity
        ' cannot be removed. AndAlso skips the Tag comparison in other modes.
        If (Principal.ModoVisualizacaoObjectosTV = "Sistemas" Or Principal.ModoVisualizacaoObjectosTV = "Localizacoes") AndAlso Principal.LoginEntidade.CodeText = TV.SelectedNode.Tag Then
            ' The message key depends on the product, so AWW and AWWE get different wording.
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2355", "F2354")), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            Sair = True
        End If

        ' A centre that is the parent (CodCenPai) of another centre is refused, so no child is
        ' left without its parent.
        If Sair = False Then
            ' Verifica se o Centro de Custos é um síntese
            StSql = "SELECT CodCenCst FROM Cencusto WHERE CodCenPai = '" & Funções.FixString(TV.SelectedNode.Tag) & "'"

            Using TmpDs = Funções.BDSelect(StSql)
                ' AndAlso stops Tables(0) being read when the query returned no table.
                If TmpDs.Tables.Count <> 0 AndAlso TmpDs.Tables(0).Rows.Count <> 0 Then
                    MsgBox(Funções.LoadString("F0323"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    Sair = True
                End If

                ' Clears the rows before the Using block disposes the DataSet.
                TmpDs.Clear()
            End Using
        End If

        ' Refuses when any employee has this code as their own cost centre.
        If Sair = False Then
            ' Verifica se está alocado a um funcionário
            StSql = "SELECT CodFunCnr, NomFunCnr, CodEspCld, Op4SnhUsr FROM Funcionario " & "WHERE CodCenCst = '" & Funções.FixString(TV.SelectedNode.Tag) & "'"

            Using TmpDs = Funções.BDSelect(StSql)
                If TmpDs.Tables.Count <> 0 AndAlso TmpDs.Tables(0).Rows.Count <> 0 Then
                    ' The ApagarRegisto Tag names the kind of record listed, alongside the
                    ' message, the node text and the rows.
                    With New ApagarRegisto
                        .Tag = "Funcionario"

                        .LBErro.Text = Funções.LoadString("F2322") & Environment.NewLine _
                                              & Environment.NewLine _
                                              & TV.SelectedNode.Text

                        ' ShowDialog is modal, so the dialog is done with DS before the Using
                        ' block clears and disposes it.
                        .DS = TmpDs

                        .ShowDialog()
                    End With

                    ' Sair now skips every later check and the deletion itself.
                    Sair = True
                End If

                TmpDs.Clear()
            End Using
        End If

        ' Builds the active-link condition in the engine's dialect: True for JET and 1 for SQL.
        If Sair = False Then
            If Propriedades.MotorBD = "JET" Then
                StSql = "AND " & "FlgActivo = True"
            ElseIf Propriedades.MotorBD = "SQL" Then
                StSql = "AND " & "FlgActivo = 1"
            End If

            ' Verifica se está alocado a um funcionário
            StSql = "SELECT CodFunCnr, NomFunCnr, CodEspCld, Op4SnhUsr FROM " & "Funcionario " & "WHERE " & "CodFunCnr IN (SELECT CodFunCnr FROM " & "CencustoFunc WHERE CodCenCst = '" & Funções.FixString(TV.SelectedNode.Tag) & "' " & StSql & ")"

            ' Looks for employees linked to the centre through an active CencustoFunc row. Only
            ' the suffix's engine-specific clause varies.
            Using TmpDs = Funções.BDSelect(StSql)
                If TmpDs.Tables.Count <> 0 AndAlso TmpDs.Tables(0).Rows.Count <> 0 Then
                    With New ApagarRegisto
                        .Tag = "Funcionario"

                        .LBErro.Text = Funções.LoadString("F2322") & Environment.NewLine _
                                              & Environment.NewLine _
                                              & TV.SelectedNode.Text

                        .DS = TmpDs

                        .ShowDialog()
                    End With

                    Sair = True
                End If

                TmpDs.Clear()
            End Using
        End If

        If Sair = False Then
            ' Appends WHERE to ApagarRegistoCadap, as is also done for ApagarRegistoPedidosCmp.
            ' The other Main base queries get AND, so they must already end inside a WHERE clause.
            Using TmpDs = Funções.BDSelect(Main.ApagarRegistoCadap() & "WHERE Cadap.CodCenCst = '" & Funções.FixString(TV.SelectedNode.Tag) & "'")
                If TmpDs.Tables.Count <> 0 AndAlso TmpDs.Tables(0).Rows.Count <> 0 Then
                    With New ApagarRegisto
                        .Tag = "Cadap"

                        .LBErro.Text = Funções.LoadString("F0324") & Environment.NewLine _
                                              & Environment.NewLine _
                                              & TV.SelectedNode.Text

                        .DS = TmpDs

                        .ShowDialog()
                    End With

                    Sair = True
                End If

                TmpDs.Clear()
            End Using
        End If

        If Sair = False Then
            ' Calibration records on this centre block deletion.
            Using TmpDs = Funções.BDSelect(Main.ApagarRegistoCalibra & "AND Calibra.CodCenCst = '" & Funções.FixString(TV.SelectedNode.Tag) & "'")
                If TmpDs.Tables.Count <> 0 AndAlso TmpDs.Tables(0).Rows.Count <> 0 Then
                    With New ApagarRegisto
                        .Tag = "Calibra"

                        .LBErro.Text = Funções.LoadString("F0325") & Environment.NewLine _
                                              & Environment.NewLine _
                                              & TV.SelectedNode.Text

                        .DS = TmpDs

                        .ShowDialog()
                    End With

                    Sair = True
                End If

                TmpDs.Clear()
            End Using
        End If

        If Sair = False Then
            ' Maintenance requests on this centre block deletion.
            Using TmpDs = Funções.BDSelect(Main.ApagarRegistoPedidosMan & "AND PTs.CodCenCst = '" & Funções.FixString(TV.SelectedNode.Tag) & "'")
                If TmpDs.Tables.Count <> 0 AndAlso TmpDs.Tables(0).Rows.Count <> 0 Then
                    With New ApagarRegisto
                        .Tag = "Pedidos"

                        .LBErro.Text = Funções.LoadString("F2288") & Environment.NewLine _
                                              & Environment.NewLine _
                                              & TV.SelectedNode.Text

                        .DS = TmpDs

                        .ShowDialog()
                    End With

                    Sair = True
                End If

                TmpDs.Clear()
            End Using
        End If

        If Sair = False Then
            ' Material requests on this centre block deletion.
            Using TmpDs = Funções.BDSelect(Main.ApagarRegistoPedidosMat & "AND Req_Saida.CodCenCst = '" & Funções.FixString(TV.SelectedNode.Tag) & "'")
                If TmpDs.Tables.Count <> 0 AndAlso TmpDs.Tables(0).Rows.Count <> 0 Then
                    With New ApagarRegisto
                        .Tag = "PedidosMat"

                        .LBErro.Text = Funções.LoadString("F3269") & Environment.NewLine _
                                              & Environment.NewLine _
                                              & TV.SelectedNode.Text

                        .DS = TmpDs

                        .ShowDialog()
                    End With

                    Sair = True
                End If

                TmpDs.Clear()
            End Using
        End If

        If Sair = False Then
            ' Purchase request items on this centre block deletion.
            Using TmpDs = Funções.BDSelect(Main.ApagarRegistoPedidosCmp() & "WHERE ItReqCompra.CodCenCst = '" & Funções.FixString(TV.SelectedNode.Tag) & "'")
                If TmpDs.Tables.Count <> 0 AndAlso TmpDs.Tables(0).Rows.Count <> 0 Then
                    With New ApagarRegisto
                        .Tag = "PedidosCmp"

                        .LBErro.Text = Funções.LoadString("F3359") & Environment.NewLine _
                                              & Environment.NewLine _
                                              & TV.SelectedNode.Text

                        .DS = TmpDs

                        .ShowDialog()
                    End With

                    Sair = True
                End If

                TmpDs.Clear()
            End Using
        End If

        If Sair = False Then
            ' Objects on this centre block deletion. The message key depends on the product, as in
            ' the entity check.
            Using TmpDs = Funções.BDSelect(Main.ApagarRegistoObjectos & "AND Objectos.CodCenCst = '" & Funções.FixString(TV.SelectedNode.Tag) & "'")
                If TmpDs.Tables.Count <> 0 AndAlso TmpDs.Tables(0).Rows.Count <> 0 Then
                    With New ApagarRegisto
                        .Tag = "Objectos"

                        .LBErro.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1538", "F0326")) & Environment.NewLine _
                                              & Environment.NewLine _
                                              & TV.SelectedNode.Text

                        .DS = TmpDs

                        .ShowDialog()
                    End With

                    Sair = True
                End If

                TmpDs.Clear()
            End Using
        End If

        If Sair = False Then
            ' Verifica se está alocado a um Orçamento
            StSql = "SELECT CodOrcMto, DscOrcMto, TotOrcMto, FlgOrcEnc FROM Orca WHERE UltOrcMto IN (SELECT UltOrcMto FROM " & "RelOrcCen WHERE " & "CodCenCst = '" & Funções.FixString(TV.SelectedNode.Tag) & "' GROUP BY UltOrcMto)"

            ' Budgets are found through RelOrcCen. GROUP BY gives each UltOrcMto once in the
            ' subquery.
            Using TmpDs = Funções.BDSelect(StSql)
                If TmpDs.Tables.Count <> 0 AndAlso TmpDs.Tables(0).Rows.Count <> 0 Then
                    With New ApagarRegisto
                        .Tag = "OrcManut"

                        .LBErro.Text = Funções.LoadString("F2500") & Environment.NewLine _
                                              & Environment.NewLine _
                                              & TV.SelectedNode.Text

                        .DS = TmpDs

                        .ShowDialog()
                    End With

                    Sair = True
                End If

                TmpDs.Clear()
            End Using
        End If

        If Sair = False Then
            ' Verifica se está alocado a uma Últ. Requisição interna
            StSql = "SELECT UltRqcEnc FROM ReqEncItem WHERE " & "CodCenCst = '" & Funções.FixString(TV.SelectedNode.Tag) & "'"

            ' Lists orders that have at least one ReqEncItem line on this centre.
            Using TmpDs = Funções.BDSelect(Main.ApagarRegistoEncomendas() & "AND ReqEnc.UltRqcEnc IN (" & StSql & ")")
                If TmpDs.Tables.Count <> 0 AndAlso TmpDs.Tables(0).Rows.Count <> 0 Then
                    With New ApagarRegisto
                        .Tag = "Encomendas"

                        .LBErro.Text = Funções.LoadString("F2844") & Environment.NewLine _
                                              & Environment.NewLine _
                                              & TV.SelectedNode.Text

                        .DS = TmpDs

                        .ShowDialog()
                    End With

                    Sair = True
                End If

                TmpDs.Clear()
            End Using
        End If

        If Sair = False Then
            ' Verifica se está alocado a uma Últ. Requisição interna
            StSql = "SELECT UltRqcEnc FROM ReqEncItemConsul WHERE " & "CodCenCst = '" & Funções.FixString(TV.SelectedNode.Tag) & "'"

            ' The same order check, but through ReqEncItemConsul lines. It shows the same Tag and
            ' message as the previous check.
            Using tmpDS3 = Funções.BDSelect(Main.ApagarRegistoEncomendas() & "AND ReqEnc.UltRqcEnc IN (" & StSql & ")")
                If tmpDS3.Tables.Count <> 0 AndAlso tmpDS3.Tables(0).Rows.Count <> 0 Then
                    With New ApagarRegisto
                        .Tag = "Encomendas"

                        .LBErro.Text = Funções.LoadString("F2844") & Environment.NewLine _
                                              & Environment.NewLine _
                                                & TV.SelectedNode.Text

                        .DS = tmpDS3

                        .ShowDialog()
                    End With

                    Sair = True
                End If

                tmpDS3.Clear()
            End Using
        End If

        ' The contract check is the last one that can set Sair.
        If Sair = False Then
            ' Verifica se está alocado a um contrato
            StSql = "SELECT " &
                    "Contratos.UltCodCon, " &
                    "Contratos.CodContra, " &
                    "Contratos.NomContra, " &
                    "Contratos.CodTipEnt, " &
                    "Contratos.CodCenCst, " &
                    DscParam.DscCentroCusto(Idioma) & ", " &
                    "Contratos.CodCliNte, " &
                    "ForCliente.NomFtsFcd AS NomCliente, " &
                    "Contratos.CodForNcd, " &
                    "ForFornecedor.NomFtsFcd AS NomFornecedor, " &
                    "Contratos.DatIniCon, " &
                    "Contratos.DatFimCon, " &
                    "Contratos.FlgContra " &
                    "FROM (((Contratos " &
                    "LEFT JOIN Cencusto ON Contratos.CodCenCst = Cencusto.CodCenCst) " &
                    "LEFT JOIN Forneced AS ForCliente ON Contratos.CodCliNte = ForCliente.CodForncd) " &
                    "LEFT JOIN Forneced AS ForFornecedor ON Contratos.CodForNcd = ForFornecedor.CodForncd) " &
                    "WHERE (Contratos.CodCliNte IS NULL OR Contratos.CodCliNte = '' OR (Contratos.CodCliNte IS NOT NULL AND Contratos.CodCliNte <> '' AND ForCliente.CodTipEnt = 'C')) " &
                    "AND (Contratos.CodForNcd IS NULL OR Contratos.CodForNcd = '' OR (Contratos.CodForNcd IS NOT NULL AND Contratos.CodForNcd <> '' AND ForFornecedor.CodTipEnt = 'F')) " &
                    "AND Contratos.CodCenCst = '" & Funções.FixString(TV.SelectedNode.Tag) & "'"

            ' A contract is listed when its client is empty or resolves to a type 'C' entity, and
            ' its supplier is empty or resolves to a type 'F' entity. A code pointing to a missing
            ' or differently typed row leaves the contract out.
            Using TmpDs = Funções.BDSelect(StSql)
                If TmpDs.Tables.Count <> 0 AndAlso TmpDs.Tables(0).Rows.Count <> 0 Then
                    With New ApagarRegisto
                        .Tag = "Contratos"

                        .LBErro.Text = Funções.LoadString("F4407") & Environment.NewLine _
                                              & Environment.NewLine _
                                              & TV.SelectedNode.Text

                        .DS = TmpDs

                        .ShowDialog()
                    End With

                    Sair = True
                End If

                TmpDs.Clear()
            End Using
        End If

        If Sair = False Then
            ' Verifica se há algum artigo armazenado
            Using TmpDs = Funções.BDSelect("SELECT FlgArmaze FROM Cadap WHERE CodCenCst = '" & Funções.FixString(TV.SelectedNode.Tag) & "'")
                ' This check sets CencustoTemImagem instead of Sair, so it only runs when every
                ' earlier check passed.
                If TmpDs.Tables.Count <> 0 AndAlso TmpDs.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' Any one row with a non-null FlgArmaze that converts to True is enough. A
                        ' conversion error ends the loop and keeps the flag as already set.
                        For Each Row As DataRow In TmpDs.Tables(0).Rows
                            If Not Row.IsNull("FlgArmaze") AndAlso CBool(Row("FlgArmaze")) Then
                                CencustoTemImagem = True
                            End If
                        Next
                    Catch En As Exception
                    End Try
                End If

                TmpDs.Clear()
            End Using
        End If

        ' Restores the normal cursor before any final message or confirmation.
        Cursor = Cursors.Default

        ' Se no Cencusto existir imagens implica interagir com o disco, daí a não permissão para Remover
        If CencustoTemImagem = True Then
            ' CencustoTemImagem can only be True when Sair was False, so this branch takes
            ' priority over the deletion.
            MsgBox(Funções.LoadString("F2161"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

        ' Sair = True, não vale a pena continuar
        ElseIf Sair = False Then
            ' DefaultButton2 makes No the default, so pressing Enter does not delete. The linked
            ' CarCencusto, CencustoFunc and Indicadores rows are removed only when the Cencusto
            ' delete reports success. Their own results are not checked.
            If MsgBox(Funções.LoadString("F0327") & " " & TV.SelectedNode.Text & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                ' Remove o Centro de Custo
                If Funções.BDDelete("DELETE FROM Cencusto WHERE CodCenCst = '" & Funções.FixString(TV.SelectedNode.Tag) & "'") = True Then
                    ' Remove as Cargas deste Cto. Custos
                    Funções.BDDelete("DELETE FROM CarCencusto WHERE CodCenCst = '" & Funções.FixString(TV.SelectedNode.Tag) & "'")

                    ' Remove os Funcionários deste Cto. Custos
                    Funções.BDDelete("DELETE FROM CencustoFunc WHERE CodCenCst = '" & Funções.FixString(TV.SelectedNode.Tag) & "'")

                    ' Remove os Indicadores deste Cto. Custos
                    Funções.BDDelete("DELETE FROM Indicadores WHERE CodCenCst = '" & Funções.FixString(TV.SelectedNode.Tag) & "'")

                    ' Selecciona o nó Irmão
                    Dim Idx As Integer = TV.SelectedNode.Index
                    ' The index and parent are captured before Remove, which detaches the node.
                    Dim NodePai As TreeNode = TV.SelectedNode.Parent

                    'Remove o nó
                    TV.SelectedNode.Remove()

                    ' After a non-first node is removed, the node now at the same index is
                    ' selected; if the removed node was the last child, the previous one is
                    ' selected instead. With 3 children and Idx 2, 2 remain and 2 > 2 fails, so
                    ' index 1 is chosen. With Idx 1, 2 > 1 holds, so index 1 is chosen.
                    If Idx <> 0 Then
                        TV.SelectedNode = NodePai.Nodes(Idx - If(NodePai.GetNodeCount(False) > Idx, 0, 1))
                    Else
                        ' After the first child is removed, select the new first child, or the
                        ' parent when no children are left.
                        TV.SelectedNode = If(NodePai.GetNodeCount(False) <> 0, NodePai.Nodes(0), NodePai)
                    End If

                    ' Desenha o nó, pois não é refrescado como o seleccionado antes
                    If TV.SelectedNode.Level <> 0 Then
                        ' Below the root, a node with children that is expanded gets image 7,
                        ' otherwise 5. The root keeps its image.
                        TV.SelectedNode.ImageIndex = If(TV.SelectedNode.GetNodeCount(False) <> 0 And TV.SelectedNode.IsExpanded, 7, 5)
                        TV.SelectedNode.SelectedImageIndex = If(TV.SelectedNode.GetNodeCount(False) <> 0 And TV.SelectedNode.IsExpanded, 7, 5)
                    End If
                End If
            End If
        End If

        ' Focus returns to the tree on every path, blocked or not.
        TV.Select()
        TV.Focus()

        ' Drops the local reference only; TVParam itself is unaffected.
        TV = Nothing

        ' The cursor is reset again so it is normal even on the blocked paths.
        Cursor = Cursors.Default
    End Sub

End Class
