''' <summary>
''' Outcome of a structure update step: OK, or the error that stopped it.
''' </summary>
Public Class Resultado
    Public Property OK As Boolean
    Public Property Erro As String
End Class
