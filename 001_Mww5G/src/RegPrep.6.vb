' Removes the selected entry from one of the form's four lists (parts, documents, labour and other
' costs), either by deleting its database row or, in the OTProxima variants, by dropping the
' matching entry from the in-memory collections of RegOT. The suffix of the form's Tag picks the
' target: "FMP" uses PrevisaoFicha or LinksFichas keyed by CodIntFicha, and "OT" uses PrevisaoPlan
' or LinksOts keyed by CodOT. Each routine asks the user to confirm and changes the list only
' after the removal succeeds. It then selects a neighbouring item, recalculates the matching cost
' total and enables Aplicar. Estimate rows are matched by the list item's Tag (UltAptPrv) together
' with the form's CodIntPrep.
Imports ObsaRen

Partial Public Class RegPrep
    Inherits System.Windows.Forms.Form

#Region "Ambiente"
#End Region
#Region "Variáveis"
#End Region
#Region "Artigos"
    ''' <summary>
    ''' Deletes the selected part's estimate row. When the user has material rules assigned
    ''' (NroNormaMateriais is non-zero), it first reads the part's class, family and subfamily and
    ''' may refuse the deletion.
    ''' </summary>
    Sub ExcluirRegArtigo()
        Dim msgStar As String = String.Empty
        Dim apaga = True
        With LVArtigos
            ' The selection count is used as a Boolean, so zero means nothing is selected and only
            ' the F0683 notice is shown.
            If .SelectedItems.Count Then
                'verificação de norma da classe de artigos
                'se o utilizador não tiver nenhuma norma distribuída, o artigo pode ser excluído
                If Principal.Utilizador.NroNormaMateriais Then
                    ' The query joins the estimate row to MestreArtigos to fetch the three
                    ' classification codes, filtered the same way as the DELETE below.
                    If Me.Tag.ToString.EndsWith("FMP") Then
                        msgStar = "SELECT MestreArtigos.CodClasse, MestreArtigos.CodFamLia, MestreArtigos.CodSubFml " &
                                              "FROM PrevisaoFicha LEFT JOIN MestreArtigos ON PrevisaoFicha.CodArtigo = MestreArtigos.CodArtigo " &
                                              "WHERE PrevisaoFicha.UltAptPrv = " & .SelectedItems(0).Tag & " " &
                                                    "AND PrevisaoFicha.UltAptTrf = " & CodIntPrep & " " &
                                                    "AND PrevisaoFicha.UltAptFic = " & CodIntFicha
                    ElseIf Me.Tag.ToString.EndsWith("OT") Then
                        msgStar = "SELECT MestreArtigos.CodClasse, MestreArtigos.CodFamLia, MestreArtigos.CodSubFml " &
                                              "FROM PrevisaoPlan LEFT JOIN MestreArtigos ON PrevisaoPlan.CodArtigo = MestreArtigos.CodArtigo " &
                                              "WHERE PrevisaoPlan.UltAptPrv = " & .SelectedItems(0).Tag & " " &
                                                    "AND PrevisaoPlan.UltAptTrf = " & CodIntPrep & " " &
                                                    "AND PrevisaoPlan.CodOrdClb = '" & Funções.FixString(CodOT) & "'"
                    End If
                    ' The Using block disposes the DataSet once the rule check is done.
                    Using rsC As DataSet = Funções.BDSelect(msgStar)
                        ' If the query returns no table or no row, apaga stays True and the
                        ' deletion goes ahead.
                        If rsC.Tables.Count AndAlso rsC.Tables(0).Rows.Count Then
                            ' An exception raised while reading or comparing the codes is
                            ' swallowed, so apaga keeps its current value, which is True at this
                            ' point.
                            Try
                                ' Only the first returned row is checked.
                                With rsC.Tables(0).Rows(0)
                                    ' The part may be removed only when its class, family and
                                    ' subfamily are all filled in and the user holds a rule for
                                    ' that exact trio (the list holds only class, family and
                                    ' subfamily rules). If any of the three codes is empty or null, the
                                    ' removal is allowed.
                                    If Not .IsNull("CodClasse") AndAlso .Item("CodClasse") <> "" _
                                        AndAlso Not .IsNull("CodFamLia") AndAlso .Item("CodFamLia") <> "" _
                                        AndAlso Not .IsNull("CodSubFml") AndAlso .Item("CodSubFml") <> "" _
                                        AndAlso
                                        (From cdCFSF In UtilizadorNormaMateriais
                                         Where _
                                            cdCFSF.CodClasse = .Item("CodClasse") AndAlso
                                            cdCFSF.CodFamilia = .Item("CodFamLia") AndAlso
                                            cdCFSF.CodSubFamilia = .Item("CodSubFml")
                                         Select cdCFSF).FirstOrDefault Is Nothing Then apaga = False
                                End With
                            Catch ex As Exception
                            End Try
                        End If
                        rsC.Clear()
                    End Using
                End If
                ' When the rule check cleared apaga, the F1114 warning is shown instead of the
                ' confirmation.
                If apaga Then
                    ' The prompt shows the item's first column and second column, for example
                    ' "code - description ?" after the F0682 text.
                    Dim msg As String = Funções.LoadString("F0682") + " " + .SelectedItems(0).Text + " - " + .SelectedItems(0).SubItems(1).Text + " ?"
                    ' DefaultButton2 makes No the default button, so pressing Enter does not
                    ' confirm the deletion.
                    If MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                        If Me.Tag.ToString.EndsWith("FMP") Then
                            msgStar = "DELETE FROM PrevisaoFicha " &
                                      "WHERE UltAptPrv = " & .SelectedItems(0).Tag & " " &
                                            "AND UltAptTrf = " & CodIntPrep & " " &
                                            "AND UltAptFic = " & CodIntFicha
                        ElseIf Me.Tag.ToString.EndsWith("OT") Then
                            msgStar = "DELETE FROM PrevisaoPlan " &
                                      "WHERE UltAptPrv = " & .SelectedItems(0).Tag & " " &
                                            "AND UltAptTrf = " & CodIntPrep & " " &
                                            "AND CodOrdClb = '" & Funções.FixString(CodOT) & "'"
                        End If
                        ' The list item is removed and costs are recalculated only when BDDelete
                        ' reports success. On failure the list keeps the row.
                        If Funções.BDDelete(msgStar) Then
                            ' Reselection example: with 5 items, removing index 4 leaves 4 items,
                            ' 4 <= 4 sets indice to 3 (the new last item). Removing index 2 leaves
                            ' indice at 2, which now holds the item that followed.
                            Dim indice As Integer = .SelectedItems(0).Index
                            .Items.RemoveAt(indice)
                            If .Items.Count Then
                                If .Items.Count <= indice Then indice = .Items.Count - 1
                                .Items(indice).Selected = True
                                .Items(indice).Focused = True
                            End If
                            ' The parts total is recalculated from the remaining list items, and
                            ' Aplicar is enabled so the change can be applied.
                            CalcularCustoArtigos()
                            Aplicar.Enabled = True
                        End If
                    End If
                Else
                    MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F0683"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            ' Focus returns to the list on every path, including the cancelled and refused ones.
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' OT variant that touches no database. It removes the NotasPrevisao whose UltAptPrv equals the
    ''' item's Tag and whose UltAptTrf equals CodIntPrep, and skips the material-rule check. If no
    ''' such entry exists, the list item stays.
    ''' </summary>
    Sub ExcluirRegArtigoOTProxima()
        With LVArtigos
            If .SelectedItems.Count Then
                Dim msg As String = Funções.LoadString("F0682") + " " + .SelectedItems(0).Text + " - " + .SelectedItems(0).SubItems(1).Text + " ?"
                If MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                    ' And (not AndAlso) evaluates both conditions, and a match needs both the row
                    ' id and the preparation code.
                    Dim NotaP = (From NtP As Trabalhos.NotasPrevisao In RegOT.NotasPrevisoes
                                 Where NtP.UltAptPrv = .SelectedItems(0).Tag And NtP.UltAptTrf = CodIntPrep).FirstOrDefault
                    If NotaP IsNot Nothing Then
                        RegOT.NotasPrevisoes.Remove(NotaP)
                        Dim indice As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(indice)
                        If .Items.Count Then
                            If .Items.Count <= indice Then indice = .Items.Count - 1
                            .Items(indice).Selected = True
                            .Items(indice).Focused = True
                        End If
                        CalcularCustoArtigos()
                        Aplicar.Enabled = True
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0683"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub
#End Region
#Region "Documentos"
    ''' <summary>
    ''' Deletes the selected document link. The URLDoc is found in Documentos by the numeric id
    ''' shown in the first column. CInt throws if that text is not numeric.
    ''' </summary>
    Sub ExcluirRegDocumento()
        Dim msgStar As String = String.Empty
        Dim DocExcluir As New URLDoc
        With LVDocumentos
            If .SelectedItems.Count Then
                DocExcluir = (From UrlD As URLDoc In Documentos
                              Where UrlD.UltAptDoc = CInt(.SelectedItems(0).SubItems(0).Text)).FirstOrDefault
                ' If the id is not in Documentos, nothing is asked or removed, though focus still
                ' returns to the list.
                If DocExcluir IsNot Nothing Then
                    ' URLDocMto chooses between the two prompt texts, F5226 when it is true and
                    ' F0668 otherwise, followed by the second column.
                    Dim msg As String = Funções.LoadString(If(DocExcluir.URLDocMto, "F5226", "F0668")) & " " & .SelectedItems(0).SubItems(1).Text & " ?"
                    If MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                        If Me.Tag.ToString.EndsWith("FMP") Then
                            msgStar = "DELETE FROM LinksFichas "
                        ElseIf Me.Tag.ToString.EndsWith("OT") Then
                            msgStar = "DELETE FROM LinksOts "
                        End If
                        ' The WHERE clause filters only on UltAptDoc and is appended to the table
                        ' chosen by the Tag suffix.
                        If Funções.BDDelete(msgStar & "WHERE UltAptDoc = " & DocExcluir.UltAptDoc) Then
                            Dim indice As Integer = .SelectedItems(0).Index
                            .Items.RemoveAt(indice)
                            If .Items.Count Then
                                If .Items.Count <= indice Then indice = .Items.Count - 1
                                .Items(indice).Selected = True
                                .Items(indice).Focused = True
                            End If
                            ' Documentos is kept in step with the list so a later lookup by id no
                            ' longer finds the removed link.
                            Documentos.Remove(DocExcluir)
                            Aplicar.Enabled = True
                        End If
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' OT variant of the document removal. Nothing is deleted from the database. The item is
    ''' dropped from the list, from Documentos and from RegOT.NotasDocumentos.
    ''' </summary>
    Sub ExcluirRegDocumentoOTProxima()
        With LVDocumentos
            Dim DocExcluir As New URLDoc
            If .SelectedItems.Count Then
                DocExcluir = (From UrlD As URLDoc In Documentos
                              Where UrlD.UltAptDoc = CInt(.SelectedItems(0).SubItems(0).Text)).FirstOrDefault
                If DocExcluir IsNot Nothing Then
                    Dim msg As String = Funções.LoadString(If(DocExcluir.URLDocMto, "F5226", "F0668")) & " " & .SelectedItems(0).SubItems(1).Text & " ?"
                    If MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                        ' The list is updated as soon as the user confirms, because there is no
                        ' database call that could fail.
                        Dim indice As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(indice)
                        If .Items.Count Then
                            If .Items.Count <= indice Then indice = .Items.Count - 1
                            .Items(indice).Selected = True
                            .Items(indice).Focused = True
                        End If
                        Documentos.Remove(DocExcluir)
                        ' NotasDocumentos is searched separately by the same UltAptDoc. If it
                        ' holds no matching entry, only the list and Documentos change.
                        Dim proxima = (From dq As URLDoc In RegOT.NotasDocumentos
                                       Where dq.UltAptDoc = DocExcluir.UltAptDoc).FirstOrDefault
                        If proxima IsNot Nothing Then RegOT.NotasDocumentos.Remove(proxima)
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
#End Region
#Region "MãoObra"
    ''' <summary>
    ''' Deletes the selected labour estimate row. It uses the same table choice and keys as parts,
    ''' with no rule check, and then recalculates the labour total.
    ''' </summary>
    Sub ExcluirRegMaoObra()
        Dim msgStar As String = String.Empty
        With LVMaoObra
            If .SelectedItems.Count Then
                ' The labour prompt shows only the first column after the F0684 text.
                Dim msg As String = Funções.LoadString("F0684") + " " + .SelectedItems(0).Text + " ?"
                If MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                    If Me.Tag.ToString.EndsWith("FMP") Then
                        msgStar = "DELETE FROM PrevisaoFicha " &
                                  "WHERE UltAptPrv = " & .SelectedItems(0).Tag & " " &
                                        "And UltAptTrf = " & CodIntPrep & " " &
                                        "And UltAptFic = " & CodIntFicha
                    ElseIf Me.Tag.ToString.EndsWith("OT") Then
                        msgStar = "DELETE FROM PrevisaoPlan " &
                                  "WHERE UltAptPrv = " & .SelectedItems(0).Tag & " " &
                                        "And UltAptTrf = " & CodIntPrep & " " &
                                        "And CodOrdClb = '" & Funções.FixString(CodOT) & "'"
                    End If
                    If Funções.BDDelete(msgStar) Then
                        Dim indice As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(indice)
                        If .Items.Count Then
                            If .Items.Count <= indice Then indice = .Items.Count - 1
                            .Items(indice).Selected = True
                            .Items(indice).Focused = True
                        End If
                        CalcularCustoMaoObra()
                        Aplicar.Enabled = True
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0679"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' OT variant for labour. The NotasPrevisao is matched on UltAptPrv alone, without the
    ''' CodIntPrep condition used for parts.
    ''' </summary>
    Sub ExcluirRegMaoObraOTProxima()
        With LVMaoObra
            If .SelectedItems.Count Then
                Dim msg As String = Funções.LoadString("F0684") + " " + .SelectedItems(0).Text + " ?"
                If MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                    Dim proxC = (From mOp As Trabalhos.NotasPrevisao In RegOT.NotasPrevisoes
                                 Where mOp.UltAptPrv = .SelectedItems(0).Tag).FirstOrDefault
                    ' When no entry matches, the list item stays and no total is recalculated.
                    If proxC IsNot Nothing Then
                        RegOT.NotasPrevisoes.Remove(proxC)
                        Dim indice As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(indice)
                        If .Items.Count Then
                            If .Items.Count <= indice Then indice = .Items.Count - 1
                            .Items(indice).Selected = True
                            .Items(indice).Focused = True
                        End If
                        CalcularCustoMaoObra()
                        Aplicar.Enabled = True
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0679"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub
#End Region
#Region "Outros"
    ''' <summary>
    ''' Deletes the selected other-cost estimate row and recalculates the other-costs total. The
    ''' prompt uses the first and third columns.
    ''' </summary>
    Sub ExcluirRegOutro()
        Dim msgStar As String = String.Empty
        With LVOutros
            If .SelectedItems.Count Then
                Dim msg As String = Funções.LoadString("F0685") + " " + .SelectedItems(0).Text + " - " + .SelectedItems(0).SubItems(2).Text + " ?"
                If MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                    If Me.Tag.ToString.EndsWith("FMP") Then
                        msgStar = "DELETE FROM PrevisaoFicha " &
                                  "WHERE UltAptPrv = " & .SelectedItems(0).Tag & " " &
                                        "AND UltAptTrf = " & CodIntPrep & " " &
                                        "AND UltAptFic = " & CodIntFicha
                    ElseIf Me.Tag.ToString.EndsWith("OT") Then
                        msgStar = "DELETE FROM PrevisaoPlan " &
                                  "WHERE UltAptPrv = " & .SelectedItems(0).Tag & " " &
                                        "AND UltAptTrf = " & CodIntPrep & " " &
                                        "AND CodOrdClb = '" & Funções.FixString(CodOT) & "'"
                    End If
                    If Funções.BDDelete(msgStar) Then
                        Dim indice As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(indice)
                        If .Items.Count Then
                            If .Items.Count <= indice Then indice = .Items.Count - 1
                            .Items(indice).Selected = True
                            .Items(indice).Focused = True
                        End If
                        CalcularCustoOutros()
                        Aplicar.Enabled = True
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0680"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' OT variant for other costs. After removing the entry it renumbers the later "O" entries so
    ''' their service numbers stay consecutive, in both RegOT and the list.
    ''' </summary>
    Sub ExcluirRegOutroOTProxima()
        Dim indice As Integer
        Dim NumDespesa As Integer = 0
        With LVOutros
            If .SelectedItems.Count Then
                Dim msg As String = Funções.LoadString("F0685") + " " + .SelectedItems(0).Text + " - " + .SelectedItems(0).SubItems(2).Text + " ?"
                ' The first column must be numeric as well as confirmed. A non-numeric number
                ' skips the whole removal without any message.
                If MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = vbYes _
                            AndAlso IsNumeric(.SelectedItems(0).Text) Then
                    Dim proxC = (From ooP As Trabalhos.NotasPrevisao In RegOT.NotasPrevisoes
                                 Where ooP.UltAptPrv = .SelectedItems(0).Tag).FirstOrDefault
                    If proxC IsNot Nothing Then
                        RegOT.NotasPrevisoes.Remove(proxC)
                        ' The number is captured before the item is removed, because it drives the
                        ' renumbering below.
                        NumDespesa = CInt(.SelectedItems(0).Text)
                        indice = .SelectedItems(0).Index
                        .Items.RemoveAt(indice)
                        If .Items.Count Then
                            If .Items.Count <= indice Then indice = .Items.Count - 1
                            .Items(indice).Selected = True
                            .Items(indice).Focused = True
                        End If
                        CalcularCustoOutros()
                        Aplicar.Enabled = True
                    End If
                    ' NumDespesa stays 0 when no matching entry was removed, which skips the
                    ' renumbering.
                    If NumDespesa Then
                        For Each ooP In RegOT.NotasPrevisoes
                            ' Worked example: with services 001, 002 and 003, removing 002 gives
                            ' NumDespesa = 2. Entry 3 is above it, so the list text "003" becomes
                            ' "002" and its CodServico becomes 2, while entry 1 is left as is.
                            If ooP.TipoPrevisao = "O" And ooP.CodServico > NumDespesa Then
                                ' The list row is found by its current number before CodServico is
                                ' decremented, so the lookup still matches the old value. CInt
                                ' requires every row's text to be numeric.
                                Dim LItem = (From g As ListViewItem In LVOutros.Items
                                             Where CInt(g.Text) = ooP.CodServico).FirstOrDefault
                                ' Format "000" keeps the three-digit zero-padded display.
                                If LItem IsNot Nothing Then LItem.Text = (CInt(LItem.Text) - 1).ToString("000")
                                ooP.CodServico -= 1
                            End If
                        Next
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0680"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub
#End Region
End Class
