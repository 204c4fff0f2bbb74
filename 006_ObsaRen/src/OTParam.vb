''' <summary>
''' Holds the OT configuration as a flat set of independent settings: Boolean switches, four
''' Calibracao and four GrauUrgencia text slots, two CodOT code slots each with two Boolean options,
''' and a few Integer values. Every property is a plain get/set over a field whose initializer
''' supplies the default, so a freshly built instance already carries a full configuration without
''' any loading step. No setter validates or cross-checks, so combinations such as EncerrarAuto
''' being False while EncerrarAutoDias is 30 are stored as given, and the code that reads them has
''' to resolve them.
''' </summary>
Public Class OTParam

    ''' <summary>
    ''' Has no initializer, so it starts False, as do EstadoAprovar and EstadoExecutar below.
    ''' </summary>
    Dim _AssumirResponsavel As Boolean
    ''' <summary>
    ''' One of four switches that default to True, together with DataEmissaoAlterada,
    ''' RegFuncionamento and RegFuncionamentoSug; every other Boolean setting here starts False.
    ''' </summary>
    Dim _BloquearNumero As Boolean = True
    ''' <summary>
    ''' The text settings start as empty strings rather than Nothing, so string methods can be
    ''' called on them on a fresh instance; a setter can still store Nothing if it is given Nothing.
    ''' </summary>
    Dim _Calibracao01 As String = ""
    Dim _Calibracao02 As String = ""
    Dim _Calibracao03 As String = ""
    Dim _Calibracao04 As String = ""
    Dim _CausaObrigatoria As Boolean = False
    ''' <summary>
    ''' CodOT01 and CodOT02 each come with their own AgregarValores and Obrigatorio switches; these
    ''' are separate fields, so clearing a code does not turn its switches off.
    ''' </summary>
    Dim _CodOT01 As String = ""
    Dim _CodOT01AgregarValores As Boolean = False
    Dim _CodOT01Obrigatorio As Boolean = False
    Dim _CodOT02 As String = ""
    Dim _CodOT02AgregarValores As Boolean = False
    Dim _CodOT02Obrigatorio As Boolean = False
    ''' <summary>
    ''' Integer, not Date, and it starts at 0; what the number means is decided by the code that
    ''' reads it.
    ''' </summary>
    Dim _DataEmissao As Integer = 0
    Dim _DataEmissaoAlterada As Boolean = True
    ''' <summary>
    ''' Shares a prefix with DataEmissao but is a Boolean switch, not a number.
    ''' </summary>
    Dim _DataEncerramento As Boolean = False
    ''' <summary>
    ''' Integer with a default of 2, although the other Obrigatorio settings are Boolean, so it can
    ''' hold more than two choices and must not be read as True/False.
    ''' </summary>
    Dim _DestinoObrigatorio As Integer = 2
    Dim _EncerrarAuto As Boolean = False
    ''' <summary>
    ''' Stored independently of EncerrarAuto: the default of 30 is kept while EncerrarAuto is False,
    ''' and 0 or negative values are stored as set.
    ''' </summary>
    Dim _EncerrarAutoDias As Integer = 30
    Dim _EspecialidadeObrigatoria As Boolean = False
    Dim _EstadoAprovar As Boolean
    Dim _EstadoExecutar As Boolean
    ''' <summary>
    ''' Four numbered slots, like Calibracao01 to Calibracao04, with no collection behind them, so a
    ''' fifth slot needs a new field and property.
    ''' </summary>
    Dim _GrauUrgencia01 As String = ""
    Dim _GrauUrgencia02 As String = ""
    Dim _GrauUrgencia03 As String = ""
    Dim _GrauUrgencia04 As String = ""
    Dim _MotReprogramacao As Boolean = False
    Dim _OrgaoObrigatorio As Boolean = False
    Dim _PrefixoOT As Boolean = False
    Dim _RegFuncionamento As Boolean = True
    Dim _RegFuncionamentoSug As Boolean = True
    Dim _RegMaoObraObrigatorio As Boolean = False
    Dim _ResponsavelObrigatorio As Boolean = False
    Dim _SintomaObrigatorio As Boolean = False
    Dim _TarefaRealizadaObrigatoria As Boolean = False
    Dim _TituloOT As Boolean = False

    ''' <summary>
    ''' Declared Public explicitly, while the other properties rely on the default access, which for
    ''' a Property in a class is also Public, so all of them are reachable from outside.
    ''' </summary>
    Public Property AssumirResponsavel() As Boolean
        Get
            Return _AssumirResponsavel
        End Get
        Set(ByVal value As Boolean)
            _AssumirResponsavel = value
        End Set
    End Property

    Property BloquearNumero() As Boolean
        Get
            Return _BloquearNumero
        End Get
        Set(ByVal value As Boolean)
            _BloquearNumero = value
        End Set
    End Property

    Property Calibracao01() As String
        Get
            Return _Calibracao01
        End Get
        Set(ByVal value As String)
            _Calibracao01 = value
        End Set
    End Property

    Property Calibracao02() As String
        Get
            Return _Calibracao02
        End Get
        Set(ByVal value As String)
            _Calibracao02 = value
        End Set
    End Property

    Property Calibracao03() As String
        Get
            Return _Calibracao03
        End Get
        Set(ByVal value As String)
            _Calibracao03 = value
        End Set
    End Property

    Property Calibracao04() As String
        Get
            Return _Calibracao04
        End Get
        Set(ByVal value As String)
            _Calibracao04 = value
        End Set
    End Property

    Property CausaObrigatoria() As Boolean
        Get
            Return _CausaObrigatoria
        End Get
        Set(ByVal value As Boolean)
            _CausaObrigatoria = value
        End Set
    End Property

    Property CodOT01() As String
        Get
            Return _CodOT01
        End Get
        Set(ByVal value As String)
            _CodOT01 = value
        End Set
    End Property

    Property CodOT01AgregarValores() As Boolean
        Get
            Return _CodOT01AgregarValores
        End Get
        Set(ByVal value As Boolean)
            _CodOT01AgregarValores = value
        End Set
    End Property

    Property CodOT01Obrigatorio() As Boolean
        Get
            Return _CodOT01Obrigatorio
        End Get
        Set(ByVal value As Boolean)
            _CodOT01Obrigatorio = value
        End Set
    End Property

    Property CodOT02() As String
        Get
            Return _CodOT02
        End Get
        Set(ByVal value As String)
            _CodOT02 = value
        End Set
    End Property

    Property CodOT02AgregarValores() As Boolean
        Get
            Return _CodOT02AgregarValores
        End Get
        Set(ByVal value As Boolean)
            _CodOT02AgregarValores = value
        End Set
    End Property

    Property CodOT02Obrigatorio() As Boolean
        Get
            Return _CodOT02Obrigatorio
        End Get
        Set(ByVal value As Boolean)
            _CodOT02Obrigatorio = value
        End Set
    End Property

    Property DataEmissao() As Integer
        Get
            Return _DataEmissao
        End Get
        Set(ByVal value As Integer)
            _DataEmissao = value
        End Set
    End Property

    Property DataEmissaoAlterada() As Boolean
        Get
            Return _DataEmissaoAlterada
        End Get
        Set(ByVal value As Boolean)
            _DataEmissaoAlterada = value
        End Set
    End Property

    Property DataEncerramento() As Boolean
        Get
            Return _DataEncerramento
        End Get
        Set(ByVal value As Boolean)
            _DataEncerramento = value
        End Set
    End Property

    Property DestinoObrigatorio() As Integer
        Get
            Return _DestinoObrigatorio
        End Get
        Set(ByVal value As Integer)
            _DestinoObrigatorio = value
        End Set
    End Property

    Property EncerrarAuto() As Boolean
        Get
            Return _EncerrarAuto
        End Get
        Set(ByVal value As Boolean)
            _EncerrarAuto = value
        End Set
    End Property

    Property EncerrarAutoDias() As Integer
        Get
            Return _EncerrarAutoDias
        End Get
        Set(ByVal value As Integer)
            _EncerrarAutoDias = value
        End Set
    End Property

    Property EspecialidadeObrigatoria() As Boolean
        Get
            Return _EspecialidadeObrigatoria
        End Get
        Set(ByVal value As Boolean)
            _EspecialidadeObrigatoria = value
        End Set
    End Property

    Property EstadoAprovar() As Boolean
        Get
            Return _EstadoAprovar
        End Get
        Set(ByVal value As Boolean)
            _EstadoAprovar = value
        End Set
    End Property

    Property EstadoExecutar() As Boolean
        Get
            Return _EstadoExecutar
        End Get
        Set(ByVal value As Boolean)
            _EstadoExecutar = value
        End Set
    End Property

    Property GrauUrgencia01() As String
        Get
            Return _GrauUrgencia01
        End Get
        Set(ByVal value As String)
            _GrauUrgencia01 = value
        End Set
    End Property

    Property GrauUrgencia02() As String
        Get
            Return _GrauUrgencia02
        End Get
        Set(ByVal value As String)
            _GrauUrgencia02 = value
        End Set
    End Property

    Property GrauUrgencia03() As String
        Get
            Return _GrauUrgencia03
        End Get
        Set(ByVal value As String)
            _GrauUrgencia03 = value
        End Set
    End Property

    Property GrauUrgencia04() As String
        Get
            Return _GrauUrgencia04
        End Get
        Set(ByVal value As String)
            _GrauUrgencia04 = value
        End Set
    End Property

    Property MotReprogramacao() As Boolean
        Get
            Return _MotReprogramacao
        End Get
        Set(ByVal value As Boolean)
            _MotReprogramacao = value
        End Set
    End Property

    Property OrgaoObrigatorio() As Boolean
        Get
            Return _OrgaoObrigatorio
        End Get
        Set(ByVal value As Boolean)
            _OrgaoObrigatorio = value
        End Set
    End Property

    ''' <summary>
    ''' A switch only; this class stores no prefix text.
    ''' </summary>
    Property PrefixoOT() As Boolean
        Get
            Return _PrefixoOT
        End Get
        Set(ByVal value As Boolean)
            _PrefixoOT = value
        End Set
    End Property

    Property RegFuncionamento() As Boolean
        Get
            Return _RegFuncionamento
        End Get
        Set(ByVal value As Boolean)
            _RegFuncionamento = value
        End Set
    End Property

    ''' <summary>
    ''' Kept separate from RegFuncionamento: setting one to False leaves the other at True.
    ''' </summary>
    Property RegFuncionamentoSug() As Boolean
        Get
            Return _RegFuncionamentoSug
        End Get
        Set(ByVal value As Boolean)
            _RegFuncionamentoSug = value
        End Set
    End Property

    Property RegMaoObraObrigatorio() As Boolean
        Get
            Return _RegMaoObraObrigatorio
        End Get
        Set(ByVal value As Boolean)
            _RegMaoObraObrigatorio = value
        End Set
    End Property

    Property ResponsavelObrigatorio() As Boolean
        Get
            Return _ResponsavelObrigatorio
        End Get
        Set(ByVal value As Boolean)
            _ResponsavelObrigatorio = value
        End Set
    End Property

    Property SintomaObrigatorio() As Boolean
        Get
            Return _SintomaObrigatorio
        End Get
        Set(ByVal value As Boolean)
            _SintomaObrigatorio = value
        End Set
    End Property

    Property TarefaRealizadaObrigatoria() As Boolean
        Get
            Return _TarefaRealizadaObrigatoria
        End Get
        Set(ByVal value As Boolean)
            _TarefaRealizadaObrigatoria = value
        End Set
    End Property

    ''' <summary>
    ''' A switch only; this class stores no title text.
    ''' </summary>
    Property TituloOT() As Boolean
        Get
            Return _TituloOT
        End Get
        Set(ByVal value As Boolean)
            _TituloOT = value
        End Set
    End Property

End Class
