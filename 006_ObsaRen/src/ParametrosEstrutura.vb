' Groups small record types nested in Parametros, each holding the code, description and free text
' of one kind of lookup entry, plus a few typed flags or values. Most types have a parameterless
' constructor that sets every string to an empty string and every flag to False, so a freshly
' built instance can be read, compared or concatenated without Nothing checks. Moeda and Orgao
' instead start their numeric fields at non-zero values. TipoDocumento and TipoObjecto have no
' constructor, so their properties start at the .NET defaults: Nothing for strings and 0 for
' numbers. No type holds shared state, and no call order is needed beyond construction and
' property assignment.
Partial Public Class Parametros

    Partial Public Class LocalEntrega

        ''' <summary>
        ''' These three properties read and write their backing fields directly, with no validation
        ''' or trimming, so a caller may still store Nothing after construction.
        ''' </summary>
        Public Property DscLocalEntrega As String
            Get
                Return _DscLocalEntrega
            End Get
            Set(value As String)
                _DscLocalEntrega = value
            End Set
        End Property

        Public Property Morada As String
            Get
                Return _Morada
            End Get
            Set(value As String)
                _Morada = value
            End Set
        End Property

        Public Property Texto As String
            Get
                Return _Texto
            End Get
            Set(value As String)
                _Texto = value
            End Set
        End Property

        ''' <summary>
        ''' Goes through the property setters rather than the fields, so any logic later added to a
        ''' setter also runs for these initial empty values.
        ''' </summary>
        Public Sub New()
            CodLocalEntrega = ""
            DscLocalEntrega = ""
            Morada = ""
            Texto = ""
        End Sub
    End Class

    Public Class LocalObjecto
        Public Property CodLocalizacao As String
        ''' <summary>
        ''' Like the parent codes of Rubrica and Sistema, this starts as an empty string rather than
        ''' Nothing, so an unset parent reads as "".
        ''' </summary>
        Public Property CodLocalizacaoPai As String
        Public Property DscLocalizacao As String
        Public Property Texto As String
        Public Sub New()
            CodLocalizacao = ""
            CodLocalizacaoPai = ""
            DscLocalizacao = ""
            Texto = ""
        End Sub
    End Class

    Public Class MotRepro
        Public Property CodMotRepro As String
        Public Property DscMotRepro As String
        Public Property Texto As String
        Public Sub New()
            CodMotRepro = ""
            DscMotRepro = ""
            Texto = ""
        End Sub
    End Class

    Public Class Moeda
        Public Property CodMoeda As String
        Public Property DscMoeda As String
        ''' <summary>
        ''' MoedaGlobal starts False, so a new currency is not global until it is set explicitly.
        ''' </summary>
        Public Property MoedaGlobal As Boolean
        Public Property Valor As Double
        Public Property Texto As String
        Public Sub New()
            CodMoeda = ""
            DscMoeda = ""
            MoedaGlobal = False
            ' Valor starts at 1 instead of the Double default of 0, so a Moeda used before Valor
            ' is assigned holds 1.
            Valor = 1
            Texto = ""
        End Sub
    End Class

    Public Class Orgao
        Public Property CodIntOrgao As Integer
        Public Property CodTipoObjecto As String
        Public Property DscOrgao As String
        Public Sub New()
            ' CodIntOrgao starts at -1 instead of the Integer default of 0, so an instance whose
            ' code was never set can be told apart from one whose code is 0.
            CodIntOrgao = -1
            CodTipoObjecto = ""
            DscOrgao = ""
        End Sub
    End Class

    Public Class ParamLeitura
        Public Property CodParamLeitura As String
        Public Property DscParamLeitura As String
        Public Property UndParamLeitura As String
        Public Property Texto As String
        Public Sub New()
            CodParamLeitura = ""
            DscParamLeitura = ""
            UndParamLeitura = ""
            Texto = ""
        End Sub
    End Class

    Public Class PedidoMan
        Public Property NroPedido As String
        Public Property TitPedido As String
        Public Property Texto As String
        Public Sub New()
            NroPedido = ""
            TitPedido = ""
            Texto = ""
        End Sub
    End Class

    Public Class Rubrica
        ''' <summary>
        ''' Apontamento defaults to False. With the empty codes below, a new Rubrica starts with no
        ''' code, no parent and the flag off.
        ''' </summary>
        Public Property Apontamento As Boolean
        Public Property CodRubrica As String
        Public Property CodRubricaPai As String
        Public Property DscRubrica As String
        Public Property Texto As String
        Public Sub New()
            Apontamento = False
            CodRubrica = ""
            CodRubricaPai = ""
            DscRubrica = ""
            Texto = ""
        End Sub
    End Class

    Public Class Sintoma
        Public Property CodSintoma As String
        Public Property DscSintoma As String
        Public Property Texto As String
        Public Sub New()
            CodSintoma = ""
            DscSintoma = ""
            Texto = ""
        End Sub
    End Class

    Public Class Sistema
        Public Property CodSistema As String
        Public Property CodSistemaPai As String
        Public Property DscSistema As String
        ''' <summary>
        ''' Inactivo and Indisponivel are separate flags and both default to False, so a new Sistema
        ''' starts active and available.
        ''' </summary>
        Public Property Inactivo As Boolean
        Public Property Indisponivel As Boolean
        Public Property Texto As String
        Public Sub New()
            CodSistema = ""
            CodSistemaPai = ""
            DscSistema = ""
            Inactivo = False
            Indisponivel = False
            Texto = ""
        End Sub
    End Class

    Public Class TipoDocumento
        Public Property CodTipoDocumento As String
        Public Property DscTipoDocumento As String
        Public Property Texto As String
        ''' <summary>
        ''' With no constructor, this Integer starts at 0, which equals Tipos.Tipo0, so a new
        ''' TipoDocumento reads as Tipo0 until assigned. The string properties here start as
        ''' Nothing, not as empty strings.
        ''' </summary>
        Public Property TipoDocumento As Integer
        Public Property TxtRef01 As String
        Public Property TxtRef02 As String

        ''' <summary>
        ''' Values of TipoDocumento. Tipo0 is the budget document: its costs are fixed and stored
        ''' with zero amounts.
        ''' </summary>
        Public Enum Tipos
            Tipo0 = 0
        End Enum
    End Class

    Public Class TipoEncomenda
        Public Property CodTipoEncomenda As String
        Public Property DscTipoEncomenda As String
        Public Property Texto As String
        Public Sub New()
            CodTipoEncomenda = ""
            DscTipoEncomenda = ""
            Texto = ""
        End Sub
    End Class

    Public Class TipoManut
        Public Property CodTipoManut As String
        Public Property DscTipoManut As String
        Public Property Texto As String
        Public Sub New()
            CodTipoManut = ""
            DscTipoManut = ""
            Texto = ""
        End Sub
    End Class

    Partial Public Class TipoObjecto

        ''' <summary>
        ''' Car01 through Car37 are 37 independent string properties with no constructor, so each
        ''' starts as Nothing. Code that reads them must allow for Nothing, since they are not set
        ''' to empty strings as in the other types.
        ''' </summary>
        Public Property Car01 As String
        Public Property Car02 As String
        Public Property Car03 As String
        Public Property Car04 As String
        Public Property Car05 As String
        Public Property Car06 As String
        Public Property Car07 As String
        Public Property Car08 As String
        Public Property Car09 As String
        Public Property Car10 As String
        Public Property Car11 As String
        Public Property Car12 As String
        Public Property Car13 As String
        Public Property Car14 As String
        Public Property Car15 As String
        Public Property Car16 As String
        Public Property Car17 As String
        Public Property Car18 As String
        Public Property Car19 As String
        Public Property Car20 As String
        Public Property Car21 As String
        Public Property Car22 As String
        Public Property Car23 As String
        Public Property Car24 As String
        Public Property Car25 As String
        Public Property Car26 As String
        Public Property Car27 As String
        Public Property Car28 As String
        Public Property Car29 As String
        Public Property Car30 As String
        Public Property Car31 As String
        Public Property Car32 As String
        Public Property Car33 As String
        Public Property Car34 As String
        Public Property Car35 As String
        Public Property Car36 As String
        Public Property Car37 As String
    End Class

End Class
