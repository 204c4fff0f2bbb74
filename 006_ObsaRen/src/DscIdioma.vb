''' <summary>
''' Holds one description text per language, with a string property for each two-letter code from BA
''' to VN, twenty-one in all. Every property starts as an empty string rather than Nothing, so any
''' language's text can be read or concatenated without a null check, and a language that was never
''' set reads as empty.
''' </summary>
Public Class DscIdioma
    Public Property DescricaoBA As String = ""
    Public Property DescricaoBR As String = ""
    Public Property DescricaoCN As String = ""
    Public Property DescricaoCZ As String = ""
    Public Property DescricaoDE As String = ""
    Public Property DescricaoEN As String = ""
    Public Property DescricaoES As String = ""
    Public Property DescricaoFR As String = ""
    Public Property DescricaoHR As String = ""
    Public Property DescricaoHU As String = ""
    Public Property DescricaoIT As String = ""
    Public Property DescricaoNL As String = ""
    Public Property DescricaoNO As String = ""
    Public Property DescricaoPL As String = ""
    Public Property DescricaoPT As String = ""
    Public Property DescricaoRO As String = ""
    Public Property DescricaoRU As String = ""
    Public Property DescricaoSA As String = ""
    Public Property DescricaoSR As String = ""
    Public Property DescricaoTH As String = ""
    Public Property DescricaoVN As String = ""
End Class
