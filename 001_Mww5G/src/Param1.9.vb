' Searches cost centres by code or description and rebuilds the TVParam tree so that each match
' appears under its full chain of ancestors, all beneath one root node. ProcurarCentrosCusto
' builds two filters together: a SQL WHERE clause that runs now, and ProcCentrosCustoImp, the same
' condition in brace-delimited field syntax kept on the form for printing. The login type decides
' whether rows are limited to a cost centre subtree, limited to the employee's CencustoFunc rows,
' or skipped entirely. Matching nodes are bolded, and bold first-level nodes get their direct
' children added. FonteNoCentroCusto supplies the cached fonts that every node uses.
Imports ObsaRen

Partial Public Class Param1
    Inherits System.Windows.Forms.Form

#Region "Inicializações"

#End Region

#Region "Procurar Centros de Custo"

    Public Sub ProcurarCentrosCusto()
        ' Blank or whitespace-only search text does nothing, so the tree, flags and cursor keep
        ' their current state.
        If Not String.IsNullOrEmpty(ProcurarPor.Text.Trim()) Then
            Limpar.Enabled = True
            LimparMenuItem.Enabled = True
            ' These flags are set before any query runs, so they stay set even if the search later
            ' fails.
            ProcCentrosCusto = True
            ProcCentrosCustoParam = True
            TVParam.Nodes.Clear()
            TVParam.Select()
            TVParam.Focus()
            SLNivel1.Text = ""
            SLNivel2.Text = ""
            Cursor = Cursors.WaitCursor
            ' DoEvents lets the cleared tree and the wait cursor paint before the database calls
            ' block the UI thread.
            Application.DoEvents()

            Dim Pai As String = String.Empty
            Dim SQLControl As String = String.Empty
            Dim Tabela As New DataSet()
            Dim TabelaFunc As New DataSet()
            Dim Func As Boolean = False, Entidade As Boolean = False
            Dim SearchTextImp As String = Funções.FixString(ProcurarPor.Text.ToSearchBoxPrint())
            Dim SearchText As String = Funções.FixString(ProcurarPor.Text.ToSearchBox())
            ' All results hang under this root node. TreeNode moves down from it and back up as
            ' paths are inserted, and the root is attached to TVParam only at the end.
            Dim TreeNode As New TreeNode With {.ForeColor = Color.Black, .NodeFont = FonteNoCentroCusto(FontStyle.Regular), .Tag = "", .Text = Funções.LoadString("F0220"), .ImageIndex = 26, .SelectedImageIndex = 26}
            Dim CamposCC As String = DscParam.DscCentroCusto(Idioma)
            ' If DscCentroCusto returns only the default column, CamposCC becomes empty. Otherwise
            ' the "Cencusto.DscCenCst, " part is removed and the remaining column is searched.
            CamposCC = If(CamposCC <> "Cencusto.DscCenCst", CamposCC.Replace("Cencusto.DscCenCst, ", ""), "")

            ' Matches the code or the language column. Where that column is null or empty for a
            ' row, DscCenCst is searched instead. With no language column, only code or DscCenCst
            ' is used. The clause ends with a space so the branches can prefix a SELECT and append
            ' AND conditions.
            SQLControl = "(Cencusto.CodCenCst LIKE '" & SearchText & "' OR " & If(CamposCC <> "", "((" & CamposCC & " IS NULL OR " & CamposCC & " = '') AND Cencusto.DscCenCst LIKE '" & SearchText & "') OR " & CamposCC & " LIKE '" & SearchText & "') ", "Cencusto.DscCenCst LIKE '" & SearchText & "') ")
            ' Same condition in brace-delimited syntax using IsNull. Every branch below must keep
            ' it in step with SQLControl.
            ProcCentrosCustoImp = "({Cencusto.CodCenCst} LIKE '" & SearchTextImp & "' OR " & If(CamposCC <> "", "((IsNull({" & CamposCC & "}) OR {" & CamposCC & "} = '') AND {Cencusto.DscCenCst} LIKE '" & SearchTextImp & "') OR {" & CamposCC & "} LIKE '" & SearchTextImp & "') ", "{Cencusto.DscCenCst} LIKE '" & SearchTextImp & "') ")

            ' Branches are tested in order, so Filtro off wins over any login type, and the
            ' NroEntidades = 0 check comes before TipoEntidade.
            If Not Filtro Then   'Permitido visualizar todos os Centros de Custo (Parametrização)
                SQLControl = "SELECT Cencusto.CodCenCst, Cencusto.CodCenPai FROM Cencusto WHERE " & SQLControl
                Func = False
            ElseIf Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then 'Login por Centro de Custo
                ' Restricts rows to the login cost centre itself or to codes matching the pattern
                ' ToChildTree builds from that code followed by a dot.
                SQLControl = "SELECT Cencusto.CodCenCst, Cencusto.CodCenPai FROM Cencusto WHERE (Cencusto.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR " & "Cencusto.CodCenCst LIKE '" & (Funções.FixString(Principal.LoginEntidade.CodeText & ".")).ToChildTree() & "') AND " & SQLControl
                ProcCentrosCustoImp &= "AND ({Cencusto.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR " & "{Cencusto.CodCenCst} LIKE '" & (Funções.FixString(Principal.LoginEntidade.CodeText & ".")).ToChildTreePrint() & "') "
                Func = False
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then 'Login por Cliente
                ' Client logins get no tree rows. The print filter is replaced, not appended, so
                ' it matches only an empty code, and Entidade makes the method jump past both
                ' queries.
                ProcCentrosCustoImp = "(IsNull({Cencusto.CodCenCst}) OR {Cencusto.CodCenCst} = '') "
                Entidade = True
                'Procurar Centros de Custo para Clientes
            ElseIf Principal.Utilizador.NroEntidades = 0 Then 'Com Entidades Parametrizadas (p.e. Login Cliente, sem ter acesso a gerar relatórios)
                SQLControl = "SELECT Cencusto.CodCenCst, Cencusto.CodCenPai FROM Cencusto WHERE " & SQLControl
                Func = False
            ElseIf Principal.Utilizador.TipoEntidade = "I" Then  'Login por Funcionário e Inibição de Outros Funcionários (Parametrização)
                ' Rows come from CencustoFunc, so only cost centres assigned to this employee can
                ' match. Func later greys the ancestors that are not assigned.
                SQLControl = "SELECT CencustoFunc.CodCenCst, Cencusto.CodCenPai FROM (CencustoFunc LEFT JOIN Cencusto ON CencustoFunc.CodCenCst = Cencusto.CodCenCst) WHERE CencustoFunc.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' AND " & SQLControl
                ProcCentrosCustoImp &= "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                Func = True
            ElseIf Principal.Utilizador.TipoEntidade = "E" Then 'Inibição de Entidades
                ProcCentrosCustoImp = "(IsNull({Cencusto.CodCenCst}) OR {Cencusto.CodCenCst} = '') "
                Entidade = True
                'Procurar Centros de Custo para Utilizadores
            ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                ' A nonzero NroCentrosCusto restricts rows to the employee's assignments; zero
                ' falls back to the unrestricted query.
                If Principal.Utilizador.NroCentrosCusto <> 0 Then
                    'Se tem permissão para todos os Centros de Custo
                    SQLControl = "SELECT CencustoFunc.CodCenCst, Cencusto.CodCenPai FROM (CencustoFunc LEFT JOIN Cencusto ON CencustoFunc.CodCenCst = Cencusto.CodCenCst) WHERE CencustoFunc.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' AND " & SQLControl
                    ProcCentrosCustoImp &= "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    Func = True
                Else
                    'Se não tem permissão para nenhum Centro de Custo
                    SQLControl = "SELECT Cencusto.CodCenCst, Cencusto.CodCenPai FROM Cencusto WHERE " & SQLControl
                    Func = False
                End If
            End If
            ' Outside parametrization only active cost centres match. The literal depends on the
            ' engine (True for JET, 1 for SQL), and any other MotorBD value adds nothing to the
            ' query while the print filter still gets the condition.
            If Not Parametrização Then
                If Propriedades.MotorBD = "JET" Then
                    SQLControl &= "AND Cencusto.FlgActivo = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    SQLControl &= "AND Cencusto.FlgActivo = 1 "
                End If
                ProcCentrosCustoImp &= "AND {Cencusto.FlgActivo} = True "
            End If

            ' The employee's assigned codes, checked per node below to grey ancestors the employee
            ' is not assigned to.
            If Func Then TabelaFunc = Funções.BDSelect("SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'")
            If Entidade Then GoTo Direito
            ' Full cost centre table, used to follow parent links and to describe every node,
            ' including ancestors that did not match the search.
            Tabela = Funções.CarregarCentrosCusto()

            Using Centros As DataSet = (Funções.BDSelect(SQLControl))
                If Centros.Tables.Count <> 0 AndAlso Centros.Tables(0).Rows.Count <> 0 Then
                    Try
                        For Each Row As DataRow In Centros.Tables(0).Rows
                            If Not Row.IsNull("CodCenCst") AndAlso Row("CodCenCst") <> "" Then
                                Dim Temp As New List(Of String)() From {Row("CodCenCst")}
                                Pai = If(Not Row.IsNull("CodCenPai"), Row("CodCenPai"), "")

                                ' Follows CodCenPai upward through Tabela. The walk stops at an
                                ' empty parent or at a parent missing from Tabela, so a broken
                                ' link only shortens the path.
                                While String.IsNullOrEmpty(Pai) = False
                                    If Tabela.Tables.Count <> 0 Then
                                        Dim RowPai = Tabela.Tables(0).Select("CodCenCst = '" & Funções.FixString(Pai) & "'")
                                        If RowPai.Length <> 0 Then
                                            Temp.Add(If(Not RowPai(0).IsNull("CodCenCst"), RowPai(0)("CodCenCst"), ""))
                                            Pai = If(Not RowPai(0).IsNull("CodCenPai"), RowPai(0)("CodCenPai"), "")
                                        Else
                                            Exit While
                                        End If
                                    Else
                                        Exit While
                                    End If
                                End While

                                ' A match 01.02.03 whose parent is 01.02 and grandparent 01 gives
                                ' Temp = 01.02.03, 01.02, 01. Reversed to 01, 01.02, 01.02.03, it
                                ' lets the loop below insert nodes from the root down.
                                Temp.Reverse()

                                ' Each path starts again at the root, because the previous match
                                ' left TreeNode at its deepest node.
                                Do While TreeNode.Level <> 0
                                    TreeNode = TreeNode.Parent
                                Loop

                                For Each SubItem As String In Temp
                                    Dim RowItem = Tabela.Tables(0).Select("CodCenCst = '" & Funções.FixString(SubItem) & "'")
                                    ' Codes missing from Tabela are skipped, and the remaining
                                    ' path items attach to the last node that was placed.
                                    If RowItem.Length <> 0 Then 'Existe em CENCUSTO
                                        Dim NodeChild As New TreeNode() With {.Tag = SubItem, .Text = SubItem & DscParam.DscCentroCusto(RowItem(0), Idioma, True)}
                                        ' Image 44 marks rows whose FlgActivo is False, and those
                                        ' nodes are greyed. A null FlgActivo counts as active and
                                        ' gets image 5.
                                        NodeChild.ImageIndex = If(Not RowItem(0).IsNull("FlgActivo") AndAlso Not CBool(RowItem(0)("FlgActivo")), 44, 5)
                                        NodeChild.SelectedImageIndex = If(Not RowItem(0).IsNull("FlgActivo") AndAlso Not CBool(RowItem(0)("FlgActivo")), 44, 5)
                                        ' With Func, a node missing from TabelaFunc is grey even
                                        ' when active, so ancestors shown only to place a
                                        ' permitted match stand apart.
                                        If Func Then
                                            Dim FuncRow = TabelaFunc.Tables(0).Select("CodCenCst = '" & Funções.FixString(SubItem) & "'")
                                            If FuncRow.Length <> 0 Then  'Existe em CENCUSTOFunc
                                                NodeChild.ForeColor = If(NodeChild.ImageIndex = 44, Color.Gray, Color.Black)
                                            Else  'Não Existe em CENCUSTOFunc
                                                NodeChild.ForeColor = Color.Gray
                                            End If
                                            ' Bold when the node text contains the typed search
                                            ' with * and % removed, ignoring case. The child pass
                                            ' below depends on this bold marker.
                                            If NodeChild.Text.ToUpper.Contains(ProcurarPor.Text.Replace("*", "").Replace("%", "").ToUpper) Then
                                                NodeChild.NodeFont = FonteNoCentroCusto(FontStyle.Bold)
                                            Else
                                                NodeChild.NodeFont = FonteNoCentroCusto(FontStyle.Regular)
                                            End If
                                        Else  'Não requer permissões
                                            NodeChild.ForeColor = If(NodeChild.ImageIndex = 44, Color.Gray, Color.Black)
                                            If NodeChild.Text.ToUpper.Contains(ProcurarPor.Text.Replace("*", "").Replace("%", "").ToUpper) Then
                                                NodeChild.NodeFont = FonteNoCentroCusto(FontStyle.Bold)
                                            Else
                                                NodeChild.NodeFont = FonteNoCentroCusto(FontStyle.Regular)
                                            End If
                                        End If

                                        ' An existing sibling with the same Tag is reused, so
                                        ' matches that share ancestors merge into one branch.
                                        ' TreeNode then moves to whichever node is actually in the
                                        ' tree.
                                        If TreeNode.Nodes.OfType(Of TreeNode).FirstOrDefault(Function(x) DirectCast(x.Tag, String) = DirectCast(NodeChild.Tag, String)) Is Nothing Then
                                            TreeNode.Nodes.Add(NodeChild)
                                        End If
                                        TreeNode = TreeNode.Nodes.OfType(Of TreeNode).FirstOrDefault(Function(x) DirectCast(x.Tag, String) = DirectCast(NodeChild.Tag, String))
                                    End If
                                Next

                            End If
                        Next
                    Catch ex As Exception
                        Dim Erro As New Erro() With {.Produto = Principal.Produto}
                        Erro.CodErro.Text = ex.Message
                        Erro.ShowDialog()
                        ' After an error the child pass is skipped, and whatever was built so far
                        ' is still shown.
                        Entidade = True
                    End Try
                End If
                Centros.Clear()
            End Using
            GoTo Direito

' Climbs back to the root. This is reached from the normal path and from the Entidade jump, where
' TreeNode is already the root.
Niveis:     TreeNode = TreeNode.Parent
Direito:    If TreeNode.Level <> 0 Then GoTo Niveis  '2º/3º Nível: Acertar Hierarquia

            If Entidade Then GoTo Fim
            ' Only direct children of the root are visited. A bold node that is black, or grey
            ' because it is inactive, gets its own children; a node greyed only for lack of
            ' permission does not.
            For Each Item As TreeNode In TreeNode.Nodes
                If (Item.ForeColor = Color.Black Or (Item.ForeColor = Color.Gray And Item.ImageIndex = 44)) And Item.NodeFont.Style = FontStyle.Bold Then 'Para Também aparecer os Filhos por causa da pesquisa
                    Try
                        ' Children are read from the in-memory table, limited to active rows
                        ' unless parametrizing. They are not checked against CencustoFunc.
                        Dim foundRow = Tabela.Tables(0).Select("CodCenPai = '" & Funções.FixString(Item.Tag) & "' " & If(Not Parametrização, "AND FlgActivo = True", ""))
                        If foundRow.Length <> 0 Then
                            For Each Row In foundRow
                                If Not Row.IsNull("CodCenCst") AndAlso Row("CodCenCst") <> "" Then
                                    Dim NodeChild As New TreeNode() With {.Tag = Row("CodCenCst"), .Text = Row("CodCenCst") & DscParam.DscCentroCusto(Row, Idioma, True)}
                                    NodeChild.ImageIndex = If(Not Row.IsNull("FlgActivo") AndAlso Not CBool(Row("FlgActivo")), 44, 5)
                                    NodeChild.SelectedImageIndex = If(Not Row.IsNull("FlgActivo") AndAlso Not CBool(Row("FlgActivo")), 44, 5)
                                    NodeChild.ForeColor = If(NodeChild.ImageIndex = 44, Color.Gray, Color.Black)
                                    NodeChild.NodeFont = FonteNoCentroCusto(FontStyle.Regular)
                                    ' A child already present as a path node from the search is
                                    ' not added twice.
                                    If Item.Nodes.OfType(Of TreeNode).FirstOrDefault(Function(x) DirectCast(x.Tag, String) = DirectCast(NodeChild.Tag, String)) Is Nothing Then
                                        Item.Nodes.Add(NodeChild)
                                    End If
                                End If
                            Next
                        End If
                    Catch ex As Exception
                        Dim Erro As New Erro() With {.Produto = Principal.Produto}
                        Erro.CodErro.Text = ex.Message
                        Erro.ShowDialog()
                    End Try
                End If
            Next

' Makes sure the node attached below is the root, whichever jump led here.
Fim:        Do While TreeNode.Level <> 0
                TreeNode = TreeNode.Parent
            Loop

            With TVParam
                ' The whole tree is attached in one step, then its root is expanded and selected.
                ' Multi-selection follows MultiCentrosCusto.
                .Nodes.Add(TreeNode)
                .Nodes(0).Expand()
                .SelectedNode = .Nodes(0)
                .MultiSelect = MultiCentrosCusto
                .Select()
                .Focus()
            End With
            ' Only the rows are cleared; the cursor is reset only on this non-empty search path.
            Tabela.Clear()
            TabelaFunc.Clear()
            Cursor = Cursors.Default

        End If
    End Sub

    ''' <summary>
    ''' Cached regular and bold fonts built from TVParam's font. They are always replaced together,
    ''' so the bold font is set whenever the regular one is.
    ''' </summary>
    Private _fonteNoCCNormal As Font
    Private _fonteNoCCNegrito As Font

    ' Fonts shared by all cost centre nodes, rebuilt only when the tree's font changes.
    Private Function FonteNoCentroCusto(Estilo As FontStyle) As Font
        ' Only name and size are compared, so a change to the tree font's style alone does not
        ' rebuild them.
        If _fonteNoCCNormal Is Nothing OrElse _fonteNoCCNormal.Name <> TVParam.Font.Name OrElse _fonteNoCCNormal.Size <> TVParam.Font.Size Then
            _fonteNoCCNormal = New Font(TVParam.Font.Name, TVParam.Font.Size, FontStyle.Regular)
            _fonteNoCCNegrito = New Font(TVParam.Font.Name, TVParam.Font.Size, FontStyle.Bold)
        End If
        ' Any style other than Bold returns the regular font.
        Return If(Estilo = FontStyle.Bold, _fonteNoCCNegrito, _fonteNoCCNormal)
    End Function

#End Region

End Class
