Imports System.Runtime.CompilerServices

Public Module Extensoes

    ''' <summary>
    ''' The date as a DataTable.Select / DataColumn.Expression literal, e.g. #03/01/2024#.
    ''' </summary>
    <Extension()>
    Public Function ToDataFilter(Data As Date) As String
        Return "#" & Data.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) & "#"
    End Function

End Module
