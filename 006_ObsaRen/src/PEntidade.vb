''' <summary>
''' Plain data holder pairing a code text and a value text with a tag string.
''' </summary>
Public Class PEntidade
    Public Property CodeText As String
    Public Property Tag As String
    Public Property ValueText As String
End Class
