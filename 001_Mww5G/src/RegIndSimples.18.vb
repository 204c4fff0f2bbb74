' Lets the user pick one or more objects from a selection dialog and adds each new one as a row of
' LVIndicador, while keeping the bold average and total summary rows at the bottom. The summary
' rows are found first and taken out of the list. New rows are then appended with blank cells
' whose count depends on CBPeriodo and CBResultado, and the list is sorted once with CSIndicador.
' The summary rows are put back with their cells cleared, and the two refresh routines run last.
' Nothing changes unless the dialog returns OK.
#Region "Option..."
Option Explicit On
#End Region

Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

#Region "Declarações Locais"

    '--------------------------------------------------------------------------------
    ' Referênciar as funções
    '--------------------------------------------------------------------------------

#End Region


#Region "Procedimentos Privados"

#Region "Objectos "
    ''' <summary>
    ''' Public entry point. Its result is the changed LVIndicador plus the enabled state of the
    ''' Aplicar button.
    ''' </summary>
    Public Sub SeleccionarObjecto()

        ' A summary row is matched only when its tag, its upper-cased text from Funções.LoadString
        ' and its bold font all agree, so an ordinary object row with the same text is not taken.
        ' Either lookup yields Nothing when the row is absent.
        Dim Item As ListViewItem = LVIndicador.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X As ListViewItem) X.Tag = "MEDIA" And X.Text = Funções.LoadString("F1905").ToUpper And X.Font.Style = FontStyle.Bold)
        Dim ItemTotal As ListViewItem = LVIndicador.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X As ListViewItem) X.Tag = "TOTAL" And X.Text = Funções.LoadString("F0100").ToUpper And X.Font.Style = FontStyle.Bold)

        ' Multi-selection is switched on before the dialog is shown, so the loop below can take
        ' several rows of LVParam at once.
        Dim frm2 As Param4 = Principal.SelObjectos
        frm2.MultiObjectos = True

        ' On Cancel or any result other than OK, the list, the summary rows and the Aplicar button
        ' are left exactly as they were.
        If frm2.ShowDialog = DialogResult.OK Then

            Dim itmX As Object
            ' The summary rows are removed before the new rows are added and sorted, so they are
            ' not sorted in among the object rows.
            If ItemTotal IsNot Nothing Then LVIndicador.Items.Remove(ItemTotal)
            If Item IsNot Nothing Then LVIndicador.Items.Remove(Item)
            ' The sorter is set only for the duration of this method and cleared after the single
            ' Sort call. That makes the later re-added summary rows go to the end instead of being
            ' re-sorted.
            LVIndicador.ListViewItemSorter = CSIndicador

            For Each origem As ListViewItem In frm2.LVParam.SelectedItems

                ' Duplicates are skipped by comparing each existing row's Tag with the picked
                ' object's first-column text. Picking an object that is already listed adds
                ' nothing and leaves Aplicar untouched.
                If LVIndicador.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X As ListViewItem) X.Tag = origem.Text) Is Nothing Then

                    ' The Tag keeps the bare object code used for the duplicate check. The visible
                    ' text joins that code and the second column of the dialog row with " - ".
                    itmX = New ListViewItem With {.Tag = origem.Text, .Text = origem.Text & " - " & origem.SubItems(1).Text}
                    ' The number of blank subitems must match the column layout the other routines
                    ' index by position. For example, monthly or quarterly with CBResultado index
                    ' 0 gives 12 + 2 = 14 subitems (15 cells). Annual with CBResultado index 3
                    ' gives only 5.
                    Select Case CBPeriodo.SelectedIndex
                        Case 0, 1   ' MENSAL ou TRIMESTRAL
                            itmX.SubItems.Add("") 'MEDIA *COLUMN1*
                            itmX.SubItems.Add("") 'TOTAL *COLUMN2*
                            itmX.SubItems.Add("") 'MOBILIZADO *COLUMN8*
                            itmX.SubItems.Add("") 'BENEFICIO *COLUMN9*
                            itmX.SubItems.Add("") 'ACTIVOS *COLUMN10*
                            itmX.SubItems.Add("") 'CAPITAL PROPRIO *COLUMN11*
                            itmX.SubItems.Add("") 'RESULTADO LIQUIDO *COLUMN12*
                            itmX.SubItems.Add("") 'VENDAS LIQUIDAS *COLUMN3*
                            itmX.SubItems.Add("") 'PASSIVOS *COLUMN4*
                            itmX.SubItems.Add("") 'VENDAS NORMAIS *COLUMN5*
                            itmX.SubItems.Add("") 'OUTRAS VENDAS *COLUMN6*
                            itmX.SubItems.Add("") 'DEDUÇÕES *COLUMN7*
                            ' Indices 0 to 2 add the volume column. Only index 0 also adds the
                            ' profit column. Any other index, or no selection (-1), adds neither.
                            If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                                itmX.SubItems.Add("") 'VOLUME DE NEGOCIOS *COLUMN13*
                            End If
                            If CBResultado.SelectedIndex = 0 Then
                                itmX.SubItems.Add("") 'LUCRO DO EXERCÍCIO
                            End If
                        ' The annual layout omits the seven monthly-only columns, so volume and
                        ' profit land at subitems 6 and 7 instead of 13 and 14.
                        Case 2      ' ANUAL
                            itmX.SubItems.Add("") 'MEDIA *COLUMN1*
                            itmX.SubItems.Add("") 'TOTAL *COLUMN2*
                            itmX.SubItems.Add("") 'MOBILIZADO *COLUMN8*
                            itmX.SubItems.Add("") 'BENEFICIO *COLUMN9*
                            itmX.SubItems.Add("") 'ACTIVOS *COLUMN10*
                            If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                                itmX.SubItems.Add("") 'VOLUME DE NEGOCIOS *COLUMN13*
                            End If
                            If CBResultado.SelectedIndex = 0 Then
                                itmX.SubItems.Add("") 'LUCRO DO EXERCÍCIO
                            End If
                    End Select

                    ' Items.Add returns the row it inserted, so itmX now refers to the row
                    ' actually held by the list before it is selected and scrolled into view.
                    itmX = LVIndicador.Items.Add(itmX)

                    If itmX IsNot Nothing Then
                        itmX.Selected = True
                        itmX.Focused = True
                        itmX.EnsureVisible()
                    End If
                    ' Enabled only when at least one object was really new. A dialog selection
                    ' made up entirely of existing objects leaves the button as it was.
                    Aplicar.Enabled = True
                End If

            Next

            ' The list is sorted once with CSIndicador, and then the sorter is removed so that
            ' later additions keep their position.
            LVIndicador.Sort()
            LVIndicador.ListViewItemSorter = Nothing

            ' The summary row is blanked, both Tag and Text, rather than recalculated here. This
            ' relies on the row already having as many subitems as the current period and result
            ' layout, since every index is addressed directly.
            If ItemTotal IsNot Nothing Then
                Select Case CBPeriodo.SelectedIndex
                    Case 0, 1   ' MENSAL ou TRIMESTRAL
                        With ItemTotal
                            .SubItems(1).Tag = "" : .SubItems(1).Text = ""                              ' MEDIA
                            .SubItems(2).Tag = "" : .SubItems(2).Text = ""                              ' TOTAL
                            .SubItems(3).Tag = "" : .SubItems(3).Text = ""                              ' MOBILIZADO *COLUMN8*
                            .SubItems(4).Tag = "" : .SubItems(4).Text = ""                              ' BENEFICIO *COLUMN9*
                            .SubItems(5).Tag = "" : .SubItems(5).Text = ""                              ' ACTIVOS *COLUMN10*
                            .SubItems(6).Tag = "" : .SubItems(6).Text = ""                              ' CAPITAL PROPRIO *COLUMN11*
                            .SubItems(7).Tag = "" : .SubItems(7).Text = ""                              ' RESULTADO LIQUIDO *COLUMN12*
                            .SubItems(8).Tag = "" : .SubItems(8).Text = ""                              ' VENDAS LIQUIDAS
                            .SubItems(9).Tag = "" : .SubItems(9).Text = ""                              ' PASSIVOS
                            .SubItems(10).Tag = "" : .SubItems(10).Text = ""                            ' VENDAS NORMAIS
                            .SubItems(11).Tag = "" : .SubItems(11).Text = ""                            ' OUTRAS VENDAS
                            .SubItems(12).Tag = "" : .SubItems(12).Text = ""                            ' DEDUÇÕES
                            If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                                .SubItems(13).Tag = "" : .SubItems(13).Text = ""                        ' VOLUME DE NEGÓCIOS 
                            End If
                            If CBResultado.SelectedIndex = 0 Then
                                .SubItems(14).Tag = "" : .SubItems(14).Text = ""                        ' LUCRO DO EXERCÍCIO
                            End If
                        End With
                    ' These are the same annual positions as in the new-row layout above: 6 for
                    ' volume and 7 for profit.
                    Case 2      ' ANUAL
                        With ItemTotal
                            .SubItems(1).Tag = "" : .SubItems(1).Text = ""                              ' MEDIA
                            .SubItems(2).Tag = "" : .SubItems(2).Text = ""                              ' TOTAL
                            .SubItems(3).Tag = "" : .SubItems(3).Text = ""                              ' MOBILIZADO *COLUMN8*
                            .SubItems(4).Tag = "" : .SubItems(4).Text = ""                              ' BENEFICIO *COLUMN9*
                            .SubItems(5).Tag = "" : .SubItems(5).Text = ""                              ' ACTIVOS *COLUMN10*
                            If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                                .SubItems(6).Tag = "" : .SubItems(6).Text = ""                          ' VOLUME DE NEGÓCIOS 
                            End If
                            If CBResultado.SelectedIndex = 0 Then
                                .SubItems(7).Tag = "" : .SubItems(7).Text = ""                        ' LUCRO DO EXERCÍCIO
                            End If
                        End With
                End Select

                ' Added after the sorter was cleared, so the total row sits below all object rows.
                LVIndicador.Items.Add(ItemTotal)
            End If

            ' The average row gets the same clearing as the total row, cell for cell and layout
            ' for layout.
            If Item IsNot Nothing Then
                Select Case CBPeriodo.SelectedIndex
                    Case 0, 1   ' MENSAL ou TRIMESTRAL
                        With Item
                            .SubItems(1).Tag = "" : .SubItems(1).Text = ""                              ' MEDIA
                            .SubItems(2).Tag = "" : .SubItems(2).Text = ""                              ' TOTAL
                            .SubItems(3).Tag = "" : .SubItems(3).Text = ""                              ' MOBILIZADO *COLUMN8*
                            .SubItems(4).Tag = "" : .SubItems(4).Text = ""                              ' BENEFICIO *COLUMN9*
                            .SubItems(5).Tag = "" : .SubItems(5).Text = ""                              ' ACTIVOS *COLUMN10*
                            .SubItems(6).Tag = "" : .SubItems(6).Text = ""                              ' CAPITAL PROPRIO *COLUMN11*
                            .SubItems(7).Tag = "" : .SubItems(7).Text = ""                              ' RESULTADO LIQUIDO *COLUMN12*
                            .SubItems(8).Tag = "" : .SubItems(8).Text = ""                              ' VENDAS LIQUIDAS
                            .SubItems(9).Tag = "" : .SubItems(9).Text = ""                              ' PASSIVOS
                            .SubItems(10).Tag = "" : .SubItems(10).Text = ""                            ' VENDAS NORMAIS
                            .SubItems(11).Tag = "" : .SubItems(11).Text = ""                            ' OUTRAS VENDAS
                            .SubItems(12).Tag = "" : .SubItems(12).Text = ""                            ' DEDUÇÕES
                            If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                                .SubItems(13).Tag = "" : .SubItems(13).Text = ""                        ' VOLUME DE NEGÓCIOS 
                            End If
                            If CBResultado.SelectedIndex = 0 Then
                                .SubItems(14).Tag = "" : .SubItems(14).Text = ""                        ' LUCRO DO EXERCÍCIO
                            End If
                        End With
                    Case 2      ' ANUAL
                        With Item
                            .SubItems(1).Tag = "" : .SubItems(1).Text = ""                              ' MEDIA
                            .SubItems(2).Tag = "" : .SubItems(2).Text = ""                              ' TOTAL
                            .SubItems(3).Tag = "" : .SubItems(3).Text = ""                              ' MOBILIZADO *COLUMN8*
                            .SubItems(4).Tag = "" : .SubItems(4).Text = ""                              ' BENEFICIO *COLUMN9*
                            .SubItems(5).Tag = "" : .SubItems(5).Text = ""                              ' ACTIVOS *COLUMN10*
                            If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                                .SubItems(6).Tag = "" : .SubItems(6).Text = ""                          ' VOLUME DE NEGÓCIOS 
                            End If
                            If CBResultado.SelectedIndex = 0 Then
                                .SubItems(7).Tag = "" : .SubItems(7).Text = ""                        ' LUCRO DO EXERCÍCIO
                            End If
                        End With
                End Select

                ' Added after the total row, so the average row ends up last in the list.
                LVIndicador.Items.Add(Item)
            End If

            ' Both refresh routines run only after the summary rows are back, so they see the
            ' final row set.
            ActualizarItensListagem()
            ActualizarValoresListagem()

        End If
        ' Drops this method's reference to the dialog once it has been used.
        frm2 = Nothing

    End Sub

#End Region

#End Region


End Class
