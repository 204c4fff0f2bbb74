' Nests Tempos inside Functions, pairing a Double amount with a string unit and checking neither.
Partial Public Class Functions

    Public Class Tempos
        Public Property Tempo As Double
        Public Property UndTempo As String
    End Class
End Class
