' Moves the selection in TVPrincipal to match the record picked in LVPrincipal or TVObjectos. Most
' methods read one or more codes for the selected record with Funções.BDSelect, then walk
' TVPrincipal down from its root node, matching each level's child by its Tag and expanding it on
' the way. The cost centre, location and system methods first read the object's own code and its
' parent, then climb the parents with the Parametros loaders. They reverse that chain so it runs
' root to leaf and descend the tree with it. A failed descent falls back to selecting root node 0.
' Two recursive helpers search a subtree for a Tag, and SeleccionarSistema opens a picker dialog.
Option Explicit On

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selects the subfamily node for the article selected in LVPrincipal, following the path
    ''' class, family, subfamily under the root. LVPrincipal must have a selected item, because
    ''' SelectedItems(0) is read without a count check. Null columns become empty strings, and the
    ''' empty Try leaves all three codes empty if reading the row fails.
    ''' </summary>
    Public Sub SeleccionarNormaMateriais()
        Dim CodClasse, CodFamilia, CodSubFamilia As String
        CodClasse = String.Empty
        CodFamilia = String.Empty
        CodSubFamilia = String.Empty

        Dim SQLQuery As String = String.Empty
        Dim FND As Boolean = False

        SQLQuery = "SELECT CodClasse, CodFamLia, CodSubFml FROM MestreArtigos WHERE CodArtigo = '" &
                   Funções.FixString(LVPrincipal.SelectedItems(0).Text) & "'"
        Using BD = Funções.BDSelect(SQLQuery)
            If BD.Tables.Count <> 0 AndAlso BD.Tables(0).Rows.Count <> 0 Then
                Try
                    With BD.Tables(0).Rows(0)
                        CodClasse = CStr(If(Not .IsNull("CodClasse"), .Item("CodClasse"), ""))
                        CodFamilia = CStr(If(Not .IsNull("CodFamLia"), .Item("CodFamLia"), ""))
                        CodSubFamilia = CStr(If(Not .IsNull("CodSubFml"), .Item("CodSubFml"), ""))
                    End With
                Catch ex As Exception
                End Try
            End If
            ' Clears the DataSet's tables before Using disposes it. The same pattern is used after
            ' every query below.
            BD.Clear()
        End Using

        'Verificar Se o Objecto Selecionado já está expandido.
        If Not TVPrincipal.SelectedNode Is Nothing Then
            ' Level 3 means root (0) > class (1) > family (2) > subfamily (3), so Parent and
            ' Parent.Parent exist when these Tag checks run. If the node and both ancestors
            ' already match, the tree is left alone rather than reselected.
            If TVPrincipal.SelectedNode.Level = 3 AndAlso
               (TVPrincipal.SelectedNode.Tag = CodSubFamilia And
               TVPrincipal.SelectedNode.Parent.Tag = CodFamilia And
               TVPrincipal.SelectedNode.Parent.Parent.Tag = CodClasse) Then
                FND = True
            End If
        End If

        If FND = False Then
            Try
                ' Each First throws if no child has the wanted Tag, and the Catch then returns the
                ' selection to the root. For example, codes "A", "B", "C" select the child tagged
                ' "C" under the child tagged "B" under the child tagged "A" under the root.
                TVPrincipal.SelectedNode = TVPrincipal.Nodes(0).Nodes.OfType(Of TreeNode).
                    First(Function(y) y.Tag = CodClasse).Nodes.OfType(Of TreeNode).
                    First(Function(y) y.Tag = CodFamilia).Nodes.OfType(Of TreeNode).
                    First(Function(y) y.Tag = CodSubFamilia)

                TVPrincipal.SelectedNode.Expand()
            Catch ex As Exception
                TVPrincipal.SelectedNode = TVPrincipal.Nodes(0)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Selects the object's cost centre in TVPrincipal, expanding every ancestor cost centre from
    ''' the top of the hierarchy down to it.
    ''' </summary>
    Public Sub SeleccionarObjCenCusto()
        Dim SQLQuery As String = String.Empty
        ' CenCusto acts as a cursor: it holds the current code and its parent, and it is
        ' overwritten on each step of the climb below.
        Dim CenCusto As New ObsaRen.Parametros.CentroCusto
        Dim FND As Boolean = False
        Dim Centros As New List(Of String)

        'Obter Objecto
        If ModoVisualizacaoObjectos = "Lista" And LVPrincipal.SelectedItems.Count <> 0 Then
            ' In "Lista" mode the object code is the list item's text. In "Arvore" mode it is the
            ' Tag of the TVObjectos node, and the level 0 root is excluded. Any other mode or an
            ' empty selection leaves SQLQuery empty, and the method then does nothing.
            SQLQuery = "WHERE Objectos.CodObjeto = '" & Funções.FixString(LVPrincipal.SelectedItems(0).Text) & "'"
        ElseIf ModoVisualizacaoObjectos = "Arvore" And (TVObjectos.SelectedNode IsNot Nothing AndAlso
            TVObjectos.SelectedNode.Level <> 0) Then
            SQLQuery = "WHERE Objectos.CodObjeto = '" & Funções.FixString(CStr(TVObjectos.SelectedNode.Tag)) & "'"
        End If

        ' The WHERE clause built above becomes the tail of the join query. The LEFT JOIN still
        ' returns the object when its cost centre has no Cencusto row, and CodCenPai is then null.
        If Not String.IsNullOrEmpty(SQLQuery) Then
            'Carregar os centros de custo do objecto e TODOS os pais
            SQLQuery = "SELECT Objectos.CodCenCst, Cencusto.CodCenPai FROM " &
                    "(Objectos LEFT JOIN Cencusto ON Objectos.CodCenCst = Cencusto.CodCenCst) " &
                    SQLQuery

            Using BD = Funções.BDSelect(SQLQuery)
                If BD.Tables.Count <> 0 AndAlso BD.Tables(0).Rows.Count <> 0 Then
                    Try
                        With BD.Tables(0).Rows(0)
                            ' A null or empty cost centre leaves Centros empty, so the later
                            ' descent is skipped.
                            If Not .IsNull("CodCenCst") AndAlso .Item("CodCenCst") <> "" Then
                                CenCusto.CodCenCusto = CStr(.Item("CodCenCst"))
                                CenCusto.CodCenCustoPai = CStr(If(Not .IsNull("CodCenPai"), .Item("CodCenPai"), ""))
                                Centros.Add(CenCusto.CodCenCusto)
                            End If
                        End With
                    Catch ex As Exception
                    End Try
                End If
                BD.Clear()
            End Using

            'Verificar Se o Objecto Selecionado já está expandido.
            If Not TVPrincipal.SelectedNode Is Nothing Then
                ' If the current selection is already this cost centre, it is only expanded and
                ' the climb is skipped.
                If TVPrincipal.SelectedNode.Tag = CenCusto.CodCenCusto Then
                    TVPrincipal.SelectedNode.Expand()
                    FND = True
                End If
            End If

            'Carregar os Pais do Centro de Custo
            If FND = False Then
                ' The loop ends only when CodCenCustoPai becomes empty, so it depends on
                ' Parametros.CarregarCentroCusto refreshing that field for each newly assigned
                ' code. Each pass appends the parent code to Centros.
                Do Until String.IsNullOrEmpty(CenCusto.CodCenCustoPai)
                    CenCusto.CodCenCusto = CenCusto.CodCenCustoPai
                    Parametros.CarregarCentroCusto(CenCusto, "")
                    Centros.Add(CenCusto.CodCenCusto)
                Loop
                ' Example: an object in "C3" whose parent is "C2", whose parent "C1" has none,
                ' gives C3, C2, C1, which is reversed to C1, C2, C3 so the descent starts at the
                ' top level.
                Centros.Reverse()

                If Centros.Count <> 0 Then
                    Try
                        TVPrincipal.SelectedNode = TVPrincipal.Nodes(0)

                        ' Each step searches only the direct children of the node selected in the
                        ' previous step. A code missing at any level throws, and the Catch returns
                        ' the selection to the root.
                        For Each Cent In Centros
                            TVPrincipal.SelectedNode = TVPrincipal.SelectedNode.Nodes.OfType(Of TreeNode).
                                                                                 First(Function(y) y.Tag = Cent)
                            TVPrincipal.SelectedNode.Expand()
                        Next
                    Catch ex As Exception
                        TVPrincipal.SelectedNode = TVPrincipal.Nodes(0)
                    End Try
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Selects the object's client node. Clients are looked for only among the direct children of
    ''' the root, so there is a single level and no parent climb.
    ''' </summary>
    Public Sub SeleccionarObjCliente()
        Dim CodCliente As String = String.Empty
        Dim SQLQuery As String = String.Empty

        'Obter Objecto.
        If ModoVisualizacaoObjectos = "Lista" And LVPrincipal.SelectedItems.Count <> 0 Then
            SQLQuery = "WHERE CodObjeto = '" & Funções.FixString(LVPrincipal.SelectedItems(0).Text) & "'"
        ElseIf ModoVisualizacaoObjectos = "Arvore" And (TVObjectos.SelectedNode IsNot Nothing AndAlso
            TVObjectos.SelectedNode.Level <> 0) Then
            SQLQuery = "WHERE CodObjeto = '" & Funções.FixString(CStr(TVObjectos.SelectedNode.Tag)) & "'"
        End If

        If Not String.IsNullOrEmpty(SQLQuery) Then
            Using BD = Funções.BDSelect("SELECT CodCliNte FROM Objectos " & SQLQuery)
                If BD.Tables.Count <> 0 AndAlso BD.Tables(0).Rows.Count <> 0 Then
                    Try
                        With BD.Tables(0).Rows(0)
                            CodCliente = CStr(If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), ""))
                        End With
                    Catch ex As Exception
                    End Try
                End If
                BD.Clear()
            End Using

            'Seleccionar Objecto Cliente
            If CodCliente <> "" Then
                ' An empty or null client code leaves the tree selection untouched.
                Try
                    TVPrincipal.SelectedNode = TVPrincipal.Nodes(0).Nodes.OfType(Of TreeNode).
                                               First(Function(y) y.Tag = CodCliente)
                    TVPrincipal.SelectedNode.Expand()
                Catch ex As Exception
                    TVPrincipal.SelectedNode = TVPrincipal.Nodes(0)
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as SeleccionarObjCenCusto, but for the object's location in LocaisObj, with
    ''' CodPaiLoc as the parent link.
    ''' </summary>
    Public Sub SeleccionarObjLocalizacao()
        Dim SQLQuery As String = String.Empty
        Dim Locais As New List(Of String)
        Dim FND As Boolean = False
        Dim Localizacao As New ObsaRen.Parametros.LocalObjecto

        'Obter Objecto
        If ModoVisualizacaoObjectos = "Lista" And LVPrincipal.SelectedItems.Count <> 0 Then
            SQLQuery = "WHERE Objectos.CodObjeto = '" & Funções.FixString(LVPrincipal.SelectedItems(0).Text) & "'"
        ElseIf ModoVisualizacaoObjectos = "Arvore" And (TVObjectos.SelectedNode IsNot Nothing AndAlso
            TVObjectos.SelectedNode.Level <> 0) Then
            SQLQuery = "WHERE Objectos.CodObjeto = '" & Funções.FixString(CStr(TVObjectos.SelectedNode.Tag)) & "'"
        End If

        If Not String.IsNullOrEmpty(SQLQuery) Then
            'Carregar os locais do objecto e TODOS os pais
            SQLQuery = "SELECT Objectos.CodLocObj, LocaisObj.CodPaiLoc FROM " &
                    "(Objectos LEFT JOIN LocaisObj ON Objectos.CodLocObj = LocaisObj.CodLocObj) " &
                    SQLQuery

            Using BD = Funções.BDSelect(SQLQuery)
                If BD.Tables.Count <> 0 AndAlso BD.Tables(0).Rows.Count <> 0 Then
                    Try
                        With BD.Tables(0).Rows(0)
                            ' A null or empty location leaves Locais empty, and no descent
                            ' happens.
                            If Not .IsNull("CodLocObj") AndAlso .Item("CodLocObj") <> "" Then
                                Localizacao.CodLocalizacao = CStr(.Item("CodLocObj"))
                                Localizacao.CodLocalizacaoPai = CStr(If(Not .IsNull("CodPaiLoc"), .Item("CodPaiLoc"), ""))
                                Locais.Add(Localizacao.CodLocalizacao)
                            End If
                        End With
                    Catch ex As Exception
                    End Try
                End If
                BD.Clear()
            End Using

            'Verificar Se o Objecto Selecionado já está expandido.
            If Not TVPrincipal.SelectedNode Is Nothing Then
                If TVPrincipal.SelectedNode.Tag = Localizacao.CodLocalizacao Then
                    TVPrincipal.SelectedNode.Expand()
                    FND = True
                End If
            End If

            'Carregar os locais do objecto e TODOS os pais
            If FND = False Then
                ' Ends only once Parametros.CarregarLocalObjecto leaves CodLocalizacaoPai empty
                ' for the code just loaded. Each parent is appended, and the reverse below turns
                ' the list into top-down order.
                Do Until String.IsNullOrEmpty(Localizacao.CodLocalizacaoPai)
                    Localizacao.CodLocalizacao = Localizacao.CodLocalizacaoPai
                    Parametros.CarregarLocalObjecto(Localizacao)
                    Locais.Add(Localizacao.CodLocalizacao)
                Loop
                Locais.Reverse()

                If Locais.Count <> 0 Then
                    Try
                        TVPrincipal.SelectedNode = TVPrincipal.Nodes(0)

                        ' Descends one level per code, expanding as it goes. A missing code
                        ' throws, and the selection falls back to the root.
                        For Each Local In Locais
                            TVPrincipal.SelectedNode = TVPrincipal.SelectedNode.Nodes.OfType(Of TreeNode).
                                                                                 First(Function(y) y.Tag = Local)
                            TVPrincipal.SelectedNode.Expand()
                        Next
                    Catch ex As Exception
                        TVPrincipal.SelectedNode = TVPrincipal.Nodes(0)
                    End Try
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow again for the object's system, where the parent link is the CodGraGrp column of
    ''' Sistemas.
    ''' </summary>
    Public Sub SeleccionarObjSistema()
        Dim SQLQuery As String = String.Empty
        Dim FND As Boolean = False
        Dim Sistema As New ObsaRen.Parametros.Sistema
        Dim Sistemas As New List(Of String)

        'Obter Objecto
        If ModoVisualizacaoObjectos = "Lista" And LVPrincipal.SelectedItems.Count <> 0 Then
            SQLQuery = "WHERE Objectos.CodObjeto = '" & Funções.FixString(LVPrincipal.SelectedItems(0).Text) & "'"
        ElseIf ModoVisualizacaoObjectos = "Arvore" And (TVObjectos.SelectedNode IsNot Nothing AndAlso
            TVObjectos.SelectedNode.Level <> 0) Then
            SQLQuery = "WHERE Objectos.CodObjeto = '" & Funções.FixString(CStr(TVObjectos.SelectedNode.Tag)) & "'"
        End If

        If Not String.IsNullOrEmpty(SQLQuery) Then
            'Carregar os sistemas do objecto e TODOS os pais
            SQLQuery = "SELECT Objectos.CodSistem, Sistemas.CodGraGrp FROM " &
                    "(Objectos LEFT JOIN Sistemas ON Objectos.CodSistem = Sistemas.CodSistem) " &
                    SQLQuery

            Using BD = Funções.BDSelect(SQLQuery)
                If BD.Tables.Count <> 0 AndAlso BD.Tables(0).Rows.Count <> 0 Then
                    Try
                        With BD.Tables(0).Rows(0)
                            If Not .IsNull("CodSistem") AndAlso .Item("CodSistem") <> "" Then
                                Sistema.CodSistema = CStr(.Item("CodSistem"))
                                Sistema.CodSistemaPai = CStr(If(Not .IsNull("CodGraGrp"), .Item("CodGraGrp"), ""))
                                Sistemas.Add(Sistema.CodSistema)
                            End If
                        End With
                    Catch ex As Exception
                    End Try
                End If
                BD.Clear()
            End Using

            'Verificar Se o Objecto Selecionado já está expandido.
            If Not TVPrincipal.SelectedNode Is Nothing Then
                If TVPrincipal.SelectedNode.Tag = Sistema.CodSistema Then
                    TVPrincipal.SelectedNode.Expand()
                    FND = True
                End If
            End If

            'Seleccionar em Hierarquia os sistemas
            If FND = False Then
                ' Climbs through parent systems until Parametros.CarregarSistema leaves
                ' CodSistemaPai empty, collecting codes from leaf to top.
                Do Until String.IsNullOrEmpty(Sistema.CodSistemaPai)
                    Sistema.CodSistema = Sistema.CodSistemaPai
                    Parametros.CarregarSistema(Sistema)
                    Sistemas.Add(Sistema.CodSistema)
                Loop
                Sistemas.Reverse()

                If Sistemas.Count <> 0 Then
                    Try
                        TVPrincipal.SelectedNode = TVPrincipal.Nodes(0)

                        ' Walks the reversed list from the root, selecting and expanding the
                        ' matching child at each level. A missing code resets to the root.
                        For Each Sist In Sistemas
                            TVPrincipal.SelectedNode = TVPrincipal.SelectedNode.Nodes.OfType(Of TreeNode).
                                                                                 First(Function(y) y.Tag = Sist)
                            TVPrincipal.SelectedNode.Expand()
                        Next
                    Catch ex As Exception
                        TVPrincipal.SelectedNode = TVPrincipal.Nodes(0)
                    End Try
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Seleciona o objecto cujo Node.Tag = CodNode
    ''' </summary>
    Public Sub SeleccionarObjTreeView(ByVal Node As TreeNode, ByVal CodNode As String)
        ' Searches depth first. Exit Sub ends only this call, so the parent's loop keeps visiting
        ' later siblings, and if several nodes share the Tag the last one visited stays selected.
        ' A matching node's own children are not searched. Select() moves keyboard focus to
        ' TVObjectos.
        If Node.Tag = CodNode Then
            TVObjectos.SelectedNode = Node
            TVObjectos.Select()
            Exit Sub
        End If

        For Each No As TreeNode In Node.Nodes
            SeleccionarObjTreeView(No, CodNode)
        Next
    End Sub
    ''' <summary>
    ''' Same recursive search over any TVPrincipal subtree, but the match is expanded and scrolled
    ''' into view. The last match visited wins here too.
    ''' </summary>
    Public Sub SeleccionarRubrica(ByVal Node As TreeNode, ByVal Codigo As String)
        If Node.Tag = Codigo Then
            TVPrincipal.SelectedNode = Node
            TVPrincipal.SelectedNode.Expand()
            TVPrincipal.SelectedNode.EnsureVisible()
            Exit Sub
        End If

        For Each No As TreeNode In Node.Nodes
            SeleccionarRubrica(No, Codigo)
        Next
    End Sub
    ''' <summary>
    ''' Opens SelSistemas for picking a single system with filtering on. When ParqueSistema has a
    ''' code, it is passed as Nível1. On OK, the Tag of the dialog's selected TVParam node becomes
    ''' RegSistema.CodSistema before CarregarSistema runs, so a node must be selected when OK is
    ''' returned.
    ''' </summary>
    Public Sub SeleccionarSistema()
        With SelSistemas
            .Filtro = True
            .Parametrização = False
            .MultiSistemas = False
            If ParqueSistema.CodeText <> "" Then
                .Nível1 = ParqueSistema.CodeText
            End If
            If .ShowDialog = DialogResult.OK Then
                RegSistema.CodSistema = CStr(.TVParam.SelectedNode.Tag)
                CarregarSistema()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Reads the cost document for the Tag (not the text) of the selected LVPrincipal item, then
    ''' sets the archive menu items and selects the document's type node. A selected list item is
    ''' required.
    ''' </summary>
    Public Sub SeleccionarTipoDocumento()
        Dim TipoDoc As String = String.Empty
        Dim SQLQuery As String = String.Empty
        Dim Arquivado As Boolean = False
        Dim TipoDocSel As Boolean = False

        SQLQuery = "SELECT CodTipMov, FlgActivo FROM Gastos WHERE CodGastos = '" & Funções.FixString(CStr(LVPrincipal.SelectedItems(0).Tag)) & "'"

        Using BD = Funções.BDSelect(SQLQuery)
            If BD.Tables.Count <> 0 AndAlso BD.Tables(0).Rows.Count <> 0 Then
                Try
                    With BD.Tables(0).Rows(0)
                        TipoDoc = CStr(If(Not .IsNull("CodTipMov"), .Item("CodTipMov"), ""))
                        ' The document counts as archived only when FlgActivo is present and
                        ' false. A null flag is treated as active.
                        If Not .IsNull("FlgActivo") AndAlso CBool(.Item("FlgActivo")) = False Then
                            Arquivado = True
                        End If
                    End With
                Catch ex As Exception
                End Try
            End If
            BD.Clear()
        End Using

        ' These menu items are set even when no row was found. In that case Arquivado stays False,
        ' so Archive shows and Unarchive hides.
        BFFerramentasArquivarDocCustoMenuItem.Visible = Not Arquivado
        BFFerramentasDesarquivarDocCustoMenuItem.Visible = Arquivado

        If TipoDoc <> "" Then
            If Not TVPrincipal.SelectedNode Is Nothing AndAlso TVPrincipal.SelectedNode.Tag = TipoDoc Then
                TipoDocSel = True
            End If

            If Not TipoDocSel Then
                Try
                    TVPrincipal.SelectedNode = TVPrincipal.Nodes(0)
                    ' Only the root's direct children are searched, and the found node is not
                    ' expanded, unlike the object methods above. No match returns the selection to
                    ' the root.
                    TVPrincipal.SelectedNode = TVPrincipal.SelectedNode.Nodes.OfType(Of TreeNode).
                    First(Function(y) y.Tag = TipoDoc)
                Catch ex As Exception
                    TVPrincipal.SelectedNode = TVPrincipal.Nodes(0)
                End Try
            End If
        End If
    End Sub
End Class
