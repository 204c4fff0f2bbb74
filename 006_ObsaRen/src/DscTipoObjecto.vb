''' <summary>
''' Holds an integer CodCaract and one description string per language suffix, as plain read-write
''' properties with no validation, change notification or other logic. The 21 suffixes are the 20
''' that TrfOT pairs with language codes, plus PT; TrfOT has no PT column and reads the unsuffixed
''' TxtPlnMan for code 2 instead. Nothing in the class picks a description by language code, so the
''' caller has to map its code to the right property.
''' </summary>
Public Class DscTipoObjecto
    ''' <summary>
    ''' Starts at -1 rather than 0, so an instance whose CodCaract was never assigned reads -1, and
    ''' a check for an unassigned instance has to compare with -1, not 0.
    ''' </summary>
    Private _CodCaract As Integer = -1
    ''' <summary>
    ''' Any integer is accepted, including -1, so after a set the getter cannot tell an explicit -1
    ''' from the default.
    ''' </summary>
    Public Property CodCaract() As Integer
        Get
            Return _CodCaract
        End Get
        Set(ByVal value As Integer)
            _CodCaract = value
        End Set
    End Property
    ''' <summary>
    ''' Every description field starts as "", so the getters of a new instance return an empty
    ''' string rather than Nothing. The setters store whatever they receive, Nothing included, so
    ''' that only holds until a caller assigns Nothing.
    ''' </summary>
    Private _DescricaoBA As String = ""
    Public Property DescricaoBA() As String
        Get
            Return _DescricaoBA
        End Get
        Set(ByVal value As String)
            _DescricaoBA = value
        End Set
    End Property
    Private _DescricaoBR As String = ""
    Public Property DescricaoBR() As String
        Get
            Return _DescricaoBR
        End Get
        Set(ByVal value As String)
            _DescricaoBR = value
        End Set
    End Property
    Private _DescricaoCN As String = ""
    Public Property DescricaoCN() As String
        Get
            Return _DescricaoCN
        End Get
        Set(ByVal value As String)
            _DescricaoCN = value
        End Set
    End Property
    Private _DescricaoCZ As String = ""
    Public Property DescricaoCZ() As String
        Get
            Return _DescricaoCZ
        End Get
        Set(ByVal value As String)
            _DescricaoCZ = value
        End Set
    End Property
    Private _DescricaoDE As String = ""

    Public Property DescricaoDE() As String
        Get
            Return _DescricaoDE
        End Get
        Set(ByVal value As String)
            _DescricaoDE = value
        End Set
    End Property
    Private _DescricaoEN As String = ""
    Public Property DescricaoEN() As String
        Get
            Return _DescricaoEN
        End Get
        Set(ByVal value As String)
            _DescricaoEN = value
        End Set
    End Property
    Private _DescricaoES As String = ""
    Public Property DescricaoES() As String
        Get
            Return _DescricaoES
        End Get
        Set(ByVal value As String)
            _DescricaoES = value
        End Set
    End Property
    Private _DescricaoFR As String = ""
    Public Property DescricaoFR() As String
        Get
            Return _DescricaoFR
        End Get
        Set(ByVal value As String)
            _DescricaoFR = value
        End Set
    End Property
    Private _DescricaoHR As String = ""
    Public Property DescricaoHR() As String
        Get
            Return _DescricaoHR
        End Get
        Set(ByVal value As String)
            _DescricaoHR = value
        End Set
    End Property
    Private _DescricaoHU As String = ""
    Public Property DescricaoHU() As String
        Get
            Return _DescricaoHU
        End Get
        Set(ByVal value As String)
            _DescricaoHU = value
        End Set
    End Property
    Private _DescricaoIT As String = ""
    Public Property DescricaoIT() As String
        Get
            Return _DescricaoIT
        End Get
        Set(ByVal value As String)
            _DescricaoIT = value
        End Set
    End Property
    Private _DescricaoNL As String = ""
    Public Property DescricaoNL() As String
        Get
            Return _DescricaoNL
        End Get
        Set(ByVal value As String)
            _DescricaoNL = value
        End Set
    End Property
    Private _DescricaoNO As String = ""
    Public Property DescricaoNO() As String
        Get
            Return _DescricaoNO
        End Get
        Set(ByVal value As String)
            _DescricaoNO = value
        End Set
    End Property
    Private _DescricaoPL As String = ""
    Public Property DescricaoPL() As String
        Get
            Return _DescricaoPL
        End Get
        Set(ByVal value As String)
            _DescricaoPL = value
        End Set
    End Property
    ''' <summary>
    ''' DescricaoPT has no counterpart among TrfOT's suffixed columns; the text for TrfOT's code 2
    ''' comes from the unsuffixed TxtPlnMan.
    ''' </summary>
    Private _DescricaoPT As String = ""
    Public Property DescricaoPT() As String
        Get
            Return _DescricaoPT
        End Get
        Set(ByVal value As String)
            _DescricaoPT = value
        End Set
    End Property
    Private _DescricaoRO As String = ""
    Public Property DescricaoRO() As String
        Get
            Return _DescricaoRO
        End Get
        Set(ByVal value As String)
            _DescricaoRO = value
        End Set
    End Property
    Private _DescricaoRU As String = ""
    Public Property DescricaoRU() As String
        Get
            Return _DescricaoRU
        End Get
        Set(ByVal value As String)
            _DescricaoRU = value
        End Set
    End Property
    Private _DescricaoSA As String = ""
    Public Property DescricaoSA() As String
        Get
            Return _DescricaoSA
        End Get
        Set(ByVal value As String)
            _DescricaoSA = value
        End Set
    End Property
    Private _DescricaoSR As String = ""
    Public Property DescricaoSR() As String
        Get
            Return _DescricaoSR
        End Get
        Set(ByVal value As String)
            _DescricaoSR = value
        End Set
    End Property
    Private _DescricaoTH As String = ""
    Public Property DescricaoTH() As String
        Get
            Return _DescricaoTH
        End Get
        Set(ByVal value As String)
            _DescricaoTH = value
        End Set
    End Property
    ''' <summary>
    ''' Properties are declared in alphabetical order of suffix, not in the numeric order of TrfOT's
    ''' language codes. For example, code 7, whose TrfOT suffix is VN, matches this last property
    ''' rather than the eighth.
    ''' </summary>
    Private _DescricaoVN As String = ""
    Public Property DescricaoVN() As String
        Get
            Return _DescricaoVN
        End Get
        Set(ByVal value As String)
            _DescricaoVN = value
        End Set
    End Property
End Class
