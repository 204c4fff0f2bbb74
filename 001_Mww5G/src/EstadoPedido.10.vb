' Removes the selected row from one of the order form's list views, plus its database record, once
' the user confirms. Each routine does the same steps in the same order: check there is a
' selection, run any gate, ask a confirmation question that defaults to No, and run the database
' operation. Only if that operation succeeds does it remove the list item, select a neighbouring
' row and enable Aplicar. The three budget-line routines share the PrevisaoPTs table and also call
' CalcularOrcamento. Removing the last calibration order can move the order's state field back to
' "A".
Partial Public Class EstadoPedido
    Inherits System.Windows.Forms.Form

    Public Sub ExcluirMensagemPedido()
        Dim SQL As String = String.Empty
        Dim Campos(0) As ObsaRen.Functions.Param

        Dim ExecutarQuery As Boolean = True

        With LVMensagens
            ' The Integer count is treated as a Boolean: any nonzero count is True. Only the first
            ' selected item is ever acted on.
            If .SelectedItems.Count Then
                ' A non-numeric Tag such as "PT" marks the order's own observation text rather
                ' than a MensagensPTs row, so no ownership lookup applies to it.
                If IsNumeric(.SelectedItems(0).Tag) Then
                    ' The employee code "CYBEREN" skips the ownership lookup, so that user may
                    ' remove any message. Every other user may remove only messages they are
                    ' recorded as the author of.
                    If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                        ' The Tag has passed IsNumeric, so it is inserted unquoted as a numeric
                        ' key.
                        SQL = "SELECT CodFunCnr FROM MensagensPTs WHERE UltMsgPed = " & .SelectedItems(0).Tag
                        Using ds As DataSet = Funções.BDSelect(SQL)
                            If ds.Tables.Count Then
                                If ds.Tables(0).Rows.Count Then
                                    ' If no row is found, CodFunCnr is null or the comparison
                                    ' throws, ExecutarQuery stays True and the user still reaches
                                    ' the confirmation prompt.
                                    Try
                                        If Not ds.Tables(0).Rows(0).IsNull("CodFunCnr") Then
                                            If ds.Tables(0).Rows(0).Item("CodFunCnr") <> Principal.Utilizador.CodFuncionario Then
                                                MsgBox(Funções.LoadString("F4422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                                ExecutarQuery = False
                                            End If
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                            ' The rows are cleared before the Using block disposes the DataSet.
                            ds.Clear()
                        End Using
                    End If
                End If

                If ExecutarQuery Then
                    ' DefaultButton2 makes No the default, so pressing Enter cancels.
                    If MsgBox(Funções.LoadString("F2248"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        ' From here on the flag holds the result of the database call, so a failed
                        ' update or delete leaves the list unchanged.
                        ExecutarQuery = False

                        ' For the "PT" row, the field is blanked on the order record (PTs, keyed
                        ' by CodPedido) instead of deleting a message. Campos(0) declares a
                        ' single-element array, which holds just that one field.
                        If .SelectedItems(0).Tag.ToString = "PT" Then
                            Campos(0).Campo = "ObsStaPed"
                            Campos(0).Tipo = DbType.String
                            Campos(0).Valor = ""

                            ExecutarQuery = Funções.BDActualizar("PTs", Campos, "NroPedTrb = '" & Funções.FixString(CodPedido) & "'")
                        Else
                            ' Other rows are deleted from MensagensPTs by their numeric UltMsgPed
                            ' key taken from the Tag.
                            ExecutarQuery = Funções.BDDelete("DELETE FROM MensagensPTs WHERE UltMsgPed = " & .SelectedItems(0).Tag)

                        End If

                        If ExecutarQuery Then
                            ' The removed row's index is kept so the selection can move to a
                            ' neighbour. With 5 items, removing index 1 leaves index 1 selected,
                            ' which is the old third row.
                            Dim idx As Integer = .SelectedItems(0).Index
                            .Items.RemoveAt(idx)

                            If .Items.Count Then
                                ' Removing the last row makes idx equal to the new count. With 5
                                ' items, removing index 4 leaves 4 items, so idx becomes 3.
                                If .Items.Count <= idx Then
                                    idx = .Items.Count - 1

                                End If

                                .Items(idx).Selected = True
                                .Items(idx).Focused = True
                            End If

                            ' Aplicar is enabled only after a successful change, never on cancel
                            ' or failure.
                            Aplicar.Enabled = True
                        End If

                    End If
                End If
            Else
                ' Shown when nothing is selected. Focus still returns to the list below.
                MsgBox(Funções.LoadString("F2243"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            End If
            ' Runs on every path, so the list keeps keyboard focus after the prompt closes.
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub ExcluirOrcamentoArtigo()
        With LVArtigos
            If .SelectedItems.Count Then
                ' VerificarMargens must return True before the prompt appears. If it returns
                ' False, the routine does nothing more than refocus the list.
                If VerificarMargens() Then
                    ' The prompt shows the item text and its second column to identify the
                    ' article.
                    If MsgBox(Funções.LoadString("F0682") + " " + .SelectedItems(0).Text + " - " + .SelectedItems(0).SubItems(1).Text + " " + Funções.LoadString("F2239") + " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        ' The article line is deleted from PrevisaoPTs by the numeric key stored
                        ' in the Tag.
                        If Funções.BDDelete("DELETE FROM PrevisaoPTs WHERE UltAptPrv = " & .SelectedItems(0).Tag) Then
                            Dim idx As Integer = .SelectedItems(0).Index
                            .Items.RemoveAt(idx)

                            If .Items.Count Then
                                If .Items.Count <= idx Then
                                    idx = .Items.Count - 1

                                End If

                                .Items(idx).Selected = True
                                .Items(idx).Focused = True
                            End If
                            ' CalcularOrcamento runs only after the list item has been removed.
                            CalcularOrcamento()
                            Aplicar.Enabled = True
                        End If
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0683"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            End If
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub ExcluirOrcamentoDocumento()
        With LVOrcDocumentos
            If .SelectedItems.Count Then
                ' Unlike the budget-line routines, this one has no VerificarMargens gate and does
                ' not call CalcularOrcamento.
                If MsgBox(Funções.LoadString("F0668") + " " + .SelectedItems(0).Text + " " + Funções.LoadString("F2239") + " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' The link row is found by order code and document name. Both are passed
                    ' through FixString because they sit inside quoted literals.
                    If Funções.BDDelete("DELETE FROM LinksOrcPts WHERE NroPedTrb = '" + Funções.FixString(CodPedido) + "' AND NomDocMto = '" & Funções.FixString(.SelectedItems(0).Text) & "'") Then
                        Dim idx As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(idx)

                        If .Items.Count Then
                            If .Items.Count <= idx Then
                                idx = .Items.Count - 1

                            End If

                            .Items(idx).Selected = True
                            .Items(idx).Focused = True
                        End If

                        Aplicar.Enabled = True
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            End If
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub ExcluirOrcamentoMaoObra()
        With LVMaoObra
            If .SelectedItems.Count Then
                ' The same margin gate as the article routine applies before labour lines can be
                ' removed.
                If VerificarMargens() Then
                    If MsgBox(Funções.LoadString("F0684") + " " + .SelectedItems(0).Text + " " + Funções.LoadString("F2239") + " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        ' Labour lines share the PrevisaoPTs table and UltAptPrv key with articles
                        ' and other costs. Only the list and the prompt text differ.
                        If Funções.BDDelete("DELETE FROM PrevisaoPTs WHERE UltAptPrv = " & .SelectedItems(0).Tag) Then
                            Dim idx As Integer = .SelectedItems(0).Index
                            .Items.RemoveAt(idx)

                            If .Items.Count Then
                                If .Items.Count <= idx Then
                                    idx = .Items.Count - 1

                                End If

                                .Items(idx).Selected = True
                                .Items(idx).Focused = True
                            End If
                            CalcularOrcamento()
                            Aplicar.Enabled = True
                        End If
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0679"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            End If
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub ExcluirOrcamentoOutros()
        With LVOutros
            If .SelectedItems.Count Then
                If VerificarMargens() Then
                    ' Here the prompt uses the third column (SubItems(2)), not the second.
                    If MsgBox(Funções.LoadString("F0685") + " " + .SelectedItems(0).Text + " - " + .SelectedItems(0).SubItems(2).Text + " " + Funções.LoadString("F2239") + " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        If Funções.BDDelete("DELETE FROM PrevisaoPTs WHERE UltAptPrv = " & .SelectedItems(0).Tag) Then
                            Dim idx As Integer = .SelectedItems(0).Index
                            .Items.RemoveAt(idx)

                            If .Items.Count Then
                                If .Items.Count <= idx Then
                                    idx = .Items.Count - 1

                                End If

                                .Items(idx).Selected = True
                                .Items(idx).Focused = True
                            End If
                            CalcularOrcamento()
                            Aplicar.Enabled = True
                        End If
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0680"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            End If
            .Select()
            .Focus()
        End With
    End Sub

    Public Sub ExcluirOTPedido()
        With LVOT
            If .SelectedItems.Count Then
                ' The prompt names the calibration order and also the order number and title, so
                ' the user sees which order is affected.
                If MsgBox(Funções.LoadString("F0759") + " " + .SelectedItems(0).Text + " - " + _
                    .SelectedItems(0).SubItems(1).Text + " " + Funções.LoadString("F1677") + " " + NroPedido.Text + " - " + TituloPedido.Text + " ?",
                    MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' The calibration row is keyed by order code plus the calibration-order code
                    ' shown as the item text.
                    If Funções.BDDelete("DELETE FROM CalibraPTs WHERE NroPedTrb = '" + Funções.FixString(CodPedido) + "' AND CodOrdClb = '" & Funções.FixString(.SelectedItems(0).Text) & "'") Then
                        Dim idx As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(idx)

                        If .Items.Count Then
                            If .Items.Count <= idx Then
                                idx = .Items.Count - 1

                            End If

                            .Items(idx).Selected = True
                            .Items(idx).Focused = True
                        Else
                            ' When the last calibration order is removed and the state is "T" or
                            ' "E", the state falls back to "A".
                            If Estado.Tag = "T" Or Estado.Tag = "E" Then
                                Estado.Tag = "A"
                                ' An existing approval date is kept. Only the unset value
                                ' Date.MinValue is replaced with the current time.
                                DatAprPedido = If(DatAprPedido = Date.MinValue, Now, DatAprPedido)
                            End If
                        End If

                        Aplicar.Enabled = True
                    End If
                    ' This runs whenever the user confirmed, even if the delete failed, so the
                    ' state is rechecked either way.
                    Call VerificarEstadoPedido()
                    ' Conclusion date and time are blanked whenever the resulting state is
                    ' anything other than "T".
                    If Estado.Tag <> "T" Then
                        DataConclusao.Text = ""
                        HoraConclusao.Text = ""
                    End If
                End If

            Else
                ' Shown when no calibration order is selected.
                MsgBox(Funções.LoadString("F0430"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

            End If
            .Select()
            .Focus()
        End With
    End Sub
End Class
