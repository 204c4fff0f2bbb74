''' <summary>
''' Holds a record that pairs a string type code and a numeric code with many description strings,
''' one per suffix variant plus an unsuffixed one. It has no behaviour, so callers set and read the
''' auto-implemented properties directly.
''' </summary>
Public Class LogTipObjetoCaract
    Public Property CodTipObj As String
    ''' <summary>
    ''' Declared as Double, so this code is compared and stored as a floating-point number, not as
    ''' text.
    ''' </summary>
    Public Property CodCarTip As Double
    Public Property DscCarTipBA As String
    Public Property DscCarTipBR As String
    Public Property DscCarTipCN As String
    Public Property DscCarTipCZ As String
    Public Property DscCarTipDE As String
    Public Property DscCarTipEN As String
    Public Property DscCarTipES As String
    Public Property DscCarTipFR As String
    Public Property DscCarTipHR As String
    Public Property DscCarTipHU As String
    Public Property DscCarTipIT As String
    Public Property DscCarTipNL As String
    Public Property DscCarTipNO As String
    Public Property DscCarTipPL As String
    Public Property DscCarTip As String
    Public Property DscCarTipRO As String
    Public Property DscCarTipRU As String
    Public Property DscCarTipSA As String
    Public Property DscCarTipSR As String
    Public Property DscCarTipTH As String
    Public Property DscCarTipVN As String

End Class
