''' <summary>
''' Outcome of a structure update step: OK, or the error that stopped it. A New Resultado is a
''' success (the steps return one when nothing failed); failures set OK = False.
''' </summary>
Public Class Resultado
    Public Property OK As Boolean = True
    Public Property Erro As String
End Class
