' Loads the UnidadeVal records for the year typed in CBAno into LVParametros and deletes the
' selected record on request. CarregarParametrosManual turns each database row into a list item
' whose Tag holds its UltUndRef key. It then sets ImpParamManual from how many items are checked.
' ExcluirParametroManual builds its DELETE from that Tag, so it depends on items loaded by the
' first method. Both methods leave the list focused, with an item selected while any remain.
Partial Public Class RegParametros
    Inherits System.Windows.Forms.Form


    Public Sub CarregarParametrosManual(ByVal Condicao As String)

        Dim Insert As String = String.Empty
        Dim Ano As Integer
        Dim flgTodos As Boolean = True
        Dim flgAlgum As Boolean = False
        Dim newListViewItem As ListViewItem
        Dim listNewLVItem As New List(Of ListViewItem)

        Me.Cursor = Cursors.WaitCursor
        Me.LBAviso.Text = ""
        Me.LVParametros.Items.Clear() 'Limpar dados do listview
        ' Detaching the sorter keeps the list from re-sorting while it is filled, and DoEvents
        ' lets the wait cursor and cleared labels paint before the query runs.
        Me.LVParametros.ListViewItemSorter = Nothing
        Me.StatusLabel.Text = ""
        Application.DoEvents()

        ' A year that does not parse as an invariant integer becomes 0, so the query still runs
        ' and matches only rows stored with year 0.
        If Not Integer.TryParse(CBAno.Text.Trim(), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, Ano) Then
            Ano = 0
        End If

        ' Condicao goes straight after the FROM clause and is followed directly by AND. Callers
        ' must therefore pass a WHERE clause with at least one condition and a trailing space.
        Insert = "SELECT UnidadeVal.UltUndRef, UnidadeVal.CodUndRef, UnidadeRef.DscUndRef, " _
        & "UnidadeVal.JanUndRef, UnidadeVal.FevUndRef, UnidadeVal.MarUndRef, UnidadeVal.AbrUndRef, UnidadeVal.MaiUndRef, " _
        & "UnidadeVal.JunUndRef, UnidadeVal.JulUndRef, UnidadeVal.AgoUndRef, UnidadeVal.SetUndRef, UnidadeVal.OutUndRef, " _
        & "UnidadeVal.NovUndRef, UnidadeVal.DezUndRef, UnidadeVal.TotUndRef, UnidadeVal.FlgTipInd " _
        & "FROM (UnidadeVal LEFT JOIN UnidadeRef ON UnidadeVal.CodUndRef = UnidadeRef.CodUndRef) " _
        & Condicao & "AND UnidadeVal.AnoUndRef = " & Ano.ToString(System.Globalization.CultureInfo.InvariantCulture) _
        & " ORDER BY UnidadeVal.CodUndRef"


        Using DBTabela As DataSet = Funções.BDSelect(Insert)
            If DBTabela.Tables.Count Then
                Try
                    For Each myRow As DataRow In DBTabela.Tables(0).Rows
                        ' A null UltUndRef is kept as -1 in Tag, which stops the automatic flag
                        ' save below from running for that row.
                        newListViewItem = New ListViewItem With {
                            .Tag = If(myRow.IsNull("UltUndRef"), -1, myRow("UltUndRef"))
                        }
                        If Not myRow.IsNull("CodUndRef") AndAlso myRow("CodUndRef") <> "" Then
                            newListViewItem.Text = myRow("CodUndRef")
                            If Not myRow.IsNull("DscUndRef") AndAlso myRow("DscUndRef") <> "" Then
                                newListViewItem.Text = newListViewItem.Text & " - " & myRow("DscUndRef")
                            End If
                        End If
                        ' The twelve monthly columns and then the total become subitems in that
                        ' order, with nulls shown as 0.
                        newListViewItem.SubItems.Add(CDbl(If(myRow.IsNull("JanUndRef"), 0, myRow("JanUndRef"))).ToDecimal)
                        newListViewItem.SubItems.Add(CDbl(If(myRow.IsNull("FevUndRef"), 0, myRow("FevUndRef"))).ToDecimal)
                        newListViewItem.SubItems.Add(CDbl(If(myRow.IsNull("MarUndRef"), 0, myRow("MarUndRef"))).ToDecimal)
                        newListViewItem.SubItems.Add(CDbl(If(myRow.IsNull("AbrUndRef"), 0, myRow("AbrUndRef"))).ToDecimal)
                        newListViewItem.SubItems.Add(CDbl(If(myRow.IsNull("MaiUndRef"), 0, myRow("MaiUndRef"))).ToDecimal)
                        newListViewItem.SubItems.Add(CDbl(If(myRow.IsNull("JunUndRef"), 0, myRow("JunUndRef"))).ToDecimal)
                        newListViewItem.SubItems.Add(CDbl(If(myRow.IsNull("JulUndRef"), 0, myRow("JulUndRef"))).ToDecimal)
                        newListViewItem.SubItems.Add(CDbl(If(myRow.IsNull("AgoUndRef"), 0, myRow("AgoUndRef"))).ToDecimal)
                        newListViewItem.SubItems.Add(CDbl(If(myRow.IsNull("SetUndRef"), 0, myRow("SetUndRef"))).ToDecimal)
                        newListViewItem.SubItems.Add(CDbl(If(myRow.IsNull("OutUndRef"), 0, myRow("OutUndRef"))).ToDecimal)
                        newListViewItem.SubItems.Add(CDbl(If(myRow.IsNull("NovUndRef"), 0, myRow("NovUndRef"))).ToDecimal)
                        newListViewItem.SubItems.Add(CDbl(If(myRow.IsNull("DezUndRef"), 0, myRow("DezUndRef"))).ToDecimal)
                        newListViewItem.SubItems.Add(CDbl(If(myRow.IsNull("TotUndRef"), 0, myRow("TotUndRef"))).ToDecimal)
                        ' A stored flag is used as is. A row with no flag but a real key has True
                        ' saved through GravarImpParamManual and appears checked. A row with
                        ' neither stays unchecked.
                        If Not myRow.IsNull("FlgTipInd") Then
                            newListViewItem.Checked = myRow("FlgTipInd")
                        ElseIf newListViewItem.Tag <> -1 Then
                            GravarImpParamManual(newListViewItem.Tag, True)
                            newListViewItem.Checked = True
                        End If
                        ' flgTodos stays True only if every item is checked, and flgAlgum becomes
                        ' True once any item is.
                        If newListViewItem.Checked Then
                            flgAlgum = True
                        Else
                            flgTodos = False
                        End If
                        listNewLVItem.Add(newListViewItem)
                    Next
                    ' Items are added in one batch after the loop, so an exception on any row
                    ' leaves the list empty.
                    LVParametros.Items.AddRange(listNewLVItem.ToArray)
                Catch ex As System.Exception
                    Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            DBTabela.Clear()
        End Using

        'Ordenar listview
        With Me.LVParametros
            ' The sorter is reattached only now, so the full list is sorted once.
            .ListViewItemSorter = CSParametros
            .Sort()
            If .Items.Count Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                Me.StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1223")
                ' All checked gives 0, none checked gives 1, and a mix gives 6. For example, three
                ' items with two checked leave flgTodos False and flgAlgum True, so ImpParamManual
                ' becomes 6.
                If flgTodos <> flgAlgum Then
                    ImpParamManual = 6
                ElseIf flgTodos And flgAlgum Then
                    ImpParamManual = 0
                Else
                    ImpParamManual = 1
                End If
            Else
                ' An empty list is treated the same as none checked.
                ImpParamManual = 1
                Me.StatusLabel.Text = ""
            End If
            .Focus()
            .Select()
        End With

        Funções.RedimListView(Me.LVParametros)
        Me.VerificarMenuAnalises()

        Me.Cursor = Cursors.Default
    End Sub


    Public Sub ExcluirParametroManual()
        Dim Apagar As String
        Dim Index As Integer
        With Me.LVParametros
            If .SelectedItems.Count Then
                If MsgBox(Funções.LoadString("F1229") & ": " & .SelectedItems.Item(0).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' The Tag set during loading supplies the UltUndRef key of the record to
                    ' delete.
                    Apagar = "DELETE FROM UnidadeVal WHERE UltUndRef = " & .SelectedItems.Item(0).Tag
                    ' The item leaves the list only if the database delete reports success.
                    If Funções.BDDelete(Apagar) Then
                        Index = .SelectedItems.Item(0).Index
                        .Items.RemoveAt(Index)
                        If .Items.Count Then
                            Me.StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1223")
                            ' Selection moves to the item now at the deleted one's index, or to
                            ' the last item. Deleting index 2 of 3 leaves 2 items, so Index clamps
                            ' to 1.
                            If .Items.Count <= Index Then Index = .Items.Count - 1
                            .Items.Item(Index).Selected = True
                            .Items.Item(Index).Focused = True
                        Else
                            Me.StatusLabel.Text = ""
                        End If
                    End If
                End If
            End If
            .Select()
            .Focus()
        End With

    End Sub

End Class
