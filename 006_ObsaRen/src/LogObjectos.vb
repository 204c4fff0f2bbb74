''' <summary>
''' Holds one set of values per instance in private fields, each exposed by a read/write property of
''' the same name minus the leading underscore, whose Get returns the field and whose Set stores the
''' incoming value unchanged. There is no constructor logic, validation or cross-field rule, so
''' properties can be read and written in any order and one never changes another. Because it is a
''' class, every holder of a reference sees the same instance, and any change made through one
''' reference is visible through all of them.
''' </summary>
Public Class LogObjectos
    ''' <summary>
    ''' Until a property is set, each String field is Nothing, not an empty string. Callers that use
    ''' string methods on a value that was never assigned must check for Nothing first.
    ''' </summary>
    Private _CodObjeto As String
    Private _DscObjeto As String
    ''' <summary>
    ''' Date is a value type, so an unset Date field is Date.MinValue rather than Nothing. A value
    ''' that was never assigned therefore reads back the same as one explicitly set to
    ''' Date.MinValue.
    ''' </summary>
    Private _DatObjeto As Date
    ''' <summary>
    ''' An unset Double field reads back as 0. Code reading it cannot tell "never assigned" apart
    ''' from a real zero.
    ''' </summary>
    Private _RegObjeto As Double
    Private _InvmtoObj As Double
    Private _CodSistem As String
    Private _FlgTipEnt As String
    Private _CodCenCst As String
    Private _CodCliNte As String
    Private _CodEime__ As String
    Private _CodUsr01_ As String
    Private _CodUsr02_ As String
    Private _CodEstObj As String
    ''' <summary>
    ''' Whole numbers held in a Double are exact only up to 2^53. Beyond that, adjacent integers can
    ''' collapse to the same stored value.
    ''' </summary>
    Private _NroCodSel As Double
    Private _CodPaiObj As String
    Private _CodObjLng As String
    Private _CodConObj As String
    Private _CodLocObj As String
    Private _CodQualde As String
    ''' <summary>
    ''' Unlike most Cod-prefixed fields, this one is a Double, so ordering and equality on it are
    ''' numeric rather than textual.
    ''' </summary>
    Private _CodCriade As Double
    ''' <summary>
    ''' The forty CarObjNN_ values are forty separate String fields, not an array or collection, so
    ''' code cannot loop over them by index. Each one is read or written through its own named
    ''' property, and adding another means adding both a field and a matching property.
    ''' </summary>
    Private _CarObj01_ As String
    Private _CarObj02_ As String
    Private _CarObj03_ As String
    Private _CarObj04_ As String
    Private _CarObj05_ As String
    Private _CarObj06_ As String
    Private _CarObj07_ As String
    Private _CarObj08_ As String
    Private _CarObj09_ As String
    Private _CarObj10_ As String
    Private _CarObj11_ As String
    Private _CarObj12_ As String
    Private _CarObj13_ As String
    Private _CarObj14_ As String
    Private _CarObj15_ As String
    Private _CarObj16_ As String
    Private _CarObj17_ As String
    Private _CarObj18_ As String
    Private _CarObj19_ As String
    Private _CarObj20_ As String
    Private _CarObj21_ As String
    Private _CarObj22_ As String
    Private _CarObj23_ As String
    Private _CarObj24_ As String
    Private _CarObj25_ As String
    Private _CarObj26_ As String
    Private _CarObj27_ As String
    Private _CarObj28_ As String
    Private _CarObj29_ As String
    Private _CarObj30_ As String
    Private _CarObj31_ As String
    Private _CarObj32_ As String
    Private _CarObj33_ As String
    Private _CarObj34_ As String
    Private _CarObj35_ As String
    Private _CarObj36_ As String
    Private _CarObj37_ As String
    Private _CarObj38_ As String
    Private _CarObj39_ As String
    Private _CarObj40_ As String
    Private _CodTipObj As String
    ''' <summary>
    ''' This Nro-prefixed field is a String, unlike the Double-typed NroCodSel. Ordering or
    ''' comparing it is therefore textual: "10" sorts before "9", and "007" is not equal to "7".
    ''' </summary>
    Private _NroSeqObj As String
    Private _ObsObjeto As String
    ''' <summary>
    ''' Boolean fields default to False when never set.
    ''' </summary>
    Private _ObjEime__ As Boolean
    Private _ObjFermta As Boolean
    Private _CodFmlObj As String
    Private _ObjFunDia As Double
    Private _ObjRegAtu As Double
    Private _FlgCalcul As Boolean
    Private _ObjRegUnd As String
    Private _NomDeseno As String
    Private _NomDocmto As String
    Private _MatricObj As String
    Private _CodForNcd As String
    Private _CodFunCnr As String
    Private _DatFunCnr As Date
    Private _CodCrtFro As String
    Private _CodViaVrd As String
    Private _CodCombus As String
    Private _CnsMed100 As Double
    Private _ObjFrota_ As Boolean
    Private _FlgActivo As Boolean
    Private _FlgManute As Boolean
    Private _DatActivo As Date
    Private _FlgGartia As Boolean
    Private _DatGartia As Date
    Private _RegGartia As Double
    Private _CodGartia As String
    Private _ObsGartia As String
    Private _FlgContto As Boolean
    Private _DatIniCon As Date
    Private _DatContto As Date
    Private _CodContto As String
    Private _ObsContto As String
    Private _AnoVdaObj As Double
    Private _HorTepReq As Double
    Private _DiaTepReq As Double
    Private _SemTepReq As Double
    Private _IndObjeto As Boolean

    ''' <summary>
    ''' These flags sit beside the Double and Date fields that follow, but nothing in the class
    ''' links a flag's value to them.
    ''' </summary>
    Private _FlgIndTrq As Boolean
    Private _FlgIndTfc As Boolean
    Private _ObjRegPar As Double
    Private _DatRegIni As Date
    Private _ObjRegIni As Double
    Private _ObjRegCon As Double
    Private _FlgMovObj As Boolean

    ''' <summary>
    ''' Same pattern as every property here: the setter accepts Nothing or any string as-is, with no
    ''' trimming, length limit or format check, and the getter returns exactly what was stored.
    ''' </summary>
    Public Property CodObjeto() As String
        Get
            Return _CodObjeto
        End Get
        Set(ByVal value As String)
            _CodObjeto = value
        End Set
    End Property

    Public Property DscObjeto() As String
        Get
            Return _DscObjeto
        End Get
        Set(ByVal value As String)
            _DscObjeto = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Date.MinValue if never assigned; the setter keeps the full date and time, including
    ''' any time-of-day part.
    ''' </summary>
    Public Property DatObjeto() As Date
        Get
            Return _DatObjeto
        End Get
        Set(ByVal value As Date)
            _DatObjeto = value
        End Set
    End Property

    ''' <summary>
    ''' The setter does no range check, so negative values, NaN and infinities are stored and
    ''' returned unchanged.
    ''' </summary>
    Public Property RegObjeto() As Double
        Get
            Return _RegObjeto
        End Get
        Set(ByVal value As Double)
            _RegObjeto = value
        End Set
    End Property

    Public Property InvmtoObj() As Double
        Get
            Return _InvmtoObj
        End Get
        Set(ByVal value As Double)
            _InvmtoObj = value
        End Set
    End Property

    Public Property CodSistem() As String
        Get
            Return _CodSistem
        End Get
        Set(ByVal value As String)
            _CodSistem = value
        End Set
    End Property

    Public Property FlgTipEnt() As String
        Get
            Return _FlgTipEnt
        End Get
        Set(ByVal value As String)
            _FlgTipEnt = value
        End Set
    End Property

    Public Property CodCenCst() As String
        Get
            Return _CodCenCst
        End Get
        Set(ByVal value As String)
            _CodCenCst = value
        End Set
    End Property

    Public Property CodCliNte() As String
        Get
            Return _CodCliNte
        End Get
        Set(ByVal value As String)
            _CodCliNte = value
        End Set
    End Property

    Public Property CodEime__() As String
        Get
            Return _CodEime__
        End Get
        Set(ByVal value As String)
            _CodEime__ = value
        End Set
    End Property

    Public Property CodUsr01_() As String
        Get
            Return _CodUsr01_
        End Get
        Set(ByVal value As String)
            _CodUsr01_ = value
        End Set
    End Property

    Public Property CodUsr02_() As String
        Get
            Return _CodUsr02_
        End Get
        Set(ByVal value As String)
            _CodUsr02_ = value
        End Set
    End Property

    Public Property CodEstObj() As String
        Get
            Return _CodEstObj
        End Get
        Set(ByVal value As String)
            _CodEstObj = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a Double, so a caller passing an Integer or Long has it widened; see the field
    ''' note on precision for very large values.
    ''' </summary>
    Public Property NroCodSel() As Double
        Get
            Return _NroCodSel
        End Get
        Set(ByVal value As Double)
            _NroCodSel = value
        End Set
    End Property

    Public Property CodPaiObj() As String
        Get
            Return _CodPaiObj
        End Get
        Set(ByVal value As String)
            _CodPaiObj = value
        End Set
    End Property

    Public Property CodObjLng() As String
        Get
            Return _CodObjLng
        End Get
        Set(ByVal value As String)
            _CodObjLng = value
        End Set
    End Property

    Public Property CodConObj() As String
        Get
            Return _CodConObj
        End Get
        Set(ByVal value As String)
            _CodConObj = value
        End Set
    End Property

    Public Property CodLocObj() As String
        Get
            Return _CodLocObj
        End Get
        Set(ByVal value As String)
            _CodLocObj = value
        End Set
    End Property

    Public Property CodQualde() As String
        Get
            Return _CodQualde
        End Get
        Set(ByVal value As String)
            _CodQualde = value
        End Set
    End Property

    ''' <summary>
    ''' Numeric despite the Cod prefix, so callers must supply a number, and string codes with
    ''' leading zeros cannot round-trip through this property.
    ''' </summary>
    Public Property CodCriade() As Double
        Get
            Return _CodCriade
        End Get
        Set(ByVal value As Double)
            _CodCriade = value
        End Set
    End Property

    ''' <summary>
    ''' First of the forty independent CarObjNN_ properties; each behaves identically and none reads
    ''' or affects another.
    ''' </summary>
    Public Property CarObj01_() As String
        Get
            Return _CarObj01_
        End Get
        Set(ByVal value As String)
            _CarObj01_ = value
        End Set
    End Property

    Public Property CarObj02_() As String
        Get
            Return _CarObj02_
        End Get
        Set(ByVal value As String)
            _CarObj02_ = value
        End Set
    End Property

    Public Property CarObj03_() As String
        Get
            Return _CarObj03_
        End Get
        Set(ByVal value As String)
            _CarObj03_ = value
        End Set
    End Property

    Public Property CarObj04_() As String
        Get
            Return _CarObj04_
        End Get
        Set(ByVal value As String)
            _CarObj04_ = value
        End Set
    End Property

    Public Property CarObj05_() As String
        Get
            Return _CarObj05_
        End Get
        Set(ByVal value As String)
            _CarObj05_ = value
        End Set
    End Property

    Public Property CarObj06_() As String
        Get
            Return _CarObj06_
        End Get
        Set(ByVal value As String)
            _CarObj06_ = value
        End Set
    End Property

    Public Property CarObj07_() As String
        Get
            Return _CarObj07_
        End Get
        Set(ByVal value As String)
            _CarObj07_ = value
        End Set
    End Property

    Public Property CarObj08_() As String
        Get
            Return _CarObj08_
        End Get
        Set(ByVal value As String)
            _CarObj08_ = value
        End Set
    End Property

    Public Property CarObj09_() As String
        Get
            Return _CarObj09_
        End Get
        Set(ByVal value As String)
            _CarObj09_ = value
        End Set
    End Property

    Public Property CarObj10_() As String
        Get
            Return _CarObj10_
        End Get
        Set(ByVal value As String)
            _CarObj10_ = value
        End Set
    End Property

    Public Property CarObj11_() As String
        Get
            Return _CarObj11_
        End Get
        Set(ByVal value As String)
            _CarObj11_ = value
        End Set
    End Property

    Public Property CarObj12_() As String
        Get
            Return _CarObj12_
        End Get
        Set(ByVal value As String)
            _CarObj12_ = value
        End Set
    End Property

    Public Property CarObj13_() As String
        Get
            Return _CarObj13_
        End Get
        Set(ByVal value As String)
            _CarObj13_ = value
        End Set
    End Property

    Public Property CarObj14_() As String
        Get
            Return _CarObj14_
        End Get
        Set(ByVal value As String)
            _CarObj14_ = value
        End Set
    End Property

    Public Property CarObj15_() As String
        Get
            Return _CarObj15_
        End Get
        Set(ByVal value As String)
            _CarObj15_ = value
        End Set
    End Property

    Public Property CarObj16_() As String
        Get
            Return _CarObj16_
        End Get
        Set(ByVal value As String)
            _CarObj16_ = value
        End Set
    End Property

    Public Property CarObj17_() As String
        Get
            Return _CarObj17_
        End Get
        Set(ByVal value As String)
            _CarObj17_ = value
        End Set
    End Property

    Public Property CarObj18_() As String
        Get
            Return _CarObj18_
        End Get
        Set(ByVal value As String)
            _CarObj18_ = value
        End Set
    End Property

    Public Property CarObj19_() As String
        Get
            Return _CarObj19_
        End Get
        Set(ByVal value As String)
            _CarObj19_ = value
        End Set
    End Property

    ''' <summary>
    ''' Properties up to CarObj40_ follow exactly the same plain get/set pattern as CarObj01_.
    ''' </summary>
    Public Property CarObj20_() As String
        Get
            Return _CarObj20_
        End Get
        Set(ByVal value As String)
            _CarObj20_ = value
        End Set
    End Property

    Public Property CarObj21_() As String
        Get
            Return _CarObj21_
        End Get
        Set(ByVal value As String)
            _CarObj21_ = value
        End Set
    End Property

    Public Property CarObj22_() As String
        Get
            Return _CarObj22_
        End Get
        Set(ByVal value As String)
            _CarObj22_ = value
        End Set
    End Property

    Public Property CarObj23_() As String
        Get
            Return _CarObj23_
        End Get
        Set(ByVal value As String)
            _CarObj23_ = value
        End Set
    End Property

    Public Property CarObj24_() As String
        Get
            Return _CarObj24_
        End Get
        Set(ByVal value As String)
            _CarObj24_ = value
        End Set
    End Property

    Public Property CarObj25_() As String
        Get
            Return _CarObj25_
        End Get
        Set(ByVal value As String)
            _CarObj25_ = value
        End Set
    End Property

    Public Property CarObj26_() As String
        Get
            Return _CarObj26_
        End Get
        Set(ByVal value As String)
            _CarObj26_ = value
        End Set
    End Property

    Public Property CarObj27_() As String
        Get
            Return _CarObj27_
        End Get
        Set(ByVal value As String)
            _CarObj27_ = value
        End Set
    End Property

    Public Property CarObj28_() As String
        Get
            Return _CarObj28_
        End Get
        Set(ByVal value As String)
            _CarObj28_ = value
        End Set
    End Property

    Public Property CarObj29_() As String
        Get
            Return _CarObj29_
        End Get
        Set(ByVal value As String)
            _CarObj29_ = value
        End Set
    End Property

    Public Property CarObj30_() As String
        Get
            Return _CarObj30_
        End Get
        Set(ByVal value As String)
            _CarObj30_ = value
        End Set
    End Property

    Public Property CarObj31_() As String
        Get
            Return _CarObj31_
        End Get
        Set(ByVal value As String)
            _CarObj31_ = value
        End Set
    End Property

    Public Property CarObj32_() As String
        Get
            Return _CarObj32_
        End Get
        Set(ByVal value As String)
            _CarObj32_ = value
        End Set
    End Property

    Public Property CarObj33_() As String
        Get
            Return _CarObj33_
        End Get
        Set(ByVal value As String)
            _CarObj33_ = value
        End Set
    End Property

    Public Property CarObj34_() As String
        Get
            Return _CarObj34_
        End Get
        Set(ByVal value As String)
            _CarObj34_ = value
        End Set
    End Property

    Public Property CarObj35_() As String
        Get
            Return _CarObj35_
        End Get
        Set(ByVal value As String)
            _CarObj35_ = value
        End Set
    End Property

    Public Property CarObj36_() As String
        Get
            Return _CarObj36_
        End Get
        Set(ByVal value As String)
            _CarObj36_ = value
        End Set
    End Property

    Public Property CarObj37_() As String
        Get
            Return _CarObj37_
        End Get
        Set(ByVal value As String)
            _CarObj37_ = value
        End Set
    End Property

    Public Property CarObj38_() As String
        Get
            Return _CarObj38_
        End Get
        Set(ByVal value As String)
            _CarObj38_ = value
        End Set
    End Property

    Public Property CarObj39_() As String
        Get
            Return _CarObj39_
        End Get
        Set(ByVal value As String)
            _CarObj39_ = value
        End Set
    End Property

    ''' <summary>
    ''' Last of the forty CarObjNN_ properties; there is no bounds check or count, because each
    ''' value is its own field.
    ''' </summary>
    Public Property CarObj40_() As String
        Get
            Return _CarObj40_
        End Get
        Set(ByVal value As String)
            _CarObj40_ = value
        End Set
    End Property

    Public Property CodTipObj() As String
        Get
            Return _CodTipObj
        End Get
        Set(ByVal value As String)
            _CodTipObj = value
        End Set
    End Property

    ''' <summary>
    ''' String-typed, so any numeric meaning must be parsed by the caller. Sorting a list of these
    ''' by this property gives text order, for example "2", "10", "1" sorts as "1", "10", "2".
    ''' </summary>
    Public Property NroSeqObj() As String
        Get
            Return _NroSeqObj
        End Get
        Set(ByVal value As String)
            _NroSeqObj = value
        End Set
    End Property

    Public Property ObsObjeto() As String
        Get
            Return _ObsObjeto
        End Get
        Set(ByVal value As String)
            _ObsObjeto = value
        End Set
    End Property

    ''' <summary>
    ''' Boolean properties return False when never set, so an unset object and one explicitly set to
    ''' False cannot be told apart.
    ''' </summary>
    Public Property ObjEime__() As Boolean
        Get
            Return _ObjEime__
        End Get
        Set(ByVal value As Boolean)
            _ObjEime__ = value
        End Set
    End Property

    Public Property ObjFermta() As Boolean
        Get
            Return _ObjFermta
        End Get
        Set(ByVal value As Boolean)
            _ObjFermta = value
        End Set
    End Property

    Public Property CodFmlObj() As String
        Get
            Return _CodFmlObj
        End Get
        Set(ByVal value As String)
            _CodFmlObj = value
        End Set
    End Property

    Public Property ObjFunDia() As Double
        Get
            Return _ObjFunDia
        End Get
        Set(ByVal value As Double)
            _ObjFunDia = value
        End Set
    End Property

    Public Property ObjRegAtu() As Double
        Get
            Return _ObjRegAtu
        End Get
        Set(ByVal value As Double)
            _ObjRegAtu = value
        End Set
    End Property

    ''' <summary>
    ''' The setter only stores the flag; nothing in this class recalculates any other field when it
    ''' changes.
    ''' </summary>
    Public Property FlgCalcul() As Boolean
        Get
            Return _FlgCalcul
        End Get
        Set(ByVal value As Boolean)
            _FlgCalcul = value
        End Set
    End Property

    Public Property ObjRegUnd() As String
        Get
            Return _ObjRegUnd
        End Get
        Set(ByVal value As String)
            _ObjRegUnd = value
        End Set
    End Property

    Public Property NomDeseno() As String
        Get
            Return _NomDeseno
        End Get
        Set(ByVal value As String)
            _NomDeseno = value
        End Set
    End Property

    Public Property NomDocmto() As String
        Get
            Return _NomDocmto
        End Get
        Set(ByVal value As String)
            _NomDocmto = value
        End Set
    End Property

    Public Property MatricObj() As String
        Get
            Return _MatricObj
        End Get
        Set(ByVal value As String)
            _MatricObj = value
        End Set
    End Property

    Public Property CodForNcd() As String
        Get
            Return _CodForNcd
        End Get
        Set(ByVal value As String)
            _CodForNcd = value
        End Set
    End Property

    Public Property CodFunCnr() As String
        Get
            Return _CodFunCnr
        End Get
        Set(ByVal value As String)
            _CodFunCnr = value
        End Set
    End Property

    ''' <summary>
    ''' An unset value reads as Date.MinValue, and the class does not tie this date to CodFunCnr
    ''' being filled in.
    ''' </summary>
    Public Property DatFunCnr() As Date
        Get
            Return _DatFunCnr
        End Get
        Set(ByVal value As Date)
            _DatFunCnr = value
        End Set
    End Property

    Public Property CodCrtFro() As String
        Get
            Return _CodCrtFro
        End Get
        Set(ByVal value As String)
            _CodCrtFro = value
        End Set
    End Property

    Public Property CodViaVrd() As String
        Get
            Return _CodViaVrd
        End Get
        Set(ByVal value As String)
            _CodViaVrd = value
        End Set
    End Property

    Public Property CodCombus() As String
        Get
            Return _CodCombus
        End Get
        Set(ByVal value As String)
            _CodCombus = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given with no unit conversion or rounding; any scaling implied by the name is up
    ''' to callers.
    ''' </summary>
    Public Property CnsMed100() As Double
        Get
            Return _CnsMed100
        End Get
        Set(ByVal value As Double)
            _CnsMed100 = value
        End Set
    End Property

    Public Property ObjFrota_() As Boolean
        Get
            Return _ObjFrota_
        End Get
        Set(ByVal value As Boolean)
            _ObjFrota_ = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this flag does not set or clear DatActivo; both must be maintained by the caller.
    ''' </summary>
    Public Property FlgActivo() As Boolean
        Get
            Return _FlgActivo
        End Get
        Set(ByVal value As Boolean)
            _FlgActivo = value
        End Set
    End Property

    Public Property FlgManute() As Boolean
        Get
            Return _FlgManute
        End Get
        Set(ByVal value As Boolean)
            _FlgManute = value
        End Set
    End Property

    Public Property DatActivo() As Date
        Get
            Return _DatActivo
        End Get
        Set(ByVal value As Date)
            _DatActivo = value
        End Set
    End Property

    ''' <summary>
    ''' FlgGartia, DatGartia, RegGartia, CodGartia and ObsGartia are independent. Turning the flag
    ''' off leaves the date, number and texts as they were.
    ''' </summary>
    Public Property FlgGartia() As Boolean
        Get
            Return _FlgGartia
        End Get
        Set(ByVal value As Boolean)
            _FlgGartia = value
        End Set
    End Property

    Public Property DatGartia() As Date
        Get
            Return _DatGartia
        End Get
        Set(ByVal value As Date)
            _DatGartia = value
        End Set
    End Property

    Public Property RegGartia() As Double
        Get
            Return _RegGartia
        End Get
        Set(ByVal value As Double)
            _RegGartia = value
        End Set
    End Property

    Public Property CodGartia() As String
        Get
            Return _CodGartia
        End Get
        Set(ByVal value As String)
            _CodGartia = value
        End Set
    End Property

    Public Property ObsGartia() As String
        Get
            Return _ObsGartia
        End Get
        Set(ByVal value As String)
            _ObsGartia = value
        End Set
    End Property

    ''' <summary>
    ''' Like the other flag groups, FlgContto does not gate DatIniCon, DatContto, CodContto or
    ''' ObsContto. Those keep their values whatever the flag holds.
    ''' </summary>
    Public Property FlgContto() As Boolean
        Get
            Return _FlgContto
        End Get
        Set(ByVal value As Boolean)
            _FlgContto = value
        End Set
    End Property

    Public Property DatIniCon() As Date
        Get
            Return _DatIniCon
        End Get
        Set(ByVal value As Date)
            _DatIniCon = value
        End Set
    End Property

    ''' <summary>
    ''' No check keeps this date after DatIniCon. The two can be set in any order and to any
    ''' relative values.
    ''' </summary>
    Public Property DatContto() As Date
        Get
            Return _DatContto
        End Get
        Set(ByVal value As Date)
            _DatContto = value
        End Set
    End Property

    Public Property CodContto() As String
        Get
            Return _CodContto
        End Get
        Set(ByVal value As String)
            _CodContto = value
        End Set
    End Property

    Public Property ObsContto() As String
        Get
            Return _ObsContto
        End Get
        Set(ByVal value As String)
            _ObsContto = value
        End Set
    End Property

    Public Property AnoVdaObj() As Double
        Get
            Return _AnoVdaObj
        End Get
        Set(ByVal value As Double)
            _AnoVdaObj = value
        End Set
    End Property

    ''' <summary>
    ''' HorTepReq, DiaTepReq and SemTepReq are three separate Doubles. Setting one does not derive
    ''' or update the other two, so keeping them consistent is up to the caller.
    ''' </summary>
    Public Property HorTepReq() As Double
        Get
            Return _HorTepReq
        End Get
        Set(ByVal value As Double)
            _HorTepReq = value
        End Set
    End Property

    Public Property DiaTepReq() As Double
        Get
            Return _DiaTepReq
        End Get
        Set(ByVal value As Double)
            _DiaTepReq = value
        End Set
    End Property

    Public Property SemTepReq() As Double
        Get
            Return _SemTepReq
        End Get
        Set(ByVal value As Double)
            _SemTepReq = value
        End Set
    End Property

    Public Property IndObjeto() As Boolean
        Get
            Return _IndObjeto
        End Get
        Set(ByVal value As Boolean)
            _IndObjeto = value
        End Set
    End Property

    Public Property FlgIndTrq() As Boolean
        Get
            Return _FlgIndTrq
        End Get
        Set(ByVal value As Boolean)
            _FlgIndTrq = value
        End Set
    End Property

    Public Property FlgIndTfc() As Boolean
        Get
            Return _FlgIndTfc
        End Get
        Set(ByVal value As Boolean)
            _FlgIndTfc = value
        End Set
    End Property

    Public Property ObjRegPar() As Double
        Get
            Return _ObjRegPar
        End Get
        Set(ByVal value As Double)
            _ObjRegPar = value
        End Set
    End Property

    ''' <summary>
    ''' DatRegIni and ObjRegIni are stored independently; assigning one does not initialize the
    ''' other.
    ''' </summary>
    Public Property DatRegIni() As Date
        Get
            Return _DatRegIni
        End Get
        Set(ByVal value As Date)
            _DatRegIni = value
        End Set
    End Property

    Public Property ObjRegIni() As Double
        Get
            Return _ObjRegIni
        End Get
        Set(ByVal value As Double)
            _ObjRegIni = value
        End Set
    End Property

    ''' <summary>
    ''' Stored with no relationship enforced to ObjRegIni, ObjRegPar or ObjRegAtu; any arithmetic
    ''' between them is done outside this class.
    ''' </summary>
    Public Property ObjRegCon() As Double
        Get
            Return _ObjRegCon
        End Get
        Set(ByVal value As Double)
            _ObjRegCon = value
        End Set
    End Property

    ''' <summary>
    ''' Last property; like the rest, it has no change notification, so code that must react to
    ''' updates has to re-read the value itself.
    ''' </summary>
    Public Property FlgMovObj() As Boolean
        Get
            Return _FlgMovObj
        End Get
        Set(ByVal value As Boolean)
            _FlgMovObj = value
        End Set
    End Property
End Class
