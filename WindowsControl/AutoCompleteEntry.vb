''' <summary>
''' One entry of an auto-complete list: the text shown and the strings that find it.
''' </summary>
Public Class AutoCompleteEntry
    Public ReadOnly Property Text As String
    Public ReadOnly Property MatchStrings As String()

    Public Sub New(text As String, matchStrings As String())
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
End Class
