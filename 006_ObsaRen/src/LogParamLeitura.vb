''' <summary>
''' LogParamLeitura carries three string values, each held in a private field and exposed through a
''' pass-through property. All three start as Nothing, and the setters store whatever is assigned
''' without any check.
''' </summary>
Public Class LogParamLeitura
    Private _CodPonto_ As String
    Public Property CodPonto_() As String
        Get
            Return Me._CodPonto_
        End Get
        Set(value As String)
            Me._CodPonto_ = value
        End Set
    End Property
    Private _DscPonto_ As String
    Public Property DscPonto_() As String
        Get
            Return Me._DscPonto_
        End Get
        Set(value As String)
            Me._DscPonto_ = value
        End Set
    End Property
    Private _UndPonto_ As String
    Public Property UndPonto_() As String
        Get
            Return Me._UndPonto_
        End Get
        Set(value As String)
            Me._UndPonto_ = value
        End Set
    End Property
End Class
