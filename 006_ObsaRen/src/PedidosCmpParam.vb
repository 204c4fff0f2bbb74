''' <summary>
''' Holds three on/off flags and a day count, defaulting to false and 30.
''' </summary>
Public Class PedidosCmpParam

    Public Property PedAprovar As Boolean = False
    Public Property PedConcluir As Boolean = False
    Public Property PedDiasConcluir As Integer = 30
    Public Property PedObsOutros As Boolean = False


End Class
