' Handles part of a record form whose key is CodIntPedido, which every query here uses, so
' AbrirPedido must set it before the other methods run. The form's Tag records which list opened
' it; that decides the source of the key, whether the position counter is shown, and which row
' gets un-bolded. It opens child dialogs for the selected row of each tab's list and clears read
' and new flags in MensagensReqCompra and ReqCompra. Aplicar.Enabled marks pending changes: the
' dialog handlers set it, and ApagarEncomendas reads it to decide whether linked orders must be
' rolled back. It also totals article and other costs.
Imports ObsaRen
Imports WindowsControl

Partial Public Class RegPedidoCmp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives focus to the list on the newly chosen tab and shows Sep1MenuItem and
    ''' RemessaFinalMenuItem only on tab 0. Index 2 has no branch, so selecting that tab leaves
    ''' focus where it was.
    ''' </summary>
    Private Sub TBPedido_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TBPedido.SelectedIndexChanged

        If TBPedido.SelectedIndex = 0 Then

            Sep1MenuItem.Visible = True
            RemessaFinalMenuItem.Visible = True

            ' CMArtigos is invalidated after its items change visibility so it redraws with the
            ' new set.
            CMArtigos.Invalidate()

            LVArtigos.Select()
            LVArtigos.Focus()

        ElseIf TBPedido.SelectedIndex = 1 Then

            Sep1MenuItem.Visible = False
            RemessaFinalMenuItem.Visible = False

            ' On tab 1, CMArtigos is docked left and its width is set to AbrirArtigoMenuItem's
            ' width plus 10 pixels.
            CMArtigos.Dock = DockStyle.Left
            CMArtigos.Width = AbrirArtigoMenuItem.Width + 10

            CMArtigos.Invalidate()

            LVOutros.Select()
            LVOutros.Focus()

        ElseIf TBPedido.SelectedIndex = 3 Then

            LVEncomendas.Select()
            LVEncomendas.Focus()

        ElseIf TBPedido.SelectedIndex = 4 Then

            LVMensagens.Select()
            LVMensagens.Focus()

        ElseIf TBPedido.SelectedIndex = 5 Then

            ' TBNotas.Tag is compared with control names to choose between LVNotas and DscNota.
            ' Any other value, including an unset Tag, falls back to the list.
            If TBNotas.Tag = LVNotas.Name Then

                LVNotas.Select()
                LVNotas.Focus()

            ElseIf TBNotas.Tag = DscNota.Name Then

                DscNota.Focus()
                DscNota.Select()

            Else

                LVNotas.Select()
                LVNotas.Focus()

            End If

        End If

    End Sub

    ''' <summary>
    ''' One handler paints a CadetBlue outline on nine header controls. Width and height are read
    ''' late-bound from sender, so this needs Option Strict Off.
    ''' </summary>
    Private Sub Titulo_Paint(sender As Object, e As PaintEventArgs) Handles Titulo.Paint, NroPedido.Paint, Utilizador.Paint, Estado.Paint, AprovadoPor.Paint, DataPedido.Paint, HoraPedido.Paint, DataConclusao.Paint, HoraConclusao.Paint

        ' The outline of DrawRectangle covers width+1 by height+1 pixels, so one is subtracted.
        ' For a 100x20 control the rectangle is 0,0,99,19, and its right and bottom edges land on
        ' the last visible pixels.
        Dim Rect As New Rectangle(0, 0, sender.width - 1, sender.height - 1)

        e.Graphics.DrawRectangle(Pens.CadetBlue, Rect)

    End Sub

    ''' <summary>
    ''' Marks the selected message as read, then recounts this record's messages that are still
    ''' flagged. Does nothing when no message is selected.
    ''' </summary>
    Public Sub AbrirMensagemNova()

        Dim SQLQuery As String = String.Empty
        Dim Registos As Integer = 0
        Dim Parms(0) As Functions.Param

        With LVMensagens

            If .SelectedItems.Count = 0 Then Exit Sub

            Parms(0).Campo = "FlgMsgPed"
            Parms(0).Tipo = DbType.Boolean
            Parms(0).Valor = False
            ' The message key is the selected item's Tag. Only when the update succeeds is the row
            ' shown in a regular font with image 3.
            If Funções.BDActualizar("MensagensReqCompra", Parms, "UltMsgPed = " & .SelectedItems(0).Tag) Then
                .SelectedItems(0).Font = New Font(.Font.Name, .Font.Size, FontStyle.Regular)
                .SelectedItems(0).ImageIndex = 3
            End If

            ' Boolean literals depend on the engine: JET takes False/True and SQL takes 0/1. For
            ' any other MotorBD value the extra filter is empty, and every message of the record
            ' is counted.
            If Propriedades.MotorBD = "JET" Then
                SQLQuery = "AND ScrMsgPed = False AND FlgMsgPed = True"
            ElseIf Propriedades.MotorBD = "SQL" Then
                SQLQuery = "AND ScrMsgPed = 0 AND FlgMsgPed = 1"
            End If

            SQLQuery = "SELECT UltMsgPed FROM MensagensReqCompra WHERE UltReqCmp = " & CodIntPedido & " " & SQLQuery
            Using DtSetMsg As DataSet = Funções.BDSelect(SQLQuery)
                ' Tables.Count and Rows.Count are used as Booleans, so any nonzero count is True.
                ' For example, two remaining rows give Registos = 2 and a tab text of the F2217
                ' string followed by " (2)".
                If DtSetMsg.Tables.Count Then
                    If DtSetMsg.Tables(0).Rows.Count Then
                        Registos = DtSetMsg.Tables(0).Rows.Count
                    End If
                End If
                DtSetMsg.Clear()
            End Using

            If Registos Then

                TBMensagens.Text = Funções.LoadString("F2217") & " (" & Registos & ")"

            Else

                ' When no flagged messages remain, FlgBakMsg is cleared on the ReqCompra row
                ' itself.
                Parms(0).Campo = "FlgBakMsg"
                Parms(0).Tipo = DbType.Boolean
                Parms(0).Valor = False
                If Funções.BDActualizar("ReqCompra", Parms, "UltReqCmp = " & CodIntPedido) Then
                    ' Un-bolds whatever row is selected in Principal.PedCompra.LVPedidos, whatever
                    ' the form's Tag is. Nothing changes when no row is selected.
                    If Principal.PedCompra.LVPedidos.SelectedItems.Count Then Principal.PedCompra.LVPedidos.SelectedItems(0).Font = New Font(Principal.PedCompra.LVPedidos.Font.Name, Principal.PedCompra.LVPedidos.Font.Size, FontStyle.Regular)
                End If

                TBMensagens.Text = Funções.LoadString("F2217")

            End If

        End With

    End Sub

    ''' <summary>
    ''' Each Tag value names the list the form was opened from. The selected item's Tag becomes
    ''' CodIntPedido, and LerPedido then loads the record. Each branch needs a selected item in its
    ''' list, because SelectedItems(0) is read without a check. Tag values not listed do nothing.
    ''' </summary>
    Public Sub AbrirPedido()

        If Tag = "AbrirPedido" Then

            With Principal.PedCompra.LVPedidos

                ' Reg is zero-based, so the counter shows Reg + 1. For example, the third of 12
                ' items shows "3 / 12". The Artigo and Outro branches leave Reg, TotalReg and
                ' Registo unchanged.
                Reg = .SelectedItems(0).Index
                TotalReg = .Items.Count
                Registo.Text = (Reg + 1) & " / " & TotalReg
                CodIntPedido = CInt(.SelectedItems(0).Tag)
                LerPedido()

            End With

        End If

        If Tag = "AbrirPedidoArtigo" Then

            With Principal.PedCompra.LVPedidos

                CodIntPedido = CInt(.SelectedItems(0).Tag)
                LerPedido()

            End With

        End If

        If Tag = "AbrirPedidoEncomenda" Then

            ' When opened from an order, the key and position come from RegEncomenda.LV7 rather
            ' than from the main list.
            With RegEncomenda.LV7
                Reg = .SelectedItems(0).Index
                TotalReg = .Items.Count
                Registo.Text = (Reg + 1) & " / " & TotalReg
                CodIntPedido = CInt(.SelectedItems(0).Tag)
                LerPedido()
            End With

        End If

        If Tag = "AbrirPedidoOutro" Then

            With Principal.PedCompra.LVPedidos
                CodIntPedido = CInt(.SelectedItems(0).Tag)
                LerPedido()
            End With

        End If

        If Tag = "AbrirPedidoParam" Then

            With Principal.SelPedidosCompra.LVParam

                Reg = .SelectedItems(0).Index
                TotalReg = .Items.Count
                Registo.Text = (Reg + 1) & " / " & TotalReg
                CodIntPedido = CInt(.SelectedItems(0).Tag)
                LerPedido()

            End With

        End If

    End Sub

    ''' <summary>
    ''' Opens the article dialog for the current record. Focus returns to LVArtigos both after the
    ''' dialog and after the no-selection message.
    ''' </summary>
    Public Sub AbrirPedidoArtigo()

        If LVArtigos.SelectedItems.Count Then

            With New RegPedidoCmpArtigo

                .Tag = "AbrirArtigo"
                .CodIntPedido = CodIntPedido
                ' The dialog follows PedRepStock only when Estado.Tag is "P" and the form was not
                ' opened from an order. In every other case it is locked.
                .RegBloqueado = If(Estado.Tag = "P" And Tag <> "AbrirPedidoEncomenda", PedRepStock, True)
                .ShowDialog()

            End With

        Else

            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

        End If

        LVArtigos.Select()
        LVArtigos.Focus()

    End Sub

    ''' <summary>
    ''' Opens the selected order. When the dialog reports a change, reception status is rechecked
    ''' and Aplicar is enabled.
    ''' </summary>
    Public Sub AbrirPedidoEncomenda()

        If LVEncomendas.SelectedItems.Count Then

            With New RegEncomenda

                .Tag = "AbrirEncomendaPedCompra"
                ' RegAlterado has no leading dot, so it is not read from the dialog. It is cleared
                ' before ShowDialog so that a True afterwards means it was set while the dialog
                ' ran.
                RegAlterado = False
                .ShowDialog()

                If RegAlterado Then

                    VerificarRecepcaoPedido()
                    Aplicar.Enabled = True

                End If

            End With

        Else

            MsgBox(Funções.LoadString("F2719"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

        End If

        LVEncomendas.Select()
        LVEncomendas.Focus()

    End Sub

    ''' <summary>
    ''' Opens the message dialog for the current record, or shows F2243 when no message is selected.
    ''' Focus then returns to LVMensagens.
    ''' </summary>
    Public Sub AbrirPedidoMensagem()

        If LVMensagens.SelectedItems.Count Then

            With New MensagemPedido

                .Tag = "AbrirMensagemPedCmp"
                .CodIntPedido = CodIntPedido
                .ShowDialog()

            End With

        Else

            MsgBox(Funções.LoadString("F2243"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

        End If

        LVMensagens.Select()
        LVMensagens.Focus()

    End Sub

    ''' <summary>
    ''' The whole action requires access to module "PCMP01". When access is denied, focus is not
    ''' moved either.
    ''' </summary>
    Public Sub AbrirPedidoNota()

        If Funções.VerificarAcessoModulos(Principal.Utilizador, "PCMP01", True) Then

            If LVNotas.SelectedItems.Count Then

                With New RegNota

                    .Tag = "AbrirReqCmp"

                    If .ShowDialog() = DialogResult.OK Then

                        If LVNotas.SelectedItems.Count Then

                            ' After OK, DscNota is refreshed from the Notas entry whose CodIntNota
                            ' equals the selected row's Tag. The comparison is late-bound because
                            ' Tag is an Object.
                            Dim RegSelec = Notas.FirstOrDefault(Function(X) X.CodIntNota = LVNotas.SelectedItems(0).Tag)
                            If RegSelec IsNot Nothing Then DscNota.Text = RegSelec.TxtNota

                        End If

                        Aplicar.Enabled = True

                    End If
                    ' ShowDialog does not dispose the form it shows, so it is released here.
                    .Dispose()

                End With

            Else

                MsgBox(Funções.LoadString("F4328"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            End If

            LVNotas.Select()
            LVNotas.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Clears FlgNovoPt on ReqCompra for the current key. When that succeeds, the selected row of
    ''' the source list is un-bolded, but only for the AbrirPedido and AbrirPedidoParam tags.
    ''' </summary>
    Public Sub AbrirPedidoNovo()

        Dim Parms(0) As Functions.Param

        Parms(0).Campo = "FlgNovoPt"
        Parms(0).Tipo = DbType.Boolean
        Parms(0).Valor = False
        If Funções.BDActualizar("ReqCompra", Parms, "UltReqCmp = " & CodIntPedido) Then

            If Tag = "AbrirPedido" Then
                Principal.PedCompra.LVPedidos.SelectedItems(0).Font = New Font(Principal.PedCompra.LVPedidos.Font.Name, Principal.PedCompra.LVPedidos.Font.Size, FontStyle.Regular)
            ElseIf Tag = "AbrirPedidoParam" Then
                Principal.SelPedidosCompra.LVParam.SelectedItems(0).Font = New Font(Principal.SelPedidosCompra.LVParam.Font.Name, Principal.SelPedidosCompra.LVParam.Font.Size, FontStyle.Regular)
            End If

        End If

    End Sub

    Public Sub AbrirPedidoOutro()

        If LVOutros.SelectedItems.Count Then

            With New RegPedidoCmpOutro

                .Tag = "AbrirOutro"
                .CodIntPedido = CodIntPedido
                ' Unlike the article dialog, PedRepStock plays no part here. The dialog is
                ' unlocked only when Estado.Tag is "P" and the form was not opened from an order.
                .RegBloqueado = If(Estado.Tag = "P" And Tag <> "AbrirPedidoEncomenda", False, True)
                .ShowDialog()

            End With

        Else

            MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

        End If

        LVOutros.Select()
        LVOutros.Focus()

    End Sub

    ''' <summary>
    ''' Returns True at once when Aplicar is disabled. Otherwise it asks for confirmation with No as
    ''' the default, and No returns False. On Yes it reverts the orders in Encomendas, clears the
    ''' final-shipment flags, rechecks reception and rewrites the status. Any failed delete returns
    ''' False at once, and deletes already done stay in place.
    ''' </summary>
    Public Function ApagarEncomendas() As Boolean

        Dim TxtSQL As String = String.Empty
        Dim Parms(0) As Functions.Param
        Dim EncConcluidas = True

        If Aplicar.Enabled = True Then

            If MsgBox(Funções.LoadString("F1299"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                For Each Enc In Encomendas

                    ' An order is left untouched only if its status is present and is neither DRF
                    ' nor ENC. A missing row, a null status or a read error leaves EncConcluidas
                    ' False, so the order is reverted.
                    EncConcluidas = False
                    TxtSQL = "SELECT StaRqcEnc FROM ReqEnc WHERE UltRqcEnc = " & Enc.CodEncomenda
                    Using DtSet As DataSet = Funções.BDSelect(TxtSQL)

                        If DtSet.Tables.Count Then
                            If DtSet.Tables(0).Rows.Count Then

                                Try

                                    With DtSet.Tables(0).Rows(0)

                                        If Not .IsNull("StaRqcEnc") Then

                                            ' Both comparisons run on the upper-cased text, so a
                                            ' stored "drf" also counts as DRF.
                                            If .Item("StaRqcEnc").ToString.ToUpper <> "DRF" Then

                                                If .Item("StaRqcEnc").ToString.ToUpper <> "ENC" Then

                                                    EncConcluidas = True

                                                End If

                                            End If

                                        End If
                                    End With

                                Catch Ex As Exception

                                End Try

                            End If
                        End If
                        DtSet.Clear()
                    End Using

                    If EncConcluidas = False Then

                        ' A new order is deleted outright from seven tables. Child tables go first
                        ' and ReqEnc goes last.
                        If Enc.NovaEncomenda Then

                            If Funções.BDDelete("DELETE FROM ReqEncConsultas WHERE UltRqcEnc = " & Enc.CodEncomenda) = False Then Return False
                            If Funções.BDDelete("DELETE FROM ReqEncItem WHERE UltRqcEnc = " & Enc.CodEncomenda) = False Then Return False
                            If Funções.BDDelete("DELETE FROM ReqEncItemConsul WHERE UltRqcEnc = " & Enc.CodEncomenda) = False Then Return False
                            If Funções.BDDelete("DELETE FROM ReqEncCustos WHERE UltRqcEnc = " & Enc.CodEncomenda) = False Then Return False
                            If Funções.BDDelete("DELETE FROM Cadap WHERE UltRqcEnc = " & Enc.CodEncomenda) = False Then Return False
                            If Funções.BDDelete("DELETE FROM ReqEncCompra WHERE UltRqcEnc = " & Enc.CodEncomenda) = False Then Return False
                            If Funções.BDDelete("DELETE FROM ReqEnc WHERE UltRqcEnc = " & Enc.CodEncomenda) = False Then Return False

                            ' New orders are matched on the row's Tag, while existing orders are
                            ' matched below on SubItems(7).Tag.
                            Dim LvItemToDelete = LVEncomendas.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = Enc.CodEncomenda)
                            If LvItemToDelete IsNot Nothing Then LVEncomendas.Items.Remove(LvItemToDelete)

                        Else

                            ' An existing order loses only the lines linked to this record. A row
                            ' with ItmEncArt deletes 'M' lines. Otherwise a row with ItmEncSrv
                            ' deletes 'O' lines, and a row with both null is skipped.
                            TxtSQL = "SELECT ItmEncArt, ItmEncSrv FROM ReqEncCompra WHERE UltReqCmp = " & CodIntPedido & " AND UltRqcEnc = " & Enc.CodEncomenda
                            Using DtSet As DataSet = Funções.BDSelect(TxtSQL)
                                If DtSet.Tables.Count Then
                                    For Each Prod As DataRow In DtSet.Tables(0).Rows
                                        If Not Prod.IsNull("ItmEncArt") Then
                                            If Funções.BDDelete("DELETE FROM ReqEncItem WHERE UltRqcEnc = " & Enc.CodEncomenda & " AND CodTipReg = 'M' AND ItmEncArt = " & Prod.Item("ItmEncArt")) = False Then Return False
                                            If Funções.BDDelete("DELETE FROM ReqEncItemConsul WHERE UltRqcEnc = " & Enc.CodEncomenda & " AND CodTipReg = 'M' AND ItmEncArt = " & Prod.Item("ItmEncArt")) = False Then Return False
                                        Else
                                            If Not Prod.IsNull("ItmEncSrv") Then
                                                If Funções.BDDelete("DELETE FROM ReqEncItem WHERE UltRqcEnc = " & Enc.CodEncomenda & " AND CodTipReg = 'O' AND ItmEncSrv = " & Prod.Item("ItmEncSrv")) = False Then Return False
                                                If Funções.BDDelete("DELETE FROM ReqEncItemConsul WHERE UltRqcEnc = " & Enc.CodEncomenda & " AND CodTipReg = 'O' AND ItmEncSrv = " & Prod.Item("ItmEncSrv")) = False Then Return False
                                            End If
                                        End If
                                    Next
                                End If
                                DtSet.Clear()
                            End Using

                            ' The link rows are removed only after the item lines. If this delete
                            ' fails, the method returns False.
                            If Funções.BDDelete("DELETE FROM ReqEncCompra WHERE UltReqCmp = " & CodIntPedido & " AND UltRqcEnc = " & Enc.CodEncomenda) Then

                                Dim LvItemToDelete = LVEncomendas.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.SubItems(7).Tag = Enc.CodEncomenda)
                                If LvItemToDelete IsNot Nothing Then LVEncomendas.Items.Remove(LvItemToDelete)

                            Else

                                Return False

                            End If

                        End If

                        ' Runs for every reverted order, new or existing. Its result is not
                        ' checked.
                        Encomenda.ActualizarItemsEncomendados(Enc.CodEncomenda, Principal.Utilizador.CodFuncionario)

                    End If

                Next

                ' Clears FlgArtFim for each article in RemessasFinais. The update results are
                ' ignored, so a failure does not stop the rollback.
                For Each Artigo In RemessasFinais

                    Parms(0).Campo = "FlgArtFim"
                    Parms(0).Tipo = DbType.Boolean
                    Parms(0).Valor = False
                    Funções.BDActualizar("ItReqCompra", Parms, "UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M' AND ItmEncArt = " & Artigo)

                Next

                VerificarRecepcaoPedido()

                Parms(0).Campo = "StaPedTrb"
                Parms(0).Tipo = DbType.String
                ' Restores "P" when the original status was "P" and the current one is "A" or "N".
                ' Otherwise the current status is written. For example, origin P with current A
                ' writes P, and origin A with current N writes N.
                Parms(0).Valor = If(EstadoOrigem = "P" And (Estado.Tag = "A" Or Estado.Tag = "N"), EstadoOrigem, Estado.Tag)
                Funções.BDActualizar("ReqCompra", Parms, "UltReqCmp = " & CodIntPedido)

            Else

                Return False

            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Articles ('M') are summed in code as QtdArtEnc × CstArtigo, skipping rows where either is
    ''' null. For example, 3×2.5 + 4×1 gives 11.5. If a conversion throws, the loop stops and the
    ''' sum so far is kept.
    ''' </summary>
    Public Sub CalcularCustoTotal()

        Dim TxtSQL As String
        Dim TotalArts As Double = 0
        Dim TotalOutros As Double = 0

        TxtSQL = "SELECT QtdArtEnc, CstArtigo FROM ItReqCompra WHERE CodTipReg = 'M' AND UltReqCmp = " & CodIntPedido
        Using DtSet As DataSet = Funções.BDSelect(TxtSQL)

            If DtSet.Tables.Count Then

                Try
                    For Each Linha As DataRow In DtSet.Tables(0).Rows

                        If Not Linha.IsNull("QtdArtEnc") Then
                            If Not Linha.IsNull("CstArtigo") Then
                                TotalArts += CDbl(Linha.Item("QtdArtEnc")) * CDbl(Linha.Item("CstArtigo"))
                            End If
                        End If

                    Next
                Catch Ex As Exception

                End Try

            End If
            DtSet.Clear()
        End Using

        ' Other costs ('O') are summed by the database. SUM yields a null row when nothing
        ' matches, and the IsNull check then leaves TotalOutros at 0.
        TxtSQL = "SELECT SUM(TotVlrEnc) AS Total FROM ItReqCompra WHERE CodTipReg = 'O' AND UltReqCmp = " & CodIntPedido
        Using DtSet As DataSet = Funções.BDSelect(TxtSQL)
            If DtSet.Tables.Count Then
                If DtSet.Tables(0).Rows.Count Then
                    Try
                        If Not DtSet.Tables(0).Rows(0).IsNull("Total") Then
                            TotalOutros = DtSet.Tables(0).Rows(0).Item("Total")
                        End If

                    Catch Ex As Exception

                    End Try
                End If
            End If
            DtSet.Clear()
        End Using

        ' The same grand total goes to both tabs. With articles 11.5 and others 20, both total
        ' fields show 31.5.
        CustoArtigos.Text = TotalArts.ToDecimal
        CustoTotalArtigos.Text = (TotalArts + TotalOutros).ToDecimal
        CustoOutros.Text = TotalOutros.ToDecimal
        CustoTotalOutros.Text = (TotalArts + TotalOutros).ToDecimal

    End Sub

    ''' <summary>
    ''' Round-trips the employee code through Utilizador.Tag. RegUtilizador takes the code and is
    ''' filled by Parametros.CarregarFuncionario, then the code is written back and its text is
    ''' shown in upper case.
    ''' </summary>
    Public Sub CarregarFuncionario()
        With RegUtilizador
            .CodFuncionario = Utilizador.Tag
            Parametros.CarregarFuncionario(RegUtilizador, Principal.Utilizador)
            Utilizador.Tag = .CodFuncionario
            Utilizador.Text = .Texto.ToUpper
        End With
    End Sub

End Class
