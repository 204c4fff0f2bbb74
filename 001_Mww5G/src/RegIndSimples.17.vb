' Adds clients picked in a multi-select client dialog as rows of the indicator list, keeping the
' bold average and total summary rows at the bottom. The method first finds those summary rows and
' takes them out while the new client rows are added and sorted. It then blanks their cells and
' appends them again. How many value columns new rows get, and which summary cells are blanked,
' follows the period and result combo boxes. The two refresh calls at the end run once every row
' is back in place.
Imports CrystalDecisions.CrystalReports.Engine

Imports GalteTra
Imports ObsaRen

Imports WindowsControl.MessageBoxMWW
Imports System.Data.SqlClient

Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

    Public Sub SeleccionarCliente()

        ' The average summary row is matched on three things at once: Tag "MEDIA", text equal to
        ' the upper-cased localized string, and a bold font. FirstOrDefault gives Nothing when the
        ' list has no such row.
        Dim Anterior1 As ListViewItem = LVIndicador.Items.Cast(Of ListViewItem)( _
        ).Where(Function(X) X.Tag = _
        "MEDIA" And X.Text = _
        Funções.LoadString("F1905").ToUpper And X.Font.Style = _
        FontStyle.Bold).FirstOrDefault

        ' Same three-part test for the total summary row, tagged "TOTAL".
        Dim Anterior2 As ListViewItem = LVIndicador.Items.Cast(Of ListViewItem)( _
        ).Where(Function(X) X.Tag = _
        "TOTAL" And X.Text = _
        Funções.LoadString("F0100").ToUpper And X.Font.Style = _
        FontStyle.Bold).FirstOrDefault

        With Principal.SelCliente
            .Filtro = True
            .Parametrização = False
            .MultiCliente = True
            ' Client rows hold the client code in Tag, so the highlighted row's code is handed to
            ' the dialog as its current item. A highlighted row with an empty Tag passes nothing.
            If LVIndicador.SelectedItems.Count <> 0 AndAlso LVIndicador.SelectedItems(0).Tag <> "" Then
                .Item = LVIndicador.SelectedItems(0).Tag
            End If
            ' Everything below runs only when the dialog returns OK; on cancel the list is left as
            ' it was.
            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                ' Summary rows are pulled out before client rows are added and sorted, so the
                ' comparer never places them among clients. They are appended again further down.
                If Not Anterior2 Is Nothing Then LVIndicador.Items.Remove(Anterior2)
                If Not Anterior1 Is Nothing Then LVIndicador.Items.Remove(Anterior1)

                ' While CSIndicador is assigned, the list orders its items with that comparer.
                LVIndicador.ListViewItemSorter = CSIndicador

                For Each ItemCliente As ListViewItem In .LVParam.SelectedItems
                    ' A client whose code already equals some row's Tag is skipped, so picking an
                    ' existing client again adds no duplicate row.
                    If LVIndicador.Items.Cast(Of ListViewItem)( _
                    ).Where(Function(X) X.Tag = ItemCliente.Text).FirstOrDefault Is Nothing Then
                        ' The dialog row's code becomes Tag, and its subitem 1 supplies the text
                        ' after the code, giving "code - name". Declared Object, so the member
                        ' calls below are late bound.
                        Dim NovoItem As Object = New ListViewItem With {.Tag = ItemCliente.Text, .Text = ItemCliente.Text & " - " & ItemCliente.SubItems(1).Text}
                        ' One blank subitem is added per value column. Example: period 0 with
                        ' result 0 adds 12+1+1 = 14, so SubItems runs from index 0 to 14. Period 2
                        ' with result 1 adds 5+1 = 6, indices 0 to 6. Any other period index adds
                        ' no columns.
                        Select Case CBPeriodo.SelectedIndex
                            Case 0, 1
                                NovoItem.SubItems.Add("")
                                NovoItem.SubItems.Add("")
                                NovoItem.SubItems.Add("")
                                NovoItem.SubItems.Add("")
                                NovoItem.SubItems.Add("")
                                NovoItem.SubItems.Add("")
                                NovoItem.SubItems.Add("")
                                NovoItem.SubItems.Add("")
                                NovoItem.SubItems.Add("")
                                NovoItem.SubItems.Add("")
                                NovoItem.SubItems.Add("")
                                NovoItem.SubItems.Add("")
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                                    NovoItem.SubItems.Add("")
                                End If
                                If CBResultado.SelectedIndex = 0 Then
                                    NovoItem.SubItems.Add("")
                                End If
                            Case 2
                                NovoItem.SubItems.Add("")
                                NovoItem.SubItems.Add("")
                                NovoItem.SubItems.Add("")
                                NovoItem.SubItems.Add("")
                                NovoItem.SubItems.Add("")
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                                    NovoItem.SubItems.Add("")
                                End If
                                If CBResultado.SelectedIndex = 0 Then
                                    NovoItem.SubItems.Add("")
                                End If
                        End Select

                        ' Items.Add returns the item as inserted. It is selected, focused and
                        ' scrolled into view, so after the loop the last client added is visible.
                        NovoItem = LVIndicador.Items.Add(NovoItem)
                        If NovoItem IsNot Nothing Then
                            NovoItem.Selected = True
                            NovoItem.Focused = True
                            NovoItem.EnsureVisible()
                        End If

                        ' Aplicar is switched on only when at least one new client row was
                        ' actually added.
                        Aplicar.Enabled = True
                    End If
                Next

                LVIndicador.Sort()

                ' Clearing the sorter after the one explicit sort lets the summary rows, added
                ' next, stay at the end instead of being placed by the comparer.
                LVIndicador.ListViewItemSorter = Nothing

                ' The blanked indices mirror the columns counted above for the same period and
                ' result choices. Example: period 2 with result 0 clears subitems 1 to 7. Both Tag
                ' and Text are emptied, so no earlier figure stays in the row before the refresh
                ' calls below.
                If Not Anterior2 Is Nothing Then
                    Select Case CBPeriodo.SelectedIndex
                        Case 2
                            With Anterior2
                                .SubItems(1).Tag = "" : .SubItems(1).Text = ""
                                .SubItems(2).Tag = "" : .SubItems(2).Text = ""
                                .SubItems(3).Tag = "" : .SubItems(3).Text = ""
                                .SubItems(4).Tag = "" : .SubItems(4).Text = ""
                                .SubItems(5).Tag = "" : .SubItems(5).Text = ""
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                                    .SubItems(6).Tag = "" : .SubItems(6).Text = ""
                                End If
                                If CBResultado.SelectedIndex = 0 Then
                                    .SubItems(7).Tag = "" : .SubItems(7).Text = ""
                                End If
                            End With
                        ' For periods 0 and 1 the twelve fixed columns are cleared, plus 13 and 14
                        ' under the same result conditions used for new rows.
                        Case 0, 1
                            With Anterior2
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
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                                    .SubItems(13).Tag = "" : .SubItems(13).Text = ""
                                End If
                                If CBResultado.SelectedIndex = 0 Then
                                    .SubItems(14).Tag = "" : .SubItems(14).Text = ""
                                End If
                            End With
                    End Select
                    ' Total is appended before average, so the average row ends up as the very
                    ' last row.
                    LVIndicador.Items.Add(Anterior2)
                End If

                ' Same blanking for the average row, using the same index ranges as the total row.
                If Not Anterior1 Is Nothing Then
                    Select Case CBPeriodo.SelectedIndex
                        Case 2
                            With Anterior1
                                .SubItems(1).Tag = "" : .SubItems(1).Text = ""
                                .SubItems(2).Tag = "" : .SubItems(2).Text = ""
                                .SubItems(3).Tag = "" : .SubItems(3).Text = ""
                                .SubItems(4).Tag = "" : .SubItems(4).Text = ""
                                .SubItems(5).Tag = "" : .SubItems(5).Text = ""
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                                    .SubItems(6).Tag = "" : .SubItems(6).Text = ""
                                End If
                                If CBResultado.SelectedIndex = 0 Then
                                    .SubItems(7).Tag = "" : .SubItems(7).Text = ""
                                End If
                            End With
                        Case 0, 1
                            With Anterior1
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
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                                    .SubItems(13).Tag = "" : .SubItems(13).Text = ""
                                End If
                                If CBResultado.SelectedIndex = 0 Then
                                    .SubItems(14).Tag = "" : .SubItems(14).Text = ""
                                End If
                            End With
                    End Select
                    LVIndicador.Items.Add(Anterior1)

                End If

                ' Both refresh calls run only after every client row and both summary rows are
                ' back in the list, so they see the final row set.
                ActualizarItensListagem()
                ActualizarValoresListagem()

            End If
        End With

    End Sub

End Class
