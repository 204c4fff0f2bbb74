' Builds a description of the Objectos table's expected columns and passes it to VerificarTabela,
' returning the Resultado from that call. The description is an ordered list of Campos records.
' Each record gives a column name, a nullability flag, a SQL type name as text, a size and a
' primary-key flag. The list is rebuilt on every call and shared with nothing else, so the literal
' entries below are the only place the column set is kept. Exactly one entry, CodObjeto, is a
' non-nullable primary key; the other 113 are nullable and not part of the key.
Imports System.Data.SqlClient
Partial Public Class DB

#Region "Verificação das tabelas"
    ''' <summary>
    ''' TipoBD is never read in this method; it is only forwarded as the first argument of
    ''' VerificarTabela, so any behaviour it selects happens there. Nothing is written or opened
    ''' before that final call.
    ''' </summary>
    Private Function VerificarTabelaObjectos(ByVal TipoBD As String) As Resultado
        ' A new list on each call. List(Of T) keeps items in insertion order, so CodObjeto is item
        ' 0 and DatUpdFun is item 113 of 114. The list also accepts duplicates, so nothing here
        ' stops the same NomeCampo from being added twice; keep names unique when adding a column.
        Dim lsCampos As New List(Of Campos)
        ' The With block only shortens the repeated lsCampos.Add calls. Each initialiser sets the
        ' same five properties, so an entry that left one out would carry that property's default
        ' value instead.
        With lsCampos
            ' The only entry with ChavePrimaria = True and IsNull = False, a 30-length nvarchar.
            ' Every later entry sets ChavePrimaria = False and IsNull = True, so a new key or
            ' mandatory column must change both flags explicitly rather than copying a
            ' neighbouring line.
            .Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = True})
            .Add(New Campos With {.NomeCampo = "DscObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
            ' Fixed-size types in this list (datetime, float, bit, smallint, int) always carry
            ' Tamanho = 0. Only nvarchar entries carry a non-zero Tamanho, so the size is
            ' meaningful only together with that type.
            .Add(New Campos With {.NomeCampo = "DatObjeto", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
            ' A float with no precision given is SQL Server's 8-byte double-precision type. The
            ' same type is used for every other numeric reading-like column below, such as
            ' InvmtoObj, ObjRegAtu and CnsMed100.
            .Add(New Campos With {.NomeCampo = "RegObjeto", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "InvmtoObj", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodSistem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
            ' FlgTipEnt has the smallest nvarchar size in the list, 1. The largest positive sizes
            ' are the two 255 entries, NomDeseno and NomDocmto, followed by DscObjeto at 150.
            .Add(New Campos With {.NomeCampo = "FlgTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodCliNte", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodEime__", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodUsr01_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodUsr02_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodEstObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
            ' NroCodSel is smallint, which in SQL Server holds whole numbers from -32768 to 32767.
            ' A value outside that range would not fit the column as described here.
            .Add(New Campos With {.NomeCampo = "NroCodSel", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodPaiObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
            ' Tamanho = -1 appears on exactly three nvarchar entries: CodObjLng, ObsObjeto and
            ' ImpTipInd. It is kept apart from the positive sizes used elsewhere. In SQL Server's
            ' own column metadata, -1 is the length reported for nvarchar(max), so keep these
            ' three in step if that convention is changed.
            .Add(New Campos With {.NomeCampo = "CodObjLng", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodConObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodLocObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodQualde", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodCriade", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
            ' CarObj01_ to CarObj40_ are forty consecutive entries with identical settings:
            ' nullable nvarchar with Tamanho 40. They differ only in the two-digit number. The
            ' trailing underscore pads each name to nine characters, the width most names in this
            ' list share.
            .Add(New Campos With {.NomeCampo = "CarObj01_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj02_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj03_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj04_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj05_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj06_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj07_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj08_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj09_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj10_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj11_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj12_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj13_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj14_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj15_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj16_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj17_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj18_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj19_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            ' The series continues in the same pattern to CarObj40_. Adding a forty-first entry
            ' needs only one more line here, because no count of these columns is stored anywhere
            ' in this method.
            .Add(New Campos With {.NomeCampo = "CarObj20_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj21_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj22_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj23_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj24_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj25_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj26_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj27_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj28_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj29_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj30_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj31_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj32_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj33_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj34_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj35_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj36_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj37_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj38_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj39_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CarObj40_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            ' CodTipObj (5) and NroSeqObj (8) are short nvarchar columns. NroSeqObj is declared as
            ' text rather than a numeric type, so it holds character data of up to eight
            ' positions.
            .Add(New Campos With {.NomeCampo = "CodTipObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "NroSeqObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 8, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "ObsObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
            ' Bit columns such as ObjEime__ and ObjFermta are nullable like the rest. A row can
            ' therefore hold NULL as well as 0 or 1, and code reading them must allow for all
            ' three states.
            .Add(New Campos With {.NomeCampo = "ObjEime__", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "ObjFermta", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodFmlObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "ObjFunDia", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "ObjRegAtu", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "FlgCalcul", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "ObjRegUnd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "NomDeseno", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "NomDocmto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "MatricObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
            ' Several entries here and below pair a nvarchar code with a datetime column. Each
            ' pair is listed as two independent nullable columns, for example CodFunCnr with
            ' DatFunCnr, or CodGartia with DatGartia. Nothing in this description ties one column
            ' to its partner.
            .Add(New Campos With {.NomeCampo = "DatFunCnr", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodCrtFro", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodViaVrd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodCombus", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CnsMed100", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "ObjFrota_", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
            ' FlgActivo and DatActivo are separate nullable columns, a bit and a datetime. The
            ' description does not require the date to be present when the flag is set.
            .Add(New Campos With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "DatActivo", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "FlgManute", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "FlgGartia", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "DatGartia", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "RegGartia", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodGartia", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "ObsGartia", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 200, .ChavePrimaria = False})
            ' FlgContto starts a group of contract-named columns: a bit, two datetimes, a
            ' nvarchar(10) code and a nvarchar(200) note. All five are nullable and have no key
            ' role.
            .Add(New Campos With {.NomeCampo = "FlgContto", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "DatIniCon", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "DatContto", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodContto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "ObsContto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 200, .ChavePrimaria = False})
            ' AnoVdaObj is smallint. DiaTepReq and SemTepReq, just below, use int, whose range is
            ' about ±2.1 billion. Changing either type here changes the layout handed to
            ' VerificarTabela.
            .Add(New Campos With {.NomeCampo = "AnoVdaObj", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "HorTepReq", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "DiaTepReq", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "SemTepReq", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "IndObjeto", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
            ' ImpTipInd is the third of the Tamanho = -1 nvarchar entries, alongside CodObjLng and
            ' ObsObjeto.
            .Add(New Campos With {.NomeCampo = "ImpTipInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "DatRegObj", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "FlgIndTrq", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "FlgIndTfc", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "DatUltTrq", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "DatUltTfc", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "ObjRegPar", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "ObjRegIni", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "DatRegIni", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "ObjRegCon", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "FlgMovObj", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
            ' The last four entries pair nvarchar(15) codes with datetime values. They are plain
            ' nullable columns in this description, and nothing in this list supplies a value or
            ' default for them.
            .Add(New Campos With {.NomeCampo = "CodInsFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "DatInsFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
            .Add(New Campos With {.NomeCampo = "CodUpdFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
            ' DatUpdFun is the final entry. Appending new columns after it leaves the index of
            ' every existing entry unchanged; inserting one earlier shifts the position of all
            ' columns that follow.
            .Add(New Campos With {.NomeCampo = "DatUpdFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        End With

        ' The table name is a literal, so this list always describes "Objectos". Whatever
        ' VerificarTabela returns is passed back unchanged, and because there is no Try block
        ' here, any exception it raises reaches the caller as is.
        Return VerificarTabela(TipoBD, "Objectos", lsCampos)
    End Function
#End Region

End Class
