Public Class TempoInactividade
    Public Property Activo As Boolean = False 'Vai definir se o sistema está activo ou não
    ''' <summary>
    ''' This starts at 0, and Activo starts False.
    ''' </summary>
    Public Property Tempo As Integer = 0
End Class
