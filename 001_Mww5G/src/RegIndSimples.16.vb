' Lets the user pick cost centres in a shared selection dialog and adds each newly chosen one as a
' blank row of the indicator list. The two bold summary rows are taken out before the new rows are
' inserted and sorted, then blanked and appended again so they stay below the regular rows. The
' number of empty columns given to each new row, and cleared in each summary row, follows the
' period and result combo selections, so the two layouts must agree. Once the list has changed,
' ActualizarItensListagem and then ActualizarValoresListagem are called.
Imports ObsaRen.Functions
Imports ObsaRen

Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing changes unless the dialog returns OK, so a cancel leaves the list and its summary
    ''' rows untouched.
    ''' </summary>
    Sub SeleccionarCentroCusto()

        ' A summary row is found by tag, upper-cased localized caption and bold font together,
        ' which keeps a regular row that shares the tag from matching; Nothing here simply means
        ' that summary row is absent.
        Dim TotalItem As ListViewItem = Me.LVIndicador.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = "MEDIA" And X.Text = Funções.LoadString("F1905").ToUpper And X.Font.Style = FontStyle.Bold)
        Dim TotalItem1 As ListViewItem = Me.LVIndicador.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = "TOTAL" And X.Text = Funções.LoadString("F0100").ToUpper And X.Font.Style = FontStyle.Bold)

        ' The dialog instance is held by Principal and shared, so its flags are reset on every
        ' call instead of depending on a previous caller's settings.
        With Principal.SelCCustoIndicador
            .Filtro = True
            .Parametrização = False
            .MultiCentrosCusto = True


            If Me.LVIndicador.SelectedItems.Count <> 0 Then
                ' A selected row with a non-empty tag is passed in as Nível1; summary rows also
                ' carry tags, so they are passed too.
                If Me.LVIndicador.SelectedItems(0).Tag <> "" Then .Nível1 = Me.LVIndicador.SelectedItems(0).Tag
            End If
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' Summary rows come out before the sorter is attached, so they cannot be sorted in
                ' among the cost-centre rows.
                If TotalItem1 IsNot Nothing Then Me.LVIndicador.Items.Remove(TotalItem1)
                If TotalItem IsNot Nothing Then Me.LVIndicador.Items.Remove(TotalItem)

                ' While a sorter is assigned, rows added to the list are ordered by CSIndicador.
                Me.LVIndicador.ListViewItemSorter = Me.CSIndicador
                ' Only tree nodes with a non-empty tag are taken, and the tag serves as the key
                ' that links a row to its node.
                For Each node As TreeNode In .TVParam.SelectedNodes.Cast(Of TreeNode).Where(Function(X) X.Tag <> "")
                    ' A node whose tag already has a row is skipped, so choosing the same centre
                    ' twice adds no duplicate.
                    If Me.LVIndicador.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = node.Tag) Is Nothing Then
                        Dim Item As Object = New System.Windows.Forms.ListViewItem() With {.Tag = node.Tag, .Text = node.Text}
                        ' Each new row gets blank cells in the shape of the current layout; for
                        ' any other period index it gets no sub-items beyond its caption.
                        Select Case Me.CBPeriodo.SelectedIndex
                            Case 0, 1
                                Item.SubItems.Add("")
                                Item.SubItems.Add("")
                                Item.SubItems.Add("")
                                Item.SubItems.Add("")
                                Item.SubItems.Add("")
                                Item.SubItems.Add("")
                                Item.SubItems.Add("")
                                Item.SubItems.Add("")
                                Item.SubItems.Add("")
                                Item.SubItems.Add("")
                                Item.SubItems.Add("")
                                Item.SubItems.Add("")
                                ' For result indexes 0 to 2 one more column is added, and index 0
                                ' adds a second. For example, period 0 with result 1 gives 12 + 1
                                ' = 13 sub-items after the caption.
                                If Me.CBResultado.SelectedIndex = 0 Or Me.CBResultado.SelectedIndex = 1 Or Me.CBResultado.SelectedIndex = 2 Then
                                    Item.SubItems.Add("")
                                End If

                                If Me.CBResultado.SelectedIndex = 0 Then
                                    Item.SubItems.Add("")
                                End If
                            ' The shorter layout has 5 base columns, plus the same one or two
                            ' extra columns chosen by the result index.
                            Case 2
                                Item.SubItems.Add("")
                                Item.SubItems.Add("")
                                Item.SubItems.Add("")
                                Item.SubItems.Add("")
                                Item.SubItems.Add("")
                                If Me.CBResultado.SelectedIndex = 0 Or Me.CBResultado.SelectedIndex = 1 Or Me.CBResultado.SelectedIndex = 2 Then
                                    Item.SubItems.Add("")
                                End If
                                If Me.CBResultado.SelectedIndex = 0 Then
                                    Item.SubItems.Add("")
                                End If
                        End Select

                        ' Item is rebound to the row the list returns, so the selection and
                        ' scrolling below act on the row as stored.
                        Item = Me.LVIndicador.Items.Add(Item)
                        If Item IsNot Nothing Then
                            Item.Selected = True
                            Item.Focused = True

                            Item.EnsureVisible()

                        End If
                        ' Aplicar is enabled only once at least one new row has actually been
                        ' added.
                        Me.Aplicar.Enabled = True

                    End If
                Next
                ' One explicit sort puts the new and old cost-centre rows in order; the sorter is
                ' cleared right after, so later additions are appended rather than placed by the
                ' comparer.
                Me.LVIndicador.Sort()
                Me.LVIndicador.ListViewItemSorter = Nothing
                ' Cleared columns match the layout of the new rows: 1 to 12 plus 13 and 14 by
                ' result index, or 1 to 5 plus 6 and 7. For period 2 with result 0, cells 1 to 7
                ' are blanked. A summary row built for a wider layout than the current one keeps
                ' values in the columns past that range.
                If TotalItem1 IsNot Nothing Then
                    Select Case Me.CBPeriodo.SelectedIndex
                        Case 0, 1
                            With TotalItem1
                                .SubItems(1).Tag = "" : .SubItems(1).Text = ""
                                .SubItems(2).Tag = "" : .SubItems(2).Text = ""
                                .SubItems(3).Tag = "" : .SubItems(3).Text = ""
                                .SubItems(4).Tag = "" : .SubItems(4).Text = ""
                                .SubItems(5).Tag = "" : .SubItems(5).Text = ""
                                .SubItems(6).Tag = "" : .SubItems(6).Text = ""
                                .SubItems(7).Tag = "" : .SubItems(7).Text = ""
                                .SubItems(8).Tag = "" : .SubItems(8).Text = ""
                                .SubItems(9).Tag = "" : .SubItems(9).Text = ""
                                .SubItems(10).Tag = "" : .SubItems(10).Text = ""
                                .SubItems(11).Tag = "" : .SubItems(11).Text = ""
                                .SubItems(12).Tag = "" : .SubItems(12).Text = ""
                                If Me.CBResultado.SelectedIndex = 0 Or Me.CBResultado.SelectedIndex = 1 Or Me.CBResultado.SelectedIndex = 2 Then
                                    .SubItems(13).Tag = "" : .SubItems(13).Text = ""
                                End If
                                If Me.CBResultado.SelectedIndex = 0 Then
                                    .SubItems(14).Tag = "" : .SubItems(14).Text = ""
                                End If
                            End With
                        ' Tags are cleared along with the text, so whatever a cell held before is
                        ' gone until the listing is recalculated.
                        Case 2
                            With TotalItem1
                                .SubItems(1).Tag = "" : .SubItems(1).Text = ""
                                .SubItems(2).Tag = "" : .SubItems(2).Text = ""
                                .SubItems(3).Tag = "" : .SubItems(3).Text = ""
                                .SubItems(4).Tag = "" : .SubItems(4).Text = ""
                                .SubItems(5).Tag = "" : .SubItems(5).Text = ""
                                If Me.CBResultado.SelectedIndex = 0 Or Me.CBResultado.SelectedIndex = 1 Or Me.CBResultado.SelectedIndex = 2 Then
                                    .SubItems(6).Tag = "" : .SubItems(6).Text = ""
                                End If
                                If Me.CBResultado.SelectedIndex = 0 Then
                                    .SubItems(7).Tag = "" : .SubItems(7).Text = ""
                                End If
                            End With
                    End Select
                    ' Appended after the sort with no sorter set, so the TOTAL row lands below
                    ' every cost-centre row.
                    Me.LVIndicador.Items.Add(TotalItem1)
                End If
                ' The MEDIA row is appended after the TOTAL row, so it ends up as the last line of
                ' the list.
                If TotalItem IsNot Nothing Then
                    Select Case Me.CBPeriodo.SelectedIndex
                        Case 0, 1
                            With TotalItem
                                .SubItems(1).Tag = "" : .SubItems(1).Text = ""
                                .SubItems(2).Tag = "" : .SubItems(2).Text = ""
                                .SubItems(3).Tag = "" : .SubItems(3).Text = ""
                                .SubItems(4).Tag = "" : .SubItems(4).Text = ""
                                .SubItems(5).Tag = "" : .SubItems(5).Text = ""
                                .SubItems(6).Tag = "" : .SubItems(6).Text = ""
                                .SubItems(7).Tag = "" : .SubItems(7).Text = ""
                                .SubItems(8).Tag = "" : .SubItems(8).Text = ""
                                .SubItems(9).Tag = "" : .SubItems(9).Text = ""
                                .SubItems(10).Tag = "" : .SubItems(10).Text = ""
                                .SubItems(11).Tag = "" : .SubItems(11).Text = ""
                                .SubItems(12).Tag = "" : .SubItems(12).Text = ""
                                If Me.CBResultado.SelectedIndex = 0 Or Me.CBResultado.SelectedIndex = 1 Or Me.CBResultado.SelectedIndex = 2 Then
                                    .SubItems(13).Tag = "" : .SubItems(13).Text = ""
                                End If
                                If Me.CBResultado.SelectedIndex = 0 Then
                                    .SubItems(14).Tag = "" : .SubItems(14).Text = ""
                                End If
                            End With
                        Case 2
                            With TotalItem
                                .SubItems(1).Tag = "" : .SubItems(1).Text = ""
                                .SubItems(2).Tag = "" : .SubItems(2).Text = ""
                                .SubItems(3).Tag = "" : .SubItems(3).Text = ""
                                .SubItems(4).Tag = "" : .SubItems(4).Text = ""
                                .SubItems(5).Tag = "" : .SubItems(5).Text = ""
                                If Me.CBResultado.SelectedIndex = 0 Or Me.CBResultado.SelectedIndex = 1 Or Me.CBResultado.SelectedIndex = 2 Then
                                    .SubItems(6).Tag = "" : .SubItems(6).Text = ""
                                End If
                                If Me.CBResultado.SelectedIndex = 0 Then
                                    .SubItems(7).Tag = "" : .SubItems(7).Text = ""
                                End If
                            End With
                    End Select
                    Me.LVIndicador.Items.Add(TotalItem)
                End If
                ' Both refreshes run only after the rows and the blanked summary rows are back in
                ' the list, and ActualizarItensListagem runs before ActualizarValoresListagem.
                ActualizarItensListagem()
                ActualizarValoresListagem()

            End If
        End With
    End Sub
End Class
