' Holds a single record as a plain mutable object: each private field is read and written only
' through a public property that passes the value straight through. No method combines, validates
' or compares fields, so any rule linking two values must be kept by the calling code. Callers
' usually create an instance, set the properties they have, and pass it on or read the properties
' back in any order. Option Strict Off lets callers assign values of another type to any property,
' converted at run time, and conversions that fail throw at the assignment site.
Option Strict Off
Option Explicit On

''' <summary>
''' No constructor is declared, so VB supplies a public parameterless one and every field starts at
''' its type default. Equals and GetHashCode are not overridden, so two instances holding identical
''' values are unequal under Equals. Code that detects duplicates or changes must compare the
''' properties one by one.
''' </summary>
Public Class LogCalibra

    ''' <summary>
    ''' Each backing field has the name of its property with a leading underscore, so a rename must
    ''' change both together. String fields start as Nothing, not an empty string, until a setter
    ''' runs.
    ''' </summary>
    Private _CodObjeto As String
    ''' <summary>
    ''' Many counters and numbers here are Double rather than an integer type. Whole numbers are
    ''' exact only up to 2^53 (9007199254740992); a larger value such as 9007199254740993 is stored
    ''' as its nearest neighbour, and two such values can then compare equal.
    ''' </summary>
    Private _UltOrdClb As Double
    Private _CodOrdClb As String
    Private _CodTipClb As String
    Private _DscOrdClb As String
    Private _CodFunCnr As String
    Private _CodForNcd As String
    ''' <summary>
    ''' Boolean fields start as False, so an instance that was never filled reads as not set for
    ''' every Boolean flag.
    ''' </summary>
    Private _BlqOrdClb As Boolean
    Private _Tempo_Clb As Double
    Private _NroPrdClb As Double
    Private _PrdOrdClb As Double
    ''' <summary>
    ''' Date fields cannot hold Nothing; an unassigned one reads as Date.MinValue. In VB, comparing
    ''' a Date to Nothing tests against that same default, which is the only way this class tells an
    ''' unset date from a set one.
    ''' </summary>
    Private _DatUltClb As Date
    Private _DatProClb As Date
    Private _DatPrfClb As Date
    Private _StaOrdClb As String
    Private _StaOrClEx As String
    Private _TxtTarefa As String
    Private _DatEmiClb As Date
    Private _CodFicha_ As String
    Private _CodTipTrb As String
    Private _CodEspCld As String
    Private _NroPrdReg As Double
    Private _RegUltClb As Double
    Private _RegProClb As Double
    Private _RegProPar As Double
    Private _DatIniClb As Date
    ''' <summary>
    ''' _FlgDatIni and _FlgDatFim sit beside _DatIniClb and _DatFimClb, but no code here reads them
    ''' together or changes one when the other is set. Callers must update both sides of any pairing
    ''' they rely on.
    ''' </summary>
    Private _FlgDatIni As Boolean
    Private _DatFimClb As Date
    Private _FlgDatFim As Boolean
    Private _RegFimClb As Double
    Private _RegFimPar As Double
    Private _DatEncClb As Date
    Private _ObsOrdClb As String
    Private _Tempo_TDE As Double
    Private _Tempo_TDM As Double
    ''' <summary>
    ''' These flag fields are Strings, while _FlgDatIni, _FlgDatFim and the other Flg fields are
    ''' Booleans. The class limits the string flags to no fixed set of values, so any text, empty or
    ''' Nothing is kept as given.
    ''' </summary>
    Private _FlgTmpTDM As String
    Private _Tempo_PDI As Double
    Private _Tempo_TIA As Double
    ''' <summary>
    ''' _Tempo_TDR is a String, unlike the Double fields around it. Under Option Strict Off,
    ''' assigning a Double converts it with the current culture, so 1.5 may be stored as "1,5" on a
    ''' comma-decimal system. Reading it back into a Double goes through the same culture-dependent
    ''' conversion.
    ''' </summary>
    Private _Tempo_TDR As String
    Private _FlgTmpTDR As String
    Private _DatProCld As Date
    Private _DatProReg As Date
    Private _RegProReg As Double
    Private _CodSistem As String
    Private _CodCenCst As String
    Private _CodCliNte As String
    Private _FlgTipEnt As String
    Private _CodLocObj As String
    Private _FlgDatFix As Boolean
    Private _FlgRegFix As Boolean
    Private _MatricObj As String
    ''' <summary>
    ''' Cost fields are binary Doubles, so decimal fractions are not exact: 0.1 + 0.2 gives
    ''' 0.30000000000000004, not 0.3. Totals built from these properties can carry such residue into
    ''' equality checks or printed amounts unless the caller rounds.
    ''' </summary>
    Private _CstPrvClb As Double
    Private _CstTotClb As Double
    Private _DatLimExe As Date
    Private _DatPedido As Date
    Private _RegPedido As Double
    Private _FlgIntExt As Boolean
    Private _CodFicPrx As String
    Private _FlgDatClb As Boolean
    Private _CodCausa_ As String
    Private _UltAptOrg As Double
    Private _CodOrgao_ As String
    Private _CodSintom As String
    Private _CodOrdNxt As String
    Private _MotTrbPnd As String
    Private _CodRepro_ As String
    Private _DatNaoRel As Date
    Private _CertifClb As String
    Private _DatCertif As Date
    ''' <summary>
    ''' _CodQualde is a Double, while the other Cod fields in this class are Strings. A caller that
    ''' builds it from text must convert it, and leading zeros in the text are lost; "007" becomes
    ''' 7.
    ''' </summary>
    Private _CodQualde As Double
    Private _OtsUsr01_ As String
    Private _OtsUsr02_ As String
    Private _NroPlnMan As Double
    Private _CriOrdClb As Double
    Private _UltPrjeto As Double
    Private _NroOrdClb As Double
    Private _CodPrjeto As String
    Private _UltCodCon As Double
    Private _CodContra As String
    Private _NroHorCon As Double
    Private _NroDiaCon As Double
    Private _NroEvtCon As Double
    ''' <summary>
    ''' These six Double fields take any value, including negatives or values above 100. The class
    ''' never applies them to the cost fields or to each other.
    ''' </summary>
    Private _DesMaobra As Double
    Private _DesArtigo As Double
    Private _DesCodSrv As Double
    Private _IVAMaobra As Double
    Private _IVAArtigo As Double
    Private _IVACodSrv As Double

    ''' <summary>
    ''' Every property follows this pattern: Get returns the field and Set stores Value unchanged,
    ''' with no trimming, range check or change notification. A String setter accepts Nothing and
    ''' returns Nothing. VB's = operator treats Nothing and "" as equal, but String.IsNullOrEmpty
    ''' and Is Nothing checks can tell them apart.
    ''' </summary>
    Public Property CodObjeto() As String
        Get
            Return _CodObjeto
        End Get
        Set(ByVal Value As String)
            _CodObjeto = Value
        End Set
    End Property
    ''' <summary>
    ''' Because Option Strict is Off, a caller may assign a String to this Double property. "12" is
    ''' converted to 12, and a non-numeric string such as "abc" throws InvalidCastException before
    ''' the setter runs, so the field keeps its old value.
    ''' </summary>
    Public Property UltOrdClb() As Double
        Get
            Return _UltOrdClb
        End Get
        Set(ByVal Value As Double)
            _UltOrdClb = Value
        End Set
    End Property
    Public Property CodOrdClb() As String
        Get
            Return _CodOrdClb
        End Get
        Set(ByVal Value As String)
            _CodOrdClb = Value
        End Set
    End Property
    Public Property CodTipClb() As String
        Get
            Return _CodTipClb
        End Get
        Set(ByVal Value As String)
            _CodTipClb = Value
        End Set
    End Property
    Public Property DscOrdClb() As String
        Get
            Return _DscOrdClb
        End Get
        Set(ByVal Value As String)
            _DscOrdClb = Value
        End Set
    End Property
    Public Property CodFunCnr() As String
        Get
            Return _CodFunCnr
        End Get
        Set(ByVal Value As String)
            _CodFunCnr = Value
        End Set
    End Property
    Public Property CodForNcd() As String
        Get
            Return _CodForNcd
        End Get
        Set(ByVal Value As String)
            _CodForNcd = Value
        End Set
    End Property
    ''' <summary>
    ''' Under Option Strict Off, assigning a number here converts 0 to False and any other number to
    ''' True. The strings "True" and "False" are parsed, and any other text throws
    ''' InvalidCastException.
    ''' </summary>
    Public Property BlqOrdClb() As Boolean
        Get
            Return _BlqOrdClb
        End Get
        Set(ByVal Value As Boolean)
            _BlqOrdClb = Value
        End Set
    End Property
    Public Property Tempo_Clb() As Double
        Get
            Return _Tempo_Clb
        End Get
        Set(ByVal Value As Double)
            _Tempo_Clb = Value
        End Set
    End Property
    Public Property NroPrdClb() As Double
        Get
            Return _NroPrdClb
        End Get
        Set(ByVal Value As Double)
            _NroPrdClb = Value
        End Set
    End Property
    Public Property PrdOrdClb() As Double
        Get
            Return _PrdOrdClb
        End Get
        Set(ByVal Value As Double)
            _PrdOrdClb = Value
        End Set
    End Property
    ''' <summary>
    ''' A String assigned to a Date property is parsed with the current culture, so the day and
    ''' month order of the same text depends on the machine's settings. Text that does not parse
    ''' throws before the field changes.
    ''' </summary>
    Public Property DatUltClb() As Date
        Get
            Return _DatUltClb
        End Get
        Set(ByVal Value As Date)
            _DatUltClb = Value
        End Set
    End Property
    Public Property DatProClb() As Date
        Get
            Return _DatProClb
        End Get
        Set(ByVal Value As Date)
            _DatProClb = Value
        End Set
    End Property
    Public Property DatPrfClb() As Date
        Get
            Return _DatPrfClb
        End Get
        Set(ByVal Value As Date)
            _DatPrfClb = Value
        End Set
    End Property
    Public Property StaOrdClb() As String
        Get
            Return _StaOrdClb
        End Get
        Set(ByVal Value As String)
            _StaOrdClb = Value
        End Set
    End Property
    Public Property StaOrClEx() As String
        Get
            Return _StaOrClEx
        End Get
        Set(ByVal Value As String)
            _StaOrClEx = Value
        End Set
    End Property
    Public Property TxtTarefa() As String
        Get
            Return _TxtTarefa
        End Get
        Set(ByVal Value As String)
            _TxtTarefa = Value
        End Set
    End Property
    Public Property DatEmiClb() As Date
        Get
            Return _DatEmiClb
        End Get
        Set(ByVal Value As Date)
            _DatEmiClb = Value
        End Set
    End Property
    Public Property CodFicha_() As String
        Get
            Return _CodFicha_
        End Get
        Set(ByVal Value As String)
            _CodFicha_ = Value
        End Set
    End Property
    Public Property CodTipTrb() As String
        Get
            Return _CodTipTrb
        End Get
        Set(ByVal Value As String)
            _CodTipTrb = Value
        End Set
    End Property
    Public Property CodEspCld() As String
        Get
            Return _CodEspCld
        End Get
        Set(ByVal Value As String)
            _CodEspCld = Value
        End Set
    End Property
    Public Property NroPrdReg() As Double
        Get
            Return _NroPrdReg
        End Get
        Set(ByVal Value As Double)
            _NroPrdReg = Value
        End Set
    End Property
    Public Property RegUltClb() As Double
        Get
            Return _RegUltClb
        End Get
        Set(ByVal Value As Double)
            _RegUltClb = Value
        End Set
    End Property
    Public Property RegProClb() As Double
        Get
            Return _RegProClb
        End Get
        Set(ByVal Value As Double)
            _RegProClb = Value
        End Set
    End Property
    Public Property RegProPar() As Double
        Get
            Return _RegProPar
        End Get
        Set(ByVal Value As Double)
            _RegProPar = Value
        End Set
    End Property
    ''' <summary>
    ''' This setter does not compare the value with DatFimClb, so an end date earlier than the start
    ''' date is stored without complaint.
    ''' </summary>
    Public Property DatIniClb() As Date
        Get
            Return _DatIniClb
        End Get
        Set(ByVal Value As Date)
            _DatIniClb = Value
        End Set
    End Property
    Public Property FlgDatIni() As Boolean
        Get
            Return _FlgDatIni
        End Get
        Set(ByVal Value As Boolean)
            _FlgDatIni = Value
        End Set
    End Property
    Public Property DatFimClb() As Date
        Get
            Return _DatFimClb
        End Get
        Set(ByVal Value As Date)
            _DatFimClb = Value
        End Set
    End Property
    Public Property FlgDatFim() As Boolean
        Get
            Return _FlgDatFim
        End Get
        Set(ByVal Value As Boolean)
            _FlgDatFim = Value
        End Set
    End Property
    ''' <summary>
    ''' RegFimClb, RegFimPar and the other Reg values are stored without any check against one
    ''' another. Ordering or consistency between them rests with the code that sets them.
    ''' </summary>
    Public Property RegFimClb() As Double
        Get
            Return _RegFimClb
        End Get
        Set(ByVal Value As Double)
            _RegFimClb = Value
        End Set
    End Property
    Public Property RegFimPar() As Double
        Get
            Return _RegFimPar
        End Get
        Set(ByVal Value As Double)
            _RegFimPar = Value
        End Set
    End Property
    Public Property DatEncClb() As Date
        Get
            Return _DatEncClb
        End Get
        Set(ByVal Value As Date)
            _DatEncClb = Value
        End Set
    End Property
    Public Property ObsOrdClb() As String
        Get
            Return _ObsOrdClb
        End Get
        Set(ByVal Value As String)
            _ObsOrdClb = Value
        End Set
    End Property
    Public Property Tempo_TDE() As Double
        Get
            Return _Tempo_TDE
        End Get
        Set(ByVal Value As Double)
            _Tempo_TDE = Value
        End Set
    End Property
    Public Property Tempo_TDM() As Double
        Get
            Return _Tempo_TDM
        End Get
        Set(ByVal Value As Double)
            _Tempo_TDM = Value
        End Set
    End Property
    Public Property FlgTmpTDM() As String
        Get
            Return _FlgTmpTDM
        End Get
        Set(ByVal Value As String)
            _FlgTmpTDM = Value
        End Set
    End Property
    Public Property Tempo_PDI() As Double
        Get
            Return _Tempo_PDI
        End Get
        Set(ByVal Value As Double)
            _Tempo_PDI = Value
        End Set
    End Property
    Public Property Tempo_TIA() As Double
        Get
            Return _Tempo_TIA
        End Get
        Set(ByVal Value As Double)
            _Tempo_TIA = Value
        End Set
    End Property
    ''' <summary>
    ''' This property exchanges a String, so a caller that does arithmetic with it must convert it
    ''' first. Under Option Strict Off that conversion happens implicitly, follows the current
    ''' culture, and throws on non-numeric or Nothing content.
    ''' </summary>
    Public Property Tempo_TDR() As String
        Get
            Return _Tempo_TDR
        End Get
        Set(ByVal Value As String)
            _Tempo_TDR = Value
        End Set
    End Property
    Public Property FlgTmpTDR() As String
        Get
            Return _FlgTmpTDR
        End Get
        Set(ByVal Value As String)
            _FlgTmpTDR = Value
        End Set
    End Property
    Public Property DatProCld() As Date
        Get
            Return _DatProCld
        End Get
        Set(ByVal Value As Date)
            _DatProCld = Value
        End Set
    End Property
    Public Property DatProReg() As Date
        Get
            Return _DatProReg
        End Get
        Set(ByVal Value As Date)
            _DatProReg = Value
        End Set
    End Property
    Public Property RegProReg() As Double
        Get
            Return _RegProReg
        End Get
        Set(ByVal Value As Double)
            _RegProReg = Value
        End Set
    End Property
    Public Property CodSistem() As String
        Get
            Return _CodSistem
        End Get
        Set(ByVal Value As String)
            _CodSistem = Value
        End Set
    End Property
    Public Property CodCenCst() As String
        Get
            Return _CodCenCst
        End Get
        Set(ByVal Value As String)
            _CodCenCst = Value
        End Set
    End Property
    Public Property CodCliNte() As String
        Get
            Return _CodCliNte
        End Get
        Set(ByVal Value As String)
            _CodCliNte = Value
        End Set
    End Property
    Public Property FlgTipEnt() As String
        Get
            Return _FlgTipEnt
        End Get
        Set(ByVal Value As String)
            _FlgTipEnt = Value
        End Set
    End Property
    Public Property CodLocObj() As String
        Get
            Return _CodLocObj
        End Get
        Set(ByVal Value As String)
            _CodLocObj = Value
        End Set
    End Property
    Public Property FlgDatFix() As Boolean
        Get
            Return _FlgDatFix
        End Get
        Set(ByVal Value As Boolean)
            _FlgDatFix = Value
        End Set
    End Property
    Public Property FlgRegFix() As Boolean
        Get
            Return _FlgRegFix
        End Get
        Set(ByVal Value As Boolean)
            _FlgRegFix = Value
        End Set
    End Property
    Public Property MatricObj() As String
        Get
            Return _MatricObj
        End Get
        Set(ByVal Value As String)
            _MatricObj = Value
        End Set
    End Property
    ''' <summary>
    ''' Cost values pass through as given. Negative numbers, NaN and infinities are all accepted,
    ''' and NaN compares unequal even to itself.
    ''' </summary>
    Public Property CstPrvClb() As Double
        Get
            Return _CstPrvClb
        End Get
        Set(ByVal Value As Double)
            _CstPrvClb = Value
        End Set
    End Property
    Public Property CstTotClb() As Double
        Get
            Return _CstTotClb
        End Get
        Set(ByVal Value As Double)
            _CstTotClb = Value
        End Set
    End Property
    Public Property DatLimExe() As Date
        Get
            Return _DatLimExe
        End Get
        Set(ByVal Value As Date)
            _DatLimExe = Value
        End Set
    End Property
    Public Property DatPedido() As Date
        Get
            Return _DatPedido
        End Get
        Set(ByVal Value As Date)
            _DatPedido = Value
        End Set
    End Property
    Public Property RegPedido() As Double
        Get
            Return _RegPedido
        End Get
        Set(ByVal Value As Double)
            _RegPedido = Value
        End Set
    End Property
    Public Property FlgIntExt() As Boolean
        Get
            Return _FlgIntExt
        End Get
        Set(ByVal Value As Boolean)
            _FlgIntExt = Value
        End Set
    End Property
    Public Property CodFicPrx() As String
        Get
            Return _CodFicPrx
        End Get
        Set(ByVal Value As String)
            _CodFicPrx = Value
        End Set
    End Property
    Public Property FlgDatClb() As Boolean
        Get
            Return _FlgDatClb
        End Get
        Set(ByVal Value As Boolean)
            _FlgDatClb = Value
        End Set
    End Property
    Public Property CodCausa_() As String
        Get
            Return _CodCausa_
        End Get
        Set(ByVal Value As String)
            _CodCausa_ = Value
        End Set
    End Property
    Public Property UltAptOrg() As Double
        Get
            Return _UltAptOrg
        End Get
        Set(ByVal Value As Double)
            _UltAptOrg = Value
        End Set
    End Property
    Public Property CodOrgao_() As String
        Get
            Return _CodOrgao_
        End Get
        Set(ByVal Value As String)
            _CodOrgao_ = Value
        End Set
    End Property
    Public Property CodSintom() As String
        Get
            Return _CodSintom
        End Get
        Set(ByVal Value As String)
            _CodSintom = Value
        End Set
    End Property
    Public Property CodOrdNxt() As String
        Get
            Return _CodOrdNxt
        End Get
        Set(ByVal Value As String)
            _CodOrdNxt = Value
        End Set
    End Property
    Public Property MotTrbPnd() As String
        Get
            Return _MotTrbPnd
        End Get
        Set(ByVal Value As String)
            _MotTrbPnd = Value
        End Set
    End Property
    Public Property CodRepro_() As String
        Get
            Return _CodRepro_
        End Get
        Set(ByVal Value As String)
            _CodRepro_ = Value
        End Set
    End Property
    Public Property DatNaoRel() As Date
        Get
            Return _DatNaoRel
        End Get
        Set(ByVal Value As Date)
            _DatNaoRel = Value
        End Set
    End Property
    Public Property CertifClb() As String
        Get
            Return _CertifClb
        End Get
        Set(ByVal Value As String)
            _CertifClb = Value
        End Set
    End Property
    Public Property DatCertif() As Date
        Get
            Return _DatCertif
        End Get
        Set(ByVal Value As Date)
            _DatCertif = Value
        End Set
    End Property
    ''' <summary>
    ''' This property exchanges a Double although other code properties are Strings. Keeping text
    ''' codes and this numeric one consistent across the program is left to callers.
    ''' </summary>
    Public Property CodQualde() As Double
        Get
            Return _CodQualde
        End Get
        Set(ByVal Value As Double)
            _CodQualde = Value
        End Set
    End Property
    Public Property OtsUsr01_() As String
        Get
            Return _OtsUsr01_
        End Get
        Set(ByVal Value As String)
            _OtsUsr01_ = Value
        End Set
    End Property
    Public Property OtsUsr02_() As String
        Get
            Return _OtsUsr02_
        End Get
        Set(ByVal Value As String)
            _OtsUsr02_ = Value
        End Set
    End Property
    Public Property NroPlnMan() As Double
        Get
            Return _NroPlnMan
        End Get
        Set(ByVal Value As Double)
            _NroPlnMan = Value
        End Set
    End Property
    Public Property CriOrdClb() As Double
        Get
            Return _CriOrdClb
        End Get
        Set(ByVal Value As Double)
            _CriOrdClb = Value
        End Set
    End Property
    Public Property UltPrjeto() As Double
        Get
            Return _UltPrjeto
        End Get
        Set(ByVal Value As Double)
            _UltPrjeto = Value
        End Set
    End Property
    ''' <summary>
    ''' This order number is a Double, so converting it to an integer type in calling code rounds
    ''' it. CInt(2.5) gives 2 and CInt(3.5) gives 4 under VB's banker's rounding, and values beyond
    ''' Integer range overflow.
    ''' </summary>
    Public Property NroOrdClb() As Double
        Get
            Return _NroOrdClb
        End Get
        Set(ByVal Value As Double)
            _NroOrdClb = Value
        End Set
    End Property
    Public Property CodPrjeto() As String
        Get
            Return _CodPrjeto
        End Get
        Set(ByVal Value As String)
            _CodPrjeto = Value
        End Set
    End Property
    Public Property UltCodCon() As Double
        Get
            Return _UltCodCon
        End Get
        Set(ByVal Value As Double)
            _UltCodCon = Value
        End Set
    End Property
    Public Property CodContra() As String
        Get
            Return _CodContra
        End Get
        Set(ByVal Value As String)
            _CodContra = Value
        End Set
    End Property
    Public Property NroHorCon() As Double
        Get
            Return _NroHorCon
        End Get
        Set(ByVal Value As Double)
            _NroHorCon = Value
        End Set
    End Property
    Public Property NroDiaCon() As Double
        Get
            Return _NroDiaCon
        End Get
        Set(ByVal Value As Double)
            _NroDiaCon = Value
        End Set
    End Property
    Public Property NroEvtCon() As Double
        Get
            Return _NroEvtCon
        End Get
        Set(ByVal Value As Double)
            _NroEvtCon = Value
        End Set
    End Property
    ''' <summary>
    ''' These six properties at the end take any Double. No code here derives a total from them, so
    ''' changing one does not update CstTotClb or any other field.
    ''' </summary>
    Public Property DesMaobra() As Double
        Get
            Return _DesMaobra
        End Get
        Set(ByVal Value As Double)
            _DesMaobra = Value
        End Set
    End Property
    Public Property DesArtigo() As Double
        Get
            Return _DesArtigo
        End Get
        Set(ByVal Value As Double)
            _DesArtigo = Value
        End Set
    End Property
    Public Property DesCodSrv() As Double
        Get
            Return _DesCodSrv
        End Get
        Set(ByVal Value As Double)
            _DesCodSrv = Value
        End Set
    End Property
    Public Property IVAMaobra() As Double
        Get
            Return _IVAMaobra
        End Get
        Set(ByVal Value As Double)
            _IVAMaobra = Value
        End Set
    End Property
    Public Property IVAArtigo() As Double
        Get
            Return _IVAArtigo
        End Get
        Set(ByVal Value As Double)
            _IVAArtigo = Value
        End Set
    End Property
    ''' <summary>
    ''' This setter, like all the others here, runs no code besides the assignment. Adding
    ''' validation to any of them changes behaviour for every caller that now relies on values being
    ''' stored as given.
    ''' </summary>
    Public Property IVACodSrv() As Double
        Get
            Return _IVACodSrv
        End Get
        Set(ByVal Value As Double)
            _IVACodSrv = Value
        End Set
    End Property
End Class
