' Builds a modal tree dialog of systems, objects, child objects and articles, reading them from
' the database on demand rather than all at once. Load fills the system nodes and the top-level
' objects of each first-level node. Each expansion fetches one level ahead of what becomes
' visible, so nodes show an expand glyph before the user opens them. A node's ImageIndex is the
' only record of its kind: 0 for the root, 5 to 8 for system folders, 9 and 10 for objects and 2
' for articles. Expansion, collapse and selection all branch on it. All three loaders share one
' DataSet field, which each replaces with its query result and clears when done.
Imports System.Windows.Forms
Imports ObsaRen
Imports GalteTra

Public Class ArvoreObj
    ''' <summary>
    ''' Shared by CarregarArtigos, CarregarObjectos and CarregarObjectosFilhos, each of which
    ''' overwrites it with its own query result and clears it afterwards, so it holds no data
    ''' between calls.
    ''' </summary>
    Dim DS As New DataSet
    Dim Funções As New ObsaRen.Functions
    Dim Propriedades As New ObsaRen.Properties

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        With Me.ImageList
            ' The handlers read images by numeric ImageIndex, not by these string keys, so the
            ' order of these Add calls fixes which picture each index shows and must be kept.
            .Images.Add("0", My.Resources.OrgFuncional)
            .Images.Add("1", My.Resources.TipTrabalho)
            .Images.Add("2", My.Resources.NormaMat)
            .Images.Add("3", My.Resources.TipDocumento)
            .Images.Add("4", My.Resources.Rubricas)
            ' Indexes 5 to 8 are used for system folders: 5 and 7 are the closed and open forms
            ' when available, and 6 and 8 are the same forms when
            ' VerificarIndisponibilidadeSistema reports the system unavailable.
            .Images.Add("5", My.Resources.PastaFechada)
            .Images.Add("6", My.Resources.PastaFechadaIndisp)
            .Images.Add("7", My.Resources.PastaAberta)
            .Images.Add("8", My.Resources.PastaAbertaIndisp)
            ' Object nodes take 10 when their IndObjeto column is true and 9 otherwise, as set in
            ' the two object loaders.
            .Images.Add("9", My.Resources.Objecto)
            .Images.Add("10", My.Resources.ObjectoIndisp)
        End With

    End Sub

    Private Sub ArvoreObj_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Setting DialogResult on a form shown modally closes it, so Escape dismisses the dialog
        ' with Cancel after emptying the shared DataSet.
        If e.KeyCode = Keys.Escape Then
            DS.Clear()
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub ArvoreObj_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both helpers get the current product before any LoadString, CarregarSistemas or MotorBD
        ' use below.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Arvore)
            ' The product code chooses which resource string becomes the window title.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Me.Text = .LoadString("F3821")
            Else
                Me.Text = .LoadString("F3820")
            End If
        End With

        With Me.TVObjectos
            .Nodes.Clear()
            ' When the user has no assigned systems, the overload without the user is called,
            ' which matches FiltroObjectos adding its SistemasFunc restriction only when
            ' NroSistemas is nonzero.
            If Principal.Utilizador.NroSistemas = 0 Then
                Funções.CarregarSistemas(Me.TVObjectos, False)
            Else
                Funções.CarregarSistemas(Me.TVObjectos, Principal.Utilizador, False)
            End If

            ' Nodes(0) is the single root that CarregarSistemas is expected to create. Preloading
            ' each first-level node's top-level objects means they already have children, and so
            ' an expand glyph, before the first expansion.
            For Each TreeNodeVirtual As TreeNode In .Nodes(0).Nodes
                CarregarObjectos(TreeNodeVirtual)
            Next

            .Nodes(0).Expand()
        End With
    End Sub

    Private Sub TVObjectos_AfterCollapse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVObjectos.AfterCollapse
        'Considerar todas as pastas, quando colapsadas
        If e.Node.Level <> 0 AndAlso (e.Node.ImageIndex = 7 Or e.Node.ImageIndex = 8) Then
            ' Only open folder images (7 or 8) below the root are switched back. Availability is
            ' checked again from the node's Tag, so the closed image reflects the current state,
            ' not the one shown when the node was opened.
            If Funções.VerificarIndisponibilidadeSistema(e.Node.Tag) Then
                e.Node.ImageIndex = 6
                e.Node.SelectedImageIndex = 6
            Else
                e.Node.ImageIndex = 5
                e.Node.SelectedImageIndex = 5
            End If
        End If
    End Sub

    Private Sub TVObjectos_AfterExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVObjectos.AfterExpand
        'Considerar todas as pastas, quando expandidas
        If e.Node.Level <> 0 Then
            ' Folder branch: flip to the open image, load subsystems and top-level objects for
            ' this node, then preload one more level. Child folders get their objects, and object
            ' children get their child objects and articles. Because every loader skips codes
            ' already present, expanding the same node again adds no duplicates.
            If e.Node.ImageIndex = 5 Or e.Node.ImageIndex = 6 Then
                'Visualizar os sistemas, quando expandido o directorio
                If Funções.VerificarIndisponibilidadeSistema(e.Node.Tag) Then
                    e.Node.ImageIndex = 8
                    e.Node.SelectedImageIndex = 8
                Else
                    e.Node.ImageIndex = 7
                    e.Node.SelectedImageIndex = 7
                End If
                'Expandir os sistemas
                Funções.ExpandirSistema(e.Node, False)
                'Preencher os objectos
                CarregarObjectos(e.Node)

                For Each TreeNodeVirtual As TreeNode In e.Node.Nodes
                    If TreeNodeVirtual.ImageIndex = 5 Or TreeNodeVirtual.ImageIndex = 6 Or TreeNodeVirtual.ImageIndex = 7 Or TreeNodeVirtual.ImageIndex = 8 Then
                        CarregarObjectos(TreeNodeVirtual)
                    End If
                Next

                ' Preloads the children of the objects just added, so those object nodes can show
                ' an expand glyph before they are opened.
                For Each TreeNodeVirtual As TreeNode In e.Node.Nodes
                    If TreeNodeVirtual.ImageIndex = 9 Or TreeNodeVirtual.ImageIndex = 10 Then
                        CarregarObjectosFilhos(TreeNodeVirtual)
                    End If
                Next

                For Each TreeNodeVirtual As TreeNode In e.Node.Nodes
                    If TreeNodeVirtual.ImageIndex = 9 Or TreeNodeVirtual.ImageIndex = 10 Then
                        CarregarArtigos(TreeNodeVirtual)
                    End If
                Next

            ElseIf e.Node.ImageIndex = 9 Or e.Node.ImageIndex = 10 Then
                ' Object branch: its direct children were loaded when the parent was expanded, so
                ' only the next level (grandchild objects and articles) is fetched here.
                For Each TreeNodeVirtual As TreeNode In e.Node.Nodes
                    If TreeNodeVirtual.ImageIndex = 9 Or TreeNodeVirtual.ImageIndex = 10 Then
                        CarregarObjectosFilhos(TreeNodeVirtual)
                    End If
                Next

                For Each TreeNodeVirtual As TreeNode In e.Node.Nodes
                    If TreeNodeVirtual.ImageIndex = 9 Or TreeNodeVirtual.ImageIndex = 10 Then
                        CarregarArtigos(TreeNodeVirtual)
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub TVObjectos_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVObjectos.AfterSelect
        ' Counters for the status line. Which nodes are counted depends on the kind of node
        ' selected, as shown by its ImageIndex.
        Dim NroArtigos As Integer = 0
        Dim NroObjectos As Integer = 0
        Dim NroSistemas As Integer = 0

        ' Cleared first, so a selection that matches no branch, or has nothing to count, leaves
        ' the status line empty.
        Me.StatusLabel.Text = ""

        If Not e.Node Is Nothing Then
            'Permitir mostrar informação na parte inferior do ecra', quando a arvore estiver seleccionada com 
            'um objecto do tipo sistema
            If e.Node.ImageIndex = 0 Then
                'Mostrar numero de sistemas
                NroSistemas = e.Node.Nodes.Count
                ' For the root (image 0), every direct child counts as a system. No object or
                ' article counts are shown.
                If NroSistemas <> 0 Then
                    Me.StatusLabel.Text = NroSistemas & " " & Funções.LoadString("F0236")
                End If
                'Permitir mostrar informação na parte inferior do ecra', quando a arvore estiver seleccionada com 
                'um objecto do tipo sistema/sistemas/objectos indisponiveis
            ElseIf e.Node.ImageIndex = 5 Or e.Node.ImageIndex = 6 Or e.Node.ImageIndex = 7 Or e.Node.ImageIndex = 8 Then
                'Mostrar o numero de sistemas e objectos
                If e.Node.Nodes.Count <> 0 Then
                    'Verificar os nós filhos, quando o directorio se encontra expandido
                    For Each TreeNodeVirtual As TreeNode In e.Node.Nodes
                        ' An expanded or preloaded folder counts its children. For example, 3
                        ' subfolders and 2 objects give "3 <F0236 text> - 2 <object text>".
                        If TreeNodeVirtual.ImageIndex = 5 Or TreeNodeVirtual.ImageIndex = 6 Or TreeNodeVirtual.ImageIndex = 7 Or TreeNodeVirtual.ImageIndex = 8 Then
                            NroSistemas += 1
                        ElseIf TreeNodeVirtual.ImageIndex = 9 Or TreeNodeVirtual.ImageIndex = 10 Then
                            NroObjectos += 1
                        End If
                    Next
                Else
                    'Verificar os nós irmãos, quando o directorio se encontra colapsado
                    For Each TreeNodeVirtual As TreeNode In e.Node.Parent.Nodes
                        ' A folder with no children falls back to counting its siblings, including
                        ' itself, through Parent. A folder is never at level 0, because the root
                        ' uses image 0, so Parent is present here.
                        If TreeNodeVirtual.ImageIndex = 5 Or TreeNodeVirtual.ImageIndex = 6 Or TreeNodeVirtual.ImageIndex = 7 Or TreeNodeVirtual.ImageIndex = 8 Then
                            NroSistemas += 1
                        ElseIf TreeNodeVirtual.ImageIndex = 9 Or TreeNodeVirtual.ImageIndex = 10 Then
                            NroObjectos += 1
                        End If
                    Next
                End If
                ' Systems come first. The object part is appended with " - " only when there are
                ' objects, and stands alone when there are no systems.
                If NroSistemas <> 0 Then
                    Me.StatusLabel.Text = NroSistemas & " " & Funções.LoadString("F0236")
                    If NroObjectos <> 0 Then
                        ' The object label key depends on the product in the same way as the
                        ' window title.
                        If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                            Me.StatusLabel.Text &= " - " & NroObjectos & " " & Funções.LoadString("F1520")
                        Else
                            Me.StatusLabel.Text &= " - " & NroObjectos & " " & Funções.LoadString("F0196")
                        End If
                    End If
                ElseIf NroObjectos <> 0 Then
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        Me.StatusLabel.Text = NroObjectos & " " & Funções.LoadString("F1520")
                    Else
                        Me.StatusLabel.Text = NroObjectos & " " & Funções.LoadString("F0196")
                    End If
                End If
                'Permitir mostrar informação na parte inferior do ecra', quando a arvore estiver seleccionada com 
                'um objecto do tipo objecto
            ElseIf e.Node.ImageIndex = 9 Or e.Node.ImageIndex = 10 Then
                'Mostrar o numero de objectos, artigos
                If e.Node.Nodes.Count <> 0 Then
                    'Verificar os nós filhos, quando o directorio se encontra expandido
                    For Each TreeNodeVirtual As TreeNode In e.Node.Nodes
                        ' Inside an object, child objects (9 or 10) and articles (2) are counted
                        ' separately.
                        If TreeNodeVirtual.ImageIndex = 9 Or TreeNodeVirtual.ImageIndex = 10 Then
                            NroObjectos += 1
                        ElseIf TreeNodeVirtual.ImageIndex = 2 Then
                            NroArtigos += 1
                        End If
                    Next
                Else
                    'Verificar os nós irmãos quando o directorio se encontrar colapsado
                    For Each TreeNodeVirtual As TreeNode In e.Node.Parent.Nodes
                        ' A childless object counts its siblings, so the status line describes the
                        ' level it sits on.
                        If TreeNodeVirtual.ImageIndex = 9 Or TreeNodeVirtual.ImageIndex = 10 Then
                            NroObjectos += 1
                        ElseIf TreeNodeVirtual.ImageIndex = 2 Then
                            NroArtigos += 1
                        End If
                    Next
                End If

                ' Objects lead, and articles are appended after " - ". If there are only articles,
                ' they are shown alone.
                If NroObjectos <> 0 Then
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        Me.StatusLabel.Text = NroObjectos & " " & Funções.LoadString("F1520")
                    Else
                        Me.StatusLabel.Text = NroObjectos & " " & Funções.LoadString("F0196")
                    End If
                    If NroArtigos <> 0 Then
                        Me.StatusLabel.Text &= " - " & NroArtigos & " " & Funções.LoadString("F0431")
                    End If
                ElseIf NroArtigos <> 0 Then
                    Me.StatusLabel.Text = NroArtigos & " " & Funções.LoadString("F0431")
                End If
                'Permitir mostrar informação na parte inferior do ecra', quando a arvore estiver seleccionada com 
                'um objecto do tipo artigo
            ElseIf e.Node.ImageIndex = 2 Then
                'Mostrar o numero de objectos, artigos
                For Each TreeNodeVirtual As TreeNode In e.Node.Parent.Nodes
                    If TreeNodeVirtual.ImageIndex = 9 Or TreeNodeVirtual.ImageIndex = 10 Then
                        NroObjectos += 1
                    ElseIf TreeNodeVirtual.ImageIndex = 2 Then
                        NroArtigos += 1
                    End If
                Next

                If NroObjectos <> 0 Then
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        Me.StatusLabel.Text = NroObjectos & " " & Funções.LoadString("F1520")
                    Else
                        Me.StatusLabel.Text = NroObjectos & " " & Funções.LoadString("F0196")
                    End If
                    If NroArtigos <> 0 Then
                        Me.StatusLabel.Text &= " - " & NroArtigos & " " & Funções.LoadString("F0431")
                    End If
                ElseIf NroArtigos <> 0 Then
                    Me.StatusLabel.Text = NroArtigos & " " & Funções.LoadString("F0431")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the articles linked to the object whose code is in Node.Tag as image-2 children, with
    ''' text "code - description". The LEFT JOIN keeps articles that have no MestreArtigos row, and
    ''' these show only their code. ORDER BY decides the order in which new nodes are appended.
    ''' </summary>
    Sub CarregarArtigos(ByRef Node As TreeNode)
        Dim SQLString As String = String.Empty
        Dim Existe As Boolean = False

        ' DoEvents lets the wait cursor paint before the query blocks the UI thread.
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        'String SQL Dados do Objecto
        SQLString = "SELECT Auxpeca.CodArtigo, MestreArtigos.DscArtigo FROM (Auxpeca LEFT JOIN MestreArtigos ON Auxpeca.CodArtigo = MestreArtigos.CodArtigo) WHERE Auxpeca.CodObjeto = '" & Funções.FixString(Node.Tag) & "' ORDER BY Auxpeca.CodArtigo"

        'Obter os dados de acordo com a string SQL
        DS = Funções.BDSelect(SQLString)

        'Carregar Dados do Objecto
        If DS.Tables.Count <> 0 Then
            Try
                For Each Row As DataRow In DS.Tables(0).Rows
                    Existe = False
                    ' Rows with a null or empty article code are skipped, so no node ever has an
                    ' empty Tag.
                    If Not Row.IsNull("CodArtigo") AndAlso Row("CodArtigo") <> "" Then
                        For Each TreeNodeVirtual As TreeNode In Node.Nodes()
                            ' Duplicate check: a row is skipped when an article child already has
                            ' the same code as its Tag. This makes repeated calls on the same node
                            ' add nothing new.
                            If TreeNodeVirtual.ImageIndex = 2 And TreeNodeVirtual.Tag = Row("CodArtigo") Then
                                Existe = True
                                Exit For
                            End If
                        Next
                        If Not Existe Then
                            Dim NewNodeChild As New TreeNode
                            NewNodeChild.Tag = Row("CodArtigo")
                            'Nome do Objecto
                            NewNodeChild.Text = Row("CodArtigo")
                            If Not Row.IsNull("DscArtigo") AndAlso Row("DscArtigo") <> "" Then
                                NewNodeChild.Text = NewNodeChild.Text & " - " & Row("DscArtigo")
                            End If
                            NewNodeChild.ImageIndex = 2
                            NewNodeChild.SelectedImageIndex = 2
                            Node.Nodes.Add(NewNodeChild)
                        End If
                    End If
                Next
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                    .Dispose()
                End With
            End Try
        End If

        'Libertar recursos alocados pelo DataSet
        DS.Clear()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Loads the top-level objects, those with a null or empty CodPaiObj, of the system whose code
    ''' is in Node.Tag, under the visibility filter from FiltroObjectos. Objects already present as
    ''' image 9 or 10 children are not added again.
    ''' </summary>
    Sub CarregarObjectos(ByRef Node As TreeNode)
        Dim SQLString As String = String.Empty
        Dim Existe As Boolean = False

        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        'SQL para o Carregamento dos Objectos
        SQLString = FiltroObjectos() & "AND Objectos.CodSistem = '" & Funções.FixString(Node.Tag) & "' AND (Objectos.CodPaiObj IS NULL OR Objectos.CodPaiObj = '') ORDER BY Objectos.CodObjeto"

        DS = Funções.BDSelect(SQLString)

        'Carregar Dados do Objecto
        If DS.Tables.Count <> 0 Then
            Try
                For Each Row As DataRow In DS.Tables(0).Rows
                    Existe = False
                    If Not Row.IsNull("CodObjeto") AndAlso Row("CodObjeto") <> "" Then
                        For Each TreeNodeVirtual As TreeNode In Node.Nodes()
                            If (TreeNodeVirtual.ImageIndex = 9 Or TreeNodeVirtual.ImageIndex = 10) And TreeNodeVirtual.Tag = Row("CodObjeto") Then
                                Existe = True
                                Exit For
                            End If
                        Next
                        If Not Existe Then
                            Dim NewNodeChild As New TreeNode
                            NewNodeChild.Tag = Row("CodObjeto")
                            'Nome do Objecto
                            NewNodeChild.Text = Row("CodObjeto")
                            If Not Row.IsNull("DscObjeto") AndAlso Row("DscObjeto") <> "" Then
                                NewNodeChild.Text = NewNodeChild.Text & " - " & Row("DscObjeto")
                            End If
                            ' A non-null true IndObjeto marks the object with image 10. Null or
                            ' false gives 9, and the selection counts treat both as objects.
                            If Not Row.IsNull("IndObjeto") AndAlso Row("IndObjeto") Then
                                NewNodeChild.ImageIndex = 10
                                NewNodeChild.SelectedImageIndex = 10
                            Else
                                NewNodeChild.ImageIndex = 9
                                NewNodeChild.SelectedImageIndex = 9
                            End If
                            Node.Nodes.Add(NewNodeChild)
                        End If
                    End If
                Next
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                    .Dispose()
                End With
            End Try
        End If

        DS.Clear()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same as CarregarObjectos, except it selects objects whose CodPaiObj equals the parent
    ''' object's code in Node.Tag. This is how nested objects appear beneath an object node.
    ''' </summary>
    Sub CarregarObjectosFilhos(ByRef Node As TreeNode)
        Dim SQLString As String = String.Empty
        Dim Existe = False

        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        'SQL para o Carregamento dos Objectos
        SQLString = FiltroObjectos() & "AND Objectos.CodPaiObj = '" & Funções.FixString(Node.Tag) & "' ORDER BY Objectos.CodObjeto"

        DS = Funções.BDSelect(SQLString)

        'Carregar Dados do Objecto
        If DS.Tables.Count <> 0 Then
            Try
                For Each Row As DataRow In DS.Tables(0).Rows
                    Existe = False
                    If Not Row.IsNull("CodObjeto") AndAlso Row("CodObjeto") <> "" Then
                        For Each TreeNodeVirtual As TreeNode In Node.Nodes()
                            If (TreeNodeVirtual.ImageIndex = 9 Or TreeNodeVirtual.ImageIndex = 10) And TreeNodeVirtual.Tag = Row("CodObjeto") Then
                                Existe = True
                                Exit For
                            End If
                        Next
                        If Not Existe Then
                            Dim NewNodeChild As New TreeNode
                            NewNodeChild.Tag = Row("CodObjeto")
                            'Nome do Objecto
                            NewNodeChild.Text = Row("CodObjeto")
                            If Not Row.IsNull("DscObjeto") AndAlso Row("DscObjeto") <> "" Then
                                NewNodeChild.Text = NewNodeChild.Text & " - " & Row("DscObjeto")
                            End If
                            If Not Row.IsNull("IndObjeto") AndAlso Row("IndObjeto") Then
                                NewNodeChild.ImageIndex = 10
                                NewNodeChild.SelectedImageIndex = 10
                            Else
                                NewNodeChild.ImageIndex = 9
                                NewNodeChild.SelectedImageIndex = 9
                            End If
                            Node.Nodes.Add(NewNodeChild)
                        End If
                    End If
                Next
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                    .Dispose()
                End With
            End Try
        End If

        DS.Clear()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds "SELECT CodObjeto, DscObjeto, IndObjeto FROM Objectos" with a WHERE clause for the
    ''' view mode, then entity restrictions and then system restrictions. Every fragment ends in a
    ''' space so that callers can append more. For example, view mode "Parque" on engine "SQL" with
    ''' no login entity and a user with no entities or systems gives "SELECT ... FROM Objectos WHERE
    ''' Objectos.FlgActivo = 1 ".
    ''' </summary>
    Function FiltroObjectos() As String
        Dim SQLString As String
        Dim Filtro As String = String.Empty

        'Filtrar quanto aos objectos visiveis na modalidade seleccionada
        If Principal.ModoVisualizacao = "DMM" Then
            ' The same conditions are written as True for the JET engine and as 1 for the SQL
            ' engine.
            If Propriedades.MotorBD = "JET" Then
                Filtro = "WHERE Objectos.FlgActivo = True AND Objectos.ObjEime__ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Filtro = "WHERE Objectos.FlgActivo = 1 AND Objectos.ObjEime__ = 1 "
            End If
        ElseIf Principal.ModoVisualizacao = "Parque" Then
            If Propriedades.MotorBD = "JET" Then
                Filtro = "WHERE Objectos.FlgActivo = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Filtro = "WHERE Objectos.FlgActivo = 1 "
            End If
        ElseIf Principal.ModoVisualizacao = "Viatura" Then
            If Propriedades.MotorBD = "JET" Then
                Filtro = "WHERE Objectos.FlgActivo = True AND Objectos.ObjFrota_ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Filtro = "WHERE Objectos.FlgActivo = 1 AND Objectos.ObjFrota_ = 1 "
            End If
        End If

        ' A login entity with a code takes precedence over the user's own entity list. A cost
        ' centre matches its exact code or, through LIKE, the pattern built from its code followed
        ' by ".". Both cases of the FlgTipEnt letter are accepted.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            Filtro &= "AND (Objectos.FlgTipEnt = 'I' OR Objectos.FlgTipEnt = 'i') AND (Objectos.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Objectos.CodCenCSt LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            Filtro &= "AND (Objectos.FlgTipEnt = 'E' OR Objectos.FlgTipEnt = 'e') AND Objectos.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
        Else
            If Principal.Utilizador.NroEntidades <> 0 Then
                If Principal.Utilizador.TipoEntidade = "I" Then
                    Filtro &= "AND (Objectos.FlgTipEnt = 'I' OR Objectos.FlgTipEnt = 'i') AND (Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                    Filtro &= "AND (Objectos.FlgTipEnt = 'E' OR Objectos.FlgTipEnt = 'e') AND (Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                    Filtro &= "AND ((Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) OR (Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'))) "
                End If
            End If
        End If

        ' Users with assigned systems see only objects from systems listed for them in
        ' SistemasFunc.
        If Principal.Utilizador.NroSistemas <> 0 Then
            Filtro &= "AND (Objectos.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
        End If

        ' The result carries no ORDER BY, because each caller appends its own conditions and
        ' ordering after it.
        SQLString = "SELECT Objectos.CodObjeto, Objectos.DscObjeto, Objectos.IndObjeto FROM Objectos " + Filtro

        Return SQLString
    End Function

End Class
