' These are toolbar handlers of the Param1 form, and each one acts on the node selected in the
' TVParam tree. Each Incluir method saves the selected node and clears the shared field N1. It
' then sets the dialog's Tag to choose the operation, passes it codes taken from that node, and
' shows it modally. If N1 is no longer empty once the dialog closes, SeleccionarNó is called with
' the saved node and N1. The Parametros methods first wait on FAguardarIndicadores while any of
' its four background workers is busy. The LimparFiltro methods reset the search state and rebuild
' the tree with CarregarTreeView.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.ComponentModel
Imports ObsaRen

Partial Public Class Param1
    Inherits Form

#Region "Parâmetros - Variáveis"

#End Region

#Region "ToolStrip - Barra de Ferramentas"


    ''' <summary>
    ''' The checks run in a fixed order and the first failing one shows its message and leaves
    ''' without opening RegCenCusto. The order is: entity type "E", a gray node, a cost-centre login
    ''' outside its branch, and a client login.
    ''' </summary>
    Public Sub IncluirCentroCusto()

        If Utilizador.TipoEntidade = "E" Then
            MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Exit Sub
        End If

        ' A gray node with image 44 gets message F5059. Any other gray node gets the generic
        ' F1114.
        If TVParam.SelectedNode.ForeColor = Color.Gray And TVParam.SelectedNode.ImageIndex <> 44 Then
            MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Exit Sub
        End If

        If TVParam.SelectedNode.ForeColor = Color.Gray And TVParam.SelectedNode.ImageIndex = 44 Then
            MsgBox(Funções.LoadString("F5059"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Exit Sub
        End If

        ' A login bound to a cost centre may only add under nodes whose Tag contains its code
        ' anywhere in the text. For example, code "01" accepts the Tag "0102".
        If (LoginEntidade.Tag = "CenCusto") AndAlso (LoginEntidade.CodeText <> "") Then
            If Not TVParam.SelectedNode.Tag.ToString.Contains(LoginEntidade.CodeText) Then
                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Exit Sub
            End If
        End If

        If LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
            MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Exit Sub
        End If

        Dim RCCusto As New RegCenCusto
        Dim NodoSel As TreeNode
        NodoSel = TVParam.SelectedNode
        ' N1 is cleared before the dialog opens, so a value left over from an earlier call cannot
        ' trigger the reselection below.
        N1 = ""

        With RCCusto
            ' If Me.Tag is neither value, the dialog's Tag is left unset.
            If Me.Tag = "CentrosCusto" Then
                .Tag = "IncluirCentroCusto"
            ElseIf Me.Tag = "CCustoIndicador" Then
                .Tag = "IncluirCCustoIndicador"
            End If

            ' When the root (Level 0) is selected, the new centre gets an empty parent code and an
            ' empty parent name.
            .NivelSuperior.Tag = If(TVParam.SelectedNode.Level <> 0, TVParam.SelectedNode.Tag, "")
            .NivelSuperior.Text = If(TVParam.SelectedNode.Level = 0, "", TVParam.SelectedNode.Text)
            ' The new node sits one level below the selected one, formatted with two digits. A
            ' selection at Level 1 gives "02".
            .Nível = (TVParam.SelectedNode.Level + 1).ToString("00")
            .ShowDialog()

        End With

        ' N1 is non-empty only if it was set while the dialog was open. SeleccionarNó then
        ' receives the node that was selected before the dialog opened.
        If Not N1 = "" Then

            SeleccionarNó(NodoSel, N1)

        End If
        TVParam.Focus()

    End Sub

    ''' <summary>
    ''' This handler has no permission or node checks. Any selection, including the root, opens the
    ''' dialog.
    ''' </summary>
    Public Sub IncluirClasse()

        Dim R1 As New Reg1
        R1.Tag = "IncluirClasse"

        N1 = ""
        Dim NodoSel As TreeNode
        NodoSel = TVParam.SelectedNode
        R1.ShowDialog()

        If Not N1 = "" Then

            SeleccionarNó(NodoSel, N1)

        End If

        TVParam.Focus()

    End Sub

    Public Sub IncluirEspecialidade()

        Dim RegEsp As New RegEspecialidade
        N1 = ""
        Dim NodoSel As TreeNode
        NodoSel = TVParam.SelectedNode

        With RegEsp
            .Tag = "IncluirEspecialidade"
            .NivelSuperior.Text = If(TVParam.SelectedNode.Level <> 0, TVParam.SelectedNode.Text, "")
            ' When the root is not selected, the selected node's Tag becomes both the displayed
            ' full code and CodPai. When the root is selected, both are empty.
            .CodCompleto.Text = If(TVParam.SelectedNode.Level <> 0, TVParam.SelectedNode.Tag, "")
            .CodPai = If(TVParam.SelectedNode.Level <> 0, TVParam.SelectedNode.Tag, "")
            .ShowDialog()
        End With

        If Not N1 = "" Then

            SeleccionarNó(NodoSel, N1)

        End If

        TVParam.Focus()

    End Sub

    Public Sub IncluirFamilia()

        Dim R1 As New Reg1
        R1.Tag = "IncluirFamilia"
        ' The new family is tied to the class code held in the selected node's Tag.
        R1.CodClasse = TVParam.SelectedNode.Tag

        N1 = ""
        Dim NodoSel As TreeNode
        NodoSel = TVParam.SelectedNode
        R1.ShowDialog()

        If Not N1 = "" Then

            SeleccionarNó(NodoSel, N1)

        End If
        TVParam.Focus()

    End Sub

    Public Sub IncluirLocalizacao()

        Dim RNiv As New RegNivel
        Dim NodoSel As New TreeNode

        N1 = ""
        NodoSel = TVParam.SelectedNode
        RNiv.Tag = "IncluirLocalizacao"

        RNiv.NivelSuperior.Text = If(TVParam.SelectedNode.Level <> 0, TVParam.SelectedNode.Text, "")
        RNiv.CodCompleto.Text = If(TVParam.SelectedNode.Level <> 0, TVParam.SelectedNode.Tag, "")
        RNiv.CodPai = If(TVParam.SelectedNode.Level <> 0, TVParam.SelectedNode.Tag, "")
        ' Nível is the selected node's Level plus one, in two digits, as in IncluirCentroCusto.
        RNiv.Nível = (TVParam.SelectedNode.Level + 1).ToString("00")

        RNiv.ShowDialog()

        If Not N1 = "" Then

            SeleccionarNó(NodoSel, N1)

        End If
        TVParam.Focus()
        ' TVParam is both focused and selected, so the tree becomes the active control again after
        ' the modal dialog.
        TVParam.Select()

    End Sub

    Public Sub IncluirRubrica()

        Dim RReceitas As New RegNivel
        Dim NodoSel As TreeNode
        NodoSel = TVParam.SelectedNode
        N1 = ""

        ' No parent code is passed here. Only the mode ("Rubricas" or "RubIndicador") reaches the
        ' dialog through its Tag.
        If Me.Tag = "Rubricas" Then
            RReceitas.Tag = "IncluirRubrica"
        ElseIf Me.Tag = "RubIndicador" Then
            RReceitas.Tag = "IncluirRubIndicador"
        End If

        RReceitas.ShowDialog()

        ' Seleccionar Entidade anterior

        If Not N1 = "" Then

            SeleccionarNó(NodoSel, N1)

        End If
        TVParam.Focus()

    End Sub

    Public Sub IncluirSistema()

        If TVParam.SelectedNode.ForeColor = Color.Gray And TVParam.SelectedNode.ImageIndex <> 44 Then
            MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Exit Sub
        End If

        ' Gray nodes are blocked as in IncluirCentroCusto. The difference is that image 44 shows
        ' F5008 here.
        If TVParam.SelectedNode.ForeColor = Color.Gray And TVParam.SelectedNode.ImageIndex = 44 Then
            MsgBox(Funções.LoadString("F5008"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Exit Sub
        End If

        Dim RNiv As New RegNivel
        Dim NodoSel As TreeNode
        NodoSel = TVParam.SelectedNode
        N1 = ""

        If Me.Tag = "OrgFunc" Then

            ' Colocar o campo Tag (que é agora o primeiro), com a Identificação:

            RNiv.Tag = "IncluirSistema"

        ElseIf Me.Tag = "OrgFuncIndicador" Then

            RNiv.Tag = "IncluirSistemaIndicador"

        End If

        RNiv.ShowDialog()

        ' Seleccionar Entidade anterior

        If Not N1 = "" Then

            SeleccionarNó(NodoSel, N1)

        End If
        TVParam.Focus()

    End Sub

    Public Sub IncluirSubFamilia()

        Dim R1 As New RegSubFamilia

        R1.Tag = "IncluirSubFamilia"

        ' The class code is read from the parent of the node selected in TreeView. The family code
        ' is read from that node itself.
        R1.CodClasse = TreeView.SelectedNode.Parent.Tag
        R1.CodFamilia = TreeView.SelectedNode.Tag

        Dim NodoSel As TreeNode
        NodoSel = TVParam.SelectedNode
        N1 = ""
        R1.ShowDialog()

        ' Seleccionar Entidade anterior

        If Not N1 = "" Then

            SeleccionarNó(NodoSel, N1)

        End If
        TVParam.Focus()

    End Sub

    Public Sub IncluirTipoManutencao()

        Dim RTiposTrab As New RegTiposTrab

        RTiposTrab.Tag = "IncluirTipoManutenção"
        Dim NodoSel As TreeNode
        NodoSel = TVParam.SelectedNode
        N1 = ""

        RTiposTrab.ShowDialog()

        ' Seleccionar Entidade anterior

        If Not N1 = "" Then

            SeleccionarNó(NodoSel, N1)

        End If
        TVParam.Focus()

    End Sub

    Public Sub IncluirTipoTrabalho()

        Dim RTiposTrab As New RegTiposTrab

        RTiposTrab.Tag = "IncluirTipoTrabalho"
        ' The new work type is placed under the maintenance type whose code is in the selected
        ' node's Tag.
        RTiposTrab.CodTipoManutencao = TVParam.SelectedNode.Tag
        Dim NodoSel As TreeNode
        NodoSel = TVParam.SelectedNode
        N1 = ""

        RTiposTrab.ShowDialog()

        ' Seleccionar Entidade anterior

        If Not N1 = "" Then

            SeleccionarNó(NodoSel, N1)

        End If
        TVParam.Focus()

    End Sub

    ''' <summary>
    ''' The search box goes back to its gray placeholder text and the three cost-centre filter
    ''' fields are reset. The tree is then reloaded without a filter, and both clear controls are
    ''' disabled because no filter is active.
    ''' </summary>
    Public Sub LimparFiltroCentrosCusto()

        ProcurarPor.Text = Funções.LoadString("F0363")
        ProcurarPor.ForeColor = Color.Gray
        ProcCentrosCusto = False
        ProcCentrosCustoImp = String.Empty
        ProcCentrosCustoParam = False
        CarregarTreeView()
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False

    End Sub

    ''' <summary>
    ''' This is the same reset as LimparFiltroCentrosCusto, applied to the three system filter
    ''' fields.
    ''' </summary>
    Public Sub LimparFiltroSistemas()

        ProcurarPor.Text = Funções.LoadString("F0363")
        ProcurarPor.ForeColor = Color.Gray
        ProcSistemas = False
        ProcSistemasImp = String.Empty
        ProcSistemasParam = False
        CarregarTreeView()
        Limpar.Enabled = False
        LimparMenuItem.Enabled = False

    End Sub

    ''' <summary>
    ''' With no node selected, message F0310 is shown. A root node gets F0355, a gray node without
    ''' image 44 gets F1114, and any node with image 44 gets F5059. Only the remaining nodes open
    ''' RegParametros.
    ''' </summary>
    Public Sub ParametrosCentrosCusto()

        If TVParam.SelectedNode IsNot Nothing Then

            If TVParam.SelectedNode.Level = 0 Then
                MsgBox(Funções.LoadString("F0355"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            ElseIf TVParam.SelectedNode.ForeColor = Color.Gray And TVParam.SelectedNode.ImageIndex <> 44 Then
                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            ElseIf TVParam.SelectedNode.ImageIndex = 44 Then
                MsgBox(Funções.LoadString("F5059"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                Dim Prosseguir As Boolean
                Prosseguir = True
                With FAguardarIndicadores
                    ' Or evaluates all four IsBusy flags. If any worker is running, the waiting
                    ' dialog is shown modally, and closing it with Cancel stops the parameters
                    ' dialog from opening.
                    If .BWIndCustos.IsBusy Or .BWIndIndisponibilidades.IsBusy Or .BWIndOT.IsBusy Or .BWIndPT.IsBusy Then
                        .ShowDialog()
                        If .DialogResult = DialogResult.Cancel Then
                            Prosseguir = False
                        End If
                    End If
                End With
                If Prosseguir Then
                    Dim R1 As New RegParametros
                    R1.Tag = "CentrosCusto"
                    ' The entity code travels in CodEntidade.Tag, and the node's caption goes in
                    ' CodEntidade.Text.
                    R1.CodEntidade.Tag = TVParam.SelectedNode.Tag
                    R1.CodEntidade.Text = TVParam.SelectedNode.Text
                    R1.ShowDialog()
                End If
            End If
        Else
            MsgBox(Funções.LoadString("F0310"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        TVParam.Select()

    End Sub

    ''' <summary>
    ''' Unlike the cost-centre version, this method does not reject the root node. With no selection
    ''' it shows F0312, and image 44 gives F5008.
    ''' </summary>
    Public Sub ParametrosSistemas()

        If TVParam.SelectedNode IsNot Nothing Then

            If TVParam.SelectedNode.ForeColor = Color.Gray And TVParam.SelectedNode.ImageIndex <> 44 Then
                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            ElseIf TVParam.SelectedNode.ImageIndex = 44 Then
                MsgBox(Funções.LoadString("F5008"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                Dim Prosseguir As Boolean
                Prosseguir = True
                With FAguardarIndicadores
                    If .BWIndCustos.IsBusy Or .BWIndIndisponibilidades.IsBusy Or .BWIndOT.IsBusy Or .BWIndPT.IsBusy Then
                        .ShowDialog()
                        If .DialogResult = DialogResult.Cancel Then
                            Prosseguir = False
                        End If
                    End If
                End With
                If Prosseguir Then
                    Dim R1 As New RegParametros
                    R1.Tag = "Sistemas"
                    R1.CodEntidade.Tag = TVParam.SelectedNode.Tag
                    R1.CodEntidade.Text = TVParam.SelectedNode.Text
                    R1.ShowDialog()
                End If
            End If
        Else
            MsgBox(Funções.LoadString("F0312"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        TVParam.Select()

    End Sub

    Public Sub ParametrosTiposTrabalho()

        ' Level is converted to Boolean here, so the root (Level 0) counts as False and gets
        ' message F0360. Any deeper level counts as True. For example, Level 2 passes.
        If TVParam.SelectedNode IsNot Nothing AndAlso TVParam.SelectedNode.Level Then

            Dim Prosseguir As Boolean
            Prosseguir = True
            With FAguardarIndicadores
                If .BWIndCustos.IsBusy Or .BWIndIndisponibilidades.IsBusy Or .BWIndOT.IsBusy Or .BWIndPT.IsBusy Then
                    .ShowDialog()
                    If .DialogResult = DialogResult.Cancel Then
                        Prosseguir = False
                    End If
                End If
            End With
            If Prosseguir Then
                ' A node at Level 1 opens the parameters dialog in "TiposManut" mode. A node at
                ' Level 2 or deeper opens it in "TiposTrabalho" mode.
                Dim R1 As New RegParametros With {
                    .Tag = If(TVParam.SelectedNode.Level = 1, "TiposManut", "TiposTrabalho")
                }
                R1.CodEntidade.Tag = TVParam.SelectedNode.Tag
                R1.CodEntidade.Text = TVParam.SelectedNode.Text
                R1.ShowDialog()
            End If
        Else
            MsgBox(Funções.LoadString("F0360"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        ' Every path through this method, including the message-only ones, ends by returning the
        ' selection to TVParam.
        TVParam.Select()

    End Sub

#End Region

End Class
