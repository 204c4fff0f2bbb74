' Event handlers for a form that shows one OT record at a time and edits its notes, requests,
' preparation tasks, costs and counter readings. The form's Tag names the mode and the source list
' (the Parque or Trabalhos list, a contract, a request or a project). Reg, a zero-based position
' in that source list, and TotalReg drive record navigation. Aplicar.Enabled works as the
' unsaved-changes flag: edit handlers set it when Alterar is True, and the save paths clear it or
' test it. Saving always passes through VerificarAcesso checks first, and a pending change is
' saved or dropped before the form moves to another record.
Imports System.Data.SqlClient
Imports ObsaRen
Imports GalteTra

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves to the previous record of the source list. If Aplicar is enabled, pending changes are
    ''' saved first: automatically when GravarAutoReg is set, otherwise after asking through
    ''' GravarReg. The move happens only if that step allows it and the user may open the target OT.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        Dim Continuar As Boolean = False
        Dim Navegar As Boolean = True

        ' Reg 0 is the first row, so there is nothing before it and the else branch beeps.
        If Not Reg = 0 Then
            If Aplicar.Enabled = True Then
                If Not Propriedades.GravarAutoReg Then
                    Dim grava As New GravarReg With {
                        .Produto = Principal.Produto
                    }
                    grava.ShowDialog()

                    ' Cancel stops the move. No drops the edits by disabling Aplicar and still
                    ' moves. Yes saves through the Continuar branch below.
                    If grava.DialogResult = Windows.Forms.DialogResult.Cancel Then
                        Navegar = False
                    ElseIf grava.DialogResult = Windows.Forms.DialogResult.No Then
                        Aplicar.Enabled = False
                    ElseIf grava.DialogResult = Windows.Forms.DialogResult.Yes Then
                        Continuar = True
                    End If
                Else
                    ' With automatic saving on, changes are saved without asking.
                    Continuar = True
                End If

                'Confirmar ou desfazer alterações dos campos.
                If Continuar = True Then
                    ' The move is blocked until both access checks and GravarOT succeed, so a
                    ' refused or failed save keeps the user on the unsaved record.
                    Navegar = False

                    ' PAR003 is checked only when Tag is AbrirOT in the Parque module. Every other
                    ' combination checks MAN001. The same rule is used in OK_Click.
                    If VerificarAcesso(Principal.Utilizador, If(Tag = "AbrirOT" And Principal.Modulo = "Parque", "PAR003", "MAN001")) Then
                        If VerificarAcesso(Principal.Utilizador, "MAN014") Then
                            If GravarOT() = True Then
                                Navegar = True
                                Aplicar.Enabled = False
                            End If
                        End If
                    End If
                End If
            End If

            If Navegar = True Then
                ' Navegar is cleared again and is set only by the per-source access check below. A
                ' Tag not listed here, such as AbrirOTCalendário, leaves it False, so nothing
                ' moves.
                Navegar = False

                'Verificar se o utilizador tem acesso a esta ordem de trabalho.
                If Tag = "AbrirOT" Then
                    If Principal.Modulo = "Parque" Then
                        ' The check reads the target row Reg - 1 before Reg changes. In the Parque
                        ' list the OT code is in the second column.
                        Navegar = VerificarUtilizadorOT(Principal.Utilizador, OT.ListView.Items(Reg - 1).SubItems(1).Text)
                    ElseIf Principal.Modulo = "Trabalhos" Then
                        ' Display position Reg - 1 is turned into an index into Objects through
                        ' GetNthItemInDisplayOrder, because sorting or grouping can make the shown
                        ' order differ from the model order.
                        Navegar = VerificarUtilizadorOT(Principal.Utilizador, DirectCast(Principal.ListViewObj.Objects(Principal.ListViewObj.GetNthItemInDisplayOrder(Reg - 1).Index), PrincipalOTObjListView).Codigo)
                    End If
                ElseIf Tag = "AbrirOTContrato" Then
                    Navegar = VerificarUtilizadorOT(Principal.Utilizador, CStr(Mww5G.RegContrato.LV1.Items(Reg - 1).Tag))
                ElseIf Tag = "AbrirOTPedido" Then
                    Navegar = VerificarUtilizadorOT(Principal.Utilizador, EstadoPedido.LVOT1.Items(Reg - 1).Text)
                ElseIf Tag = "AbrirOTProjecto" Then
                    ' Project OTs use a separate check that also takes the logged-in entity.
                    Navegar = VerificarUtilizadorOTProjecto(Principal.Utilizador, CStr(RegProjecto.LV1.Items(Reg - 1).Tag), Principal.LoginEntidade)
                End If

                If Navegar = True Then
                    ' Reg is decremented only after the target passed its check. For example, Reg
                    ' 3 becomes 2, and Registo shows "3 / TotalReg" because the label is
                    ' one-based.
                    Reg -= 1
                    Cursor = Cursors.WaitCursor

                    If Tag = "AbrirOT" Then
                        If Principal.Modulo = "Parque" Then
                            ' The source list's selection, focus and scroll position follow the
                            ' record now shown, so both forms stay on the same row.
                            With OT.ListView
                                .Items(Reg).Selected = True
                                .Items(Reg).Focused = True
                                .Items(Reg).EnsureVisible()
                                FichaOT.CodOT = .Items(Reg).SubItems(1).Text
                                LerOT()
                            End With

                            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
                        ElseIf Principal.Modulo = "Trabalhos" Then
                            With Principal.ListViewObj
                                ' Without grouping, display position matches Items order and
                                ' Items(Reg) is used directly. With grouping, the display-order
                                ' lookup is needed again.
                                If Propriedades.OTModoAgrupar = ListViewGroupMode.DoNotGroup Then
                                    .SelectedItem = .Items(Reg)
                                    CType(.SelectedItem, BrightIdeasSoftware.OLVListItem).EnsureVisible()
                                Else
                                    .SelectedObject = .Objects(.GetNthItemInDisplayOrder(Reg).Index)
                                    .EnsureModelVisible(.Objects(.GetNthItemInDisplayOrder(Reg).Index))
                                End If

                                ' The OT code is read back from the model object just selected,
                                ' not from the row text.
                                FichaOT.CodOT = CType(.SelectedObject, PrincipalOTObjListView).Codigo
                                LerOT()
                            End With

                            Registo.Text = CStr(Reg + 1) & " / " & TotalReg
                        End If
                    End If

                    If Tag = "AbrirOTContrato" Then
                        With Mww5G.RegContrato.LV1
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                            FichaOT.CodOT = CStr(.Items(Reg).Tag)
                            LerOT()
                        End With

                        Registo.Text = CStr(Reg + 1) & " / " & TotalReg
                    End If

                    If Tag = "AbrirOTPedido" Then
                        With EstadoPedido.LVOT1
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                            FichaOT.CodOT = .Items(Reg).Text
                            LerOT()
                        End With

                        Registo.Text = CStr(Reg + 1) & " / " & TotalReg
                    End If

                    If Tag = "AbrirOTProjecto" Then
                        With RegProjecto.LV1
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                            FichaOT.CodOT = CStr(.Items(Reg).Tag)
                            LerOT()
                        End With

                        Registo.Text = CStr(Reg + 1) & " / " & TotalReg
                    End If

                    ' The wait cursor is reset only on this successful path, which then returns.
                    Cursor = Cursors.Default

                    Return
                End If
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' ProximaPrep becomes True only when the RegPrep dialog, opened in the IncluirPrepOTProxima
    ''' mode, returns OK. Any other result resets it to False.
    ''' </summary>
    Private Sub Notas_Click(sender As Object, e As EventArgs) Handles Notas.Click
        Dim Continuar As DialogResult

        Continuar = New RegPrep With {
            .Tag = "IncluirPrepOTProxima"
        }.ShowDialog()

        If Continuar = DialogResult.OK Then
            ProximaPrep = True
        Else
            ProximaPrep = False
        End If
    End Sub

    Private Sub NotaVer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotaVer.Click, CMNotasVer.Click
        ' The button's current image is the panel state: ImgExpand means the lower notes panel is
        ' hidden now. The menu text and tooltip swap between the two string keys to match.
        If NotaVer.Image Is ImgExpand Then
            'Painel inferior visível.
            NotaVer.Image = ImgCollapse
            SCNotas.Panel2Collapsed = False
            CMNotasVer.Text = LoadString("F4327")
            ToolTip.SetToolTip(NotaVer, LoadString("F4327"))
            DscNota.Focus()
        Else
            'Painel inferior invisível.
            NotaVer.Image = ImgExpand
            SCNotas.Panel2Collapsed = True
            CMNotasVer.Text = LoadString("F4326")
            ToolTip.SetToolTip(NotaVer, LoadString("F4326"))
            LVNotas.Select()
            LVNotas.Focus()
        End If

        ' The notes list is resized after every toggle, because collapsing or showing Panel2
        ' changes its space.
        RedimListView(LVNotas)
    End Sub

    Private Sub NroPedido_Paint(sender As Object, e As PaintEventArgs) Handles DscPedido.Paint, NroPedido.Paint, CustoPMaoObra.Paint, MobHHP.Paint, CustoRMateriais.Paint, CustoPMateriais.Paint, CustoROutros.Paint, CustoPOutros.Paint, CustoRMaoObra.Paint, MobHHR.Paint, CPMaoObra.Paint, CDOutros.Paint, CROutros.Paint, CPOutros.Paint, CDMateriais.Paint, CRMateriais.Paint, CPMateriais.Paint, CDMaoObra.Paint, CRMaoObra.Paint, CTotalDiferença.Paint, CTotalRealizado.Paint, CTotalPrevisto.Paint, CTotalPct.Paint, CPctOutros.Paint, CPctMateriais.Paint, CPctMaoObra.Paint, DataAlarme1.Paint, VlrAlarme1.Paint, DataAlarme2.Paint, VlrAlarme2.Paint, RegFimTotal.Paint
        'Caixas com contorno.
        With e
            ' Draws a one-pixel border inside each listed control. Width and height are reduced by
            ' one because DrawRectangle covers width + 1 pixels. For example, a 100 x 20 box gets
            ' a rectangle from 0,0 to 99,19. The sender is used late-bound for width and height.
            .Graphics.DrawRectangle(Pens.CadetBlue, New Rectangle(0, 0, sender.width - 1, sender.height - 1))
            .Dispose()
        End With
    End Sub

    Private Sub Objecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        CodObjecto.Focus()
    End Sub

    Private Sub ObsPedidos_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ObsPedidos.GotFocus
        ' Records in the toolbar's Tag which text box last had focus, so the toolbar can act on
        ' that box.
        TBPedidos.Tag = ObsPedidos.Name
    End Sub

    Private Sub ObsPreparacoes_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ObsPreparacoes.GotFocus
        TBPreparacoes.Tag = ObsPreparacoes.Name
    End Sub

    Private Sub ObsPreparacoes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ObsPreparacoes.TextChanged
        ' Requiring Focused means only typing by the user marks the record dirty. Text set by code
        ' while loading a record, with focus elsewhere, does not enable Aplicar.
        If Alterar = True And ObsPreparacoes.Focused = True Then
            'Padrão da interface
            Aplicar.Enabled = True

            'Observações.
            If LVPreparacoes.SelectedItems.Count <> 0 Then
                ' The selected row's Tag is matched to CodIntPrep to find the preparation task in
                ' TrfPrep, and the typed text is stored in its ObsPlnMan. If no task matches, the
                ' text is not stored anywhere.
                Dim Item As TarefasPrep = TrfPrep.FirstOrDefault(Function(X) X.CodIntPrep = LVPreparacoes.SelectedItems(0).Tag)
                If Item IsNot Nothing Then Item.ObsPlnMan = ObsPreparacoes.Text
            End If
        End If
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Dim Continuar As Boolean = False

        ' When a list has focus and a selected row, OK opens that row's detail instead of saving
        ' and closing the form. The first matching list wins.
        If LVPedidos.Focused = True And LVPedidos.SelectedItems.Count <> 0 Then
            AbrirPedidos()
        ElseIf LVPreparacoes.Focused = True And LVPreparacoes.SelectedItems.Count <> 0 Then
            AbrirRegPrep()
        ElseIf LVPMaoObra.Focused = True And LVPMaoObra.SelectedItems.Count <> 0 Then
            AbrirPrvMaoObra()
        ElseIf LVRMaoObra.Focused = True And LVRMaoObra.SelectedItems.Count <> 0 Then
            AbrirRegMaoObra()
        ElseIf LVPMateriais.Focused = True And LVPMateriais.SelectedItems.Count <> 0 Then
            AbrirPrvMaterial()
        ElseIf LVRMateriais.Focused = True And LVRMateriais.SelectedItems.Count <> 0 Then
            AbrirRegMaterial()
        ElseIf LVPOutros.Focused = True And LVPOutros.SelectedItems.Count <> 0 Then
            AbrirPrvOutros()
        ElseIf LVROutros.Focused = True And LVROutros.SelectedItems.Count <> 0 Then
            AbrirRegOutros()
        ElseIf LVPontosLeitura.Focused = True And LVPontosLeitura.SelectedItems.Count <> 0 Then
            AbrirRegLeitura()
        ElseIf LVPFerramentas.Focused = True And LVPFerramentas.SelectedItems.Count <> 0 Then
            AbrirPrvFerramenta()
        ElseIf LVRFerramentas.Focused = True And LVRFerramentas.SelectedItems.Count <> 0 Then
            AbrirRegFerramenta()
        ElseIf LVPDocumentos.Focused = True And LVPDocumentos.SelectedItems.Count <> 0 Then
            AbrirPrvDocumento()
        ElseIf LVRDocumentos.Focused = True And LVRDocumentos.SelectedItems.Count <> 0 Then
            AbrirRegDocumento()
        Else
            ' Moving focus to OK first makes the control being edited lose focus, so its LostFocus
            ' handlers (such as Registos_LostFocus) run before the data is checked and saved.
            OK.Focus()
            VerificarDataLimite()

            ' In the open modes, with no edits and no pending Accao, Continuar is set directly and
            ' the form closes without saving.
            If Tag = "AbrirOT" Or Tag = "AbrirOTCalendário" Or Tag = "AbrirOTContrato" Or Tag = "AbrirOTPedido" Then
                If VerificarAcesso(Principal.Utilizador, If(Tag = "AbrirOT" And Principal.Modulo = "Parque", "PAR003", "MAN001")) Then
                    If Aplicar.Enabled = True Or Accao <> String.Empty Then
                        ' MAN014 allows a full save. Without it, only the state change named by
                        ' Accao can be saved, each guarded by its own access code. Any other case
                        ' shows a message and the form stays open.
                        If VerificarAcesso(Principal.Utilizador, "MAN014", False) Then
                            'Guardar os dados.
                            OK.Enabled = False
                            Cursor = Cursors.WaitCursor
                            If GravarOT() = True Then Continuar = True
                        ElseIf Accao = "Emitir" AndAlso VerificarAcesso(Principal.Utilizador, "MAN006") Then
                            'Emitir uma ordem de trabalho.
                            'Apenas irá transitar de estado.
                            OK.Enabled = False
                            Cursor = Cursors.WaitCursor
                            If GravarOTEmitir() = True Then Continuar = True
                        ElseIf Accao = "Terminar" AndAlso VerificarAcesso(Principal.Utilizador, "MAN007") Then
                            'Terminar uma ordem de trabalho.
                            'Apenas irá transitar de estado.
                            OK.Enabled = False
                            Cursor = Cursors.WaitCursor
                            If GravarOTTerminar() = True Then Continuar = True

                        ElseIf Accao = "Encerrar" AndAlso VerificarAcesso(Principal.Utilizador, "MAN011") Then
                            'Encerrar uma ordem de trabalho.
                            'Apenas irá transitar de estado.
                            OK.Enabled = False
                            Cursor = Cursors.WaitCursor
                            If GravarOTEncerrar() = True Then Continuar = True

                        ElseIf Accao = "Reverter" AndAlso VerificarAcesso(Principal.Utilizador, "MAN013") Then
                            'Reverter uma ordem de trabalho.
                            'Apenas irá transitar de estado.
                            OK.Enabled = False
                            Cursor = Cursors.WaitCursor
                            If GravarOTReverter() = True Then Continuar = True
                        Else
                            MsgBox(LoadString("F1114"), vbInformation + vbOKOnly, LoadString("F0020"))
                        End If
                    Else
                        Continuar = True
                    End If
                End If
            End If

            ' Project mode checks only MAN001 and saves only when Aplicar is enabled. Accao is not
            ' considered here.
            If Tag = "AbrirOTProjecto" Then
                If VerificarAcesso(Principal.Utilizador, "MAN001") Then
                    If Aplicar.Enabled = True Then
                        If VerificarAcesso(Principal.Utilizador, "MAN014", False) Then
                            'Guardar os dados.
                            OK.Enabled = False
                            Cursor = Cursors.WaitCursor
                            If GravarOT() = True Then Continuar = True
                        End If
                    Else
                        Continuar = True
                    End If
                End If
            End If

            ' New OTs, in every include mode, need MAN024 in addition to the module access code.
            If Tag = "IncluirOT" Or Tag = "IncluirOTCalendário" Or Tag = "IncluirOTContrato" Or Tag = "IncluirOTPedido" Or Tag = "IncluirOTTrfPendente" Then
                If VerificarAcesso(Principal.Utilizador, If(Tag = "IncluirOT" And Principal.Modulo = "Parque", "PAR003", "MAN001")) Then
                    If VerificarAcesso(Principal.Utilizador, "MAN024") Then
                        'Incluir nova ordem de trabalho.
                        OK.Enabled = False
                        Cursor = Cursors.WaitCursor
                        If GravarOT() = True Then Continuar = True
                    End If
                End If
            End If

            If Tag = "RepetirOT" Then
                ' In RepetirOT mode the first access code depends only on the module, not on the
                ' Tag.
                If VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001")) Then
                    If VerificarAcesso(Principal.Utilizador, "MAN024") Then
                        'Incluir nova ordem de trabalho.
                        OK.Enabled = False
                        Cursor = Cursors.WaitCursor
                        If GravarOT() = True Then Continuar = True
                    End If
                End If
            End If

            ' The cursor and the OK button are restored whatever the result, so a failed save can
            ' be retried.
            Cursor = Cursors.Default
            OK.Enabled = True

            ' Setting DialogResult closes a modal form with OK. On failure it stays open with the
            ' edits still in place.
            If Continuar = True Then DialogResult = DialogResult.OK

            Return
        End If
    End Sub

    Private Sub Orgao_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Orgao.Click
        SeleccionarOrgao()
        CodOrgao.Focus()
    End Sub

    Private Sub Pedido_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pedido.Click
        'Pedido solicitação de cliente.
        If VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001")) Then
            ' Tags starting with Abrir mean an existing OT is being edited, which needs MAN014.
            ' Other modes create OTs, which need MAN024.
            If Me.Tag.ToString.StartsWith("Abrir") Then
                If VerificarAcesso(Principal.Utilizador, "MAN014") Then PedidoOT()
            Else
                If VerificarAcesso(Principal.Utilizador, "MAN024") Then PedidoOT()
            End If
        End If
    End Sub

    Private Sub PedidosVer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PedidosVer.Click, MostrarPedidoMenuItem.Click
        ' Same toggle scheme as NotaVer_Click, applied to the requests panel and its menu item.
        If PedidosVer.Image Is ImgExpand Then
            'Painel inferior visível.
            PedidosVer.Image = ImgCollapse
            SCPedidos.Panel2Collapsed = False
            MostrarPedidoMenuItem.Text = LoadString("F4418")
            ToolTip.SetToolTip(PedidosVer, LoadString("F4418"))
            ObsPedidos.Focus()
        Else
            'Painel inferior invisível.
            PedidosVer.Image = ImgExpand
            SCPedidos.Panel2Collapsed = True
            MostrarPedidoMenuItem.Text = LoadString("F4417")
            ToolTip.SetToolTip(PedidosVer, LoadString("F4417"))
            LVPedidos.Select()
            LVPedidos.Focus()
        End If

        RedimListView(LVPedidos)
    End Sub

    Private Sub PrepBaixo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrepBaixo.Click, CMPreparacoesBaixo.Click
        Select Case True
            ' A row's text holds its three-digit position within its group, such as "002". An
            ' empty selection or non-numeric text stops the move and shows a message.
            Case LVPreparacoes.SelectedItems.Count = 0 OrElse IsNumeric(LVPreparacoes.SelectedItems(0).Text) = False
                MsgBox(LoadString("F2530"), vbInformation + vbOKOnly, LoadString("F0020"))

            Case Else : With LVPreparacoes
                    Dim Indice As Integer = CInt(.SelectedItems(0).Text)

                    ' Moving down is allowed only while the position is below the group's item
                    ' count, so the last row beeps. This relies on positions running 1..count in
                    ' each group.
                    If Indice < .Groups(.SelectedItems(0).Group.Name).Items.Count Then
                        ' Swaps positions with the next row of the same group. For example,
                        ' selected "002" in a group of 3: row "003" becomes "002" and the selected
                        ' row becomes "003".
                        Dim Item As ListViewItem = LVPreparacoes.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Group Is .SelectedItems(0).Group AndAlso X.Text = (Indice + 1).ToString("000"))
                        If Item IsNot Nothing Then Item.Text = (Indice).ToString("000")
                        .SelectedItems(0).Text = (Indice + 1).ToString("000")

                        'Para ser ordenada correctamente.
                        .Sort()

                        'Garantir que está visível.
                        .SelectedItems(0).EnsureVisible()

                        'Padrão da interface
                        If Alterar = True Then Aplicar.Enabled = True
                    Else
                        Beep()
                    End If
                End With
        End Select

        'Foco.
        LVPreparacoes.Select()
        LVPreparacoes.Focus()
    End Sub

    Private Sub PrepCima_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrepCima.Click, CMPreparacoesCima.Click
        Select Case True
            Case LVPreparacoes.SelectedItems.Count = 0 OrElse IsNumeric(LVPreparacoes.SelectedItems(0).Text) = False
                MsgBox(LoadString("F2530"), vbInformation + vbOKOnly, LoadString("F0020"))

            Case Else : With LVPreparacoes
                    Dim Indice As Integer = CInt(.SelectedItems(0).Text)

                    ' Indice - 1 > 0 means only positions 2 and above can move up. Position "001"
                    ' beeps.
                    If Indice - 1 > 0 Then
                        ' Swaps with the previous row of the same group. For example, selected
                        ' "002": row "001" becomes "002" and the selected row becomes "001".
                        Dim Item As ListViewItem = LVPreparacoes.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Group Is .SelectedItems(0).Group AndAlso X.Text = (Indice - 1).ToString("000"))
                        If Item IsNot Nothing Then Item.Text = (Indice).ToString("000")
                        .SelectedItems(0).Text = (Indice - 1).ToString("000")

                        'Para ser ordenada correctamente.
                        .Sort()

                        'Garantir que está visível.
                        .SelectedItems(0).EnsureVisible()

                        'Padrão da interface
                        If Alterar = True Then Aplicar.Enabled = True
                    Else
                        Beep()
                    End If
                End With
        End Select

        'Foco.
        LVPreparacoes.Select()
        LVPreparacoes.Focus()
    End Sub

    ''' <summary>
    ''' Same toggle scheme as NotaVer_Click, applied to the preparations panel and its notes box.
    ''' </summary>
    Private Sub PrepVer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrepVer.Click, CMPreparacoesVer.Click
        If PrepVer.Image Is ImgExpand Then
            'Painel inferior visível.
            PrepVer.Image = ImgCollapse
            SCPreparacoes.Panel2Collapsed = False
            CMPreparacoesVer.Text = LoadString("F2528")
            ToolTip.SetToolTip(PrepVer, LoadString("F2528"))
            ObsPreparacoes.Focus()
        Else
            'Painel inferior invisível.
            PrepVer.Image = ImgExpand
            SCPreparacoes.Panel2Collapsed = True
            CMPreparacoesVer.Text = LoadString("F2527")
            ToolTip.SetToolTip(PrepVer, LoadString("F2527"))
            LVPreparacoes.Select()
            LVPreparacoes.Focus()
        End If

        RedimListView(LVPreparacoes)
    End Sub

    Private Sub Projecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Projecto.Click
        SeleccionarProjecto()
        CodProjecto.Focus()
    End Sub

    Private Sub Registos_LostFocus(sender As Object, e As EventArgs) Handles Registos.LostFocus
        'Fixar o número total de registos para repetir ou incluir ordens de trabalho.
        If String.IsNullOrEmpty(Registos.Text) Then
            ' An empty total unchecks RegistoFixo and resets its Tag to 0, so no fixed count is
            ' kept.
            RegistoFixo.Checked = False
            RegistoFixo.Tag = 0
        End If

        'Ao perder o foco do total de ordens de trabalho, as datas iniciais são iguais às finais.
        If Alterar = True AndAlso Tag = "AbrirOT" Then CalcularDatasOT()
    End Sub

    Private Sub RegPedido_KeyPress(sender As Object, e As KeyPressEventArgs) Handles RegPedido.KeyPress, RegFimParcial.KeyPress, RegProgramado.KeyPress
        ' Each typed character is passed through ValidarNumero, and the character it returns
        ' replaces the one typed in the three numeric fields.
        e.KeyChar = ValidarNumero(e.KeyChar)
    End Sub

    Private Sub RegFimParcial_LostFocus(sender As Object, e As EventArgs) Handles RegFimParcial.LostFocus
        'Alterar o valor total do contador quando se altera o valor parcial de leituras.
        If IsNumeric(RegFimParcial.Text) Then
            RegFimTot.RegParcial = CDbl(RegFimParcial.Text)
            RegFimTot.RegTotal = RegFimTot.RegInicial + CDbl(RegFimParcial.Text) - RegFimTot.RegContador
        End If

        ' The total box is rewritten from RegTotal even when the partial value was not numeric,
        ' which shows the last valid total.
        RegFimTotal.Text = RegFimTot.RegTotal
    End Sub

    Private Sub Responsavel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Responsavel.Click
        SeleccionarResponsavel()
        CBResponsavel.Focus()
    End Sub

    Private Sub RNC_Click(sender As Object, e As EventArgs) Handles RNC.Click
        'Criar a próxima ordem de trabalho para um ciclo de programação.
        If VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001")) AndAlso VerificarAcesso(Principal.Utilizador, "MAN008") Then
            ' OrElse skips the date check when the data already failed validation. Either failure
            ' returns without programming a new cycle.
            If ValidarDados(False) = False OrElse VerificarDatasExecucao(CStr(EstadoOT.Tag)) = False Then Return
            ProgramarNovoCiclo()
        End If
    End Sub

End Class
