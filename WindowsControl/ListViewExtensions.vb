Imports System.Runtime.CompilerServices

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
    <Extension()>
    Public Sub SetSortIcon(listView As ListView, columnIndex As Integer, order As SortOrder)
        Dim Lista = TryCast(listView, ListViewMWW)
        If Lista IsNot Nothing Then
            Lista.SetSortIcon(columnIndex, order)
        End If
    End Sub

End Module
