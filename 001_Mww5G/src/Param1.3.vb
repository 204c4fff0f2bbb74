' Routes the parameter form's toolbar and context-menu commands to the right action for whichever
' tree TVParam is showing. The form's Tag string selects that tree, and every handler branches on
' it. Add, delete and repeat commands first check a permission code with Funções.VerificarAcesso,
' then require a selected node, and then choose the action from the node's Level. The search box
' uses its ForeColor as state: gray means it holds placeholder text, and black means it holds user
' text. The expand and collapse events swap node icons, and for some trees they fill in child
' nodes when a node is expanded.
Imports ObsaRen.Functions
Imports GalteTra.DbInterface
Imports System.ComponentModel
Partial Public Class Param1
    Inherits System.Windows.Forms.Form

#Region "Eliminar"

    ''' <summary>
    ''' Each Tag block is a separate If rather than an ElseIf chain, but Tag holds one value, so at
    ''' most one block runs per click.
    ''' </summary>
    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles ExcluirMenuItem.Click, Excluir.Click
        ' Cost-centre and indicator trees share the delete path and the WIZ102 permission.
        If Tag = "CentrosCusto" Or Tag = "CCustoIndicador" Then
            ' The True argument is passed on to VerificarAcesso, and a False result skips the
            ' block with no message from this method.
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) Then
                If TVParam.SelectedNode IsNot Nothing Then
                    ' Level 0 is the root node, which no tree allows to be deleted, so message
                    ' F0309 is shown instead.
                    If TVParam.SelectedNode.Level = 0 Then
                        MsgBox(Funções.LoadString("F0309"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        TVParam.Select()
                    ElseIf TVParam.SelectedNode.ForeColor = Color.Gray And Not TVParam.SelectedNode.ImageIndex = 44 Then
                        MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        TVParam.Select()
                    Else
                        ExcluirCentroCusto()
                    End If
                Else
                    MsgBox(Funções.LoadString("F0310"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    TVParam.Select()
                End If
            End If
        End If


        ' Locations have no gray-node check, so any non-root node reaches ExcluirLocalizacao.
        If Tag = "Localizacoes" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ204", True) Then
                If TVParam.SelectedNode IsNot Nothing Then
                    If TVParam.SelectedNode.Level = 0 Then
                        MsgBox(Funções.LoadString("F0309"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Else
                        ExcluirLocalizacao()
                    End If
                Else
                    MsgBox(Funções.LoadString("F4090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            End If
            ' Unlike the other blocks, this Select sits outside the permission check, so the tree
            ' gets focus back even when access is denied.
            TVParam.Select()
        End If


        ' The material standard tree has up to three levels below the root. The level of the
        ' selected node decides whether a class, family or subfamily is deleted.
        If Tag = "NormaMateriais" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ401", True) Then
                If TVParam.SelectedNode IsNot Nothing Then
                    If TVParam.SelectedNode.Level = 0 Then
                        MsgBox(Funções.LoadString("F0309"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        TVParam.Select()
                    ElseIf TVParam.SelectedNode.ForeColor = Color.Gray Then
                        MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        TVParam.Select()
                    ElseIf TVParam.SelectedNode.Level = 1 Then
                        ExcluirClasse()
                    ElseIf TVParam.SelectedNode.Level = 2 Then
                        ExcluirFamilia()
                    ElseIf TVParam.SelectedNode.Level = 3 Then
                        ExcluirSubFamilia()
                    End If
                Else
                    MsgBox(Funções.LoadString("F0311"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    TVParam.Select()
                End If
            End If
        End If


        ' System trees follow the same root, gray and 44 rules as cost centres, under the WIZ101
        ' permission.
        If Tag = "OrgFunc" Or Tag = "OrgFuncIndicador" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ101", True) Then
                If TVParam.SelectedNode IsNot Nothing Then
                    If TVParam.SelectedNode.Level = 0 Then
                        MsgBox(Funções.LoadString("F0309"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        TVParam.Select()
                    ElseIf TVParam.SelectedNode.ForeColor = Color.Gray And Not TVParam.SelectedNode.ImageIndex = 44 Then
                        MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                        TVParam.Select()
                    Else
                        ExcluirSistema()
                    End If
                Else
                    MsgBox(Funções.LoadString("F0312"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    TVParam.Select()
                End If
            End If
        End If


        ' The personnel tree only blocks the root, and any deeper node is treated as a specialty
        ' to delete.
        If Tag = "OrgPessoal" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ106", True) Then
                If TVParam.SelectedNode IsNot Nothing Then
                    If TVParam.SelectedNode.Level = 0 Then
                        MsgBox(Funções.LoadString("F0309"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        TVParam.Select()
                    Else
                        ExcluirEspecialidade()
                    End If
                Else
                    MsgBox(Funções.LoadString("F0313"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    TVParam.Select()
                End If
            End If
        End If


        ' Rubric and rubric-indicator trees share the delete path and the WIZ501 permission.
        If Tag = "Rubricas" Or Tag = "RubIndicador" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ501", True) Then
                If TVParam.SelectedNode IsNot Nothing Then
                    If TVParam.SelectedNode.Level = 0 Then
                        MsgBox(Funções.LoadString("F0309"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        TVParam.Select()
                    Else
                        ExcluirRubrica()
                    End If
                Else
                    MsgBox(Funções.LoadString("F0314"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    TVParam.Select()
                End If
            End If
        End If


        ' Level 1 nodes are maintenance types and level 2 nodes are work types. A deeper node
        ' matches no branch, so nothing happens.
        If Tag = "TiposTrabalho" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ301", True) Then
                If TVParam.SelectedNode IsNot Nothing Then
                    If TVParam.SelectedNode.Level = 0 Then
                        MsgBox(Funções.LoadString("F0309"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        TVParam.Select()
                    ElseIf TVParam.SelectedNode.Level = 1 Then
                        ExcluirTipoManutencao()
                    ElseIf TVParam.SelectedNode.Level = 2 Then
                        ExcluirTipoTrabalho()
                    End If
                Else
                    MsgBox(Funções.LoadString("F0315"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    TVParam.Select()
                End If
            End If
        End If
    End Sub

#End Region

#Region "Expandir"

    ''' <summary>
    ''' Expands the whole subtree under the selected node. Each node that opens raises AfterExpand,
    ''' which can load its children.
    ''' </summary>
    Private Sub ExpandirMenuItem_Click(sender As Object, e As EventArgs) Handles ExpandirMenuItem.Click
        If TVParam.SelectedNode IsNot Nothing Then
            Cursor = Cursors.WaitCursor
            ' BeginUpdate and EndUpdate hold off repainting while many nodes expand, and the wait
            ' cursor shows that the recursive expand may take time.
            TVParam.BeginUpdate()
            TVParam.SelectedNode.ExpandAll()
            TVParam.EndUpdate()
            Cursor = Cursors.Default
        End If
    End Sub
#End Region

#Region "Imprimir"

    ''' <summary>
    ''' Opens the print dialog configured for the current tree. No permission check applies, and no
    ''' selection is needed except for the option preset below.
    ''' </summary>
    Private Sub Imprimir_Click(sender As Object, e As EventArgs) Handles ImprimirMenuItem.Click, Imprimir.Click
        If Tag = "CentrosCusto" Or Tag = "CCustoIndicador" Then
            ' The indicator variant prints as plain CentrosCusto, and ProcCentrosCustoImp is
            ' handed over as the print condition.
            Dim FormImprimir As New Imprimir With {
                .Tag = "CentrosCusto",
                .Condição = ProcCentrosCustoImp
            }
            FormImprimir.ShowDialog()
        End If


        If Tag = "Localizacoes" Then
            Dim FormImprimir As New Imprimir With {
                .Tag = "Localizacoes"
            }
            FormImprimir.ShowDialog()
        End If

        ' Material-standard printing also passes ProcNormaMateriais as the condition and presets
        ' the detail option from the selection.
        If Tag = "NormaMateriais" Then
            Dim FormImprimir As New Imprimir With {
                .Tag = "NormaMateriais",
                .Condição = ProcNormaMateriais
            }
            ' For example, a selected level 2 node (a family) checks Opção2, and the root or level
            ' 1 both check Opção1. With no selection, the dialog keeps its own defaults.
            If TVParam.SelectedNode IsNot Nothing Then
                Select Case TVParam.SelectedNode.Level
                    Case 0, 1
                        FormImprimir.Opção1.Checked = True
                    Case 2
                        FormImprimir.Opção2.Checked = True
                    Case 3
                        FormImprimir.Opção3.Checked = True
                End Select
            End If
            FormImprimir.ShowDialog()
        End If


        ' Both system variants print under the OrgFunc tag with ProcSistemasImp as the condition.
        If Tag = "OrgFunc" Or Tag = "OrgFuncIndicador" Then
            Dim FormImprimir As New Imprimir With {
                .Tag = "OrgFunc",
                .Condição = ProcSistemasImp
            }
            FormImprimir.ShowDialog()
        End If

        If Tag = "OrgPessoal" Then
            Dim FormImprimir As New Imprimir With {
                .Tag = "OrgPessoal"
            }
            FormImprimir.ShowDialog()
        End If

        ' The rubric indicator variant prints as plain Rubricas, with no condition set.
        If Tag = "Rubricas" Or Tag = "RubIndicador" Then
            Dim FormImprimir As New Imprimir With {
                .Tag = "Rubricas"
            }
            FormImprimir.ShowDialog()
        End If

        If Tag = "TiposTrabalho" Then
            Dim FormImprimir As New Imprimir With {
                .Tag = "TiposTrabalho"
            }
            FormImprimir.ShowDialog()
        End If

    End Sub

#End Region

#Region "Incluir"

    ''' <summary>
    ''' Adds under the selected node using the same permission codes as delete. With no selection,
    ''' nothing happens and no message is shown.
    ''' </summary>
    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles IncluirMenuItem.Click, Incluir.Click
        If Tag = "CentrosCusto" Or Tag = "CCustoIndicador" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) Then
                ' Cost centres, locations, systems, specialties and rubrics add at any level. The
                ' called routine works from the selected node.
                If TVParam.SelectedNode IsNot Nothing Then
                    IncluirCentroCusto()
                    TVParam.Select()
                End If
            End If
        End If

        If Tag = "Localizacoes" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ204", True) Then
                If TVParam.SelectedNode IsNot Nothing Then
                    IncluirLocalizacao()
                    TVParam.Select()
                End If
            End If
        End If


        If Tag = "NormaMateriais" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ401", True) Then
                If TVParam.SelectedNode IsNot Nothing Then
                    ' The new item goes one level below the selection: root to class, class to
                    ' family, family to subfamily.
                    If TVParam.SelectedNode.Level = 0 Then
                        IncluirClasse()
                    ElseIf TVParam.SelectedNode.Level = 1 Then
                        IncluirFamilia()
                    ElseIf TVParam.SelectedNode.Level = 2 Then
                        IncluirSubFamilia()
                    ElseIf TVParam.SelectedNode.Level = 3 Then
                        ' A subfamily is the deepest level, so adding below it is refused with
                        ' F0316.
                        MsgBox(Funções.LoadString("F0316"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        TVParam.Focus()
                    End If
                    TVParam.Select()
                End If
            End If
        End If


        If Tag = "OrgFunc" Or Tag = "OrgFuncIndicador" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ101", True) Then
                If TVParam.SelectedNode IsNot Nothing Then
                    IncluirSistema()
                    TVParam.Select()
                End If
            End If
        End If


        If Tag = "OrgPessoal" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ106", True) Then
                If TVParam.SelectedNode IsNot Nothing Then
                    IncluirEspecialidade()
                    TVParam.Select()
                End If
            End If
        End If


        If Tag = "Rubricas" Or Tag = "RubIndicador" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ501", True) Then
                If TVParam.SelectedNode IsNot Nothing Then
                    IncluirRubrica()
                    TVParam.Select()
                End If
            End If
        End If


        ' Work types have two levels below the root, so a level 2 selection is refused with F0317
        ' instead of adding a third.
        If Tag = "TiposTrabalho" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ301", True) Then
                If TVParam.SelectedNode IsNot Nothing Then
                    If TVParam.SelectedNode.Level = 0 Then
                        IncluirTipoManutencao()
                    ElseIf TVParam.SelectedNode.Level = 1 Then
                        IncluirTipoTrabalho()
                    ElseIf TVParam.SelectedNode.Level = 2 Then
                        MsgBox(Funções.LoadString("F0317"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        TVParam.Focus()
                    End If
                    TVParam.Select()
                End If
            End If
        End If
    End Sub

#End Region

#Region "Limpar"

    ''' <summary>
    ''' Only the cost-centre and system trees have a filter to clear. For other tags the click does
    ''' nothing.
    ''' </summary>
    Private Sub Limpar_Click(sender As Object, e As EventArgs) Handles Limpar.Click, LimparMenuItem.Click
        If Tag = "CentrosCusto" Or Tag = "CCustoIndicador" Then
            LimparFiltroCentrosCusto()
        End If

        If Tag = "OrgFunc" Or Tag = "OrgFuncIndicador" Then
            LimparFiltroSistemas()
        End If
    End Sub
#End Region

#Region "Procurar"

    ''' <summary>
    ''' Search runs only while the text is black, so the gray placeholder is never searched for.
    ''' </summary>
    Private Sub Procurar_Click(sender As Object, e As EventArgs) Handles Procurar.Click
        If Tag = "CentrosCusto" Or Tag = "CCustoIndicador" Then
            If ProcurarPor.ForeColor = Color.Black Then
                ProcurarCentrosCusto()
            End If
        End If

        If Tag = "OrgFunc" Or Tag = "OrgFuncIndicador" Then
            If ProcurarPor.ForeColor = Color.Black Then
                ProcurarSistemas()
            End If
        End If
    End Sub


    ''' <summary>
    ''' On focus, the gray placeholder is cleared and the colour switched to black, which is what
    ''' enables searching.
    ''' </summary>
    Private Sub ProcurarPor_GotFocus(sender As Object, e As EventArgs) Handles ProcurarPor.GotFocus
        If ProcurarPor.ForeColor = Color.Gray Then
            ProcurarPor.ForeColor = Color.Black
            ProcurarPor.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Enter searches the same way as the Procurar button, with the same black-text condition and
    ''' the same two trees.
    ''' </summary>
    Private Sub ProcurarPor_KeyDown(sender As Object, e As KeyEventArgs) Handles ProcurarPor.KeyDown
        If Tag = "CentrosCusto" Or Tag = "CCustoIndicador" Then
            If e.KeyCode = Keys.Enter And ProcurarPor.ForeColor = Color.Black Then
                ProcurarCentrosCusto()
            End If
        End If

        If Tag = "OrgFunc" Or Tag = "OrgFuncIndicador" Then
            If e.KeyCode = Keys.Enter And ProcurarPor.ForeColor = Color.Black Then
                ProcurarSistemas()
            End If
        End If
    End Sub

    ''' <summary>
    ''' On leaving an empty box, the gray placeholder text F0363 is restored. Text the user typed
    ''' stays black and searchable.
    ''' </summary>
    Private Sub ProcurarPor_LostFocus(sender As Object, e As EventArgs) Handles ProcurarPor.LostFocus
        If ProcurarPor.Text = "" Then
            ProcurarPor.ForeColor = Color.Gray
            ProcurarPor.Text = Funções.LoadString("F0363")
        End If
    End Sub
#End Region

#Region "Repetir"

    ''' <summary>
    ''' Repeat is offered only for the system trees and needs the WIZ101 permission. The tree is
    ''' reselected after any outcome, including denied access.
    ''' </summary>
    Private Sub Repetir_Click(sender As Object, e As EventArgs) Handles RepetirMenuItem.Click, Repetir.Click
        If Tag = "OrgFunc" Or Tag = "OrgFuncIndicador" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ101", True) Then
                If TVParam.SelectedNode IsNot Nothing Then
                    If TVParam.SelectedNode.Level = 0 Then
                        MsgBox(Funções.LoadString("F2263"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    ElseIf TVParam.SelectedNode.ForeColor = Color.Gray And Not TVParam.SelectedNode.ImageIndex = 44 Then
                        MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    ElseIf TVParam.SelectedNode.ImageIndex = 44 Then
                        MsgBox(Funções.LoadString("F5008"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    Else
                        RepetirSistema()
                    End If
                Else
                    MsgBox(Funções.LoadString("F0312"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            End If
            TVParam.Select()
        End If
    End Sub
#End Region

#Region " Tempos"

    ''' <summary>
    ''' Clicking the main part of the split button opens its menu instead of running a default
    ''' action.
    ''' </summary>
    Private Sub Tempos_ButtonClick(sender As Object, e As EventArgs) Handles Tempos.ButtonClick
        Tempos.ShowDropDown()
    End Sub
    Private Sub TmpFuncionamento_Click(sender As Object, e As EventArgs) Handles TmpFuncionamento.Click, TmpFuncionamentoMenuItem.Click
        TempoFuncionamentoSistema()
    End Sub

    Private Sub TmpIndisponibilidade_Click(sender As Object, e As EventArgs) Handles TmpIndisponibilidade.Click, TmpIndisponibilidadeMenuItem.Click
        TempoIndisponibilidadeSistema()
    End Sub

    Private Sub TmpRequerido_Click(sender As Object, e As EventArgs) Handles TmpRequerido.Click, TmpRequeridoMenuItem.Click
        TempoRequeridoSistema()
    End Sub
#End Region

#Region "TreeView"

    ''' <summary>
    ''' Resets the collapsed icon. Expanded nodes use 7 or 8, and collapsing returns them to 5 or 6.
    ''' </summary>
    Private Sub TVParam_AfterCollapse(sender As Object, e As TreeViewEventArgs) Handles TVParam.AfterCollapse
        If Tag = "CentrosCusto" Or Tag = "CCustoIndicador" Then
            ' The root and nodes with ImageIndex 44 keep their icons, so the 44 marker survives
            ' collapse and expand.
            If e.Node.Level <> 0 AndAlso e.Node.ImageIndex <> 44 Then
                e.Node.ImageIndex = 5
                e.Node.SelectedImageIndex = 5
            End If
        ElseIf Tag = "OrgFunc" Or Tag = "OrgFuncIndicador" Then
            If e.Node.Level <> 0 AndAlso e.Node.ImageIndex <> 44 Then
                ' The system check receives the node's Tag. A true result gives the alternate
                ' collapsed icon 6 instead of 5.
                If Funções.VerificarIndisponibilidadeSistema(e.Node.Tag) Then
                    e.Node.ImageIndex = 6
                    e.Node.SelectedImageIndex = 6
                Else
                    e.Node.ImageIndex = 5
                    e.Node.SelectedImageIndex = 5
                End If
            End If
        Else
            ' Every other tree, locations included, sets icon 5 on any non-root node, without the
            ' 44 exemption.
            If e.Node.Level <> 0 Then
                e.Node.ImageIndex = 5
                e.Node.SelectedImageIndex = 5
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the expanded icon and, for cost-centre, location and system trees, calls the routine
    ''' that fills in the node's children.
    ''' </summary>
    Private Sub TVParam_AfterExpand(sender As Object, e As TreeViewEventArgs) Handles TVParam.AfterExpand
        If Tag = "CentrosCusto" Or Tag = "CCustoIndicador" Then
            If e.Node.Level <> 0 Then
                If e.Node.ImageIndex <> 44 Then
                    e.Node.ImageIndex = 7
                    e.Node.SelectedImageIndex = 7
                End If
                ' The child-loading call sits outside the icon check, so nodes with ImageIndex 44
                ' still get their children.
                Funções.ExpandirCentroCusto(e.Node, Parametrização)
            End If
        ElseIf Tag = "Localizacoes" Then
            If e.Node.Level <> 0 Then
                e.Node.ImageIndex = 7
                e.Node.SelectedImageIndex = 7
                Funções.ExpandirLocalizacao(e.Node)
            End If
        ElseIf Tag = "OrgFunc" Or Tag = "OrgFuncIndicador" Then
            If e.Node.Level <> 0 Then
                If e.Node.ImageIndex <> 44 Then
                    ' The same system check as on collapse picks icon 8 over 7, which keeps the
                    ' pairs 5/7 and 6/8 consistent.
                    If Funções.VerificarIndisponibilidadeSistema(e.Node.Tag) Then
                        e.Node.ImageIndex = 8
                        e.Node.SelectedImageIndex = 8
                    Else
                        e.Node.ImageIndex = 7
                        e.Node.SelectedImageIndex = 7
                    End If
                End If
                Funções.ExpandirSistema(e.Node, Parametrização)
            End If
        Else
            ' Other trees only change the icon and load nothing here.
            If e.Node.Level <> 0 Then
                e.Node.ImageIndex = 7
                e.Node.SelectedImageIndex = 7
            End If
        End If
    End Sub

#End Region

End Class
