''' <summary>
''' Carries the filter values for one indicator request: year, object, system, entity type and
''' entity code, plus the intervention family and sub-family. A new instance starts with the current
''' year, FlgTipEntidade set to "I", and empty strings elsewhere.
''' </summary>
Public Class InputIndicador
    Private _Ano As Integer
    Property Ano() As Integer
        Get
            Return _Ano
        End Get
        Set(ByVal value As Integer)
            _Ano = value
        End Set
    End Property

    Private _CodObjeto As String
    Property CodObjeto() As String
        Get
            Return _CodObjeto
        End Get
        Set(ByVal value As String)
            _CodObjeto = value
        End Set
    End Property

    Private _CodSistema As String
    Property CodSistema() As String
        Get
            Return _CodSistema
        End Get
        Set(ByVal value As String)
            _CodSistema = value
        End Set
    End Property

    Private _FlgTipEntidade As String
    Property FlgTipEntidade() As String
        Get
            Return _FlgTipEntidade
        End Get
        Set(ByVal value As String)
            _FlgTipEntidade = value
        End Set
    End Property
    Private _CodEntidade As String
    Property CodEntidade() As String
        Get
            Return _CodEntidade
        End Get
        Set(ByVal value As String)
            _CodEntidade = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the defaults here means no string property starts as Nothing, so callers can compare
    ''' or concatenate them directly. Ano is taken from the local clock when the object is built.
    ''' </summary>
    Sub New()
        MyBase.New()
        Ano = Now.Year
        CodObjeto = ""
        CodSistema = ""
        FlgTipEntidade = "I"
        CodEntidade = ""
    End Sub

    ''' <summary>
    ''' Intervention family and sub-family, part of the key that keeps one indicator entry per
    ''' distinct filter.
    ''' </summary>
    Property CodFamiliaIntervencao As String = ""
    ''' <summary>
    ''' Also defaults to an empty string; both auto-property initializers run before the constructor
    ''' body.
    ''' </summary>
    Property CodSubFamiliaIntervencao As String = ""

End Class
