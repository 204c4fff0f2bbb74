' Declares the expected columns of ten tables, from Funcionario to GuiasTransporteItems, and
' passes each set to VerificarTabela. Each private function fills a new List(Of Campos) with one
' entry per column, giving its name, nullability, SQL type name, width and key flag, and sometimes
' an AutoIncrement flag. It then returns the Resultado that VerificarTabela gives for the TipoBD
' it received and a fixed table name. The functions share no state and never call one another, so
' they can run in any order. What ties them together is the column names, types and widths that
' repeat across tables, such as CodFunCnr, CodGastos, UltRqcEnc, UltGuiTrm and CodTipEnt; a change
' to one of these is best made in every layout that carries it.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class DB
    ''' <summary>
    ''' Builds the 70-entry layout of Funcionario and hands it on unchanged. The Resultado is
    ''' returned exactly as VerificarTabela produces it, with no check or change here. The list is
    ''' created fresh on every call, so a repeated call never sees entries left from an earlier run.
    ''' </summary>
    Private Function VerificarTabelaFuncionario(ByVal TipoBD As String) As Resultado
        Dim CamposTabela As New List(Of Campos)
        'Adicionar os campos da tabela
        CamposTabela.Add(New Campos With {.NomeCampo = "CodEspCld", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' CodFunCnr is the only entry of the 70 with IsNull False and the only one flagged as key.
        ' Its nvarchar width of 15 is repeated for CodFunCnr in FuncParam, FuncParamItems and
        ' Gastos. Widening it here alone would let a code fit Funcionario but be too long for
        ' those three tables.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = True})
        CamposTabela.Add(New Campos With {.NomeCampo = "NomFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 75, .ChavePrimaria = False})
        ' MoradaFcn is one of three Funcionario entries with Tamanho -1, along with CodMwwWeb and
        ' ObsFunCnr. The value -1 appears only on nvarchar entries, and how it becomes a column
        ' definition is decided by VerificarTabela, not here.
        CamposTabela.Add(New Campos With {.NomeCampo = "MoradaFcn", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' The width of 10 matches CodPstEmp and CodPstFcd in GuiasTransporte, so a value that fits
        ' one of these columns fits the others.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodPstFcn", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "LclFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "PasFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "BidFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CcdFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CtrFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "NisFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' DatNascim, DatAdmiss and DatDemiss are all nullable datetime columns, so a row may have
        ' any or none of them set. Code reading them has to handle DBNull rather than assume a
        ' date.
        CamposTabela.Add(New Campos With {.NomeCampo = "DatNascim", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DatAdmiss", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DatDemiss", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "TelFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 17, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "TlmFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 17, .ChavePrimaria = False})
        ' FotFunCnr is declared as nvarchar of 255, so it can hold only text of up to 255
        ' characters, not binary content. Anything stored there must be reduced to such a string.
        CamposTabela.Add(New Campos With {.NomeCampo = "FotFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        ' The eight entries from HorEntFun to MinFimAlm come in Hor/Min pairs of two-character
        ' nvarchar. Each hour or minute is therefore text, for example "08" and "30", not a
        ' number: code that compares or adds them must convert first, and a three-character value
        ' such as "100" does not fit.
        CamposTabela.Add(New Campos With {.NomeCampo = "HorEntFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "MinEntFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "HorFimFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "MinFimFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "HorEntAlm", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "MinEntAlm", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "HorFimAlm", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "MinFimAlm", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CodHorTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        ' CstEspCld and PrcEspCld are float, which is binary floating point. Amounts read from
        ' them are approximate, so summing many rows can leave small rounding residues that need
        ' rounding before they are shown or compared.
        CamposTabela.Add(New Campos With {.NomeCampo = "CstEspCld", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "PrcEspCld", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' CodConta_ keeps its trailing underscore as part of the column name, so any SQL or lookup
        ' that names it must use the exact string.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodConta_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' CodGastos has the same nvarchar width of 6 here as the key of Gastos and CodGastos in
        ' GastosEnc, so the three layouts agree on how long an expense code may be.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodGastos", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 6, .ChavePrimaria = False})
        ' Email_Fun, at 500, is the widest sized nvarchar in this layout. Columns that need more
        ' room than any fixed width use Tamanho -1 instead.
        CamposTabela.Add(New Campos With {.NomeCampo = "Email_Fun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 500, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "SnhUser__", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        ' Op1SnhUsr to Op5SnhUsr are five nullable bit flags. Each can be true, false or null, so
        ' code reading them has to decide what a null means rather than treat it as false by
        ' default.
        CamposTabela.Add(New Campos With {.NomeCampo = "Op1SnhUsr", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "Op2SnhUsr", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "Op3SnhUsr", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "Op4SnhUsr", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "Op5SnhUsr", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' NroSnhUsr is a smallint, so it only holds whole numbers from -32768 to 32767. A counter
        ' that passes 32767 cannot be stored.
        CamposTabela.Add(New Campos With {.NomeCampo = "NroSnhUsr", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        ' SnhUserDD is a nullable datetime, so a row may carry none.
        CamposTabela.Add(New Campos With {.NomeCampo = "SnhUserDD", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "PrfFunCnr", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "FlgTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CodCliNte", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        ' NroEntAss, NroArqAss and NroSisAss are smallint like NroSnhUsr, with the same range of
        ' -32768 to 32767.
        CamposTabela.Add(New Campos With {.NomeCampo = "NroEntAss", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "NroArqAss", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "NroSisAss", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgEntUpd, FlgRegHH_, FlgCenCst and FlgManute are nullable bit flags, each with three
        ' possible states. FlgRegHH_ keeps its trailing underscore in the name.
        CamposTabela.Add(New Campos With {.NomeCampo = "FlgEntUpd", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "FlgRegHH_", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "FlgCenCst", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "FlgManute", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' CodTipClb is capped at five characters and NamActDir at 20. Longer values do not fit
        ' these columns.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodTipClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "NamActDir", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' Unlike the short Cod columns elsewhere, CodMwwWeb has Tamanho -1, while NroMwwWeb beside
        ' it is a smallint.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodMwwWeb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "NroMwwWeb", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "FlgIsnHor", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' TmpFunCnr is a datetime, and NumHorAct and NumHorPrv are floats. All three are nullable,
        ' so a row can have hours with no timestamp or the other way round.
        CamposTabela.Add(New Campos With {.NomeCampo = "TmpFunCnr", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "NumHorAct", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "NumHorPrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "ObsFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' MsgFunCnr has a fixed width of 250, while ObsFunCnr just above it uses Tamanho -1.
        CamposTabela.Add(New Campos With {.NomeCampo = "MsgFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 250, .ChavePrimaria = False})
        ' There are six DshGrf and three DshTbl bit flags, numbered with two digits. Adding
        ' another one means adding another entry here with the next number, for example DshGrf07.
        CamposTabela.Add(New Campos With {.NomeCampo = "DshGrf01", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DshGrf02", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DshGrf03", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DshGrf04", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DshGrf05", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DshGrf06", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DshTbl01", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DshTbl02", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DshTbl03", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' DshArmaze is four-character text rather than a flag, even though it sits after the Dsh
        ' flags.
        CamposTabela.Add(New Campos With {.NomeCampo = "DshArmaze", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = False})

        'Verificar a tabela
        Return VerificarTabela(TipoBD, "Funcionario", CamposTabela)
    End Function

    ''' <summary>
    ''' FuncParam has five entries. Two of them, CodFunCnr and NroTipInd, are flagged as key and
    ''' non-null, so the key they describe is the pair. One CodFunCnr can appear in several rows as
    ''' long as each NroTipInd differs, for example (A1, 1) and (A1, 2).
    ''' </summary>
    Private Function VerificarTabelaFuncParam(ByVal TipoBD As String) As Resultado
        Dim CamposTabela As New List(Of Campos)
        'Adicionar os campos da tabela
        CamposTabela.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = True})
        ' NroTipInd is an int here and in FuncParamItems, so the two tables can be matched on it
        ' without conversion.
        CamposTabela.Add(New Campos With {.NomeCampo = "NroTipInd", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        ' CodTipEnt is a single nvarchar character. It has the same width in FuncParamItems,
        ' GuiasTransporte and GuiasTransporteItems, so any value valid in one fits all four.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CodTipInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        ' NroTblGrp is a nullable int, so a parameter row may have no group number.
        CamposTabela.Add(New Campos With {.NomeCampo = "NroTblGrp", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})

        'Verificar a tabela
        Return VerificarTabela(TipoBD, "FuncParam", CamposTabela)
    End Function

    ''' <summary>
    ''' UltTipInd is the only entry in these ten layouts that sets AutoIncrement to True. The int
    ''' keys of GestEnergia, GuiasTransporte and GuiasTransporteItems are declared without it, so
    ''' only this key is flagged for automatic numbering.
    ''' </summary>
    Private Function VerificarTabelaFuncParamItems(ByVal TipoBD As String) As Resultado
        Dim CamposTabela As New List(Of Campos)
        'Adicionar os campos da tabela
        CamposTabela.Add(New Campos With {.NomeCampo = "UltTipInd", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' CodFunCnr, NroTipInd, CodTipEnt and CodTipInd repeat the FuncParam columns with the same
        ' types and widths, but here all are nullable and none is a key. Many item rows can
        ' therefore carry the same CodFunCnr and NroTipInd pair.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "NroTipInd", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CodTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CodTipInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        ' NroTipEnt is an int, while CodTipEnt beside it is one character of text.
        CamposTabela.Add(New Campos With {.NomeCampo = "NroTipEnt", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' CodSistem has a width of 50. CodCenCst has a width of 20, the same as CodCenCst in
        ' Funcionario.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodSistem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})

        'Verificar a tabela
        Return VerificarTabela(TipoBD, "FuncParamItems", CamposTabela)
    End Function

    ''' <summary>
    ''' Gastos has 24 entries. CodGastos, at nvarchar 6, is its only non-null entry and its only
    ''' key, so each expense code appears in at most one row.
    ''' </summary>
    Private Function VerificarTabelaGastos(ByVal TipoBD As String) As Resultado
        Dim CamposTabela As New List(Of Campos)
        'Adicionar os campos da tabela
        CamposTabela.Add(New Campos With {.NomeCampo = "CodGastos", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 6, .ChavePrimaria = True})
        ' FixGastos is a nullable bit, so an expense row can have it true, false or unset.
        CamposTabela.Add(New Campos With {.NomeCampo = "FixGastos", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DscGastos", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 250, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DatGastos", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' Four float amounts each have a Loc partner: VlrGastos with VlrGastosLoc, IvaGastos with
        ' IvaGastosLoc, VliGastos with VliGastosLoc, and ImpGastos with ImpGastosLoc. A new amount
        ' column that follows the same pattern needs both entries.
        CamposTabela.Add(New Campos With {.NomeCampo = "VlrGastos", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "VlrGastosLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' CodTaxIva is declared as float, unlike the other Cod columns in these layouts, which are
        ' nvarchar. It therefore holds a number and cannot store a text code.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodTaxIva", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "IvaGastos", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "IvaGastosLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "VliGastos", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "VliGastosLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "ImpGastos", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "ImpGastosLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' CodDocCst has a width of 25, and CodTipMov is capped at three characters.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodDocCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 25, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CodTipMov", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        ' CodRefere, CodRef01_ and CodRef02_ each hold up to 20 characters, and the last two keep
        ' their trailing underscore in the name.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodRefere", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CodRef01_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CodRef02_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' StaDocCst is a single nvarchar character, so only one-character values fit.
        CamposTabela.Add(New Campos With {.NomeCampo = "StaDocCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        ' CodForNcd has a width of 10, the same as CodForNcd in GuiasTransporte.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        ' UltRqcEnc is an int here and in GastosEnc, which also carries CodGastos, so the two
        ' tables can be matched on it.
        CamposTabela.Add(New Campos With {.NomeCampo = "UltRqcEnc", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' CodFunCnr here is nullable and not a key, with the same width of 15 as the key of
        ' Funcionario. FlgFunCnr is a separate bit flag, and nothing in this layout ties it to
        ' whether CodFunCnr is filled.
        CamposTabela.Add(New Campos With {.NomeCampo = "FlgFunCnr", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})

        'Verificar a tabela
        Return VerificarTabela(TipoBD, "Gastos", CamposTabela)
    End Function

    ''' <summary>
    ''' GastosEnc has only two entries, both nullable, and neither is flagged as key. It pairs
    ''' CodGastos, at the same width of 6 as in Gastos, with UltRqcEnc, an int as in Gastos. Nothing
    ''' in this layout stops the same pair from being stored more than once.
    ''' </summary>
    Private Function VerificarTabelaGastosEnc(ByVal TipoBD As String) As Resultado
        Dim CamposTabela As New List(Of Campos)
        'Adicionar os campos da tabela
        CamposTabela.Add(New Campos With {.NomeCampo = "CodGastos", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 6, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "UltRqcEnc", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})

        'Verificar a tabela
        Return VerificarTabela(TipoBD, "GastosEnc", CamposTabela)
    End Function

    ''' <summary>
    ''' Energy analyses (Analise1, ResGestEnergia): one row per analysis, keyed by UltAnlEng like
    ''' Analises. Its meters and divisors are in GestEngContador and GestEngDivisor.
    ''' </summary>
    Private Function VerificarTabelaGestEnergia(ByVal TipoBD As String) As Resultado
        ' Of the 12 entries, only UltAnlEng is non-null and flagged as key. It has no
        ' AutoIncrement flag, so the int value comes from whatever code inserts the row.
        Dim CamposTabela As New List(Of Campos)
        'Adicionar os campos da tabela
        CamposTabela.Add(New Campos With {.NomeCampo = "UltAnlEng", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        ' CodAnlEng has a width of 10 and DscAnlEng a width of 50. AnoAnlEng is an int, not a
        ' date, so it holds a single whole number.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodAnlEng", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DscAnlEng", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "AnoAnlEng", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' ZonCliInv with FacCorInv and ZonCliVer with FacCorVer form two parallel pairs, each an
        ' int followed by a float. A new pair of the same kind would follow this layout.
        CamposTabela.Add(New Campos With {.NomeCampo = "ZonCliInv", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "FacCorInv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "ZonCliVer", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "FacCorVer", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' CodTipSec, CodTipGrp and CodTipDiv are int, not nvarchar, so these codes are stored as
        ' numbers in this table.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodTipSec", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CodTipGrp", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CodTipDiv", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' FacGblCor is a single nullable float for the whole analysis row, separate from the two
        ' factors in the pairs above.
        CamposTabela.Add(New Campos With {.NomeCampo = "FacGblCor", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})

        'Verificar a tabela
        Return VerificarTabela(TipoBD, "GestEnergia", CamposTabela)
    End Function

    ''' <summary>
    ''' The meters of an energy analysis (GestEngContador), by UltAnlEng and CodObjeto: consumption,
    ''' cost and kgep per month and for the year. Like AnalisesInd, no column is a key.
    ''' </summary>
    Private Function VerificarTabelaGestEngContador(ByVal TipoBD As String) As Resultado
        ' GestEngContador has 44 entries: five leading columns, then 13 groups of three floats,
        ' for the twelve months from Jan to Dez plus Tot. Each group holds Cns, Cst and Kgp,
        ' giving 5 + 13 × 3 = 44. UltAnlEng is a nullable int here, although it is the non-null
        ' key of GestEnergia.
        Dim CamposTabela As New List(Of Campos)
        'Adicionar os campos da tabela
        CamposTabela.Add(New Campos With {.NomeCampo = "UltAnlEng", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' CodObjeto has a width of 30, the same as CodObjeto in GuiasTransporteItems and MatricObj
        ' in GuiasTransporte. ObjTipEng also has a width of 30.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "ObjTipEng", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' FacCovEng and CstUntEng are one float each per row, not per month, so each of the twelve
        ' monthly groups shares the same pair of values.
        CamposTabela.Add(New Campos With {.NomeCampo = "FacCovEng", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CstUntEng", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' Every monthly column name is a three-letter month prefix followed by ObjCns, ObjCst or
        ' ObjKgp. Code that builds these names from a month index has to use the same prefixes in
        ' the same spelling.
        CamposTabela.Add(New Campos With {.NomeCampo = "JanObjCns", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "JanObjCst", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "JanObjKgp", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "FevObjCns", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "FevObjCst", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "FevObjKgp", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "MarObjCns", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "MarObjCst", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "MarObjKgp", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "AbrObjCns", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "AbrObjCst", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "AbrObjKgp", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "MaiObjCns", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "MaiObjCst", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "MaiObjKgp", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "JunObjCns", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "JunObjCst", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "JunObjKgp", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "JulObjCns", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "JulObjCst", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "JulObjKgp", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "AgoObjCns", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "AgoObjCst", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "AgoObjKgp", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "SetObjCns", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "SetObjCst", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "SetObjKgp", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "OutObjCns", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "OutObjCst", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "OutObjKgp", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "NovObjCns", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "NovObjCst", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "NovObjKgp", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DezObjCns", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DezObjCst", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DezObjKgp", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' TotObjCns, TotObjCst and TotObjKgp are plain float columns. Nothing in this layout
        ' derives them from the monthly columns, so for example twelve months of 10 give a Tot of
        ' 120 only if the writing code stores it that way.
        CamposTabela.Add(New Campos With {.NomeCampo = "TotObjCns", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "TotObjCst", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "TotObjKgp", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})

        'Verificar a tabela
        Return VerificarTabela(TipoBD, "GestEngContador", CamposTabela)
    End Function

    ''' <summary>
    ''' The divisors of an energy analysis, by UltAnlEng and CodUndRef: the formula (FmlUndRef, as in
    ''' UnidadeVal), the reference quantity and the energy efficiency index per month and for the year.
    ''' Like AnalisesInd, no column is a key.
    ''' </summary>
    Private Function VerificarTabelaGestEngDivisor(ByVal TipoBD As String) As Resultado
        ' GestEngDivisor has 29 entries: three leading columns, then 13 pairs of UndRef and IeeDiv
        ' floats for the twelve months plus Tot, giving 3 + 13 × 2 = 29. As in GestEngContador,
        ' UltAnlEng is nullable here.
        Dim CamposTabela As New List(Of Campos)
        'Adicionar os campos da tabela
        CamposTabela.Add(New Campos With {.NomeCampo = "UltAnlEng", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' CodUndRef has a width of 20. It is the only text column in this layout besides none, as
        ' every other entry is numeric.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodUndRef", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' FmlUndRef is an int column, so it can hold only a whole number and never the text of a
        ' formula.
        CamposTabela.Add(New Campos With {.NomeCampo = "FmlUndRef", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' The month prefixes follow the same order and spelling as in GestEngContador, so a month
        ' index maps to the same prefix in both layouts.
        CamposTabela.Add(New Campos With {.NomeCampo = "JanUndRef", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "JanIeeDiv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "FevUndRef", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "FevIeeDiv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "MarUndRef", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "MarIeeDiv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "AbrUndRef", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "AbrIeeDiv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "MaiUndRef", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "MaiIeeDiv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "JunUndRef", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "JunIeeDiv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "JulUndRef", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "JulIeeDiv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "AgoUndRef", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "AgoIeeDiv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "SetUndRef", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "SetIeeDiv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "OutUndRef", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "OutIeeDiv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "NovUndRef", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "NovIeeDiv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DezUndRef", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DezIeeDiv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' TotUndRef and TotIeeDiv are stored values like the monthly ones. The layout does not
        ' compute them from the twelve months.
        CamposTabela.Add(New Campos With {.NomeCampo = "TotUndRef", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "TotIeeDiv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})

        'Verificar a tabela
        Return VerificarTabela(TipoBD, "GestEngDivisor", CamposTabela)
    End Function

    ''' <summary>
    ''' GuiasTransporte has 22 entries. UltGuiTrm is its only non-null entry and key, with no
    ''' AutoIncrement flag. GuiasTransporteItems carries the same int column, nullable there, to
    ''' point at a row of this table.
    ''' </summary>
    Private Function VerificarTabelaGuiasTransporte(ByVal TipoBD As String) As Resultado
        Dim CamposTabela As New List(Of Campos)
        'Adicionar os campos da tabela
        CamposTabela.Add(New Campos With {.NomeCampo = "UltGuiTrm", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        CamposTabela.Add(New Campos With {.NomeCampo = "DatGuiTrm", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' RefGuiTrm and RefGuiTrm2 are two separate nullable references of 20 characters each.
        CamposTabela.Add(New Campos With {.NomeCampo = "RefGuiTrm", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "RefGuiTrm2", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' MatricObj has a width of 30, the same as CodObjeto in GuiasTransporteItems and
        ' GestEngContador.
        CamposTabela.Add(New Campos With {.NomeCampo = "MatricObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' NomCmlEmp through PasEmpres form an address block kept in the guide row itself.
        ' EndEmpres has a width of 150, CodPstEmp 10, and LclEmpres, CidEmpres and PasEmpres 75
        ' each.
        CamposTabela.Add(New Campos With {.NomeCampo = "NomCmlEmp", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 200, .ChavePrimaria = False})
        ' NroCtbEmp is text of up to 15 characters, not a number, so leading zeros and letters are
        ' kept as typed.
        CamposTabela.Add(New Campos With {.NomeCampo = "NroCtbEmp", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "EndEmpres", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CodPstEmp", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "LclEmpres", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 75, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CidEmpres", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 75, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "PasEmpres", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 75, .ChavePrimaria = False})
        ' CodLclEnt is limited to six characters, while DscLclEnt, like ObsGuiTrm, uses Tamanho
        ' -1.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodLclEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 6, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "DscLclEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CodTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        ' CodForNcd, at width 10 as in Gastos, is followed by its own address block, EndForNcd
        ' through PasForNcd. These use the same widths as the Emp block: 150, 10, 75, 75 and 75.
        ' Changing a width in one block without the other would let an address fit one side of the
        ' guide but not the other.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "EndForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CodPstFcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "LclForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 75, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CidForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 75, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "PasForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 75, .ChavePrimaria = False})
        ' ObsGuiTrm ends the guide layout and is the second entry in it with Tamanho -1.
        CamposTabela.Add(New Campos With {.NomeCampo = "ObsGuiTrm", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        'Verificar a tabela
        Return VerificarTabela(TipoBD, "GuiasTransporte", CamposTabela)
    End Function

    ''' <summary>
    ''' GuiasTransporteItems has six entries. UltGuiItm is its non-null key, with no AutoIncrement
    ''' flag. UltGuiTrm is a nullable int and not a key, so many item rows can point at one guide,
    ''' and a row with UltGuiTrm null points at none.
    ''' </summary>
    Private Function VerificarTabelaGuiasTransporteItems(ByVal TipoBD As String) As Resultado
        Dim CamposTabela As New List(Of Campos)
        'Adicionar os campos da tabela
        CamposTabela.Add(New Campos With {.NomeCampo = "UltGuiItm", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        CamposTabela.Add(New Campos With {.NomeCampo = "UltGuiTrm", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' CodTipEnt is the same single character as in GuiasTransporte, so an item's value can be
        ' compared directly with its guide's.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        ' CodObjeto, with a width of 30, and CodArtigo, with a width of 40, are both nullable. An
        ' item row can carry either one, both or neither.
        CamposTabela.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        CamposTabela.Add(New Campos With {.NomeCampo = "CodArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        ' QtdGuiItm is a float, so a quantity can be fractional, for example 2.5, and carries
        ' floating-point rounding when summed.
        CamposTabela.Add(New Campos With {.NomeCampo = "QtdGuiItm", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})

        'Verificar a tabela
        Return VerificarTabela(TipoBD, "GuiasTransporteItems", CamposTabela)
    End Function
End Class
