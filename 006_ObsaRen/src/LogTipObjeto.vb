''' <summary>
''' Holds CodTipObj, an unsuffixed DscTipObj and 20 suffixed DscTipObj copies, using the same suffix
''' set as LogTarefasOTS. All are plain auto-implemented strings with no logic, so each starts as
''' Nothing and no copy falls back to the unsuffixed value.
''' </summary>
Public Class LogTipObjeto 
    Public Property CodTipObj As String
    Public Property DscTipObj As String
    Public Property DscTipObjBA As String
    Public Property DscTipObjBR As String
    Public Property DscTipObjCN As String
    Public Property DscTipObjCZ As String
    Public Property DscTipObjDE As String
    Public Property DscTipObjEN As String
    Public Property DscTipObjES As String
    Public Property DscTipObjFR As String
    Public Property DscTipObjHR As String
    Public Property DscTipObjHU As String
    Public Property DscTipObjIT As String
    Public Property DscTipObjNL As String
    Public Property DscTipObjNO As String
    Public Property DscTipObjPL As String
    Public Property DscTipObjRO As String
    Public Property DscTipObjRU As String
    Public Property DscTipObjSA As String
    Public Property DscTipObjSR As String
    Public Property DscTipObjTH As String
    Public Property DscTipObjVN As String
End Class
