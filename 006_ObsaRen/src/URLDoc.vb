''' <summary>
''' A document linked to a task: a file name or, when URLDocMto is set, an address. UltAptDoc is the
''' link's own key and UltAptTrf the key of its task.
''' </summary>
Public Class URLDoc
    Public Property UltAptDoc As Integer = -1
    Public Property UltAptTrf As Integer = -1
    Public Property CodDocMto As String = ""
    Public Property URLDocMto As Boolean = False
    Public Property NomDocMto As String = ""
End Class
