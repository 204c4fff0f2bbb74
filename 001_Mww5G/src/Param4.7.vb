' Fills the form's list views from database queries that depend on the current tree selection. The
' CarregarDados methods read the selected TVParam node and clear any active filter. They turn the
' node's level and Tag, plus its parents' Tags, into a SQL condition fragment and pass it to a
' loader. CarregarArtigosMestreArtigos and CarregarArtigosSubstitutosArmazem are two such loaders:
' each runs its query, builds ListViewItems in a list, adds them in one batch and re-sorts.
' ModoVisualizacaoArtigosTV decides both the query shape and the column layout, and CSParam and
' CSSubstitutos are reattached as sorters after every load. The substitutes loader reads the row
' selected in LVParam, so the articles list must be filled and a row selected first.
Imports ObsaRen
Imports ObsaRen.Extensions
Imports ObsaRen.NamespaceMWW

Partial Public Class Param4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads articles into LVParam using the caller's Condicao fragment, which is placed straight
    ''' after the FROM clause. Tree fragments start with "AND" and end with a space, so the
    ''' per-employee "AND ARQ03Func..." clause, which has no leading space, can follow directly.
    ''' </summary>
    Public Sub CarregarArtigosMestreArtigos(Condicao As String)
        Dim SQLSelect = String.Empty
        Dim Item As ListViewItem
        Dim lstListViewItems = New List(Of ListViewItem)

        ' The sorter is removed and BeginUpdate is called before the rows are added, so AddRange
        ' does not re-sort or redraw on every insert. Both are undone once, in the block after the
        ' Using.
        Me.Cursor = Cursors.WaitCursor
        LVParam.Items.Clear()
        LVParam.ListViewItemSorter = Nothing
        LVParam.BeginUpdate()
        StatusLabel.Text = ""
        Application.DoEvents()

        ' The two modes select different columns, and the loop below mirrors that. In
        ' ArtigosObjeto mode the columns are object, article, description, organ, unit and cost;
        ' in NormaMateriais mode they are article, description, unit and cost. Any code that reads
        ' subitems by index must follow the active mode. Any other mode value leaves SQLSelect
        ' empty.
        If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then

            ' When the user's NroNormaMateriais is non-zero, rows are limited to classes, families
            ' and subfamilies linked to the user's employee code through ARQ03Func.
            SQLSelect = "SELECT DISTINCT Objectos.CodObjeto, Auxpeca.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", " & DscParam.DscOrgao(Idioma) & ", MestreArtigos.UndArtigo, MestreArtigos.CstMedArt, MestreArtigos.FlgArtIna FROM ((((Auxpeca LEFT JOIN Objectos ON Auxpeca.CodObjeto = Objectos.CodObjeto) LEFT JOIN Orgaos ON Auxpeca.UltAptOrg = Orgaos.UltAptOrg) LEFT JOIN MestreArtigos ON Auxpeca.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " & Condicao & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'", "")
        ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
            SQLSelect = "SELECT DISTINCT MestreArtigos.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", MestreArtigos.UndArtigo, MestreArtigos.CstMedArt, MestreArtigos.FlgArtIna FROM (MestreArtigos LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " & Condicao & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'", "")
        End If

        Using dtsParam = Funções.BDSelect(SQLSelect)

            ' The Try covers only the row loop, so an error on any row discards every item built
            ' so far: AddRange runs only after the loop finishes, and the error is shown in an
            ' Erro dialog.
            If dtsParam.Tables.Count <> 0 Then
                Try
                    With dtsParam.Tables(0)
                        For Each Registo As DataRow In .Rows
                            ' The Tag always holds CodArtigo, even in ArtigosObjeto mode, where
                            ' Text shows the object code. Code that needs the article code should
                            ' read the Tag.
                            Item = New ListViewItem With {.Tag = If(Not Registo.IsNull("CodArtigo"), Registo.Item("CodArtigo"), "")}
                            If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
                                Item.Text = If(Not Registo.IsNull("CodObjeto"), Registo.Item("CodObjeto"), "")
                                Item.SubItems.Add((If(Not Registo.IsNull("CodArtigo"), Registo.Item("CodArtigo"), "")))
                            ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
                                Item.Text = If(Not Registo.IsNull("CodArtigo"), Registo.Item("CodArtigo"), "")
                            End If
                            Item.SubItems.Add(DscParam.DscMestreArtigos(Registo, Idioma, False))
                            If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
                                Item.SubItems.Add(DscParam.DscOrgao(Registo, Idioma, False))
                            End If
                            Item.SubItems.Add(If(Not Registo.IsNull("UndArtigo"), Registo.Item("UndArtigo"), ""))
                            ' A null cost becomes 0. The value is shown with three decimals and
                            ' thousands grouping, so 1234.5 appears as "1,234.500" under a culture
                            ' that uses comma grouping and a dot for decimals.
                            Item.SubItems.Add(CDbl(If(Not Registo.IsNull("CstMedArt"), Registo.Item("CstMedArt"), 0)).ToString("#,##0.000"))
                            ' Rows flagged inactive are drawn in gray with image 29, and all other
                            ' rows use image 2. A null flag counts as active.
                            Item.ForeColor = If(Not Registo.IsNull("FlgArtIna") AndAlso CBool(Registo.Item("FlgArtIna")), Color.Gray, SystemColors.ControlText)
                            Item.ImageIndex = If(Not Registo.IsNull("FlgArtIna") AndAlso CBool(Registo.Item("FlgArtIna")), 29, 2)

                            lstListViewItems.Add(Item)
                        Next
                    End With

                    LVParam.Items.AddRange(lstListViewItems.ToArray)

                Catch ex As Exception
                    Dim F = New Erro With {.Produto = Principal.Produto}
                    F.CodErro.Text = ex.Message
                    F.ShowDialog()
                End Try
            End If

            ' The dataset is cleared before the Using block disposes it.
            dtsParam.Clear()

        End Using

        ' The sorter is reattached and Sort runs once, so the list keeps the column and order that
        ' CSParam held before the reload. EndUpdate balances the BeginUpdate above.
        With Me.LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            .EndUpdate()
            ' The count and the enabled state of both clear commands follow the final item count.
            ' An empty result also shows an information message.
            StatusLabel.Text = If(.Items.Count <> 0, $"{ .Items.Count } {Funções.LoadString("F0431")}", "")
            Limpar.Enabled = .Items.Count <> 0
            LimparMenuItem.Enabled = .Items.Count <> 0
            If .Items.Count = 0 Then MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End With
        Funções.RedimListView(Me.LVParam)

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Fills LVSubstitutos with the substitutes of the article in the first selected LVParam row,
    ''' limited to the warehouse held in CodObjecto.Tag. A selection in LVParam is required, because
    ''' SelectedItems(0) is read while the query is built.
    ''' </summary>
    Public Sub CarregarArtigosSubstitutosArmazem()
        Dim SQLSelect = String.Empty
        Dim Item As ListViewItem
        Dim lstListViewItems = New List(Of ListViewItem)

        Dim StkActual As Double
        Dim StkSeguranca As Double
        Dim StkMinimo As Double

        ' These are reset once here and then overwritten for every row. A null stock column
        ' becomes 0 rather than keeping the previous row's value.
        StkActual = 0 : StkSeguranca = 0 : StkMinimo = 0

        LVSubstitutos.Items.Clear()
        LVSubstitutos.ListViewItemSorter = Nothing
        LVSubstitutos.BeginUpdate()
        Application.DoEvents()

        ' The WHERE clause starts right after the join, so the optional employee clause is
        ' appended after a trailing space. Stock levels and cost come from the warehouse table
        ' Artigos, while unit and description come from MestreArtigos.
        SQLSelect = "SELECT DISTINCT Substitutos.CodArtSbs, " & DscParam.DscMestreArtigos(Idioma) & ", Substitutos.TxtArtSbs, MestreArtigos.UndArtigo, Artigos.SldExsArt, Artigos.CstMedArt, Artigos.SitMinArt, Artigos.StkSegArt, Artigos.FlgArtIna FROM (((Substitutos LEFT JOIN Artigos ON Substitutos.CodArtSbs = Artigos.CodArtigo) LEFT JOIN MestreArtigos ON Substitutos.CodArtSbs = MestreArtigos.CodArtigo) LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) WHERE Artigos.CodArmaze = '" & Funções.FixString(Me.CodObjecto.Tag) & "' AND Substitutos.CodArtigo = '" & Funções.FixString(LVParam.SelectedItems(0).Text) & "' " & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'", "")

        Using dtsParam = Funções.BDSelect(SQLSelect)

            If dtsParam.Tables.Count <> 0 Then
                Try
                    With dtsParam.Tables(0)
                        For Each Registo As DataRow In .Rows
                            Item = New ListViewItem With {.Text = If(Not Registo.IsNull("CodArtSbs"), Registo.Item("CodArtSbs"), "")}
                            Item.SubItems.Add(DscParam.DscMestreArtigos(Registo, Idioma, False))
                            Item.SubItems.Add(If(Not Registo.IsNull("TxtArtSbs"), Registo.Item("TxtArtSbs"), ""))
                            StkActual = If(Not Registo.IsNull("SldExsArt"), Registo.Item("SldExsArt"), 0)
                            Item.SubItems.Add(StkActual.ToDecimal)
                            StkMinimo = If(Not Registo.IsNull("SitMinArt"), Registo.Item("SitMinArt"), 0)
                            StkSeguranca = If(Not Registo.IsNull("StkSegArt"), Registo.Item("StkSegArt"), 0)
                            Item.SubItems.Add(If(Not Registo.IsNull("UndArtigo"), Registo.Item("UndArtigo"), ""))

                            Item.SubItems.Add(CDbl(If(Not Registo.IsNull("CstMedArt"), Registo.Item("CstMedArt"), 0)).ToString("#,##0.000"))
                            ' The icon depends on the stock level. Inactive rows are gray with
                            ' image 29. Otherwise a zero minimum gives 35. Stock above the minimum
                            ' gives 30, stock at or below the minimum but above safety stock gives
                            ' 31, and anything lower gives 32. For example, with minimum 10 and
                            ' safety 4, stock 12 gives 30, stock 6 gives 31 and stock 3 gives 32.
                            If Not Registo.IsNull("FlgArtIna") AndAlso CBool(Registo.Item("FlgArtIna")) Then
                                Item.ForeColor = Color.Gray
                                Item.ImageIndex = 29
                            Else
                                Item.ForeColor = SystemColors.WindowText
                                If StkMinimo = 0 Then
                                    Item.ImageIndex = 35
                                ElseIf StkActual > StkMinimo Then
                                    Item.ImageIndex = 30
                                ElseIf StkActual <= StkMinimo And StkActual > StkSeguranca Then
                                    Item.ImageIndex = 31
                                ElseIf StkActual <= StkMinimo Then
                                    Item.ImageIndex = 32
                                End If
                            End If

                            lstListViewItems.Add(Item)
                        Next
                    End With

                    LVSubstitutos.Items.AddRange(lstListViewItems.ToArray)
                Catch ex As Exception
                    Dim F = New Erro With {.Produto = Principal.Produto}
                    F.CodErro.Text = ex.Message
                    F.ShowDialog()
                End Try
            End If

            dtsParam.Clear()

        End Using

        ' Unlike the articles loader, this one leaves the wait cursor, status label and clear
        ' commands untouched.
        With Me.LVSubstitutos
            .ListViewItemSorter = CSSubstitutos
            .Sort()
            .SetSortIcon(CSSubstitutos.SortColumn, CSSubstitutos.Order)
            .EndUpdate()
        End With
        Funções.RedimListView(Me.LVSubstitutos)

    End Sub

    ''' <summary>
    ''' Loads warehouse articles for the warehouse in CodObjecto.Tag. With no warehouse set, it
    ''' shows a message and moves focus to CodObjecto instead of querying.
    ''' </summary>
    Public Sub CarregarDadosArmazem()
        Dim Condicao = String.Empty

        If Not String.IsNullOrEmpty(Me.CodObjecto.Tag) Then
            If Me.TVParam.SelectedNode Is Nothing Then Exit Sub
            If Filtro Then LimparFiltro()

            ' The node level selects the filter. In ArtigosObjeto mode, level 1 is an object type
            ' and level 2 is an object. Level 3 is an organ under its parent object, compared as
            ' an unquoted number written in invariant culture. In NormaMateriais mode, levels 1 to
            ' 3 walk up the parents to build class, family and subfamily. Level 0 adds no filter.
            If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
                If Me.TVParam.SelectedNode.Level = 1 Then
                    Condicao = "AND Objectos.CodTipObj = '" & Funções.FixString(Me.TVParam.SelectedNode.Tag) & "' "
                ElseIf Me.TVParam.SelectedNode.Level = 2 Then
                    Condicao = "AND Objectos.CodObjeto = '" & Funções.FixString(Me.TVParam.SelectedNode.Tag) & "' "
                ElseIf Me.TVParam.SelectedNode.Level = 3 Then
                    Condicao = "AND Objectos.CodObjeto = '" & Funções.FixString(Me.TVParam.SelectedNode.Parent.Tag) & "' AND Auxpeca.UltAptOrg = " & CLng(Me.TVParam.SelectedNode.Tag).ToString(Globalization.CultureInfo.InvariantCulture) & " "
                End If
            ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
                If Me.TVParam.SelectedNode.Level = 1 Then
                    Condicao = "AND MestreArtigos.CodClasse = '" & Funções.FixString(Me.TVParam.SelectedNode.Tag) & "' "
                ElseIf Me.TVParam.SelectedNode.Level = 2 Then
                    Condicao = "AND MestreArtigos.CodClasse = '" & Funções.FixString(Me.TVParam.SelectedNode.Parent.Tag) & "' AND MestreArtigos.CodFamLia = '" & Funções.FixString(Me.TVParam.SelectedNode.Tag) & "' "
                ElseIf Me.TVParam.SelectedNode.Level = 3 Then
                    Condicao = "AND MestreArtigos.CodClasse = '" & Funções.FixString(Me.TVParam.SelectedNode.Parent.Parent.Tag) & "' AND MestreArtigos.CodFamLia = '" & Funções.FixString(Me.TVParam.SelectedNode.Parent.Tag) & "' AND MestreArtigos.CodSubFml = '" & Funções.FixString(Me.TVParam.SelectedNode.Tag) & "' "
                End If
            End If

            ' The tree fragment is appended after the text returned by VerificarArtigosArmazem and
            ' relies on that text to come first, because the fragment begins with "AND".
            CarregarArtigosArmazem(VerificarArtigosArmazem() & Condicao)
        Else
            MsgBox(Funções.LoadString("F1942"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodObjecto.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Builds the cost-document condition on top of the login filter from FiltroLoginDocCusto. The
    ''' connector is "AND " if that filter already contains WHERE, and "WHERE " otherwise.
    ''' </summary>
    Public Sub CarregarDadosDocumentosCusto()
        If Me.TVParam.SelectedNode Is Nothing Then Exit Sub
        Dim Condicao As String = FiltroLogin.FiltroLoginDocCusto(False)
        If Filtro Then LimparFiltro()

        With Me.TVParam.SelectedNode
            Condicao &= If(Condicao.Contains("WHERE"), "AND ", "WHERE ")
            ' The JET and SQL branches differ only in the boolean literal, True versus 1. If
            ' MotorBD is any other value, only the connector is appended. Level 0 covers every
            ' movement type, and deeper nodes repeat the node's CodTipMov in both halves of the
            ' OR.
            If .Level = 0 Then
                If Propriedades.MotorBD = "JET" Then
                    Condicao &= "(Gastos.FlgActivo IS NULL OR Gastos.FlgActivo = True) OR (Gastos.StaDocCst = 'N' AND  (Gastos.FlgActivo IS NULL OR Gastos.FlgActivo = True)) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao &= "(Gastos.FlgActivo IS NULL OR Gastos.FlgActivo = 1) OR (Gastos.StaDocCst = 'N' AND  (Gastos.FlgActivo IS NULL OR Gastos.FlgActivo = 1)) "
                End If
            Else
                If Propriedades.MotorBD = "JET" Then
                    Condicao &= "Gastos.CodTipMov = '" & Funções.FixString(.Tag) & "' AND (Gastos.FlgActivo IS NULL OR Gastos.FlgActivo = True) OR (Gastos.StaDocCst = 'N' AND Gastos.CodTipMov = '" & Funções.FixString(.Tag) & "' AND (Gastos.FlgActivo IS NULL OR Gastos.FlgActivo = True)) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao &= "Gastos.CodTipMov = '" & Funções.FixString(.Tag) & "' AND (Gastos.FlgActivo IS NULL OR Gastos.FlgActivo = 1) OR (Gastos.StaDocCst = 'N' AND Gastos.CodTipMov = '" & Funções.FixString(.Tag) & "' AND (Gastos.FlgActivo IS NULL OR Gastos.FlgActivo = 1)) "
                End If
            End If
        End With

        CarregarDocumentosCusto(Condicao)
    End Sub

    Public Sub CarregarDadosDocumentosEntrada()
        Dim Condicao As String

        If Me.TVParam.SelectedNode Is Nothing Then Exit Sub
        If Filtro Then LimparFiltro()

        ' The root node (level 0) loads every entry document, and any other node limits the load
        ' to its movement type.
        Condicao = If(Me.TVParam.SelectedNode.Level <> 0, "AND Entradas.CodTipMov = '" & Funções.FixString(Me.TVParam.SelectedNode.Tag) & "' ", "")

        CarregarDocumentosEntrada(Condicao)
    End Sub

    Public Sub CarregarDadosEncomendas()
        ' With no node selected, this shows a message instead of loading.
        If Me.TVParam.SelectedNode Is Nothing Then
            MsgBox(Funções.LoadString("F2662"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        Else
            If Filtro Then LimparFiltro()
            If VerificarEstadoEncomenda() Then
                ' The type filter is appended to the CondEncomenda field rather than a local, so
                ' it adds to whatever that field holds when CarregarEncomendas reads it. Nothing
                ' loads unless VerificarEstadoEncomenda returns True.
                If Me.TVParam.SelectedNode.Level <> 0 Then CondEncomenda &= "AND ReqEnc.CodTipRqc = '" & Funções.FixString(Me.TVParam.SelectedNode.Tag) & "' "
                CarregarEncomendas()
            End If
        End If
    End Sub

    Public Sub CarregarDadosFerramentas()
        Dim Condicao = String.Empty

        If Me.TVParam.SelectedNode Is Nothing Then
            MsgBox(Funções.LoadString("F0312"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        Else
            If Filtro Then LimparFiltro()
            ' Matches the node's code exactly, or through a LIKE operand built from the code plus
            ' a dot and passed through ToChildTree. The fragment is wrapped in parentheses so the
            ' OR does not escape the conditions it is combined with.
            If Me.TVParam.SelectedNode.Level <> 0 Then Condicao = "AND (Objectos.CodSistem = '" & Funções.FixString(Me.TVParam.SelectedNode.Tag) & "' OR Objectos.CodSistem LIKE '" & Funções.FixString(Me.TVParam.SelectedNode.Tag & ".").ToChildTree & "') "
            CarregarFerramentas(Condicao, True)
        End If
    End Sub

    Public Sub CarregarDadosFMP()
        Dim Condicao = String.Empty
        If Me.TVParam.SelectedNode Is Nothing Then Exit Sub
        If Filtro Then LimparFiltro()

        With Me.TVParam.SelectedNode
            ' The fragment starts with WHERE here and is always limited to CódigoObjecto. Level 1
            ' nests a TipTrabalho subquery inside IN, level 2 filters by a single work type, and
            ' deeper levels leave Condicao empty.
            Select Case .Level
                Case 0
                    Condicao = "WHERE CodObjeto = '" & Funções.FixString(CódigoObjecto) & "' "
                Case 1
                    Condicao = "SELECT CodTipTrb FROM TipTrabalho WHERE CodTipMan = '" & Funções.FixString(.Tag) & "'"
                    Condicao = "WHERE CodTipTrb IN (" & Condicao & ") AND CodObjeto = '" & Funções.FixString(CódigoObjecto) & "' "
                Case 2
                    Condicao = "WHERE CodTipTrb = '" & Funções.FixString(.Tag) & "' AND CodObjeto = '" & Funções.FixString(CódigoObjecto) & "' "
            End Select
        End With

        CarregarFMP(Condicao)
    End Sub

    Public Sub CarregarDadosFuncionarios()
        Dim Condicao = String.Empty

        If Me.TVParam.SelectedNode Is Nothing Then
            MsgBox(Funções.LoadString("F0313"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        Else
            If Filtro Then LimparFiltro()
            If Me.TVParam.SelectedNode.Level <> 0 Then Condicao = "AND (Funcionario.CodEspCld = '" & Funções.FixString(Me.TVParam.SelectedNode.Tag) & "' OR Funcionario.CodEspCld LIKE '" & Funções.FixString(Me.TVParam.SelectedNode.Tag & ".").ToChildTree & "') "
            ' Me.Tag selects the loader. Any value other than these two clears the filter and then
            ' loads nothing.
            If Me.Tag = "Funcionarios" Then
                CarregarFuncionarios(Condicao)
            ElseIf Me.Tag = "FuncionariosOT" Then
                CarregarFuncionariosOT(Condicao)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same level-to-condition mapping as CarregarDadosArmazem but needs no warehouse. The
    ''' result goes to CarregarArtigosMestreArtigos, after the text from
    ''' VerificarArtigosMestreArtigos.
    ''' </summary>
    Public Sub CarregarDadosMateriais()
        Dim Condicao = String.Empty

        If Me.TVParam.SelectedNode Is Nothing Then Exit Sub
        If Filtro Then LimparFiltro()

        If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
            If Me.TVParam.SelectedNode.Level = 1 Then
                Condicao = "AND Objectos.CodTipObj = '" & Funções.FixString(Me.TVParam.SelectedNode.Tag) & "' "
            ElseIf Me.TVParam.SelectedNode.Level = 2 Then
                Condicao = "AND Objectos.CodObjeto = '" & Funções.FixString(Me.TVParam.SelectedNode.Tag) & "' "
            ElseIf Me.TVParam.SelectedNode.Level = 3 Then
                Condicao = "AND Objectos.CodObjeto = '" & Funções.FixString(Me.TVParam.SelectedNode.Parent.Tag) & "' AND Auxpeca.UltAptOrg = " & CLng(Me.TVParam.SelectedNode.Tag).ToString(Globalization.CultureInfo.InvariantCulture) & " "
            End If
        ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
            If Me.TVParam.SelectedNode.Level = 1 Then
                Condicao = "AND MestreArtigos.CodClasse = '" & Funções.FixString(Me.TVParam.SelectedNode.Tag) & "' "
            ElseIf Me.TVParam.SelectedNode.Level = 2 Then
                Condicao = "AND MestreArtigos.CodClasse = '" & Funções.FixString(Me.TVParam.SelectedNode.Parent.Tag) & "' AND MestreArtigos.CodFamLia = '" & Funções.FixString(Me.TVParam.SelectedNode.Tag) & "' "
            ElseIf Me.TVParam.SelectedNode.Level = 3 Then
                Condicao = "AND MestreArtigos.CodClasse = '" & Funções.FixString(Me.TVParam.SelectedNode.Parent.Parent.Tag) & "' AND MestreArtigos.CodFamLia = '" & Funções.FixString(Me.TVParam.SelectedNode.Parent.Tag) & "' AND MestreArtigos.CodSubFml = '" & Funções.FixString(Me.TVParam.SelectedNode.Tag) & "' "
            End If
        End If
        CarregarArtigosMestreArtigos(VerificarArtigosMestreArtigos() & Condicao)
    End Sub

End Class
