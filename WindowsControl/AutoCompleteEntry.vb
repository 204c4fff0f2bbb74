''' <summary>
''' One entry of an auto-complete list: the text shown and the strings that find it.
''' </summary>
Public Class AutoCompleteEntry
    Public ReadOnly Property Text As String
    Public ReadOnly Property MatchStrings As String()

    Public Sub New(text As String, ParamArray matchStrings As String())
        Me.Text = text
        Me.MatchStrings = If(matchStrings, New String() {text})
    End Sub

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class

''' <summary>
''' The entries a CoolTextBox or a combo offers as the user types.
''' </summary>
Public Class AutoCompleteEntryCollection
    Inherits System.Collections.ObjectModel.Collection(Of AutoCompleteEntry)

    Public Sub AddRange(entries As IEnumerable(Of AutoCompleteEntry))
        If entries Is Nothing Then Return
        For Each Entrada In entries.ToList
            Add(Entrada)
        Next
    End Sub
End Class
