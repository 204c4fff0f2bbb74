''' <summary>
''' Holds seven Integer counters, named after the seven OTEstado flags, each starting at 0 and
''' exposed as a plain get/set pair. Nothing keeps them consistent with each other or with any
''' OTEstado instance: callers must set or increment each counter themselves, and the setters store
''' negative values unchanged.
''' </summary>
Public Class OTNumero

    Dim _Programados As Integer = 0
    Property Programados() As Integer
        Get
            Return _Programados
        End Get
        Set(ByVal value As Integer)
            _Programados = value
        End Set
    End Property

    Dim _curso As Integer = 0
    Property Curso() As Integer
        Get
            Return _curso
        End Get
        Set(ByVal value As Integer)
            _curso = value
        End Set
    End Property

    Dim _executadas As Integer = 0
    Property Executadas() As Integer
        Get
            Return _executadas
        End Get
        Set(ByVal value As Integer)
            _executadas = value
        End Set
    End Property

    Dim _aprovadas As Integer = 0
    Property Aprovadas() As Integer
        Get
            Return _aprovadas
        End Get
        Set(ByVal value As Integer)
            _aprovadas = value
        End Set
    End Property

    ''' <summary>
    ''' NaoRealizado is singular while the other counters are plural, so code that looks up counters
    ''' by name must use it as written.
    ''' </summary>
    Dim _NaoRealizado As Integer = 0
    Property NaoRealizado() As Integer
        Get
            Return _NaoRealizado
        End Get
        Set(ByVal value As Integer)
            _NaoRealizado = value
        End Set
    End Property

    Dim _Terminados As Integer = 0
    Property Terminados() As Integer
        Get
            Return _Terminados
        End Get
        Set(ByVal value As Integer)
            _Terminados = value
        End Set
    End Property

    Dim _Encerrados As Integer = 0
    Property Encerrados() As Integer
        Get
            Return _Encerrados
        End Get
        Set(ByVal value As Integer)
            _Encerrados = value
        End Set
    End Property

End Class
