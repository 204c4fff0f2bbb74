''' <summary>
''' Holds one OT state as seven separate Boolean flags, each a plain get/set pair. A new instance
''' starts with only Programada set. The setters never clear the other flags, so several can be True
''' at once unless callers switch one off when they switch another on.
''' </summary>
Public Class OTEstado

    Dim _Aprovada As Boolean
    Dim _Curso As Boolean
    Dim _Encerrada As Boolean
    Dim _Executada As Boolean
    Dim _NaoRealizada As Boolean
    Dim _Programada As Boolean
    Dim _Terminada As Boolean

    Public Property Aprovada() As Boolean
        Get
            Return _Aprovada
        End Get
        Set(ByVal value As Boolean)
            _Aprovada = value
        End Set
    End Property

    Property Curso() As Boolean
        Get
            Return _Curso
        End Get
        Set(ByVal value As Boolean)
            _Curso = value
        End Set
    End Property

    Property Encerrada() As Boolean
        Get
            Return _Encerrada
        End Get
        Set(ByVal value As Boolean)
            _Encerrada = value
        End Set
    End Property

    Property Executada() As Boolean
        Get
            Return _Executada
        End Get
        Set(ByVal value As Boolean)
            _Executada = value
        End Set
    End Property

    Property NaoRealizada() As Boolean
        Get
            Return _NaoRealizada
        End Get
        Set(ByVal value As Boolean)
            _NaoRealizada = value
        End Set
    End Property

    Property Programada() As Boolean
        Get
            Return _Programada
        End Get
        Set(ByVal value As Boolean)
            _Programada = value
        End Set
    End Property

    Property Terminada() As Boolean
        Get
            Return _Terminada
        End Get
        Set(ByVal value As Boolean)
            _Terminada = value
        End Set
    End Property


    Public Sub New()
        ' Integer literals are converted to Boolean, so 1 becomes True and 0 becomes False; the
        ' zero assignments below only repeat the field default of False, so this line alone
        ' changes the starting state.
        Programada = 1
        Curso = 0
        Executada = 0
        Aprovada = 0
        Terminada = 0
        Encerrada = 0
        NaoRealizada = 0
    End Sub

End Class
