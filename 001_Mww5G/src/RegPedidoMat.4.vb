' Drives a form that shows one warehouse request, identified by CodIntPedido, across tabs for
' requested and delivered articles, purchase orders and messages. Reg and TotalReg hold the
' position of that request inside Principal.PedArmazem.LVPedidos, and the four Move handlers use
' them to step through that list, reloading each record with LerPedido. Aplicar.Enabled acts as
' the unsaved-changes flag: each Move handler asks to save through GravarPedido before leaving,
' and Rejeitar turns it on after writing. Most write actions first require access code MAT012, and
' purchase-order actions also require module PCMP01.
Imports ObsaRen

Partial Public Class RegPedidoMat
    Inherits System.Windows.Forms.Form

#Region " Listview Ordenar Colunas "

    ''' <summary>
    ''' Column 1 is compared as a date and columns 0 and 2 as text. Any other column index falls
    ''' through the Select Case and keeps whatever flags were last set.
    ''' </summary>
    Private Sub LVMensagens_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles LVMensagens.ColumnClick
        Select Case e.Column
            Case 0
                CSMensagens.Data = False : CSMensagens.Numeric = False
            Case 1
                CSMensagens.Data = True : CSMensagens.Numeric = False
            Case 2
                CSMensagens.Data = False : CSMensagens.Numeric = False
        End Select
        ' Clicking the column already sorted flips the order, and clicking a new column starts
        ' ascending. For example, clicking column 1 twice sorts oldest first and then newest
        ' first.
        If e.Column = CSMensagens.SortColumn Then
            CSMensagens.Order = If(CSMensagens.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSMensagens.SortColumn = e.Column
            CSMensagens.Order = SortOrder.Ascending
        End If
        ' The comparer is assigned again before Sort so the list uses the flags and order just
        ' changed.
        LVMensagens.ListViewItemSorter = CSMensagens
        LVMensagens.Sort()
    End Sub

    ''' <summary>
    ''' Columns 4 and 5 are compared as numbers, column 1 as a date and the rest as text. The toggle
    ''' and reset of the order below work the same way as for the messages list.
    ''' </summary>
    Private Sub LVPedCompra_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPedCompra.ColumnClick
        Select Case e.Column
            Case 0
                CSPedCompra.Data = False : CSPedCompra.Numeric = False
            Case 1
                CSPedCompra.Data = True : CSPedCompra.Numeric = False
            Case 2
                CSPedCompra.Data = False : CSPedCompra.Numeric = False
            Case 3
                CSPedCompra.Data = False : CSPedCompra.Numeric = False
            Case 4
                CSPedCompra.Data = False : CSPedCompra.Numeric = True
            Case 5
                CSPedCompra.Data = False : CSPedCompra.Numeric = True
            Case 6
                CSPedCompra.Data = False : CSPedCompra.Numeric = False
            Case 7
                CSPedCompra.Data = False : CSPedCompra.Numeric = False
        End Select
        If e.Column = CSPedCompra.SortColumn Then
            CSPedCompra.Order = If(CSPedCompra.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSPedCompra.SortColumn = e.Column
            CSPedCompra.Order = SortOrder.Ascending
        End If
        LVPedCompra.ListViewItemSorter = CSPedCompra
        LVPedCompra.Sort()
    End Sub

#End Region

#Region " Acções "

    ''' <summary>
    ''' Opening a purchase order needs a selected item, so a double-click on empty space does
    ''' nothing.
    ''' </summary>
    Private Sub LVPedCompra_DoubleClick(sender As Object, e As System.EventArgs) Handles LVPedCompra.DoubleClick
        If LVPedCompra.SelectedItems.Count <> 0 Then AbrirPedidoCompra()
    End Sub

    ''' <summary>
    ''' As with purchase orders, a message is opened only when one is selected.
    ''' </summary>
    Private Sub LVMensagens_DoubleClick(sender As Object, e As System.EventArgs) Handles LVMensagens.DoubleClick
        If LVMensagens.SelectedItems.Count <> 0 Then AbrirPedidoMensagem()
    End Sub

    ''' <summary>
    ''' The message box is cleared first. Because of this, losing the selection, getting no row, a
    ''' null text or an error while reading all leave it empty.
    ''' </summary>
    Private Sub LVMensagens_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles LVMensagens.SelectedIndexChanged
        Dim Sql As String

        Dim Dr As DataRow
        Mensagem.Text = ""
        If LVMensagens.SelectedItems.Count <> 0 Then
            ' The selected item's Tag holds the message key, and this key is combined with the
            ' request key to find the single message text.
            Sql = "SELECT TxtMsgPed FROM MensagensReqSaida WHERE UltReqInt = " & CodIntPedido & " AND UltMsgPed = " & LVMensagens.SelectedItems(0).Tag
            Using Ds As DataSet = Funções.BDSelect(Sql)
                If Ds.Tables.Count <> 0 Then
                    If Ds.Tables(0).Rows.Count <> 0 Then
                        ' Any error while reading the row is swallowed and leaves the box empty.
                        Try
                            Dr = Ds.Tables(0).Rows(0)
                            If Not Dr.IsNull("TxtMsgPed") Then
                                Mensagem.Text = Dr("TxtMsgPed")
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                End If
                Ds.Clear()
            End Using
            ' Image index 5 marks an unread message, and index 4 is used once it is read. A
            ' message is only marked read while the list has focus, so a selection change made
            ' while the list is unfocused leaves it unread.
            If LVMensagens.Focused And LVMensagens.SelectedItems(0).ImageIndex = 5 Then AbrirMensagemNova()
        End If
    End Sub

    ''' <summary>
    ''' The button and the menu item share this handler, and both need MAT012 access before a reply
    ''' is started.
    ''' </summary>
    Private Sub ResponderMensagem_Click(sender As Object, e As EventArgs) Handles ResponderMensagem.Click, ResponderMensagemMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) Then
            ResponderPedidoMensagem()
        End If
    End Sub

    Private Sub RemessaFinalMenuItem_Click(sender As Object, e As EventArgs) Handles RemessaFinalMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) Then
            RemessaFinalArtigo()
        End If
    End Sub

    ''' <summary>
    ''' The menu is placed from the form's position plus the button's, with fixed offsets. A form at
    ''' (100,50) and a button at (20,300) put the menu at (150,540).
    ''' </summary>
    Private Sub PedCompra_Click(sender As Object, e As EventArgs) Handles PedCompra.Click
        Dim X, Y As Integer
        X = Me.Location.X + PedCompra.Location.X + 30
        Y = Me.Location.Y + PedCompra.Location.Y + 190
        CMPedCompra.Show(X, Y)
    End Sub

    ''' <summary>
    ''' Both checks must pass in order, first the MAT012 form access and then the PCMP01 module
    ''' access, before a new purchase order is added.
    ''' </summary>
    Private Sub PedCompraNovo_Click(sender As Object, e As EventArgs) Handles PedCompraNovo.Click, PedCompraNovoMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) Then
            If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                IncluirPedidoCompra()
            End If
        End If
    End Sub

    Private Sub PedCompraSeleccionar_Click(sender As Object, e As EventArgs) Handles PedCompraSeleccionar.Click, PedCompraSeleccionarMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) Then
            If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then
                SeleccionarPedidoCompra()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tab 1 returns focus to whichever article list last had it, as recorded in
    ''' ControlFocusArtigos, and falls back to the requested-articles list. Tab 2 hides the message
    ''' menu items and tab 3 shows them. Tab 0 changes nothing here.
    ''' </summary>
    Private Sub TBPedido_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles TBPedido.SelectedIndexChanged
        If TBPedido.SelectedIndex = 1 Then
            If ControlFocusArtigos = LVArtigosReq.Name Then
                LVArtigosReq.Select() : LVArtigosReq.Focus()
            ElseIf ControlFocusArtigos = LVArtigosEnt.Name Then
                LVArtigosEnt.Select() : LVArtigosEnt.Focus()
            Else
                LVArtigosReq.Select() : LVArtigosReq.Focus()
            End If
        ElseIf TBPedido.SelectedIndex = 2 Then
            IncluirMensagemMenuItem.Visible = False
            ResponderMensagemMenuItem.Visible = False
            LVPedCompra.Select() : LVPedCompra.Focus()
        ElseIf TBPedido.SelectedIndex = 3 Then
            IncluirMensagemMenuItem.Visible = True
            ResponderMensagemMenuItem.Visible = True
            LVMensagens.Select() : LVMensagens.Focus()
        End If
    End Sub

    ''' <summary>
    ''' At the first record, with Reg equal to 0, it only beeps. If there are unsaved changes the
    ''' user chooses: Cancel stays, No drops the changes and moves, and Yes moves only if access is
    ''' granted and GravarPedido succeeds.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As System.EventArgs) Handles MovePrevious.Click
        Dim evalid As Boolean
        evalid = True
        If Reg <> 0 Then
            If Aplicar.Enabled = True Then
                Select Case (MsgBox(Funções.LoadString("F0091"), (MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1), Funções.LoadString("F0020")))
                    Case MsgBoxResult.Cancel
                        evalid = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False : evalid = True
                    Case MsgBoxResult.Yes
                        evalid = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) Then
                            If GravarPedido() Then
                                Aplicar.Enabled = False
                                evalid = True
                            End If
                        End If
                End Select
            End If
            If evalid Then
                ' Reg is stepped back before the list is read. TotalReg is then refreshed from the
                ' main list because that list may have changed while this form was open.
                Reg = Reg - 1
                ' Only forms opened with one of these two tags follow the main list. For other
                ' tags Reg still changes and the counter is rewritten, but no record is loaded.
                If Me.Tag = "AbrirPedido" Or Me.Tag = "AbrirPedidoArtigo" Then
                    With Principal.PedArmazem.LVPedidos
                        TotalReg = .Items.Count
                        If Reg < 0 Then Reg = 0
                        If .Items.Count > Reg Then
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                            ' The item's Tag is the request key that LerPedido uses to reload
                            ' every field.
                            CodIntPedido = .Items(Reg).Tag
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If
                ' The counter is 1-based, so Reg 2 in a list of 10 shows "3 / 10".
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Uses the same save prompt as MovePrevious, and beeps without asking when already on the
    ''' first record.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As System.EventArgs) Handles MoveFirst.Click
        Dim evalid As Boolean
        evalid = True
        If Reg <> 0 Then
            If Aplicar.Enabled = True Then
                Select Case (MsgBox(Funções.LoadString("F0091"), (MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1), Funções.LoadString("F0020")))
                    Case MsgBoxResult.Cancel
                        evalid = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False : evalid = True
                    Case MsgBoxResult.Yes
                        evalid = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) Then
                            If GravarPedido() Then
                                Aplicar.Enabled = False
                                evalid = True
                            End If
                        End If
                End Select
            End If
            If evalid Then
                Reg = 0
                If Me.Tag = "AbrirPedido" Or Me.Tag = "AbrirPedidoArtigo" Then
                    With Principal.PedArmazem.LVPedidos
                        TotalReg = .Items.Count
                        ' If the main list has become empty it beeps, and the counter then reads
                        ' "1 / 0".
                        If .Items.Count <> 0 Then
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                            CodIntPedido = .Items(Reg).Tag
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The end check uses the stored TotalReg, which can be older than the list. After the step,
    ''' Reg is clamped to the last index that really exists.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As System.EventArgs) Handles MoveNext.Click
        Dim evalid As Boolean
        evalid = True
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Select Case (MsgBox(Funções.LoadString("F0091"), (MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1), Funções.LoadString("F0020")))
                    Case MsgBoxResult.Cancel
                        evalid = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False : evalid = True
                    Case MsgBoxResult.Yes
                        evalid = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) Then
                            If GravarPedido() Then
                                Aplicar.Enabled = False
                                evalid = True
                            End If
                        End If
                End Select
            End If
            If evalid Then
                Reg += 1
                If Me.Tag = "AbrirPedido" Or Me.Tag = "AbrirPedidoArtigo" Then
                    With Principal.PedArmazem.LVPedidos
                        TotalReg = .Items.Count
                        ' For example, a stored TotalReg of 5 and a Reg of 3 gives Reg 4, but if
                        ' the list now has 3 items Reg is clamped to 2. An empty list gives 0 and
                        ' a beep.
                        If Reg > .Items.Count - 1 Then Reg = Math.Max(.Items.Count - 1, 0)
                        If .Items.Count > Reg Then
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                            CodIntPedido = .Items(Reg).Tag
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep() : Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The end check and the save prompt work as in MoveNext, and the jump goes straight to the
    ''' final item.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As System.EventArgs) Handles MoveLast.Click
        Dim evalid As Boolean
        evalid = True
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Select Case (MsgBox(Funções.LoadString("F0091"), (MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1), Funções.LoadString("F0020")))
                    Case MsgBoxResult.Cancel
                        evalid = False
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False : evalid = True
                    Case MsgBoxResult.Yes
                        evalid = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) Then
                            If GravarPedido() Then
                                Aplicar.Enabled = False
                                evalid = True
                            End If
                        End If
                End Select
            End If
            If evalid Then
                ' Reg is first set from the stored total. Inside the list branch it is recomputed
                ' from the refreshed count so that a shrunken list still lands on a real item.
                Reg = TotalReg - 1
                If Me.Tag = "AbrirPedido" Or Me.Tag = "AbrirPedidoArtigo" Then
                    With Principal.PedArmazem.LVPedidos
                        TotalReg = .Items.Count
                        Reg = TotalReg - 1
                        If Reg < 0 Then Reg = 0
                        If .Items.Count > Reg Then
                            .Items(Reg).Selected = True
                            .Items(Reg).Focused = True
                            .Items(Reg).EnsureVisible()
                            CodIntPedido = .Items(Reg).Tag
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If
                Registo.Text = (Reg + 1) & " / " & TotalReg
            End If
        Else
            Beep() : Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' OK (or Enter) opens the focused item when a list on the current tab has focus. Otherwise it
    ''' saves the request and closes the dialog with OK, but only if access is granted and the save
    ''' succeeds.
    ''' </summary>
    Private Sub OK_Click(sender As System.Object, e As System.EventArgs) Handles OK.Click
        If TBPedido.SelectedIndex = 1 And LVArtigosEnt.Focused Then
            AbrirSaidaArmazem()
        ElseIf TBPedido.SelectedIndex = 2 And LVPedCompra.Focused Then
            AbrirPedidoCompra()
        ElseIf TBPedido.SelectedIndex = 3 And LVMensagens.Focused Then
            AbrirPedidoMensagem()
        Else
            OK.Focus()  'Faz o Validate do control que tem o foco para o caso de estar um controlo varias vezes e com varios registos pode-se saber qual efectuou o preenchimento.
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) Then
                If GravarPedido() Then
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
    End Sub

    Private Sub StockArtigos_Click(sender As Object, e As EventArgs) Handles StockArtigos.Click, StockArtigosMenuItem.Click
        StocksArmazem()
    End Sub

    Private Sub Rubrica_Click(sender As Object, e As EventArgs) Handles Rubrica.Click
        SeleccionarRubrica()
        CodRubrica.Focus()
    End Sub

    ''' <summary>
    ''' Needs both MAT012 and MAT013. The stored status is read again first: if it no longer matches
    ''' the status loaded with the form and another user already set an approver, a warning is shown
    ''' and the rejection is cancelled.
    ''' </summary>
    Private Sub Rejeitar_Click(sender As Object, e As EventArgs) Handles Rejeitar.Click
        Dim Sql As String = String.Empty
        Dim vParam(2) As ObsaRen.Functions.Param
        Dim Continuar As Boolean = True
        Dim vAssunto As String = String.Empty
        If Funções.VerificarAcesso(Principal.Utilizador, "MAT012", True) Then
            If Funções.VerificarAcesso(Principal.Utilizador, "MAT013", True) Then
                ' The LEFT JOIN keeps the request row even when the approver has no employee
                ' record, and in that case NomFunCnr is null.
                Sql = "SELECT Req_Saida.StaPedTrb, Req_Saida.AprUser__, Funcionario.NomFunCnr, Req_Saida.DatAprPed FROM (Req_Saida LEFT JOIN Funcionario ON Req_Saida.AprUser__ = Funcionario.CodFunCnr) WHERE Req_Saida.UltReqInt = " & CodIntPedido
                Using Ds As DataSet = Funções.BDSelect(Sql)
                    If Ds.Tables.Count <> 0 Then
                        If Ds.Tables(0).Rows.Count <> 0 Then
                            Try
                                With Ds.Tables(0).Rows(0)
                                    If Not .IsNull("StaPedTrb") Then
                                        If .Item("StaPedTrb").ToString.ToUpper <> EstadoOriginal.Estado Then
                                            If Not .IsNull("AprUser__") Then
                                                If .Item("AprUser__") <> "" AndAlso .Item("AprUser__") <> Principal.Utilizador.CodFuncionario Then
                                                    ' The warning text F4199 or F4200 is chosen by
                                                    ' whether the stored status is "N" or another value.
                                                    If .Item("StaPedTrb").ToString.ToUpper <> "N" Then
                                                        vAssunto = Funções.LoadString("F4199")
                                                    Else
                                                        vAssunto = Funções.LoadString("F4200")
                                                    End If
                                                    ' The text ends with " - code", then " - name" only
                                                    ' when the name is neither null nor empty, then " -
                                                    ' date time" when an approval date exists.
                                                    vAssunto = vAssunto & Environment.NewLine & Environment.NewLine & " - " & .Item("AprUser__") & If(Not .IsNull("NomFunCnr"), If(.Item("NomFunCnr") <> "", " - " & .Item("NomFunCnr"), ""), "")
                                                    If Not .IsNull("DatAprPed") Then vAssunto = vAssunto & " - " & CDate(.Item("DatAprPed")).ToString(Propriedades.DateFormat & " HH:mm")
                                                    MsgBox(vAssunto, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                                    Continuar = False
                                                End If
                                            End If
                                        End If
                                    End If
                                End With
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                    Ds.Clear()
                End Using
                ' The rejection writes status "N", the current user as approver and the current
                ' time in one update, filtered by the request key.
                If Continuar Then
                    vParam(0).Campo = "StaPedTrb" : vParam(0).Tipo = DbType.String : vParam(0).Valor = "N"
                    vParam(1).Campo = "AprUser__" : vParam(1).Tipo = DbType.String : vParam(1).Valor = Principal.Utilizador.CodFuncionario
                    vParam(2).Campo = "DatAprPed" : vParam(2).Tipo = DbType.DateTime : vParam(2).Valor = Now
                    If Funções.BDActualizar("Req_Saida", vParam, "UltReqInt = " & CodIntPedido) Then
                        ' The form fields are refreshed only when the update succeeds. Enabling
                        ' Aplicar makes the Move handlers ask to save before leaving the record.
                        EstadoOriginal.EstAlterado = True
                        Estado.Tag = "N"
                        Estado.Text = Funções.LoadString("F1670")
                        DataConclusao.Text = Now.ToString(Propriedades.DateFormat)
                        HoraConclusao.Text = Now.ToString("HH:mm")
                        VerificarEstadoPedido()
                        LBAprovadoPor.Text = Funções.LoadString("F2468") & ":"
                        AprovadoPor.Tag = Principal.Utilizador.CodFuncionario
                        AprovadoPor.Text = Principal.Utilizador.Texto
                        Aplicar.Enabled = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler draws the border for all the header labels. sender is read late-bound for its
    ''' size.
    ''' </summary>
    Private Sub Titulo_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles NroPedido.Paint, DataPedido.Paint, HoraPedido.Paint, Utilizador.Paint, Estado.Paint, Titulo.Paint, DataConclusao.Paint, HoraConclusao.Paint, AprovadoPor.Paint
        ' One pixel is taken off the width and height so the right and bottom edges fall inside
        ' the control. For example, a 100x20 label gets a rectangle from (0,0) to (99,19).
        Dim Figura As New Drawing.Rectangle(0, 0, sender.width - 1, sender.height - 1)    ' Define a Forma a ser desenhada: Rectangle ou Rectangulo
        e.Graphics.DrawRectangle(Drawing.Pens.CadetBlue, Figura)                          ' Desenha a forma a cor e espessura definidas no comando: Drawing.Pens
    End Sub

    ''' <summary>
    ''' After the splitter is dragged, focus goes back to the messages list and its columns are
    ''' resized to the new width.
    ''' </summary>
    Private Sub SCMensagens_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SCMensagens.MouseUp
        LVMensagens.Select() : LVMensagens.Focus() : Funções.RedimListView(LVMensagens)
    End Sub

    ''' <summary>
    ''' After the splitter is dragged, focus is restored with the same rule as the article tab, and
    ''' both article lists are resized.
    ''' </summary>
    Private Sub SCArtigos_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SCArtigos.MouseUp
        If ControlFocusArtigos = LVArtigosReq.Name Then
            LVArtigosReq.Select() : LVArtigosReq.Focus()
        ElseIf ControlFocusArtigos = LVArtigosEnt.Name Then
            LVArtigosEnt.Select() : LVArtigosEnt.Focus()
        Else
            LVArtigosReq.Select() : LVArtigosReq.Focus()
        End If
        Funções.RedimListView(LVArtigosReq)
        Funções.RedimListView(LVArtigosEnt)
    End Sub

#End Region

#Region " Funções Formulário "

    ''' <summary>
    ''' Marks the selected message as read: FlgMsgPed is cleared in the database, and only if that
    ''' succeeds is the item drawn in the normal font and icon. It then counts the request's
    ''' messages that are still flagged and sets the tab caption from that count.
    ''' </summary>
    Sub AbrirMensagemNova()
        Dim Sql As String, NrMsgNlida As Integer, vParam(0) As ObsaRen.Functions.Param
        Dim ScrolBD As String = String.Empty
        With LVMensagens
            If .SelectedItems.Count <> 0 Then
                vParam(0).Campo = "FlgMsgPed" : vParam(0).Tipo = DbType.Boolean : vParam(0).Valor = False
                If Funções.BDActualizar("MensagensReqSaida", vParam, "UltMsgPed = " & .SelectedItems(0).Tag) Then
                    .SelectedItems(0).Font = LVMensagens.Font
                    .SelectedItems(0).ImageIndex = 4    ' Move: Registo de "Nova" para "Normal"
                End If
                ' The literal syntax for booleans depends on the database engine. For any other
                ' engine the filter stays empty, and every message of the request is counted.
                If Propriedades.MotorBD = "JET" Then
                    ScrolBD = "AND ScrMsgPed = False AND FlgMsgPed = True"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    ScrolBD = "AND ScrMsgPed = 0 AND FlgMsgPed = 1"
                End If
                ' For example, with request 120 on JET this selects the rows of request 120 where
                ' ScrMsgPed is False and FlgMsgPed is True.
                Sql = "SELECT UltMsgPed FROM MensagensReqSaida WHERE UltReqInt = " & CodIntPedido & " " & ScrolBD
                Using Ds As DataSet = Funções.BDSelect(Sql)
                    If Ds.Tables.Count <> 0 Then
                        If Ds.Tables(0).Rows.Count <> 0 Then
                            NrMsgNlida = Ds.Tables(0).Rows.Count
                        End If
                    End If
                    Ds.Clear()
                End Using
                ' While unread messages remain, the caption shows their count, such as 2 giving
                ' "caption (2)".
                If NrMsgNlida <> 0 Then
                    TBMensagens.Text = Funções.LoadString("F2217") & " (" & NrMsgNlida & ")"
                Else
                    ' When no unread messages remain, the request's own FlgBakMsg is cleared and
                    ' its row in the main list is drawn in regular style. This step relies on that
                    ' row still being selected there.
                    vParam(0).Campo = "FlgBakMsg" : vParam(0).Tipo = DbType.Boolean : vParam(0).Valor = False
                    If Funções.BDActualizar("Req_Saida", vParam, "UltReqInt = " & CodIntPedido) Then
                        Principal.PedArmazem.LVPedidos.SelectedItems(0).Font = New Font(Principal.PedArmazem.LVPedidos.Font.Name, Principal.PedArmazem.LVPedidos.Font.Size, FontStyle.Regular)
                    End If
                    TBMensagens.Text = Funções.LoadString("F2217")
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the purchase-order form modally with Tag "AbrirPedido" and disposes it once it closes.
    ''' Without a selection an information message is shown instead. Focus goes back to the list in
    ''' both cases.
    ''' </summary>
    Sub AbrirPedidoCompra()
        If LVPedCompra.SelectedItems.Count <> 0 Then
            Dim Captura As New RegPedidoCmpNovo With {
                .Tag = "AbrirPedido"
            }
            Captura.ShowDialog()
            Captura.Dispose()
        Else
            MsgBox(Funções.LoadString("F3279"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVPedCompra.Select() : LVPedCompra.Focus()
    End Sub

    ''' <summary>
    ''' Sets the starting position from the main list's selected item, so that list must have a
    ''' selection when this is called. For example, the third of 8 items gives Reg 2 and shows "3 /
    ''' 8".
    ''' </summary>
    Sub AbrirPedido()
        With Principal.PedArmazem.LVPedidos
            Reg = .SelectedItems(0).Index : TotalReg = .Items.Count    'Valores iniciais quando entrou neste registo
            Registo.Text = Reg + 1 & " / " & TotalReg
            ' The request key has to be set before LerPedido, which loads the record from it.
            CodIntPedido = .SelectedItems(0).Tag
            LerPedido()
        End With
    End Sub

#End Region

End Class
