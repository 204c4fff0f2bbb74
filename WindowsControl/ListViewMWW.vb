''' <summary>
''' The program's ListView: a ListView that shows the sort arrow of the sorted column in its header.
''' </summary>
Public Class ListViewMWW
    Inherits ListView

    Private ColunaOrdenada As Integer = -1
    Private Ordem As ListViewExtensions.SortOrder = ListViewExtensions.SortOrder.None

    ''' <summary>Shows the sort arrow of <paramref name="order"/> on column <paramref name="columnIndex"/> and clears it on the others.</summary>
    Public Sub SetSortIcon(columnIndex As Integer, order As ListViewExtensions.SortOrder)
        ColunaOrdenada = columnIndex
        Ordem = order
        ' The header is drawn here only once a column is marked, so lists never sorted keep the stock drawing.
        If Ordem <> ListViewExtensions.SortOrder.None AndAlso Not OwnerDraw Then OwnerDraw = True
        Invalidate()
    End Sub

    Protected Overrides Sub OnDrawColumnHeader(e As DrawListViewColumnHeaderEventArgs)
        e.DrawBackground()
        e.DrawText(TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or AlinhamentoTexto(e.Header.TextAlign))
        If e.ColumnIndex = ColunaOrdenada AndAlso Ordem <> ListViewExtensions.SortOrder.None AndAlso e.Bounds.Width > 16 Then
            Dim Cx = e.Bounds.Right - 9
            Dim Cy = e.Bounds.Top + e.Bounds.Height \ 2
            Dim Seta As Point()
            If Ordem = ListViewExtensions.SortOrder.Ascending Then
                Seta = {New Point(Cx - 4, Cy + 2), New Point(Cx + 4, Cy + 2), New Point(Cx, Cy - 2)}
            Else
                Seta = {New Point(Cx - 4, Cy - 2), New Point(Cx + 4, Cy - 2), New Point(Cx, Cy + 2)}
            End If
            e.Graphics.FillPolygon(SystemBrushes.ControlDark, Seta)
        End If
        MyBase.OnDrawColumnHeader(e)
    End Sub

    Protected Overrides Sub OnDrawItem(e As DrawListViewItemEventArgs)
        e.DrawDefault = True
        MyBase.OnDrawItem(e)
    End Sub

    Protected Overrides Sub OnDrawSubItem(e As DrawListViewSubItemEventArgs)
        e.DrawDefault = True
        MyBase.OnDrawSubItem(e)
    End Sub

    Private Shared Function AlinhamentoTexto(Alinhamento As HorizontalAlignment) As TextFormatFlags
        Select Case Alinhamento
            Case HorizontalAlignment.Center : Return TextFormatFlags.HorizontalCenter
            Case HorizontalAlignment.Right : Return TextFormatFlags.Right
            Case Else : Return TextFormatFlags.Left
        End Select
    End Function

End Class
