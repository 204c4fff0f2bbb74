' Holds the delete handlers for the order form's lists: ordered articles, receptions,
' consultations, costs, additional notes and "other" entries. Each handler works on the first
' selected row of its ListView and asks the user to confirm with No as the default button. It then
' deletes the matching database rows, scoped to the current order by CodIntEncomenda, and only
' after the final delete succeeds does it remove the row from the list. After that it selects a
' neighbouring row, recalculates the dependent totals or lists and enables Aplicar. Costs and
' additional notes also renumber the rows that follow so the visible numbers stay contiguous, and
' reception deletion adds permission checks and a background cost-indicator update.
Partial Public Class RegEncomenda
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes the selected ordered article. Its Tag holds the article code and its Text the item
    ''' number (ItmEncArt), and together with CodIntEncomenda they key all three deletes. Text goes
    ''' through CInt, so a non-numeric item number throws before any SQL runs.
    ''' </summary>
    Public Sub ExcluirArtigoEnc()
        Dim sSQL As String = String.Empty

        With LVArtigosEnc
            If .SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                ' A gray row is refused before any confirmation is shown, so the colour set
                ' elsewhere on the list acts as the per-row delete lock.
                If .SelectedItems(0).ForeColor = Color.Gray Then
                    MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Else
                    ' Column 1 (the description) is shown in the prompt, and DefaultButton2 makes
                    ' No the default, so pressing Enter cancels.
                    If MsgBox(Funções.LoadString("F1097") & System.Environment.NewLine & System.Environment.NewLine & .SelectedItems(0).SubItems(1).Text & " ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                        'eliminar consultas associadas ao artigo
                        sSQL = "DELETE FROM ReqEncItemConsul " & _
                               "WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodArtigo = '" & Funções.FixString(.SelectedItems(0).Tag) & "' AND ItmEncArt = " & CInt(.SelectedItems(0).Text)
                        ' The results of the first two deletes are ignored. Only the third delete
                        ' (ReqEncCompra) decides whether the list, totals and dependent views are
                        ' refreshed.
                        Funções.BDDelete(sSQL)

                        'eliminar o artigo
                        sSQL = "DELETE FROM ReqEncItem " & _
                               "WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodArtigo = '" & Funções.FixString(.SelectedItems(0).Tag) & "' AND ItmEncArt = " & CInt(.SelectedItems(0).Text)
                        Funções.BDDelete(sSQL)
                        'Eliminar os artigos de compra
                        sSQL = "DELETE FROM ReqEncCompra " & _
                               "WHERE UltRqcEnc = " & CodIntEncomenda & " AND ItmEncArt = " & CInt(.SelectedItems(0).Text)

                        ' ReqEncCompra rows are matched by order and ItmEncArt only, without the
                        ' article code used in the two deletes above.
                        If Funções.BDDelete(sSQL) = True Then
                            ' The index is captured before RemoveAt, because the selection is lost
                            ' once the item is removed.
                            Dim iIndex As Integer = .SelectedItems(0).Index
                            .Items.RemoveAt(iIndex)
                            If .Items.Count <> 0 Then
                                ' After removal, the same index points to the row that followed.
                                ' If the last row was removed, the index is clamped. Example: 3
                                ' rows, delete index 2, Count becomes 2, 2 <= 2, so index 1 is
                                ' selected; deleting index 0 instead selects the former second row
                                ' at index 0.
                                If .Items.Count <= iIndex Then iIndex = .Items.Count - 1
                                .Items.Item(iIndex).Selected = True
                                .Items.Item(iIndex).Focused = True
                            End If

                            ' Totals are recalculated before the columns are resized, and the
                            ' consultation, article-item and request checks run on the list that
                            ' has already been reduced.
                            CalcularCustoArtigosEnc()

                            Funções.RedimListView(LVArtigosEnc)

                            ActualizarConsultas()
                            ActualizarItemsArtigo()
                            VerificarItemsPedido()

                            Aplicar.Enabled = True
                        End If
                    End If
                End If
            End If
            ' Focus returns to the list on every path, including no selection, a gray row and a
            ' cancelled prompt.
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected reception record (Cadap row). The Tag holds the numeric UltAptReg,
    ''' which is concatenated unquoted into the SQL and also used to build the cost item key "M" +
    ''' Tag.
    ''' </summary>
    Public Sub ExcluirArtigoRec()
        Dim iAno As Integer = 0
        Dim sCodGastos As String = String.Empty
        Dim sOrdClb As String = String.Empty
        Dim sSQL As String = String.Empty
        Dim sStaOrdClb As String = String.Empty
        ' Filled only when the reception has a calibration order, and queued for the indicator
        ' worker only in that case.
        Dim oInd As New ObsaRen.InputIndicador
        ' True means deletion is blocked; only the permission branches below can set it to False
        ' and let deletion proceed.
        Dim bDelete As Boolean = True

        With LVArtigosRec

            If .SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                If .SelectedItems(0).ForeColor = Color.Gray Then
                    MsgBox(Funções.LoadString("F2053"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Else
                    'verificação das permicões de acesso - custos
                    If Not VerificarAcessosUtilizadorArtigo() Then
                        ' Failing the article access check keeps deletion blocked, whatever cost
                        ' rights the user has.
                        bDelete = True
                    ElseIf Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CInt(.SelectedItems(0).Tag), False) = True And
                            Funções.VerificarAcesso(Principal.Utilizador, "CST006", False) = False Then
                        ' A user tied to this cost item but without CST006 may delete only when
                        ' CST003 is granted. A user not tied to the item and without CST006
                        ' matches no branch and stays blocked.
                        bDelete = Not Funções.VerificarAcesso(Principal.Utilizador, "CST003", False) 'não pode criar
                    ElseIf Funções.VerificarAcesso(Principal.Utilizador, "CST006", False) = True Then
                        ' CST006 allows deletion whether or not the user is tied to the cost item.
                        bDelete = False 'pode fazer tudo
                    End If

                    If bDelete = False Then

                        'ir buscar dados para actualizar informaçao contabilistica
                        sSQL = "SELECT Cadap.CodGastos, Cadap.DatAptReg, Cadap.CodOrdClb, " & _
                               "Calibra.StaOrdClb, Cadap.CodObjeto, Cadap.CodSistem, " & _
                               "Cadap.FlgTipEnt, Cadap.CodCenCst, Cadap.CodCliNte " & _
                              "FROM (Cadap LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) " & _
                              "WHERE Cadap.UltAptReg = " & .SelectedItems(0).Tag

                        ' The LEFT JOIN keeps receptions without a calibration order, leaving
                        ' StaOrdClb null and therefore read as an empty string.
                        Using oData As DataSet = Me.Funções.BDSelect(sSQL)
                            If oData.Tables.Count <> 0 Then
                                If oData.Tables(0).Rows.Count <> 0 Then
                                    ' Any exception while reading the row is swallowed, leaving
                                    ' the defaults (empty strings and year 0). Deletion then
                                    ' continues without the document-value update or the indicator
                                    ' update.
                                    Try
                                        With oData.Tables(0).Rows(0)
                                            sCodGastos = If(Not .IsNull("CodGastos"), .Item("CodGastos"), "")
                                            ' The indicator year comes from the reception date, or
                                            ' 0 when the date is null.
                                            iAno = If(Not .IsNull("DatAptReg"), CDate(.Item("DatAptReg")).Year, 0)
                                            sOrdClb = If(Not .IsNull("CodOrdClb"), .Item("CodOrdClb"), "")
                                            sStaOrdClb = If(Not .IsNull("StaOrdClb"), .Item("StaOrdClb"), "")
                                            'se tem ordem de calibração então
                                            If sOrdClb <> "" Then
                                                'perparar dados para o indicador contabilistico
                                                oInd.Ano = iAno
                                                oInd.CodObjeto = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                                                oInd.CodSistema = If(Not .IsNull("CodSistem"), .Item("CodSistem"), "")
                                                oInd.FlgTipEntidade = If(Not .IsNull("FlgTipEnt"), .Item("FlgTipEnt"), "")
                                                ' Entity type "I" takes the cost centre and "E"
                                                ' takes CodCliNte; any other value also falls back
                                                ' to the cost centre.
                                                If oInd.FlgTipEntidade = "I" Then
                                                    oInd.CodEntidade = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                                                ElseIf oInd.FlgTipEntidade = "E" Then
                                                    oInd.CodEntidade = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                                                Else
                                                    oInd.CodEntidade = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                                                End If
                                            End If
                                        End With
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                            ' The dataset is cleared before disposal. The values it needs have
                            ' already been copied into locals and oInd.
                            oData.Clear()
                        End Using


                        ' A calibration order with status "HI" blocks deletion with a warning,
                        ' before the user is asked to confirm.
                        If sStaOrdClb = "HI" Then
                            MsgBox(Funções.LoadString("F2951"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Else
                            If MsgBox(Funções.LoadString("F1097") & " " & .SelectedItems(0).SubItems(1).Text & " ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                                ' Only a successful Cadap delete triggers the follow-up work:
                                ' document value, cost item removal, indicator queueing and list
                                ' refresh.
                                If Funções.BDDelete("DELETE FROM Cadap WHERE UltAptReg = " & .SelectedItems(0).Tag) Then
                                    'actualizar valor do docuemnto
                                    If sCodGastos <> String.Empty Then
                                        ' Skipped when the reception has no expense document code.
                                        Main.ActualizarValorDocumentoCusto(sCodGastos)
                                    End If
                                    'eliminar nos custos
                                    Main.ExcluirItemCusto("M" & .SelectedItems(0).Tag)
                                    'actualizar indicador custos
                                    If sOrdClb <> "" Then
                                        ' The indicator input is appended to the shared queue. The
                                        ' worker is started only when it is idle, so while it is
                                        ' busy the item is just appended and no new run begins.
                                        Principal.FAguardarIndicadores.InputIndCustos.Add(oInd)
                                        If Not Principal.FAguardarIndicadores.BWIndCustos.IsBusy Then
                                            Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                                        End If
                                    End If
                                    'acabar de eliminar da lista de recepçoes
                                    Dim iIndex As Integer = .SelectedItems(0).Index
                                    .Items.RemoveAt(iIndex)
                                    If .Items.Count <> 0 Then
                                        If .Items.Count <= iIndex Then iIndex = .Items.Count - 1
                                        .Items.Item(iIndex).Selected = True
                                        .Items.Item(iIndex).Focused = True
                                    End If

                                    Funções.RedimListView(LVArtigosRec)

                                    'actualizar artigos da recepção
                                    ActualizarArtigoRec(CodIntEncomenda)

                                    'actualizar o estado
                                    VerificarRecepcaoEncomenda()
                                    'recalcular valores
                                    CalcularCustoArtigosRec()
                                    'tornar o botao aplicar activo
                                    Aplicar.Enabled = True
                                End If
                            End If
                        End If
                    Else
                        ' This message is reached when the permission branches leave bDelete True.
                        MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If

                End If
            End If
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected consultation. Its Tag holds the supplier code (CodForNcd), which keys
    ''' both deletes together with CodIntEncomenda. Only the second delete's result is checked.
    ''' </summary>
    Public Sub ExcluirConsultaEnc()
        Dim sSQL As String = String.Empty

        With LVConsultas
            If .SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F0398"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                If MsgBox(Funções.LoadString("F2729") & System.Environment.NewLine & System.Environment.NewLine & .SelectedItems(0).Text & " ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                    'eliminar artigos associados à consulta
                    sSQL = "DELETE FROM ReqEncItemConsul " & _
                   "WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodForNcd = '" & Funções.FixString(.SelectedItems(0).Tag) & "'"
                    Funções.BDDelete(sSQL)
                    'eliminar a consulta
                    sSQL = "DELETE FROM ReqEncConsultas " & _
                           "WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodForNcd = '" & Funções.FixString(.SelectedItems(0).Tag) & "'"
                    ' The item links to this supplier are deleted first, regardless of their
                    ' result. The consultation rows then decide whether the in-memory supplier
                    ' list and the ListView are updated.
                    If Funções.BDDelete(sSQL) = True Then
                        'eliminar da lista de fornecedores
                        For Each sFor As String In Fornecedores
                            If sFor = .SelectedItems(0).Tag Then
                                Fornecedores.Remove(sFor)
                                Exit For
                            End If
                        Next
                        'eliminar da lista
                        Dim iIndex As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(iIndex)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= iIndex Then iIndex = .Items.Count - 1
                            .Items.Item(iIndex).Selected = True
                            .Items.Item(iIndex).Focused = True
                        End If

                        ' The supplier combo is reloaded after Fornecedores has been reduced, so
                        ' the removed supplier's state is reflected there.
                        CarregarFornecedor(CBFornecedor.Name)
                        Funções.RedimListView(LVConsultas)
                        Aplicar.Enabled = True
                    End If
                End If
            End If

            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected cost line, keyed by the item number ItmRqcCst in Text. It then shifts
    ''' every higher-numbered line down by one, in both the database and the list, so the numbers
    ''' stay contiguous.
    ''' </summary>
    Public Sub ExcluirCustoEnc()
        Dim sSQL As String = String.Empty
        Dim iElmCpl As Integer = 0
        ' A single-element parameter array is reused for each renumbering update, with its value
        ' overwritten on every iteration.
        Dim oParam(0) As ObsaRen.Functions.Param

        With LVCustos

            If .SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F2749"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                If MsgBox(Funções.LoadString("F2751") & System.Environment.NewLine & System.Environment.NewLine & .SelectedItems(0).SubItems(1).Text & " ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                    sSQL = "DELETE FROM ReqEncCustos " & _
                           "WHERE UltRqcEnc = " & CodIntEncomenda & " AND ItmRqcCst = " & CInt(.SelectedItems(0).Text)

                    If Funções.BDDelete(sSQL) = True Then

                        'Guardar o indice 
                        If IsNumeric(.SelectedItems(0).Text) Then iElmCpl = CInt(.SelectedItems(0).Text)


                        ' iElmCpl has been taken from the selected row before RemoveAt, because
                        ' the row is gone afterwards. If it stays 0, renumbering is skipped.
                        Dim iIndex As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(iIndex)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= iIndex Then iIndex = .Items.Count - 1
                            .Items.Item(iIndex).Selected = True
                            .Items.Item(iIndex).Focused = True
                        End If

                        'Calcular o custo total dos custos
                        CalcularCustoTotal()

                        Funções.RedimListView(LVCustos)

                        If iElmCpl <> 0 Then
                            For Each oLvi As ListViewItem In .Items
                                If IsNumeric(oLvi.Text) Then
                                    If CInt(oLvi.Text) > iElmCpl Then
                                        oParam(0).Campo = "ItmRqcCst"
                                        oParam(0).Tipo = DbType.Double
                                        oParam(0).Valor = CInt(oLvi.Text) - 1

                                        If Funções.BDActualizar("ReqEncCustos", oParam, "UltRqcEnc = " & CodIntEncomenda & " AND ItmRqcCst = " & CInt(oLvi.Text)) = True Then
                                            ' The list text changes only when the database update
                                            ' succeeded, and it is formatted with two digits.
                                            oLvi.Text = (CInt(oLvi.Text) - 1).ToString("00")
                                        End If
                                    End If
                                End If
                            Next
                        End If

                        Aplicar.Enabled = True
                    End If
                End If
            End If

            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected additional note by its internal id UltNotEnc (the Tag). Renumbering
    ''' instead uses the visible number NroNotEnc in Text, and the in-memory NotasAdc collection is
    ''' kept in step with both.
    ''' </summary>
    Public Sub ExcluirNotaAdicional()
        Dim sSQL As String = String.Empty
        Dim iElmCpl As Integer = 0
        Dim oParam(0) As ObsaRen.Functions.Param
        ' This instance is replaced by the FirstOrDefault lookup result before it is used.
        Dim oNotaAdc As New NotaAdc


        With LVNotasAdc
            If .SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F4252"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                If MsgBox(Funções.LoadString("F4258") & " " & .SelectedItems(0).SubItems(1).Text & " ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                    'apagar na tabela de notas adicionais
                    sSQL = "DELETE FROM ReqEncNotasAdc " & _
                       "WHERE UltRqcEnc = " & CodIntEncomenda & " AND UltNotEnc = " & CInt(.SelectedItems(0).Tag)
                    If Funções.BDDelete(sSQL) = True Then

                        ' The visible note number is captured before the row is removed. The
                        ' delete itself used the Tag, so a non-numeric Text only leaves iElmCpl at
                        ' 0 and skips renumbering.
                        If IsNumeric(.SelectedItems(0).Text) Then iElmCpl = CInt(.SelectedItems(0).Text)

                        Dim iIndex As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(iIndex)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= iIndex Then iIndex = .Items.Count - 1
                            .Items.Item(iIndex).Selected = True
                            .Items.Item(iIndex).Focused = True
                        End If

                        Funções.RedimListView(LVNotasAdc)

                        'eliminar do objecto
                        oNotaAdc = NotasAdc.FirstOrDefault(Function(nota) nota.NroNotaAdc = iElmCpl)
                        ' The object is matched by its visible number, not by the Tag id. If no
                        ' note carries that number, nothing is removed from NotasAdc.
                        If oNotaAdc IsNot Nothing Then NotasAdc.Remove(oNotaAdc)

                        ' Example: notes 001, 002, 003 and 001 is deleted. Note 002 becomes 1 in
                        ' the database, in its NotaAdc object and as "001" in the list, then note
                        ' 003 becomes 2 and "002".
                        If iElmCpl <> 0 Then
                            For Each oLvi As ListViewItem In .Items
                                If IsNumeric(oLvi.Text) Then
                                    If CInt(oLvi.Text) > iElmCpl Then
                                        oParam(0).Campo = "NroNotEnc"
                                        oParam(0).Tipo = DbType.Double
                                        oParam(0).Valor = CInt(oLvi.Text) - 1

                                        If Funções.BDActualizar("ReqEncNotasAdc", oParam, "UltRqcEnc = " & CodIntEncomenda & " AND NroNotEnc = " & CInt(oLvi.Text)) = True Then
                                            'Actualizar o objecto
                                            oNotaAdc = NotasAdc.FirstOrDefault(Function(nota) nota.NroNotaAdc = CInt(oLvi.Text))
                                            ' The object lookup just above uses the old number
                                            ' from the list text, so the text is decremented only
                                            ' after the object has been found and updated.
                                            If oNotaAdc IsNot Nothing Then oNotaAdc.NroNotaAdc -= 1

                                            ' The note number is shown with three digits, unlike
                                            ' the two-digit cost numbers.
                                            oLvi.Text = (CInt(oLvi.Text) - 1).ToString("000")
                                        End If
                                    End If
                                End If
                            Next
                        End If

                        Aplicar.Enabled = True
                    End If
                End If
            End If

            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected "other" entry. It mirrors the article delete, but its rows are
    ''' identified by CodTipReg 'O' and the item number ItmEncSrv, with no article code.
    ''' </summary>
    Public Sub ExcluirOutroEnc()
        Dim sSQL As String = String.Empty

        With LVOutrosEnc
            If .SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                If .SelectedItems(0).ForeColor = Color.Gray Then
                    MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Else
                    If MsgBox(Funções.LoadString("F0900") & System.Environment.NewLine & System.Environment.NewLine & .SelectedItems(0).SubItems(1).Text & " ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                        'eliminar artigos associados ao oitro
                        sSQL = "DELETE FROM ReqEncItemConsul " & _
                       "WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodTipReg = 'O' AND ItmEncSrv = " & CInt(.SelectedItems(0).Text)
                        ' The link and item deletes are filtered by CodTipReg = 'O', and their
                        ' results are not checked.
                        Funções.BDDelete(sSQL)

                        'eliminar o serviço
                        sSQL = "DELETE FROM ReqEncItem " & _
                               "WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodTipReg = 'O' AND ItmEncSrv = " & CInt(.SelectedItems(0).Text)
                        Funções.BDDelete(sSQL)
                        'Eliminar os artigos de compra
                        sSQL = "DELETE FROM ReqEncCompra " & _
                               "WHERE UltRqcEnc = " & CodIntEncomenda & " AND ItmEncSrv = " & CInt(.SelectedItems(0).Text)

                        ' The ReqEncCompra delete has no CodTipReg filter and is matched by order
                        ' and ItmEncSrv only. Its result alone decides whether the list and totals
                        ' are refreshed.
                        If Funções.BDDelete(sSQL) = True Then
                            ' The index is read before RemoveAt and clamped to the last row when
                            ' the removed row was last.
                            Dim iIndex As Integer = .SelectedItems(0).Index
                            .Items.RemoveAt(iIndex)
                            If .Items.Count <> 0 Then
                                If .Items.Count <= iIndex Then iIndex = .Items.Count - 1
                                .Items.Item(iIndex).Selected = True
                                .Items.Item(iIndex).Focused = True
                            End If

                            ' The "other" totals are recalculated, then the consultations, the
                            ' "other" items and the request check are refreshed in the same order
                            ' as for articles.
                            CalcularCustoOutrosEnc()

                            Funções.RedimListView(LVOutrosEnc)

                            ActualizarConsultas()
                            ActualizarItemsOutro()
                            VerificarItemsPedido()

                            Aplicar.Enabled = True
                        End If
                    End If
                End If
            End If
            ' Focus is returned to the list whether or not anything was deleted.
            .Select()
            .Focus()
        End With
    End Sub
End Class
