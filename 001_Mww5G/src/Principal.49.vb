' Declares, within the form class, an enumeration of single-bit flag values.
Partial Public Class Principal
    Inherits Form

#Region " Declaração de Variáveis "

    Public Enum EXECUTION_STATE As Integer
        ES_SYSTEM_REQUIRED = &H1
        ES_DISPLAY_REQUIRED = &H2
        ''' <summary>
        ''' Sets the top bit, so as an Integer this value is negative, -2147483648.
        ''' </summary>
        ES_CONTINUOUS = &H80000000
    End Enum

#End Region

End Class
