' Checks the node chosen in the TVParam tree before acting on it, and picks each rule set from the
' form's Tag string. One routine opens a Tempos dialog for a node, another sends the node to the
' matching Alterar edit routine by Tag and tree level, and a third accepts the choice by setting
' DialogResult to OK, which closes the form when it was shown modally. Common rules run through
' all three: level-0 root nodes are mostly refused, gray-coloured nodes are refused, and each
' refusal shows a message loaded through Funções.LoadString under the F0020 title and then puts
' focus back on the tree. Flags such as MultiCentrosCusto switch some modes from SelectedNode to
' the SelectedNodes collection.
Option Explicit On
Option Infer Off
Imports ObsaRen

Partial Public Class Param1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs a chain of checks on the selected node, and opens the Tempos dialog only if every check
    ''' passes. SemLinhas records the first failure so later checks are skipped and only one message
    ''' is shown.
    ''' </summary>
    Public Sub TempoRequeridoSistema()
        Dim SemLinhas As Boolean = False

        ' With no selection, none of the checks run and only message F0312 appears.
        If Me.TVParam.SelectedNode IsNot Nothing Then
            ' This test and the next one split gray nodes by whether ImageIndex equals 44.
            ' Together they refuse every gray node, each case with its own message.
            If Me.TVParam.SelectedNode.ForeColor = System.Drawing.Color.Gray And Me.TVParam.SelectedNode.ImageIndex <> 44 Then
                MsgBox(Funções.LoadString("F1114"), vbInformation, Funções.LoadString("F0020"))
                SemLinhas = True
            End If

            If SemLinhas = False Then
                ' Only reached when the first check did not fire, so a gray node with ImageIndex
                ' 44 gets message F5008 rather than F1114.
                If Me.TVParam.SelectedNode.ForeColor = System.Drawing.Color.Gray And Me.TVParam.SelectedNode.ImageIndex = 44 Then
                    MsgBox(Funções.LoadString("F5008"), vbInformation, Funções.LoadString("F0020"))
                    SemLinhas = True
                End If
            End If

            If SemLinhas = False Then
                ' Looks only at direct children (Nodes is not recursive). A node passes if no
                ' child is gray, even when a grandchild is gray.
                If Me.TVParam.SelectedNode.Nodes.OfType(Of TreeNode)().FirstOrDefault(Function(X As TreeNode) X.ForeColor = System.Drawing.Color.Gray) IsNot Nothing Then
                    MsgBox(Funções.LoadString("F1114"), vbInformation, Funções.LoadString("F0020"))
                    SemLinhas = True
                End If
            End If

            If SemLinhas = False Then
                ' The Tag "SistemasReq" is set before ShowDialog, so the Tempos form can read it
                ' while it loads. CodEntidade carries the node's Tag as the key and its Text for
                ' display.
                Dim Frm As New Tempos With {
                    .Tag = "SistemasReq"
                }
                Frm.CodEntidade.Tag = Me.TVParam.SelectedNode.Tag
                Frm.CodEntidade.Text = Me.TVParam.SelectedNode.Text
                Frm.ShowDialog()
            End If
        Else
            MsgBox(Funções.LoadString("F0312"), vbInformation, Funções.LoadString("F0020"))
        End If

        ' Runs on every path, so focus always goes back to the tree after a message or after the
        ' dialog closes.
        TVParam.Select()
    End Sub

    ''' <summary>
    ''' Sends the selected node to the edit routine that fits the form's Tag. The Tag blocks are
    ''' separate If statements, but a Tag holds one value, so at most one block runs. Every block
    ''' refuses the root (level 0) with message F0355, and shows its own "nothing selected" message
    ''' when no node is selected.
    ''' </summary>
    Public Sub VerificarAbrir()
        ' For cost centres, gray nodes are refused unless ImageIndex is 44. Unlike
        ' TempoRequeridoSistema, a gray node with ImageIndex 44 goes on to AlterarCentroCusto.
        If (Me.Tag = "CentrosCusto") Or (Me.Tag = "CCustoIndicador") Then
            If Me.TVParam.SelectedNode IsNot Nothing Then
                If Me.TVParam.SelectedNode.Level = 0 Then
                    MsgBox(Funções.LoadString("F0355"), vbExclamation, Funções.LoadString("F0020"))
                ElseIf Me.TVParam.SelectedNode.ForeColor = System.Drawing.Color.Gray And Me.TVParam.SelectedNode.ImageIndex <> 44 Then
                    MsgBox(Funções.LoadString("F1114"), vbInformation, Funções.LoadString("F0020"))
                Else
                    AlterarCentroCusto()
                End If
            Else
                MsgBox(Funções.LoadString("F0310"), vbInformation, Funções.LoadString("F0020"))
            End If
            TVParam.Select()
        End If

        If Me.Tag = "Localizacoes" Then
            If Me.TVParam.SelectedNode IsNot Nothing Then
                If Me.TVParam.SelectedNode.Level = 0 Then
                    MsgBox(Funções.LoadString("F0355"), vbExclamation, Funções.LoadString("F0020"))
                Else
                    AlterarLocalizacao()
                End If
            Else
                MsgBox(Funções.LoadString("F4090"), vbInformation, Funções.LoadString("F0020"))
            End If
            TVParam.Select()
        End If

        ' Here every gray node is refused, whatever its ImageIndex.
        If Me.Tag = "NormaMateriais" Then
            If Me.TVParam.SelectedNode IsNot Nothing Then
                If Me.TVParam.SelectedNode.Level = 0 Then
                    MsgBox(Funções.LoadString("F0355"), vbExclamation, Funções.LoadString("F0020"))
                Else
                    If Me.TVParam.SelectedNode.ForeColor = System.Drawing.Color.Gray Then
                        MsgBox(Funções.LoadString("F1114"), vbInformation, Funções.LoadString("F0020"))
                    Else
                        ' Tree depth picks the routine. Level 1 goes to AlterarClasse, 2 to
                        ' AlterarFamilia, and 3 to AlterarSubFamilia. A node at level 4 or deeper
                        ' gets no call and no message.
                        If Me.TVParam.SelectedNode.Level = 1 Then
                            AlterarClasse()
                        ElseIf Me.TVParam.SelectedNode.Level = 2 Then
                            AlterarFamilia()
                        ElseIf Me.TVParam.SelectedNode.Level = 3 Then
                            AlterarSubFamilia()
                        End If
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0311"), vbInformation, Funções.LoadString("F0020"))
            End If
            TVParam.Select()
        End If

        ' Same gray and ImageIndex 44 rule as the cost-centre block, with AlterarSistema as the
        ' target.
        If (Me.Tag = "OrgFunc") Or (Me.Tag = "OrgFuncIndicador") Then
            If Me.TVParam.SelectedNode IsNot Nothing Then
                If Me.TVParam.SelectedNode.Level = 0 Then
                    MsgBox(Funções.LoadString("F0355"), vbExclamation, Funções.LoadString("F0020"))
                ElseIf Me.TVParam.SelectedNode.ForeColor = System.Drawing.Color.Gray And Me.TVParam.SelectedNode.ImageIndex <> 44 Then
                    MsgBox(Funções.LoadString("F1114"), vbInformation, Funções.LoadString("F0020"))
                Else
                    AlterarSistema()
                End If
            Else
                MsgBox(Funções.LoadString("F0312"), vbInformation, Funções.LoadString("F0020"))
            End If
            TVParam.Select()
        End If

        If Me.Tag = "OrgPessoal" Then
            If Me.TVParam.SelectedNode IsNot Nothing Then
                If Me.TVParam.SelectedNode.Level = 0 Then
                    MsgBox(Funções.LoadString("F0355"), vbExclamation, Funções.LoadString("F0020"))
                Else
                    AlterarEspecialidade()
                End If
            Else
                MsgBox(Funções.LoadString("F0313"), vbInformation, Funções.LoadString("F0020"))
            End If
            TVParam.Select()
        End If

        If (Me.Tag = "Rubricas") Or (Me.Tag = "RubIndicador") Then
            If Me.TVParam.SelectedNode IsNot Nothing Then
                If Me.TVParam.SelectedNode.Level = 0 Then
                    MsgBox(Funções.LoadString("F0355"), vbExclamation, Funções.LoadString("F0020"))
                Else
                    AlterarRubrica()
                End If
            Else
                MsgBox(Funções.LoadString("F0314"), vbInformation, Funções.LoadString("F0020"))
            End If
            TVParam.Select()
        End If

        ' Level 1 nodes go to AlterarTipoManutencao and level 2 nodes to AlterarTipoTrabalho.
        ' Deeper nodes fall through with no action.
        If Me.Tag = "TiposTrabalho" Then
            If Me.TVParam.SelectedNode IsNot Nothing Then
                If Me.TVParam.SelectedNode.Level = 0 Then
                    MsgBox(Funções.LoadString("F0355"), vbExclamation, Funções.LoadString("F0020"))
                Else
                    If Me.TVParam.SelectedNode.Level = 1 Then
                        AlterarTipoManutencao()
                    ElseIf Me.TVParam.SelectedNode.Level = 2 Then
                        AlterarTipoTrabalho()
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0315"), vbInformation, Funções.LoadString("F0020"))
            End If
            TVParam.Select()
        End If
    End Sub

    ''' <summary>
    ''' Accepts or refuses the selection for the Tag in use. On success it sets DialogResult to OK,
    ''' and on failure it shows a message and puts focus back on the tree. SemLinhas is shared by
    ''' the blocks, but only the block whose Tag matches ever sets it.
    ''' </summary>
    Public Sub VerificarVaiPara()
        Dim SemLinhas As Boolean = False

        If Me.Tag = "CentrosCusto" Then
            ' In multi-select mode every node in SelectedNodes must pass. One root or gray node
            ' among them refuses the whole set with F2327. An empty set gets F0310.
            If MultiCentrosCusto = True Then
                If Me.TVParam.SelectedNodes.Count <> 0 Then
                    If Me.TVParam.SelectedNodes.OfType(Of TreeNode)().FirstOrDefault(Function(X As TreeNode) X.Level = 0 Or X.ForeColor = System.Drawing.Color.Gray) IsNot Nothing Then
                        MsgBox(Funções.LoadString("F2327"), vbExclamation, Funções.LoadString("F0020"))
                        SemLinhas = True
                    End If
                Else
                    MsgBox(Funções.LoadString("F0310"), vbInformation, Funções.LoadString("F0020"))
                    SemLinhas = True
                End If

            Else
                ' OrElse keeps the Level and ForeColor tests from running on a Nothing selection.
                ' The Or inside the brackets evaluates both sides, which is harmless once a node
                ' is known to exist.
                If (Me.TVParam.SelectedNode Is Nothing) OrElse (Me.TVParam.SelectedNode.Level = 0 Or Me.TVParam.SelectedNode.ForeColor = System.Drawing.Color.Gray) Then
                    MsgBox(Funções.LoadString("F0310"), vbInformation, Funções.LoadString("F0020"))
                    SemLinhas = True
                End If
            End If

            If SemLinhas = False Then
                Me.DialogResult = DialogResult.OK
            Else
                TVParam.Select()
            End If
        End If

        ' The indicator variant adds a test on direct children. For example, a level-1 node that
        ' is not gray itself but has one gray child is still refused with F2327.
        If Me.Tag = "CCustoIndicador" Then
            If Me.TVParam.SelectedNode IsNot Nothing Then
                If Me.TVParam.SelectedNode.Level = 0 Or Me.TVParam.SelectedNode.ForeColor = System.Drawing.Color.Gray Then
                    MsgBox(Funções.LoadString("F2327"), vbExclamation, Funções.LoadString("F0020"))
                    SemLinhas = True
                Else
                    If Me.TVParam.SelectedNode.Nodes.OfType(Of TreeNode)().FirstOrDefault(Function(X As TreeNode) X.ForeColor = System.Drawing.Color.Gray) IsNot Nothing Then
                        MsgBox(Funções.LoadString("F2327"), vbExclamation, Funções.LoadString("F0020"))
                        SemLinhas = True
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0310"), vbInformation, Funções.LoadString("F0020"))
                SemLinhas = True
            End If

            If SemLinhas = False Then
                Me.DialogResult = DialogResult.OK
            Else
                TVParam.Select()
            End If
        End If

        ' Any non-root node is accepted. Exit Sub stops here, although no later block could match
        ' this Tag anyway.
        If Me.Tag = "Localizacoes" Then
            'Se existe um nó indicado
            If (Me.TVParam.SelectedNode IsNot Nothing) AndAlso (Me.TVParam.SelectedNode.Level <> 0) Then
                DS.Clear()
                Me.DialogResult = DialogResult.OK
                Exit Sub
            Else
                MsgBox(Funções.LoadString("F4090"), vbInformation, Funções.LoadString("F0020"))
                TVParam.Select()
            End If
        End If

        ' Nível sets which depth may be picked. With -1 any non-root node is accepted. With 1, 2
        ' or 3 only a node at exactly that level is accepted.
        If Me.Tag = "NormaMateriais" Then
            'Se existe um nó indicado
            If (Me.TVParam.SelectedNode IsNot Nothing) Then
                'Se pode selecionar qualquer nível
                If Nível = -1 Then
                    ' With Nível = -1 and a root node selected, execution falls through to the
                    ' level messages, where no branch matches -1. So only focus goes back to the
                    ' tree.
                    If Me.TVParam.SelectedNode.Level <> 0 Then
                        DS.Clear()
                        Me.DialogResult = DialogResult.OK
                        Exit Sub
                    End If
                    'Se só pode selecionar uma das Familias
                ElseIf Me.TVParam.SelectedNode.Level = Nível Then
                    DS.Clear()
                    Me.DialogResult = DialogResult.OK
                    Exit Sub
                End If

            Else
                MsgBox(Funções.LoadString("F0311"), vbInformation, Funções.LoadString("F0020"))
            End If

            ' Reached after any refusal, including the no-selection case. In that case F0311 is
            ' shown first, followed by the message for the required level.
            If Nível = 1 Then
                MsgBox(Funções.LoadString("F0356"), vbInformation, Funções.LoadString("F0020"))
            ElseIf Nível = 2 Then
                MsgBox(Funções.LoadString("F0357"), vbInformation, Funções.LoadString("F0020"))
            ElseIf Nível = 3 Then
                MsgBox(Funções.LoadString("F0358"), vbInformation, Funções.LoadString("F0020"))
            End If

            TVParam.Select()
        End If

        ' Same multi-select rule as cost centres, using F2328 as the refusal message.
        If Me.Tag = "OrgFunc" Then
            If MultiSistemas = True Then
                If Me.TVParam.SelectedNodes.Count <> 0 Then
                    If Me.TVParam.SelectedNodes.OfType(Of TreeNode)().FirstOrDefault(Function(X As TreeNode) X.Level = 0 Or X.ForeColor = System.Drawing.Color.Gray) IsNot Nothing Then
                        MsgBox(Funções.LoadString("F2328"), vbExclamation, Funções.LoadString("F0020"))
                        SemLinhas = True
                    End If
                Else
                    MsgBox(Funções.LoadString("F0312"), vbInformation, Funções.LoadString("F0020"))
                    SemLinhas = True
                End If
            Else
                ' In single mode any colour other than the named Color.Black refuses the node,
                ' which is stricter than the gray test used elsewhere. Color equality also
                ' compares how the colour was created, so a node painted with the same ARGB value
                ' but not the named Black also fails.
                If (Me.TVParam.SelectedNode Is Nothing) OrElse (Me.TVParam.SelectedNode.Level = 0) OrElse (Me.TVParam.SelectedNode.ForeColor <> System.Drawing.Color.Black) Then
                    MsgBox(Funções.LoadString("F0312"), vbInformation, Funções.LoadString("F0020"))
                    SemLinhas = True
                End If
            End If

            If SemLinhas = False Then
                Me.DialogResult = DialogResult.OK
            Else
                TVParam.Select()
            End If
        End If

        ' Root nodes are allowed here. A node is refused if it is gray itself or has any gray
        ' direct child.
        If Me.Tag = "OrgFuncIndicador" Then
            'Se existe um nó indicado
            If Me.TVParam.SelectedNode IsNot Nothing Then
                If Me.TVParam.SelectedNode.ForeColor = System.Drawing.Color.Gray Then
                    MsgBox(Funções.LoadString("F2328"), vbExclamation, Funções.LoadString("F0020"))
                    SemLinhas = True
                Else
                    If Me.TVParam.SelectedNode.Nodes.OfType(Of TreeNode)().FirstOrDefault(Function(X As TreeNode) X.ForeColor = System.Drawing.Color.Gray) IsNot Nothing Then
                        MsgBox(Funções.LoadString("F2328"), vbExclamation, Funções.LoadString("F0020"))
                        SemLinhas = True
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0312"), vbInformation, Funções.LoadString("F0020"))
                SemLinhas = True
            End If

            If SemLinhas = False Then
                Me.DialogResult = DialogResult.OK
            Else
                TVParam.Select()
            End If
        End If

        If Me.Tag = "OrgPessoal" Then
            'Se existe um nó indicado
            If (Me.TVParam.SelectedNode IsNot Nothing) AndAlso (Me.TVParam.SelectedNode.Level <> 0) Then
                DS.Clear()
                Me.DialogResult = DialogResult.OK
                Exit Sub
            Else
                MsgBox(Funções.LoadString("F0313"), vbInformation, Funções.LoadString("F0020"))
                TVParam.Select()
            End If
        End If

        ' Non-root nodes are accepted unless their ForeColor equals the ARGB colour built below.
        ' Such nodes get F0359, and focus goes back to the tree while the form stays open.
        If Me.Tag = "Rubricas" Then
            If (Me.TVParam.SelectedNode IsNot Nothing) AndAlso (Me.TVParam.SelectedNode.Level <> 0) Then
                If Me.TVParam.SelectedNode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(61, Byte), Integer)) Then
                    MsgBox(Funções.LoadString("F0359"), vbInformation, Funções.LoadString("F0020"))
                    TVParam.Select()
                Else
                    DS.Clear()
                    Me.DialogResult = DialogResult.OK
                End If
            Else
                MsgBox(Funções.LoadString("F0314"), vbInformation, Funções.LoadString("F0020"))
                TVParam.Select()
            End If
        End If

        ' Any selected node is accepted, root included. The only refusal is for having no
        ' selection.
        If Me.Tag = "RubIndicador" Then
            'Se existe um nó indicado
            If (Me.TVParam.SelectedNode IsNot Nothing) Then
                DS.Clear()
                Me.DialogResult = DialogResult.OK
                Exit Sub
            Else
                MsgBox(Funções.LoadString("F0314"), vbInformation, Funções.LoadString("F0020"))
                TVParam.Select()
            End If
        End If

        ' Both selection modes set SemLinhas, and one shared message, F0360, covers every refusal
        ' below.
        If Me.Tag = "TiposTrabalho" Then
            If MultiTiposTrabalhos Then
                ' In multi-select mode at least one non-root node must be selected, and roots
                ' mixed in with it are tolerated. For example, selecting only roots, or nothing at
                ' all, makes FirstOrDefault return Nothing, and the selection is refused.
                If Me.TVParam.SelectedNodes.OfType(Of TreeNode)().FirstOrDefault(Function(X As TreeNode) X.Level <> 0) Is Nothing Then
                    SemLinhas = True
                End If
            Else
                If Me.TVParam.SelectedNode IsNot Nothing Then
                    ' With TipoManut set, any node at level 1 or deeper is accepted. Without it,
                    ' only level 2 nodes pass, so a level-1 node is refused.
                    If TipoManut And (Me.TVParam.SelectedNode.Level = 0) Then
                        SemLinhas = True
                    ElseIf Not TipoManut And (Me.TVParam.SelectedNode.Level <> 2) Then
                        SemLinhas = True
                    End If
                Else
                    SemLinhas = True
                End If
            End If

            ' Exit Sub on refusal skips the success steps below, which are shared by both
            ' selection modes.
            If SemLinhas Then
                MsgBox(Funções.LoadString("F0360"), vbInformation, Funções.LoadString("F0020"))
                Me.TVParam.Select()
                Exit Sub
            End If

            DS.Clear()
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

End Class
