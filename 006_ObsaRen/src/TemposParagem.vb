''' <summary>
''' Holds codes, start and end timestamps for a period and for a stoppage, two flags, and a one-day
''' bit map; only the constructor does work, allocating the bit map with all bits cleared.
''' </summary>
Public Class TemposParagem
    ''' <summary>
    ''' The three string codes stay Nothing until a caller assigns them.
    ''' </summary>
    Private _CodEntidade As String
    Private _CodTipManut As String
    Private _CodTipTrab As String
    ''' <summary>
    ''' The four DateTime fields default to DateTime.MinValue when unset, so an unassigned date
    ''' looks like a real value.
    ''' </summary>
    Private _DataInicio As DateTime
    Private _DataInicioParagem As DateTime
    Private _DataFim As DateTime
    Private _DataFimParagem As DateTime
    Private _Paragem As Boolean
    Private _Tempo As BitArray
    Private _TDR As Boolean
    Public Property CodEntidade() As String
        Get
            Return _CodEntidade
        End Get
        Set(ByVal value As String)
            _CodEntidade = value
        End Set
    End Property
    Public Property CodTipManut() As String
        Get
            Return _CodTipManut
        End Get
        Set(ByVal value As String)
            _CodTipManut = value
        End Set
    End Property
    Public Property CodTipTrab() As String
        Get
            Return _CodTipTrab
        End Get
        Set(ByVal value As String)
            _CodTipTrab = value
        End Set
    End Property
    Public Property DataInicio() As DateTime
        Get
            Return _DataInicio
        End Get
        Set(ByVal value As DateTime)
            _DataInicio = value
        End Set
    End Property
    Public Property DataInicioParagem() As DateTime
        Get
            Return _DataInicioParagem
        End Get
        Set(ByVal value As DateTime)
            _DataInicioParagem = value
        End Set
    End Property
    Public Property DataFim() As DateTime
        Get
            Return _DataFim
        End Get
        Set(ByVal value As DateTime)
            _DataFim = value
        End Set
    End Property
    Public Property DataFimParagem() As DateTime
        Get
            Return _DataFimParagem
        End Get
        Set(ByVal value As DateTime)
            _DataFimParagem = value
        End Set
    End Property
    Public Property Paragem() As Boolean
        Get
            Return _Paragem
        End Get
        Set(ByVal value As Boolean)
            _Paragem = value
        End Set
    End Property
    ''' <summary>
    ''' BitArray is a reference type, so the getter returns the live array and bits a caller sets
    ''' change this object; the setter accepts any length or Nothing unchecked.
    ''' </summary>
    Public Property Tempo() As BitArray
        Get
            Return _Tempo
        End Get
        Set(ByVal value As BitArray)
            _Tempo = value
        End Set
    End Property
    Public Property TDR() As Boolean
        Get
            Return _TDR
        End Get
        Set(ByVal value As Boolean)
            _TDR = value
        End Set
    End Property

    Public Sub New()
        ' 24 × 60 = 1440 bits, so valid indexes are 0 to 1439; index 1440 or more throws
        ' ArgumentOutOfRangeException.
        Tempo = New BitArray(1440, False) ' um dia em minutos
    End Sub
End Class
