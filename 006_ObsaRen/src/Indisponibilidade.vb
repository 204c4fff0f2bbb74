''' <summary>
''' Holds one record as a plain property bag: a flag, two entity codes, an integer internal code, a
''' start and an end DateTime, a Double duration and a free text. Each property reads or writes its
''' backing field directly, with no validation. An end before the start, or a Tempo that disagrees
''' with the two dates, is accepted as given. The constructor sets every property to a known default
''' instead of relying on field defaults.
''' </summary>
Public Class Indisponibilidade
#Region "Atributos"

  Private _Activa As Boolean
  Private _CodEntidade As String
  Private _CodIntIndisp As Integer
  Private _CodTipEntidade As String
  Private _DataInicio As DateTime
  Private _DataFim As DateTime
  Private _Tempo As Double
  Private _Texto As String


#End Region

#Region "Propriedades"

  Public Property Activa() As Boolean
    Get
      Return _Activa
    End Get
    Set(ByVal value As Boolean)
      _Activa = value
    End Set
  End Property

  Public Property CodEntidade() As String
    Get
      Return _CodEntidade
    End Get
    Set(ByVal value As String)
      _CodEntidade = value
    End Set
  End Property

  Public Property CodIntIndisp() As Integer
    Get
      Return _CodIntIndisp
    End Get
    Set(ByVal value As Integer)
      _CodIntIndisp = value
    End Set
  End Property

  Public Property CodTipEntidade() As String
    Get
      Return _CodTipEntidade
    End Get
    Set(ByVal value As String)
      _CodTipEntidade = value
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

  Public Property DataFim() As DateTime
    Get
      Return _DataFim
    End Get
    Set(ByVal value As DateTime)
      _DataFim = value
    End Set
  End Property

  Public Property Tempo() As Double
    Get
      Return _Tempo
    End Get
    Set(ByVal value As Double)
      _Tempo = value
    End Set
  End Property

  Public Property Texto() As String
    Get
      Return _Texto
    End Get
    Set(ByVal value As String)
      _Texto = value
    End Set
  End Property

#End Region


#Region "Métodos Públicos"

  Public Sub New()
    Me.Activa = False
    Me.CodEntidade = ""
    ' Starts at -1 rather than the Integer default 0, so an instance whose code was never assigned
    ' can be told apart from one given code 0.
    Me.CodIntIndisp = -1
    Me.CodTipEntidade = ""
    ' Assigning Nothing to a DateTime gives DateTime.MinValue, not a null, so an unset date must
    ' be tested against MinValue.
    Me.DataInicio = Nothing
    Me.DataFim = Nothing
    Me.Tempo = 0
    Me.Texto = ""
  End Sub

#End Region
End Class
