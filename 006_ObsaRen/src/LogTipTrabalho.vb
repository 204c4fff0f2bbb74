''' <summary>
''' Holds a record keyed by the string codes CodTipMan and CodTipTrb, with an unsuffixed
''' description, one description string per suffix variant, and two Boolean flags. Every member is
''' an auto-implemented property with no validation.
''' </summary>
Public Class LogTipTrabalho

    Public Property CodTipMan As String
    Public Property CodTipTrb As String
    Public Property DscTipTrb As String
    Public Property DscTipTrbBA As String
    Public Property DscTipTrbBR As String
    Public Property DscTipTrbCN As String
    Public Property DscTipTrbCZ As String
    Public Property DscTipTrbDE As String
    Public Property DscTipTrbEN As String
    Public Property DscTipTrbES As String
    Public Property DscTipTrbFR As String
    Public Property DscTipTrbHR As String
    Public Property DscTipTrbHU As String
    Public Property DscTipTrbIT As String
    Public Property DscTipTrbNL As String
    Public Property DscTipTrbNO As String
    Public Property DscTipTrbPL As String
    Public Property DscTipTrbRO As String
    Public Property DscTipTrbRU As String
    Public Property DscTipTrbSA As String
    Public Property DscTipTrbSR As String
    Public Property DscTipTrbTH As String
    Public Property DscTipTrbVN As String
    ''' <summary>
    ''' No constructor sets these flags, so both start False on a new instance.
    ''' </summary>
    Public Property FlgPlando As Boolean
    Public Property FlgSistem As Boolean

End Class
