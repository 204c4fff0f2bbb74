' Lets the user pick maintenance work types in a dialog and adds each newly chosen type as a blank
' row in the indicator list. The bold TOTAL and MEDIA summary rows are taken out first. The list
' is then sorted with CSIndicador while only ordinary rows are present. The summary rows are
' blanked and put back at the end. One rule, driven by CBPeriodo and CBResultado, sets both how
' many blank columns each new row gets and which columns are cleared on the summary rows. The
' method ends by calling ActualizarItensListagem and then ActualizarValoresListagem on the rebuilt
' list.
Imports ObsaRen
Imports GalteTra
Imports VB = Microsoft.VisualBasic

Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

    Public Sub SeleccionarTipoManutencao()

        ' A summary row is recognised only when three things match together: its Tag, its text
        ' equal to the uppercased localized string, and a bold font. A row matching just one of
        ' these is not picked up. Either result is Nothing when the list has no such row.
        Dim ItemMedia = LVIndicador.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = "MEDIA" And X.Text = Funções.LoadString("F1905").ToUpper And X.Font.Style = FontStyle.Bold)
        Dim ItemTotal = LVIndicador.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = "TOTAL" And X.Text = Funções.LoadString("F0100").ToUpper And X.Font.Style = FontStyle.Bold)

        ' The dialog is taken from Principal rather than created here, so every call sets each
        ' flag it relies on.
        Dim SelTiposTrabalhos = Principal.SelTiposTrabalhos
        With SelTiposTrabalhos
            'Execução de Trabalho'
            .Parametrização = False
            .TipoManut = True
            .MultiTiposTrabalhos = True
            ' Preselects the level-1 entry that matches the first selected row's Tag. With no
            ' selection or an empty Tag, Nível1 is not touched.
            If LVIndicador.SelectedItems.Count <> 0 Then
                If LVIndicador.SelectedItems(0).Tag <> "" Then
                    .Nível1 = LVIndicador.SelectedItems(0).Tag
                End If
            End If
            ' Cancelling exits before the summary rows are removed, so the list stays as it was.
            If .ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        End With

        ' The summary rows come out so they are not sorted in among the work-type rows. They are
        ' re-added only after sorting.
        If ItemTotal IsNot Nothing Then
            LVIndicador.Items.Remove(ItemTotal)
        End If
        If ItemMedia IsNot Nothing Then
            LVIndicador.Items.Remove(ItemMedia)
        End If

        ' Append new Item
        'como está-se a utilizar a variavel  CSIndicador para ordenar os ITEMS nUMa dada COLUNA,
        ' não se pode decarar como listViewSorter no RegIndSimples.designer
        LVIndicador.ListViewItemSorter = CSIndicador
        ' Only level-1 nodes with a non-empty Tag become rows.
        For Each Nó1 As TreeNode In SelTiposTrabalhos.TVParam.SelectedNodes.Cast(Of TreeNode).Where(Function(X) X.Tag <> "" And X.Level = 1)
            Dim Item1 = LVIndicador.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = Nó1.Tag)
            ' A node whose Tag is already on a row is skipped. Choosing an existing type again
            ' adds no duplicate and leaves that row's values untouched.
            If Item1 Is Nothing Then
                Dim Item2 As New ListViewItem With {.Tag = Nó1.Tag, .Text = Nó1.Text}

                ' Blank subitems pad the row to the list's column layout. Period 0 or 1 gives 12
                ' columns and period 2 gives 5. Results 0 to 2 add one more, and result 0 adds a
                ' second. Example: period 0 with result 0 gives 12 + 1 + 1 = 14 subitems after the
                ' text; period 2 with result 3 gives 5. Any other period index leaves the row with
                ' its text only.
                Select Case CBPeriodo.SelectedIndex
                    Case 0, 1
                        Item2.SubItems.Add("")
                        Item2.SubItems.Add("")
                        Item2.SubItems.Add("")
                        Item2.SubItems.Add("")
                        Item2.SubItems.Add("")
                        Item2.SubItems.Add("")
                        Item2.SubItems.Add("")
                        Item2.SubItems.Add("")
                        Item2.SubItems.Add("")
                        Item2.SubItems.Add("")
                        Item2.SubItems.Add("")
                        Item2.SubItems.Add("")
                        If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then Item2.SubItems.Add("")
                        If CBResultado.SelectedIndex = 0 Then Item2.SubItems.Add("")

                    Case 2
                        Item2.SubItems.Add("")
                        Item2.SubItems.Add("")
                        Item2.SubItems.Add("")
                        Item2.SubItems.Add("")
                        Item2.SubItems.Add("")
                        If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then Item2.SubItems.Add("")
                        If CBResultado.SelectedIndex = 0 Then Item2.SubItems.Add("")

                End Select

                ' Every added row is selected and scrolled into view, so several new types can end
                ' up selected together.
                With LVIndicador.Items.Add(Item2)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With

                ' The apply button is enabled only when at least one row was actually added.
                Aplicar.Enabled = True
            End If

        Next
        ' Sorting runs before the summary rows return. The sorter is then cleared so rows added
        ' afterwards are appended at the bottom instead of being ordered with the rest.
        LVIndicador.Sort()
        LVIndicador.ListViewItemSorter = Nothing

        'Adicionar a linha "TOTAL DE INDICADORES"', linhas dos ITEMS TOTAIS, ------------------------------------------
        'adicionadas no ínicio do preenchimento COMO TODOS OS ITEMS (apara linhas de "valor de indicador") ao objecto LVIndicador 
        If ItemTotal IsNot Nothing Then
            'Adicionar a linha "TOTAL DE INDICADORES" 
            Select Case CBPeriodo.SelectedIndex
                ' Clears text and Tag over the same column range the new rows received, following
                ' the period and result rules above. This assumes the total row already has that
                ' many subitems, since a shorter row would make the indexing fail.
                Case 0, 1
                    With ItemTotal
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
                ' Period 2 layout: columns 1 to 5, then column 6 for results 0 to 2 and column 7
                ' for result 0 only. For example, result 1 clears columns 1 to 6.
                Case 2
                    With ItemTotal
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

            ' The row is added after the sorter was cleared, so the total row lands after every
            ' work-type row.
            LVIndicador.Items.Add(ItemTotal)
        End If

        'Adicionar a linha "VALOR MEDIO DO PERIODO - parte 1 
        If ItemMedia IsNot Nothing Then
            'Adicionar a linha "VALOR MEDIO DO PERIODO - parte 2 
            Select Case CBPeriodo.SelectedIndex
                ' Same clearing as for the total row, applied to the average row with the
                ' identical column ranges.
                Case 0, 1
                    With ItemMedia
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
                    With ItemMedia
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

            ' The row is appended after the total row, so when both exist the average row is last.
            LVIndicador.Items.Add(ItemMedia)
        End If

        ' Both refreshes run on the rebuilt list with the summary rows back in place, items first
        ' and then values.
        ActualizarItensListagem()
        ActualizarValoresListagem()

    End Sub


End Class
