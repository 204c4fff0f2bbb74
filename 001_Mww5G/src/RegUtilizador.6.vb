' Loads data from the database into the RegUtilizador form's controls. This covers a cost
' document, a list of linked document names, speciality, work-schedule and rubric lookups, and two
' tree views for material norms and systems. Each database loader builds a SQL string, runs it
' through Funções.BDSelect and reads the returned DataSet. An exception is shown in an Erro dialog
' with its message. The lookup loaders share one pattern: a control's Tag holds the code, its Text
' shows the upper-cased description, and the cached record is reloaded only when its code is empty
' or differs from the Tag. CarregarSistemas builds the systems tree and passes its root to
' CarregarTreeNodeSistemas before display.
Imports System.ComponentModel
Imports GalteTra
Imports ObsaRen

Partial Public Class RegUtilizador
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resolves the code in CodDocCusto.Tag into CodIntDocCusto and a display text. An empty Tag
    ''' clears all three and returns at once. A code with no matching row, or an error while reading
    ''' it, ends with an empty Tag and the Text "&lt;--&gt;". Example: Tag "A1" with DscGastos
    ''' "obra" gives Text "A1 - OBRA".
    ''' </summary>
    Public Sub CarregarDocumentoCusto()
        Dim vSQL As String = String.Empty
        Dim vEncontrou As Boolean = False
        If String.IsNullOrEmpty(CodDocCusto.Tag) Then
            CodDocCusto.Tag = ""
            CodDocCusto.Text = ""
            CodIntDocCusto = ""
            Exit Sub
        Else
            ' Only Gastos rows with a null or empty CodForNcd qualify, and the first returned row
            ' is the one used.
            vSQL = "SELECT CodGastos, DscGastos FROM Gastos WHERE CodDocCst = '" & Funções.FixString(CodDocCusto.Tag) & "' AND (CodForNcd IS NULL OR CodForNcd = '')"
            Using vDataSet As DataSet = Funções.BDSelect(vSQL)
                With vDataSet
                    ' Integer counts convert to Boolean here, so these two tests mean "at least
                    ' one table" and "at least one row".
                    If .Tables.Count Then
                        If .Tables(0).Rows.Count Then
                            Try
                                With .Tables(0).Rows(0)
                                    ' A null CodGastos becomes an empty string rather than DBNull.
                                    CodIntDocCusto = If(.IsNull("CodGastos"), "", .Item("CodGastos"))
                                    ' The " - description" suffix is added only when DscGastos is
                                    ' non-null and non-empty; otherwise Text is just the code.
                                    CodDocCusto.Text = CodDocCusto.Tag &
                                                      If(Not .IsNull("DscGastos") AndAlso .Item("DscGastos") <> "", " - " & .Item("DscGastos").ToString.ToUpper, "")
                                End With
                                ' Set only after both assignments succeed, so an exception inside
                                ' the With block leaves it False and the "<-->" fallback below
                                ' still runs.
                                vEncontrou = True
                            Catch ex As Exception
                                With New Erro
                                    .Produto = Principal.Produto
                                    .CodErro.Text = ex.Message
                                    .ShowDialog()
                                End With
                            End Try
                        End If
                    End If
                    ' Empties the DataSet's tables before Using disposes it; the same step closes
                    ' every query in this class.
                    .Clear()
                End With
            End Using
        End If
        ' Reached when no row matched or reading failed. It leaves the control in a consistent
        ' "not found" state instead of keeping a stale code.
        If Not vEncontrou Then
            CodIntDocCusto = ""
            CodDocCusto.Tag = ""
            CodDocCusto.Text = "<-->"
        End If
    End Sub

    ''' <summary>
    ''' Fills LVDocumentos with the NomDocMto names linked to RegFuncionario.CodFuncionario. The
    ''' sorter is removed while items are added and BeginUpdate suppresses repainting. CSDocumentos
    ''' is then reattached, one Sort runs, and column sizing through RedimListView happens after
    ''' EndUpdate.
    ''' </summary>
    Public Sub CarregarDocumentos()
        Dim vSQL As String
        Dim vLista As New List(Of ListViewItem)
        With LVDocumentos
            .Items.Clear()
            ' With a sorter attached, the ListView would sort as items arrive; detaching it lets
            ' the single Sort below do the work.
            .ListViewItemSorter = Nothing
            .BeginUpdate()
            vSQL = "SELECT NomDocMto FROM LinksFuncionario WHERE CodFunCnr = '" & Funções.FixString(RegFuncionario.CodFuncionario) & "'"
            Using vDataSet As DataSet = Funções.BDSelect(vSQL)
                With vDataSet
                    If .Tables.Count Then
                        Try
                            For Each Registo As DataRow In .Tables(0).Rows
                                ' Null or empty names are skipped, so blank links never appear as
                                ' empty rows.
                                If Not Registo.IsNull("NomDocMto") AndAlso Registo.Item("NomDocMto") <> "" Then
                                    vLista.Add(New ListViewItem With {
                                               .Text = Registo.Item("NomDocMto")
                                               })
                                End If
                            Next
                            ' Items are added in one batch after the loop, so an exception on any
                            ' row leaves the list empty rather than partly filled.
                            LVDocumentos.Items.AddRange(vLista.ToArray)
                        Catch ex As Exception
                            With New Erro
                                .Produto = Principal.Produto
                                .CodErro.Text = ex.Message
                                .ShowDialog()
                            End With
                        End Try
                    End If
                    .Clear()
                End With
            End Using
            ' Selects and focuses the first item as loaded, before the sort is applied.
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            ' Reattaching the comparer and calling Sort orders the whole list once.
            .ListViewItemSorter = CSDocumentos
            .Sort()
            .EndUpdate()
        End With
        ' Runs after EndUpdate so the column sizing works on the final, sorted contents.
        Funções.RedimListView(LVDocumentos)
    End Sub

    ''' <summary>
    ''' Syncs the CodEspecialidade control with the cached RegEspecialidade record.
    ''' Funções.CarregarEspecialidade runs only when the cached code is empty or differs from the
    ''' Tag.
    ''' </summary>
    Public Sub CarregarEspecialidade()
        Dim vCarregar As Boolean = False
        With RegEspecialidade
            If String.IsNullOrEmpty(.CodEspecialidade) OrElse .CodEspecialidade <> CodEspecialidade.Tag Then
                .CodEspecialidade = CodEspecialidade.Tag
                Funções.CarregarEspecialidade(RegEspecialidade)
                vCarregar = True
            End If
            ' Tag and Text are copied back from the record, so the control shows whatever code the
            ' loader left in it.
            CodEspecialidade.Tag = .CodEspecialidade
            CodEspecialidade.Text = .Texto.ToUpper
            ' CustoHH is overwritten only after a reload, so its current text is kept when the
            ' speciality has not changed.
            If vCarregar Then CustoHH.Text = .CustoHH.ToDecimal
        End With
    End Sub

    ''' <summary>
    ''' Same pattern as CarregarEspecialidade, for RegHorTrab through
    ''' Parametros.CarregarHorarioTrabalho, without any dependent field.
    ''' </summary>
    Public Sub CarregarHorarioTrabalho()
        With RegHorTrab
            If String.IsNullOrEmpty(.CodHorTrab) OrElse .CodHorTrab <> CodHorTrab.Tag Then
                .CodHorTrab = CodHorTrab.Tag
                Parametros.CarregarHorarioTrabalho(RegHorTrab)
            End If
            CodHorTrab.Tag = .CodHorTrab
            CodHorTrab.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Builds a three-level tree for the user in CodUtilizador.Text: classes, families under their
    ''' class, and subfamilies under their family. Each level comes from its ARQ0nFunc table,
    ''' left-joined to the matching ARQ0n table for descriptions. The queries must run in this order
    ''' because families attach only to class nodes already created, and subfamilies only to
    ''' existing family nodes. The root is built off-screen and swapped into TVNormaMateriais at the
    ''' end.
    ''' </summary>
    Public Sub CarregarNormaMateriais()
        Dim vSQL As String = String.Empty
        Dim NewNode As New TreeNode With {.ForeColor = Color.Black,
                                          .NodeFont = New Font(TVCenCustos.Font, FontStyle.Regular),
                                          .Tag = "",
                                          .Text = Funções.LoadString("F0232"),
                                          .ImageIndex = 2,
                                          .SelectedImageIndex = 2
                                          }
        'CLASSE
        vSQL = "SELECT ARQ01Func.CodClasse," & DscParam.DscNormaMatClasse(Idioma) & ", ARQ01Func.FlgActivo" &
               " FROM (ARQ01Func LEFT JOIN ARQ01 ON ARQ01Func.CodClasse = ARQ01.CodClasse)" &
               " WHERE ARQ01Func.CodFunCnr = '" & Funções.FixString(CodUtilizador.Text) & "'"
        ' The column list includes the language-dependent description chosen by
        ' DscParam.DscNormaMatClasse(Idioma). The per-row overload then appends that description
        ' to the code in each node's text.
        Using vDataSet As DataSet = Funções.BDSelect(vSQL)
            With vDataSet
                If .Tables.Count Then
                    Try
                        For Each Registo As DataRow In .Tables(0).Rows
                            ' Rows with a null or empty CodClasse are ignored, since the code is
                            ' both the Tag and the text prefix.
                            If Not Registo.IsNull("CodClasse") AndAlso Registo.Item("CodClasse") <> "" Then
                                ' FlgActivo sets the style: True gives black bold, False gives
                                ' gray regular, and Null also gives gray regular because the
                                ' colour test requires a non-null True.
                                NewNode.Nodes.Add(New TreeNode With {
                                                         .Tag = Registo.Item("CodClasse"),
                                                         .Text = Registo.Item("CodClasse") &
                                                                 DscParam.DscNormaMatClasse(Registo, Idioma, True),
                                                         .ForeColor = If(Not Registo.IsNull("FlgActivo") AndAlso Registo.Item("FlgActivo"), Color.Black, Color.Gray),
                                                         .NodeFont = New Font(TVNormaMateriais.Font, If(Registo.IsNull("FlgActivo"), FontStyle.Regular,
                                                                       If(Registo.Item("FlgActivo"), FontStyle.Bold, FontStyle.Regular))),
                                                         .ImageIndex = 5,
                                                         .SelectedImageIndex = 5
                                                         })
                            End If
                        Next
                    Catch ex As Exception
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
                .Clear()
            End With
        End Using
        'FAMÍLIA
        vSQL = "SELECT ARQ02Func.CodClasse, ARQ02Func.CodFamLia, " & DscParam.DscNormaMatFamilia(Idioma) & ", ARQ02Func.FlgActivo" &
               " FROM (ARQ02Func LEFT JOIN ARQ02 ON ARQ02Func.CodClasse = ARQ02.CodClasse AND ARQ02Func.CodFamLia = ARQ02.CodFamLia)" &
               " WHERE ARQ02Func.CodFunCnr = '" & Funções.FixString(CodUtilizador.Text) & "'"
        Using vDataSet As DataSet = Funções.BDSelect(vSQL)
            With vDataSet
                If .Tables.Count Then
                    Try
                        For Each Registo As DataRow In .Tables(0).Rows
                            If Not Registo.IsNull("CodClasse") AndAlso Registo.Item("CodClasse") <> "" Then
                                ' The row's CodClasse was just checked as non-null, so the match
                                ' is decided by a parent node whose Tag equals the code. The first
                                ' such class node is taken.
                                Dim TreeNodeCodClasse As TreeNode = CType(NewNode.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(cNode As TreeNode) Registo.IsNull("CodClasse") OrElse cNode.Tag = Registo.Item("CodClasse")), TreeNode)
                                ' A family whose class is not among the user's class rows has no
                                ' parent node and is not shown.
                                If TreeNodeCodClasse IsNot Nothing Then
                                    If Not Registo.IsNull("CodFamLia") AndAlso Registo.Item("CodFamLia") <> "" Then
                                        TreeNodeCodClasse.Nodes.Add(New TreeNode() With {
                                                            .Tag = Registo.Item("CodFamLia"),
                                                            .Text = Registo.Item("CodFamLia") &
                                                                   DscParam.DscNormaMatFamilia(Registo, Idioma, True),
                                                            .ForeColor = If(Not Registo.IsNull("FlgActivo") AndAlso Registo.Item("FlgActivo"), Color.Black, Color.Gray),
                                                            .NodeFont = New Font(TVNormaMateriais.Font, If(Registo.IsNull("FlgActivo"), FontStyle.Regular,
                                                                       If(Registo.Item("FlgActivo"), FontStyle.Bold, FontStyle.Regular))),
                                                            .ImageIndex = 5,
                                                            .SelectedImageIndex = 5
                                                            })
                                    End If
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
                .Clear()
            End With
        End Using
        'SUBFAMÍLIA
        vSQL = "SELECT ARQ03Func.CodClasse, ARQ03Func.CodFamLia, ARQ03Func.CodSubFml, " & DscParam.DscNormaMatSubFamilia(Idioma) & ", ARQ03Func.FlgActivo" &
               " FROM (ARQ03Func LEFT JOIN ARQ03 ON ARQ03Func.CodClasse = ARQ03.CodClasse AND ARQ03Func.CodFamLia = ARQ03.CodFamLia AND ARQ03Func.CodSubFml = ARQ03.CodSubFml)" &
               " WHERE ARQ03Func.CodFunCnr = '" & Funções.FixString(CodUtilizador.Text) & "'"
        Using vDataSet As DataSet = Funções.BDSelect(vSQL)
            With vDataSet
                If .Tables.Count Then
                    Try
                        For Each Registo As DataRow In .Tables(0).Rows
                            If Not Registo.IsNull("CodClasse") AndAlso Registo.Item("CodClasse") <> "" Then
                                ' Subfamilies locate their parent in two steps, first the class
                                ' node by CodClasse and then the family node under it by
                                ' CodFamLia. If either is missing, the row is dropped.
                                Dim TreeNodeCodClasse As TreeNode = CType(NewNode.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(cNode As TreeNode) Registo.IsNull("CodClasse") OrElse cNode.Tag = Registo.Item("CodClasse")), TreeNode)
                                If TreeNodeCodClasse IsNot Nothing Then
                                    If Not Registo.IsNull("CodFamLia") AndAlso Registo.Item("CodFamLia") <> "" Then
                                        Dim TreeNodeCodFamilia As TreeNode = CType(TreeNodeCodClasse.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(cNode As TreeNode) Registo.IsNull("CodFamLia") OrElse cNode.Tag = Registo.Item("CodFamLia")), TreeNode)
                                        If TreeNodeCodFamilia IsNot Nothing Then
                                            If Not Registo.IsNull("CodSubFml") AndAlso Registo.Item("CodSubFml") <> "" Then
                                                ' Unlike classes and families, subfamily nodes are
                                                ' always black; only the bold or regular font
                                                ' reflects FlgActivo.
                                                TreeNodeCodFamilia.Nodes.Add(New TreeNode() With {
                                                                   .Tag = Registo.Item("CodSubFml"),
                                                                   .Text = Registo.Item("CodSubFml") &
                                                                           DscParam.DscNormaMatSubFamilia(Registo, Idioma, True),
                                                                   .ForeColor = Color.Black,
                                                                   .NodeFont = New Font(TVNormaMateriais.Font, If(Registo.IsNull("FlgActivo"), FontStyle.Regular,
                                                                       If(Registo.Item("FlgActivo"), FontStyle.Bold, FontStyle.Regular))),
                                                                   .ImageIndex = 5,
                                                                   .SelectedImageIndex = 5
                                                                   })
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
                .Clear()
            End With
        End Using
        ' The old tree is cleared and the finished root added in one step, then expanded so the
        ' classes are visible at once.
        With TVNormaMateriais
            .Nodes.Clear()
            .Nodes.Add(NewNode)
            .Nodes(0).Expand()
        End With
    End Sub

    Public Sub CarregarRubrica()
        With RegRubrica
            If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubrica.Tag Then
                .CodRubrica = CodRubrica.Tag
                Parametros.CarregarRubrica(RegRubrica, True)
            End If
            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Builds a tree of systems for RegFuncionario.CodFuncionario. For each active system assigned
    ''' to the employee, it follows CodGraGrp parent links in DSSistemas to collect the ancestor
    ''' chain, reverses the chain so it runs top-down, and builds a one-branch node chain. It then
    ''' merges that chain into vNodeBase, reusing existing nodes with the same Tag. Assigned systems
    ''' are bold black, and ancestors added only as context are gray regular. Each assigned code is
    ''' also appended to LogSistemasOrigem.
    ''' </summary>
    Public Sub CarregarSistemas()
        Dim vSQL As String = String.Empty
        Dim vListaOrigem As List(Of String)

        Dim treeviewnode As TreeNode
        Dim vNodeBase As TreeNode

        Dim vDataRow() As DataRow = Nothing

        Dim vOK As Boolean = False
        Dim IndEmpres As Boolean = False

        'carregar sistema base
        vNodeBase = New TreeNode With {.ForeColor = Color.Black,
                                      .NodeFont = New Font(TVSistemas.Font, FontStyle.Regular),
                                      .Tag = "",
                                      .Text = Funções.LoadString("F1454") 'SISTEMA
                                      }
        'verificar se empresa está em modo Sistemas
        Using vDataSet As DataSet = Funções.BDSelect("SELECT IndEmpres FROM Options")
            With vDataSet
                If .Tables.Count Then
                    If .Tables(0).Rows.Count Then
                        Try
                            ' A null IndEmpres or a value that fails to convert leaves the flag
                            ' False.
                            IndEmpres = If(.Tables(0).Rows(0).IsNull("IndEmpres"), False, .Tables(0).Rows(0).Item("IndEmpres"))
                        Catch ex As Exception
                            IndEmpres = False
                        End Try
                    End If
                End If
                .Clear()
            End With
        End Using
        ' The root node's icon depends on the Options flag read above.
        vNodeBase.ImageIndex = If(IndEmpres, 27, 0)
        vNodeBase.SelectedImageIndex = If(IndEmpres, 27, 0)
        'carregar sistemas associados a Funcionário
        If RegFuncionario.CodFuncionario <> "" Then
            Dim vCmd_filter As String = String.Empty
            ' The Boolean literal for FlgActivo is written per database engine. Any other MotorBD
            ' value adds no active filter.
            If Propriedades.MotorBD = "JET" Then
                vCmd_filter = "AND FlgActivo = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                vCmd_filter = "AND FlgActivo = 1 "
            End If
            vSQL = "SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(RegFuncionario.CodFuncionario) & "' " & vCmd_filter & "ORDER BY CodSistem"
            Using vDataSet As DataSet = Funções.BDSelect(vSQL)
                With vDataSet
                    If .Tables.Count Then
                        If .Tables(0).Rows.Count Then
                            Try
                                ' The full systems table is loaded only when the employee has at
                                ' least one assigned row.
                                DSSistemas = Funções.CarregarSistemas
                                If DSSistemas.Tables.Count Then
                                    For Each Registo As DataRow In .Tables(0).Rows
                                        If Not Registo.IsNull("CodSistem") AndAlso Registo.Item("CodSistem") <> "" Then
                                            LogSistemasOrigem.Add(Registo.Item("CodSistem"))
                                            ' The chain starts with the assigned system itself;
                                            ' ancestors are appended as they are found.
                                            vListaOrigem = New List(Of String) From {Registo.Item("CodSistem")}
                                            vDataRow = DSSistemas.Tables(0).Select("CodSistem = '" & Funções.FixString(Registo.Item("CodSistem")) & "'")
                                            ' Each pass replaces vDataRow with the parent's row.
                                            ' The loop stops when a parent code is not found or
                                            ' the current row has no CodGraGrp. Example: S3→S2→S1,
                                            ' with S1 having no parent, collects [S3, S2, S1],
                                            ' which Reverse turns into [S1, S2, S3].
                                            Do While vDataRow.Length AndAlso (Not vDataRow(0).IsNull("CodGraGrp") AndAlso Not String.IsNullOrEmpty(vDataRow(0).Item("CodGraGrp")))
                                                'verifica se é sistema
                                                vDataRow = DSSistemas.Tables(0).Select("CodSistem = '" & Funções.FixString(vDataRow(0).Item("CodGraGrp")) & "'")
                                                If vDataRow.Length AndAlso (Not vDataRow(0).IsNull("CodSistem") AndAlso vDataRow(0).Item("CodSistem") <> "") Then
                                                    vListaOrigem.Add(vDataRow(0).Item("CodSistem"))
                                                End If
                                            Loop
                                            vListaOrigem.Reverse() 'começar pelo sistema mais alto
                                            ' treeviewnode starts as an empty holder node. Each
                                            ' step adds the next system as its only child and
                                            ' descends into it, which is why Nodes(0) is always
                                            ' the node just added.
                                            treeviewnode = New TreeNode
                                            For Each CodSist In vListaOrigem
                                                Dim vnewnode As New TreeNode
                                                vDataRow = DSSistemas.Tables(0).Select("CodSistem = '" & Funções.FixString(CodSist) & "'")
                                                ' A code missing from DSSistemas still gets a node,
                                                ' but with no Tag, text or icon.
                                                If vDataRow.Length Then
                                                    vnewnode.Tag = CodSist
                                                    vnewnode.Text = CodSist & DscParam.DscSistema(vDataRow(0), Idioma, True)
                                                    vnewnode.ImageIndex = If(Not vDataRow(0).IsNull("IndSistem") AndAlso vDataRow(0).Item("IndSistem"), 6, 5)
                                                    vnewnode.SelectedImageIndex = If(Not vDataRow(0).IsNull("IndSistem") AndAlso vDataRow(0).Item("IndSistem"), 6, 5)
                                                End If
                                                ' Only the assigned system itself is highlighted;
                                                ' its ancestors are drawn gray.
                                                If CodSist = Registo.Item("CodSistem") Then
                                                    vnewnode.ForeColor = Color.Black
                                                    vnewnode.NodeFont = New Font(TVSistemas.Font.Name, TVSistemas.Font.Size, FontStyle.Bold)
                                                Else
                                                    vnewnode.ForeColor = Color.Gray
                                                    vnewnode.NodeFont = New Font(TVSistemas.Font.Name, TVSistemas.Font.Size, FontStyle.Regular)
                                                End If
                                                treeviewnode.Nodes.Add(vnewnode)
                                                treeviewnode = treeviewnode.Nodes(0)
                                            Next
                                            'carregar os níveis TreeNode
                                            Do While treeviewnode.Level
                                                ' Climbing by Parent until Level 0 returns to the
                                                ' holder, whose single child is the top system of
                                                ' the chain.
                                                treeviewnode = treeviewnode.Parent
                                            Loop
                                            ' vNodeBase may still point deep into the tree from
                                            ' the previous merge, so it is reset to the root
                                            ' before merging.
                                            Do While vNodeBase.Level
                                                vNodeBase = vNodeBase.Parent
                                            Loop
                                            ' Merge walk: at each step the next chain node is
                                            ' compared by Tag with the current base node's
                                            ' children. On a match both cursors descend; otherwise
                                            ' the rest of the chain is attached under the current
                                            ' base node and the walk ends. Example: base S1→S2
                                            ' plus chain S1→S2→S4 adds S4 under the existing S2.
                                            Do While treeviewnode.Nodes.Count
                                                vOK = False
                                                For Each ChildNode As TreeNode In vNodeBase.Nodes
                                                    If treeviewnode.Nodes(0).Tag = ChildNode.Tag Then
                                                        treeviewnode = treeviewnode.Nodes(0)
                                                        vNodeBase = ChildNode
                                                        vOK = True
                                                        Exit For
                                                    End If
                                                Next
                                                ' A chain that matches all the way down adds
                                                ' nothing, so the existing nodes keep the colour and
                                                ' font they were first given.
                                                If Not vOK Then
                                                    vNodeBase.Nodes.Add(treeviewnode.Nodes(0))
                                                    Exit Do
                                                End If
                                            Loop
                                        End If
                                    Next
                                End If
                            Catch ex As Exception
                                With New Erro
                                    .Produto = Principal.Produto
                                    .CodErro.Text = ex.Message
                                    .ShowDialog()
                                End With
                            End Try
                        End If
                    End If
                    .Clear()
                End With
            End Using
        End If
        ' After the last merge vNodeBase can still point at an inner node, so it climbs back to
        ' the root before being passed on and displayed.
        Do While vNodeBase.Level
            vNodeBase = vNodeBase.Parent
        Loop
        CarregarTreeNodeSistemas(vNodeBase)
        With TVSistemas
            .Nodes.Clear()
            .Nodes.Add(vNodeBase)
            .Nodes(0).Expand()
        End With
        ' The systems table is only needed while building the tree and is emptied afterwards.
        DSSistemas.Clear()
    End Sub

    ''' <summary>
    ''' Walks every descendant depth-first. Each child whose font style is exactly Bold and which
    ''' has no children is passed to ActivarTreeNodesCentrosCusto. The recursive call runs after
    ''' that call, so it visits whatever children the node has at that point.
    ''' </summary>
    Public Sub CarregarTreeNodeCentrosCusto(ByRef Node As TreeNode)
        For Each ChildNode As TreeNode In Node.Nodes
            ' The style test is strict equality, so a font combining Bold with another style does
            ' not qualify.
            If ChildNode.NodeFont.Style = FontStyle.Bold And ChildNode.Nodes.Count = 0 Then
                ActivarTreeNodesCentrosCusto(ChildNode)
            End If
            CarregarTreeNodeCentrosCusto(ChildNode)
        Next
    End Sub

End Class
