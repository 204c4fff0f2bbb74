' Event handlers for a purchase-request editing form. Several text and date controls track unsaved
' edits by enabling the Aplicar button while Alterar is set, and the navigation and OK handlers
' read Aplicar.Enabled to decide whether to ask about or perform a save through GravarPedido.
' Article and message actions run only after the "PCMP01" access check passes. Focus and column
' fitting move between LVPedArtigos, LVEncArtigos and LVMensagens, using LVFocusArtigos to
' remember which article list was last active. Record navigation moves the zero-based index Reg
' through a list on another form, chosen by Tag, sets CodIntPedido from that row, and then calls
' LerPedido.
Imports ObsaRen

Partial Public Class RegPedidoCmpNovo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Editing the request date counts as a pending change only while Alterar is set;
    ''' Aplicar.Enabled is the flag the Move and OK handlers check before saving or prompting.
    ''' </summary>
    Private Sub DataPedido_DateValueChanged() Handles DataPedido.DateValueChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' One handler draws a one-pixel CadetBlue frame around each of the six listed controls. The
    ''' rectangle is width-1 by height-1 so the right and bottom edges stay inside the control; a
    ''' 100x20 control gets a frame from (0,0) to (99,19). Width and height are read late-bound from
    ''' the Object sender, so any control wired here must expose them.
    ''' </summary>
    Private Sub Estado_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
        Handles Estado.Paint, Utilizador.Paint, HoraConclusao.Paint, AprovadoPor.Paint, DataConclusao.Paint, NroPedido.Paint
        e.Graphics.DrawRectangle(System.Drawing.Pens.CadetBlue, New Rectangle(0, 0, sender.width - 1, sender.height - 1))
    End Sub
#Region "Artigos"
    Private Sub ExcluirArtigo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExcluirArtigo.Click, ExcluirMenuItem.Click
        ' Pending window messages are processed before the access check, which may show its own
        ' dialog.
        System.Windows.Forms.Application.DoEvents()
        If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) = True Then
            ' With no row selected, the user gets a message and focus returns to the
            ' request-articles list, so ExcluirPedidoArtigo is only reached with a selection.
            If LVPedArtigos.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVPedArtigos.Select()
                LVPedArtigos.Focus()
            Else
                ExcluirPedidoArtigo()
            End If
        End If
    End Sub

    Private Sub IncluirArtigo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IncluirArtigo.Click, IncluirMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) = True Then
            ' Adding needs no selection, so only the access check gates it.
            IncluirPedidoArtigo()
        End If
    End Sub
#End Region

#Region "Mensagens"
    ''' <summary>
    ''' The three message actions share one pattern: process pending messages, check "PCMP01"
    ''' access, then delegate. No selection check is made here before ExcluirPedidoMensagem or
    ''' ResponderPedidoMensagem is called.
    ''' </summary>
    Private Sub ExcluirMensagem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExcluirMensagem.Click, ExcluirMensagemMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) = True Then
            ExcluirPedidoMensagem()
        End If
    End Sub

    Private Sub IncluirMensagem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IncluirMensagem.Click, IncluirMensagemMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) = True Then
            IncluirPedidoMensagem()
        End If
    End Sub

    Private Sub ResponderMensagem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResponderMensagem.Click, ResponderMensagemMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) = True Then
            ResponderPedidoMensagem()
        End If
    End Sub

    Private Sub LVPedArtigos_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPedArtigos.GotFocus
        ' Stores the control's Name rather than a reference; SCArtigos_MouseUp and
        ' TBPedido_SelectedIndexChanged compare against it to restore focus to the article list
        ' that was last active.
        LVFocusArtigos = LVPedArtigos.Name
    End Sub

    Private Sub LVEncArtigos_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVEncArtigos.GotFocus
        LVFocusArtigos = LVEncArtigos.Name
    End Sub

    ''' <summary>
    ''' When the splitter is released, focus goes back to the article list recorded in
    ''' LVFocusArtigos and RedimListView refits that list's columns. When the stored name matches
    ''' neither list, LVPedArtigos is used.
    ''' </summary>
    Private Sub SCArtigos_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SCArtigos.MouseUp
        If LVFocusArtigos = LVPedArtigos.Name Then
            LVPedArtigos.Select()
            LVPedArtigos.Focus()
            Funções.RedimListView(LVPedArtigos)
        Else
            If LVFocusArtigos = LVEncArtigos.Name Then
                LVEncArtigos.Select()
                LVEncArtigos.Focus()
                Funções.RedimListView(LVEncArtigos)
            Else
                LVPedArtigos.Select()
                LVPedArtigos.Focus()
                Funções.RedimListView(LVPedArtigos)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The message splitter holds a single list, so it always refocuses and refits LVMensagens.
    ''' </summary>
    Private Sub SCMensagens_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SCMensagens.MouseUp
        LVMensagens.Select()
        LVMensagens.Focus()
        Funções.RedimListView(LVMensagens)
    End Sub

    ''' <summary>
    ''' Index 0 repeats the splitter logic so focus returns to the last active article list, index 1
    ''' focuses Observacoes, and index 2 focuses and refits the messages list; any other index does
    ''' nothing.
    ''' </summary>
    Private Sub TBPedido_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBPedido.SelectedIndexChanged
        If TBPedido.SelectedIndex = 0 Then
            If LVFocusArtigos = LVPedArtigos.Name Then
                LVPedArtigos.Select()
                LVPedArtigos.Focus()
                Funções.RedimListView(LVPedArtigos)
            Else
                If LVFocusArtigos = LVEncArtigos.Name Then
                    LVEncArtigos.Select()
                    LVEncArtigos.Focus()
                    Funções.RedimListView(LVEncArtigos)
                Else
                    LVPedArtigos.Select()
                    LVPedArtigos.Focus()
                    Funções.RedimListView(LVPedArtigos)
                End If
            End If
        ElseIf TBPedido.SelectedIndex = 1 Then
            Observacoes.Focus()
        ElseIf TBPedido.SelectedIndex = 2 Then
            LVMensagens.Select()
            LVMensagens.Focus()
            Funções.RedimListView(LVMensagens)
        End If
    End Sub
#End Region

    Private Sub HoraPedido_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HoraPedido.TextChanged
        ' Same pending-change rule as the date control: the hour field enables Aplicar only while
        ' Alterar is set.
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Each column click first sets the sorter's Data and Numeric flags for that column: columns
    ''' 0-2 clear both, column 3 sets Data, and column 4 sets Numeric. A column beyond 4 keeps
    ''' whatever flags the previous click left.
    ''' </summary>
    Private Sub LVEncArtigos_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVEncArtigos.ColumnClick
        Select e.Column
            Case 0
                CSArtigosEnc.Data = False
                CSArtigosEnc.Numeric = False
            Case 1
                CSArtigosEnc.Data = False
                CSArtigosEnc.Numeric = False
            Case 2
                CSArtigosEnc.Data = False
                CSArtigosEnc.Numeric = False
            Case 3
                CSArtigosEnc.Data = True
                CSArtigosEnc.Numeric = False
            Case 4
                CSArtigosEnc.Data = False
                CSArtigosEnc.Numeric = True
        End Select
        ' Clicking the same column again flips the direction, so Ascending becomes Descending and
        ' a third click returns to Ascending; clicking a different column always restarts at
        ' Ascending.
        If e.Column = CSArtigosEnc.SortColumn Then
            ' Inverter o sentido da ordenação.
            If CSArtigosEnc.Order = SortOrder.Ascending Then
                CSArtigosEnc.Order = SortOrder.Descending
            Else
                CSArtigosEnc.Order = SortOrder.Ascending
            End If
        Else
            ' Fazer a nova coluna do sort ascendentemente.
            CSArtigosEnc.SortColumn = e.Column
            CSArtigosEnc.Order = SortOrder.Ascending
        End If
        ' The same CSArtigosEnc instance is assigned each time, so its SortColumn and Order
        ' persist between clicks and drive the toggle above.
        LVEncArtigos.ListViewItemSorter = CSArtigosEnc
        LVEncArtigos.Sort()
    End Sub

    ''' <summary>
    ''' For the messages list only column 1 sets Data; columns 0 and 2 clear both flags, and Numeric
    ''' is never set here.
    ''' </summary>
    Private Sub LVMensagens_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVMensagens.ColumnClick
        Select e.Column
            Case 0
                CSMensagens.Data = False
                CSMensagens.Numeric = False
            Case 1
                CSMensagens.Data = True
                CSMensagens.Numeric = False
            Case 2
                CSMensagens.Data = False
                CSMensagens.Numeric = False
        End Select
        ' Same toggle rule as the article lists: the current column flips direction, and a new
        ' column starts ascending.
        If e.Column = CSMensagens.SortColumn Then
            ' Inverter o sentido da ordenação.
            If CSMensagens.Order = SortOrder.Ascending Then
                CSMensagens.Order = SortOrder.Descending
            Else
                CSMensagens.Order = SortOrder.Ascending
            End If
        Else
            ' Fazer a nova coluna do sort ascendentemente.
            CSMensagens.SortColumn = e.Column
            CSMensagens.Order = SortOrder.Ascending
        End If
        LVMensagens.ListViewItemSorter = CSMensagens
        LVMensagens.Sort()
    End Sub

    Private Sub LVMensagens_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVMensagens.DoubleClick
        ' The count guard ensures AbrirPedidoMensagem is never reached from a double-click on
        ' empty space.
        If LVMensagens.SelectedItems.Count <> 0 Then AbrirPedidoMensagem()
    End Sub

    Private Sub LVMensagens_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVMensagens.SelectedIndexChanged
        ' Mensagem is cleared first, so a deselection, a missing row or a null text all leave the
        ' box empty.
        Dim Sql As String
        Sql = String.Empty
        Mensagem.Text = ""
        If LVMensagens.SelectedItems.Count <> 0 Then
            ' The key is built from the current request key CodIntPedido and the selected row's
            ' Tag, which holds that message's key.
            Sql = "SELECT TxtMsgPed FROM MensagensReqCompra WHERE UltReqCmp = " & CodIntPedido & " AND UltMsgPed = " & LVMensagens.SelectedItems(0).Tag
            DS = Funções.BDSelect(Sql)
            ' Only the first row of the first returned table is read. A null TxtMsgPed leaves the
            ' box empty, and any exception from the conversion is swallowed with the box still
            ' cleared.
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If Not DS.Tables(0).Rows(0).IsNull("TxtMsgPed") Then Mensagem.Text = CStr(DS.Tables(0).Rows(0)("TxtMsgPed"))
                Catch ex As Exception

                End Try
            End If
            ' DS is shared with other handlers, not local, so its rows are cleared once the text
            ' has been copied out.
            DS.Clear()
            ' AbrirMensagemNova runs only when the list itself has focus and the selected row
            ' shows image index 4, so selection changes made while focus is elsewhere do not
            ' trigger it.
            If LVMensagens.Focused And LVMensagens.SelectedItems(0).ImageIndex = 4 Then AbrirMensagemNova()
        End If
    End Sub

    Private Sub LVPedArtigos_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPedArtigos.ColumnClick
        Select e.Column
            Case 0
                CSArtigosPed.Data = False
                CSArtigosPed.Numeric = True
            Case 1
                CSArtigosPed.Data = False
                CSArtigosPed.Numeric = False
            Case 2
                CSArtigosPed.Data = False
                CSArtigosPed.Numeric = True
            Case 3
                CSArtigosPed.Data = False
                CSArtigosPed.Numeric = True
            Case 4
                CSArtigosPed.Data = False
                CSArtigosPed.Numeric = True
            Case 5
                CSArtigosPed.Data = False
                CSArtigosPed.Numeric = False
            Case 6
                CSArtigosPed.Data = False
                CSArtigosPed.Numeric = True
            Case 7
                CSArtigosPed.Data = False
                CSArtigosPed.Numeric = False
            Case 8
                CSArtigosPed.Data = False
                CSArtigosPed.Numeric = False
        End Select
        ' Same toggle rule, tracked separately in CSArtigosPed so each list keeps its own sort
        ' state.
        If e.Column = CSArtigosPed.SortColumn Then
            ' Inverter o sentido da ordenação.
            If CSArtigosPed.Order = SortOrder.Ascending Then
                CSArtigosPed.Order = SortOrder.Descending
            Else
                CSArtigosPed.Order = SortOrder.Ascending
            End If
        Else
            ' Fazer a nova coluna do sort ascendentemente.
            CSArtigosPed.SortColumn = e.Column
            CSArtigosPed.Order = SortOrder.Ascending
        End If
        LVPedArtigos.ListViewItemSorter = CSArtigosPed
        LVPedArtigos.Sort()
    End Sub

    Private Sub LVPedArtigos_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPedArtigos.DoubleClick
        ' Same guard as the messages list: AbrirPedidoArtigo runs only with a selected row.
        If LVPedArtigos.SelectedItems.Count <> 0 Then AbrirPedidoArtigo()
    End Sub

    Private Sub LVPedArtigos_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPedArtigos.SelectedIndexChanged
        ' LVEncArtigos follows the selection in LVPedArtigos: a selection loads its rows through
        ' LerEncomendaArtigo, and an empty selection clears it so rows from the previous article
        ' are not left showing.
        If LVPedArtigos.SelectedItems.Count <> 0 Then
            LerEncomendaArtigo()
        Else
            LVEncArtigos.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' The four Move handlers share one pattern: beep at the boundary, resolve unsaved changes,
    ''' move Reg, then sync the caller's list and reload. Reg is a zero-based index into that list
    ''' and TotalReg is its count. MoveFirst's boundary is Reg = 0.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Dim Continuar As Boolean = True
        If Reg = 0 Then
            Beep()
        Else
            If Aplicar.Enabled = True Then
                ' Cancel keeps the current record. No discards the edits by disabling Aplicar and
                ' moves on. Yes moves only if the access check passes and GravarPedido returns
                ' True; otherwise the user stays on the record with the edits intact.
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continuar = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Continuar = True
                    Case MsgBoxResult.Yes
                        Continuar = False
                        If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                            If GravarPedido() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
                        End If
                End Select
            End If
            If Continuar = True Then
                Reg = 0
                ' The row at Reg is selected, focused and scrolled into view in the list that
                ' opened this form, keeping it in step with the record shown here. CodIntPedido
                ' comes from that row's Tag before LerPedido is called.
                If Tag = "AbrirPedido" Then
                    With RegPedidoMat.LVPed
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntPedido = .Items(Reg).Tag
                        LerPedido()
                    End With
                End If
                If Tag = "AbrirPedidoArtigos" Then
                    With PedidosCmpArtigos.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntPedido = .Items(Reg).Tag
                        ' Subitem 4 of the articles list row is parsed into ItemArtigo before
                        ' loading; text like "7" gives 7, while empty or non-numeric text gives
                        ' -1.
                        If IsNumeric(.Items(Reg).SubItems(4).Text) Then
                            ItemArtigo = CInt(.Items(Reg).SubItems(4).Text)
                        Else
                            ItemArtigo = -1
                        End If
                        LerPedido()
                    End With
                End If
                ' The counter is one-based, so Reg 0 with TotalReg 12 shows "1 / 12".
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        End If
    End Sub

    ''' <summary>
    ''' MoveLast and MoveNext share the boundary Reg = TotalReg - 1. MoveLast jumps straight there,
    ''' so TotalReg 12 sets Reg to 11 and shows "12 / 12".
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Dim Continuar As Boolean = True
        If Reg = (TotalReg - 1) Then
            Beep()
        Else
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continuar = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Continuar = True
                    Case MsgBoxResult.Yes
                        Continuar = False
                        If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                            If GravarPedido() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
                        End If
                End Select
            End If
            If Continuar = True Then
                Reg = TotalReg - 1
                If Tag = "AbrirPedido" Then
                    With RegPedidoMat.LVPed
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntPedido = .Items(Reg).Tag
                        LerPedido()
                    End With
                End If
                If Tag = "AbrirPedidoArtigos" Then
                    With PedidosCmpArtigos.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntPedido = .Items(Reg).Tag
                        If IsNumeric(.Items(Reg).SubItems(4).Text) Then
                            ItemArtigo = CInt(.Items(Reg).SubItems(4).Text)
                        Else
                            ItemArtigo = -1
                        End If
                        LerPedido()
                    End With
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        End If
    End Sub

    ''' <summary>
    ''' MoveNext steps one row forward; Reg 3 of 12 becomes 4 and shows "5 / 12".
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        Dim Continuar As Boolean = True
        If Reg = (TotalReg - 1) Then
            Beep()
        Else
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continuar = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Continuar = True
                    Case MsgBoxResult.Yes
                        Continuar = False
                        If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                            If GravarPedido() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
                        End If
                End Select
            End If
            If Continuar = True Then
                Reg = Reg + 1
                If Tag = "AbrirPedido" Then
                    With RegPedidoMat.LVPed
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntPedido = .Items(Reg).Tag
                        LerPedido()
                    End With
                End If
                If Tag = "AbrirPedidoArtigos" Then
                    With PedidosCmpArtigos.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntPedido = .Items(Reg).Tag
                        If IsNumeric(.Items(Reg).SubItems(4).Text) Then
                            ItemArtigo = CInt(.Items(Reg).SubItems(4).Text)
                        Else
                            ItemArtigo = -1
                        End If
                        LerPedido()
                    End With
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        End If
    End Sub

    ''' <summary>
    ''' MovePrevious shares MoveFirst's boundary at Reg = 0 and steps back one row; Reg 4 becomes 3
    ''' and shows "4 / 12".
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        Dim Continuar As Boolean = True
        If Reg = 0 Then
            Beep()
        Else
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Cancel
                        Continuar = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Continuar = True
                    Case MsgBoxResult.Yes
                        Continuar = False
                        If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                            If GravarPedido() Then
                                Aplicar.Enabled = False
                                Continuar = True
                            End If
                        End If
                End Select
            End If
            If Continuar = True Then
                Reg = Reg - 1
                If Tag = "AbrirPedido" Then
                    With RegPedidoMat.LVPed
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntPedido = .Items(Reg).Tag
                        LerPedido()
                    End With
                End If
                If Tag = "AbrirPedidoArtigos" Then
                    With PedidosCmpArtigos.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntPedido = .Items(Reg).Tag
                        If IsNumeric(.Items(Reg).SubItems(4).Text) Then
                            ItemArtigo = CInt(.Items(Reg).SubItems(4).Text)
                        Else
                            ItemArtigo = -1
                        End If
                        LerPedido()
                    End With
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        End If
    End Sub

    Private Sub Observacoes_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Observacoes.TextChanged
        ' Observation edits mark the record as changed under the same Alterar rule.
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        ' If the request-articles list or the messages list has focus with a selected row, OK
        ' opens that item and returns without saving or closing. With focus elsewhere, it saves or
        ' closes according to Tag.
        If LVPedArtigos.Focused Then
            If LVPedArtigos.SelectedItems.Count <> 0 Then
                AbrirPedidoArtigo()
                Exit Sub
            End If
        ElseIf LVMensagens.Focused Then
            If LVMensagens.SelectedItems.Count <> 0 Then
                AbrirPedidoMensagem()
                Exit Sub
            End If
        Else
            ' OK is disabled and the wait cursor shown while saving, so the button cannot be
            ' clicked again until the save finishes.
            OK.Focus()
            OK.Enabled = False
            Cursor = Cursors.WaitCursor

            ' For a record opened from a list, a save happens only when Aplicar shows pending
            ' changes; with none, the form closes with OK at once. A failed access check or a save
            ' returning False leaves DialogResult unset, so the form stays open.
            If Tag = "AbrirPedido" Then
                If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                    If Aplicar.Enabled Then
                        If GravarPedido() Then
                            OK.Enabled = True
                            Cursor = Cursors.Default
                            DS.Clear()
                            DialogResult = System.Windows.Forms.DialogResult.OK
                        End If
                    Else
                        OK.Enabled = True
                        Cursor = Cursors.Default
                        DS.Clear()
                        DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                End If
            End If

            ' Same rule for a record opened from the articles list: save only if Aplicar is
            ' enabled, then close with OK.
            If Tag = "AbrirPedidoArtigos" Then
                If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                    If Aplicar.Enabled Then
                        If GravarPedido() Then
                            OK.Enabled = True
                            Cursor = Cursors.Default
                            DS.Clear()
                            DialogResult = System.Windows.Forms.DialogResult.OK
                        End If
                    Else
                        OK.Enabled = True
                        Cursor = Cursors.Default
                        DS.Clear()
                        DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                End If
            End If

            ' In any of these four inclusion modes, GravarPedido is always called, whatever the
            ' state of Aplicar, and the form closes only if it returns True.
            If Tag = "IncluirPedido" Or Tag = "IncluirPedidoPedidosMat" Or Tag = "IncluirPedidoReporStock" Or Tag = "IncluirPedidoArtigos" Then
                If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                    If GravarPedido() Then
                        OK.Enabled = True
                        Cursor = Cursors.Default
                        DS.Clear()
                        DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                End If
            End If

            ' Both selection modes also save unconditionally before closing with OK.
            If (Tag = "SeleccionarPedido") Or (Tag = "SeleccionarPedidoPedidosMat") Then
                If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                    If GravarPedido() Then
                        OK.Enabled = True
                        Cursor = Cursors.Default
                        DS.Clear()
                        DialogResult = System.Windows.Forms.DialogResult.OK
                    End If
                End If
            End If

            ' Restores the button and cursor on every path that leaves the form open, such as a
            ' denied access or a failed save. After a successful save they are already restored,
            ' so repeating this does no harm.
            OK.Enabled = True
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub Titulo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Titulo.GotFocus
        ' Selecting all text on focus means typing replaces the whole title instead of inserting
        ' into it.
        Titulo.SelectAll()
    End Sub

    Private Sub Titulo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Titulo.TextChanged
        ' Title edits enable Aplicar under the same Alterar rule as the other editable fields.
        If Alterar Then Aplicar.Enabled = True
    End Sub
End Class
