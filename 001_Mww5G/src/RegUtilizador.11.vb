' Lets the user pick entries from selection dialogs and merges each choice, with its ancestors,
' into the form's own tree views. SeleccionarNormaMateriais and SeleccionarSistema first seed the
' dialog from the node currently selected on the form. After OK, they find or create each node on
' the chosen path: the picked node is drawn black, and any ancestor added only to reach it is gray
' and regular. Each tree is then rebuilt by clearing it, re-adding its root object, sorting,
' expanding and selecting. SeleccionarRubrica only stores the chosen code in CodRubrica.Tag before
' CarregarRubrica runs. Aplicar is enabled whenever a tree gains or restyles a node.
Imports System.Linq
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class RegUtilizador
    Inherits System.Windows.Forms.Form

#Region "Declarações Internas"

#End Region

    ''' <summary>
    ''' Merges the dialog's family, subfamily or article choice (levels 1 to 3 of TVParam) into
    ''' TVNormaMateriais. Nodes are matched by Tag among the direct children at each level.
    ''' </summary>
    Sub SeleccionarNormaMateriais()
        Dim TreeNodeFamilia As TreeNode = Nothing
        Dim TreeNodeSubFamilia As TreeNode = Nothing
        Dim TreeNodeArtigo As TreeNode = Nothing
        ' Holds the first root node object; it is re-added after the Nodes.Clear below. Item(0)
        ' throws when the tree has no nodes.
        Dim RootTree As TreeNode = TVNormaMateriais.Nodes.Item(0)

        With SelNormaMateriais
            .Parametrização = False
            .Nível = -1
            ' Seeds Nível1..Nível3 from the selected node's chain of tags; for example, a level 2
            ' node gives Nível1 = parent tag, Nível2 = own tag, Nível3 = "". With no selection or
            ' the root selected, the values left from the previous use of the dialog stay.
            If Not TVNormaMateriais.SelectedNode Is Nothing Then
                If TVNormaMateriais.SelectedNode.Level <> 0 Then
                    If TVNormaMateriais.SelectedNode.Level = 1 Then
                        .Nível1 = TVNormaMateriais.SelectedNode.Tag
                        .Nível2 = ""
                        .Nível3 = ""
                    ElseIf TVNormaMateriais.SelectedNode.Level = 2 Then
                        .Nível1 = TVNormaMateriais.SelectedNode.Parent.Tag
                        .Nível2 = TVNormaMateriais.SelectedNode.Tag
                        .Nível3 = ""
                    ElseIf TVNormaMateriais.SelectedNode.Level = 3 Then
                        .Nível1 = TVNormaMateriais.SelectedNode.Parent.Parent.Tag
                        .Nível2 = TVNormaMateriais.SelectedNode.Parent.Tag
                        .Nível3 = TVNormaMateriais.SelectedNode.Tag
                    End If
                End If
            End If

            ' On cancel the tree is left untouched.
            If .ShowDialog = DialogResult.OK Then
                Cursor = Cursors.WaitCursor
                ' Lets the wait cursor paint before the work begins.
                Application.DoEvents()

                ' Reads the dialog's selected node after OK; a level other than 1 to 3 changes no
                ' nodes, but the tree is still rebuilt.
                If .TVParam.SelectedNode.Level = 1 Then
                    TreeNodeFamilia = RootTree.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X) X.Tag = SelNormaMateriais.TVParam.SelectedNode.Tag)
                    If Not TreeNodeFamilia Is Nothing Then
                        ' An existing family, perhaps added earlier as a gray ancestor, is
                        ' promoted to a chosen node.
                        TreeNodeFamilia.ForeColor = Color.Black
                        TreeNodeFamilia.NodeFont = New Font(TVNormaMateriais.Font, FontStyle.Bold)
                    Else
                        RootTree.Nodes.Add(New TreeNode() With {.Tag = SelNormaMateriais.TVParam.SelectedNode.Tag, .Text = SelNormaMateriais.TVParam.SelectedNode.Text, .ForeColor = Color.Black, .NodeFont = New Font(TVNormaMateriais.Font, FontStyle.Bold), .ImageIndex = 5, .SelectedImageIndex = 5})
                        ' Looks the node up again after Add so the variable points at the node now
                        ' in the tree.
                        TreeNodeFamilia = RootTree.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X) X.Tag = SelNormaMateriais.TVParam.SelectedNode.Tag)
                    End If
                    ' Passes the root and the chosen family's tag to CarregarTreeNodeFamilias.
                    CarregarTreeNodeFamilias(RootTree, SelNormaMateriais.TVParam.SelectedNode.Tag)
                    Aplicar.Enabled = True

                ElseIf .TVParam.SelectedNode.Level = 2 Then
                    TreeNodeFamilia = RootTree.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X) X.Tag = SelNormaMateriais.TVParam.SelectedNode.Parent.Tag)
                    If TreeNodeFamilia Is Nothing Then
                        ' A missing parent family is added gray and regular, marking it as present
                        ' only to hold the subfamily.
                        RootTree.Nodes.Add(New TreeNode() With {.Tag = SelNormaMateriais.TVParam.SelectedNode.Parent.Tag, .Text = SelNormaMateriais.TVParam.SelectedNode.Parent.Text, .ForeColor = Color.Gray, .NodeFont = New Font(TVNormaMateriais.Font, FontStyle.Regular), .ImageIndex = 5, .SelectedImageIndex = 5})
                        TreeNodeFamilia = RootTree.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X) X.Tag = SelNormaMateriais.TVParam.SelectedNode.Parent.Tag)
                    End If
                    TreeNodeSubFamilia = TreeNodeFamilia.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X) X.Tag = SelNormaMateriais.TVParam.SelectedNode.Tag)
                    If Not TreeNodeSubFamilia Is Nothing Then
                        TreeNodeSubFamilia.ForeColor = Color.Black
                        ' The subfamily is bold only under a gray family; for example, a newly
                        ' created gray family gives a bold child, while a family already chosen
                        ' (black) gives a regular one.
                        TreeNodeSubFamilia.NodeFont = New Font(TVNormaMateriais.Font, If(TreeNodeFamilia.ForeColor = Color.Gray, FontStyle.Bold, FontStyle.Regular))
                    Else
                        TreeNodeFamilia.Nodes.Add(New TreeNode() With {.Tag = SelNormaMateriais.TVParam.SelectedNode.Tag, .Text = SelNormaMateriais.TVParam.SelectedNode.Text, .ForeColor = Color.Black, .NodeFont = New Font(TVNormaMateriais.Font, If(TreeNodeFamilia.ForeColor = Color.Gray, FontStyle.Bold, FontStyle.Regular)), .ImageIndex = 5, .SelectedImageIndex = 5})
                        TreeNodeSubFamilia = TreeNodeFamilia.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X) X.Tag = SelNormaMateriais.TVParam.SelectedNode.Tag)
                    End If
                    ' Both tags are converted with CStr because this loader takes strings.
                    CarregarTreeNodeSubFamilias(RootTree, CStr(TreeNodeFamilia.Tag), CStr(SelNormaMateriais.TVParam.SelectedNode.Tag))
                    Aplicar.Enabled = True

                ElseIf .TVParam.SelectedNode.Level = 3 Then
                    ' For an article, both missing ancestors are created gray, family first, so
                    ' each lookup below has a parent to search.
                    TreeNodeFamilia = RootTree.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X) X.Tag = SelNormaMateriais.TVParam.SelectedNode.Parent.Parent.Tag)
                    If TreeNodeFamilia Is Nothing Then
                        RootTree.Nodes.Add(New TreeNode() With {.Tag = SelNormaMateriais.TVParam.SelectedNode.Parent.Parent.Tag, .Text = SelNormaMateriais.TVParam.SelectedNode.Parent.Parent.Text, .ForeColor = Color.Gray, .NodeFont = New Font(TVNormaMateriais.Font, FontStyle.Regular), .ImageIndex = 5, .SelectedImageIndex = 5})
                        TreeNodeFamilia = RootTree.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X) X.Tag = SelNormaMateriais.TVParam.SelectedNode.Parent.Parent.Tag)
                    End If
                    TreeNodeSubFamilia = TreeNodeFamilia.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X) X.Tag = SelNormaMateriais.TVParam.SelectedNode.Parent.Tag)
                    If TreeNodeSubFamilia Is Nothing Then
                        TreeNodeFamilia.Nodes.Add(New TreeNode() With {.Tag = SelNormaMateriais.TVParam.SelectedNode.Parent.Tag, .Text = SelNormaMateriais.TVParam.SelectedNode.Parent.Text, .ForeColor = Color.Gray, .NodeFont = New Font(TVNormaMateriais.Font, FontStyle.Regular), .ImageIndex = 5, .SelectedImageIndex = 5})
                        TreeNodeSubFamilia = TreeNodeFamilia.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X) X.Tag = SelNormaMateriais.TVParam.SelectedNode.Parent.Tag)
                    End If
                    TreeNodeArtigo = TreeNodeSubFamilia.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X) X.Tag = SelNormaMateriais.TVParam.SelectedNode.Tag)
                    If TreeNodeArtigo Is Nothing Then
                        ' The same rule as for subfamilies: the article is bold only when its
                        ' subfamily is gray.
                        TreeNodeSubFamilia.Nodes.Add(New TreeNode() With {.Tag = SelNormaMateriais.TVParam.SelectedNode.Tag, .Text = SelNormaMateriais.TVParam.SelectedNode.Text, .ForeColor = Color.Black, .NodeFont = New Font(TVNormaMateriais.Font, If(TreeNodeSubFamilia.ForeColor = Color.Gray, FontStyle.Bold, FontStyle.Regular)), .ImageIndex = 5, .SelectedImageIndex = 5})
                        TreeNodeArtigo = TreeNodeSubFamilia.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X) X.Tag = SelNormaMateriais.TVParam.SelectedNode.Tag)
                    End If
                    Aplicar.Enabled = True
                End If
                With TVNormaMateriais
                    ' Clearing removes the root from the view, but the RootTree object keeps its
                    ' children and edits, so re-adding it shows the merged tree.
                    .Nodes.Clear()
                    .Nodes.Add(RootTree)
                    .Sort()
                    .Nodes(0).Expand()
                    ' Walks down family, subfamily, article, selecting and expanding each, so the
                    ' deepest node touched ends up selected and visible.
                    If Not TreeNodeFamilia Is Nothing Then
                        .SelectedNode = TreeNodeFamilia
                        .SelectedNode.Expand()

                        If Not TreeNodeSubFamilia Is Nothing Then
                            .SelectedNode = TreeNodeFamilia.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X) X.Tag = TreeNodeSubFamilia.Tag)
                            .SelectedNode.Expand()

                            If Not TreeNodeArtigo Is Nothing Then
                                .SelectedNode = TreeNodeSubFamilia.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X) X.Tag = TreeNodeArtigo.Tag)
                                .SelectedNode.Expand()
                            End If
                        End If
                    End If
                    ' Selecting and focusing the control makes the new selection visible to the
                    ' user.
                    .Select()
                    .Focus()
                End With

                Cursor = Cursors.Default
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the rubric dialog for a single rubric and, on OK, reloads the form's rubric from the
    ''' chosen code.
    ''' </summary>
    Sub SeleccionarRubrica()

        With SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = True
            ' Seeds the dialog with the current code only when one is stored.
            If CodRubrica.Tag <> "" Then .Nível1 = CodRubrica.Tag

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The tag must be set before CarregarRubrica, which runs right after and uses the
                ' newly chosen code.
                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Merges the chosen system and all its ancestor systems into TVSistemas, building the path
    ''' from the top down.
    ''' </summary>
    Sub SeleccionarSistema()
        ' Existir is never reset inside the loop, so once a node that is already bold is met on
        ' the path, later matches, including the chosen one, are passed through without being
        ' restyled or activated.
        Dim Existir As Boolean = False
        Dim ExistirSistema As Boolean = False
        Dim TreeNodeSelecionado As New TreeNode
        Dim TreeNodeActual As New TreeNode

        With SelSistemas
            .Filtro = False
            .MultiSistemas = False
            .Parametrização = False
            ' Seeds the dialog with the tag of the form's selected system node.
            If Not TVSistemas.SelectedNode Is Nothing Then .Nível1 = TVSistemas.SelectedNode.Tag

            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                Cursor = Cursors.WaitCursor
                Application.DoEvents()

                Dim ArraySistemas As New List(Of String)

                'Percorrer para cima até subir ao primeiro nível
                RegSistema.CodSistema = .TVParam.SelectedNode.Tag
                ' Climbs through CodSistemaPai until it is empty, collecting codes; for example,
                ' chosen C with parent B and top A gives [C, B, A], which is reversed to [A, B,
                ' C]. The shared RegSistema is overwritten on every step.
                Parametros.CarregarSistema(RegSistema)
                ArraySistemas.Add(RegSistema.CodSistema)
                Do While Not String.IsNullOrEmpty(RegSistema.CodSistemaPai)
                    RegSistema.CodSistema = RegSistema.CodSistemaPai
                    Parametros.CarregarSistema(RegSistema)
                    ArraySistemas.Add(RegSistema.CodSistema)
                Loop

                ArraySistemas.Reverse()

                ' Descent starts at the first root node of TVSistemas.
                TreeNodeActual = TVSistemas.Nodes(0)

                'Para cada nó
                For Each Nó As String In ArraySistemas

                    'Percorrer os nós filhos
                    ExistirSistema = False
                    ' Looks for the current code among the direct children of the node reached so
                    ' far; a match becomes the next level.
                    For Each TreeNodeSistemas As TreeNode In TreeNodeActual.Nodes
                        If TreeNodeSistemas.Tag = Nó Then
                            ExistirSistema = True
                            If TreeNodeSistemas.NodeFont.Style = FontStyle.Bold Then
                                Existir = True
                            End If
                            TreeNodeActual = TreeNodeSistemas
                            ' Ancestors are only descended through; the chosen code is promoted to
                            ' black bold and activated unless Existir is set.
                            If Nó <> .TVParam.SelectedNode.Tag OrElse Existir = True Then
                                Exit For
                            Else
                                TreeNodeActual.ForeColor = Color.Black
                                TreeNodeActual.NodeFont = New Font(TVSistemas.Font.Name, TVSistemas.Font.Size, FontStyle.Bold)
                                ' Loads DSSistemas through Funções.CarregarSistemas when it has no
                                ' table or its first table has no rows, before
                                ' ActivarTreeNodesSistemas runs.
                                If DSSistemas.Tables.Count = 0 OrElse (DSSistemas.Tables.Count <> 0 And DSSistemas.Tables(0).Rows.Count = 0) Then DSSistemas = Funções.CarregarSistemas()
                                ActivarTreeNodesSistemas(TreeNodeActual)
                                Aplicar.Enabled = True
                                Exit For
                            End If
                        End If

                    Next

                    ' No child matched, so the system is loaded and a node is created: black and
                    ' bold if it is the chosen code, gray and regular if it is an ancestor.
                    If ExistirSistema = False Then

                        RegSistema.CodSistema = Nó
                        Parametros.CarregarSistema(RegSistema)
                        Dim NewTreeNode = New TreeNode() With {.Tag = RegSistema.CodSistema, .Text = RegSistema.Texto, .ImageIndex = 5, .SelectedImageIndex = 5}
                        NewTreeNode.ForeColor = If(RegSistema.CodSistema = .TVParam.SelectedNode.Tag, Color.Black, Color.Gray)
                        NewTreeNode.NodeFont = New Font(TVSistemas.Font, If(RegSistema.CodSistema = .TVParam.SelectedNode.Tag, FontStyle.Bold, FontStyle.Regular))
                        TreeNodeActual.Nodes.Add(NewTreeNode)
                        ' Finds the new node by Tag to continue descending from it; for the chosen
                        ' code, the same data check and activation as above apply.
                        For Each TreeNodeSistemas As TreeNode In TreeNodeActual.Nodes
                            If TreeNodeSistemas.Tag = NewTreeNode.Tag Then
                                TreeNodeActual = TreeNodeSistemas
                                If RegSistema.CodSistema <> .TVParam.SelectedNode.Tag Then
                                    Exit For
                                Else
                                    If DSSistemas.Tables.Count = 0 OrElse (DSSistemas.Tables.Count <> 0 And DSSistemas.Tables(0).Rows.Count = 0) Then DSSistemas = Funções.CarregarSistemas()
                                    ActivarTreeNodesSistemas(TreeNodeActual)
                                    Exit For
                                End If
                            End If
                        Next
                        ' Set for every node created, including ancestor-only ones.
                        Aplicar.Enabled = True

                    End If

                Next

                'Guarda a selecção activa
                TreeNodeSelecionado = TreeNodeActual

                'Constroi o TreeView
                'fazer expand a todos os nós
                TreeNodeActual.Expand()
                ' Expands every node from the chosen one up to the level 0 root; when the loop
                ' ends, TreeNodeActual is the root object to re-add.
                Do While TreeNodeActual.Level <> 0
                    TreeNodeActual = TreeNodeActual.Parent
                    TreeNodeActual.Expand()
                Loop

                With TVSistemas
                    .Nodes.Clear()
                    .Nodes.Add(TreeNodeActual)
                    .Nodes(0).Expand()
                    .Sort()
                    ' Selects the node remembered before the upward walk.
                    .SelectedNode = TreeNodeSelecionado
                    .Select()
                    .Focus()
                End With

                ' DataSet.Clear empties the rows but keeps the tables, so on the next call the
                ' rows-count check finds Tables(0) empty and reloads.
                DSSistemas.Clear()

                Cursor = Cursors.Default

            End If

        End With
    End Sub

End Class
