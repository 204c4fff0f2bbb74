' Builds and navigates the parameter tree of systems on this form. ProcurarSistemas runs a LIKE
' search on system code and description and walks each hit up its CodGraGrp parent chain. It
' merges those paths under one root node, then adds the direct children of bolded top-level
' matches. It also builds a second filter, ProcSistemasImp, in curly-brace field syntax.
' SeleccionarSistema and SeleccionarCentroCusto rebuild a parent chain and descend from Nodes(0)
' by Tag to select a node. Node colour and image index 44 are set by the search and read by the
' two Tempo methods, which refuse gray nodes before opening the Tempos dialog.
Imports System.Data.SqlClient

Partial Public Class Param1
    Inherits System.Windows.Forms.Form

#Region "Declarações Privadas"

#End Region

#Region "Variáveis Publicas"

#End Region

#Region "Controlos"

#End Region

#Region "Procurar Sistemas"

    ''' <summary>
    ''' Does nothing when the search box is empty or only whitespace. Otherwise it discards the
    ''' current tree and rebuilds it only from systems matching the search text. Both search flags
    ''' are set true here and are not reset anywhere in this method.
    ''' </summary>
    Public Sub ProcurarSistemas()

        If Not String.IsNullOrEmpty(ProcurarPor.Text.Trim) Then

            Limpar.Enabled = True
            LimparMenuItem.Enabled = True

            ProcSistemas = True
            ProcSistemasParam = True

            ' The tree stays empty while the queries run, because the new root is only added at
            ' the end. DoEvents lets the cleared tree, the status labels and the wait cursor
            ' repaint before the blocking work starts.
            TVParam.Nodes.Clear()
            TVParam.Select()
            TVParam.Focus()
            SLNivel1.Text = ""
            SLNivel2.Text = ""
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            Dim Gr As String = String.Empty, Where As String = String.Empty, DscSist As DataSet = New DataSet
            Dim RSSist As New DataSet, FiltrarSistema As Boolean = False, DesactivarOrdenação As Boolean = False
            Dim DscSistCmpExtra As String

            ' Two forms of the same text are kept: the Print form for the brace-syntax filter and
            ' the plain form for SQL. Both pass through FixString because they are concatenated
            ' inside quoted literals.
            Dim ProcSistemasEnvio = Funções.FixString(ProcurarPor.Text.ToSearchBoxPrint)
            Dim ProcSistemasBd = Funções.FixString(ProcurarPor.Text.ToSearchBox)

            ' NoRaiz is the single root, and it doubles as a moving cursor while paths are built.
            ' Its empty-string Tag keeps X.Tag.Equals calls from failing on a Nothing tag.
            Dim NoRaiz As New TreeNode With {
                .ForeColor = Color.Black,
                .NodeFont = New Font(TVParam.Font.Name, TVParam.Font.Size, FontStyle.Regular),
                .Tag = "",
                .Text = Funções.LoadString("F1454")
            }

            ' The root icon depends only on VerificarIndisponibilidadeOrgFuncional: 27 when it
            ' returns true, 0 otherwise.
            If Funções.VerificarIndisponibilidadeOrgFuncional() Then
                NoRaiz.ImageIndex = 27
                NoRaiz.SelectedImageIndex = 27
            Else
                NoRaiz.ImageIndex = 0
                NoRaiz.SelectedImageIndex = 0
            End If

            ' When the column list is exactly Sistemas.DscSistem, there is no extra description
            ' column and the value becomes empty. Otherwise the leading "Sistemas.DscSistem, " is
            ' stripped to leave the extra column. For example, "Sistemas.DscSistem, Sistemas.DscX"
            ' becomes "Sistemas.DscX".
            DscSistCmpExtra = DscParam.DscSistema(Idioma)
            If (DscSistCmpExtra <> "Sistemas.DscSistem") Then
                DscSistCmpExtra = DscSistCmpExtra.Replace("Sistemas.DscSistem, ", "")
            Else
                DscSistCmpExtra = ""
            End If

            ' A row matches on its code, or on the extra column. It also matches on the base
            ' description, but only when the extra column is NULL or empty, so the base text is a
            ' fallback. The clause ends in ") " so later "AND ..." fragments can be appended
            ' directly.
            Where = "(Sistemas.CodSistem LIKE '" & ProcSistemasBd & "' OR " &
                       If(DscSistCmpExtra <> "",
                        "((" & DscSistCmpExtra & " IS NULL OR " & DscSistCmpExtra & " = '') AND Sistemas.DscSistem LIKE '" & ProcSistemasBd & "') OR " & DscSistCmpExtra &
                        " LIKE '" & ProcSistemasBd & "') ",
                        "Sistemas.DscSistem LIKE '" & ProcSistemasBd & "') ")

            ' Expresses the same condition as the SQL in curly-brace field syntax, with IsNull in
            ' place of IS NULL. It is kept in step with Where by every later append.
            ProcSistemasImp = "({Sistemas.CodSistem} LIKE '" & ProcSistemasEnvio & "' OR " &
                                                                If(DscSistCmpExtra <> "",
                                       "((IsNull({" & DscSistCmpExtra & "}) OR {" & DscSistCmpExtra & "} = '') AND {Sistemas.DscSistem} LIKE '" & ProcSistemasEnvio & "') OR {" & DscSistCmpExtra &
                                       "} LIKE '" & ProcSistemasEnvio & "') ",
                                       "{Sistemas.DscSistem} LIKE '" & ProcSistemasEnvio & "') ")

            ' All systems are searched when Filtro is off or the user has NroSistemas = 0.
            ' Otherwise the query is limited to this user's SistemasFunc rows through a LEFT JOIN
            ' to Sistemas. In that case RSSist keeps the user's codes so nodes can be coloured
            ' later.
            If Not Filtro Then
                Where = "SELECT Sistemas.CodSistem, Sistemas.CodGraGrp FROM Sistemas WHERE " & Where
                FiltrarSistema = False
            Else
                If Principal.Utilizador.NroSistemas = 0 Then
                    Where = "SELECT Sistemas.CodSistem, Sistemas.CodGraGrp FROM Sistemas WHERE " & Where
                    FiltrarSistema = False
                Else
                    RSSist = Funções.BDSelect(
                        "SELECT CodSistem FROM SistemasFunc " &
                        " WHERE CodFunCnr = '" &
                        Funções.FixString(Principal.Utilizador.CodFuncionario) & "'")
                    Where = "SELECT SistemasFunc.CodSistem, Sistemas.CodGraGrp FROM (SistemasFunc LEFT JOIN Sistemas ON SistemasFunc.CodSistem = Sistemas.CodSistem) WHERE SistemasFunc.CodFunCnr = '" &
                            Funções.FixString(Principal.Utilizador.CodFuncionario) & "' AND " & Where
                    ProcSistemasImp &= "AND ({SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    FiltrarSistema = True
                End If
            End If

            ' Outside parametrisation only active systems are kept. The boolean literal depends on
            ' the engine: True for JET, 1 for SQL. Any other MotorBD adds nothing to the SQL, yet
            ' the formula clause is always added.
            If Not Parametrização Then
                If Propriedades.MotorBD = "JET" Then
                    Where &= "AND Sistemas.FlgActivo = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Where &= "AND Sistemas.FlgActivo = 1 "
                End If
                ProcSistemasImp &= "AND {Sistemas.FlgActivo} = True "
            End If

            ' DscSist holds every system, unfiltered. It resolves ancestors and builds node text,
            ' so parents of a hit appear even if they don't match the search or the user filter.
            DscSist = Funções.CarregarSistemas()
            Using MyDataSet As DataSet = Funções.BDSelect(Where)
                If MyDataSet.Tables.Count <> 0 Then
                    If MyDataSet.Tables(0).Rows.Count <> 0 Then
                        Try
                            For Each Row As DataRow In MyDataSet.Tables(0).Rows
                                ' Collects the code chain from the hit upward through CodGraGrp.
                                ' The loop stops when a parent is empty or missing from DscSist.
                                ' For example, hit C with parent B, whose parent A has an empty
                                ' CodGraGrp, gives [C,B,A], reversed to [A,B,C].
                                If Not Row.IsNull("CodSistem") AndAlso Row("CodSistem") <> "" Then
                                    Dim Sistemas As New List(Of String) From {CType(Row("CodSistem"), String)}
                                    Gr = CStr(If(Not Row.IsNull("CodGraGrp"), Row("CodGraGrp"), ""))
                                    While Not String.IsNullOrEmpty(Gr)
                                        If DscSist.Tables.Count <> 0 Then
                                            Dim RowData As DataRow() = DscSist.Tables(0).Select("CodSistem = '" & Funções.FixString(Gr) & "'")
                                            If RowData.Length <> 0 Then
                                                Sistemas.Add(CStr(If(Not RowData(0).IsNull("CodSistem"), RowData(0)("CodSistem"), "")))
                                                Gr = CStr(If(Not RowData(0).IsNull("CodGraGrp"), RowData(0)("CodGraGrp"), ""))
                                            Else
                                                Gr = ""
                                            End If
                                        Else
                                            Gr = ""
                                        End If
                                    End While
                                    Sistemas.Reverse()
                                    ' The cursor goes back to the root before each path, so every
                                    ' chain starts under the root.
                                    While NoRaiz.Level <> 0
                                        NoRaiz = NoRaiz.Parent
                                    End While
                                    ' Descends one level per code, creating nodes as needed. A
                                    ' code missing from DscSist is skipped, so the next code
                                    ' attaches under the last node found.
                                    For Each CodSistema As String In Sistemas
                                        Dim Data As DataRow() = DscSist.Tables(0).Select("CodSistem = '" & Funções.FixString(CodSistema) & "'")
                                        If Data.Length <> 0 Then
                                            Dim NoSistema As New TreeNode With {
                                                .Tag = CodSistema,
                                                .Text = CodSistema & DscParam.DscSistema(Data(0), Idioma, True)
                                            }

                                            ' Icons are checked in order. FlgActivo false gives
                                            ' 44, even when IndSistem is true. Otherwise IndSistem
                                            ' true gives 6, and anything else gives 5. A NULL in
                                            ' either column counts as not set.
                                            If Not Data(0).IsNull("FlgActivo") AndAlso Not CType(Data(0)("FlgActivo"), Boolean) Then
                                                NoSistema.ImageIndex = 44
                                                NoSistema.SelectedImageIndex = 44
                                            ElseIf Not Data(0).IsNull("IndSistem") AndAlso CType(Data(0)("IndSistem"), Boolean) Then
                                                NoSistema.ImageIndex = 6
                                                NoSistema.SelectedImageIndex = 6
                                            Else
                                                NoSistema.ImageIndex = 5
                                                NoSistema.SelectedImageIndex = 5
                                            End If

                                            ' Under the user filter, a node is black only when its
                                            ' code is in RSSist and it is active. Ancestors the
                                            ' user is not linked to, and all inactive systems, are
                                            ' gray. This gray/44 pair is what the Tempo methods
                                            ' test.
                                            If FiltrarSistema Then
                                                Data = RSSist.Tables(0).Select("CodSistem = '" & Funções.FixString(CodSistema) & "'")
                                                If Data.Length <> 0 Then
                                                    NoSistema.ForeColor = If(NoSistema.ImageIndex = 44, Color.Gray, Color.Black)
                                                Else
                                                    NoSistema.ForeColor = Color.Gray
                                                End If

                                                ' Bold marks nodes whose text contains the search
                                                ' text, case-insensitively, with * and % removed.
                                                ' Node text is code plus description, so either part
                                                ' can trigger the bold.
                                                If NoSistema.Text.ToUpper.Contains(ProcurarPor.Text.Replace("*", "").Replace("%", "").ToUpper) Then
                                                    NoSistema.NodeFont = New Font(TVParam.Font.Name, TVParam.Font.Size, FontStyle.Bold)
                                                Else
                                                    NoSistema.NodeFont = New Font(TVParam.Font.Name, TVParam.Font.Size, FontStyle.Regular)
                                                End If

                                            Else
                                                NoSistema.ForeColor = If(NoSistema.ImageIndex = 44, Color.Gray, Color.Black)
                                                If NoSistema.Text.ToUpper.Contains(ProcurarPor.Text.Replace("*", "").Replace("%", "").ToUpper) Then
                                                    NoSistema.NodeFont = New Font(TVParam.Font.Name, TVParam.Font.Size, FontStyle.Bold)
                                                Else
                                                    NoSistema.NodeFont = New Font(TVParam.Font.Name, TVParam.Font.Size, FontStyle.Regular)
                                                End If
                                            End If

                                            ' A node is added only if no sibling has the same Tag,
                                            ' so hits sharing ancestors merge into one branch. The
                                            ' cursor then moves to whichever node, existing or
                                            ' new, carries that Tag.
                                            If NoRaiz.Nodes.OfType(Of TreeNode).FirstOrDefault(Function(X) X.Tag.Equals(NoSistema.Tag)) Is Nothing Then _
                                                NoRaiz.Nodes.Add(NoSistema)

                                            NoRaiz = NoRaiz.Nodes.OfType(Of TreeNode).FirstOrDefault(Function(X) X.Tag.Equals(NoSistema.Tag))
                                        End If
                                    Next
                                End If
                            Next
                        Catch ex As Exception
                            ' Any failure while building paths shows the error dialog with the
                            ' exception message. Nodes already added are kept, and the
                            ' child-expansion pass below is skipped.
                            Dim Form As New ObsaRen.Erro With {.Produto = Principal.Produto}
                            Form.CodErro.Text = ex.Message
                            Form.ShowDialog()
                            DesactivarOrdenação = True
                        End Try
                    End If
                End If
                MyDataSet.Clear()
            End Using

            ' The cursor may be left deep in the last path, so it is walked back to the root
            ' before the second pass.
            While NoRaiz.Level <> 0
                NoRaiz = NoRaiz.Parent
            End While

            ' Only direct children of the root are examined, and only bold ones that are black or
            ' gray with icon 44. Gray nodes without 44, which the user lacks, are excluded. Each
            ' one gets its immediate child systems from DscSist (CodGraGrp = its Tag), whether or
            ' not they match the search, the user filter or the active flag.
            If Not DesactivarOrdenação Then
                For Each No As TreeNode In NoRaiz.Nodes
                    If ((No.ForeColor = Color.Black) Or (No.ForeColor = Color.Gray And No.ImageIndex = 44)) And No.NodeFont.Style = FontStyle.Bold Then
                        Try
                            Dim MyDataSet As DataRow() = DscSist.Tables(0).Select("CodGraGrp = '" & Funções.FixString(CType(No.Tag, String)) & "'")
                            If MyDataSet.Length <> 0 Then
                                For Each Row As DataRow In MyDataSet
                                    If Not Row.IsNull("CodSistem") AndAlso Row("CodSistem") <> "" Then
                                        Dim NoSistema As New TreeNode With {
                                            .Tag = Row("CodSistem"),
                                            .Text = Row("CodSistem") & DscParam.DscSistema(Row, Idioma, True)
                                        }

                                        If Not Row.IsNull("FlgActivo") AndAlso Not CType(Row("FlgActivo"), Boolean) Then
                                            NoSistema.ImageIndex = 44
                                            NoSistema.SelectedImageIndex = 44
                                        ElseIf Not Row.IsNull("IndSistem") AndAlso CType(Row("IndSistem"), Boolean) Then
                                            NoSistema.ImageIndex = 6
                                            NoSistema.SelectedImageIndex = 6
                                        Else
                                            NoSistema.ImageIndex = 5
                                            NoSistema.SelectedImageIndex = 5
                                        End If

                                        ' Children added here are never bold. They are gray only
                                        ' when inactive, since RSSist is not consulted in this
                                        ' pass.
                                        NoSistema.ForeColor = If(NoSistema.ImageIndex = 44, Color.Gray, Color.Black)
                                        NoSistema.NodeFont = New Font(TVParam.Font.Name, TVParam.Font.Size, FontStyle.Regular)

                                        ' Children already present from the first pass are not
                                        ' added twice, because the lookup matches on Tag.
                                        If No.Nodes.OfType(Of TreeNode).FirstOrDefault(Function(X) X.Tag.Equals(NoSistema.Tag)) Is Nothing Then No.Nodes.Add(NoSistema)

                                    End If
                                Next
                            End If
                        Catch ex As Exception
                            Dim Form As New ObsaRen.Erro With {.Produto = Principal.Produto}
                            Form.CodErro.Text = ex.Message
                            Form.ShowDialog()
                        End Try
                    End If
                Next
            End If

            ' This resets the cursor once more so the whole tree, not a sub-branch, is attached to
            ' TVParam.
            While NoRaiz.Level <> 0
                NoRaiz = NoRaiz.Parent
            End While

            ' The finished root is added as TVParam's only top-level node, then expanded and
            ' selected, so later code can rely on Nodes(0) being the root.
            TVParam.Nodes.Add(NoRaiz)
            TVParam.Nodes(0).Expand()
            TVParam.SelectedNode = TVParam.Nodes(0)
            TVParam.MultiSelect = MultiSistemas
            TVParam.Select()
            TVParam.Focus()

            DscSist.Clear()
            RSSist.Clear()

            Cursor = Cursors.Default
        End If

    End Sub

#End Region

#Region "Repetir Sistema"

    ''' <summary>
    ''' Opens the RepetirSistema dialog with the selected node as its origin, or empty values when
    ''' the root is selected. The form's Tag picks the dialog's Tag, and other form Tags leave it
    ''' unset. A node must be selected, since SelectedNode is read without a check.
    ''' </summary>
    Sub RepetirSistema()

        Dim RS As New RepetirSistema
        Dim NT As TreeNode = TVParam.SelectedNode
        ' N1 is cleared before the dialog and tested after it closes. A non-empty value makes
        ' SeleccionarNó search for it from the node that was selected before the dialog.
        N1 = ""

        With RS
            If Me.Tag = "OrgFunc" Then
                .Tag = "RepetirSistema"
            ElseIf Me.Tag = "OrgFuncIndicador" Then
                .Tag = "RepetirSistemaIndicador"
            End If
            .SistemaOrigem.Tag = If(TVParam.SelectedNode.Level <> 0, TVParam.SelectedNode.Tag, "")
            .SistemaOrigem.Text = If(TVParam.SelectedNode.Level <> 0, TVParam.SelectedNode.Text, "")
            .ShowDialog()
            If N1 <> "" Then SeleccionarNó(NT, N1)
        End With

        TVParam.Select()
        TVParam.Focus()
    End Sub

#End Region

#Region "Selecionar Centro de Custo"

    ''' <summary>
    ''' Selects a cost-centre node by rebuilding its ancestry through CodCenCustoPai. One
    ''' CentroCusto object is reloaded at each step. After reversal the list runs from the top
    ''' ancestor to the requested code. An empty code exits at once.
    ''' </summary>
    Public Sub SeleccionarCentroCusto(CodCenCusto As String)

        If String.IsNullOrEmpty(CodCenCusto) Then Exit Sub

        Dim CenCusto As New ObsaRen.Parametros.CentroCusto
        Dim SelItemViewCC As New List(Of String)

        CenCusto.CodCenCusto = CodCenCusto
        Parametros.CarregarCentroCusto(CenCusto, "")
        SelItemViewCC.Add(CenCusto.CodCenCusto)

        While Not String.IsNullOrEmpty(CenCusto.CodCenCustoPai)
            CenCusto.CodCenCusto = CenCusto.CodCenCustoPai
            Parametros.CarregarCentroCusto(CenCusto, "")
            SelItemViewCC.Add(CenCusto.CodCenCusto)

        End While

        SelItemViewCC.Reverse()

        If SelItemViewCC.Count = 0 Then Exit Sub
        Try
            ' The descent starts at Nodes(0) and matches each level by Tag. First throws when a
            ' level is missing, and the empty Catch then stops silently, leaving the deepest
            ' matched node selected.
            TVParam.SelectedNode = TVParam.Nodes(0)

            For Each SelectedItem As String In SelItemViewCC

                TVParam.SelectedNode = (TVParam.SelectedNode.Nodes.OfType(Of TreeNode).First(Function(X) X.Tag.Equals(SelectedItem)))
                TVParam.SelectedNode.Expand()
                TVParam.SelectedNode.EnsureVisible()
            Next
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Selecionar Nó"

    ''' <summary>
    ''' For the NormaMateriais form Tag, only the direct children of Node are compared. For any
    ''' other Tag, the whole subtree is searched depth-first by recursion. Exit Sub ends only the
    ''' current call, so callers keep looping; if several nodes share CodNode, the last one visited
    ''' stays selected.
    ''' </summary>
    Sub SeleccionarNó(Node As TreeNode, CodNode As String)
        If Me.Tag = "NormaMateriais" Then
            If Not Node Is Nothing Then
                For Cont As Integer = 0 To (Node.Nodes.Count - 1)
                    If Node.Nodes.Item(Cont).Tag = CodNode Then
                        TVParam.SelectedNode = Node.Nodes(Cont)
                        TVParam.SelectedNode.Expand()
                        TVParam.Select()
                        Exit Sub
                    End If
                Next
            End If
        Else
            If Node.Tag = CodNode Then
                TVParam.SelectedNode = Node
                TVParam.SelectedNode.Expand()
                TVParam.Select()
                Exit Sub
            Else
                For Each Sub_Node As TreeNode In Node.Nodes
                    SeleccionarNó(Sub_Node, CodNode)
                Next
            End If
        End If
    End Sub

#End Region

#Region "Selecionar Sistema"

    ''' <summary>
    ''' Mirrors SeleccionarCentroCusto for systems, walking CodSistemaPai to build the root-first
    ''' path. For a system A&gt;B&gt;C, the list becomes [A,B,C], and the tree is descended from
    ''' Nodes(0) to C, expanding each level.
    ''' </summary>
    Public Sub SeleccionarSistema(CodSistema As String)

        If String.IsNullOrEmpty(CodSistema) Then Exit Sub

        Dim Sistema As New ObsaRen.Parametros.Sistema
        Dim SelItemViewSist As New List(Of String)

        Sistema.CodSistema = CodSistema
        Parametros.CarregarSistema(Sistema)
        SelItemViewSist.Add(Sistema.CodSistema)

        While Not String.IsNullOrEmpty(Sistema.CodSistemaPai)
            Sistema.CodSistema = Sistema.CodSistemaPai
            Parametros.CarregarSistema(Sistema)
            SelItemViewSist.Add(Sistema.CodSistema)

        End While

        SelItemViewSist.Reverse()

        If SelItemViewSist.Count = 0 Then Exit Sub
        Try
            TVParam.SelectedNode = TVParam.Nodes(0)

            For Each SelectedItem As String In SelItemViewSist

                ' A missing level makes First throw, which ends the selection at the last matched
                ' node without a message.
                TVParam.SelectedNode = (TVParam.SelectedNode.Nodes.OfType(Of TreeNode).First(Function(X) X.Tag.Equals(SelectedItem)))
                TVParam.SelectedNode.Expand()
                TVParam.SelectedNode.EnsureVisible()
            Next
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Tempo de Funcionamento do Sistema"

    ''' <summary>
    ''' Runs three checks in order, stopping at the first that applies. A gray node without icon 44
    ''' shows F1114. A gray node with 44 shows F5008. A node with any gray direct child shows F1114.
    ''' Only when all pass does it open Tempos with Tag "SistemasFunc" for the selected node;
    ''' selecting the root passes its empty Tag.
    ''' </summary>
    Sub TempoFuncionamentoSistema()
        Dim Sair As Boolean = False
        If Not TVParam.SelectedNode Is Nothing Then
            If TVParam.SelectedNode.ForeColor = Color.Gray And TVParam.SelectedNode.ImageIndex <> 44 Then
                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Sair = True
            End If

            If Not Sair AndAlso (TVParam.SelectedNode.ForeColor = Color.Gray And TVParam.SelectedNode.ImageIndex = 44) Then
                MsgBox(Funções.LoadString("F5008"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Sair = True
            End If

            If Not Sair AndAlso TVParam.SelectedNode.Nodes.OfType(Of TreeNode).FirstOrDefault(Function(X) X.ForeColor = Color.Gray) IsNot Nothing Then _
                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020")) : Sair = True

            If Sair = False Then
                Dim TS As New Tempos With {
                        .Tag = "SistemasFunc"
                    }
                TS.CodEntidade.Tag = TVParam.SelectedNode.Tag
                TS.CodEntidade.Text = TVParam.SelectedNode.Text
                TS.ShowDialog()
            End If
        Else
            ' Reached only when no node is selected.
            MsgBox(Funções.LoadString("F0312"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        TVParam.Select()
    End Sub

#End Region

#Region "Tempo de Indisponibilidade do Sistema"

    ''' <summary>
    ''' Uses the same checks and messages as TempoFuncionamentoSistema. The only difference is that
    ''' Tempos opens with Tag "SistemasInd".
    ''' </summary>
    Sub TempoIndisponibilidadeSistema()
        Dim Sair As Boolean = False
        If Not TVParam.SelectedNode Is Nothing Then
            If TVParam.SelectedNode.ForeColor = Color.Gray And TVParam.SelectedNode.ImageIndex <> 44 Then
                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Sair = True
            End If

            If Not Sair AndAlso (TVParam.SelectedNode.ForeColor = Color.Gray And TVParam.SelectedNode.ImageIndex = 44) Then
                MsgBox(Funções.LoadString("F5008"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Sair = True
            End If

            If Not Sair AndAlso TVParam.SelectedNode.Nodes.OfType(Of TreeNode).FirstOrDefault(Function(X) X.ForeColor = Color.Gray) IsNot Nothing Then _
                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020")) : Sair = True

            If Sair = False Then
                Dim TS As New Tempos With {
                        .Tag = "SistemasInd"
                    }
                TS.CodEntidade.Tag = TVParam.SelectedNode.Tag
                TS.CodEntidade.Text = TVParam.SelectedNode.Text
                TS.ShowDialog()
            End If
        Else
            MsgBox(Funções.LoadString("F0312"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        TVParam.Select()
    End Sub

#End Region

End Class
