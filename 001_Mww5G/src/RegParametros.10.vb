Partial Public Class RegParametros
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the parameter kind that TipoParametro selects (automatic indicators or manual
    ''' reference units) and loads its list. Adding and deleting apply to manual parameters only,
    ''' and the cost, hours, times and count presets to automatic ones.
    ''' </summary>
    Public Sub VerificarParametro()
        Parametros.Text = Funções.LoadString(If(TipoParametro, "F1399", "F1400"))
        Incluir.Enabled = Not TipoParametro : IncluirMenuItem.Enabled = Not TipoParametro
        Excluir.Enabled = Not TipoParametro : ExcluirMenuItem.Enabled = Not TipoParametro
        For Each Item As ToolStripMenuItem In {AnlCustos, AnlHH, AnlTempos, AnlNumero, AnlCustosMenuItem, AnlHHMenuItem, AnlTemposMenuItem, AnlNumeroMenuItem}
            Item.Enabled = TipoParametro
        Next
        ' The year list: the entity's years of parameters and the current one, as CarregarParametros reads it.
        Dim TipoEntidade As String
        Select Case Tag.ToString.Replace("Ind", "")
            Case "CentrosCusto" : TipoEntidade = "C"
            Case "Clientes", "ClientesPrincipal" : TipoEntidade = "E"
            Case "Sistemas" : TipoEntidade = If(CStr(CodEntidade.Tag) = "", "P", "S")
            Case "Objectos" : TipoEntidade = "O"
            Case "TiposManut" : TipoEntidade = "M"
            Case Else : TipoEntidade = "T"
        End Select
        Funções.CarregarAnosParametros(CBAno, TipoParametro, TipoEntidade, CStr(CodEntidade.Tag))
        CarregarParametros()
    End Sub

    ''' <summary>The ImpParamAuto flag of an indicator code (the list item's Tag).</summary>
    Private Function ImpParamAutoFlag(ByVal Codigo As String) As Boolean
        With ImpParamAuto
            Select Case Codigo
                Case "CM" : Return .E_CM
                Case "CMP" : Return .E_CMP
                Case "CMCD" : Return .E_CMCD
                Case "CMC" : Return .E_CMC
                Case "CPI" : Return .E_CPI
                Case "CLM" : Return .E_CLM
                Case "CSE" : Return .E_CSE
                Case "NOT" : Return .T_NOT
                Case "NOTP" : Return .T_NOTP
                Case "NOTCD" : Return .T_NOTCD
                Case "NAV" : Return .T_NAV
                Case "NOTR" : Return .T_NOTR
                Case "NOTRP" : Return .T_NOTRP
                Case "NOTRN" : Return .T_NOTRN
                Case "NOTRC" : Return .T_NOTRC
                Case "NPT" : Return .T_NPT
                Case "NPA" : Return .T_NPA
                Case "NPR" : Return .T_NPR
                Case "RF" : Return .T_RF
                Case "TRQ" : Return .T_TRQ
                Case "TF" : Return .T_TF
                Case "TIA" : Return .T_TIA
                Case "TIM" : Return .T_TIM
                Case "TDE" : Return .T_TDE
                Case "PDI" : Return .T_PDI
                Case "TDM" : Return .T_TDM
                Case "TDM-T" : Return .T_TDMT
                Case "TDR" : Return .T_TDR
                Case "TDR-T" : Return .T_TDRT
                Case "HHT" : Return .O_HHT
                Case "HHMP" : Return .O_HHMP
                Case "HHMN" : Return .O_HHMN
                Case "HHMC" : Return .O_HHMC
            End Select
        End With
        Return False
    End Function

    ''' <summary>
    ''' Ticks each indicator of the list as ImpParamAuto says and saves the selection for the
    ''' entity. Alterar is off meanwhile, so ItemCheck does not take the ticks for user changes.
    ''' </summary>
    Public Sub VerificarImpParamAutomatico()
        Dim AlterarAnterior As Boolean = Alterar
        Alterar = False
        For Each Item As ListViewItem In LVParametros.Items
            Dim Marcado As Boolean = ImpParamAutoFlag(Item.Tag.ToString)
            If Item.Checked <> Marcado Then Item.Checked = Marcado
        Next
        Alterar = AlterarAnterior
        GravarImpParamAutomatico()
    End Sub

    ''' <summary>
    ''' Code 0 ticks every manual parameter and 1 none, each saved as it changes; 6 (custom) keeps
    ''' the ticks as they are.
    ''' </summary>
    Public Sub VerificarImpParamManual()
        If ImpParamManual <> 0 And ImpParamManual <> 1 Then Exit Sub
        Dim AlterarAnterior As Boolean = Alterar
        Alterar = False
        For Each Item As ListViewItem In LVParametros.Items
            If Item.Checked <> (ImpParamManual = 0) Then
                Item.Checked = (ImpParamManual = 0)
                If CInt(Item.Tag) <> -1 Then GravarImpParamManual(CInt(Item.Tag), Item.Checked)
            End If
        Next
        Alterar = AlterarAnterior
    End Sub

    ''' <summary>
    ''' Checks the analysis entry of the current code (0 all, 1 none, 2 costs, 3 hours, 4 times,
    ''' 5 counts, 6 custom) in the toolbar and the context menu. A tick made by the user on an
    ''' automatic indicator (Alterar on) is saved here.
    ''' </summary>
    Public Sub VerificarMenuAnalises()
        Dim Codigo As Integer = If(TipoParametro, ImpParamAuto.Analise, ImpParamManual)
        Dim Itens()() As ToolStripMenuItem = {
            New ToolStripMenuItem() {AnlAll, AnlAllMenuItem}, New ToolStripMenuItem() {AnlNone, AnlNoneMenuItem},
            New ToolStripMenuItem() {AnlCustos, AnlCustosMenuItem}, New ToolStripMenuItem() {AnlHH, AnlHHMenuItem},
            New ToolStripMenuItem() {AnlTempos, AnlTemposMenuItem}, New ToolStripMenuItem() {AnlNumero, AnlNumeroMenuItem},
            New ToolStripMenuItem() {AnlPersonalizado, AnlPersonalizadoMenuItem}}
        For I As Integer = 0 To Itens.Length - 1
            Itens(I)(0).Checked = (I = Codigo)
            Itens(I)(1).Checked = (I = Codigo)
        Next
        If TipoParametro And Alterar Then GravarImpParamAutomatico()
    End Sub

    ''' <summary>Opens RegParam to add a manual parameter to the entity, then reloads the list.</summary>
    Public Sub IncluirParametroManual()
        Dim RegParam As New RegParam
        If Me.Tag = "CentrosCusto" Or Me.Tag = "CentrosCustoInd" Then
            RegParam.Tag = "IncluirCentroCusto"
        ElseIf Me.Tag = "Clientes" Or Me.Tag = "ClientesInd" Or Me.Tag = "ClientesPrincipal" Then
            RegParam.Tag = "IncluirCliente"
        ElseIf Me.Tag = "Objectos" Or Me.Tag = "ObjectosInd" Then
            RegParam.Tag = "IncluirObjecto"
        ElseIf Me.Tag = "Sistemas" Or Me.Tag = "SistemasInd" Then
            RegParam.Tag = "IncluirSistema"
        End If
        RegParam.CodEntidade.Tag = CodEntidade.Tag
        RegParam.CodEntidade.Text = CodEntidade.Text
        RegParam.Ano.Text = CBAno.Text
        RegParam.ShowDialog()
        RegParam.Dispose()
        RegParam = Nothing
        CarregarParametros()
    End Sub

    ''' <summary>Prints the list shown: automatic (Opção1) or manual (Opção2) parameters of the year.</summary>
    Public Sub ImprimirParametros()
        With New Imprimir With {.Tag = "Parametros", .Filtro = FiltroParametro, .Ano = CInt(Val(CBAno.Text))}
            .Opção1.Checked = TipoParametro
            .Opção2.Checked = Not TipoParametro
            .ShowDialog()
        End With
    End Sub

    ''' <summary>Picks the object in the main object selector and shows its parameters.</summary>
    Public Sub SeleccionarObjecto()
        With Principal.SelObjectos
            .MultiObjectos = False
            If .ShowDialog() = DialogResult.OK Then
                CodEntidade.Tag = DirectCast(.LVParam, System.Windows.Forms.ListView).SelectedItems(0).Text
                NObjectos = False
                VerificarObjecto()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Finds the typed object in the main window's list or tree: when found, it becomes the current
    ''' record and navigation is on; otherwise navigation is off and the filter can be cleared. The
    ''' object is then loaded, as in Documentos.
    ''' </summary>
    Public Sub VerificarObjecto()
        Dim Encontrado As Boolean = False
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                Dim Item As ListViewItem = If(.Items.Count <> 0, .FindItemWithText(CStr(CodEntidade.Tag), False, 0, False), Nothing)
                If Item IsNot Nothing Then
                    Encontrado = True
                    Reg = Item.Index
                    TotalReg = .Items.Count
                    .Items(Reg).Selected = True
                    .Items(Reg).Focused = True
                End If
            End With
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            With Principal.TVObj
                Dim Nodo As TreeNode = If(.Nodes.Count <> 0 AndAlso .Nodes(0).Nodes.Count <> 0, Parque.LocalizarPaiObjeto(.Nodes(0), CStr(CodEntidade.Tag)), Nothing)
                If Nodo IsNot Nothing AndAlso Nodo.Parent IsNot Nothing Then
                    Encontrado = True
                    Reg = Nodo.Index
                    TotalReg = Nodo.Parent.Nodes.Count
                    .SelectedNode = Nodo
                    .SelectedNode.EnsureVisible()
                    Node = Nodo
                End If
            End With
        End If
        If Encontrado Then Registo.Text = Reg + 1 & " / " & TotalReg
        MoveFirst.Enabled = Encontrado : MoveLast.Enabled = Encontrado
        MoveNext.Enabled = Encontrado : MovePrevious.Enabled = Encontrado
        Registo.Enabled = Encontrado
        LimparFiltro.Enabled = Not Encontrado : LimparFiltroMenuItem.Enabled = Not Encontrado
        CarregarObjecto(CStr(CodEntidade.Tag))
    End Sub

End Class
