''' <summary>
''' Holds one record as a flat set of read-write auto-implemented properties with no constructor,
''' validation or logic, so every member starts at its type default: 0 for the Double fields, False
''' for the Boolean flags and Nothing for the strings. DscPlnMan and TxtPlnMan each have an
''' unsuffixed property plus 20 suffixed copies that use the same suffix set, BA through VN. Nothing
''' links a suffixed copy to its unsuffixed value, so callers must fill and read each one
''' themselves. The two suffix sets match one for one, so a suffix added to only one of them breaks
''' that symmetry.
''' </summary>
Public Class LogTarefasOTS
    Public Property UltAptTrf As Double
    Public Property UltAptFic As Double
    Public Property UltAptFma As Double
    Public Property CodOrdClb As String
    Public Property CodTipTrf As String
    Public Property CodTipPrp As String
    Public Property CodPlnMan As String
    Public Property DscPlnMan As String
    Public Property DscPlnManBA As String
    Public Property DscPlnManBR As String
    Public Property DscPlnManCN As String
    Public Property DscPlnManCZ As String
    Public Property DscPlnManDE As String
    Public Property DscPlnManEN As String
    Public Property DscPlnManES As String
    Public Property DscPlnManFR As String
    Public Property DscPlnManHR As String
    Public Property DscPlnManHU As String
    Public Property DscPlnManIT As String
    Public Property DscPlnManNL As String
    Public Property DscPlnManNO As String
    Public Property DscPlnManPL As String
    Public Property DscPlnManRO As String
    Public Property DscPlnManRU As String
    Public Property DscPlnManSA As String
    Public Property DscPlnManSR As String
    Public Property DscPlnManTH As String
    Public Property DscPlnManVN As String
    Public Property FlgPlnMan As Boolean
    Public Property FlgActivo As Boolean
    Public Property CodPlnPrp As String
    Public Property DscPlnPrp As String
    Public Property TdmPlnPrp As Double
    Public Property TxtPlnMan As String
    Public Property TxtPlnManBA As String
    Public Property TxtPlnManBR As String
    Public Property TxtPlnManCN As String
    Public Property TxtPlnManCZ As String
    Public Property TxtPlnManDE As String
    Public Property TxtPlnManEN As String
    Public Property TxtPlnManES As String
    Public Property TxtPlnManFR As String
    Public Property TxtPlnManHR As String
    Public Property TxtPlnManHU As String
    Public Property TxtPlnManIT As String
    Public Property TxtPlnManNL As String
    Public Property TxtPlnManNO As String
    Public Property TxtPlnManPL As String
    Public Property TxtPlnManRO As String
    Public Property TxtPlnManRU As String
    Public Property TxtPlnManSA As String
    Public Property TxtPlnManSR As String
    Public Property TxtPlnManTH As String
    Public Property TxtPlnManVN As String
    Public Property ObsPlnMan As String
    Public Property RlzPlnMan As Boolean
    Public Property ResPlnMan As Boolean
End Class
