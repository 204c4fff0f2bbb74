''' <summary>
''' Holds the scheduling data of one OT as plain get/set pairs: identifiers, dates, calendar and
''' reading-based periodicity values, and flags that mark which dates were changed. No field has an
''' initializer, so a new instance has Nothing strings, Date.MinValue dates, 0 numbers and False
''' flags until a caller fills them in. The nested UnidadeCadencia enum names the values that
''' UnidadeCalendario can take. That property is typed Integer, though, so callers convert between
''' the two.
''' </summary>
Public Class OTPeriodicidade

    ''' <summary>
    ''' CodIntOT (Integer) and CodOT (String) are separate fields, and nothing keeps them in step.
    ''' </summary>
    Dim _CodIntOT As Integer
    Property CodIntOT() As Integer
        Get
            Return _CodIntOT
        End Get
        Set(ByVal value As Integer)
            _CodIntOT = value
        End Set
    End Property

    Dim _CodOT As String
    Property CodOT() As String
        Get
            Return _CodOT
        End Get
        Set(ByVal value As String)
            _CodOT = value
        End Set
    End Property

    Dim _CodObjecto As String
    Property CodObjecto() As String
        Get
            Return _CodObjecto
        End Get
        Set(ByVal value As String)
            _CodObjecto = value
        End Set
    End Property

    ''' <summary>
    ''' DataAlterada, DataAlteradaInicio and DataAlteradaFim are three independent flags; setting
    ''' the start or end flag does not set DataAlterada.
    ''' </summary>
    Dim _DataAlterada As Boolean
    Property DataAlterada() As Boolean
        Get
            Return _DataAlterada
        End Get
        Set(ByVal value As Boolean)
            _DataAlterada = value
        End Set
    End Property

    Dim _DataAlteradaFim As Boolean
    Property DataAlteradaFim() As Boolean
        Get
            Return _DataAlteradaFim
        End Get
        Set(ByVal value As Boolean)
            _DataAlteradaFim = value
        End Set
    End Property

    Dim _DataAlteradaInicio As Boolean
    Property DataAlteradaInicio() As Boolean
        Get
            Return _DataAlteradaInicio
        End Get
        Set(ByVal value As Boolean)
            _DataAlteradaInicio = value
        End Set
    End Property

    ''' <summary>
    ''' An unset Date field holds Date.MinValue, which Visual Basic also treats as equal to Nothing,
    ''' so a comparison against either value sees an unset date.
    ''' </summary>
    Dim _DataProgramada As Date
    Property DataProgramada() As Date
        Get
            Return _DataProgramada
        End Get
        Set(ByVal value As Date)
            _DataProgramada = value
        End Set
    End Property

    Dim _DataProgramadaCalendario As Date
    Property DataProgramadaCalendario() As Date
        Get
            Return _DataProgramadaCalendario
        End Get
        Set(ByVal value As Date)
            _DataProgramadaCalendario = value
        End Set
    End Property

    Dim _DataProgramadaRegisto As Date
    Property DataProgramadaRegisto() As Date
        Get
            Return _DataProgramadaRegisto
        End Get
        Set(ByVal value As Date)
            _DataProgramadaRegisto = value
        End Set
    End Property

    Dim _DataUltima As Date
    Property DataUltima() As Date
        Get
            Return _DataUltima
        End Get
        Set(ByVal value As Date)
            _DataUltima = value
        End Set
    End Property

    Dim _FMD As Double
    Property FMD() As Double
        Get
            Return _FMD
        End Get
        Set(ByVal value As Double)
            _FMD = value
        End Set
    End Property

    Dim _PeriodicidadeCalendario As Integer
    Property PeriodicidadeCalendario() As Integer
        Get
            Return _PeriodicidadeCalendario
        End Get
        Set(ByVal value As Integer)
            _PeriodicidadeCalendario = value
        End Set
    End Property

    ''' <summary>
    ''' Double, unlike PeriodicidadeCalendario, which is Integer, so a reading-based period can be
    ''' fractional, for example 2.5.
    ''' </summary>
    Dim _PeriodicidadeRegistos As Double
    Property PeriodicidadeRegistos() As Double
        Get
            Return _PeriodicidadeRegistos
        End Get
        Set(ByVal value As Double)
            _PeriodicidadeRegistos = value
        End Set
    End Property

    Dim _RegistoProgramado As Double
    Property RegistoProgramado() As Double
        Get
            Return _RegistoProgramado
        End Get
        Set(ByVal value As Double)
            _RegistoProgramado = value
        End Set
    End Property

    Dim _RegistoCalendario As Double
    Property RegistoCalendario() As Double
        Get
            Return _RegistoCalendario
        End Get
        Set(ByVal value As Double)
            _RegistoCalendario = value
        End Set
    End Property

    Dim _RegistoRegisto As Double
    Property RegistoRegisto() As Double
        Get
            Return _RegistoRegisto
        End Get
        Set(ByVal value As Double)
            _RegistoRegisto = value
        End Set
    End Property

    Dim _Sistematica As Boolean
    Property Sistematica() As Boolean
        Get
            Return _Sistematica
        End Get
        Set(ByVal value As Boolean)
            _Sistematica = value
        End Set
    End Property

    Dim _UltimoRegisto As Double
    Property UltimoRegisto() As Double
        Get
            Return _UltimoRegisto
        End Get
        Set(ByVal value As Double)
            _UltimoRegisto = value
        End Set
    End Property

    ''' <summary>
    ''' Typed Integer, so any number is accepted; CType(value, UnidadeCadencia) does not reject
    ''' values outside 0 to 6 and instead yields an unnamed enum value.
    ''' </summary>
    Dim _UnidadeCalendario As Integer
    Property UnidadeCalendario() As Integer
        Get
            Return _UnidadeCalendario
        End Get
        Set(ByVal value As Integer)
            _UnidadeCalendario = value
        End Set
    End Property

    ''' <summary>
    ''' Units of UnidadeCalendario (PrdOrdClb): days, weeks or months of calendar; 3 to 5 are the same
    ''' calendar units together with a period in readings, and 6 readings only.
    ''' </summary>
    Public Enum UnidadeCadencia As Integer
        ''' <summary>
        ''' The values are explicit, so numbers that have been stored stay valid even if the members
        ''' are reordered.
        ''' </summary>
        Dias = 0
        Semanas = 1
        Meses = 2
        Utilizacoes = 3
        AnosSemanas = 4
        AnosMeses = 5
        Registos = 6
    End Enum

End Class
