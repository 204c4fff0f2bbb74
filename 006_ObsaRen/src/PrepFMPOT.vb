''' <summary>
''' Pairs a task key of a plan or sheet (CodIntFMP) with the key of the task created from it in an
''' order (CodIntOT), so that its forecasts and links follow it.
''' </summary>
Public Class PrepFMPOT
    Public Property CodIntFMP As Integer
    Public Property CodIntOT As Integer
End Class
