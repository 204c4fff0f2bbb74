' Plain settings record whose properties default to view mode 1, sizes 950 and 625, and flag
' False.
Option Explicit On

Public Class RegFuncDisponibilidadeReg
    Public Property CalendarioModoVisualizacao As Integer = 1
    Public Property Comprimento As Integer = 950
    Public Property EstadoJanela As Boolean = False
    Public Property Largura As Integer = 625
End Class
