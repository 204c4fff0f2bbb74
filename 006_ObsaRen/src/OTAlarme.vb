''' <summary>
''' Holds six independent settings as plain get/set pairs over private fields, with no validation
''' and no cross-checks between them. The two NaoSistematicas values are Integer and start at 30.
''' The two Sistematicas values are Double, also start at 30, and each has its own UN property that
''' starts as Dias. Nothing in the class uses a UN value to interpret a number, so that is left to
''' code that reads them together.
''' </summary>
Public Class OTAlarme

    Dim _OTNaoSistematicasAmarelo As Integer = 30
    Property OTNaoSistematicasAmarelo() As Integer
        Get
            Return _OTNaoSistematicasAmarelo
        End Get
        Set(ByVal value As Integer)
            _OTNaoSistematicasAmarelo = value
        End Set
    End Property

    Dim _OTNaoSistematicasLaranja As Integer = 30
    Property OTNaoSistematicasLaranja() As Integer
        Get
            Return _OTNaoSistematicasLaranja
        End Get
        Set(ByVal value As Integer)
            _OTNaoSistematicasLaranja = value
        End Set
    End Property

    ''' <summary>
    ''' Double rather than Integer, so a fractional value such as 12.5 is kept exactly as set.
    ''' </summary>
    Dim _OTSistematicasAmarelo As Double = 30
    Property OTSistematicasAmarelo() As Double
        Get
            Return _OTSistematicasAmarelo
        End Get
        Set(ByVal value As Double)
            _OTSistematicasAmarelo = value
        End Set
    End Property

    Dim _OTSistematicasLaranja As Double = 30
    Property OTSistematicasLaranja() As Double
        Get
            Return _OTSistematicasLaranja
        End Get
        Set(ByVal value As Double)
            _OTSistematicasLaranja = value
        End Set
    End Property

    Dim _OTSistematicasUNAmarelo As UN = UN.Dias
    Property OTSistematicasUNAmarelo() As UN
        Get
            Return _OTSistematicasUNAmarelo
        End Get
        Set(ByVal value As UN)
            _OTSistematicasUNAmarelo = value
        End Set
    End Property

    Dim _OTSistematicasUNLaranja As UN = UN.Dias
    Property OTSistematicasUNLaranja() As UN
        Get
            Return _OTSistematicasUNLaranja
        End Get
        Set(ByVal value As UN)
            _OTSistematicasUNLaranja = value
        End Set
    End Property

    ''' <summary>
    ''' Dias is 0 and Percentagem is 1, so a UN field left at its default is Dias; these numbers
    ''' matter wherever the enum is stored or cast as an Integer.
    ''' </summary>
    Enum UN
        Dias
        Percentagem
    End Enum

End Class
