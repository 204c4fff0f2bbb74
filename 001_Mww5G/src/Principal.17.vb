' These main-window routines refresh the counts on the order and work-order checkboxes, rebuild
' the tree while keeping its selected path, open modal dialogs, and narrow the main list view
' through an ABC analysis dialog. Counts are read from the shared NroEncomendas and NroOTS
' objects, and captions are built from Funções.LoadString text. The two ABC routines replace the
' list contents and rebuild two filter strings. One is a WHERE clause and the other uses
' {Table.Field} syntax. They also rebuild the parallel Param/Valor description lists. Most
' routines end by returning focus to the list or tree that matches ModoVisualizacaoObjectos.
Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    'Funções ObsaRen

    'Propriedades ObsaRen

    'Propriedades Form

    Public Sub ActualizarNumeroEncomendas()
        ' Each caption is the loaded label, plus the count in parentheses only when it is nonzero.
        ' A count of 3 gives "label (3)" and a count of 0 gives the bare label.
        CBEncDraft.Text = Funções.LoadString("F5125") & If(NroEncomendas.EmPreparacao <> 0, " (" & NroEncomendas.EmPreparacao & ")", "")
        CBEncPrep.Text = Funções.LoadString("F2689") & If(NroEncomendas.Preparadas <> 0, " (" & NroEncomendas.Preparadas & ")", "")
        CBEncEmitidas.Text = Funções.LoadString("F2690") & If(NroEncomendas.Emitidas <> 0, " (" & NroEncomendas.Emitidas & ")", "")
        CBEncRecPar.Text = Funções.LoadString("F2691") & If(NroEncomendas.RecParcial <> 0, " (" & NroEncomendas.RecParcial & ")", "")
        CBEncRecTot.Text = Funções.LoadString("F2692") & If(NroEncomendas.RecTotal <> 0, " (" & NroEncomendas.RecTotal & ")", "")
    End Sub

    Public Sub ActualizarNumeroOT()
        Dim Param As ObsaRen.OTParam = Propriedades.OTParam
        ' Whether the executed and approved checkboxes are shown depends on the work-order
        ' parameters, and the hidden states are folded away below.
        CBOTExecutada.Visible = Param.EstadoExecutar
        CBOTAprovada.Visible = Param.EstadoAprovar

        ' When the executed state is hidden but executed orders are counted, those orders are
        ' added to the in-progress count. Rows with Estado "R" are then moved to "EM", so the
        ' counters and the list rows agree.
        If Not CBOTExecutada.Visible AndAlso NroOTS.Executadas <> 0 Then
            NroOTS.Curso += NroOTS.Executadas
            NroOTS.Executadas = 0
            ' ToList fixes the set of matching rows before their Estado is changed inside the
            ' loop.
            For Each OT As ObsaRen.PrincipalOTObjListView In LVOTS.Where(Function(X) X.Estado = "R").ToList
                OT.Estado = "EM"
                OT.EstadoOT = Funções.LoadString("F0418")
            Next
            ' The changed row objects are handed back to the list control so it redraws them.
            LVPrincipalOT.UpdateObjects(LVOTS)
        End If

        ' This mirrors the block above for approved orders, which are the rows with Estado "A".
        If Not CBOTAprovada.Visible AndAlso NroOTS.Aprovadas <> 0 Then
            NroOTS.Curso += NroOTS.Aprovadas
            NroOTS.Aprovadas = 0
            For Each OT As ObsaRen.PrincipalOTObjListView In LVOTS.Where(Function(X) X.Estado = "A").ToList
                OT.Estado = "EM"
                OT.EstadoOT = Funções.LoadString("F0418")
            Next
            LVPrincipalOT.UpdateObjects(LVOTS)
        End If

        ' Captions are set only after the folding above, so folded orders appear in the
        ' in-progress count.
        CBOTProgramada.Text = Funções.LoadString("F1294") & If(NroOTS.Programados <> 0, " (" & NroOTS.Programados & ")", "")
        CBOTEmCurso.Text = Funções.LoadString("F0418") & If(NroOTS.Curso <> 0, " (" & NroOTS.Curso & ")", "")
        CBOTExecutada.Text = Funções.LoadString("F5293") & If(NroOTS.Executadas <> 0, " (" & NroOTS.Executadas & ")", "")
        CBOTAprovada.Text = Funções.LoadString("F5294") & If(NroOTS.Aprovadas <> 0, " (" & NroOTS.Aprovadas & ")", "")
        CBOTTerminada.Text = Funções.LoadString("F1295") & If(NroOTS.Terminados <> 0, " (" & NroOTS.Terminados & ")", "")
        CBOTNaoRealizada.Text = Funções.LoadString("F2344") & If(NroOTS.NaoRealizado <> 0, " (" & NroOTS.NaoRealizado & ")", "")
        CBOTEncerrada.Text = Funções.LoadString("F2489") & If(NroOTS.Encerrados <> 0, " (" & NroOTS.Encerrados & ")", "")
    End Sub

    Public Sub ActualizarParametrosAutomaticos()
        ' The dialog opens only for the "SQL" engine. Any other engine gets an informational
        ' message.
        If Propriedades.MotorBD = "SQL" Then
            With New ObsaRen.ActualizarParamAuto
                .Produto = Produto
                .ShowDialog(Me)
            End With
            Exit Sub
        End If
        MsgBox(Funções.LoadString("F4334"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
    End Sub

    Public Sub ActualizarTreeView()
        Dim Caminho As New List(Of String)
        Dim Nodo As New TreeNode

        ' The path is stored as the Tag values from the selected node up to, but not including,
        ' the level-0 root. Reverse puts them in root-to-leaf order. If the root itself is
        ' selected, the path stays empty and no reselection happens.
        If TVPrincipal.SelectedNode IsNot Nothing Then
            Nodo = TVPrincipal.SelectedNode
            Do While Nodo.Level <> 0
                Caminho.Add(CStr(Nodo.Tag))
                Nodo = Nodo.Parent
            Loop
            Caminho.Reverse()
        End If

        ' Reloading replaces every node, so the old selection can only be found again by matching
        ' Tags.
        CarregarTreeView()

        If Caminho.Count <> 0 Then
            Try
                TVPrincipal.SelectedNode = TVPrincipal.Nodes(0)
                For Each Nivel As String In Caminho
                    ' The path is walked down one level at a time from the first root node. First
                    ' throws if a Tag no longer exists after the reload, and the Catch then falls
                    ' back to selecting the root.
                    TVPrincipal.SelectedNode = TVPrincipal.SelectedNode.Nodes.OfType(Of TreeNode).First(Function(N) CStr(N.Tag) = Nivel)
                    TVPrincipal.SelectedNode.Expand()
                Next
            Catch ex As Exception
                TVPrincipal.SelectedNode = TVPrincipal.Nodes(0)
            End Try
        End If
    End Sub

    Public Sub AlterarPalavraPasse()
        ' The dialog opens with the current employee code already filled in, and Tag "Main" is
        ' passed to it.
        With New ObsaRen.AltPalavraPasse
            .Produto = Produto
            .Tag = "Main"
            .Utilizador.Text = Utilizador.CodFuncionario
            .ShowDialog(Me)
        End With
    End Sub

    Public Sub AnaliseABCArtigos()
        Dim Seleccionados As New List(Of ListViewItem)
        Dim Itens As New List(Of ListViewItem)
        Dim FAnalise As AnaliseABC

        ' The analysis runs only on a non-empty list. Otherwise a message is shown.
        If LVPrincipal.Items.Count <> 0 Then
            FAnalise = New AnaliseABC With {.Tag = "Artigos", .Armazem = MateriaisArmazem.CodeText}
            FAnalise.LBObjTotal.Text = LVPrincipal.Items.Count & " " & Funções.LoadString("F0431")
            If FAnalise.ShowDialog() = DialogResult.OK Then
                ' After OK, a list item is kept when its Text equals the Tag of some row in the
                ' analysis list on the selected tab. Index 0 uses list A, 1 uses list B and 2 uses
                ' list C.
                For Each Item As ListViewItem In LVPrincipal.Items
                    If FAnalise.TBAnalise.SelectedIndex = 0 Then
                        If FAnalise.LVAnalisesA.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) Item.Text = X.Tag) IsNot Nothing Then
                            Seleccionados.Add(Item)
                        End If
                    ElseIf FAnalise.TBAnalise.SelectedIndex = 1 Then
                        If FAnalise.LVAnalisesB.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) Item.Text = X.Tag) IsNot Nothing Then
                            Seleccionados.Add(Item)
                        End If
                    ElseIf FAnalise.TBAnalise.SelectedIndex = 2 Then
                        If FAnalise.LVAnalisesC.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) Item.Text = X.Tag) IsNot Nothing Then
                            Seleccionados.Add(Item)
                        End If
                    End If
                Next

                LVPrincipal.BeginUpdate()
                ' The kept items are still referenced in Seleccionados, so clearing the list does
                ' not lose them.
                LVPrincipal.Items.Clear()
                StatusItem.Text = ""

                FMateriaisArmazemParam.Clear()
                FMateriaisArmazemValor.Clear()
                FMateriaisArmazem = ""

                ' The description lists are rebuilt in parallel: the first entry holds the
                ' warehouse and a later one holds the item count.
                FMateriaisArmazemParam.Add("F3063")
                FMateriaisArmazemValor.Add(MateriaisArmazem.ValueText)
                FMateriaisArmazem = Funções.LoadString("F3063") & " " & MateriaisArmazem.ValueText

                ' The inactive-flag test differs by engine: JET compares with False and SQL with
                ' 0. The clause is left open after "AND (" for the code list.
                If Propriedades.MotorBD = "JET" Then
                    CondiçãoMateriaisArmazem = "WHERE Artigos.CodArmaze = '" & Funções.FixString(MateriaisArmazem.CodeText) & "' AND (Artigos.FlgArtIna IS NULL OR Artigos.FlgArtIna = False) AND ("
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondiçãoMateriaisArmazem = "WHERE Artigos.CodArmaze = '" & Funções.FixString(MateriaisArmazem.CodeText) & "' AND (Artigos.FlgArtIna IS NULL OR Artigos.FlgArtIna = 0) AND ("
                End If
                CondiçãoImpMateriaisArmazem = "{Artigos.CodArmaze} = '" & Funções.FixString(MateriaisArmazem.CodeText) & "' AND (IsNull({Artigos.FlgArtIna}) OR {Artigos.FlgArtIna} = False) AND ("

                For Each Item As ListViewItem In Seleccionados
                    ' OR is left out while the string still ends with "AND (", that is, for the
                    ' first code only. For codes A1 and B2 this gives "... AND (Artigos.CodArtigo
                    ' = 'A1' OR Artigos.CodArtigo = 'B2' ", which is closed below.
                    CondiçãoMateriaisArmazem = CondiçãoMateriaisArmazem & If(CondiçãoMateriaisArmazem.EndsWith("AND ("), "", "OR ") & "Artigos.CodArtigo = '" & Funções.FixString(Item.Text) & "' "
                    CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & If(CondiçãoImpMateriaisArmazem.EndsWith("AND ("), "", "OR ") & "{Artigos.CodArtigo} = '" & Funções.FixString(Item.Text) & "' "
                    Itens.Add(Item)
                Next

                ' With no kept items the string still ends with "AND (". Inserting "1 = 0" keeps
                ' the clause well-formed and makes it match nothing.
                CondiçãoMateriaisArmazem = CondiçãoMateriaisArmazem.Trim() & If(CondiçãoMateriaisArmazem.EndsWith("AND ("), "1 = 0", "") & ")"
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem.Trim() & If(CondiçãoImpMateriaisArmazem.EndsWith("AND ("), "1 = 0", "") & ")"

                Seleccionados.Clear()
                ' The same item objects are put back in their original list order.
                LVPrincipal.Items.AddRange(Itens.ToArray())
                Itens.Clear()

                FMateriaisArmazemParam.Add("F3256")
                FMateriaisArmazemValor.Add(CStr(LVPrincipal.Items.Count))
                FMateriaisArmazem = FMateriaisArmazem & Environment.NewLine & LVPrincipal.Items.Count & " " & Funções.LoadString("F3256")

                ' Column widths are recomputed inside BeginUpdate/EndUpdate before the list
                ' redraws.
                Funções.RedimListView(LVPrincipal)
                LVPrincipal.EndUpdate()
                StatusItem.Text = LVPrincipal.Items.Count & " " & Funções.LoadString("F0431")
            End If
            FAnalise = Nothing
        Else
            MsgBox(Funções.LoadString("F3856"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub AnaliseABCObjectos()
        Dim Seleccionados As New List(Of ListViewItem)
        Dim Itens As New List(Of ListViewItem)

        ' Only the list view mode filters anything. The tree mode just opens the dialog with the
        ' current status text.
        If ModoVisualizacaoObjectos = "Lista" Then
            If LVPrincipal.Items.Count <> 0 Then
                Dim FAnalise As New AnaliseABC
                FAnalise.Tag = "Objectos"
                ' The label key chosen depends on whether Produto is "AWW" or "AWWE".
                FAnalise.LBObjTotal.Text = LVPrincipal.Items.Count & " " & Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196"))
                If FAnalise.ShowDialog() = DialogResult.OK Then
                    For Each Item As ListViewItem In LVPrincipal.Items
                        If FAnalise.TBAnalise.SelectedIndex = 0 Then
                            ' Exit For stops at the first matching analysis row, so each item is
                            ' added at most once.
                            For Each ItemAnalise As ListViewItem In FAnalise.LVAnalisesA.Items
                                If Item.Text = ItemAnalise.Tag Then
                                    Seleccionados.Add(Item)
                                    Exit For
                                End If
                            Next
                        ElseIf FAnalise.TBAnalise.SelectedIndex = 1 Then
                            For Each ItemAnalise As ListViewItem In FAnalise.LVAnalisesB.Items
                                If Item.Text = ItemAnalise.Tag Then
                                    Seleccionados.Add(Item)
                                    Exit For
                                End If
                            Next
                        ElseIf FAnalise.TBAnalise.SelectedIndex = 2 Then
                            For Each ItemAnalise As ListViewItem In FAnalise.LVAnalisesC.Items
                                If Item.Text = ItemAnalise.Tag Then
                                    Seleccionados.Add(Item)
                                    Exit For
                                End If
                            Next
                        End If
                    Next

                    LVPrincipal.BeginUpdate()
                    LVPrincipal.Items.Clear()
                    StatusItem.Text = ""

                    FObjectoParam.Clear()
                    FObjectoValor.Clear()
                    FObjecto = ""

                    ' The print filter starts with "AND (" instead of "WHERE (" and is joined onto
                    ' another condition.
                    CondiçãoObjecto = "WHERE ("
                    CondiçãoImpObjecto = "AND ("

                    For Each Item As ListViewItem In Seleccionados
                        ' The last kept item closes the parenthesis and the others append " OR ".
                        ' Objects O1 and O2 give "WHERE (Objectos.CodObjeto = 'O1' OR
                        ' Objectos.CodObjeto = 'O2') ".
                        If Seleccionados.IndexOf(Item) = Seleccionados.Count - 1 Then
                            CondiçãoObjecto = CondiçãoObjecto & "Objectos.CodObjeto = '" & Funções.FixString(Item.Text) & "') "
                            CondiçãoImpObjecto = CondiçãoImpObjecto & "{Objectos.CodObjeto} = '" & Funções.FixString(Item.Text) & "') "
                        Else
                            CondiçãoObjecto = CondiçãoObjecto & "Objectos.CodObjeto = '" & Funções.FixString(Item.Text) & "' OR "
                            CondiçãoImpObjecto = CondiçãoImpObjecto & "{Objectos.CodObjeto} = '" & Funções.FixString(Item.Text) & "' OR "
                        End If
                        Itens.Add(Item)
                    Next
                    ' With nothing kept the loop never closes the clause, so "1 = 0) " closes it
                    ' and matches no rows.
                    If Seleccionados.Count = 0 Then
                        CondiçãoObjecto = CondiçãoObjecto & "1 = 0) "
                        CondiçãoImpObjecto = CondiçãoImpObjecto & "1 = 0) "
                    End If

                    Seleccionados.Clear()
                    LVPrincipal.Items.AddRange(Itens.ToArray())
                    Itens.Clear()

                    ' Here the description holds only the resulting count, under a label key that
                    ' depends on Produto.
                    If Produto = "AWW" Or Produto = "AWWE" Then
                        FObjectoParam.Add("F3255")
                        FObjectoValor.Add(CStr(LVPrincipal.Items.Count))
                        FObjecto = LVPrincipal.Items.Count & " " & Funções.LoadString("F3255")
                    Else
                        FObjectoParam.Add("F3254")
                        FObjectoValor.Add(CStr(LVPrincipal.Items.Count))
                        FObjecto = LVPrincipal.Items.Count & " " & Funções.LoadString("F3254")
                    End If

                    Funções.RedimListView(LVPrincipal)
                    LVPrincipal.EndUpdate()
                    ' When no items remain, the status text stays as the empty string set above.
                    If LVPrincipal.Items.Count <> 0 Then
                        StatusItem.Text = LVPrincipal.Items.Count & " " & Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196"))
                    End If
                End If
                FAnalise = Nothing
            ElseIf Produto = "AWW" Or Produto = "AWWE" Then
                MsgBox(Funções.LoadString("F2169"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                MsgBox(Funções.LoadString("F2168"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            ' A non-root tree node must be selected. The dialog gets no Tag here, and its result
            ' is not used.
            If TVObjectos.SelectedNode IsNot Nothing AndAlso TVObjectos.SelectedNode.Level <> 0 Then
                With New AnaliseABC
                    .LBObjTotal.Text = StatusItem.Text
                    .ShowDialog()
                End With
            ElseIf Produto = "AWW" Or Produto = "AWWE" Then
                MsgBox(Funções.LoadString("F2169"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                MsgBox(Funções.LoadString("F2168"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

    Public Sub AnularEncomenda()
        ' The dialog opens only when the access check for "ENC005" passes.
        If Funções.VerificarAcesso(Utilizador, "ENC005", True) Then
            With New RegEncomenda
                .Tag = "AbrirEncomenda"
                .Accao = "Anular"
                .ShowDialog()
            End With
            ' After a possible cancellation the status counts are refreshed. The order-type view
            ' is reloaded only when exactly one row is selected.
            ActualizarNumeroEncomendas()
            If LVPrincipal.SelectedItems.Count = 1 Then
                SeleccionarTipoEncomenda()
            End If
        End If
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub ArquivarDocumentosCusto()
        If LVPrincipal.SelectedItems.Count <> 0 Then
            With New ArquivarDocCusto
                ' The single-item option is labelled from the first selected row's text and its
                ' fourth column (SubItems(3)). Its Tag is passed on so the dialog can identify the
                ' row.
                .OpUm.Text = LVPrincipal.SelectedItems(0).Text & " - " & LVPrincipal.SelectedItems(0).SubItems(3).Text
                .OpUm.Tag = LVPrincipal.SelectedItems(0).Tag
                ' The other two options show the selected count and the total item count.
                .OpSel.Text = LVPrincipal.SelectedItems.Count & " " & Funções.LoadString("F3609")
                .OpTodos.Text = LVPrincipal.Items.Count & " " & Funções.LoadString("F0421")
                .ShowDialog()
            End With
        Else
            MsgBox(Funções.LoadString("F0428"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub ArtigosAplicadosObjecto()
        ' A new dialog instance is created on each call.
        Dim FArtigos As New ArtigosAplicados
        FArtigos.ShowDialog()
        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

    Public Sub ArtigosSubstitutos()
        With New ArtSubstitutos
            .Tag = "Principal"
            .Armazem = MateriaisArmazem.CodeText
            .ShowDialog()
        End With
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub ArvoreObjectos()
        ' FArvoreObj is an existing form instance that is shown again, not created here.
        FArvoreObj.ShowDialog()
        ' Focus goes back to the list or the tree depending on the current view mode. Neither is
        ' focused if the mode is any other value.
        If ModoVisualizacaoObjectos = "Lista" Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub

End Class
