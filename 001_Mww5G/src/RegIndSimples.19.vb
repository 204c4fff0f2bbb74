' Adds the systems picked in the shared system-selection dialog as rows of the indicator list,
' while keeping the bold total and average rows at the bottom. SeleccionarSistema finds those two
' summary rows and opens Principal.SelSistemas set up for filtered multi-system picking. On OK it
' detaches the summary rows, appends one row per newly chosen node with blank value cells sized by
' the period and result combos, sorts, and re-attaches the summary rows with their cells cleared.
' It ends by calling ActualizarItensListagem and then ActualizarValoresListagem, once the list has
' its final shape.
Imports ObsaRen
Imports ObsaRen.FCL
Imports ObsaRen.DLL
Imports System.Data.OleDb
Imports WindowsControl

Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form
#Region "Declarações"
#End Region
#Region "Funções"
    ''' <summary>
    ''' Runs the whole pick-and-append cycle; if the dialog is not confirmed with OK, the list, its
    ''' sorter and the Aplicar button are left exactly as they were.
    ''' </summary>
    Sub SeleccionarSistema()
        ' A summary row must match all three tests: tag, the uppercased localized caption, and
        ' bold font. A plain row with the same text is therefore never taken. FirstOrDefault
        ' yields Nothing when the row is absent, and every later step on IT or ITT is skipped in
        ' that case.
        Dim IT As ListViewItem = (From item As ListViewItem In LVIndicador.Items Where CType(item.Tag = "MEDIA" And item.Text = Funções.LoadString("F1905").ToUpper And item.Font.Style = FontStyle.Bold, Boolean)).FirstOrDefault
        Dim ITT As ListViewItem = (From item As ListViewItem In LVIndicador.Items Where CType(item.Tag = "TOTAL" And item.Text = Funções.LoadString("F0100").ToUpper And item.Font.Style = FontStyle.Bold, Boolean)).FirstOrDefault
        With Principal.SelSistemas
            .Filtro = True
            .Parametrização = False
            .MultiSistemas = True
            ' The nested Ifs keep SelectedItems(0) from being read on an empty selection; Nível1
            ' is preset only from a selected row with a non-empty Tag.
            If LVIndicador.SelectedItems.Count <> 0 Then If LVIndicador.SelectedItems(0).Tag <> "" Then .Nível1 = LVIndicador.SelectedItems(0).Tag
            If .ShowDialog = DialogResult.OK Then
                ' The summary rows are taken out before sorting so the sorter cannot place them
                ' among the system rows; they are appended again after the sort.
                If ITT IsNot Nothing Then LVIndicador.Items.Remove(ITT)
                If IT IsNot Nothing Then LVIndicador.Items.Remove(IT)
                ' CSIndicador is installed only for this batch and removed again after the sort
                ' below.
                LVIndicador.ListViewItemSorter = CSIndicador
                For Each SelNode As TreeNode In .TVParam.SelectedNodes
                    ' Nodes whose Tag already exists in the list are skipped, so re-picking a
                    ' system keeps its current row and values and creates no duplicate.
                    If (From item As ListViewItem In LVIndicador.Items Where item.Tag = SelNode.Tag).FirstOrDefault Is Nothing Then
                        ' LVI is late-bound as Object and is reused below to hold the item
                        ' returned by Items.Add.
                        Dim LVI As Object = New ListViewItem With {.Tag = SelNode.Tag, .Text = SelNode.Text}
                        ' The period combo fixes the cell count: index 0 or 1 gives twelve period
                        ' cells, index 2 gives five. Any other index adds no cells at all.
                        Select Case CBPeriodo.SelectedIndex
                            Case 0, 1
                                LVI.SubItems.Add("")
                                LVI.SubItems.Add("")
                                LVI.SubItems.Add("")
                                LVI.SubItems.Add("")
                                LVI.SubItems.Add("")
                                LVI.SubItems.Add("")
                                LVI.SubItems.Add("")
                                LVI.SubItems.Add("")
                                LVI.SubItems.Add("")
                                LVI.SubItems.Add("")
                                LVI.SubItems.Add("")
                                LVI.SubItems.Add("")
                                ' Result index 0 adds both extra cells, 1 only the first, 2 only
                                ' the second. For example, period 0 with result 0 gives 14
                                ' subitems after the text, indexes 1 to 14.
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Then LVI.SubItems.Add("")
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then LVI.SubItems.Add("")
                            Case 2
                                LVI.SubItems.Add("")
                                LVI.SubItems.Add("")
                                LVI.SubItems.Add("")
                                LVI.SubItems.Add("")
                                LVI.SubItems.Add("")
                                ' Same rule for the five-cell layout: period 2 with result 1 gives
                                ' six subitems, indexes 1 to 6.
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Then LVI.SubItems.Add("")
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then LVI.SubItems.Add("")
                        End Select
                        ' Each new row is selected, focused and scrolled into view as it is added.
                        LVI = LVIndicador.Items.Add(LVI)
                        If LVI IsNot Nothing Then
                            LVI.Selected = True
                            LVI.Focused = True
                            LVI.EnsureVisible()
                        End If
                        ' Aplicar is enabled only when at least one row was actually added, not
                        ' when every picked system was already listed.
                        Aplicar.Enabled = True
                    End If
                Next
                LVIndicador.Sort()
                ' Clearing the sorter makes the later Items.Add calls append at the end instead of
                ' sorting the summary rows back into the list.
                LVIndicador.ListViewItemSorter = Nothing
                ' The total row's cells are blanked in both Tag and Text, following the same index
                ' layout as new rows. Cell 13 is cleared for result 0, 1 or 2, and cell 14 only
                ' for result 0. The row must already hold that many subitems.
                If ITT IsNot Nothing Then
                    Select Case CBPeriodo.SelectedIndex
                        Case 0, 1
                            With ITT
                                .SubItems(1).Tag = ""
                                .SubItems(1).Text = ""
                                .SubItems(2).Tag = ""
                                .SubItems(2).Text = ""
                                .SubItems(3).Tag = ""
                                .SubItems(3).Text = ""
                                .SubItems(4).Tag = ""
                                .SubItems(4).Text = ""
                                .SubItems(5).Tag = ""
                                .SubItems(5).Text = ""
                                .SubItems(6).Tag = ""
                                .SubItems(6).Text = ""
                                .SubItems(7).Tag = ""
                                .SubItems(7).Text = ""
                                .SubItems(8).Tag = ""
                                .SubItems(8).Text = ""
                                .SubItems(9).Tag = ""
                                .SubItems(9).Text = ""
                                .SubItems(10).Tag = ""
                                .SubItems(10).Text = ""
                                .SubItems(11).Tag = ""
                                .SubItems(11).Text = ""
                                .SubItems(12).Tag = ""
                                .SubItems(12).Text = ""
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                                    .SubItems(13).Tag = ""
                                    .SubItems(13).Text = ""
                                End If
                                If CBResultado.SelectedIndex = 0 Then
                                    .SubItems(14).Tag = ""
                                    .SubItems(14).Text = ""
                                End If
                            End With
                        ' In the five-cell layout, cell 6 is cleared for result 0 to 2 and cell 7
                        ' only for result 0. For example, period 2 with result 0 clears indexes 1
                        ' to 7.
                        Case 2
                            With ITT
                                .SubItems(1).Tag = ""
                                .SubItems(1).Text = ""
                                .SubItems(2).Tag = ""
                                .SubItems(2).Text = ""
                                .SubItems(3).Tag = ""
                                .SubItems(3).Text = ""
                                .SubItems(4).Tag = ""
                                .SubItems(4).Text = ""
                                .SubItems(5).Tag = ""
                                .SubItems(5).Text = ""
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                                    .SubItems(6).Tag = ""
                                    .SubItems(6).Text = ""
                                End If
                                If CBResultado.SelectedIndex = 0 Then
                                    .SubItems(7).Tag = ""
                                    .SubItems(7).Text = ""
                                End If
                            End With
                    End Select
                    ' The total row goes back first, so the two summary rows end the list in the
                    ' order total, then average.
                    LVIndicador.Items.Add(ITT)
                End If
                ' The average row gets the same clearing as the total row, using the same period
                ' and result indexes.
                If IT IsNot Nothing Then
                    Select Case CBPeriodo.SelectedIndex
                        Case 0, 1
                            With IT
                                .SubItems(1).Tag = ""
                                .SubItems(1).Text = ""
                                .SubItems(2).Tag = ""
                                .SubItems(2).Text = ""
                                .SubItems(3).Tag = ""
                                .SubItems(3).Text = ""
                                .SubItems(4).Tag = ""
                                .SubItems(4).Text = ""
                                .SubItems(5).Tag = ""
                                .SubItems(5).Text = ""
                                .SubItems(6).Tag = ""
                                .SubItems(6).Text = ""
                                .SubItems(7).Tag = ""
                                .SubItems(7).Text = ""
                                .SubItems(8).Tag = ""
                                .SubItems(8).Text = ""
                                .SubItems(9).Tag = ""
                                .SubItems(9).Text = ""
                                .SubItems(10).Tag = ""
                                .SubItems(10).Text = ""
                                .SubItems(11).Tag = ""
                                .SubItems(11).Text = ""
                                .SubItems(12).Tag = ""
                                .SubItems(12).Text = ""
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                                    .SubItems(13).Tag = ""
                                    .SubItems(13).Text = ""
                                End If
                                If CBResultado.SelectedIndex = 0 Then
                                    .SubItems(14).Tag = ""
                                    .SubItems(14).Text = ""
                                End If
                            End With
                        Case 2
                            With IT
                                .SubItems(1).Tag = ""
                                .SubItems(1).Text = ""
                                .SubItems(2).Tag = ""
                                .SubItems(2).Text = ""
                                .SubItems(3).Tag = ""
                                .SubItems(3).Text = ""
                                .SubItems(4).Tag = ""
                                .SubItems(4).Text = ""
                                .SubItems(5).Tag = ""
                                .SubItems(5).Text = ""
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                                    .SubItems(6).Tag = ""
                                    .SubItems(6).Text = ""
                                End If
                                If CBResultado.SelectedIndex = 0 Then
                                    .SubItems(7).Tag = ""
                                    .SubItems(7).Text = ""
                                End If
                            End With
                    End Select
                    ' Added last, so the average row stays as the final row of the list.
                    LVIndicador.Items.Add(IT)
                End If
                ' Both calls come only after the summary rows are back in place, so they see the
                ' finished row order and the new blank cells.
                Me.ActualizarItensListagem()
                Me.ActualizarValoresListagem()
            End If
        End With
    End Sub
#End Region
End Class
