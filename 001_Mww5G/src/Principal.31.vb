' Fills the objects tree view from the result rows of a query. It can either rebuild the tree from
' scratch or merge new matches into the existing tree. Each matching object code is expanded into
' its chain of ancestors using one full read of the Objectos table. That chain is built as a
' detached node path and then merged under the root node, reusing nodes whose Tag already matches.
' Matched objects are drawn black and bold and ancestors gray and regular, and later steps rely on
' that bold font to tell matches apart. In append mode it also extends the shared SQL and report
' filter strings, then reselects a node, refreshes the detail view for the current display mode
' and updates the status count.
Imports System.Resources
Imports System.Data.SqlClient
Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports System.IO.Compression

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Command must return a first table with a CodObjeto column. ApagarTreeView True clears the
    ''' tree and starts a new root. False keeps the current tree, adds only codes not already
    ''' present, and appends them to CondiçãoObjecto and CondiçãoImpObjecto.
    ''' </summary>
    Public Sub CarregarObjectosTreeView(ByVal Command As String, ByVal ApagarTreeView As Boolean)
        Dim objecto As ObsaRen.Functions.Objecto
        Dim condicao As String = String.Empty
        Dim condicaoImp As String = String.Empty
        Dim linhas As DataRow() = Nothing
        Dim linhasFiltro As DataRow() = Nothing
        Dim dsObjectos As New DataSet
        ' Both fonts are shared by every node built here. Bold marks an object returned by
        ' Command, and that style is tested again when expanding leaves and when building the
        ' report filter.
        Dim fonteNegrito As New Font(TVObjectos.Font.Name, TVObjectos.Font.Size, FontStyle.Bold)
        Dim fonteNormal As New Font(TVObjectos.Font.Name, TVObjectos.Font.Size, FontStyle.Regular)
        Dim encontrado As Boolean = False
        Dim existe As Boolean = False
        Dim noRaiz As New TreeNode
        Dim codSeleccionar As String = String.Empty

        Me.Cursor = Cursors.WaitCursor
        TVObjectos.BeginUpdate()

        ' A new root gets an empty Tag, so it never matches an object code, and the status counter
        ' restarts at zero. In append mode the existing root is reused and the count keeps growing
        ' from its previous value.
        If ApagarTreeView Then
            TVObjectos.Nodes.Clear()
            noRaiz.Tag = ""
            With noRaiz
                .Text = Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196"))
                .ImageIndex = 0
                .SelectedImageIndex = 0
            End With
            StatusItem.Tag = 0
            StatusItem.Text = ""
        Else
            TVObjectos.SelectedNode = Nothing
            noRaiz = TVObjectos.Nodes(0)
            ' SelTVObjectos stays False during the reload and is set back to True near the end of
            ' the method.
            SelTVObjectos = False
        End If

        Using dsResultado As DataSet = Funções.BDSelect(Command)
            If dsResultado.Tables.Count <> 0 AndAlso dsResultado.Tables(0).Rows.Count <> 0 Then
                Try
                    ' The whole Objectos table is read once and then searched in memory with
                    ' DataTable.Select for parent links, descriptions and flags, rather than
                    ' querying per code.
                    Command = "SELECT CodObjeto, CodPaiObj, CodObjLng, DscObjeto, FlgActivo, IndObjeto, FlgManute FROM Objectos ORDER BY CodObjeto"
                    dsObjectos = Funções.BDSelect(Command)
                    If dsObjectos.Tables.Count <> 0 AndAlso dsObjectos.Tables(0).Rows.Count <> 0 Then
                        For Each linha As DataRow In dsResultado.Tables(0).Rows
                            If Not linha.IsNull("CodObjeto") AndAlso linha("CodObjeto") <> "" Then
                                encontrado = False
                                If Not ApagarTreeView Then
                                    ' In append mode SeleccionarObjTreeView is called, and if the
                                    ' node then selected has this code as its Tag the row is
                                    ' skipped, so a code already in the tree is neither added nor
                                    ' counted again.
                                    SeleccionarObjTreeView(TVObjectos.Nodes(0), CStr(linha("CodObjeto")))
                                    If TVObjectos.SelectedNode IsNot Nothing AndAlso TVObjectos.SelectedNode.Tag = linha("CodObjeto") Then
                                        encontrado = True
                                    End If
                                End If
                                If Not encontrado Then
                                    Dim listaObjectos As New List(Of String)
                                    objecto.CodObjecto = CStr(linha("CodObjeto"))
                                    objecto.CodObjectoPai = ""
                                    If Not linha.IsNull("CodPaiObj") AndAlso linha("CodPaiObj") <> "" Then
                                        objecto.CodObjectoPai = CStr(linha("CodPaiObj"))
                                    End If
                                    listaObjectos.Add(CStr(linha("CodObjeto")))
                                    ' Climbs the parent links through the in-memory table.
                                    ' Example: X has parent P, P has parent G and G has none, so
                                    ' the list becomes X, P, G and after Reverse it is G, P, X,
                                    ' root ancestor first. A parent code with no row is still
                                    ' added, but the climb stops there.
                                    While Not String.IsNullOrEmpty(objecto.CodObjectoPai)
                                        objecto.CodObjecto = objecto.CodObjectoPai
                                        objecto.CodObjectoPai = ""
                                        linhas = dsObjectos.Tables(0).Select("CodObjeto = '" & Funções.FixString(objecto.CodObjecto) & "'")
                                        If linhas.Length <> 0 AndAlso Not linhas(0).IsNull("CodPaiObj") AndAlso Not String.IsNullOrEmpty(CStr(linhas(0)("CodPaiObj"))) Then
                                            objecto.CodObjectoPai = CStr(linhas(0)("CodPaiObj"))
                                        End If
                                        listaObjectos.Add(objecto.CodObjecto)
                                    End While
                                    listaObjectos.Reverse()

                                    ' noTemp starts as an untagged holder node, and each listed
                                    ' code is added as the single child of the previous one,
                                    ' giving a one-branch path. Codes with no row in Objectos are
                                    ' left out of that path.
                                    Dim noTemp As New TreeNode
                                    For Each codObj As String In listaObjectos
                                        linhas = dsObjectos.Tables(0).Select("CodObjeto = '" & Funções.FixString(codObj) & "'")
                                        If linhas.Length <> 0 Then
                                            Dim novoNo As New TreeNode With {.Tag = codObj, .Text = codObj}
                                            If Not linhas(0).IsNull("DscObjeto") AndAlso linhas(0)("DscObjeto") <> "" Then
                                                With novoNo
                                                    .Text &= " - " & linhas(0)("DscObjeto")
                                                End With
                                            End If
                                            ' The icon index is chosen from FlgActivo, then
                                            ' IndObjeto, then FlgManute, with a null flag counting
                                            ' as false. Inactive objects get 11 whatever the other
                                            ' flags say. Active ones get 45, 10, 44 or 9 for the
                                            ' four combinations of IndObjeto and FlgManute.
                                            If Not linhas(0).IsNull("FlgActivo") AndAlso linhas(0)("FlgActivo") Then
                                                If Not linhas(0).IsNull("IndObjeto") AndAlso linhas(0)("IndObjeto") Then
                                                    If Not linhas(0).IsNull("FlgManute") AndAlso linhas(0)("FlgManute") Then
                                                        novoNo.ImageIndex = 45
                                                        novoNo.SelectedImageIndex = 45
                                                    Else
                                                        novoNo.ImageIndex = 10
                                                        novoNo.SelectedImageIndex = 10
                                                    End If
                                                ElseIf Not linhas(0).IsNull("FlgManute") AndAlso linhas(0)("FlgManute") Then
                                                    novoNo.ImageIndex = 44
                                                    novoNo.SelectedImageIndex = 44
                                                Else
                                                    novoNo.ImageIndex = 9
                                                    novoNo.SelectedImageIndex = 9
                                                End If
                                            Else
                                                novoNo.ImageIndex = 11
                                                novoNo.SelectedImageIndex = 11
                                            End If
                                            ' Only codes present in the query result get black
                                            ' bold text. Ancestors added just to reach them stay
                                            ' gray and regular.
                                            linhasFiltro = dsResultado.Tables(0).Select("CodObjeto = '" & Funções.FixString(codObj) & "'")
                                            novoNo.ForeColor = If(linhasFiltro.Length <> 0, Color.Black, Color.Gray)
                                            novoNo.NodeFont = If(linhasFiltro.Length <> 0, fonteNegrito, fonteNormal)
                                            noTemp.Nodes.Add(novoNo)
                                            noTemp = noTemp.Nodes(0)
                                        End If
                                    Next

                                    ' Both cursors go back to their top nodes before merging:
                                    ' noTemp to the holder and noRaiz to the tree root. The
                                    ' previous row's merge may have left noRaiz deep in the tree.
                                    Do While noTemp.Level <> 0
                                        noTemp = noTemp.Parent
                                    Loop
                                    Do While noRaiz.Level <> 0
                                        noRaiz = noRaiz.Parent
                                    Loop

                                    ' Walks down the path and the tree in step, following the
                                    ' child with the same Tag at each level. At the first level
                                    ' without a match, the rest of the path is attached there as
                                    ' one subtree and the walk ends. If every level matches,
                                    ' nothing is added.
                                    While noTemp.Nodes.Count <> 0
                                        existe = False
                                        For Each noFilho As TreeNode In noRaiz.Nodes
                                            If noTemp.Nodes(0).Tag = noFilho.Tag Then
                                                noTemp = noTemp.Nodes(0)
                                                noRaiz = noFilho
                                                existe = True
                                                Exit For
                                            End If
                                        Next
                                        If Not existe Then
                                            noRaiz.Nodes.Add(noTemp.Nodes(0))
                                            If ApagarTreeView Then
                                                Exit While
                                            End If
                                            ' In append mode the code read at the point where the
                                            ' merge stopped is kept, so that node is selected
                                            ' after the rebuild. With several new rows, the last
                                            ' one wins.
                                            codSeleccionar = CStr(noTemp.Nodes(0).Tag)
                                            Exit While
                                        End If
                                    End While

                                    If Not ApagarTreeView Then
                                        If condicao = "" Then
                                            ' Builds an OR list opened with AND ( when
                                            ' CondiçãoObjecto is still empty, or with OR ( when it
                                            ' already holds conditions. For codes A and B on an
                                            ' empty filter, the closing step below gives AND
                                            ' (Objectos.CodObjeto = 'A' OR Objectos.CodObjeto =
                                            ' 'B') .
                                            condicao = If(CondiçãoObjecto = "", "AND (", "OR (") & "Objectos.CodObjeto = '" & Funções.FixString(CStr(linha("CodObjeto"))) & "' "
                                        Else
                                            condicao = condicao & "OR Objectos.CodObjeto = '" & Funções.FixString(CStr(linha("CodObjeto"))) & "' "
                                        End If
                                    End If
                                    ' Counts each result row that was actually merged. A
                                    ' non-numeric Tag restarts the count at 1.
                                    StatusItem.Tag = If(IsNumeric(StatusItem.Tag), CInt(StatusItem.Tag) + 1, 1)
                                End If
                            End If
                        Next

                        If Not ApagarTreeView AndAlso condicao <> "" Then
                            condicao = condicao.Trim & ") "
                            If CondiçãoObjecto = "" Then
                                ' A first filter is prefixed with the login filter from
                                ' FiltroLogin. Later ones are appended, so earlier searches remain
                                ' in the condition.
                                CondiçãoObjecto = FiltroLogin.FiltroLoginObjectos(False) & condicao
                            Else
                                CondiçãoObjecto &= condicao
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' Any error while merging is shown in the error dialog. The method then
                    ' carries on with whatever nodes were already merged.
                    With New ObsaRen.Erro
                        .Produto = Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            dsResultado.Clear()
        End Using

        Do While noRaiz.Level <> 0
            noRaiz = noRaiz.Parent
        Loop

        encontrado = False
        ' Top-level matches that have no children yet get their direct children from Objectos, one
        ' level deep, in black regular font so they stay distinct from matches. Only direct
        ' children of the root are checked, and nothing happens if the Objectos read returned no
        ' rows.
        For Each no As TreeNode In noRaiz.Nodes
            If no.ForeColor = Color.Black And no.NodeFont.Style = FontStyle.Bold And no.Nodes.Count = 0 AndAlso dsObjectos.Tables.Count <> 0 AndAlso dsObjectos.Tables(0).Rows.Count <> 0 Then
                Try
                    linhas = dsObjectos.Tables(0).Select("CodPaiObj = '" & Funções.FixString(CStr(no.Tag)) & "'")
                    If linhas.Length <> 0 Then
                        For Each linhaFilho As DataRow In linhas
                            If Not linhaFilho.IsNull("CodObjeto") AndAlso Not String.IsNullOrEmpty(CStr(linhaFilho("CodObjeto"))) Then
                                Dim noNovo As New TreeNode With {.Tag = linhaFilho("CodObjeto"), .Text = CStr(linhaFilho("CodObjeto"))}
                                If Not linhaFilho.IsNull("DscObjeto") AndAlso linhaFilho("DscObjeto") <> "" Then
                                    With noNovo
                                        .Text &= " - " & linhaFilho("DscObjeto")
                                    End With
                                End If
                                If Not linhaFilho.IsNull("FlgActivo") AndAlso linhaFilho("FlgActivo") Then
                                    If Not linhaFilho.IsNull("IndObjeto") AndAlso linhaFilho("IndObjeto") Then
                                        If Not linhaFilho.IsNull("FlgManute") AndAlso linhaFilho("FlgManute") Then
                                            noNovo.ImageIndex = 45
                                            noNovo.SelectedImageIndex = 45
                                        Else
                                            noNovo.ImageIndex = 10
                                            noNovo.SelectedImageIndex = 10
                                        End If
                                    ElseIf Not linhaFilho.IsNull("FlgManute") AndAlso linhaFilho("FlgManute") Then
                                        noNovo.ImageIndex = 44
                                        noNovo.SelectedImageIndex = 44
                                    Else
                                        noNovo.ImageIndex = 9
                                        noNovo.SelectedImageIndex = 9
                                    End If
                                Else
                                    noNovo.ImageIndex = 11
                                    noNovo.SelectedImageIndex = 11
                                End If
                                noNovo.ForeColor = Color.Black
                                noNovo.NodeFont = fonteNormal
                                no.Nodes.Add(noNovo)
                                encontrado = True
                            End If
                        Next
                    End If
                Catch ex As Exception
                    With New ObsaRen.Erro
                        .Produto = Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
        Next

        Do While noRaiz.Level <> 0
            noRaiz = noRaiz.Parent
        Loop

        If ApagarTreeView Then
            ' In rebuild mode the assembled root is added to the now empty tree, sorted and
            ' expanded one level.
            TVObjectos.Nodes.Add(noRaiz)
            TVObjectos.Sort()
            TVObjectos.Nodes(0).Expand()
        Else
            condicaoImp = ""
            ' Builds the report selection formula in Crystal Reports {Table.Field} syntax from the
            ' bold, non-empty-Tag nodes that GetNode yields from the root. The formula is
            ' replaced, not appended, on each call. If no bold node is found, the previous
            ' CondiçãoImpObjecto is kept.
            For Each noSel As TreeNode In CType(GetNode(noRaiz), IEnumerable).Cast(Of TreeNode)().Where(Function(X As TreeNode) X.Tag <> "" AndAlso X.NodeFont IsNot Nothing AndAlso X.NodeFont.Style = FontStyle.Bold)
                condicaoImp = condicaoImp & If(condicaoImp = "", "AND (", "OR ") & "{Objectos.CodObjeto} = '" & Funções.FixString(CStr(noSel.Tag)) & "' "
            Next
            If condicaoImp <> "" Then
                CondiçãoImpObjecto = condicaoImp & "///<-->///) "
            End If
        End If

        TVObjectos.EndUpdate()
        TVObjectos.Sort()
        ' DoEvents processes pending window messages after EndUpdate and Sort, before the
        ' selection and detail refresh below.
        Application.DoEvents()

        If Not String.IsNullOrEmpty(codSeleccionar) Then
            SeleccionarObjTreeView(TVObjectos.Nodes(0), codSeleccionar)
        End If

        ' The detail refresh runs only when a node below the root is selected, using the routine
        ' that matches ModoVisualizacaoObjectosTV. Any other mode value refreshes nothing.
        If TVObjectos.SelectedNode IsNot Nothing AndAlso TVObjectos.SelectedNode.Level <> 0 Then
            If ModoVisualizacaoObjectosTV = "Sistemas" Then
                SeleccionarObjSistema()
            ElseIf ModoVisualizacaoObjectosTV = "CenCusto" Then
                SeleccionarObjCenCusto()
            ElseIf ModoVisualizacaoObjectosTV = "Clientes" Then
                SeleccionarObjCliente()
            ElseIf ModoVisualizacaoObjectosTV = "Localizacoes" Then
                SeleccionarObjLocalizacao()
            End If
        End If

        SelTVObjectos = True

        ' A positive count is shown with the resource string and enables LBLVLimpar. A zero count
        ' shows an information message, and LBLVLimpar is disabled only when the root has no
        ' children, so an earlier tree can still be cleared.
        If IsNumeric(StatusItem.Tag) AndAlso CInt(StatusItem.Tag) <> 0 Then
            StatusItem.Text = CStr(CInt(StatusItem.Tag)) & " " & Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196"))
            LBLVLimpar.Enabled = True
        Else
            StatusItem.Tag = 0
            StatusItem.Text = ""
            If TVObjectos.Nodes(0).Nodes.Count = 0 Then
                LBLVLimpar.Enabled = False
            End If
            MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        ' dsObjectos is released here rather than by a Using block because the leaf-expansion step
        ' still reads it after the first Try has ended.
        dsObjectos.Clear()
        dsObjectos.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

End Class
