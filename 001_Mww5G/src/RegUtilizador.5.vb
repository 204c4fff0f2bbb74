' Handles the delete and load actions of the RegUtilizador form, working on the cost-centre,
' materials-norm and systems tree views, the client list, the warehouse and OT-type permission
' lists and the cost document field. Queries are keyed on RegFuncionario.CodFuncionario, with the
' value passed through Funções.FixString before it is placed in the SQL literal. In the trees,
' bold nodes are entries assigned directly and gray regular nodes are ancestors shown for context.
' The delete methods accept only bold nodes, then remove gray ancestors that are left with no
' children. Every confirmed removal enables Aplicar, and the load methods record each loaded code
' in LogCentrosCustoOrigem or LogClientesOrigem.
Imports ObsaRen
Imports WindowsControl

Partial Public Class RegUtilizador
    Inherits Form

    ' Descricao: Método para apagar centros de custo
    Public Sub ApagarCentroCusto()
        ' Holds the removed node's position among its siblings, used to choose the next selection.
        Dim ImgIndex As Integer = 0

        With TVCenCustos
            If Not .SelectedNode Is Nothing Then
                ' Only bold nodes, the cost centres assigned to the employee in
                ' CarregarCentrosCusto, can be deleted; a gray ancestor or the regular-font root
                ' gets message F0309 instead.
                If .SelectedNode.NodeFont.Style = FontStyle.Bold Then
                    ' vbDefaultButton2 makes No the default answer, so pressing Enter does not
                    ' delete.
                    If MsgBox(Funções.LoadString("F0327") & " " & .SelectedNode.Text & " ?", CType(vbYesNo + vbQuestion + vbDefaultButton2, MsgBoxStyle), Funções.LoadString("F0020")) = vbYes Then
                        ImgIndex = .SelectedNode.Index
                        Dim Pai As New TreeNode
                        Pai = .SelectedNode.Parent
                        .SelectedNode.Remove()
                        If ImgIndex <> 0 Then
                            ' Selects the sibling that moved into the removed slot, or the new
                            ' last sibling if the removed node was last. E.g. removing index 2 of
                            ' three siblings leaves two, 2 is not below 2, so index 1 is selected;
                            ' removing index 1 of three selects the former index 2, now at 1.
                            .SelectedNode = Pai.Nodes.Item(If(Pai.GetNodeCount(False) > ImgIndex, ImgIndex, ImgIndex - 1))
                        Else
                            ' When the first child was removed, the new first sibling is selected,
                            ' or the parent itself if no siblings remain.
                            .SelectedNode = If(Pai.GetNodeCount(False) <> 0, Pai.Nodes.Item(0), Pai)
                        End If
                        If .SelectedNode.Level <> 0 Then
                            ' A non-root node gets image 7 when it has children and is expanded,
                            ' otherwise image 5, the image used when the tree is built.
                            .SelectedNode.ImageIndex = If(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded, 7, 5)
                            .SelectedNode.SelectedImageIndex = If(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded, 7, 5)
                        End If
                        ' Removes gray ancestors that no longer lead to any bold node. It climbs
                        ' while the node is below the root, has no descendants and is gray,
                        ' removing each one and selecting its parent, and stops at the root or at
                        ' the first ancestor that still holds other children.
                        While .SelectedNode.Level <> 0 And .SelectedNode.GetNodeCount(True) = 0 And .SelectedNode.ForeColor = Color.Gray
                            Pai = .SelectedNode.Parent
                            .SelectedNode.Remove()
                            .SelectedNode = Pai
                        End While
                        ' CBVerCenCusto is enabled only once the root has no cost centres left
                        ' under it.
                        If .Nodes.Item(0).Nodes.Count = 0 Then CBVerCenCusto.Enabled = True
                        Aplicar.Enabled = True
                    End If
                Else
                    MsgBox(Funções.LoadString("F0309"), vbExclamation, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F0310"), vbInformation, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ' Descricao: Método para apagar Clientes
    Public Sub ApagarCliente()
        Dim Index As Integer = 0

        With LVClientes
            ' Only the first selected item is used; its text and first subitem form the
            ' confirmation message.
            If .SelectedItems.Count <> 0 Then
                If MsgBox(Funções.LoadString("F0404") & " " & .SelectedItems.Item(0).Text & " - " & .SelectedItems.Item(0).SubItems.Item(1).Text & " ?", vbYesNo + vbQuestion + vbDefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                    Index = .SelectedItems.Item(0).Index
                    .Items.RemoveAt(Index)
                    If .Items.Count <> 0 Then
                        ' After removal the same index is selected again, which now holds the
                        ' following item; if the last item was removed, the new last one is used.
                        ' E.g. removing index 4 of five items leaves four, so index 3 is selected.
                        If .Items.Count <= Index Then Index = .Items.Count - 1
                        .Items.Item(Index).Selected = True
                        .Items.Item(Index).Focused = True
                        .Items.Item(Index).EnsureVisible()
                    End If
                    Aplicar.Enabled = True
                End If
            Else
                MsgBox(Funções.LoadString("F0397"), vbInformation, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ' Descricao: Método para apagar Norma de Materiais
    Public Sub ApagarNormaMateriais()
        Dim indexImg As Integer = 0
        Dim indexLevelMsg As String = String.Empty

        With TVNormaMateriais
            If Not .SelectedNode Is Nothing Then
                If .SelectedNode.NodeFont.Style = FontStyle.Bold Then
                    ' The confirmation text key depends on the node's depth: F0330, F0338 and
                    ' F0349 for levels 1, 2 and 3.
                    If .SelectedNode.Level = 1 Then ' - 1º Nível
                        indexLevelMsg = "F0330"
                    ElseIf .SelectedNode.Level = 2 Then ' - 2º Nível
                        indexLevelMsg = "F0338"
                    ElseIf .SelectedNode.Level = 3 Then ' - 3º Nível
                        indexLevelMsg = "F0349"
                    End If
                    If MsgBox(Funções.LoadString(indexLevelMsg) & " " & .SelectedNode.Text & " ?", vbYesNo + vbQuestion + vbDefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                        indexImg = .SelectedNode.Index
                        Dim Pai As TreeNode = .SelectedNode.Parent
                        .SelectedNode.Remove()
                        ' Uses the same reselection, icon update and gray-ancestor pruning as
                        ' ApagarCentroCusto, but makes no change to CBVerCenCusto when the tree
                        ' empties.
                        If indexImg <> 0 Then
                            .SelectedNode = Pai.Nodes.Item(If(Pai.GetNodeCount(False) > indexImg, indexImg, indexImg - 1))
                        Else
                            .SelectedNode = If(Pai.GetNodeCount(False) <> 0, Pai.Nodes.Item(0), Pai)
                        End If
                        If .SelectedNode.Level <> 0 Then
                            .SelectedNode.ImageIndex = If(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded, 7, 5)
                            .SelectedNode.SelectedImageIndex = If(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded, 7, 5)
                        End If
                        While .SelectedNode.Level <> 0 And .SelectedNode.GetNodeCount(True) = 0 And .SelectedNode.ForeColor = Color.Gray
                            Pai = .SelectedNode.Parent
                            .SelectedNode.Remove()
                            .SelectedNode = Pai
                        End While
                        Aplicar.Enabled = True
                    End If
                Else
                    MsgBox(Funções.LoadString("F0309"), vbExclamation, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F0311"), vbInformation, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ' Descricao: Método para apagar Sistemas
    Public Sub ApagarSistema()
        Dim ImgIndex As Integer = 0

        With TVSistemas
            If Not .SelectedNode Is Nothing Then
                If .SelectedNode.NodeFont.Style = FontStyle.Bold Then
                    ' Same steps as ApagarCentroCusto on TVSistemas, with confirmation key F0347
                    ' and key F0312 when nothing is selected.
                    If MsgBox(Funções.LoadString("F0347") & " " & .SelectedNode.Text & " ?", CType(vbYesNo + vbQuestion + vbDefaultButton2, MsgBoxStyle), Funções.LoadString("F0020")) = vbYes Then
                        ImgIndex = .SelectedNode.Index
                        Dim Pai As New TreeNode
                        Pai = .SelectedNode.Parent
                        .SelectedNode.Remove()
                        If ImgIndex <> 0 Then
                            .SelectedNode = Pai.Nodes.Item(If(Pai.GetNodeCount(False) > ImgIndex, ImgIndex, ImgIndex - 1))
                        Else
                            .SelectedNode = If(Pai.GetNodeCount(False) <> 0, Pai.Nodes.Item(0), Pai)
                        End If
                        If .SelectedNode.Level <> 0 Then
                            .SelectedNode.ImageIndex = If(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded, 7, 5)
                            .SelectedNode.SelectedImageIndex = If(.SelectedNode.GetNodeCount(False) <> 0 And .SelectedNode.IsExpanded, 7, 5)
                        End If
                        While .SelectedNode.Level <> 0 And .SelectedNode.GetNodeCount(True) = 0 And .SelectedNode.ForeColor = Color.Gray
                            Pai = .SelectedNode.Parent
                            .SelectedNode.Remove()
                            .SelectedNode = Pai
                        End While
                        Aplicar.Enabled = True
                    End If
                Else
                    MsgBox(Funções.LoadString("F0309"), vbExclamation, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F0312"), vbInformation, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ' Descricao: Método para carregar as autorizações de Armazens do Funcionário
    Public Sub CarregarAutorizacoesArmazens()
        ' Rebuilds RegFuncArmazens in two passes: first one entry per Armazem code in code order,
        ' all with Acesso False, then grants from AcessosArz.
        RegFuncArmazens.Clear()
        Using DS As DataSet = Funções.BDSelect("SELECT CodArmaze FROM Armazem ORDER BY CodArmaze")
            If DS.Tables.Count <> 0 Then
                Try
                    For Each RowsArmaz As DataRow In DS.Tables.Item(0).Rows
                        ' Null or empty codes are skipped. Any exception while reading is
                        ' swallowed, and the list keeps the entries added before it.
                        If Not RowsArmaz.IsNull("CodArmaze") AndAlso RowsArmaz.Item("CodArmaze") <> "" Then
                            RegFuncArmazens.Add(New FuncArmazem() With {.CodArmazem = CStr(RowsArmaz.Item("CodArmaze")), .Acesso = False})
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using
        ' Grants are read only when warehouses exist and the employee has a code; otherwise every
        ' entry keeps Acesso False.
        If RegFuncArmazens.Count <> 0 AndAlso RegFuncionario.CodFuncionario <> "" Then
            Using DS As DataSet = Funções.BDSelect("SELECT CodRotAcs FROM AcessosArz WHERE CodUser__ = '" & Funções.FixString(RegFuncionario.CodFuncionario) & "'")
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each RowsArmaz As DataRow In DS.Tables.Item(0).Rows
                            If Not RowsArmaz.IsNull("CodRotAcs") Then
                                ' A grant whose code matches no loaded warehouse is ignored. A
                                ' duplicate grant only sets the same flag again.
                                Dim FuncArmazens As FuncArmazem = RegFuncArmazens.FirstOrDefault(Function(f) f.CodArmazem = CStr(RowsArmaz.Item("CodRotAcs")))
                                If FuncArmazens IsNot Nothing Then FuncArmazens.Acesso = True
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
                DS.Clear()
            End Using
        End If
    End Sub

    ' Descricao: Método para carregar as autorizações de Tipos de OT do Funcionário
    Public Sub CarregarAutorizacoesTiposOT()
        ' Same two-pass pattern as CarregarAutorizacoesArmazens: TiposOT supplies the full list of
        ' OT types, and AcessosTiposOT rows for this user set Acesso True on the matching entries.
        RegFuncTiposOT.Clear()
        Using DS As DataSet = Funções.BDSelect("SELECT CodTipClb FROM TiposOT ORDER BY CodTipClb")
            If DS.Tables.Count <> 0 Then
                Try
                    For Each RowsTiposOT As DataRow In DS.Tables.Item(0).Rows
                        If Not RowsTiposOT.IsNull("CodTipClb") AndAlso RowsTiposOT.Item("CodTipClb") <> "" Then
                            RegFuncTiposOT.Add(New FuncTipoOT() With {.CodTipoOT = CStr(RowsTiposOT.Item("CodTipClb")), .Acesso = False})
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using
        If RegFuncTiposOT.Count <> 0 AndAlso RegFuncionario.CodFuncionario <> "" Then
            Using DS As DataSet = Funções.BDSelect("SELECT CodTipClb FROM AcessosTiposOT WHERE CodUser__ = '" & Funções.FixString(RegFuncionario.CodFuncionario) & "'")
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each RowsTiposOT As DataRow In DS.Tables.Item(0).Rows
                            If Not RowsTiposOT.IsNull("CodTipClb") Then
                                Dim FuncArmazens As FuncTipoOT = RegFuncTiposOT.FirstOrDefault(Function(f) f.CodTipoOT = CStr(RowsTiposOT.Item("CodTipClb")))
                                If FuncArmazens IsNot Nothing Then FuncArmazens.Acesso = True
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
                DS.Clear()
            End Using
        End If
    End Sub

    ' Descricao: Método para carregar os centro de custos
    Public Sub CarregarCentrosCusto()
        Dim SQL As String = String.Empty
        Dim CliRows() As DataRow = Nothing
        Dim bol_PaiExiste As Boolean = False

        ' Root of the tree: black, regular font, empty Tag, text F0220, image 26. Because it is
        ' not bold, ApagarCentroCusto refuses to delete it.
        Dim NodePrincipal As New TreeNode With {.ForeColor = Color.Black, .NodeFont = New Font(TVCenCustos.Font, FontStyle.Regular), .Tag = "", .Text = Funções.LoadString("F0220"), .ImageIndex = 26, .SelectedImageIndex = 26}
        ' With no employee code, no assignments are read and the tree is built from the bare root.
        If RegFuncionario.CodFuncionario = "" Then GoTo CriarNodes

        ' The active-flag filter is written per engine: True for JET and 1 for SQL. Any other
        ' MotorBD value leaves the filter out.
        If Propriedades.MotorBD = "JET" Then
            SQL = "AND FlgActivo = True "
        ElseIf Propriedades.MotorBD = "SQL" Then
            SQL = "AND FlgActivo = 1 "
        End If
        SQL = "SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(RegFuncionario.CodFuncionario) & "' " & SQL & "ORDER BY CodCenCst"
        Using DSNosClientes As DataSet = Funções.BDSelect(SQL)
            If DSNosClientes.Tables.Count <> 0 AndAlso DSNosClientes.Tables.Item(0).Rows.Count <> 0 Then
                Try
                    ' DSCentrosCusto holds all cost centres and is used to look up each code's row
                    ' and its CodCenPai parent.
                    DSCentrosCusto = Funções.CarregarCentrosCusto()
                    If DSCentrosCusto.Tables.Count <> 0 Then
                        For Each RowsNoClientes As DataRow In DSNosClientes.Tables.Item(0).Rows
                            If Not RowsNoClientes.IsNull("CodCenCst") AndAlso RowsNoClientes.Item("CodCenCst") <> "" Then
                                LogCentrosCustoOrigem.Add(CStr(RowsNoClientes.Item("CodCenCst")))
                                Dim CentroCusto As New List(Of String) From {CStr(RowsNoClientes.Item("CodCenCst"))}
                                CliRows = DSCentrosCusto.Tables.Item(0).Select("CodCenCst = '" & Funções.FixString(CStr(RowsNoClientes.Item("CodCenCst"))) & "'")
                                ' Builds the path from the assigned code upward through CodCenPai,
                                ' stopping when the parent is null, empty or not found. E.g.
                                ' assigned C, whose parent is B, whose parent A has none, gives C,
                                ' B, A, which is reversed to A, B, C.
                                While CliRows.Length <> 0 AndAlso Not CliRows(0).IsNull("CodCenPai") AndAlso Not String.IsNullOrEmpty(CStr(CliRows(0).Item("CodCenPai")))
                                    CliRows = DSCentrosCusto.Tables.Item(0).Select("CodCenCst = '" & Funções.FixString(CStr(CliRows(0).Item("CodCenPai"))) & "'")
                                    If CliRows.Length <> 0 AndAlso Not CliRows(0).IsNull("CodCenCst") AndAlso CliRows(0).Item("CodCenCst") <> "" Then
                                        CentroCusto.Add(CStr(CliRows(0).Item("CodCenCst")))
                                    End If
                                End While
                                CentroCusto.Reverse()
                                ' NodeCentroCusto starts as an empty holder. Each path code is
                                ' added as its only child and then becomes current, giving a
                                ' detached chain holder → A → B → C. A code with no row gets no
                                ' Tag or text.
                                Dim NodeCentroCusto As New TreeNode
                                For Each NoCliente As String In CentroCusto
                                    Dim SubNodeCentroCusto As New TreeNode
                                    CliRows = DSCentrosCusto.Tables.Item(0).Select("CodCenCst = '" & Funções.FixString(NoCliente) & "'")
                                    If CliRows.Length <> 0 Then
                                        SubNodeCentroCusto.Tag = NoCliente
                                        SubNodeCentroCusto.Text = NoCliente & DscParam.DscCentroCusto(CliRows(0), Idioma, True)
                                    End If
                                    SubNodeCentroCusto.ImageIndex = 5
                                    SubNodeCentroCusto.SelectedImageIndex = 5
                                    ' Only the assigned code itself is bold black; its ancestors
                                    ' are gray regular, which is what the delete methods test.
                                    If NoCliente = RowsNoClientes.Item("CodCenCst") Then
                                        SubNodeCentroCusto.ForeColor = Color.Black
                                        SubNodeCentroCusto.NodeFont = New Font(TVCenCustos.Font.Name, TVCenCustos.Font.Size, FontStyle.Bold)
                                    Else
                                        SubNodeCentroCusto.ForeColor = Color.Gray
                                        SubNodeCentroCusto.NodeFont = New Font(TVCenCustos.Font.Name, TVCenCustos.Font.Size, FontStyle.Regular)
                                    End If
                                    NodeCentroCusto.Nodes.Add(SubNodeCentroCusto)
                                    NodeCentroCusto = NodeCentroCusto.Nodes.Item(0)
                                Next
                                ' Rewinds the chain to its level-0 holder and NodePrincipal to its
                                ' root before merging.
                                While NodeCentroCusto.Level <> 0
                                    NodeCentroCusto = NodeCentroCusto.Parent
                                End While
                                While NodePrincipal.Level <> 0
                                    NodePrincipal = NodePrincipal.Parent
                                End While
                                ' Merges the chain into the main tree. Both sides descend while a
                                ' child of NodePrincipal has the same Tag as the next chain node;
                                ' at the first level with no match, the rest of the chain is
                                ' grafted there. E.g. if A → B already exists from another code,
                                ' only C is added under B. If every level already exists, nothing
                                ' is added and the existing node keeps its colour and font.
                                While NodeCentroCusto.Nodes.Count <> 0
                                    bol_PaiExiste = False
                                    For Each NoTVItemClientes As TreeNode In NodePrincipal.Nodes
                                        If NodeCentroCusto.Nodes.Item(0).Tag = NoTVItemClientes.Tag Then
                                            NodeCentroCusto = NodeCentroCusto.Nodes.Item(0)
                                            NodePrincipal = NoTVItemClientes
                                            bol_PaiExiste = True
                                            Exit For
                                        End If
                                    Next
                                    If Not bol_PaiExiste Then
                                        NodePrincipal.Nodes.Add(NodeCentroCusto.Nodes.Item(0))
                                        Exit While
                                    End If
                                End While
                            End If
                        Next
                    End If
                Catch ex As Exception
                    ' Any error during the build is shown in an ObsaRen.Erro dialog with the
                    ' exception message; nodes merged before the error stay in the tree.
                    With New ObsaRen.Erro()
                        .Produto = Mww5G.Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DSNosClientes.Clear()
        End Using
        ' Carrega os nós da Treeview de Centros de Custo
CriarNodes:
        ' The merge can leave NodePrincipal on a deep node, so it is rewound to the root before
        ' the tree is filled.
        While NodePrincipal.Level <> 0
            NodePrincipal = NodePrincipal.Parent
        End While
        ' Carrega o TV
        CarregarTreeNodeCentrosCusto(NodePrincipal)

        ' Carrega a Treeview com os nós carregados na função anterior
        With TVCenCustos
            ' The tree is replaced by the single root, which is then expanded.
            .Nodes.Clear()
            .Nodes.Add(NodePrincipal)
            .Nodes.Item(0).Expand()
        End With
        DSCentrosCusto.Clear()
    End Sub

    ' Descricao: Método para carregar os clientes do Funcionário
    Public Sub CarregarClientes()
        Dim SQL As String = String.Empty
        Dim _ListOfLVItem As New List(Of ListViewItem)

        ' Limpa as propriedades do ListView
        With LVClientes
            ' The sorter is removed and redraw is suspended while the items are replaced; both are
            ' restored at the end of the method.
            .Items.Clear()
            .ListViewItemSorter = Nothing
            .BeginUpdate()
        End With

        ' Because the WHERE clause tests Forneced.CodTipEnt = 'C', ClienteFunc rows with no
        ' matching Forneced row are also excluded, since their CodTipEnt is null.
        SQL = "SELECT ClienteFunc.CodForNcd, Forneced.NomFtsFcd FROM (ClienteFunc LEFT JOIN Forneced ON ClienteFunc.CodForNcd = Forneced.CodForNcd) WHERE ClienteFunc.CodFunCnr = '" & Funções.FixString(RegFuncionario.CodFuncionario) & "' AND Forneced.CodTipEnt = 'C' ORDER BY Forneced.NomFtsFcd"
        Using DS As DataSet = Funções.BDSelect(SQL)
            If DS.Tables.Count <> 0 Then
                Try
                    For Each row As DataRow In DS.Tables.Item(0).Rows
                        If Not row.IsNull("CodForNcd") AndAlso row.Item("CodForNcd") <> "" Then
                            Dim _LVItem As New ListViewItem() With {.Text = CStr(row.Item("CodForNcd"))}
                            ' A missing name becomes an empty subitem, so every item has both
                            ' columns.
                            _LVItem.SubItems.Add(If(Not row.IsNull("NomFtsFcd"), row.Item("NomFtsFcd"), ""))
                            _ListOfLVItem.Add(_LVItem)
                            LogClientesOrigem.Add(CStr(row.Item("CodForNcd")))
                        End If
                    Next
                    ' The items are added in one AddRange call after the loop; an exception before
                    ' this point shows the Erro dialog and adds none of them.
                    LVClientes.Items.AddRange(_ListOfLVItem.ToArray)
                Catch ex As Exception
                    With New Erro()
                        .Produto = Mww5G.Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DS.Clear()
        End Using
        With Me.LVClientes
            ' The first item in query order (by name) is selected before CSClientes is attached
            ' and Sort runs, so after sorting the selected item need not be at the top.
            If .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If
            .ListViewItemSorter = Me.CSClientes
            .Sort()
            .EndUpdate()
        End With
        Funções.RedimListView(LVClientes)
    End Sub

    ' Descricao: Método para carregar os cógigos de gastos
    Public Sub CarregarCodGastos()
        Dim SQL As String = String.Empty
        ' Tag and Text are cleared first, so they stay empty when CodIntDocCusto matches no Gastos
        ' row or reading fails, since errors are swallowed.
        CodDocCusto.Tag = ""
        CodDocCusto.Text = ""
        SQL = "SELECT CodDocCst, DscGastos FROM Gastos WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
        Using DS As DataSet = Funções.BDSelect(SQL)
            If DS.Tables.Count <> 0 AndAlso DS.Tables.Item(0).Rows.Count <> 0 Then
                Try
                    With DS.Tables.Item(0).Rows.Item(0)
                        ' Tag holds the uppercased CodDocCst. Text adds " - " and the uppercased
                        ' description only when one exists. E.g. "ab" with "fuel" gives Tag "AB"
                        ' and Text "AB - FUEL"; with no description, Text is just "AB".
                        CodDocCusto.Tag = If(Not .IsNull("CodDocCst"), .Item("CodDocCst").ToString.ToUpper, "")
                        CodDocCusto.Text = CodDocCusto.Tag & If(Not .IsNull("DscGastos") AndAlso .Item("DscGastos") <> "", " - " & .Item("DscGastos").ToString.ToUpper, "")
                    End With
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using
    End Sub

End Class
