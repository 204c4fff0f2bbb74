' Nests SetupRegistos inside Functions: five auto-properties, four strings and the Integer Idioma,
' with no logic and no defaults beyond the language ones.
Partial Public Class Functions
    Public Class SetupRegistos
        Public Property BaseDados As String
        Public Property Idioma As Integer
        Public Property LocRelatorios As String
        Public Property MotorBD As String
        Public Property Utilizador As String
    End Class
End Class
