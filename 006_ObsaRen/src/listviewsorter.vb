' Orders ListViewItems by the text of one subitem column. Compare reads the column, type flags and
' direction that the caller sets through SortColumn, Numeric, Data and Order before sorting. Text
' is compared case-insensitively unless a flag converts it to numbers or OLE Automation dates. The
' result is then negated for descending order, or forced to 0 when the order is None.
Imports System.Collections
Imports System.Windows.Forms

Public Class ListViewSorter
    Implements System.Collections.IComparer


    '   declare table column to sort, default value = 0
    Dim ColumnToSort As Integer = 0
    '   declare call private var - IsData,IsNumeric
    Dim IsData As Boolean
    Dim IsNumber As Boolean

    Dim OrderOfSort As SortOrder = Windows.Forms.SortOrder.None
    ''' <summary>
    ''' The same comparer also compares the Double values in numeric and date modes, since it
    ''' handles non-string values through default comparison.
    ''' </summary>
    Dim ObjectCompare As New CaseInsensitiveComparer()


    Public Function Compare(ByVal X As Object, ByVal Y As Object) As Integer _
            Implements System.Collections.IComparer.Compare

        Dim result As Integer
        Dim listItemX As ListViewItem
        Dim listItemY As ListViewItem
        Dim compareResult As Integer

        ' Both arguments must be ListViewItems with more than ColumnToSort subitems, or the cast
        ' or the subitem index throws.
        listItemX = CType(X, ListViewItem)
        listItemY = CType(Y, ListViewItem)

        'Compare the two items         
        compareResult = ObjectCompare.Compare(listItemX.SubItems(ColumnToSort).Text, listItemY.SubItems(ColumnToSort).Text)

        Dim BX, BY As Double
        ' Numeric mode replaces the text result. Non-numeric text counts as 0, so "abc" ties with
        ' "0" and "-5" sorts before both.
        If IsNumber Then
            If IsNumeric(listItemX.SubItems(ColumnToSort).Text) Then
                BX = CDbl(listItemX.SubItems(ColumnToSort).Text)
            Else
                BX = CDbl(0)
            End If
            If IsNumeric(listItemY.SubItems(ColumnToSort).Text) Then
                BY = CDbl(listItemY.SubItems(ColumnToSort).Text)
            Else
                BY = CDbl(0)
            End If
            compareResult = ObjectCompare.Compare(BX, BY)
        End If

        ' Date mode is tested after numeric mode, so when both flags are set the date comparison
        ' wins.
        If IsData Then
            If IsDate(listItemX.SubItems(ColumnToSort).Text) Then
                BX = CDate(listItemX.SubItems(ColumnToSort).Text).ToOADate
            Else
                ' Every unparseable date gets this same fixed value, so such items tie with each
                ' other and sort against real dates by this number.
                BX = 2958100.0
            End If
            If IsDate(listItemY.SubItems(ColumnToSort).Text) Then
                BY = CDate(listItemY.SubItems(ColumnToSort).Text).ToOADate()
            Else
                BY = 2958100.0
            End If

            compareResult = ObjectCompare.Compare(BX, BY)
        End If


        ' Descending negates the result, so 1 for X after Y becomes -1. With the default None
        ' every pair compares equal and the sort gives no defined order.
        If OrderOfSort = Windows.Forms.SortOrder.Ascending Then
            ' Se estiver no modo ascendente, mantém o resultado da comparação
            result = compareResult
        ElseIf OrderOfSort = Windows.Forms.SortOrder.Descending Then
            '  Se estiver no modo descendente, inverte o resultado da comparação
            result = (-compareResult)
        Else
            ' Caso contrário, retorna igual
            result = 0
        End If
        Compare = result
    End Function

    '   property sub for IsData
    Property Data() As Boolean
        Get
            Data = IsData
        End Get
        Set(ByVal value As Boolean)
            IsData = value
        End Set
    End Property

    '   property sub for IsNumber
    Property Numeric() As Boolean
        Get
            Numeric = IsNumber
        End Get
        Set(ByVal value As Boolean)
            IsNumber = value
        End Set
    End Property

    '   property sub for OrderOfSort
    Property Order() As SortOrder
        Get
            Order = OrderOfSort
        End Get
        Set(ByVal value As SortOrder)
            OrderOfSort = value
        End Set
    End Property

    '   property sub for ColumnToSort
    Property SortColumn() As Integer
        Get
            SortColumn = ColumnToSort
        End Get
        Set(ByVal value As Integer)
            ' No range check is done here. A column past an item's subitem count only fails later,
            ' inside Compare.
            ColumnToSort = value
        End Set
    End Property

End Class
