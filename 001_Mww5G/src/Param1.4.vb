' Drives a parameter tree form. As nodes of TVParam are selected, two status labels show how many
' children the current level and its branch hold, with wording chosen by the form's Tag mode.
' Enter on any node, or a double-click on a leaf, goes to VerificarAbrir when Parametrização is
' set and to VerificarVaiPara otherwise. Each Alterar method opens an edit dialog, sets an action
' string in its Tag, passes codes taken from the Tags of the selected node and its ancestors, and
' returns focus to the tree. Two of them first read the record into the shared DS dataset and
' clear it afterwards.
Imports ObsaRen

Partial Public Class Param1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each Tag group below is checked on its own, and a Tag matching none leaves both labels
    ''' unchanged. Counts use GetNodeCount(False), so only direct children are counted, never deeper
    ''' descendants.
    ''' </summary>
    Private Sub TVParam_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TVParam.AfterSelect
        If Tag = "CentrosCusto" Or Tag = "CCustoIndicador" Then
            With TVParam
                If .SelectedNode.Level = 0 Then
                    ' At the root level the first label shows the child count of the first root
                    ' node, and it is blank when the selected node has no children. The second
                    ' label is cleared because no branch is open.
                    SLNivel1.Text = If(TVParam.SelectedNode.GetNodeCount(False) <> 0, CStr(.Nodes(0).GetNodeCount(False)) & " " & Funções.LoadString("F0220"), "")
                    SLNivel2.Text = ""
                Else
                    ' Below the root, the first label counts the selected node's siblings through
                    ' its parent, and the second counts the node's own children. Example: a node
                    ' whose parent has 4 children and which has 2 of its own shows "4 " plus the
                    ' F0220 text and "2 " plus the F0318 text.
                    SLNivel1.Text = CStr(.SelectedNode.Parent.GetNodeCount(False)) & " " & Funções.LoadString("F0220")
                    SLNivel2.Text = If(TVParam.SelectedNode.GetNodeCount(False) <> 0, CStr(.SelectedNode.GetNodeCount(False)) & " " & Funções.LoadString("F0318"), "")
                End If
            End With
        End If
        If Tag = "Localizacoes" Then
            With TVParam
                If .SelectedNode.Level = 0 Then
                    SLNivel1.Text = If(TVParam.SelectedNode.GetNodeCount(False) <> 0, CStr(.Nodes(0).GetNodeCount(False)) & " " & Funções.LoadString("F4089"), "")
                    SLNivel2.Text = ""
                Else
                    SLNivel1.Text = CStr(.SelectedNode.Parent.GetNodeCount(False)) & " " & Funções.LoadString("F4089")
                    SLNivel2.Text = If(TVParam.SelectedNode.GetNodeCount(False) <> 0, CStr(.SelectedNode.GetNodeCount(False)) & " " & Funções.LoadString("F4091"), "")
                End If
            End With
        End If
        ' This tree is four levels deep and each level reports a pair of counts. Deeper nodes
        ' climb to their parent or grandparent so they keep showing the same pair as level 2.
        If Tag = "NormaMateriais" Then
            With TVParam
                If .SelectedNode.Level = 0 Then
                    SLNivel1.Text = If(.Nodes(0).GetNodeCount(False) <> 0, CStr(.Nodes(0).GetNodeCount(False)) & " " & Funções.LoadString("F0233"), "")
                    SLNivel2.Text = ""
                ElseIf .SelectedNode.Level = 1 Then
                    SLNivel1.Text = CStr(.Nodes(0).GetNodeCount(False)) & " " & Funções.LoadString("F0233")
                    SLNivel2.Text = If(TVParam.SelectedNode.GetNodeCount(False) <> 0, CStr(.SelectedNode.GetNodeCount(False)) & " " & Funções.LoadString("F0225"), "")
                ElseIf .SelectedNode.Level = 2 Then
                    SLNivel1.Text = CStr(.SelectedNode.Parent.GetNodeCount(False)) & " " & Funções.LoadString("F0225")
                    SLNivel2.Text = If(.SelectedNode.GetNodeCount(False) <> 0, CStr(.SelectedNode.GetNodeCount(False)) & " " & Funções.LoadString("F0234"), "")
                ' A level-3 node has no further level to report, so it repeats the level-2 pair:
                ' the grandparent's child count and the parent's child count.
                ElseIf .SelectedNode.Level = 3 Then
                    SLNivel1.Text = CStr(.SelectedNode.Parent.Parent.GetNodeCount(False)) & " " & Funções.LoadString("F0225")
                    SLNivel2.Text = If(.SelectedNode.Parent.GetNodeCount(False) <> 0, CStr(.SelectedNode.Parent.GetNodeCount(False)) & " " & Funções.LoadString("F0234"), "")
                End If
            End With
        End If
        If Tag = "OrgFunc" Or Tag = "OrgFuncIndicador" Then
            With TVParam
                If .SelectedNode.Level = 0 Then
                    SLNivel1.Text = If(.Nodes(0).GetNodeCount(False) <> 0, CStr(.Nodes(0).GetNodeCount(False)) & " " & Funções.LoadString("F0236"), "")
                    SLNivel2.Text = ""
                Else
                    SLNivel1.Text = CStr(.SelectedNode.Parent.GetNodeCount(False)) & " " & Funções.LoadString("F0236")
                    SLNivel2.Text = If(TVParam.SelectedNode.GetNodeCount(False) <> 0, CStr(.SelectedNode.GetNodeCount(False)) & " " & Funções.LoadString("F0319"), "")
                End If
            End With
        End If
        If Tag = "OrgPessoal" Then
            With TVParam
                If .SelectedNode.Level = 0 Then
                    SLNivel1.Text = If(TVParam.SelectedNode.GetNodeCount(False) <> 0, CStr(.Nodes(0).GetNodeCount(False)) & " " & Funções.LoadString("F0238"), "")
                    SLNivel2.Text = ""
                Else
                    SLNivel1.Text = CStr(.SelectedNode.Parent.GetNodeCount(False)) & " " & Funções.LoadString("F0238")
                    SLNivel2.Text = If(TVParam.SelectedNode.GetNodeCount(False) <> 0, CStr(.SelectedNode.GetNodeCount(False)) & " " & Funções.LoadString("F0320"), "")
                End If
            End With
        End If
        If Tag = "Rubricas" Or Tag = "RubIndicador" Then
            With TVParam
                If .SelectedNode.Level = 0 Then
                    SLNivel1.Text = If(.Nodes(0).GetNodeCount(False) <> 0, .Nodes(0).GetNodeCount(False) & " " & Funções.LoadString("F0242"), "")
                    SLNivel2.Text = ""
                Else
                    SLNivel1.Text = CStr(.SelectedNode.Parent.GetNodeCount(False)) & " " & Funções.LoadString("F0242")
                    SLNivel2.Text = If(.SelectedNode.GetNodeCount(False) <> 0, .SelectedNode.GetNodeCount(False) & " " & Funções.LoadString("F0321"), "")
                End If
            End With
        End If
        If Tag = "TiposTrabalho" Then
            With TVParam
                If .SelectedNode.Level = 0 Then
                    ' At levels 0 and 1 the first label always shows the first root's child count,
                    ' even when that count is zero.
                    SLNivel1.Text = CStr(.Nodes(0).GetNodeCount(False)) & " " & Funções.LoadString("F0322")
                    SLNivel2.Text = ""
                ElseIf .SelectedNode.Level = 1 Then
                    SLNivel1.Text = .Nodes(0).GetNodeCount(False) & " " & Funções.LoadString("F0322")
                    SLNivel2.Text = If(.SelectedNode.GetNodeCount(False) <> 0, .SelectedNode.GetNodeCount(False) & " " & Funções.LoadString("F0245"), "")
                ElseIf .SelectedNode.Level = 2 Then
                    ' At level 2 only the second label is updated, so the first label keeps
                    ' whatever an earlier selection wrote.
                    SLNivel2.Text = If(.SelectedNode.Parent.GetNodeCount(False) <> 0, .SelectedNode.Parent.GetNodeCount(False) & " " & Funções.LoadString("F0245"), "")
                End If
            End With
        End If
    End Sub

    Private Sub TVParam_KeyDown(sender As Object, e As KeyEventArgs) Handles TVParam.KeyDown
        ' Enter acts on any selected node, whereas the double-click handler ignores nodes that
        ' have children.
        If e.KeyCode = Keys.Enter Then
            If Parametrização Then
                VerificarAbrir()
            Else
                VerificarVaiPara()
            End If
        End If
    End Sub

    Private Sub TVParam_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles TVParam.MouseDoubleClick
        ' Nodes with children are ignored here, so a double-click only opens or jumps from leaves.
        If TVParam.SelectedNode IsNot Nothing AndAlso TVParam.SelectedNode.Nodes.Count = 0 Then
            If Parametrização Then
                VerificarAbrir()
            Else
                VerificarVaiPara()
            End If
        End If
    End Sub

    Private Sub TVParam_MouseUp(sender As Object, e As MouseEventArgs) Handles TVParam.MouseUp
        ' The node under the pointer is selected on every button release, so later commands that
        ' read SelectedNode act on the node just clicked with any button. Clicking empty space
        ' leaves no selection and blanks the branch label.
        TVParam.SelectedNode = TVParam.GetNodeAt(e.X, e.Y)
        If TVParam.SelectedNode Is Nothing Then SLNivel2.Text = ""
    End Sub

    ''' <summary>
    ''' The menu item and the VaiPara control both run the same check.
    ''' </summary>
    Private Sub VaiPara_Click(sender As Object, e As EventArgs) Handles VaiParaMenuItem.Click, VaiPara.Click
        VerificarVaiPara()
    End Sub

    ''' <summary>
    ''' Expects a selected node below the root, because SelectedNode.Parent is dereferenced and a
    ''' root selection raises NullReferenceException. If the form Tag is neither of the two values,
    ''' the dialog keeps its own default Tag.
    ''' </summary>
    Public Sub AlterarCentroCusto()
        Dim Reg As New RegCenCusto
        If Tag = "CentrosCusto" Then
            Reg.Tag = "AlterarCentroCusto"
        ElseIf Tag = "CCustoIndicador" Then
            Reg.Tag = "AlterarCCustoIndicador"
        End If
        ' When the parent is a root node, the upper-level Tag and Text are blank, so roots act as
        ' grouping nodes rather than as upper levels.
        Reg.NivelSuperior.Tag = If(TVParam.SelectedNode.Parent.Level <> 0, TVParam.SelectedNode.Parent.Tag, "")
        Reg.NivelSuperior.Text = If(TVParam.SelectedNode.Parent.Level <> 0, TVParam.SelectedNode.Parent.Text, "")
        Reg.CodCenCusto.Tag = TVParam.SelectedNode.Tag
        Reg.ShowDialog()
        Reg = Nothing
        TVParam.Focus()
    End Sub

    Public Sub AlterarClasse()
        Dim Reg As New Reg1
        Reg.Tag = "AlterarClasse"
        ' Only the selected node's code is passed, and no lookup happens here.
        Reg.Codigo.Text = CStr(TVParam.SelectedNode.Tag)
        Reg.ShowDialog()
        TVParam.Focus()
    End Sub

    Public Sub AlterarEspecialidade()
        Dim Reg As New RegEspecialidade
        Dim SQL As String = String.Empty
        SQL = "SELECT DscEspCld, CstEspCld, PrcEspCld, DspEspCld, ImpEspCld FROM Especialidade WHERE CodEspCld = '" & Funções.FixString(CStr(TVParam.SelectedNode.Tag)) & "'"
        ' DS is a form-level dataset shared with other methods. It is replaced here and cleared at
        ' the end whether or not a row was found.
        DS = Funções.BDSelect(SQL)

        ' With no matching row no dialog opens, and the method just returns focus to the tree.
        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
            Try
                With Reg
                    .Tag = "AlterarEspecialidade"
                    .Código.Text = CStr(TVParam.SelectedNode.Tag)
                    .CodCompleto.Text = CStr(TVParam.SelectedNode.Tag)
                    If TVParam.SelectedNode.Parent.Level <> 0 Then
                        .NivelSuperior.Text = TVParam.SelectedNode.Parent.Text
                        .CodPai = CStr(TVParam.SelectedNode.Parent.Tag)
                    Else
                        .NivelSuperior.Text = ""
                        .CodPai = ""
                    End If
                    If Not DS.Tables(0).Rows(0).IsNull("DscEspCld") Then .Descrição.Text = CStr(DS.Tables(0).Rows(0).Item("DscEspCld")) Else .Descrição.Text = ""
                    If Not DS.Tables(0).Rows(0).IsNull("CstEspCld") Then
                        ' Tag keeps the raw Double while Text holds the value formatted by
                        ' ToDecimal. A null cost becomes 0 in both.
                        .CustoHH.Tag = CDbl(DS.Tables(0).Rows(0).Item("CstEspCld"))
                        .CustoHH.Text = CDbl(DS.Tables(0).Rows(0).Item("CstEspCld")).ToDecimal
                    Else
                        .CustoHH.Tag = 0
                        .CustoHH.Text = CDbl(0).ToDecimal
                    End If
                    If Not DS.Tables(0).Rows(0).IsNull("PrcEspCld") Then
                        .PrecoHH.Tag = CDbl(DS.Tables(0).Rows(0).Item("PrcEspCld"))
                        .PrecoHH.Text = CDbl(DS.Tables(0).Rows(0).Item("PrcEspCld")).ToDecimal
                    Else
                        ' A missing price falls back to the cost just loaded, so a record with
                        ' cost 12.5 and no price shows 12.5 for both.
                        .PrecoHH.Tag = .CustoHH.Tag
                        .PrecoHH.Text = .CustoHH.Text
                    End If
                    ' Availability is computed from the code by Funções.CalcularDisponibilidade
                    ' instead of being read from the query row.
                    .Disponibilidade.Text = Funções.CalcularDisponibilidade(CStr(TVParam.SelectedNode.Tag)).ToDecimal
                    If Not DS.Tables(0).Rows(0).IsNull("ImpEspCld") Then .Imprevistos.Text = CStr(DS.Tables(0).Rows(0).Item("ImpEspCld")) Else .Imprevistos.Text = CStr(0)
                    .ShowDialog()
                End With
            Catch ex As Exception
                ' Any exception raised while filling or showing the dialog is reported in an Erro
                ' form with its message, instead of propagating out of the method.
                Dim Erro As New Erro
                Erro.Produto = Principal.Produto
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try
        End If
        DS.Clear()
        TVParam.Focus()
    End Sub

    Public Sub AlterarFamilia()
        Dim Reg As New Reg1
        Reg.Tag = "AlterarFamilia"
        ' The parent node's Tag is passed as CodClasse, so a node that has a parent must be
        ' selected.
        Reg.CodClasse = CStr(TVParam.SelectedNode.Parent.Tag)
        Reg.Codigo.Text = CStr(TVParam.SelectedNode.Tag)
        Reg.ShowDialog()
        TVParam.Focus()
    End Sub

    Public Sub AlterarLocalizacao()
        Dim SQL As String = String.Empty
        Dim Reg As New RegNivel
        SQL = "SELECT DscLocObj FROM LocaisObj WHERE CodLocObj = '" & Funções.FixString(CStr(TVParam.SelectedNode.Tag)) & "'"
        DS = Funções.BDSelect(SQL)

        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
            Try
                With Reg
                    .Tag = "AlterarLocalizacao"
                    .Codigo.Text = CStr(TVParam.SelectedNode.Tag)
                    .CodCompleto.Text = CStr(TVParam.SelectedNode.Tag)
                    ' As elsewhere, a root parent gives a blank upper level.
                    If TVParam.SelectedNode.Parent.Level <> 0 Then .NivelSuperior.Text = TVParam.SelectedNode.Parent.Text Else .NivelSuperior.Text = ""
                    If Not DS.Tables(0).Rows(0).IsNull("DscLocObj") Then .Descricao.Text = CStr(DS.Tables(0).Rows(0).Item("DscLocObj")) Else .Descricao.Text = ""
                    .ShowDialog()
                End With
            Catch ex As Exception
                Dim Erro As New Erro
                Erro.Produto = Principal.Produto
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try
        End If
        DS.Clear()
        TVParam.Focus()
    End Sub

    Public Sub AlterarRubrica()
        ' Only the mode string reaches the dialog, and no code from the selected node is passed
        ' here.
        Dim Reg As New RegNivel
        If Tag = "Rubricas" Then
            Reg.Tag = "AlterarRubrica"
        ElseIf Tag = "RubIndicador" Then
            Reg.Tag = "AlterarRubIndicador"
        End If
        Reg.ShowDialog()
        Reg = Nothing
        TVParam.Focus()
    End Sub

    Public Sub AlterarSistema()
        ' Follows the same pattern as AlterarRubrica, keyed on the two OrgFunc Tags, and leaves
        ' the dialog's default Tag for any other mode.
        Dim Reg As New RegNivel
        If Tag = "OrgFunc" Then
            Reg.Tag = "AlterarSistema"
        ElseIf Tag = "OrgFuncIndicador" Then
            Reg.Tag = "AlterarSistemaIndicador"
        End If
        Reg.ShowDialog()
        Reg = Nothing
        TVParam.Focus()
    End Sub

    Public Sub AlterarSubFamilia()
        Dim Reg As New RegSubFamilia
        Reg.Tag = "AlterarSubFamilia"
        ' Needs a node at least two levels deep: the grandparent Tag becomes CodClasse and the
        ' parent Tag becomes CodFamilia.
        Reg.CodClasse = CStr(TVParam.SelectedNode.Parent.Parent.Tag)
        Reg.CodFamilia = CStr(TVParam.SelectedNode.Parent.Tag)
        Reg.Codigo.Text = CStr(TVParam.SelectedNode.Tag)
        Reg.ShowDialog()
        TVParam.Focus()
    End Sub

    Public Sub AlterarTipoManutencao()
        ' Uses the same dialog as AlterarTipoTrabalho, and only the Tag string differs.
        Dim Reg As New RegTiposTrab
        Reg.Tag = "AlterarTipoManutenção"
        Reg.Codigo.Text = CStr(TVParam.SelectedNode.Tag)
        Reg.ShowDialog()
        TVParam.Focus()
    End Sub

    Public Sub AlterarTipoTrabalho()
        Dim Reg As New RegTiposTrab
        Reg.Tag = "AlterarTipoTrabalho"
        Reg.Codigo.Text = CStr(TVParam.SelectedNode.Tag)
        Reg.ShowDialog()
        TVParam.Focus()
    End Sub
End Class
