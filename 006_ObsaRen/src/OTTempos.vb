''' <summary>
''' Holds four Double values named Critico, Normal, Prioritario and Urgente, each starting at 0 and
''' exposed as a plain get/set pair with no validation.
''' </summary>
Public Class OTTempos

    Dim _Critico As Double = 0
    Public Property Critico() As Double
        Get
            Return _Critico
        End Get
        Set(ByVal value As Double)
            _Critico = value
        End Set
    End Property

    Dim _normal As Double = 0
    Public Property Normal() As Double
        Get
            Return _normal
        End Get
        Set(ByVal value As Double)
            _normal = value
        End Set
    End Property

    Dim _prioritario As Double = 0
    Public Property Prioritario() As Double
        Get
            Return _prioritario
        End Get
        Set(ByVal value As Double)
            _prioritario = value
        End Set
    End Property

    Dim _urgente As Double = 0
    Public Property Urgente() As Double
        Get
            Return _urgente
        End Get
        Set(ByVal value As Double)
            _urgente = value
        End Set
    End Property

    ''' <summary>
    ''' The explicit empty constructor behaves like the implicit one: the fields keep their 0
    ''' initializers until callers set them.
    ''' </summary>
    Public Sub New()
    End Sub
End Class
