' Turns the selection in the materials tree into a filter for listing articles, either for one
' store or for the master article list, depending on TipoMaterial. The selected node's depth
' decides how many of class, family and sub-family codes are added, each taken from the node's own
' Tag or its ancestors' Tags. Two condition strings are built in step: a SQL WHERE clause handed
' to the article loader and a brace-field version kept in a separate Imp field. Parallel
' Param/Valor lists and a multi-line caption record the same choices for display, and the shared
' Filtro flag marks that a filter is active so the next call clears it first.
Imports ObsaRen
Imports WindowsControl

Partial Public Class Principal
    Inherits Form

#Region "Variáveis"

#End Region

#Region "Materiais"

    ''' <summary>
    ''' Rebuilds the active materials filter on each call: the filter form and both Param/Valor
    ''' lists are reset before anything is appended, so entries do not pile up across calls.
    ''' </summary>
    Public Sub CarregarDadosMateriais()
        ' With no selection there is nothing to filter by, so the method returns without a
        ' message.
        If TVPrincipal.SelectedNode Is Nothing Then Exit Sub
        ' Gray nodes are refused: at depth 1 or 2 the user sees a warning, and at any other depth
        ' the method returns silently.
        If TVPrincipal.SelectedNode.ForeColor = Color.Gray Then
            If TVPrincipal.SelectedNode.Level = 1 Then MsgBox(Funções.LoadString("F5287"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : Exit Sub
            If TVPrincipal.SelectedNode.Level = 2 Then MsgBox(Funções.LoadString("F5288"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) : Exit Sub
            Exit Sub
        End If
        ' Clearing an earlier filter first keeps its state from being combined with the one built
        ' below.
        If Filtro Then LimparFiltro()
        If TipoMaterial = "Armazem" Then
            ' A store must be chosen first; an empty code skips to the message and focus at the
            ' end of this branch.
            If Not MateriaisArmazem.CodeText = "" Then
                FiltroMateriaisArmazem.LimparFiltro()
                ' Param and Valor are kept in step: every Add to one is paired with an Add to the
                ' other, so index i in both lists describes the same choice.
                FMateriaisArmazemParam.Clear()
                FMateriaisArmazemValor.Clear()
                ' The inactive-flag test differs by engine: JET compares to False, SQL to 0. Only
                ' these two MotorBD values assign the condition here.
                If Propriedades.MotorBD = "JET" Then
                    CondiçãoMateriaisArmazem = "WHERE Artigos.CodArmaze = '" & Funções.FixString(MateriaisArmazem.CodeText) & "' AND " &
                                               "(Artigos.FlgArtIna IS NULL OR Artigos.FlgArtIna = False) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    CondiçãoMateriaisArmazem = "WHERE Artigos.CodArmaze = '" & Funções.FixString(MateriaisArmazem.CodeText) & "' AND " &
                                               "(Artigos.FlgArtIna IS NULL OR Artigos.FlgArtIna = 0) "
                End If
                ' The Imp condition uses brace-delimited field names and IsNull and always
                ' compares to False, so it is the same whatever the engine.
                CondiçãoImpMateriaisArmazem = "{Artigos.CodArmaze} = '" & Funções.FixString(MateriaisArmazem.CodeText) & "' AND " &
                                              "(IsNull({Artigos.FlgArtIna}) OR {Artigos.FlgArtIna} = False) "
                ' The depth read here comes from TreeView, while the gray-node check above reads
                ' TVPrincipal.
                With TreeView.SelectedNode
                    ' Depth 0 adds no hierarchy condition; only the F0175 label with an empty
                    ' value is recorded.
                    If .Level = 0 Then
                        FMateriaisArmazemParam.Add("F0175") : FMateriaisArmazemValor.Add("")
                        FMateriaisArmazem = Funções.LoadString("F0175")
                    ' Depth 1 is a class: its Tag is the class code in both conditions, and the
                    ' filter form's class box takes the node's Tag and Text.
                    ElseIf .Level = 1 Then
                        FiltroMateriaisArmazem.CodClasse.Tag = .Tag : FiltroMateriaisArmazem.CodClasse.Text = .Text
                        CondiçãoMateriaisArmazem &= "AND MestreArtigos.CodClasse = '" & Funções.FixString(CStr(.Tag)) & "' "
                        CondiçãoImpMateriaisArmazem &= "AND {MestreArtigos.CodClasse} = '" & Funções.FixString(CStr(.Tag)) & "' "
                        FMateriaisArmazemParam.Add("F0168") : FMateriaisArmazemValor.Add(.Text)
                        FMateriaisArmazem = Funções.LoadString("F0168") & " " & .Text
                    ' Depth 2 is a family: the class code comes from the parent node and the
                    ' family code from the node itself.
                    ElseIf .Level = 2 Then
                        FiltroMateriaisArmazem.CodClasse.Tag = .Parent.Tag : FiltroMateriaisArmazem.CodClasse.Text = .Parent.Text
                        FiltroMateriaisArmazem.CodFamilia.Tag = .Tag : FiltroMateriaisArmazem.CodFamilia.Text = .Text
                        CondiçãoMateriaisArmazem &= "AND MestreArtigos.CodClasse = '" & Funções.FixString(CStr(.Parent.Tag)) & "' AND " &
                                                    "MestreArtigos.CodFamLia = '" & Funções.FixString(CStr(.Tag)) & "' "
                        CondiçãoImpMateriaisArmazem &= "AND {MestreArtigos.CodClasse} = '" & Funções.FixString(CStr(.Parent.Tag)) & "' AND " &
                                                       "{MestreArtigos.CodFamLia} = '" & Funções.FixString(CStr(.Tag)) & "' "
                        FMateriaisArmazemParam.Add("F0168") : FMateriaisArmazemValor.Add(.Parent.Text)
                        FMateriaisArmazemParam.Add("F0169") : FMateriaisArmazemValor.Add(.Text)
                        FMateriaisArmazem = Funções.LoadString("F0168") & " " & .Parent.Text & Environment.NewLine &
                                            Funções.LoadString("F0169") & " " & .Text
                    ' Depth 3 walks two parents up. For a node tagged "S" under a family tagged
                    ' "F" under a class tagged "C", the WHERE gains CodClasse = 'C', CodFamLia =
                    ' 'F' and CodSubFml = 'S', and Param holds F0168, F0169, F0170 before F3063 is
                    ' added. Nodes deeper than 3 match no branch and add nothing.
                    ElseIf .Level = 3 Then
                        FiltroMateriaisArmazem.CodClasse.Tag = .Parent.Parent.Tag : FiltroMateriaisArmazem.CodClasse.Text = .Parent.Parent.Text
                        FiltroMateriaisArmazem.CodFamilia.Tag = .Parent.Tag : FiltroMateriaisArmazem.CodFamilia.Text = .Parent.Text
                        FiltroMateriaisArmazem.CodSubFamilia.Tag = .Tag : FiltroMateriaisArmazem.CodSubFamilia.Text = .Text
                        CondiçãoMateriaisArmazem &= "AND MestreArtigos.CodClasse = '" & Funções.FixString(CStr(.Parent.Parent.Tag)) & "' AND " &
                                                    "MestreArtigos.CodFamLia = '" & Funções.FixString(CStr(.Parent.Tag)) & "' AND " &
                                                    "MestreArtigos.CodSubFml = '" & Funções.FixString(CStr(.Tag)) & "' "
                        CondiçãoImpMateriaisArmazem &= "AND {MestreArtigos.CodClasse} = '" & Funções.FixString(CStr(.Parent.Parent.Tag)) & "' AND " &
                                                       "{MestreArtigos.CodFamLia} = '" & Funções.FixString(CStr(.Parent.Tag)) & "' AND " &
                                                       "{MestreArtigos.CodSubFml} = '" & Funções.FixString(CStr(.Tag)) & "' "
                        FMateriaisArmazemParam.Add("F0168") : FMateriaisArmazemValor.Add(.Parent.Parent.Text)
                        FMateriaisArmazemParam.Add("F0169") : FMateriaisArmazemValor.Add(.Parent.Text)
                        FMateriaisArmazemParam.Add("F0170") : FMateriaisArmazemValor.Add(.Text)
                        FMateriaisArmazem = Funções.LoadString("F0168") & " " & .Parent.Parent.Text & Environment.NewLine &
                                            Funções.LoadString("F0169") & " " & .Parent.Text & Environment.NewLine &
                                            Funções.LoadString("F0170") & " " & .Text
                    End If
                End With
                ' The store entry is added after the hierarchy entries, so it takes the last index
                ' in both lists and the last line of the caption.
                FMateriaisArmazemParam.Add("F3063") : FMateriaisArmazemValor.Add(MateriaisArmazem.ValueText)
                FMateriaisArmazem &= Environment.NewLine & Funções.LoadString("F3063") & " " & MateriaisArmazem.ValueText

                ' Only the SQL condition is passed to the loader; the Imp condition stays in its
                ' field.
                CarregarArtigosArmazem(CondiçãoMateriaisArmazem, True)

                ' Setting Filtro makes the next call begin by clearing this filter.
                Filtro = True
            Else
                ' Nothing is loaded and Filtro is not set in this case; focus moves to the store
                ' box so the user can pick one.
                MsgBox(Funções.LoadString("F1942"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                MateriaisArmazem.Focus()
            End If
        ElseIf TipoMaterial = "MestreArtigos" Then
            ' The master-article branch needs no store, builds the same hierarchy conditions on
            ' MestreArtigos alone, and adds no F3063 entry.
            FiltroMateriaisMestreArtigos.LimparFiltro()
            FMateriaisMestreArtigosParam.Clear()
            FMateriaisMestreArtigosValor.Clear()
            If Propriedades.MotorBD = "JET" Then
                ' Same engine split as the store branch: JET compares the inactive flag to False,
                ' SQL to 0.
                CondiçãoMateriaisMestreArtigos = "WHERE (MestreArtigos.FlgArtIna IS NULL OR MestreArtigos.FlgArtIna = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondiçãoMateriaisMestreArtigos = "WHERE (MestreArtigos.FlgArtIna IS NULL OR MestreArtigos.FlgArtIna = 0) "
            End If
            CondiçãoImpMateriaisMestreArtigos = "(IsNull({MestreArtigos.FlgArtIna}) OR {MestreArtigos.FlgArtIna} = False) "
            ' Same depth rules as the store branch, writing to the MestreArtigos filter form,
            ' lists and caption instead.
            With TreeView.SelectedNode
                If .Level = 0 Then
                    FMateriaisMestreArtigosParam.Add("F0175") : FMateriaisMestreArtigosValor.Add("")
                    FMateriaisMestreArtigos = Funções.LoadString("F0175")
                ElseIf .Level = 1 Then
                    FiltroMateriaisMestreArtigos.CodClasse.Tag = .Tag : FiltroMateriaisMestreArtigos.CodClasse.Text = .Text
                    CondiçãoMateriaisMestreArtigos &= "AND MestreArtigos.CodClasse = '" & Funções.FixString(CStr(.Tag)) & "' "
                    CondiçãoImpMateriaisMestreArtigos &= "AND {MestreArtigos.CodClasse} = '" & Funções.FixString(CStr(.Tag)) & "' "
                    FMateriaisMestreArtigosParam.Add("F0168") : FMateriaisMestreArtigosValor.Add(.Text)
                    FMateriaisMestreArtigos = Funções.LoadString("F0168") & " " & .Text
                ElseIf .Level = 2 Then
                    FiltroMateriaisMestreArtigos.CodClasse.Tag = .Parent.Tag : FiltroMateriaisMestreArtigos.CodClasse.Text = .Parent.Text
                    FiltroMateriaisMestreArtigos.CodFamilia.Tag = .Tag : FiltroMateriaisMestreArtigos.CodFamilia.Text = .Text
                    CondiçãoMateriaisMestreArtigos &= "AND MestreArtigos.CodClasse = '" & Funções.FixString(CStr(.Parent.Tag)) & "' AND " &
                                                      "MestreArtigos.CodFamLia = '" & Funções.FixString(CStr(.Tag)) & "' "
                    CondiçãoImpMateriaisMestreArtigos &= "AND {MestreArtigos.CodClasse} = '" & Funções.FixString(CStr(.Parent.Tag)) & "' AND " &
                                                         "{MestreArtigos.CodFamLia} = '" & Funções.FixString(CStr(.Tag)) & "' "
                    FMateriaisMestreArtigosParam.Add("F0168") : FMateriaisMestreArtigosValor.Add(.Parent.Text)
                    FMateriaisMestreArtigosParam.Add("F0169") : FMateriaisMestreArtigosValor.Add(.Text)
                    FMateriaisMestreArtigos = Funções.LoadString("F0168") & " " & .Parent.Text & Environment.NewLine &
                                             Funções.LoadString("F0169") & " " & .Text
                ElseIf .Level = 3 Then
                    FiltroMateriaisMestreArtigos.CodClasse.Tag = .Parent.Parent.Tag : FiltroMateriaisMestreArtigos.CodClasse.Text = .Parent.Parent.Text
                    FiltroMateriaisMestreArtigos.CodFamilia.Tag = .Parent.Tag : FiltroMateriaisMestreArtigos.CodFamilia.Text = .Parent.Text
                    FiltroMateriaisMestreArtigos.CodSubFamilia.Tag = .Tag : FiltroMateriaisMestreArtigos.CodSubFamilia.Text = .Text
                    CondiçãoMateriaisMestreArtigos &= "AND MestreArtigos.CodClasse = '" & Funções.FixString(CStr(.Parent.Parent.Tag)) & "' AND " &
                                                      "MestreArtigos.CodFamLia = '" & Funções.FixString(CStr(.Parent.Tag)) & "' AND " &
                                                      "MestreArtigos.CodSubFml = '" & Funções.FixString(CStr(.Tag)) & "' "
                    CondiçãoImpMateriaisMestreArtigos &= "AND {MestreArtigos.CodClasse} = '" & Funções.FixString(CStr(.Parent.Parent.Tag)) & "' AND " &
                                                         "{MestreArtigos.CodFamLia} = '" & Funções.FixString(CStr(.Parent.Tag)) & "' AND " &
                                                         "{MestreArtigos.CodSubFml} = '" & Funções.FixString(CStr(.Tag)) & "' "
                    FMateriaisMestreArtigosParam.Add("F0168") : FMateriaisMestreArtigosValor.Add(.Parent.Parent.Text)
                    FMateriaisMestreArtigosParam.Add("F0169") : FMateriaisMestreArtigosValor.Add(.Parent.Text)
                    FMateriaisMestreArtigosParam.Add("F0170") : FMateriaisMestreArtigosValor.Add(.Text)
                    FMateriaisMestreArtigos = Funções.LoadString("F0168") & " " & .Parent.Parent.Text & Environment.NewLine &
                                             Funções.LoadString("F0169") & " " & .Parent.Text & Environment.NewLine &
                                             Funções.LoadString("F0170") & " " & .Text
                End If
            End With

            ' Loads master articles with the WHERE clause built above.
            CarregarArtigosMestreArtigos(CondiçãoMateriaisMestreArtigos, True)

            ' Marks the filter active, as in the store branch.
            Filtro = True
        End If
    End Sub

#End Region

End Class
