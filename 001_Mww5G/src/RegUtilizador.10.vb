' Runs the pick dialogs of this user record form. Each method takes a shared selection dialog from
' Principal, presets it with the current value and shows it, and only on OK copies the choice back
' into the form. Cost centres are placed in the TVCenCustos tree together with their full parent
' chain, and clients are added to LVClientes. The cost document, speciality and work schedule
' choices are stored in a field or a control's Tag before the matching loader runs. Cost centre
' and client choices enable the Aplicar button.
Partial Public Class RegUtilizador
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Places the centre chosen in the dialog into TVCenCustos under all its ancestors, reusing
    ''' nodes that exist and adding missing ones, then activates that centre and reselects it.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()
        Dim sel As Param1 = Principal.SelCentrosCusto
        Dim Sair As Boolean = False
        Dim FindPai As Boolean = False
        Dim NodoPai As TreeNode = New TreeNode
        Dim NodoFilho As TreeNode = New TreeNode
        Dim ListaCentroCustoPaiFilho As List(Of String)

        sel.Filtro = False
        sel.MultiCentrosCusto = False
        sel.Parametrização = False

        ' Preselects the current tree node in the dialog, using its Tag as the cost centre code.
        If TVCenCustos.SelectedNode IsNot Nothing Then
            sel.Nível1 = TVCenCustos.SelectedNode.Tag
        End If
        If sel.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Cursor = System.Windows.Forms.Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()

            ListaCentroCustoPaiFilho = New List(Of String)

            RegCentroCusto.CodCenCusto = sel.TVParam.SelectedNode.Tag
            Parametros.CarregarCentroCusto(RegCentroCusto, "")

            ListaCentroCustoPaiFilho.Add(RegCentroCusto.CodCenCusto)

            ' Climbs from the chosen centre through CodCenCustoPai until a parent code is empty,
            ' collecting each code; for example, C under B under A gives [C, B, A].
            While RegCentroCusto.CodCenCustoPai <> ""

                RegCentroCusto.CodCenCusto = RegCentroCusto.CodCenCustoPai
                Parametros.CarregarCentroCusto(RegCentroCusto, "")

                ListaCentroCustoPaiFilho.Add(RegCentroCusto.CodCenCusto)

            End While

            ' Root-first order, [A, B, C], lets the loop below descend one tree level per code.
            ListaCentroCustoPaiFilho.Reverse()

            ' The descent starts at the top node, whose children hold the top-level centres; the
            ' top node itself is never compared with a code.
            NodoFilho = TVCenCustos.Nodes.Item(0)

            For Each CCPai As String In ListaCentroCustoPaiFilho

                FindPai = False

                For Each Nodo As TreeNode In NodoFilho.Nodes

                    If Nodo.Tag = CCPai Then

                        FindPai = True

                        ' A bold node marks an already activated centre; Sair then stays True for
                        ' the rest of the walk, so a chosen centre found in the tree is not
                        ' activated again.
                        If Nodo.NodeFont.Style = System.Drawing.FontStyle.Bold Then
                            Sair = True
                        End If

                        NodoFilho = Nodo

                        ' Every match ends the inner loop; only a match on the chosen centre
                        ' itself turns it black and bold and activates its items.
                        If CCPai = sel.TVParam.SelectedNode.Tag Then
                            If Not Sair Then

                                NodoFilho.ForeColor = Color.Black
                                NodoFilho.NodeFont = New Font(TVCenCustos.Font.Name, TVCenCustos.Font.Size, FontStyle.Bold)

                                'Carregar Rubricas

                                If DSCentrosCusto.Tables.Count = 0 OrElse (DSCentrosCusto.Tables.Count <> 0 And
                                    DSCentrosCusto.Tables(0).Rows.Count = 0) Then
                                    ' The cost centre data set is loaded only when it has no table
                                    ' or an empty first table.
                                    DSCentrosCusto = Funções.CarregarCentrosCusto
                                End If

                                ActivarTreeNodesCentrosCusto(NodoFilho)

                                Aplicar.Enabled = True

                                Exit For

                            Else

                                Exit For

                            End If
                        Else
                            Exit For
                        End If

                    End If

                Next

                ' A code missing at the current level gets a new node with image 5, gray for an
                ' ancestor, black and bold for the chosen centre.
                If Not FindPai Then

                    RegCentroCusto.CodCenCusto = CCPai
                    Parametros.CarregarCentroCusto(RegCentroCusto, "")

                    Dim Nodo As New TreeNode With {
                        .Tag = RegCentroCusto.CodCenCusto,
                        .Text = RegCentroCusto.Texto,
                        .ImageIndex = 5,
                        .SelectedImageIndex = 5
                    }
                    Nodo.ForeColor = If(RegCentroCusto.CodCenCusto = sel.TVParam.SelectedNode.Tag, Color.Black,
                        Color.Gray)
                    Nodo.NodeFont = New Font(TVCenCustos.Font, If(RegCentroCusto.CodCenCusto =
                        sel.TVParam.SelectedNode.Tag, FontStyle.Bold, FontStyle.Regular))
                    NodoFilho.Nodes.Add(Nodo)

                    ' The new node is found again by Tag so the descent continues into it; for the
                    ' chosen centre its items are also activated here.
                    For Each Nódulo As TreeNode In NodoFilho.Nodes

                        If Nódulo.Tag = Nodo.Tag Then

                            NodoFilho = Nódulo

                            If RegCentroCusto.CodCenCusto <> sel.TVParam.SelectedNode.Tag Then
                                Exit For
                            Else

                                'Carregar Rubricas

                                If DSCentrosCusto.Tables.Count = 0 OrElse (DSCentrosCusto.Tables.Count <> 0 And
                                        DSCentrosCusto.Tables(0).Rows.Count = 0) Then
                                    DSCentrosCusto = Funções.CarregarCentrosCusto
                                End If

                                ActivarTreeNodesCentrosCusto(NodoFilho)
                                Exit For
                            End If

                        End If

                    Next

                    Aplicar.Enabled = True

                End If
            Next

            ' NodoPai keeps the deepest node reached, the chosen centre, so it can be reselected
            ' after the rebuild.
            NodoPai = NodoFilho

            ' Expands each ancestor on the way up and leaves NodoFilho on the level 0 top node.
            While NodoFilho.Level <> 0
                NodoFilho.Expand()
                NodoFilho = NodoFilho.Parent
            End While

            With TVCenCustos
                ' Clearing and adding the top node back leaves the tree holding just that node
                ' with its expanded branch.
                .Nodes.Clear()
                .Nodes.Add(NodoFilho)

                ' Once any centre sits under the top node, the show-all checkbox is cleared and
                ' disabled.
                If .Nodes(0).Nodes.Count <> 0 Then
                    CBVerCenCusto.Checked = False
                    CBVerCenCusto.Enabled = False
                    DesactivarVerTodos()
                End If

                .Nodes(0).Expand()
                .Sort()
                .SelectedNode = NodoPai
                .Select()
                .Focus()
            End With

            ' Clearing the data leaves an empty table, so the next selection reloads it through
            ' the check above.
            DSCentrosCusto.Clear()

            Cursor = System.Windows.Forms.Cursors.Default

        End If
        sel = Nothing
    End Sub

    Public Sub SeleccionarCliente()
        Dim sel As Param3 = Principal.SelCliente

        sel.Filtro = False
        sel.MultiCliente = False
        sel.Parametrização = False

        ' Preselects the client whose code is the current list selection.
        If LVClientes.SelectedItems.Count <> 0 Then
            sel.Item = LVClientes.SelectedItems(0).Text
        End If

        If sel.ShowDialog = System.Windows.Forms.DialogResult.OK Then

            Dim Lista As System.Windows.Forms.ListViewItem = Nothing

            ' The exact, whole-text search on the code is skipped when the list is empty.
            If LVClientes.Items.Count <> 0 Then
                Lista = LVClientes.FindItemWithText(sel.LVParam.SelectedItems.Item(0).Text, False, 0, False)
            End If

            ' A client not yet listed is added with its code and the second column of the dialog's
            ' selected row.
            If Lista Is Nothing Then
                Lista = New System.Windows.Forms.ListViewItem
                Lista.Text = sel.LVParam.SelectedItems.Item(0).Text
                Lista.SubItems.Add(sel.LVParam.SelectedItems.Item(0).SubItems(1).Text)
                LVClientes.Items.Add(Lista)
            End If

            ' The search is repeated so that an existing item and a newly added one are both
            ' selected, focused and scrolled into view.
            Lista = LVClientes.FindItemWithText(sel.LVParam.SelectedItems.Item(0).Text, False, 0, False)
            Lista.Selected = True
            Lista.Focused = True
            Lista.EnsureVisible()
            Aplicar.Enabled = True
        End If

        sel = Nothing

        LVClientes.Select()
        LVClientes.Focus()
    End Sub

    Public Sub SeleccionarDocumentoCusto()
        Dim sel As Param4 = Principal.SelDocumentosCusto

        sel.NaoFornecedor = True
        sel.VaiParaInactivo = True

        If sel.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

            ' Codes are reloaded only when a different document is chosen; choosing the same one
            ' leaves CodIntDocCusto and the loaded codes as they are.
            If CodIntDocCusto <> sel.LVParam.SelectedItems(0).Tag Then

                CodIntDocCusto = sel.LVParam.SelectedItems(0).Tag
                CarregarCodGastos()

            End If
        End If

        sel = Nothing
    End Sub

    Public Sub SeleccionarEspecialidade()
        Dim sel As Param1 = Principal.SelEspecialidade

        sel.Parametrização = False

        ' An empty Tag means no speciality is set yet, so the dialog opens with no preset level.
        If CodEspecialidade.Tag <> "" Then
            sel.Nível1 = CodEspecialidade.Tag
        End If

        If sel.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            ' The chosen node's Tag is stored in CodEspecialidade.Tag before CarregarEspecialidade
            ' runs.
            CodEspecialidade.Tag = sel.TVParam.SelectedNode.Tag
            CarregarEspecialidade()

        End If
        sel = Nothing
    End Sub

    Public Sub SeleccionarHorarioTrabalho()
        Dim sel As Param2 = Principal.SelHorariosTrab

        sel.Parametrização = False

        If CodHorTrab.Tag <> "" Then
            sel.Item = CodHorTrab.Tag
        End If

        If sel.ShowDialog = System.Windows.Forms.DialogResult.OK Then

            ' The schedule code is the chosen item's Text, stored in CodHorTrab.Tag before
            ' CarregarHorarioTrabalho runs.
            CodHorTrab.Tag = sel.LVParam.SelectedItems(0).Text
            CarregarHorarioTrabalho()

        End If
        sel = Nothing
    End Sub

End Class
