' Builds the full column layout expected of the Options table and passes it to VerificarTabela,
' returning that call's Resultado as its own. The file's single method, VerificarTabelaOptions,
' creates a List(Of Campos) and adds one entry per column, each with name, SQL type, size,
' nullability and key flag, in the order written. Control runs straight through: every Add runs
' unconditionally, then one call goes to VerificarTabela with TipoBD, the literal table name and
' the finished list. No field of the partial class is read or written here.
Imports System.Data.SqlClient
Imports Common
Imports GalteTra.DB


Partial Public Class DB


    ''' <summary>
    ''' Private, and only ever checks the table named "Options", against the column list built
    ''' below.
    ''' </summary>
    Private Function VerificarTabelaOptions(ByVal TipoBD As String) As Resultado

        ' A new list is built on every call, so nothing carries over between calls. It holds every
        ' column the Options table is expected to have. Every entry is nullable and none is a
        ' primary key, so the table is described with no key at all. In SQL Server, a column
        ' marked not null can be added to a table that already holds rows only if it comes with a
        ' default value.
        Dim Campos As New List(Of Campos)

        ' NomeCampo is matched as written, trailing underscore included, so CodUsr01_ and CodUsr01
        ' would be two different columns. List.Add accepts a repeated name without complaint, so
        ' nothing here stops the same column from being listed twice. Tamanho is 0 for every
        ' fixed-size type (smallint, int, bit, float, datetime) and is a length only for nvarchar.
        ' For example, an nvarchar(20) column holds up to 20 characters, stored as 40 bytes.
        Campos.Add(New Campos With {.NomeCampo = "CodUsr01_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' Same definition as CodUsr01_: nullable nvarchar(20). The two entries differ only in the
        ' digits of NomeCampo, so a length change made to one leaves the other at 20 unless it is
        ' edited too.
        Campos.Add(New Campos With {.NomeCampo = "CodUsr02_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' smallint holds -32,768 to 32,767 and reads through SqlClient as Int16. That limit
        ' applies to every smallint entry here, such as NroSeqSrv, NroSeqArt and MinTmpIdl. A
        ' value of 40,000 cannot be stored in any of them.
        Campos.Add(New Campos With {.NomeCampo = "FlgMovObj", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        ' CriObj01 to CriObj04 are four nvarchar(30) entries that differ only in their two-digit
        ' suffix. A 30-character value fits, and a 31-character one is rejected under the
        ' truncation behaviour described at CodMoeda_.
        Campos.Add(New Campos With {.NomeCampo = "CriObj01", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CriObj02", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CriObj03", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CriObj04", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' QldObj01 to QldObj04 repeat the CriObj layout exactly, nvarchar(30) each. Both runs
        ' therefore accept the same text lengths, and a value fits in either one.
        Campos.Add(New Campos With {.NomeCampo = "QldObj01", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "QldObj02", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "QldObj03", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "QldObj04", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' ObjClassA, ObjClassB and ObjClassC are smallint and come back as boxed Int16. In VB,
        ' DirectCast of such a value to Integer throws InvalidCastException, because unboxing
        ' needs the exact type, while CType or CInt converts it. The same applies to every
        ' smallint entry in this list.
        Campos.Add(New Campos With {.NomeCampo = "ObjClassA", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ObjClassB", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ObjClassC", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        ' This is a three-character limit. With SQL Server's default ANSI_WARNINGS setting, an
        ' INSERT or UPDATE of a longer string fails with a truncation error instead of storing the
        ' first three characters. The same applies to CodFacD01 through CodFacD04.
        Campos.Add(New Campos With {.NomeCampo = "CodMoeda_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        ' CodEmpres allows 100 characters, much wider than nearby Cod entries such as CodMoeda_ at
        ' 3. Lengths do not follow the name prefix, so read each entry's Tamanho.
        Campos.Add(New Campos With {.NomeCampo = "CodEmpres", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        ' RubArtigo, RubCombus, RubMaobra and RubOutros are nvarchar(20). RubEntrda and RubSaida_
        ' further down use the same length, so all six Rub entries take up to 20 characters.
        Campos.Add(New Campos With {.NomeCampo = "RubArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "RubCombus", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "RubMaobra", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "RubOutros", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' A nullable bit has three states: 1, 0 and NULL. Through SqlClient it reads as Boolean or
        ' as DBNull, so any reader has to handle DBNull as well as True and False.
        Campos.Add(New Campos With {.NomeCampo = "CodTipCst", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' float with no precision given is float(53), an 8-byte double, and reads as Double. A
        ' value such as 0.1 is stored as the nearest double, not exactly, so exact equality tests
        ' on it can fail.
        Campos.Add(New Campos With {.NomeCampo = "CodTaxIva", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' NroAutSrv is bit even though it sits beside NroSeqSrv, a smallint. The Nro prefix does
        ' not decide the type, and this entry can hold only 1, 0 or NULL.
        Campos.Add(New Campos With {.NomeCampo = "NroAutSrv", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroSeqSrv", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        ' DocAutSrv is another nullable bit. CBool(DBNull.Value) throws InvalidCastException, so
        ' the DBNull test has to come before the Boolean conversion.
        Campos.Add(New Campos With {.NomeCampo = "DocAutSrv", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' datetime stores a date and a time together and reads as DateTime. The time is rounded to
        ' increments of .000, .003 or .007 seconds, so a value written with milliseconds may read
        ' back slightly different.
        Campos.Add(New Campos With {.NomeCampo = "DatUltAct", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' ItmOrdClb is a bit placed between datetime entries. The list is not grouped by type, so
        ' scan the whole list when looking for every column of one type.
        Campos.Add(New Campos With {.NomeCampo = "ItmOrdClb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' This and the next three entries use datetime rather than time, so any value stored in
        ' them carries a date part alongside its time of day.
        Campos.Add(New Campos With {.NomeCampo = "HorIniTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' HorFimTrb pairs with HorIniTrb. Both are nullable and no entry declares any constraint
        ' between them, so a row may hold one without the other, and nothing here requires the end
        ' to come after the start.
        Campos.Add(New Campos With {.NomeCampo = "HorFimTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' HorIniAlm and HorFimAlm form a second start and end pair, defined exactly like HorIniTrb
        ' and HorFimTrb.
        Campos.Add(New Campos With {.NomeCampo = "HorIniAlm", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "HorFimAlm", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgFimTrb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFacD01", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFacD02", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFacD03", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFacD04", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        ' TmpComIht, TmpSemIht and TmpTotAll are datetime. SqlClient rejects DateTime.MinValue for
        ' a datetime parameter with a SqlDateTime overflow, so an unset value has to be sent as
        ' DBNull.Value. Because these entries are nullable, that value is allowed.
        Campos.Add(New Campos With {.NomeCampo = "TmpComIht", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TmpSemIht", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TmpTotAll", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' CodHorTrb is nvarchar(10) text, so a numeric-looking value keeps its leading zeros
        ' ("007" stays three characters). Sorting is by text, which puts "10" before "9".
        Campos.Add(New Campos With {.NomeCampo = "CodHorTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        ' HorTepReq is float, while DiaTepReq and SemTepReq below are int, so a fraction kept here
        ' must be converted before it goes into those. For example, CInt(2.5) yields 2 because VB
        ' rounds halves to the even integer.
        Campos.Add(New Campos With {.NomeCampo = "HorTepReq", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' int holds -2,147,483,648 to 2,147,483,647 and reads as Int32. That is wider than the
        ' smallint entries, so moving a value between an int column and a smallint column can
        ' overflow.
        Campos.Add(New Campos With {.NomeCampo = "DiaTepReq", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' SemTepReq matches DiaTepReq: a nullable int read as Int32.
        Campos.Add(New Campos With {.NomeCampo = "SemTepReq", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' Tamanho = -1 appears only with nvarchar: here, and for the CodLic columns except CodLicMww. SQL
        ' Server reports -1 as the length of nvarchar(max), which has no fixed character limit.
        Campos.Add(New Campos With {.NomeCampo = "ImpTipInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' IndEmpres is bit, while CodEmpres above and EndEmpres below are text. Go by TipoCampo,
        ' not the name, when reading it.
        Campos.Add(New Campos With {.NomeCampo = "IndEmpres", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' DatUltTrq and DatUltTfc are datetime, like DatUltAct. Under datetime rounding, a time
        ' ending in .001 seconds reads back ending in .000, so an equality test against the
        ' original DateTime fails.
        Campos.Add(New Campos With {.NomeCampo = "DatUltTrq", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatUltTfc", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' OtsUsr01_ starts a three-entry group: an nvarchar(50) text followed by FlgOts01_ and
        ' AgrOts01_, two nullable bits. The 02 group repeats it one for one, so a further group
        ' would need all three entries with its own suffix.
        Campos.Add(New Campos With {.NomeCampo = "OtsUsr01_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgOts01_", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "AgrOts01_", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' This is the second Ots group, with the same types and sizes as the 01 group and a
        ' trailing underscore on all three names.
        Campos.Add(New Campos With {.NomeCampo = "OtsUsr02_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgOts02_", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "AgrOts02_", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' NroDiaAlm, FlgDiaAlm and PctDiaAlm form an int, bit and float trio. NroDiaLrj, FlgDiaLrj
        ' and PctDiaLrj repeat the same three types in the same order.
        Campos.Add(New Campos With {.NomeCampo = "NroDiaAlm", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgDiaAlm", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' PctDiaAlm is float, so a value such as 12.5 keeps its fraction. NroDiaAlm beside it is
        ' int and holds whole numbers only.
        Campos.Add(New Campos With {.NomeCampo = "PctDiaAlm", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroDiaLrj", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgDiaLrj", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "PctDiaLrj", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgOrdClb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodTipClb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgRegPro", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgRepro_", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' ObgOrdClb is smallint, whereas ObgEspCld, ObgSintom, ObgCausa_, ObgOrgao, ObgObsClb and
        ' ObgRegMao are bit. It can hold values other than 0 and 1, and CBool turns 1 and 2 alike
        ' into True, losing the difference.
        Campos.Add(New Campos With {.NomeCampo = "ObgOrdClb", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ObgEspCld", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgOrdFun", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ObgSintom", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ObgCausa_", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ObgOrgao", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ObgObsClb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ObgRegMao", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgEmiClb here and FlgDatReg two entries down are smallint, although most Flg entries
        ' are bit. A reader expecting Boolean gets an Int16 from these two.
        Campos.Add(New Campos With {.NomeCampo = "FlgEmiClb", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgDatEmi", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgDatReg", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgDatEnc", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgSugFim", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgRegFim", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' NroHorOt1 to NroHorOt4 are float and end in a single digit, unlike the two-digit
        ' suffixes of CriObj01 and CriClb01. A NomeCampo of NroHorOt01 would name a different
        ' column.
        Campos.Add(New Campos With {.NomeCampo = "NroHorOt1", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroHorOt2", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroHorOt3", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroHorOt4", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' CriClb01 to CriClb04 copy the CriObj layout: nvarchar(30) each.
        Campos.Add(New Campos With {.NomeCampo = "CriClb01", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CriClb02", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CriClb03", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CriClb04", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscOrdClb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FunCnrSis", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ConOrdClb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroOrdClb", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "EncOrdClb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' NroHorEme, NroHorUrg and NroHorNor are three more float entries, shaped like NroHorOt1
        ' to NroHorOt4, so a value such as 0.5 keeps its fraction.
        Campos.Add(New Campos With {.NomeCampo = "NroHorEme", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroHorUrg", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroHorNor", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' CriPts01 to CriPts04 are the third copy of the nvarchar(30) quartet, after CriObj and
        ' CriClb.
        Campos.Add(New Campos With {.NomeCampo = "CriPts01", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CriPts02", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CriPts03", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CriPts04", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' The run from AprPedMan to CodObjNiv is nullable bits, except NroConPed, which is int,
        ' and ObgPedTrb, which is smallint. Check TipoCampo before assuming a Boolean read.
        Campos.Add(New Campos With {.NomeCampo = "AprPedMan", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FunAprPed", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ConPedMan", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' DatAltPed is bit, not datetime, despite sharing the Dat prefix with DatUltAct and
        ' DatRegPnt. It reads as Boolean or DBNull.
        Campos.Add(New Campos With {.NomeCampo = "DatAltPed", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NowPedMan", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ClbPedMan", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FunClbPed", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "VerTrfClb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "GraSatPed", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ConNewPed", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' NroConPed is int, while NroPedMat and NroPedCmp further down are smallint. A value of
        ' 100,000 fits here but in neither of those.
        Campos.Add(New Campos With {.NomeCampo = "NroConPed", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ObgPedTrb", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "SolPedMan", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPedTrb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodObjNiv", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' Unlike OtsUsr01_ and EncUsr01_, this group of names has no trailing underscore. Names
        ' are taken literally, so keep each one exactly as it is spelled.
        Campos.Add(New Campos With {.NomeCampo = "PedManUsr01", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        ' Each PedManUsr group has four entries: the nvarchar(50) text plus three bits with Obg,
        ' Agr and Sel appended. At 14 characters these names are longer than the nine used by most
        ' entries, and SQL Server accepts identifiers of up to 128 characters.
        Campos.Add(New Campos With {.NomeCampo = "PedManUsr01Obg", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "PedManUsr01Agr", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "PedManUsr01Sel", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' PedManUsr02 repeats the four entries and types of the 01 group exactly.
        Campos.Add(New Campos With {.NomeCampo = "PedManUsr02", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "PedManUsr02Obg", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "PedManUsr02Agr", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "PedManUsr02Sel", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' CodClasse, CodFamlia and CodSubFml are smallint, unlike text Cod entries such as
        ' CodMoeda_ and CodHorTrb. They therefore sort numerically, with 9 before 10.
        Campos.Add(New Campos With {.NomeCampo = "CodClasse", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFamlia", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodSubFml", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroSeqArt", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "RubEntrda", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' TipDocSda is smallint and CodDocSda is nvarchar(6). A six-character value fits exactly,
        ' and a seventh character makes the write fail under the truncation rule given at
        ' CodMoeda_.
        Campos.Add(New Campos With {.NomeCampo = "TipDocSda", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodDocSda", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 6, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "RubSaida_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgExsCst", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CstMesArt", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' ArtClassA, ArtClassB and ArtClassC mirror ObjClassA to ObjClassC: three smallint entries
        ' with the same A, B and C suffixes.
        Campos.Add(New Campos With {.NomeCampo = "ArtClassA", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ArtClassB", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ArtClassC", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        ' The first three Mat entries follow the same bit, bit, smallint order as AprPedCmp,
        ' ConPedCmp and NroPedCmp below. ArzPedMat then adds a fourth entry, a bit, that has no
        ' Cmp counterpart.
        Campos.Add(New Campos With {.NomeCampo = "AprPedMat", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ConPedMat", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroPedMat", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ArzPedMat", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgCodArt", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' EncUsr01_ opens a three-entry group like OtsUsr01_: nvarchar(50) text plus the bits
        ' FlgEnc01_ and FlgVlr01_, and EncUsr02_ repeats it. FlgVlrEnc after them has no digit
        ' suffix and belongs to neither group by name.
        Campos.Add(New Campos With {.NomeCampo = "EncUsr01_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgEnc01_", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgVlr01_", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "EncUsr02_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgEnc02_", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgVlr02_", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgVlrEnc", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "EncPrepar", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltLclEnt", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "AprPedCmp", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ConPedCmp", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroPedCmp", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        ' ObsOutPedCmp is 12 characters with no trailing underscore, longer than the
        ' nine-character AprPedCmp and ConPedCmp beside it.
        Campos.Add(New Campos With {.NomeCampo = "ObsOutPedCmp", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgFilDoc", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' nvarchar(255) caps the stored text at 255 characters. Under the same truncation rule as
        ' CodMoeda_, a longer path makes the write fail rather than being cut short. LocFilImg,
        ' LocFilPrg and NamActDir share this limit.
        Campos.Add(New Campos With {.NomeCampo = "LocFilDoc", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        ' FlgFilDoc and FlgFilImg each come just before their LocFil path. LocFilPrg has no Flg
        ' entry beside it, and FlgUltVer follows it instead.
        Campos.Add(New Campos With {.NomeCampo = "FlgFilImg", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "LocFilImg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "LocFilPrg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgUltVer", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgActDir is a bit followed by NamActDir, a 255-character text, in the same
        ' bit-then-text order as FlgFilImg and LocFilImg.
        Campos.Add(New Campos With {.NomeCampo = "FlgActDir", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NamActDir", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        ' FlgRegPnt is a bit paired with DatRegPnt, the datetime entry that follows it.
        Campos.Add(New Campos With {.NomeCampo = "FlgRegPnt", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatRegPnt", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgAudLog and ChgAudLog are two separate nullable bits, and no entry links one to the
        ' other.
        Campos.Add(New Campos With {.NomeCampo = "FlgAudLog", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ChgAudLog", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' MinTmpIdl after this bit is smallint and holds whole numbers only. A Double such as 3.5
        ' passed through CShort becomes 4, since VB rounds halves to the even integer.
        Campos.Add(New Campos With {.NomeCampo = "FlgTmpIdl", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "MinTmpIdl", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        ' Like ImpTipInd, this uses nvarchar(max), marked by Tamanho = -1, while the entries
        ' around it have fixed lengths of 20 or 255.
        Campos.Add(New Campos With {.NomeCampo = "CodLicIww", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' The CodLic, CodEmp, CodVer and CodDat entries come in groups named by a three-letter
        ' suffix. Iww, Mwe, Mww and Aww have all four, while Awe and Iwe have no CodVer entry. In
        ' every group CodEmp and CodDat are nvarchar(255), and CodVer, where present, is
        ' nvarchar(20).
        Campos.Add(New Campos With {.NomeCampo = "CodEmpIww", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodVerIww", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodDatIww", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        ' In the Mwe group, CodLicMwe is nvarchar(max) like CodLicIww, and the other three sizes
        ' match the Iww group.
        Campos.Add(New Campos With {.NomeCampo = "CodLicMwe", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodEmpMwe", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodVerMwe", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodDatMwe", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        ' CodLicMww is the only CodLic entry with a fixed length. A 300-character value fits
        ' CodLicIww but not this column.
        Campos.Add(New Campos With {.NomeCampo = "CodLicMww", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodEmpMww", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodVerMww", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodDatMww", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        ' The Aww group has the same four entries and sizes as the Iww group.
        Campos.Add(New Campos With {.NomeCampo = "CodLicAww", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodEmpAww", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodVerAww", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodDatAww", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        ' The Awe group has three entries. There is no CodVerAwe, so a search of this list for
        ' that name finds nothing.
        Campos.Add(New Campos With {.NomeCampo = "CodLicAwe", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodEmpAwe", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodDatAwe", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        ' The Iwe group, like Awe, skips CodVer and lists only CodLicIwe, CodEmpIwe and CodDatIwe.
        Campos.Add(New Campos With {.NomeCampo = "CodLicIwe", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodEmpIwe", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodDatIwe", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        ' From NomCmlEmp to ObsEmpres, every entry is nvarchar with a fixed length between 10 and
        ' 255.
        Campos.Add(New Campos With {.NomeCampo = "NomCmlEmp", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 200, .ChavePrimaria = False})
        ' NroCtbEmp is stored as nvarchar(15), not as a number, so leading zeros and separators
        ' are kept as entered. The 15-character limit counts them too.
        Campos.Add(New Campos With {.NomeCampo = "NroCtbEmp", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' EndEmpres allows 150 characters, less than the 200 of NomCmlEmp.
        Campos.Add(New Campos With {.NomeCampo = "EndEmpres", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ' CodPstEmp holds up to 10 characters of text. An eight-character value such as 1234-567
        ' fits with its hyphen, since nvarchar stores separators as entered.
        Campos.Add(New Campos With {.NomeCampo = "CodPstEmp", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        ' LclEmpres, CidEmpres and PasEmpres all use nvarchar(75).
        Campos.Add(New Campos With {.NomeCampo = "LclEmpres", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 75, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CidEmpres", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 75, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "PasEmpres", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 75, .ChavePrimaria = False})
        ' Seventeen characters is the whole budget, spaces and any leading "+" included. FaxEmpres
        ' has the same limit.
        Campos.Add(New Campos With {.NomeCampo = "TelEmpres", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 17, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FaxEmpres", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 17, .ChavePrimaria = False})
        ' The underscore in Email_Emp is part of the column name, and the column allows 100
        ' characters.
        Campos.Add(New Campos With {.NomeCampo = "Email_Emp", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        ' WebUrlEmp is limited to 75 characters, well below the 255 of LocFilDoc and the other
        ' path entries. A value of 100 characters fits those but fails here.
        Campos.Add(New Campos With {.NomeCampo = "WebUrlEmp", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 75, .ChavePrimaria = False})
        ' ObsEmpres is nvarchar(255) like LocFilDoc. As the final Add, it is the last entry in the
        ' list handed to VerificarTabela.
        Campos.Add(New Campos With {.NomeCampo = "ObsEmpres", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        ' TipoBD is passed on unchanged and nothing else in this function depends on it, so the
        ' same names, types and sizes are listed whatever value it holds. The Resultado from
        ' VerificarTabela is returned as it comes, through assignment to the function name.
        VerificarTabelaOptions = VerificarTabela(TipoBD, "Options", Campos)

    End Function

End Class
