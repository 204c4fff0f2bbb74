''' <summary>
''' Marks the column a ListView is sorted by with an arrow in its header.
''' </summary>
Public Module ListViewExtensions

    ''' <summary>Sort direction of a column; same values as System.Windows.Forms.SortOrder.</summary>
    Public Enum SortOrder
        None = 0
        Ascending = 1
        Descending = 2
    End Enum

    ''' <summary>Shows the sort arrow of <paramref name="order"/> on column <paramref name="columnIndex"/> and clears it on the others.</summary>
    <Runtime.CompilerServices.Extension()>
    Public Sub SetSortIcon(listView As ListView, columnIndex As Integer, order As SortOrder)
        If TypeOf listView Is ListViewMWW Then
            DirectCast(listView, ListViewMWW).SetSortIcon(columnIndex, order)
        ElseIf TypeOf listView Is ObjListView Then
            DirectCast(listView, ObjListView).SetSortIcon(columnIndex, order)
        End If
    End Sub

    ''' <summary>Draws a column header as the system does, with the sort arrow when it is the sorted column.</summary>
    Friend Sub DesenharCabecalho(e As DrawListViewColumnHeaderEventArgs, ColunaOrdenada As Integer, Ordem As SortOrder)
        e.DrawBackground()
        e.DrawText(TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or AlinhamentoTexto(e.Header.TextAlign))
        If e.ColumnIndex = ColunaOrdenada AndAlso Ordem <> SortOrder.None AndAlso e.Bounds.Width > 16 Then
            Dim Cx = e.Bounds.Right - 9
            Dim Cy = e.Bounds.Top + e.Bounds.Height \ 2
            Dim Seta As Point()
            If Ordem = SortOrder.Ascending Then
                Seta = {New Point(Cx - 4, Cy + 2), New Point(Cx + 4, Cy + 2), New Point(Cx, Cy - 2)}
            Else
                Seta = {New Point(Cx - 4, Cy - 2), New Point(Cx + 4, Cy - 2), New Point(Cx, Cy + 2)}
            End If
            e.Graphics.FillPolygon(SystemBrushes.ControlDark, Seta)
        End If
    End Sub

    Private Function AlinhamentoTexto(Alinhamento As HorizontalAlignment) As TextFormatFlags
        Select Case Alinhamento
            Case HorizontalAlignment.Center : Return TextFormatFlags.HorizontalCenter
            Case HorizontalAlignment.Right : Return TextFormatFlags.Right
            Case Else : Return TextFormatFlags.Left
        End Select
    End Function

End Module
