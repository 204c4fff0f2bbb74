' Event handlers and record-opening actions for the main form. They cover the splitter, several
' timers, two tree views and the opening of cost, order and warehouse-material records from the
' main list. Focus is tracked by name: GotFocus handlers store the focused control's name in
' ObJPrincipal, and the splitter's mouse-up uses it to give focus back. The object tree loads
' nodes one level ahead by querying the database on each expand. The opening actions read the
' first selected item of LVPrincipal, show a modal dialog identified by its Tag string, then
' refresh the related selection and return focus to the list.
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Timers
Imports ObsaRen

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    Private Sub SC1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SC1.MouseDown
        ' Layout is suspended during a splitter drag only while the list is visible and not empty;
        ' SC1_MouseUp resumes it under the same test.
        If LVPrincipal.Visible And LVPrincipal.Items.Count <> 0 Then LVPrincipal.SuspendLayout()
    End Sub

    Private Sub SC1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SC1.MouseUp
        If LVPrincipal.Visible And LVPrincipal.Items.Count <> 0 Then LVPrincipal.ResumeLayout()
        ' Focus returns to whichever control last recorded its name in ObJPrincipal;
        ' TVObjectos_GotFocus and TVPrincipal_GotFocus are two of the places that set it. An
        ' unrecognised name falls back to LVPrincipal.
        If ObJPrincipal = LVPrincipal.Name Then
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ObJPrincipal = LVPrincipalOT.Name Then
            LVPrincipalOT.Select()
            LVPrincipalOT.Focus()
        ElseIf ObJPrincipal = TVPrincipal.Name Then
            TVPrincipal.Select()
            TVPrincipal.Focus()
        ElseIf ObJPrincipal = TVObjectos.Name Then
            TVObjectos.Select()
            TVObjectos.Focus()
        ElseIf ObJPrincipal = MateriaisArmazem.Name Then
            MateriaisArmazem.Focus()
        ElseIf ObJPrincipal = ParqueEntidade.Name Then
            ParqueEntidade.Focus()
        ElseIf ObJPrincipal = ParqueLocalizacao.Name Then
            ParqueLocalizacao.Focus()
        ElseIf ObJPrincipal = ParqueSistema.Name Then
            ParqueSistema.Focus()
        ElseIf ObJPrincipal = ProcurarPor.Name Then
            ProcurarPor.Focus()
        Else
            LVPrincipal.Select()
            LVPrincipal.Focus()
        End If
    End Sub

    Private Sub SC1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SC1.SplitterMoved
        ' The splitter distance is kept in SCPrincipal only while the form is visible, so moves
        ' made while it is hidden are not stored. The list columns are resized on every move
        ' either way.
        If Me.Visible Then SCPrincipal = SC1.SplitterDistance
        Funções.RedimListView(LVPrincipal)
    End Sub

    Private Sub TDataLic_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TDataLic.Elapsed
        ' RunWorkerAsync throws if the worker is already running, so ticks that arrive during a
        ' long run are skipped rather than queued.
        If Not BWDataLic.IsBusy Then BWDataLic.RunWorkerAsync()
    End Sub

    Private Sub TInactividade_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles TInactividade.Elapsed
        ' Exits when an inactivity prompt is already pending, when no product is set, or for that
        ' one employee code.
        If TInactivo OrElse String.IsNullOrEmpty(Produto) OrElse Utilizador.CodFuncionario = "CYBEREN" Then Return
        ' TempoInactividade is re-read on every tick, and the workstation is locked only when it
        ' reports Activo.
        Tempo = Propriedades.TempoInactividade
        If Tempo.Activo Then
            ' TInactivo is set before the prompt so later ticks return at once while it is open.
            ' It is cleared only when RenovarPosto returns OK, so answering No or cancelling
            ' leaves every later tick doing nothing.
            TInactivo = True
            ' The workstation login is removed before the user is asked whether to renew it.
            Funções.ApagarLoginPosto(Utilizador)
            If MsgBox(Funções.LoadString("F5089"), vbYesNo + vbQuestion, Funções.LoadString("F0020")) = vbYes Then
                Dim RenPosto As New RenovarPosto
                RenPosto.Produto = Produto
                RenPosto.Funcionario = Utilizador
                If RenPosto.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    TInactivo = False
                End If
            End If
        End If
    End Sub

    Private Sub TOpiniao_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TOpiniao.Elapsed
        ' Stopped and disabled first, so this check runs once per timer start.
        TOpiniao.Stop()
        TOpiniao.Enabled = False

        ' The opinion prompt applies only to these three product codes.
        If Produto = "AWWE" Or Produto = "IWWE" Or Produto = "MWWE" Then
            Dim AbrirDialogo = True
            Dim Key As RegistryKey
            Key = Registry.CurrentUser.OpenSubKey(RegKeyPrincipal, True)
            ' The prompt is eligible only from 30 days after the licence date. For example, a
            ' licence issued on day 0 qualifies from day 30 onward.
            If PrdLicenciado.DataLic.AddDays(30).Date <= Now.Date Then 'so pede opinião depois 1 mês da licença
                ' A stored ini_op1 of 1 records an earlier OK answer and suppresses the prompt
                ' permanently.
                If Key.GetValue("ini_op1") IsNot Nothing AndAlso Key.GetValue("ini_op1") = 1 Then
                    AbrirDialogo = False
                ElseIf Key.GetValue("ini_op2") IsNot Nothing AndAlso IsNumeric(Key.GetValue("ini_op2")) Then
                    ' A value that cannot be converted to a date is ignored, which leaves
                    ' AbrirDialogo True so the prompt shows.
                    Try
                        Dim ProxPergunta As Date = Date.FromOADate(Key.GetValue("ini_op2"))
                        ProxPergunta = ProxPergunta.AddDays(7)
                        If ProxPergunta.Date >= Now.Date Then AbrirDialogo = False
                    Catch ex As Exception
                    End Try
                End If
                If AbrirDialogo Then
                    Dim ExpressOpiniao As New ExpressOpiniao
                    ' OK stores 1 in ini_op1. Any other result stores 0 and today's date in
                    ' ini_op2, which restarts the 7-day wait.
                    If ExpressOpiniao.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        Key.SetValue("ini_op1", 1)
                    Else
                        Key.SetValue("ini_op1", 0)
                        Key.SetValue("ini_op2", Now.Date.ToOADate)
                    End If
                End If
            End If
            If Key IsNot Nothing Then Key.Close()
        End If
    End Sub

    Private Sub TRegisto_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TRegisto.Elapsed
        ' One-shot, like TOpiniao: the timer is stopped before the version check runs.
        TRegisto.Stop()
        TRegisto.Enabled = False
        If Produto = "AWWE" Or Produto = "IWWE" Or Produto = "MWWE" Then
            VerificarExpressRegistoVersoes()
        End If
    End Sub

    Private Sub TVObjectos_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVObjectos.AfterExpand
        ' Expanding a non-root node loads the children of its own childless children, so the next
        ' level already exists and shows expand markers. Children that already have nodes are left
        ' out, which keeps re-expanding from adding duplicates.
        Dim Select1, Select2 As String
        Dim Node1, Node2 As TreeNode
        Select2 = String.Empty
        If e.Node.Level <> 0 Then
            For Each Node1 In e.Node.Nodes
                If Node1.Nodes.Count = 0 Then
                    ' Builds a quoted, comma-separated IN list from child tags. For example, tags
                    ' A and B give 'A', 'B', with each tag passed through FixString first.
                    Select2 += If(Select2 = "", "'", ", '") & Funções.FixString(CStr(Node1.Tag)) & "'"
                End If
            Next
            ' No query runs when every child already has nodes.
            If Select2 <> "" Then
                ' With the checkbox ticked, only inactive or null-flag objects are loaded;
                ' otherwise only active ones. JET compares the flag with True/False and SQL
                ' compares it with 1/0.
                If FiltroObjectos.CBInactivo.Checked Then
                    If MotorBD = "JET" Then
                        Select2 = "WHERE CodPaiObj IN (" & Select2 & ") AND (FlgActivo IS NULL OR FlgActivo = False) "
                    ElseIf MotorBD = "SQL" Then
                        Select2 = "WHERE CodPaiObj IN (" & Select2 & ") AND (FlgActivo IS NULL OR Flgactivo = 0) "
                    End If
                Else
                    If MotorBD = "JET" Then
                        Select2 = "WHERE CodPaiObj IN (" & Select2 & ") AND FlgActivo = True "
                    ElseIf MotorBD = "SQL" Then
                        Select2 = "WHERE CodPaiObj IN (" & Select2 & ") AND FlgActivo = 1 "
                    End If
                End If
                ' Ordering by CodObjeto makes each parent receive its children in code order.
                Select1 = "SELECT CodPaiObj, CodObjeto, DscObjeto, FlgActivo, IndObjeto" & _
                     " FROM Objectos " & Select2 & _
                         "ORDER BY CodObjeto"
                Using sResult As DataSet = Funções.BDSelect(Select1)
                    If sResult.Tables.Count <> 0 Then
                        Try
                            For Each LinhasDB As DataRow In sResult.Tables(0).Rows
                                If Not LinhasDB.IsNull("CodObjeto") Then
                                    If LinhasDB("CodObjeto") <> "" Then
                                        ' Each row is matched against every child of the expanded
                                        ' node, and added under the one whose Tag equals the row's
                                        ' CodPaiObj.
                                        For Each Node1 In e.Node.Nodes
                                            If Node1.Tag = LinhasDB("CodPaiObj") Then
                                                Node2 = New TreeNode
                                                Node2.Tag = LinhasDB("CodObjeto")
                                                ' The node text is "code - description", or just the
                                                ' code when the description is null or empty.
                                                Node2.Text = Node2.Tag & If(Not LinhasDB.IsNull("DscObjeto") AndAlso LinhasDB("DscObjeto") <> "", " - " & LinhasDB("DscObjeto"), "")
                                                ' Image 11 is the default and stays for null or
                                                ' false FlgActivo. Active rows get 10 when IndObjeto
                                                ' is true and 9 otherwise.
                                                Node2.ImageIndex = 11
                                                Node2.SelectedImageIndex = 11
                                                If Not LinhasDB.IsNull("FlgActivo") AndAlso LinhasDB("FlgActivo") Then
                                                    If Not LinhasDB.IsNull("IndObjeto") AndAlso LinhasDB("IndObjeto") Then
                                                        Node2.ImageIndex = 10
                                                        Node2.SelectedImageIndex = 10
                                                    Else
                                                        Node2.ImageIndex = 9
                                                        Node2.SelectedImageIndex = 9
                                                    End If
                                                End If
                                                Node1.Nodes.Add(Node2)
                                            End If
                                        Next
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                            ' Any error while building nodes shows the Erro form with the
                            ' exception message. Nodes added before the failure remain in the
                            ' tree.
                            Dim FrmErro As New Erro
                            FrmErro.Produto = Produto
                            FrmErro.CodErro.Text = ex.Message
                            FrmErro.ShowDialog()
                        End Try
                    End If
                    ' The tables are cleared before the Using block disposes the data set.
                    sResult.Clear()
                End Using
            End If
        End If
    End Sub

    Private Sub TVObjectos_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVObjectos.AfterSelect
        ' Acts only on non-root selections, and only while SelTVObjectos is True, so other code
        ' can turn the handler off. The current TV display mode picks the selection routine, and
        ' an unknown mode does nothing.
        If (TVObjectos.SelectedNode IsNot Nothing AndAlso TVObjectos.SelectedNode.Level <> 0) And SelTVObjectos Then
            If ModoVisualizacaoObjectosTV = "Sistemas" Then
                SeleccionarObjSistema()
            ElseIf ModoVisualizacaoObjectosTV = "CenCusto" Then
                SeleccionarObjCenCusto()
            ElseIf ModoVisualizacaoObjectosTV = "Clientes" Then
                SeleccionarObjCliente()
            ElseIf ModoVisualizacaoObjectosTV = "Localizacoes" Then
                SeleccionarObjLocalizacao()
            End If
        End If
    End Sub

    Private Sub TVObjectos_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TVObjectos.GotFocus
        ' Recorded so that SC1_MouseUp can return focus here.
        ObJPrincipal = TVObjectos.Name
    End Sub

    Private Sub TVObjectos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TVObjectos.KeyDown
        ' Enter opens the selected node as a vehicle for AWW/AWWE and as an object otherwise.
        ' Unlike double-click, there is no root-level check here.
        If e.KeyCode = Keys.Enter Then
            If Produto = "AWW" Or Produto = "AWWE" Then
                AbrirViatura()
            Else
                AbrirObjecto()
            End If
        End If
    End Sub

    Private Sub TVObjectos_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TVObjectos.MouseDoubleClick
        If TVObjectos.SelectedNode IsNot Nothing AndAlso TVObjectos.SelectedNode.Level <> 0 Then
            If Produto = "AWW" Or Produto = "AWWE" Then
                AbrirViatura()
            Else
                AbrirObjecto()
            End If
        End If
    End Sub

    Private Sub TVObjectos_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TVObjectos.MouseUp
        ' Selects the node under the pointer on any button release, including right-click.
        ' GetNodeAt returns Nothing over empty space, which clears the selection.
        TVObjectos.SelectedNode = TVObjectos.GetNodeAt(e.X, e.Y)
    End Sub

    Private Sub TVPrincipal_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVPrincipal.AfterCollapse
        ' In Parque with Sistemas mode, a collapsed non-root node gets image 6 when
        ' VerificarIndisponibilidadeSistema is true and 5 otherwise. Every other case uses 5. Root
        ' nodes are never changed.
        If Modulo = "Parque" Then
            If e.Node.Level <> 0 Then
                If ModoVisualizacaoObjectosTV = "Sistemas" Then
                    If Funções.VerificarIndisponibilidadeSistema(CStr(e.Node.Tag)) Then
                        e.Node.ImageIndex = 6
                        e.Node.SelectedImageIndex = 6
                    Else
                        e.Node.ImageIndex = 5
                        e.Node.SelectedImageIndex = 5
                    End If
                Else
                    e.Node.ImageIndex = 5
                    e.Node.SelectedImageIndex = 5
                End If
            End If
        Else
            If e.Node.Level <> 0 Then
                e.Node.ImageIndex = 5
                e.Node.SelectedImageIndex = 5
            End If
        End If
    End Sub

    Private Sub TVPrincipal_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVPrincipal.AfterExpand
        ' Mirrors AfterCollapse with images 7/8. In Parque it also loads the node's children
        ' through the helper for the current mode; Clientes mode only changes the image.
        If Modulo = "Parque" Then
            If e.Node.Level <> 0 Then
                If ModoVisualizacaoObjectosTV = "Sistemas" Then
                    If Funções.VerificarIndisponibilidadeSistema(CStr(e.Node.Tag)) Then
                        e.Node.ImageIndex = 8
                        e.Node.SelectedImageIndex = 8
                    Else
                        e.Node.ImageIndex = 7
                        e.Node.SelectedImageIndex = 7
                    End If
                    Funções.ExpandirSistema(e.Node, False)
                ElseIf ModoVisualizacaoObjectosTV = "CenCusto" Then
                    e.Node.ImageIndex = 7
                    e.Node.SelectedImageIndex = 7
                    Funções.ExpandirCentroCusto(e.Node, False)
                ElseIf ModoVisualizacaoObjectosTV = "Clientes" Then
                    e.Node.ImageIndex = 7
                    e.Node.SelectedImageIndex = 7
                ElseIf ModoVisualizacaoObjectosTV = "Localizacoes" Then
                    e.Node.ImageIndex = 7
                    e.Node.SelectedImageIndex = 7
                    Funções.ExpandirLocalizacao(e.Node)
                End If
            End If
        Else
            If e.Node.Level <> 0 Then
                e.Node.ImageIndex = 7
                e.Node.SelectedImageIndex = 7
            End If
        End If
    End Sub

    Private Sub TVPrincipal_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TVPrincipal.GotFocus
        ObJPrincipal = TVPrincipal.Name
    End Sub

    Private Sub TVPrincipal_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TVPrincipal.KeyDown
        ' Enter loads the list data for the current module, provided a node is selected.
        If e.KeyCode = Keys.Enter Then
            If Modulo = "Parque" Then
                If TVPrincipal.SelectedNode IsNot Nothing Then CarregarDadosObjectos()
            ElseIf Modulo = "Trabalhos" Then
                If TVPrincipal.SelectedNode IsNot Nothing Then CarregarDadosTrabalhos()
            ElseIf Modulo = "Materiais" Then
                If TVPrincipal.SelectedNode IsNot Nothing Then CarregarDadosMateriais()
            ElseIf Modulo = "Encomendas" Then
                If TVPrincipal.SelectedNode IsNot Nothing Then CarregarDadosEncomendas()
            ElseIf Modulo = "Custos" Then
                If TVPrincipal.SelectedNode IsNot Nothing Then CarregarDadosCustos()
            End If
        End If
    End Sub

    Private Sub TVPrincipal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TVPrincipal.LostFocus
        ' On losing focus, focus is pushed to the data view for the module: the list or object
        ' tree in Parque, LVPrincipalOT in Trabalhos, and LVPrincipal otherwise.
        If Modulo = "Parque" Then
            If ModoVisualizacaoObjectos = "Lista" Then
                LVPrincipal.Select()
                LVPrincipal.Focus()
            ElseIf ModoVisualizacaoObjectos = "Arvore" Then
                TVObjectos.Select()
                TVObjectos.Focus()
            End If
        ElseIf Modulo = "Trabalhos" Then
            LVPrincipalOT.Select()
            LVPrincipalOT.Focus()
        Else
            LVPrincipal.Select()
            LVPrincipal.Focus()
        End If
    End Sub

    Private Sub TVPrincipal_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TVPrincipal.MouseDoubleClick
        If TVPrincipal.SelectedNode IsNot Nothing Then
            ' Only leaf nodes load data on double-click. Materiais also requires the leaf to be at
            ' level 3.
            If TVPrincipal.SelectedNode.Nodes.Count = 0 Then
                If Modulo = "Parque" Then
                    CarregarDadosObjectos()
                ElseIf Modulo = "Trabalhos" Then
                    CarregarDadosTrabalhos()
                ElseIf Modulo = "Materiais" Then
                    If TVPrincipal.SelectedNode.Level = 3 Then CarregarDadosMateriais()
                ElseIf Modulo = "Encomendas" Then
                    CarregarDadosEncomendas()
                ElseIf Modulo = "Custos" Then
                    CarregarDadosCustos()
                End If
            End If
        End If
    End Sub

    Private Sub TVPrincipal_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TVPrincipal.MouseUp
        TVPrincipal.SelectedNode = TVPrincipal.GetNodeAt(e.X, e.Y)
    End Sub

    Public Sub AbrirCusto()
        ' TipoCusto decides whether the list holds cost documents or cost items; any other value
        ' does nothing.
        If TipoCusto = "Documento" Then
            AbrirDocumentoCusto()
        ElseIf TipoCusto = "Item" Then
            AbrirItemCusto()
        End If
    End Sub

    Public Sub AbrirDocumentoCusto()
        If LVPrincipal.SelectedItems.Count <> 0 Then
            ' The dialog opens only if VerificarUtilizadorDocumentoCusto accepts the user for the
            ' first selected item's Tag. The dialog's Tag string tells it which mode to open in.
            If Funções.VerificarUtilizadorDocumentoCusto(Utilizador, CStr(LVPrincipal.SelectedItems(0).Tag), True) Then
                Dim DocCus As New RegDocCusto
                DocCus.Tag = "AbrirCusto"
                DocCus.ShowDialog()
                ' The document type is re-selected only when exactly one item is still selected
                ' after the dialog closes. Focus returns to the list in every path.
                If LVPrincipal.SelectedItems.Count = 1 Then SeleccionarTipoDocumento()
            End If
        Else
            MsgBox(Funções.LoadString("F0428"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub AbrirEncomenda()
        If LVPrincipal.SelectedItems.Count <> 0 Then
            Dim RegEnc As New RegEncomenda
            RegEnc.Tag = "AbrirEncomenda"
            RegEnc.ShowDialog()
            ' The order count is refreshed after every close, whatever the dialog's result.
            ActualizarNumeroEncomendas()
            If LVPrincipal.SelectedItems.Count = 1 Then SeleccionarTipoEncomenda()
        Else
            MsgBox(Funções.LoadString("F2719"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub AbrirItemCusto()
        If LVPrincipal.SelectedItems.Count <> 0 Then
            ' The first letter of the Tag picks the item kind, and the rest is a numeric id read
            ' by the AbrirItemCusto* methods. For example, "M125" opens an article item with id
            ' 125. Other prefixes do nothing.
            Dim TipoMovimento As String = LVPrincipal.SelectedItems(0).Tag.ToString
            If TipoMovimento.StartsWith("A") Then
                AbrirItemCustoAbastecimento()
            ElseIf TipoMovimento.StartsWith("M") Then
                AbrirItemCustoArtigo()
            ElseIf TipoMovimento.StartsWith("H") Then
                AbrirItemCustoMaoObra()
            ElseIf TipoMovimento.StartsWith("O") Then
                AbrirItemCustoOutro()
            End If
            TipoMovimento = Nothing
        Else
            MsgBox(Funções.LoadString("F0093"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

    Public Sub AbrirItemCustoAbastecimento()
        ' Needs at least one selected item, which AbrirItemCusto checks; CInt throws if the Tag
        ' after its first letter is not numeric. After the dialog, SeleccionarRubrica searches
        ' from the first root node for the value in sub-item column 7.
        If Funções.VerificarUtilizadorItemCusto(Utilizador, CInt(LVPrincipal.SelectedItems(0).Tag.ToString.Substring(1)), True) Then
            Dim Abast As New RegAbast
            Abast.Tag = "AbrirItemCusto"
            Abast.ShowDialog()
            If LVPrincipal.SelectedItems.Count = 1 Then SeleccionarRubrica(TVPrincipal.Nodes(0), LVPrincipal.SelectedItems(0).SubItems(7).Text)
        End If
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub AbrirItemCustoArtigo()
        ' Same flow as AbrirItemCustoAbastecimento, except that focus goes back to the list only
        ' when the permission check passes.
        If Funções.VerificarUtilizadorItemCusto(Utilizador, CInt(LVPrincipal.SelectedItems(0).Tag.ToString.Substring(1)), True) Then
            Dim RegArt As New RegArt
            RegArt.Tag = "AbrirItemCusto"
            RegArt.ShowDialog()
            If LVPrincipal.SelectedItems.Count = 1 Then SeleccionarRubrica(TVPrincipal.Nodes(0), LVPrincipal.SelectedItems(0).SubItems(7).Text)
            LVPrincipal.Select()
            LVPrincipal.Focus()
        End If
    End Sub

    Public Sub AbrirItemCustoMaoObra()
        ' Same permission check, dialog and rubric re-selection as the other item-cost openers,
        ' using RegMO.
        If Funções.VerificarUtilizadorItemCusto(Utilizador, CInt(LVPrincipal.SelectedItems(0).Tag.ToString.Substring(1)), True) Then
            Dim RegMO As New RegMO
            RegMO.Tag = "AbrirItemCusto"
            RegMO.ShowDialog()
            If LVPrincipal.SelectedItems.Count = 1 Then SeleccionarRubrica(TVPrincipal.Nodes(0), LVPrincipal.SelectedItems(0).SubItems(7).Text)
        End If
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub AbrirItemCustoOutro()
        ' Same pattern again with RegOutro; focus returns to the list whether or not the check
        ' passes.
        If Funções.VerificarUtilizadorItemCusto(Utilizador, CInt(LVPrincipal.SelectedItems(0).Tag.ToString.Substring(1)), True) Then
            Dim RegOutro As New RegOutro
            RegOutro.Tag = "AbrirItemCusto"
            RegOutro.ShowDialog()
            If LVPrincipal.SelectedItems.Count = 1 Then SeleccionarRubrica(TVPrincipal.Nodes(0), LVPrincipal.SelectedItems(0).SubItems(7).Text)
        End If
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub AbrirMaterialArmazem()
        If LVPrincipal.SelectedItems.Count <> 0 Then
            Dim RegMatArm As New RegMaterialArmazem
            ' The dialog receives the warehouse code currently chosen in MateriaisArmazem.
            RegMatArm.Armazem = MateriaisArmazem.CodeText
            RegMatArm.Tag = "AbrirMaterial"
            RegMatArm.ShowDialog()
            ' The materials norm is re-selected whenever any item is still selected, not only when
            ' exactly one is.
            If LVPrincipal.SelectedItems.Count <> 0 Then SeleccionarNormaMateriais()
            LVPrincipal.Select()
            LVPrincipal.Focus()
        Else
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub

End Class
