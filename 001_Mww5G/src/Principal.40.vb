' Partial form class Principal holding menu actions that open either a print dialog or a
' registration dialog for the list shown in the main window, then bring the list view and status
' bar back in step. Print actions first pass a permission check. They then copy the focused
' record, the selected and total counts, and Principal's shared condition, filter and ordering
' values into the print form before showing it modally. Add actions open a Reg… form tagged with
' its mode, often seeded from the selected tree node. Afterwards they refresh the detail pane only
' when exactly one list item is selected, rewrite the status count and refocus the list.
' IncluirMaterialArmazem instead adds chosen articles to the current warehouse: it reads existing
' rows in one query, inserts missing ones and appends each added code to the shared print
' condition and filter state.
Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    Public Sub ImprimirObjectos()
        ' Nothing happens unless the PAR001 access check passes. Behaviour then splits on
        ' ModoVisualizacaoObjectos: "Lista" and "Arvore" each fill ImpObjecto, and any other value
        ' does nothing.
        If Funções.VerificarAcesso(Utilizador, "PAR001", True) Then
            If ModoVisualizacaoObjectos = "Lista" Then
                If LVPrincipal.SelectedItems.Count <> 0 Then
                    With ImpObjecto
                        ' OpUm shows the code and the description (column 1) of the first selected
                        ' row, while its Tag keeps only the code, which identifies the single
                        ' record to print.
                        .OpUm.Text = LVPrincipal.SelectedItems(0).Text & " - " & LVPrincipal.SelectedItems(0).SubItems(1).Text
                        .OpUm.Tag = LVPrincipal.SelectedItems(0).Text
                        ' Products AWW and AWWE use their own pair of caption strings; every other
                        ' product takes the Else branch.
                        If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                            .OpSel.Text = LVPrincipal.SelectedItems.Count & " " & Funções.LoadString("F3255")
                            .OpTodos.Text = LVPrincipal.Items.Count & " " & Funções.LoadString("F1520")
                        Else
                            .OpSel.Text = LVPrincipal.SelectedItems.Count & " " & Funções.LoadString("F3254")
                            .OpTodos.Text = LVPrincipal.Items.Count & " " & Funções.LoadString("F0196")
                        End If
                        ' The ///<-->/// marker is stripped from the copy handed to the print
                        ' form; the shared value in Principal keeps it.
                        .Condição = Principal.CondiçãoImpObjecto.Replace("///<-->///", "")
                        .Filtro = Principal.FObjecto
                        .OrdImprimir = Principal.OrdemAbrirObjecto
                        .ShowDialog()
                    End With
                Else
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        MsgBox(Funções.LoadString("F1524"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    Else
                        MsgBox(Funções.LoadString("F0193"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                End If
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                ' Level 0 is a root node, so a root-only selection counts as no selection and gets
                ' the same message as an empty list selection.
                If TVObjectos.SelectedNode IsNot Nothing AndAlso TVObjectos.SelectedNode.Level <> 0 Then
                    With ImpObjecto
                        .OpUm.Text = TVObjectos.SelectedNode.Text
                        .OpUm.Tag = TVObjectos.SelectedNode.Tag
                        If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                            ' Tree mode always offers exactly one selected object, so the count is
                            ' the literal 1.
                            .OpSel.Text = "1 " & Funções.LoadString("F3255")
                        Else
                            .OpSel.Text = "1 " & Funções.LoadString("F3254")
                        End If
                        ' The tree has no item count, so the status bar text, already formatted as
                        ' count plus label, is reused as the "all" caption.
                        .OpTodos.Text = StatusItem.Text
                        .Condição = Principal.CondiçãoImpObjecto.Replace("///<-->///", "")
                        .Filtro = Principal.FObjecto
                        .OrdImprimir = Principal.OrdemAbrirObjecto
                        .ShowDialog()
                    End With
                Else
                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        MsgBox(Funções.LoadString("F1524"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    Else
                        MsgBox(Funções.LoadString("F0193"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as ImprimirObjectos for the work order list, guarded by MAN001. The first entry
    ''' of SelectedObjects is cast to PrincipalOTObjListView to read Codigo and Descricao.
    ''' </summary>
    Public Sub ImprimirOT()
        If Funções.VerificarAcesso(Utilizador, "MAN001", True) Then
            If Me.LVPrincipalOT.SelectedObjects.Count <> 0 Then
                With ImpOT
                    .OpUm.Text = CType(Me.LVPrincipalOT.SelectedObjects(0), ObsaRen.PrincipalOTObjListView).Codigo & " - " & CType(Me.LVPrincipalOT.SelectedObjects(0), ObsaRen.PrincipalOTObjListView).Descricao
                    .OpUm.Tag = CType(Me.LVPrincipalOT.SelectedObjects(0), ObsaRen.PrincipalOTObjListView).Codigo
                    .OpSel.Text = Me.LVPrincipalOT.SelectedObjects.Count & " " & Funções.LoadString("F3016")
                    .OpTodos.Text = Me.LVPrincipalOT.Items.Count & " " & Funções.LoadString("F0050")
                    ' Unlike the objects case, the condition is passed through unchanged.
                    .Condição = Principal.CondiçãoImpOT
                    .Filtro = Principal.FOT
                    .OrdImprimir = Principal.OrdemAbrirOT
                    .ShowDialog()
                End With
            Else
                MsgBox(Funções.LoadString("F0430"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If
    End Sub
    Public Sub IncluirDocumentoCusto()
        ' The Tag tells the shared registration dialog which mode it is opened in.
        Dim Reg As New RegDocCusto With {.Tag = "IncluirCusto"}
        ' Only a level 1 tree node seeds the dialog, through its Tag as the document type; other
        ' levels leave the dialog unseeded.
        If Me.TVPrincipal.SelectedNode IsNot Nothing AndAlso Me.TVPrincipal.SelectedNode.Level = 1 Then Reg.CodTipoDocumento.Tag = Me.TVPrincipal.SelectedNode.Tag
        Reg.ShowDialog()
        Reg = Nothing
        With Me.LVPrincipal
            ' The detail refresh only runs for a single selection; with zero or several selected
            ' items the pane is left as it was.
            If .SelectedItems.Count = 1 Then SeleccionarTipoDocumento()

            If .Items.Count <> 0 Then
                StatusItem.Text = .Items.Count & " " & Funções.LoadString("F0421")
                LBLVLimpar.Enabled = True
            Else
                ' With an empty list the status text is cleared, but LBLVLimpar keeps whatever
                ' Enabled state it had.
                StatusItem.Text = ""
            End If
            .Select()
            .Focus()
        End With
    End Sub
    Public Sub IncluirEncomenda()
        Dim Reg As New RegEncomenda With {.Tag = "IncluirEncomenda"}
        ' As with cost documents, a level 1 node's Tag preselects the order type.
        If Me.TVPrincipal.SelectedNode IsNot Nothing AndAlso Me.TVPrincipal.SelectedNode.Level = 1 Then Reg.CodTipoEncomenda.Tag = Me.TVPrincipal.SelectedNode.Tag
        Reg.ShowDialog()
        Reg = Nothing
        ' Order counters are refreshed after the dialog closes and before the list is inspected.
        ActualizarNumeroEncomendas()
        With Me.LVPrincipal
            If .SelectedItems.Count = 1 Then SeleccionarTipoEncomenda()

            If .Items.Count <> 0 Then
                StatusItem.Text = .Items.Count & " " & Funções.LoadString("F2658")
                LBLVLimpar.Enabled = True
            Else
                StatusItem.Text = ""
            End If
            .Select()
            .Focus()
        End With
    End Sub
    Public Sub IncluirItemCustoAbastecimento()
        ' The four IncluirItemCusto methods differ only in the dialog type they open, and none
        ' seeds the dialog from the tree.
        Dim Reg As New RegAbast With {.Tag = "IncluirItemCusto"}
        Reg.ShowDialog()
        With Me.LVPrincipal
            ' The selected row's column 7 is passed to SeleccionarRubrica together with the tree's
            ' first root node; the row needs at least eight columns for this index.
            If .SelectedItems.Count = 1 Then SeleccionarRubrica(Me.TVPrincipal.Nodes(0), .SelectedItems.Item(0).SubItems(7).Text)

            If .Items.Count <> 0 Then
                StatusItem.Text = .Items.Count & " " & Funções.LoadString("F0101")
                LBLVLimpar.Enabled = True
            Else
                StatusItem.Text = ""
            End If
            .Select()
            .Focus()
        End With
    End Sub
    Public Sub IncluirItemCustoArtigo()
        Dim Reg As New RegArt With {.Tag = "IncluirItemCusto"}
        Reg.ShowDialog()
        With Me.LVPrincipal
            If .SelectedItems.Count = 1 Then SeleccionarRubrica(Me.TVPrincipal.Nodes(0), .SelectedItems.Item(0).SubItems(7).Text)

            If .Items.Count <> 0 Then
                StatusItem.Text = .Items.Count & " " & Funções.LoadString("F0101")
                LBLVLimpar.Enabled = True
            Else
                StatusItem.Text = ""
            End If
            .Select()
            .Focus()
        End With
    End Sub
    Public Sub IncluirItemCustoMaoObra()
        Dim Reg As New RegMO With {.Tag = "IncluirItemCusto"}
        Reg.ShowDialog()
        With Me.LVPrincipal
            If .SelectedItems.Count = 1 Then SeleccionarRubrica(Me.TVPrincipal.Nodes(0), .SelectedItems.Item(0).SubItems(7).Text)

            If .Items.Count <> 0 Then
                StatusItem.Text = .Items.Count & " " & Funções.LoadString("F0101")
                LBLVLimpar.Enabled = True
            Else
                StatusItem.Text = ""
            End If
            .Select()
            .Focus()
        End With
    End Sub
    Public Sub IncluirItemCustoOutro()
        Dim Reg As New RegOutro With {.Tag = "IncluirItemCusto"}
        Reg.ShowDialog()
        With Me.LVPrincipal
            If .SelectedItems.Count = 1 Then SeleccionarRubrica(Me.TVPrincipal.Nodes(0), .SelectedItems.Item(0).SubItems(7).Text)

            If .Items.Count <> 0 Then
                StatusItem.Text = .Items.Count & " " & Funções.LoadString("F0101")
                LBLVLimpar.Enabled = True
            Else
                StatusItem.Text = ""
            End If
            .Select()
            .Focus()
        End With
    End Sub
    Public Sub IncluirMaterialArmazem()
        Dim SaldoActual As Double = 0
        Dim ListaArtigos As New List(Of String)
        Dim Str As String = String.Empty
        Dim MS As New DataSet
        Dim Idioma As Integer = Propriedades.Idioma
        Dim intI1 As Integer = 0
        Dim Lista As New List(Of ListViewItem)
        Dim Contagem As Integer = 0
        Dim ArtMax As Double = 0
        Dim ArtMin As Double = 0

        ' A warehouse must be chosen first; otherwise only message F1942 is shown.
        If Not String.IsNullOrEmpty(Me.MateriaisArmazem.CodeText) Then
            With Principal.SelArtigos
                ' MultiArtigos lets the selector return several articles. Their Tags, the article
                ' codes, are collected in selection order, and the insert step later relies on
                ' that order.
                .MultiArtigos = True
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    For Each Linha In .LVParam.SelectedItems
                        ListaArtigos.Add(CType(Linha, ListViewItem).Tag)
                    Next
                End If
            End With
            ' When nothing was chosen no query runs, and MS stays the empty DataSet created above,
            ' with no tables.
            If ListaArtigos.Count <> 0 Then
                Me.Cursor = Cursors.WaitCursor
                Me.LVPrincipal.BeginUpdate()
                ' DoEvents lets the wait cursor paint before the query runs.
                Application.DoEvents()

                Str = ""
                For Each Artigo In ListaArtigos
                    ' Builds a quoted, comma-separated IN list after passing each code through
                    ' FixString: codes A1 and B2 give 'A1', 'B2'.
                    Str &= If(Str = "", "'", ", '") & Funções.FixString(Artigo) & "'"
                Next

                ' One query fetches every chosen article that already has a row in this warehouse,
                ' with its master description and unit.
                Str = "SELECT Artigos.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", Artigos.LocLzcArt, Artigos.SldExsArt, Artigos.SitMinArt, Artigos.SitMaxArt, MestreArtigos.UndArtigo, Artigos.CstMedArt " & _
                    "FROM (Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) " & _
                    "WHERE (Artigos.CodArtigo IN (" & Str & ") AND Artigos.CodArmaze = '" & Funções.FixString(Me.MateriaisArmazem.CodeText) & "') "

                MS = Funções.BDSelect(Str)
            End If

            Dim Saver As Boolean
            Dim Itm As ListViewItem
            ' Str is reused as the loop variable, so from here on it holds one article code at a
            ' time.
            For Each Str In ListaArtigos
                Saver = False
                ' Contagem rises before the empty check, so it stays equal to the 1-based position
                ' in ListaArtigos and matches the selector's SelectedItems order used at the
                ' insert step.
                Contagem += 1
                If Not String.IsNullOrEmpty(Str) Then
                    ' The search covers item text only, from index 0, with prefix matching off. An
                    ' article already listed is just selected and scrolled into view, and Saver
                    ' True skips both the lookup and the insert.
                    Itm = If(Me.LVPrincipal.Items.Count <> 0, Me.LVPrincipal.FindItemWithText(Str, False, 0, False), Nothing) 'Caso já exista
                    If Not Itm Is Nothing Then
                        intI1 = Itm.Index
                        If intI1 <> -1 Then
                            Me.LVPrincipal.Items(intI1).Selected = True
                            Me.LVPrincipal.Items(intI1).Focused = True
                            Me.LVPrincipal.Items(intI1).EnsureVisible()
                            Saver = True
                        End If
                    End If

                    If Not Saver Then
                        ' The lookup needs a result table; without one, control falls straight
                        ' through to the insert step.
                        If MS.Tables.Count <> 0 Then
                            Try
                                ' The query result is filtered in memory, so there is no database
                                ' round trip per article.
                                Dim DrTT() As DataRow = MS.Tables(0).Select("CodArtigo = '" & Funções.FixString(Str) & "'")

                                If DrTT.Length <> 0 Then
                                    Itm = New ListViewItem With {.Text = If(Not DrTT(0).IsNull("CodArtigo"), DrTT(0)("CodArtigo"), "")}
                                    Itm.SubItems.Add(DscParam.DscMestreArtigos(DrTT(0), Idioma, False))    'MestreArtigos.DesignacaoBreve
                                    Itm.SubItems.Add(If(Not DrTT(0).IsNull("LocLzcArt"), DrTT(0)("LocLzcArt"), ""))

                                    SaldoActual = If(Not DrTT(0).IsNull("SldExsArt"), DrTT(0)("SldExsArt"), 0)
                                    Itm.SubItems.Add(SaldoActual.ToString("#,##0.00"))

                                    ArtMin = If(Not DrTT(0).IsNull("SitMinArt"), DrTT(0)("SitMinArt"), 0)
                                    ArtMax = If(Not DrTT(0).IsNull("SitMaxArt"), DrTT(0)("SitMaxArt"), 0)
                                    Itm.SubItems.Add(If(Not DrTT(0).IsNull("UndArtigo"), DrTT(0)("UndArtigo"), "")) 'MestreArtigos.UndArtigo

                                    Itm.SubItems.Add(CDbl(If(Not DrTT(0).IsNull("CstMedArt"), DrTT(0)("CstMedArt"), 0)).ToString("#,##0.000"))

                                    ' With both limits zero the no-limits icon 35 is used;
                                    ' otherwise the balance is compared with the minimum only.
                                    ' With min 10 and max 50, a balance of 12 gives 30, 10 gives
                                    ' 31 and 8 gives 32.
                                    If ArtMax = 0 And ArtMin = 0 Then
                                        Itm.ImageIndex = 35
                                    ElseIf SaldoActual > ArtMin Then
                                        Itm.ImageIndex = 30
                                    ElseIf SaldoActual = ArtMin Then
                                        Itm.ImageIndex = 31
                                    ElseIf SaldoActual < ArtMin Then
                                        Itm.ImageIndex = 32
                                    End If

                                    Itm.Selected = True
                                    Itm.Focused = True
                                    Lista.Add(Itm)

                                    ' Each added article ORs a warehouse-and-code clause onto the
                                    ' shared print condition; the first clause gets no OR prefix.
                                    Principal.CondiçãoImpMateriaisArmazem = Principal.CondiçãoImpMateriaisArmazem & _
                                        If(Principal.CondiçãoImpMateriaisArmazem = "", "", "OR ") & "({Artigos.CodArmaze} = '" & Funções.FixString(Me.MateriaisArmazem.CodeText) & "' AND {Artigos.CodArtigo} = '" & Funções.FixString(Str) & "') "
                                    ' The parameter and value lists grow in step, one entry per
                                    ' article, and FMateriaisArmazem gains one newline-separated
                                    ' line with the same pair.
                                    Principal.FMateriaisArmazemParam.Add("F0204")
                                    Principal.FMateriaisArmazemValor.Add(Str.Trim)
                                    Principal.FMateriaisArmazem = Principal.FMateriaisArmazem & If(Principal.FMateriaisArmazem = "", "", System.Environment.NewLine) _
                                    & Funções.FixString("F0204") & " " & Str.Trim

                                    Saver = True
                                End If
                            Catch ex As Exception
                                ' Any exception in the lookup leaves Saver False, so the article
                                ' goes on to the insert step below.
                                Saver = False
                            End Try
                        End If
                    End If

                    ' Reached when the article has no row for this warehouse. A new Artigos row is
                    ' created with zero balance, limits, safety stock and average cost.
                    If Not Saver Then
                        ' Dim clsParam(6) gives seven elements, indices 0 to 6, one per inserted
                        ' column.
                        Dim clsParam(6) As ObsaRen.Functions.Param 'Vai criar um novo artigo, de outra forma não tem graça

                        clsParam(0).Campo = "CodArtigo"
                        clsParam(0).Tipo = DbType.String
                        clsParam(0).Valor = Str

                        clsParam(1).Campo = "CodArmaze"
                        clsParam(1).Tipo = DbType.String
                        clsParam(1).Valor = Me.MateriaisArmazem.CodeText

                        clsParam(2).Campo = "SldExsArt"
                        clsParam(2).Tipo = DbType.Double
                        clsParam(2).Valor = 0

                        clsParam(3).Campo = "SitMaxArt"
                        clsParam(3).Tipo = DbType.Double
                        clsParam(3).Valor = 0

                        clsParam(4).Campo = "SitMinArt"
                        clsParam(4).Tipo = DbType.Double
                        clsParam(4).Valor = 0

                        clsParam(5).Campo = "StkSegArt"
                        clsParam(5).Tipo = DbType.Double
                        clsParam(5).Valor = 0

                        clsParam(6).Campo = "CstMedArt"
                        clsParam(6).Tipo = DbType.Double
                        clsParam(6).Valor = 0

                        ' The list row is only built when the insert reports success; on failure
                        ' the article is skipped.
                        If Funções.BDInserir("Artigos", clsParam) Then
                            Itm = New ListViewItem With {.Text = Str.Trim}
                            ' Description and unit come from the selector's row at this article's
                            ' position, since no joined master data was read for it.
                            Itm.SubItems.Add(Principal.SelArtigos.LVParam.SelectedItems.Item(Contagem - 1).SubItems(1).Text) 'MestreArtigos.DesignacaoBreve
                            Itm.SubItems.Add("")
                            Itm.SubItems.Add(0.0.ToString("#,##0.00"))
                            Itm.SubItems.Add(Principal.SelArtigos.LVParam.SelectedItems.Item(Contagem - 1).SubItems(2).Text) 'MestreArtigos.UndArtigo
                            Itm.SubItems.Add(0.0.ToString("#,##0.000"))
                            ' The zero limits put the new row under the same no-limits icon as the
                            ' zero-min, zero-max case above.
                            Itm.ImageIndex = 35
                            Itm.Selected = True
                            Itm.Focused = True
                            Lista.Add(Itm)

                            Saver = True

                            Principal.CondiçãoImpMateriaisArmazem = Principal.CondiçãoImpMateriaisArmazem & _
                                    If(Principal.CondiçãoImpMateriaisArmazem = "", "", "OR ") & "({Artigos.CodArmaze} = '" & Funções.FixString(Me.MateriaisArmazem.CodeText) & "' AND {Artigos.CodArtigo} = '" & Funções.FixString(Str) & "') "
                            Principal.FMateriaisArmazemParam.Add("F0204")
                            Principal.FMateriaisArmazemValor.Add(Str.Trim)
                            Principal.FMateriaisArmazem = Principal.FMateriaisArmazem & If(Principal.FMateriaisArmazem = "", "", System.Environment.NewLine) _
                            & Funções.FixString("F0204") & " " & Str.Trim
                        End If
                    End If

                End If
            Next
            MS.Clear()

            With Me.LVPrincipal
                ' All new rows are added in one AddRange after the loop, so the single-selection
                ' check below sees existing and new selections together.
                .Items.AddRange(Lista.ToArray)
                If .SelectedItems.Count = 1 Then SeleccionarNormaMateriais()

                If .Items.Count <> 0 Then
                    StatusItem.Text = .Items.Count & " " & Funções.LoadString("F0431")
                    LBLVLimpar.Enabled = True
                Else
                    StatusItem.Text = ""
                End If
                .EndUpdate()
                .Select()
                .Focus()
            End With

            Me.Cursor = Cursors.Default
        Else
            MsgBox(Funções.LoadString("F1942"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

    End Sub
    Public Sub IncluirMaterialMestreArtigos()
        Dim Reg As New RegMaterialMestreArtigos With {.Tag = "IncluirMaterial"}
        ' Fields are seeded from the selected node and its ancestors. Level 1 gives the class,
        ' level 2 a family under its parent class, and level 3 a subfamily under family and class.
        ' Level 0 or no selection leaves them blank.
        If Me.TVPrincipal.SelectedNode IsNot Nothing Then
            If Me.TVPrincipal.SelectedNode.Level = 1 Then
                Reg.CodClasse.Text = Me.TVPrincipal.SelectedNode.Tag
            ElseIf Me.TVPrincipal.SelectedNode.Level = 2 Then
                Reg.CodClasse.Text = Me.TVPrincipal.SelectedNode.Parent.Tag
                Reg.CodFamilia.Text = Me.TVPrincipal.SelectedNode.Tag
            ElseIf Me.TVPrincipal.SelectedNode.Level = 3 Then
                Reg.CodClasse.Text = Me.TVPrincipal.SelectedNode.Parent.Parent.Tag
                Reg.CodFamilia.Text = Me.TVPrincipal.SelectedNode.Parent.Tag
                Reg.CodSubFamilia.Text = Me.TVPrincipal.SelectedNode.Tag
            End If
        End If
        Reg.ShowDialog()
        Reg = Nothing
        With Me.LVPrincipal
            ' Refreshes the materials detail only when exactly one row is selected after the
            ' dialog closes.
            If .SelectedItems.Count = 1 Then SeleccionarNormaMateriais()

            If .Items.Count <> 0 Then
                StatusItem.Text = .Items.Count & " " & Funções.LoadString("F0431")
                LBLVLimpar.Enabled = True
            Else
                StatusItem.Text = ""
            End If
            .Select()
            .Focus()
        End With
    End Sub
End Class
