' Lets the user attach a selected order to the request shown in this form, and keeps the form's
' actions in step with the request's status. SeleccionarPedidoEncomenda opens the shared
' order-selection dialog. Unless the chosen order is already in Encomendas, it passes the order to
' Encomenda.IncluirItemsEncomendados and Main.ActualizarEncomenda. It then reads the order's
' header from the database, adds it as a row of LVEncomendas, calls VerificarRecepcaoPedido and
' enables Aplicar. VerificarEstadoPedido reads the status letter in Estado.Tag and the open mode
' in the form's Tag, then sets the status label, which buttons and menu items are enabled, and
' whether Observacoes can be edited.
Partial Public Class RegPedidoCmp
    Inherits System.Windows.Forms.Form

    ' ** Selecionar encomendas do pedido
    '
    Public Sub SeleccionarPedidoEncomenda()
        Dim vSelEncomenda As Param4
        Dim vListViewItem As ListViewItem
        Dim vMsg As String = String.Empty
        Dim vCodigo As String = String.Empty

        ' The dialog instance comes from Principal, so it is shared between calls. Its settings
        ' are reset on every call so that values left from an earlier use don't carry over.
        vSelEncomenda = Principal.SelEncomendas
        vSelEncomenda.CodigoFornecedor = ""

        vSelEncomenda.EncEmitidas = False
        vSelEncomenda.EncTerminadas = False

        ' Only an OK result goes on. On cancel, control drops straight to the last two lines,
        ' which return focus to LVEncomendas.
        If vSelEncomenda.ShowDialog() = DialogResult.OK Then
            ' ** valida se existe o registo carregado
            vListViewItem = LVEncomendas.Items.Cast(Of ListViewItem).FirstOrDefault(Function(f) f.Tag = vSelEncomenda.LVParam.SelectedItems(0).Tag)

            ' An order that is already a row in the list is only selected and scrolled into view.
            ' No database read happens, and Aplicar is left as it was.
            If (vListViewItem IsNot Nothing) Then
                vListViewItem.Selected = True
                vListViewItem.Focused = True
                vListViewItem.EnsureVisible()
            Else
                ' The include and update calls run only when no EncNovas entry with the same code
                ' exists. They receive the selected order's tag, this request's CodIntPedido and
                ' the current user's CodFuncionario.
                If Not Encomendas.Cast(Of EncNovas)().Any(Function(e) e.CodEncomenda = vSelEncomenda.LVParam.SelectedItems(0).Tag) Then
                Encomenda.IncluirItemsEncomendados(vSelEncomenda.LVParam.SelectedItems(0).Tag, Me.CodIntPedido, Principal.Utilizador.CodFuncionario)
                Main.ActualizarEncomenda(vSelEncomenda.LVParam.SelectedItems(0).Tag)

                Dim vEnc = New EncNovas()

                ' The new entry holds the order code with NovaEncomenda False. Its presence is
                ' what the Any test above finds on a later selection of the same code.
                vEnc.CodEncomenda = vSelEncomenda.LVParam.SelectedItems(0).Tag
                vEnc.NovaEncomenda = False

                Encomendas.Add(vEnc)
                End If

                ' The query keeps at most the order whose UltRqcEnc equals the selected tag. The
                ' tag goes through CInt, so it must hold an integer value. The LEFT JOIN keeps
                ' orders without a supplier code. When a supplier code is set, the row is kept
                ' only if the joined supplier has CodTipEnt 'F'.
                vMsg = "SELECT ReqEnc.CodRqcEnc, ReqEnc.DscRqcEnc, ReqEnc.CodForNcd, Forneced.NomFtsFcd, ReqEnc.StaRqcEnc, " &
                                "ReqEnc.DatRqcEnc, ReqEnc.VlrTotEnc, ReqEnc.ObsRqcEnc FROM (ReqEnc LEFT JOIN Forneced " &
                                "ON ReqEnc.CodForNcd = Forneced.CodForncd) WHERE ReqEnc.UltRqcEnc = " &
                                CInt(vSelEncomenda.LVParam.SelectedItems(0).Tag) & " AND " &
                                "((NOT ReqEnc.CodForNcd IS NULL AND ReqEnc.CodForNcd <> '' AND Forneced.CodTipEnt = 'F') OR (ReqEnc.CodForNcd IS NULL OR ReqEnc.CodForNcd = ''))"

                ' Using disposes the data set at End Using, including when an exception leaves the
                ' block.
                Using vDtSet = Funções.BDSelect(vMsg)
                    ' With no table or no rows, no row is added to the list.
                    ' VerificarRecepcaoPedido still runs and Aplicar is still enabled. Only the
                    ' first returned row is read.
                    If (vDtSet.Tables.Count <> 0) AndAlso (vDtSet.Tables(0).Rows.Count <> 0) Then
                        ' Any exception while building the row is reported to the user. If it
                        ' happens before Add, the list lacks the row.
                        Try
                            vListViewItem = New ListViewItem()
                            ' The tag is stored on the item so the FirstOrDefault check above can
                            ' find this row on later calls.
                            vListViewItem.Tag = vSelEncomenda.LVParam.SelectedItems(0).Tag

                            vCodigo = ""
                            ' The first column shows code and description joined by " - ". For
                            ' example, code E12 with description Parafusos gives "E12 -
                            ' Parafusos", and E12 with no description gives "E12". An empty or
                            ' null code gives an empty text even when a description exists.
                            If Not vDtSet.Tables(0).Rows(0).IsNull("CodRqcEnc") AndAlso (vDtSet.Tables(0).Rows(0)("CodRqcEnc") <> "") Then
                                vCodigo = vDtSet.Tables(0).Rows(0)("CodRqcEnc") & If(Not vDtSet.Tables(0).Rows(0).IsNull("DscRqcEnc") AndAlso (vDtSet.Tables(0).Rows(0)("DscRqcEnc") <> ""), " - " & vDtSet.Tables(0).Rows(0)("DscRqcEnc"), "")
                            End If
                            vListViewItem.Text = vCodigo

                            vCodigo = ""
                            ' The supplier column follows the same rule as the first column, using
                            ' the supplier code and the joined supplier name.
                            If Not vDtSet.Tables(0).Rows(0).IsNull("CodForNcd") AndAlso (vDtSet.Tables(0).Rows(0)("CodForNcd") <> "") Then
                                vCodigo = vDtSet.Tables(0).Rows(0)("CodForNcd") & If(Not vDtSet.Tables(0).Rows(0).IsNull("NomFtsFcd") AndAlso (vDtSet.Tables(0).Rows(0)("NomFtsFcd") <> ""), " - " & vDtSet.Tables(0).Rows(0)("NomFtsFcd"), "")
                            End If
                            vListViewItem.SubItems.Add(vCodigo)

                            ' Only the statuses DRF and ENC add a status sub-item and an image
                            ' index. For any other status, no sub-item is added here, so the date,
                            ' value and observation sub-items land one column earlier.
                            If Not vDtSet.Tables(0).Rows(0).IsNull("StaRqcEnc") AndAlso (vDtSet.Tables(0).Rows(0)("StaRqcEnc") = "DRF") Then
                                vListViewItem.SubItems.Add(Funções.LoadString("F5125"))
                                vListViewItem.ImageIndex = 11
                            ElseIf Not vDtSet.Tables(0).Rows(0).IsNull("StaRqcEnc") AndAlso (vDtSet.Tables(0).Rows(0)("StaRqcEnc") = "ENC") Then
                                vListViewItem.SubItems.Add(Funções.LoadString("F2699"))
                                vListViewItem.ImageIndex = 10
                            End If

                            ' The date is formatted with Propriedades.DateFormat. A null date
                            ' gives an empty sub-item.
                            vListViewItem.SubItems.Add(If(Not vDtSet.Tables(0).Rows(0).IsNull("DatRqcEnc"), CType(vDtSet.Tables(0).Rows(0)("DatRqcEnc"), Date).ToString(Propriedades.DateFormat), ""))
                            ' The total is read as Double and passed through ToDecimal. A null
                            ' total gives an empty sub-item.
                            vListViewItem.SubItems.Add(If(Not vDtSet.Tables(0).Rows(0).IsNull("VlrTotEnc"), CType(vDtSet.Tables(0).Rows(0)("VlrTotEnc"), Double).ToDecimal(), ""))

                            vListViewItem.SubItems.Add(If(Not vDtSet.Tables(0).Rows(0).IsNull("ObsRqcEnc"), vDtSet.Tables(0).Rows(0)("ObsRqcEnc"), ""))

                            ' Items.Add returns the item it added, so the selection below acts on
                            ' the row now in the list.
                            vListViewItem = LVEncomendas.Items.Add(vListViewItem)

                            ' ** seleciona o registo que foi carregado
                            If (vListViewItem IsNot Nothing) Then
                                vListViewItem.Selected = True
                                vListViewItem.Focused = True
                                vListViewItem.EnsureVisible()
                            End If
                        Catch ex As Exception
                            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    End If

                    ' The data set's tables are cleared before End Using disposes it.
                    vDtSet.Clear()
                End Using

                ' This call runs after each new link, whether or not a row was found and added.
                VerificarRecepcaoPedido()

                ' Aplicar is enabled only on this path, where an order not yet in the list was
                ' chosen.
                Me.Aplicar.Enabled = True
            End If
        End If
        ' Every path ends here, including cancel, leaving keyboard focus on the order list.
        LVEncomendas.Select()
        LVEncomendas.Focus()
    End Sub

    ' ** Verificar estado Pedido
    '
    Public Sub VerificarEstadoPedido()

        ' Each status branch sets the label from a localized string and sets each button together
        ' with its menu item. A status letter that matches no branch changes nothing. In this
        ' branch and in the N branch, AbrirEncomenda and AbrirEncMenuItem are not touched, so they
        ' keep their previous state.
        If (Estado.Tag = "P") Then

            Me.Estado.Text = Funções.LoadString("F1668")
            Me.Aprovar.Enabled = True
            Me.Rejeitar.Enabled = True
            ' RemessaFinalMenuItem is enabled only for statuses A and E.
            Me.RemessaFinalMenuItem.Enabled = False
            Me.Observacoes.ReadOnly = False

            Me.IncluirEncomenda.Enabled = False
            Me.IncluirEncMenuItem.Enabled = False
            Me.ExcluirEncomenda.Enabled = False
            Me.ExcluirEncMenuItem.Enabled = False

            Me.IncluirMensagem.Enabled = True
            Me.IncluirMensagemMenuItem.Enabled = True

            Me.ResponderMensagem.Enabled = True
            Me.ResponderMensagemMenuItem.Enabled = True

            Me.ExcluirMensagem.Enabled = True
            Me.ExcluirMensagemMenuItem.Enabled = True

        ElseIf Estado.Tag = "A" Then

            Me.Estado.Text = Funções.LoadString("F1669")
            Me.Aprovar.Enabled = False
            Me.Rejeitar.Enabled = True
            Me.RemessaFinalMenuItem.Enabled = True
            Me.Observacoes.ReadOnly = False

            ' The modes AbrirPedido, AbrirPedidoArtigo and AbrirPedidoOutro enable include, open
            ' and exclude here. AbrirPedidoEncomenda and AbrirPedidoParam disable all three. Any
            ' other form Tag leaves these six controls unchanged.
            If (Me.Tag = "AbrirPedido") Then
                Me.IncluirEncomenda.Enabled = True
                Me.IncluirEncMenuItem.Enabled = True
                Me.AbrirEncomenda.Enabled = True
                Me.AbrirEncMenuItem.Enabled = True
                Me.ExcluirEncomenda.Enabled = True
                Me.ExcluirEncMenuItem.Enabled = True

            ElseIf (Me.Tag = "AbrirPedidoArtigo") OrElse (Me.Tag = "AbrirPedidoOutro") Then
                Me.IncluirEncomenda.Enabled = True
                Me.IncluirEncMenuItem.Enabled = True
                Me.AbrirEncomenda.Enabled = True
                Me.AbrirEncMenuItem.Enabled = True

                Me.ExcluirEncomenda.Enabled = True
                Me.ExcluirEncMenuItem.Enabled = True

            ElseIf (Me.Tag = "AbrirPedidoEncomenda") Then
                Me.IncluirEncomenda.Enabled = False
                Me.IncluirEncMenuItem.Enabled = False
                Me.AbrirEncomenda.Enabled = False
                Me.AbrirEncMenuItem.Enabled = False
                Me.ExcluirEncomenda.Enabled = False
                Me.ExcluirEncMenuItem.Enabled = False

            ElseIf (Me.Tag = "AbrirPedidoParam") Then
                Me.IncluirEncomenda.Enabled = False
                Me.IncluirEncMenuItem.Enabled = False
                Me.AbrirEncomenda.Enabled = False
                Me.AbrirEncMenuItem.Enabled = False
                Me.ExcluirEncomenda.Enabled = False
                Me.ExcluirEncMenuItem.Enabled = False
            End If

            Me.IncluirMensagem.Enabled = True
            Me.IncluirMensagemMenuItem.Enabled = True

            Me.ResponderMensagem.Enabled = True
            Me.ResponderMensagemMenuItem.Enabled = True

            Me.ExcluirMensagem.Enabled = True
            Me.ExcluirMensagemMenuItem.Enabled = True

        ElseIf Estado.Tag = "N" Then

            ' For status N, approval, rejection and order changes are all off, and Observacoes
            ' becomes read-only.
            Me.Estado.Text = Funções.LoadString("F1670")
            Me.Aprovar.Enabled = False
            Me.Rejeitar.Enabled = False
            Me.RemessaFinalMenuItem.Enabled = False
            Me.Observacoes.ReadOnly = True

            Me.IncluirEncomenda.Enabled = False
            Me.IncluirEncMenuItem.Enabled = False
            Me.ExcluirEncomenda.Enabled = False
            Me.ExcluirEncMenuItem.Enabled = False

            ' The message actions follow PedConcluido. They stay enabled only while PedConcluido
            ' is False.
            Me.IncluirMensagem.Enabled = Not PedConcluido
            Me.IncluirMensagemMenuItem.Enabled = Not PedConcluido

            Me.ResponderMensagem.Enabled = Not PedConcluido
            Me.ResponderMensagemMenuItem.Enabled = Not PedConcluido

            Me.ExcluirMensagem.Enabled = Not PedConcluido
            Me.ExcluirMensagemMenuItem.Enabled = Not PedConcluido

        ElseIf Estado.Tag = "E" Then

            ' Status E sets the same order and message actions as status A for every mode. The
            ' difference is that Aprovar and Rejeitar are both disabled.
            Me.Estado.Text = Funções.LoadString("F1671")
            Me.Aprovar.Enabled = False
            Me.Rejeitar.Enabled = False
            Me.RemessaFinalMenuItem.Enabled = True
            Me.Observacoes.ReadOnly = False

            If (Me.Tag = "AbrirPedido") Then
                Me.IncluirEncomenda.Enabled = True
                Me.IncluirEncMenuItem.Enabled = True
                Me.AbrirEncomenda.Enabled = True
                Me.AbrirEncMenuItem.Enabled = True
                Me.ExcluirEncomenda.Enabled = True
                Me.ExcluirEncMenuItem.Enabled = True

            ElseIf (Me.Tag = "AbrirPedidoArtigo") OrElse (Me.Tag = "AbrirPedidoOutro") Then
                Me.IncluirEncomenda.Enabled = True
                Me.IncluirEncMenuItem.Enabled = True
                Me.AbrirEncomenda.Enabled = True
                Me.AbrirEncMenuItem.Enabled = True
                Me.ExcluirEncomenda.Enabled = True
                Me.ExcluirEncMenuItem.Enabled = True

            ElseIf (Me.Tag = "AbrirPedidoEncomenda") Then
                Me.IncluirEncomenda.Enabled = False
                Me.IncluirEncMenuItem.Enabled = False
                Me.AbrirEncomenda.Enabled = False
                Me.AbrirEncMenuItem.Enabled = False
                Me.ExcluirEncomenda.Enabled = False
                Me.ExcluirEncMenuItem.Enabled = False

            ElseIf (Me.Tag = "AbrirPedidoParam") Then
                Me.IncluirEncomenda.Enabled = False
                Me.IncluirEncMenuItem.Enabled = False
                Me.AbrirEncomenda.Enabled = False
                Me.AbrirEncMenuItem.Enabled = False
                Me.ExcluirEncomenda.Enabled = False
                Me.ExcluirEncMenuItem.Enabled = False
            End If

            Me.IncluirMensagem.Enabled = True
            Me.IncluirMensagemMenuItem.Enabled = True

            Me.ResponderMensagem.Enabled = True
            Me.ResponderMensagemMenuItem.Enabled = True

            Me.ExcluirMensagem.Enabled = True
            Me.ExcluirMensagemMenuItem.Enabled = True

        ElseIf Estado.Tag = "T" Then

            Me.Estado.Text = Funções.LoadString("F1672")
            Me.Aprovar.Enabled = False
            Me.Rejeitar.Enabled = False
            Me.RemessaFinalMenuItem.Enabled = False
            Me.Observacoes.ReadOnly = False

            ' For status T, including or excluding orders is off in every mode. Opening an order
            ' stays possible only in the AbrirPedido, AbrirPedidoArtigo and AbrirPedidoOutro
            ' modes.
            If (Me.Tag = "AbrirPedido") Then
                Me.IncluirEncomenda.Enabled = False
                Me.IncluirEncMenuItem.Enabled = False
                Me.AbrirEncomenda.Enabled = True
                Me.AbrirEncMenuItem.Enabled = True
                Me.ExcluirEncomenda.Enabled = False
                Me.ExcluirEncMenuItem.Enabled = False

            ElseIf (Me.Tag = "AbrirPedidoArtigo") OrElse (Me.Tag = "AbrirPedidoOutro") Then
                Me.IncluirEncomenda.Enabled = False
                Me.IncluirEncMenuItem.Enabled = False
                Me.AbrirEncomenda.Enabled = True
                Me.AbrirEncMenuItem.Enabled = True
                Me.ExcluirEncomenda.Enabled = False
                Me.ExcluirEncMenuItem.Enabled = False

            ElseIf (Me.Tag = "AbrirPedidoEncomenda") Then
                Me.IncluirEncomenda.Enabled = False
                Me.IncluirEncMenuItem.Enabled = False
                Me.AbrirEncomenda.Enabled = False
                Me.AbrirEncMenuItem.Enabled = False
                Me.ExcluirEncomenda.Enabled = False
                Me.ExcluirEncMenuItem.Enabled = False

            ElseIf (Me.Tag = "AbrirPedidoParam") Then
                Me.IncluirEncomenda.Enabled = False
                Me.IncluirEncMenuItem.Enabled = False
                Me.AbrirEncomenda.Enabled = False
                Me.AbrirEncMenuItem.Enabled = False
                Me.ExcluirEncomenda.Enabled = False
                Me.ExcluirEncMenuItem.Enabled = False
            End If

            Me.IncluirMensagem.Enabled = True
            Me.IncluirMensagemMenuItem.Enabled = True

            Me.ResponderMensagem.Enabled = True
            Me.ResponderMensagemMenuItem.Enabled = True

            Me.ExcluirMensagem.Enabled = True
            Me.ExcluirMensagemMenuItem.Enabled = True

        ElseIf Estado.Tag = "H" Then

            Me.Estado.Text = Funções.LoadString("F1673")
            Me.Aprovar.Enabled = False
            Me.Rejeitar.Enabled = False
            Me.RemessaFinalMenuItem.Enabled = False
            ' Status H makes Observacoes read-only. Like status T, it allows only opening orders,
            ' and only in the first three modes.
            Me.Observacoes.ReadOnly = True

            If (Me.Tag = "AbrirPedido") Then
                Me.IncluirEncomenda.Enabled = False
                Me.IncluirEncMenuItem.Enabled = False
                Me.AbrirEncomenda.Enabled = True
                Me.AbrirEncMenuItem.Enabled = True
                Me.ExcluirEncomenda.Enabled = False
                Me.ExcluirEncMenuItem.Enabled = False

            ElseIf (Me.Tag = "AbrirPedidoArtigo") OrElse (Me.Tag = "AbrirPedidoOutro") Then
                Me.IncluirEncomenda.Enabled = False
                Me.IncluirEncMenuItem.Enabled = False
                Me.AbrirEncomenda.Enabled = True
                Me.AbrirEncMenuItem.Enabled = True
                Me.ExcluirEncomenda.Enabled = False
                Me.ExcluirEncMenuItem.Enabled = False

            ElseIf (Me.Tag = "AbrirPedidoEncomenda") Then
                Me.IncluirEncomenda.Enabled = False
                Me.IncluirEncMenuItem.Enabled = False
                Me.AbrirEncomenda.Enabled = False
                Me.AbrirEncMenuItem.Enabled = False
                Me.ExcluirEncomenda.Enabled = False
                Me.ExcluirEncMenuItem.Enabled = False
            ElseIf (Me.Tag = "AbrirPedidoParam") Then
                Me.IncluirEncomenda.Enabled = False
                Me.IncluirEncMenuItem.Enabled = False
                Me.AbrirEncomenda.Enabled = False
                Me.AbrirEncMenuItem.Enabled = False
                Me.ExcluirEncomenda.Enabled = False
                Me.ExcluirEncMenuItem.Enabled = False
            End If

            ' Status H is the only branch that disables all message actions without a condition.
            Me.IncluirMensagem.Enabled = False
            Me.IncluirMensagemMenuItem.Enabled = False

            Me.ResponderMensagem.Enabled = False
            Me.ResponderMensagemMenuItem.Enabled = False

            Me.ExcluirMensagem.Enabled = False
            Me.ExcluirMensagemMenuItem.Enabled = False
        End If

    End Sub

End Class
