''' <summary>
''' Tabla de Grupos de Sitemas Rastreados
''' </summary>
Public Class LogSistemas
    ''' <summary>
    ''' LogSistemas keeps each value in its own private field, and a property exposes each one. Each
    ''' getter returns the field and each setter stores the incoming value unchanged. There is no
    ''' constructor, so every string starts as Nothing and every Boolean starts as False until a
    ''' caller assigns it.
    ''' </summary>
    Private _CodGraGrp As String
    ''' <summary>
    ''' No trimming, length check or empty-string handling happens here. A value such as "" or
    ''' Nothing is stored and returned exactly as given, so code that reads CodGraGrp must handle
    ''' Nothing itself.
    ''' </summary>
    Public Property CodGraGrp() As String
        Get
            Return _CodGraGrp
        End Get
        Set(value As String)
            _CodGraGrp = value
        End Set
    End Property

    ''' <summary>
    ''' CodSistem is stored apart from CodGraGrp. Nothing in the class links the two values or
    ''' checks them against each other, so a caller can set either one without the other.
    ''' </summary>
    Private _CodSistem As String
    Public Property CodSistem() As String
        Get
            Return _CodSistem
        End Get
        Set(value As String)
            _CodSistem = value
        End Set
    End Property

    ''' <summary>
    ''' DscSistem has no suffix, and the properties after it each carry a two-letter suffix. There
    ''' is no fallback between them: reading a suffixed property that was never set gives Nothing,
    ''' not the value of DscSistem.
    ''' </summary>
    Private _DscSistem As String
    Public Property DscSistem() As String
        Get
            Return _DscSistem
        End Get
        Set(value As String)
            _DscSistem = value
        End Set
    End Property

    ''' <summary>
    ''' From DscSistemBA down to DscSistemVN, every suffixed property has the same shape: one
    ''' backing field, a getter that returns it and a setter that overwrites it. Adding another
    ''' suffix means adding one more field and property pair of this shape.
    ''' </summary>
    Private _DscSistemBA As String
    Public Property DscSistemBA() As String
        Get
            Return _DscSistemBA
        End Get
        Set(value As String)
            _DscSistemBA = value
        End Set
    End Property

    Private _DscSistemBR As String
    Public Property DscSistemBR() As String
        Get
            Return _DscSistemBR
        End Get
        Set(value As String)
            _DscSistemBR = value
        End Set
    End Property

    Private _DscSistemCN As String
    Public Property DscSistemCN() As String
        Get
            Return _DscSistemCN
        End Get
        Set(value As String)
            _DscSistemCN = value
        End Set
    End Property

    Private _DscSistemCZ As String
    Public Property DscSistemCZ() As String
        Get
            Return _DscSistemCZ
        End Get
        Set(value As String)
            _DscSistemCZ = value
        End Set
    End Property

    Private _DscSistemDE As String
    Public Property DscSistemDE() As String
        Get
            Return _DscSistemDE
        End Get
        Set(value As String)
            _DscSistemDE = value
        End Set
    End Property

    Private _DscSistemEN As String
    Public Property DscSistemEN() As String
        Get
            Return _DscSistemEN
        End Get
        Set(value As String)
            _DscSistemEN = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning DscSistemES leaves DscSistem and every other suffixed field untouched. The
    ''' suffixed fields share no storage, so updating one column never refreshes the others.
    ''' </summary>
    Private _DscSistemES As String
    Public Property DscSistemES() As String
        Get
            Return _DscSistemES
        End Get
        Set(value As String)
            _DscSistemES = value
        End Set
    End Property

    Private _DscSistemFR As String
    Public Property DscSistemFR() As String
        Get
            Return _DscSistemFR
        End Get
        Set(value As String)
            _DscSistemFR = value
        End Set
    End Property

    Private _DscSistemHR As String
    Public Property DscSistemHR() As String
        Get
            Return _DscSistemHR
        End Get
        Set(value As String)
            _DscSistemHR = value
        End Set
    End Property

    Private _DscSistemHU As String
    Public Property DscSistemHU() As String
        Get
            Return _DscSistemHU
        End Get
        Set(value As String)
            _DscSistemHU = value
        End Set
    End Property


    ''' <summary>
    ''' DscSistemIT follows the same pattern as its neighbours. The extra blank line before it has
    ''' no effect on the class or on the order in which the properties are declared.
    ''' </summary>
    Private _DscSistemIT As String
    Public Property DscSistemIT() As String
        Get
            Return _DscSistemIT
        End Get
        Set(value As String)
            _DscSistemIT = value
        End Set
    End Property

    Private _DscSistemNL As String
    Public Property DscSistemNL() As String
        Get
            Return _DscSistemNL
        End Get
        Set(value As String)
            _DscSistemNL = value
        End Set
    End Property

    Private _DscSistemNO As String
    Public Property DscSistemNO() As String
        Get
            Return _DscSistemNO
        End Get
        Set(value As String)
            _DscSistemNO = value
        End Set
    End Property

    Private _DscSistemPL As String
    Public Property DscSistemPL() As String
        Get
            Return _DscSistemPL
        End Get
        Set(value As String)
            _DscSistemPL = value
        End Set
    End Property

    Private _DscSistemRO As String
    Public Property DscSistemRO() As String
        Get
            Return _DscSistemRO
        End Get
        Set(value As String)
            _DscSistemRO = value
        End Set
    End Property

    Private _DscSistemRU As String
    Public Property DscSistemRU() As String
        Get
            Return _DscSistemRU
        End Get
        Set(value As String)
            _DscSistemRU = value
        End Set
    End Property

    Private _DscSistemSA As String
    Public Property DscSistemSA() As String
        Get
            Return _DscSistemSA
        End Get
        Set(value As String)
            _DscSistemSA = value
        End Set
    End Property

    Private _DscSistemSR As String
    Public Property DscSistemSR() As String
        Get
            Return _DscSistemSR
        End Get
        Set(value As String)
            _DscSistemSR = value
        End Set
    End Property

    Private _DscSistemTH As String
    Public Property DscSistemTH() As String
        Get
            Return _DscSistemTH
        End Get
        Set(value As String)
            _DscSistemTH = value
        End Set
    End Property

    ''' <summary>
    ''' DscSistemVN is the last of the suffixed descriptions. Taken with DscSistem, the class holds
    ''' one unsuffixed description and nineteen suffixed ones, and each is read and written
    ''' independently.
    ''' </summary>
    Private _DscSistemVN As String
    Public Property DscSistemVN() As String
        Get
            Return _DscSistemVN
        End Get
        Set(value As String)
            _DscSistemVN = value
        End Set
    End Property

    ''' <summary>
    ''' IndSistem is a Boolean, so it cannot hold Nothing. A LogSistemas created without assigning
    ''' it reports False, which a reader cannot tell apart from an explicit False.
    ''' </summary>
    Private _IndSistem As Boolean
    Public Property IndSistem() As Boolean
        Get
            Return _IndSistem
        End Get
        Set(value As Boolean)
            _IndSistem = value
        End Set
    End Property

    ''' <summary>
    ''' FlgIndTrq and the flag after it are separate Booleans. Nothing in the class stops both from
    ''' being True at once, or forces either to match IndSistem.
    ''' </summary>
    Private _FlgIndTrq As Boolean
    Public Property FlgIndTrq() As Boolean
        Get
            Return _FlgIndTrq
        End Get
        Set(value As Boolean)
            _FlgIndTrq = value
        End Set
    End Property

    Private _FlgIndTfc As Boolean
    Public Property FlgIndTfc() As Boolean
        Get
            Return _FlgIndTfc
        End Get
        Set(value As Boolean)
            _FlgIndTfc = value
        End Set
    End Property

    ''' <summary>
    ''' FlgActivo starts as False. An instance built without an explicit assignment therefore reads
    ''' as not set in this flag, whatever its other fields contain.
    ''' </summary>
    Private _FlgActivo As Boolean
    Public Property FlgActivo() As Boolean
        Get
            Return _FlgActivo
        End Get
        Set(value As Boolean)
            _FlgActivo = value
        End Set
    End Property
End Class

''' <summary>
''' Plneamiento Tarefas
''' </summary>
Public Class LogTarefasFicha
    ''' <summary>
    ''' LogTarefasFicha works like LogSistemas, as plain fields behind pass-through properties. Its
    ''' numeric values are Doubles, so with no constructor they start at 0.0, and the setters accept
    ''' any Double, including negative values, NaN and infinity, without a range check.
    ''' </summary>
    Private _UltAptTrf As Double
    Public Property UltAptTrf() As Double
        Get
            Return _UltAptTrf
        End Get
        Set(value As Double)
            _UltAptTrf = value
        End Set
    End Property

    ''' <summary>
    ''' UltAptFic is stored apart from UltAptTrf. Assigning one never changes the other, and no
    ''' comparison between them is made here.
    ''' </summary>
    Private _UltAptFic As Double
    Public Property UltAptFic() As Double
        Get
            Return _UltAptFic
        End Get
        Set(value As Double)
            _UltAptFic = value
        End Set
    End Property

    Private _CodTipPrp As String
    Public Property CodTipPrp() As String
        Get
            Return _CodTipPrp
        End Get
        Set(value As String)
            _CodTipPrp = value
        End Set
    End Property

    ''' <summary>
    ''' CodPlnMan is a string code and FlgPlnMan below it is a separate Boolean. The class does not
    ''' keep them consistent, so FlgPlnMan can be True while CodPlnMan is still Nothing.
    ''' </summary>
    Private _CodPlnMan As String
    Public Property CodPlnMan() As String
        Get
            Return _CodPlnMan
        End Get
        Set(value As String)
            _CodPlnMan = value
        End Set
    End Property

    Private _FlgPlnMan As Boolean
    Public Property FlgPlnMan() As Boolean
        Get
            Return _FlgPlnMan
        End Get
        Set(value As Boolean)
            _FlgPlnMan = value
        End Set
    End Property

    ''' <summary>
    ''' FlgActivo here has the same name as the property in LogSistemas, but it belongs to a
    ''' different class. The two are unrelated in this code, and each starts as False on its own
    ''' instance.
    ''' </summary>
    Private _FlgActivo As Boolean
    Public Property FlgActivo() As Boolean
        Get
            Return _FlgActivo
        End Get
        Set(value As Boolean)
            _FlgActivo = value
        End Set
    End Property



    ''' <summary>
    ''' CodPlnPrp, DscPlnPrp and TdmPlnPrp are three independent fields. Setting the code fills
    ''' neither the description nor the number, so a caller must assign all three itself.
    ''' </summary>
    Private _CodPlnPrp As String
    Public Property CodPlnPrp() As String
        Get
            Return _CodPlnPrp
        End Get
        Set(value As String)
            _CodPlnPrp = value
        End Set
    End Property

    Private _DscPlnPrp As String
    Public Property DscPlnPrp() As String
        Get
            Return _DscPlnPrp
        End Get
        Set(value As String)
            _DscPlnPrp = value
        End Set
    End Property

    ''' <summary>
    ''' TdmPlnPrp is a Double, so fractional values such as 1.5 are kept exactly as assigned. A
    ''' value that was never set reads as 0.0, not as an empty or missing value.
    ''' </summary>
    Private _TdmPlnPrp As Double
    Public Property TdmPlnPrp() As Double
        Get
            Return _TdmPlnPrp
        End Get
        Set(value As Double)
            _TdmPlnPrp = value
        End Set
    End Property

    ''' <summary>
    ''' TxtPlnMan is the unsuffixed text, and TxtPlnManBA through TxtPlnManVN repeat it with
    ''' two-letter suffixes. As in LogSistemas, there is no fallback, so an unset suffixed text
    ''' reads as Nothing.
    ''' </summary>
    Private _TxtPlnMan As String
    Public Property TxtPlnMan() As String
        Get
            Return _TxtPlnMan
        End Get
        Set(value As String)
            _TxtPlnMan = value
        End Set
    End Property

    Private _TxtPlnManBA As String
    Public Property TxtPlnManBA() As String
        Get
            Return _TxtPlnManBA
        End Get
        Set(value As String)
            _TxtPlnManBA = value
        End Set
    End Property

    Private _TxtPlnManBR As String
    Public Property TxtPlnManBR() As String
        Get
            Return _TxtPlnManBR
        End Get
        Set(value As String)
            _TxtPlnManBR = value
        End Set
    End Property

    Private _TxtPlnManCN As String
    Public Property TxtPlnManCN() As String
        Get
            Return _TxtPlnManCN
        End Get
        Set(value As String)
            _TxtPlnManCN = value
        End Set
    End Property

    Private _TxtPlnManCZ As String
    Public Property TxtPlnManCZ() As String
        Get
            Return _TxtPlnManCZ
        End Get
        Set(value As String)
            _TxtPlnManCZ = value
        End Set
    End Property

    Private _TxtPlnManDE As String
    Public Property TxtPlnManDE() As String
        Get
            Return _TxtPlnManDE
        End Get
        Set(value As String)
            _TxtPlnManDE = value
        End Set
    End Property

    Private _TxtPlnManEN As String
    Public Property TxtPlnManEN() As String
        Get
            Return _TxtPlnManEN
        End Get
        Set(value As String)
            _TxtPlnManEN = value
        End Set
    End Property

    ''' <summary>
    ''' Writing TxtPlnManES changes only its own field. TxtPlnMan and the other suffixed texts keep
    ''' whatever values they already hold.
    ''' </summary>
    Private _TxtPlnManES As String
    Public Property TxtPlnManES() As String
        Get
            Return _TxtPlnManES
        End Get
        Set(value As String)
            _TxtPlnManES = value
        End Set
    End Property

    Private _TxtPlnManFR As String
    Public Property TxtPlnManFR() As String
        Get
            Return _TxtPlnManFR
        End Get
        Set(value As String)
            _TxtPlnManFR = value
        End Set
    End Property

    Private _TxtPlnManHR As String
    Public Property TxtPlnManHR() As String
        Get
            Return _TxtPlnManHR
        End Get
        Set(value As String)
            _TxtPlnManHR = value
        End Set
    End Property

    Private _TxtPlnManHU As String
    Public Property TxtPlnManHU() As String
        Get
            Return _TxtPlnManHU
        End Get
        Set(value As String)
            _TxtPlnManHU = value
        End Set
    End Property

    Private _TxtPlnManIT As String
    Public Property TxtPlnManIT() As String
        Get
            Return _TxtPlnManIT
        End Get
        Set(value As String)
            _TxtPlnManIT = value
        End Set
    End Property

    Private _TxtPlnManNL As String
    Public Property TxtPlnManNL() As String
        Get
            Return _TxtPlnManNL
        End Get
        Set(value As String)
            _TxtPlnManNL = value
        End Set
    End Property

    Private _TxtPlnManNO As String
    Public Property TxtPlnManNO() As String
        Get
            Return _TxtPlnManNO
        End Get
        Set(value As String)
            _TxtPlnManNO = value
        End Set
    End Property

    Private _TxtPlnManPL As String
    Public Property TxtPlnManPL() As String
        Get
            Return _TxtPlnManPL
        End Get
        Set(value As String)
            _TxtPlnManPL = value
        End Set
    End Property

    Private _TxtPlnManRO As String
    Public Property TxtPlnManRO() As String
        Get
            Return _TxtPlnManRO
        End Get
        Set(value As String)
            _TxtPlnManRO = value
        End Set
    End Property

    Private _TxtPlnManRU As String
    Public Property TxtPlnManRU() As String
        Get
            Return _TxtPlnManRU
        End Get
        Set(value As String)
            _TxtPlnManRU = value
        End Set
    End Property

    Private _TxtPlnManSA As String
    Public Property TxtPlnManSA() As String
        Get
            Return _TxtPlnManSA
        End Get
        Set(value As String)
            _TxtPlnManSA = value
        End Set
    End Property

    Private _TxtPlnManSR As String
    Public Property TxtPlnManSR() As String
        Get
            Return _TxtPlnManSR
        End Get
        Set(value As String)
            _TxtPlnManSR = value
        End Set
    End Property

    Private _TxtPlnManTH As String
    Public Property TxtPlnManTH() As String
        Get
            Return _TxtPlnManTH
        End Get
        Set(value As String)
            _TxtPlnManTH = value
        End Set
    End Property

    ''' <summary>
    ''' TxtPlnManVN ends the suffixed text series. Each text in the series has its own backing
    ''' field, so the series can be filled partly, and some entries may stay Nothing.
    ''' </summary>
    Private _TxtPlnManVN As String
    Public Property TxtPlnManVN() As String
        Get
            Return _TxtPlnManVN
        End Get
        Set(value As String)
            _TxtPlnManVN = value
        End Set
    End Property

    ''' <summary>
    ''' NroPlnMan is declared as Double, so a value such as 2.5 is stored as is. Code that needs a
    ''' whole number must round or check the value itself.
    ''' </summary>
    Private _NroPlnMan As Double
    Public Property NroPlnMan() As Double
        Get
            Return _NroPlnMan
        End Get
        Set(value As Double)
            _NroPlnMan = value
        End Set
    End Property
End Class
