' Gives ObjOT four Double register properties, each starting at zero until it is assigned.
Partial Public Class Functions

    Partial Public Class ObjOT
        Public Property RegContador As Double = 0
        Public Property RegInicial As Double = 0
        Public Property RegParcial As Double = 0
        Public Property RegTotal As Double = 0
    End Class
End Class
