' Keeps the stored unavailability flag of the current object, system or whole installation in step
' with the Indisponibilidades table, repaints the icons that show that flag, and places the record
' navigator on the current object. Both methods act on the entity whose code is in
' CodEntidade.Tag. The form's Tag decides the kind of entity: "Objectos…" or "RegObjectoInd" means
' an object, and "Sistemas…" means a system, where an empty code stands for the installation. The
' flag is written to Objectos, Sistemas or Options, and icons are repainted only after that write
' succeeds. VerificarObjecto shares the Reg and TotalReg counters with the navigator controls and
' always ends by calling CarregarObjecto.
Partial Public Class Tempos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works out the flag from the newest active unavailability row, then writes it and repaints
    ''' icons. The same form Tag test runs twice, once to build the query and once to choose the
    ''' table and controls to update.
    ''' </summary>
    Public Sub VerificarIndisponibilidadeEntidade()

        Dim SQL As String = String.Empty
        Dim FlgAvaria As Boolean = False
        Dim Indice As Integer = 0
        Dim Sistema As New TreeNode

        ' Object mode filters rows by CodTipReg 'O' and CodObjeto. The code passes through
        ' Funções.FixString before it is concatenated into the SQL text.
        If Me.Tag.ToString.StartsWith("Objectos") Or Me.Tag = "RegObjectoInd" Then
            ' The JET and SQL variants differ only in how the active flag is written: True for
            ' JET, 1 for SQL.
            If Propriedades.MotorBD = "JET" Then
                SQL = "SELECT TOP 1 DatFimInd " & _
                                "FROM Indisponibilidades " & _
                               "WHERE FlgIndAct = True " & _
                               "  AND CodTipReg = 'O'" & _
                               "  AND CodObjeto = '" & Funções.FixString(CodEntidade.Tag) & "' " & _
                          "ORDER BY DatIniInd DESC"
            ElseIf Propriedades.MotorBD = "SQL" Then
                SQL = "SELECT TOP 1 DatFimInd " & _
                                    "FROM Indisponibilidades " & _
                                   "WHERE FlgIndAct = 1 " & _
                                   "  AND CodTipReg = 'O'" & _
                                   "  AND CodObjeto = '" & Funções.FixString(CodEntidade.Tag) & "' " & _
                              "ORDER BY DatIniInd DESC"
            End If
        End If
        ' In system mode, a non-empty code filters by CodTipReg 'S' and CodSistem.
        If Me.Tag.ToString.StartsWith("Sistemas") Then
            If CodEntidade.Tag <> "" Then
                If Propriedades.MotorBD = "JET" Then
                    SQL = "SELECT TOP 1 DatFimInd " & _
                                    "FROM Indisponibilidades " & _
                                   "WHERE FlgIndAct = True " & _
                                   "  AND CodTipReg = 'S'" & _
                                   "  AND CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "' " & _
                              "ORDER BY DatIniInd DESC"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    SQL = "SELECT TOP 1 DatFimInd " & _
                                        "FROM Indisponibilidades " & _
                                       "WHERE FlgIndAct = 1 " & _
                                       "  AND CodTipReg = 'S'" & _
                                       "  AND CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "' " & _
                                  "ORDER BY DatIniInd DESC"
                End If
            Else
                ' With an empty code, the query takes the newest active 'P' row and has no code
                ' filter at all.
                If Propriedades.MotorBD = "JET" Then
                    SQL = "SELECT TOP 1 DatFimInd " & _
                                    "FROM Indisponibilidades " & _
                                   "WHERE FlgIndAct = True " & _
                                   "  AND CodTipReg = 'P'" & _
                              "ORDER BY DatIniInd DESC"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    SQL = "SELECT TOP 1 DatFimInd " & _
                                    "FROM Indisponibilidades " & _
                                   "WHERE FlgIndAct = 1 " & _
                                   "  AND CodTipReg = 'P'" & _
                              "ORDER BY DatIniInd DESC"
                End If
            End If
        End If

        ' If the form Tag matches neither mode, no query is built, FlgAvaria stays False, and the
        ' update blocks below also skip.
        If SQL <> "" Then
            ' DS is a form-level field rather than a local, so it is cleared after reading.
            DS = Funções.BDSelect(SQL)

            ' The counts are Integers used as conditions, so zero tables or zero rows means False
            ' and the flag stays False.
            If DS.Tables.Count Then
                If DS.Tables(0).Rows.Count Then
                    Try
                        ' Only the single newest row matters. If the most recent active row has an
                        ' end date, the entity counts as available even when an older active row
                        ' is still open.
                        If DS.Tables(0).Rows(0).IsNull("DatFimInd") Then
                            FlgAvaria = True
                        End If
                    Catch ex As Exception
                        ' A failure while reading the row is treated as available.
                        FlgAvaria = False
                    End Try
                End If
            End If
            DS.Clear()
        End If

        If Me.Tag.ToString.StartsWith("Objectos") Or Me.Tag = "RegObjectoInd" Then
            ' The audit user is left blank when the current user code is "CYBEREN". The icons
            ' below change only if this update reports True.
            If Funções.BDActualizar("Objectos", _
                                    {New ObsaRen.Functions.Param With {.Campo = "IndObjeto", .Tipo = DbType.Boolean, .Valor = FlgAvaria}, _
                                     New ObsaRen.Functions.Param With {.Campo = "CodUpdFun", .Tipo = DbType.String, .Valor = If(Utilizador.CodFuncionario <> "CYBEREN", Utilizador.CodFuncionario, "")}, _
                                     New ObsaRen.Functions.Param With {.Campo = "DatUpdFun", .Tipo = DbType.DateTime, .Valor = Now}}, _
                                    "CodObjeto = '" & Funções.FixString(CodEntidade.Tag) & "'") = True Then

                ' Icon 10 marks the object as unavailable and icon 9 as available. Only the first
                ' item whose text equals the code is changed.
                For Each Linha As ListViewItem In Principal.ListView.Items
                    If Linha.Text = CodEntidade.Tag Then
                        If FlgAvaria = True Then
                            Linha.ImageIndex = 10
                        Else
                            Linha.ImageIndex = 9
                        End If
                        Exit For
                    End If
                Next

                ' The same icon pair is applied to the node that Parque.LocalizarPaiObjeto finds
                ' in TVObj. When no node is found, the tree is left unchanged.
                Sistema = Parque.LocalizarPaiObjeto(TVObj.Nodes(0), CodEntidade.Tag)

                If Sistema IsNot Nothing Then
                    If FlgAvaria = True Then
                        Sistema.ImageIndex = 10
                        Sistema.SelectedImageIndex = 10
                    Else
                        Sistema.ImageIndex = 9
                        Sistema.SelectedImageIndex = 9
                    End If
                End If

                ' The selection window's list gets the same first-match repaint as the main list.
                For Each Linha As ListViewItem In SelObjectos.LVParam.Items
                    If Linha.Text = CodEntidade.Tag Then
                        If FlgAvaria = True Then
                            Linha.ImageIndex = 10
                        Else
                            Linha.ImageIndex = 9
                        End If
                        Exit For
                    End If
                Next
            End If
        End If


        If Me.Tag.ToString.StartsWith("Sistemas") Then
            If CodEntidade.Tag <> "" Then
                ' Only IndSistem is written here, with no audit fields, unlike the object branch.
                If Funções.BDActualizar("Sistemas", _
                                        {New ObsaRen.Functions.Param With {.Campo = "IndSistem", .Tipo = DbType.Boolean, .Valor = FlgAvaria}}, _
                                        "CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "'") = True Then


                    Dim Nodo As New TreeNode

                    ' Uses the node currently selected in SelSistemas and takes it to be this
                    ' system. Its image pair is kept: a 7 or 8 node becomes 8 or 7, and any other
                    ' node becomes 6 or 5.
                    If SelSistemas.Visible = True Then
                        Nodo = SelSistemas.TVParam.SelectedNode

                        If FlgAvaria = True Then
                            If Nodo.ImageIndex = 7 Or Nodo.ImageIndex = 8 Then
                                Nodo.ImageIndex = 8
                                Nodo.SelectedImageIndex = 8
                            Else
                                Nodo.ImageIndex = 6
                                Nodo.SelectedImageIndex = 6
                            End If
                        Else
                            If Nodo.ImageIndex = 7 Or Nodo.ImageIndex = 8 Then
                                Nodo.ImageIndex = 7
                                Nodo.SelectedImageIndex = 7
                            Else
                                Nodo.ImageIndex = 5
                                Nodo.SelectedImageIndex = 5
                            End If
                        End If
                    End If

                    ' Builds the ancestor chain, starting with the system itself and then each
                    ' parent loaded through Parametros.CarregarSistema, until CodSistemaPai is
                    ' empty.
                    Sistemas.Clear()
                    Sistemas.Add(CodEntidade.Tag)
                    RegSistema.CodSistema = CodEntidade.Tag

                    Parametros.CarregarSistema(RegSistema)
                    Do While RegSistema.CodSistemaPai <> ""
                        RegSistema.CodSistema = RegSistema.CodSistemaPai
                        Parametros.CarregarSistema(RegSistema)
                        Sistemas.Add(RegSistema.CodSistema)
                    Loop

                    Nodo = Principal.TreeView.Nodes(0)

                    If IsNothing(Nodo) = False Then
                        ' Walks down the main tree from the outermost ancestor. For example, C
                        ' under B under A gives Sistemas = [C, B, A], so Indice 2 finds A among
                        ' the root's children, 1 finds B, and 0 finds C.
                        For Indice = Sistemas.Count - 1 To 0 Step -1
                            For Each NodoFilho As TreeNode In Nodo.Nodes
                                If NodoFilho.Tag = Sistemas(Indice) Then
                                    Nodo = NodoFilho

                                    ' Stops the search of one level once the entity is reached.
                                    ' The check after the inner loop then ends the descent. If a
                                    ' level has no match, Nodo stays at the last node found.
                                    If Nodo.Tag = CodEntidade.Tag Then Exit For
                                End If
                            Next

                            If Nodo.Tag = CodEntidade.Tag Then Exit For
                        Next

                        ' The icon is changed only if the walk really reached the entity's node,
                        ' using the same 7/8 versus 5/6 rule as above.
                        If Nodo.Tag = CodEntidade.Tag Then
                            If FlgAvaria = True Then
                                If Nodo.ImageIndex = 7 Or Nodo.ImageIndex = 8 Then
                                    Nodo.ImageIndex = 8
                                    Nodo.SelectedImageIndex = 8
                                Else
                                    Nodo.ImageIndex = 6
                                    Nodo.SelectedImageIndex = 6
                                End If
                            Else
                                If Nodo.ImageIndex = 7 Or Nodo.ImageIndex = 8 Then
                                    Nodo.ImageIndex = 7
                                    Nodo.SelectedImageIndex = 7
                                Else
                                    Nodo.ImageIndex = 5
                                    Nodo.SelectedImageIndex = 5
                                End If
                            End If

                        End If
                    End If

                    ' Emptied again so the shared list holds no chain between calls.
                    Sistemas.Clear()

                End If
            Else
                ' The empty filter passed here means the update carries no condition on Options.
                If Funções.BDActualizar("Options", _
                                        {New ObsaRen.Functions.Param With {.Campo = "IndEmpres", .Tipo = DbType.Boolean, .Valor = FlgAvaria}}, _
                                        "") = True Then

                    Dim Nodo As New TreeNode

                    If SelSistemas.Visible = True Then
                        ' In this case the root node of each tree represents the installation,
                        ' with icon 27 for unavailable and 0 for available.
                        Nodo = SelSistemas.TVParam.Nodes(0)

                        If FlgAvaria = True Then
                            Nodo.ImageIndex = 27
                            Nodo.SelectedImageIndex = 27
                        Else
                            Nodo.ImageIndex = 0
                            Nodo.SelectedImageIndex = 0
                        End If
                    End If

                    ' The main tree's root is repainted even when SelSistemas is hidden.
                    Nodo = Principal.TreeView.Nodes(0)

                    If FlgAvaria = True Then
                        Nodo.ImageIndex = 27
                        Nodo.SelectedImageIndex = 27
                    Else
                        Nodo.ImageIndex = 0
                        Nodo.SelectedImageIndex = 0
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds the current object in whichever view is active, sets the navigator counter and button
    ''' states, and then loads the object.
    ''' </summary>
    Public Sub VerificarObjecto()

        If ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                ' An empty list leaves the move buttons untouched and only enables the
                ' clear-filter controls.
                If .Items.Count = 0 Then
                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True
                Else
                    Dim ObjList As New ListViewItem
                    ' Only an item whose text equals the code is taken.
                    ObjList = .FindItemWithText(CodEntidade.Tag, False, 0, False)

                    ' When the object is not in the filtered view, navigation is disabled and
                    ' clearing the filter is offered.
                    If ObjList Is Nothing Then
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True
                    Else
                        Reg = ObjList.Index
                        ' In list mode TotalReg is not recomputed, so the counter uses the total
                        ' already stored, with Reg shown one-based.
                        Registo.Text = (Reg + 1) & " / " & TotalReg
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        MoveFirst.Enabled = True
                        MoveLast.Enabled = True
                        MoveNext.Enabled = True
                        MovePrevious.Enabled = True
                        Registo.Enabled = True
                        LimparFiltro.Enabled = False
                        LimparFiltroMenuItem.Enabled = False
                    End If
                End If
            End With

            ' Runs whether or not the object was found in the list.
            CarregarObjecto(CodEntidade.Tag)

        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            With TVObj
                If .Nodes(0).Nodes.Count = 0 Then
                    LimparFiltro.Enabled = True
                    LimparFiltroMenuItem.Enabled = True
                Else
                    Dim Objecto As New TreeNode
                    ' In tree mode the object's node is found through Parque.LocalizarPaiObjeto
                    ' under the root.
                    Objecto = Parque.LocalizarPaiObjeto(.Nodes(0), CodEntidade.Tag)

                    If Objecto Is Nothing Then
                        MoveFirst.Enabled = False
                        MoveLast.Enabled = False
                        MoveNext.Enabled = False
                        MovePrevious.Enabled = False
                        Registo.Enabled = False
                        LimparFiltro.Enabled = True
                        LimparFiltroMenuItem.Enabled = True
                    Else
                        Reg = Objecto.Index
                        ' Here the counter is relative to siblings. For example, the third of five
                        ' nodes under one parent shows "3 / 5".
                        TotalReg = Objecto.Parent.Nodes.Count
                        Registo.Text = (Reg + 1) & " / " & TotalReg
                        .SelectedNode = Objecto
                        .SelectedNode.EnsureVisible()
                        MoveFirst.Enabled = True
                        MoveLast.Enabled = True
                        MoveNext.Enabled = True
                        MovePrevious.Enabled = True
                        Registo.Enabled = True
                        LimparFiltro.Enabled = False
                        LimparFiltroMenuItem.Enabled = False
                    End If
                End If
            End With

            ' Loads the object even when it was not found in the tree.
            CarregarObjecto(CodEntidade.Tag)
        End If
    End Sub

End Class
