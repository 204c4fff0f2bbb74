' Declares the expected column layout of seven tables (Artigos, Auxpeca, AuxRepro, Biblioteca,
' Cadap, CadapPonto and CadapResPonto) as lists of Campos records. Each record gives one column's
' name, whether it may be null, its SQL type name, its length and whether it is part of the
' primary key, and two keys also carry AutoIncrement. Each private function builds its list from
' scratch on every call, hands it to VerificarTabela together with the table name and the caller's
' TipoBD, and returns that Resultado unchanged. The functions share no state and do not depend on
' each other, so they can run in any order. Changing a table's expected shape means editing its
' Campos entries here.
Imports System.Data.SqlClient
Imports Common

Partial Public Class DB
    ''' <summary>
    ''' Describes Artigos with a two-column key: CodArtigo and CodArmaze are the only fields that
    ''' are non-null and flagged ChavePrimaria. One CodArtigo value may therefore occupy several
    ''' rows as long as each row has a different CodArmaze, for example "A1" with "01" and "A1" with
    ''' "02". TipoBD is not examined here and only passes through to VerificarTabela.
    ''' </summary>
    Private Function VerificarTabelaArtigos(ByVal TipoBD As String) As Resultado
        ' A new list is made on each call, so repeated checks never see entries added by an
        ' earlier call.
        Dim campos As New List(Of Campos)

        ' CodArtigo is nvarchar 40 here and also in Auxpeca and Cadap. Changing the length in only
        ' one of these places leaves the three descriptions disagreeing about the same column
        ' name.
        campos.Add(New Campos() With {.NomeCampo = "CodArtigo", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = True})
        ' Second half of the composite key. Its length of 4 is the shortest key length in this
        ' file.
        campos.Add(New Campos() With {.NomeCampo = "CodArmaze", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = True})
        campos.Add(New Campos() With {.NomeCampo = "LocLzcArt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "EspCmpArt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 75, .ChavePrimaria = False})
        ' Throughout this file Tamanho is 0 for float, bit, int, smallint and datetime fields.
        ' Only nvarchar fields carry a length.
        campos.Add(New Campos() With {.NomeCampo = "SldExsArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "SitMaxArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "SitMinArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "StkSegArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CstMedArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CstPssArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CstEncArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' Most field names here are nine characters long, and trailing underscores such as this
        ' one pad shorter names to that length. The underscore is part of the name and must be
        ' kept exactly as written.
        campos.Add(New Campos() With {.NomeCampo = "PzoRpt01_", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' The five Flg fields are nullable bit columns, so each can hold null as well as 0 or 1.
        campos.Add(New Campos() With {.NomeCampo = "FlgArtCri", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "FlgArtIna", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "FlgMrtIna", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "FlgArtLot", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "FlgPctPrc", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "PctArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "PrcArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' The three Ult fields are nullable ints. UltAptReg uses the same name and int type as the
        ' primary key of Cadap and CadapPonto.
        campos.Add(New Campos() With {.NomeCampo = "UltEntrda", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "UltAptReg", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "UltInvTar", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})

        ' Returns VerificarTabela's Resultado as is. This method does no checking of its own.
        Return VerificarTabela(TipoBD, "Artigos", campos)
    End Function


    ''' <summary>
    ''' Describes Auxpeca around a single surrogate key, UltAuxpeca. CodObjeto and CodArtigo are
    ''' required but are not part of the key. As described here, the same CodObjeto and CodArtigo
    ''' pair may therefore appear in many rows, each with its own UltAuxpeca.
    ''' </summary>
    Private Function VerificarTabelaAuxpeca(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)

        ' AutoIncrement is set only on this key and on UltAuxRepro in this file. Every other
        ' Campos initializer leaves it out.
        campos.Add(New Campos() With {.NomeCampo = "UltAuxpeca", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        campos.Add(New Campos() With {.NomeCampo = "CodObjeto", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodArtigo", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "QtdArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "LocMontge", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        ' Tamanho -1 appears only on nvarchar fields in this file, while the other nvarchar fields
        ' carry a positive length. How -1 is turned into a column definition is decided by
        ' VerificarTabela.
        campos.Add(New Campos() With {.NomeCampo = "ObsArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "UltAptOrg", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "Auxpeca", campos)
    End Function


    ''' <summary>
    ''' Describes AuxRepro on the same pattern as Auxpeca: an auto-incremented int key and five
    ''' nullable fields.
    ''' </summary>
    Private Function VerificarTabelaAuxRepro(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)

        campos.Add(New Campos() With {.NomeCampo = "UltAuxRepro", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' CodOrdClb is nvarchar 12 here and in Cadap, so a length change should be made in both
        ' places.
        campos.Add(New Campos() With {.NomeCampo = "CodOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        ' DatAntClb and DatProClb are the two datetime fields of this table. Their Tamanho is 0
        ' like every other non-nvarchar field.
        campos.Add(New Campos() With {.NomeCampo = "DatAntClb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DatProClb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "NroDesvio", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodRepro_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "AuxRepro", campos)
    End Function


    ''' <summary>
    ''' Describes Biblioteca, keyed by the int UltPlnMan. That key is non-null but, unlike the keys
    ''' of Auxpeca and AuxRepro, it is not flagged AutoIncrement. Apart from the key, every field is
    ''' nullable. The table is dominated by two blocks of suffixed text fields.
    ''' </summary>
    Private Function VerificarTabelaBiblioteca(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)

        campos.Add(New Campos() With {.NomeCampo = "UltPlnMan", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        campos.Add(New Campos() With {.NomeCampo = "NroPlnMan", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodPlnMan", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' DscPlnMan is followed by twenty suffixed variants. All twenty-one are nvarchar 150 and
        ' nullable.
        campos.Add(New Campos() With {.NomeCampo = "DscPlnMan", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ' The suffixed Dsc fields run alphabetically from BA to VN. The Txt block below repeats
        ' exactly the same twenty suffixes in the same order. Adding or removing a suffix in one
        ' block without the other breaks that pairing.
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscPlnManVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodTipObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TdmPlnMan", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' TxtPlnMan and its twenty suffixed variants all use Tamanho -1, unlike the fixed 150 of
        ' the matching Dsc fields.
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnMan", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TxtPlnManVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' CodTipPrd uses the same nvarchar 5 as CodTipObj above.
        campos.Add(New Campos() With {.NomeCampo = "CodTipPrd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        ' CriPlnMan is the only smallint in Biblioteca.
        campos.Add(New Campos() With {.NomeCampo = "CriPlnMan", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        ' The table ends with three nullable bit flags.
        campos.Add(New Campos() With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TrfPrevia", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TrfFinal", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "Biblioteca", campos)
    End Function


    ''' <summary>
    ''' Describes Cadap, the largest table here with 66 fields. UltAptReg is the only key field and
    ''' the only non-null one, and it is not flagged AutoIncrement. Its int type matches the
    ''' nullable UltAptReg column of Artigos and the key of CadapPonto.
    ''' </summary>
    Private Function VerificarTabelaCadap(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)

        campos.Add(New Campos() With {.NomeCampo = "UltAptReg", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        ' CodTipReg is a one-character nvarchar, the same definition used in CadapPonto and
        ' CadapResPonto.
        campos.Add(New Campos() With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DatAptReg", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodGastos", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 6, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodDocCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 25, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodTipMov", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodRefere", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodAptReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "UltCodSrv", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' DscAptReg has the largest fixed length in this file, 2500. ObsAptReg further down uses
        ' -1 instead.
        campos.Add(New Campos() With {.NomeCampo = "DscAptReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2500, .ChavePrimaria = False})
        ' CodArtigo and CodArtFcd share the nvarchar 40 length used for CodArtigo in Artigos and
        ' Auxpeca.
        campos.Add(New Campos() With {.NomeCampo = "CodArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodArtFcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DscArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "UndArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "QtdArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CstArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' Five float fields here have a twin ending in Loc: CstArtigo, CstMaobra, ValAptReg,
        ' ValIvaReg and ValVliReg. Each twin keeps the same float type and nullability as its base
        ' field.
        campos.Add(New Campos() With {.NomeCampo = "CstArtigoLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "QtdArtDev", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "FlgArmaze", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "UltMovMto", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "UltRqcEnc", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ItmEncArt", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "UltReqInt", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "UltReqArt", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' CodFunCnr is nvarchar 15, the same as in CadapPonto and CadapResPonto and as the
        ' CodRegFun and CodUpdFun fields at the end of this list.
        campos.Add(New Campos() With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodEspCld", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodFactor", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodFacMao", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodFacPrc", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        ' Four smallint fields form two Hor/Min pairs, one marked Ini and one marked Fim.
        campos.Add(New Campos() With {.NomeCampo = "HorIniMab", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "MinIniMab", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "HorFimMab", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "MinFimMab", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "TotMaobra", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CstMaobra", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CstMaobraLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "PrcMaobra", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' Four nullable floats sharing the ObjReg prefix.
        campos.Add(New Campos() With {.NomeCampo = "ObjRegAtu", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ObjRegPar", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ObjRegIni", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ObjRegCon", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "NroPedTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 7, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ValAptReg", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ValAptRegLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodTaxIva", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ValIvaReg", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ValIvaRegLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ValVliReg", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ValVliRegLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "PctAptReg", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "PrcAptReg", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' CodMoeda_ is a three-character nvarchar and VlrMoeda_ a float. Both names end in a
        ' padding underscore that must be kept.
        campos.Add(New Campos() With {.NomeCampo = "CodMoeda_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "VlrMoeda_", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodSistem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        ' FlgTipEnt is a one-character nvarchar rather than a bit, despite its Flg prefix, so it
        ' is not limited to 0 and 1.
        campos.Add(New Campos() With {.NomeCampo = "FlgTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodCliNte", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodConta_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ObsAptReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' Two code and datetime pairs close the table: CodRegFun with DatRegFun, and CodUpdFun
        ' with DatUpdFun.
        campos.Add(New Campos() With {.NomeCampo = "CodRegFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DatRegFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodUpdFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DatUpdFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})

        ' Returns VerificarTabela's Resultado for Cadap unchanged.
        Return VerificarTabela(TipoBD, "Cadap", campos)
    End Function

    ''' <summary>
    ''' Describes CadapPonto with twelve fields, keyed by a non-null UltAptReg that has the same
    ''' name and int type as Cadap's key. The key is not flagged AutoIncrement, and every other
    ''' field is nullable.
    ''' </summary>
    Private Function VerificarTabelaCadapPonto(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos() With {.NomeCampo = "UltAptReg", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        campos.Add(New Campos() With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' DatIniPnt and DatFimPnt are datetime fields, and ValTmpPnt is the float stored beside
        ' them.
        campos.Add(New Campos() With {.NomeCampo = "DatIniPnt", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "DatFimPnt", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ValTmpPnt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgTipReg is a bit column, while the similarly named CodTipReg above is a one-character
        ' nvarchar.
        campos.Add(New Campos() With {.NomeCampo = "FlgTipReg", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "MtvTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ' CodEvento (nvarchar 5) and ValEvento (float) appear with identical definitions in
        ' CadapResPonto, so they should be changed together.
        campos.Add(New Campos() With {.NomeCampo = "CodEvento", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        ' FlgCredto and FlgEvtReg are the remaining nullable bit flags of this table.
        campos.Add(New Campos() With {.NomeCampo = "FlgCredto", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ValEvento", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "FlgEvtReg", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "CadapPonto", campos)
    End Function

    ''' <summary>
    ''' Describes CadapResPonto with thirteen fields. No field is flagged ChavePrimaria and every
    ''' field allows null, so as described here no column identifies a row by key.
    ''' </summary>
    Private Function VerificarTabelaCadapResPonto(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos() With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' DatRegPnt is the only datetime field in this table.
        campos.Add(New Campos() With {.NomeCampo = "DatRegPnt", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ValTmpPnt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' ValTmp50_, ValTmp75_, ValTmp100 and ValTmp125 are floats stored alongside ValTmpPnt. The
        ' first two use a padding underscore to reach nine characters.
        campos.Add(New Campos() With {.NomeCampo = "ValTmp50_", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ValTmp75_", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ValTmp100", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ValTmp125", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' CodDiaSem is nvarchar 15, and FlgDiaDes below is a nullable bit.
        campos.Add(New Campos() With {.NomeCampo = "CodDiaSem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "FlgDiaDes", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "CodEvento", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        campos.Add(New Campos() With {.NomeCampo = "ValEvento", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' ValTmpEmp is the last float field and shares the ValTmp prefix of the fields above.
        campos.Add(New Campos() With {.NomeCampo = "ValTmpEmp", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})

        ' Returns VerificarTabela's Resultado for CadapResPonto unchanged.
        Return VerificarTabela(TipoBD, "CadapResPonto", campos)
    End Function

End Class
