''' <summary>
''' The program's ObjectListView: shows the sort arrow of the sorted column in its header, like ListViewMWW.
''' </summary>
Public Class ObjListView
    Inherits BrightIdeasSoftware.ObjectListView

    Private ColunaOrdenada As Integer = -1
    Private Ordem As ListViewExtensions.SortOrder = ListViewExtensions.SortOrder.None

    ''' <summary>Shows the sort arrow of <paramref name="order"/> on column <paramref name="columnIndex"/> and clears it on the others.</summary>
    Public Sub SetSortIcon(columnIndex As Integer, order As ListViewExtensions.SortOrder)
        ColunaOrdenada = columnIndex
        Ordem = order
        If Ordem <> ListViewExtensions.SortOrder.None AndAlso Not OwnerDraw Then OwnerDraw = True
        Invalidate()
    End Sub

    Protected Overrides Sub OnDrawColumnHeader(e As DrawListViewColumnHeaderEventArgs)
        DesenharCabecalho(e, ColunaOrdenada, Ordem)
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

End Class
