' Describes the expected column layout of ten tables and hands each layout to VerificarTabela,
' with one private function per table. Every function takes the same path. It builds a fresh
' List(Of Campos) and adds one entry per column with its name, nullability, SQL type name, size
' and primary-key flag, plus AutoIncrement on two tables. It then passes TipoBD, the table name
' and the list to VerificarTabela and returns that Resultado unchanged. The functions share no
' state and don't call each other, so their call order doesn't matter. Several columns recur
' across tables with identical type and size, such as CodOrdClb, CodFunCnr, CodCenCst, CodObjeto
' and CodCausa_.
Imports System.Data.SqlClient
Imports MwwBase

Partial Public Class DB


#Region "Metodos Privados"

    ''' <summary>
    ''' Builds the layout of the Calibra table, 105 columns in all. CodOrdClb is the only column
    ''' marked non-null and the only primary key, so every other column is declared as allowed to be
    ''' empty in a row. TipoBD is not read here; it only travels on to VerificarTabela.
    ''' </summary>
    Private Function VerificarTabelaCalibra(ByVal TipoBD As String) As Resultado

        ' A new list is built on every call, so repeated calls never see each other's entries. The
        ' order of the Add calls below is the order in which VerificarTabela receives the columns.
        Dim Campos As New List(Of Campos)
        ' CodObjeto is nvarchar(30) here and also in CalibraRot, where it is non-null and part of
        ' the key. Keeping both lengths equal means any value stored in one column fits the other.
        Campos.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' Fixed-size types (int, bit, float, smallint, datetime) use Tamanho 0 throughout this
        ' file, while nvarchar columns give a character count.
        Campos.Add(New Campos With {.NomeCampo = "UltOrdClb", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' This is the single key column of Calibra. Its nvarchar(12) is repeated exactly for
        ' CodOrdClb in CalibraFunc, CalibraLog, CalibraPTs and CalibraRot, and for CodOrdNxt
        ' below, so changing this length means changing all of them together.
        Campos.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "CodTipClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        ' StaOrdClb is a two-character nvarchar, the same size as CodAptLog in CalibraLog.
        Campos.Add(New Campos With {.NomeCampo = "StaOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2, .ChavePrimaria = False})
        ' Tamanho -1 marks text columns without a fixed character count, unlike the positive
        ' lengths of the other nvarchar columns. SQL Server itself reports -1 as the length of
        ' nvarchar(max) columns. TxtOrdClb, TxtTarefa, ObsOrdClb and, in Cencusto, ImpTipInd use
        ' the same value.
        Campos.Add(New Campos With {.NomeCampo = "DscOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgDscAut", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' CodFunCnr is nvarchar(15) here and in CalibraFunc, CalibraLog and CencustoFunc. The
        ' Cod...Fun columns at the end of this list use the same length.
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodConta_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "BlqOrdClb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "Tempo_Clb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' NroPrdClb and PrdOrdClb are smallint, a narrower integer range than the int columns such
        ' as UltOrdClb and NroPrdReg.
        Campos.Add(New Campos With {.NomeCampo = "NroPrdClb", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "PrdOrdClb", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroPrdReg", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatUltClb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "RegUltClb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatPedido", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "RegPedido", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatProClb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatPrfClb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "RegProClb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "RegProPar", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgDatClb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ImgOrdClb", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefa", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' CodFicha_ and CodFicPrx are declared identically as nvarchar(10), so a value held in one
        ' fits the other.
        Campos.Add(New Campos With {.NomeCampo = "CodFicha_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFicPrx", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodTipTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodEspCld", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatEmiClb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatLimExe", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatIniClb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgDatIni", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatFimClb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgDatFim", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "RegFimClb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "RegFimPar", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' CodOrdNxt has the same nvarchar(12) as the key column, so any CodOrdClb value fits in
        ' it.
        Campos.Add(New Campos With {.NomeCampo = "CodOrdNxt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatEncClb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatNaoRel", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ObsOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "Tempo_TDE", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "Tempo_TDM", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgTmpTDM, FlgTmpTDR and FlgTipEnt are one-character nvarchar columns, not bit like the
        ' other Flg columns. Besides null, they can hold any single character rather than only two
        ' states.
        Campos.Add(New Campos With {.NomeCampo = "FlgTmpTDM", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "Tempo_PDI", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "Tempo_TIA", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "Tempo_TDR", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgTmpTDR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatProCld", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatProReg", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "RegProReg", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodSistem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        ' CodCenCst is nvarchar(20), matching the key of Cencusto and the CodCenCst columns of
        ' CarCencusto and CencustoFunc.
        Campos.Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCliNte", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodLocObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgDatFix", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgRegFix", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CstPrvClb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CstTotClb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgIntExt", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltAptOrg", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodOrgao_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        ' CodCausa_ matches the nvarchar(5) key of the Causas table built further down.
        Campos.Add(New Campos With {.NomeCampo = "CodCausa_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodSintom", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltTrbPnd", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "MotTrbPnd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodRepro_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CertifClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatCertif", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodQualde", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        ' OtsUsr01_ and OtsUsr02_ are declared identically as nvarchar(50) and nullable.
        Campos.Add(New Campos With {.NomeCampo = "OtsUsr01_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "OtsUsr02_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroPlnMan", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CriOrdClb", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltPrjeto", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroOrdClb", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltCodCon", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroHorCon", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroDiaCon", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroEvtCon", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' These six float columns form two groups of three with matching suffixes (Maobra, Artigo,
        ' CodSrv), so a new suffix would need a column added in each group.
        Campos.Add(New Campos With {.NomeCampo = "DesMaobra", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DesArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DesCodSrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "IVAMaobra", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "IVAArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "IVACodSrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' From here to the end of the list, columns come in eight pairs. Each pair is an
        ' nvarchar(15) Cod...Fun column followed by a datetime Dat...Fun column, all nullable.
        Campos.Add(New Campos With {.NomeCampo = "CodProFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatProFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodEmiFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatEmiFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFimFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatFimFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodNaoFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatNaoFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodEncFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatEncFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodRevFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatRevFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodUpdFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatUpdFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodRepFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatRepFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})


        ' The table name is passed as a literal. Whatever VerificarTabela reports comes back to
        ' the caller, and nothing here inspects the result.
        Return VerificarTabela(TipoBD, "Calibra", Campos)

    End Function

    ''' <summary>
    ''' Describes CalibraFunc, a two-column table whose primary key is the pair CodOrdClb plus
    ''' CodFunCnr. Both columns are non-null. As declared, the same CodOrdClb can appear with many
    ''' CodFunCnr values, but each pair only once.
    ''' </summary>
    Private Function VerificarTabelaCalibraFunc(ByVal TipoBD As String) As Resultado

        Dim Campos As New List(Of Campos)
        ' Both lengths match Calibra (12 for CodOrdClb, 15 for CodFunCnr), so rows here can carry
        ' the same values as that table.
        Campos.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = True})


        Return VerificarTabela(TipoBD, "CalibraFunc", Campos)

    End Function

    ''' <summary>
    ''' Describes CalibraLog, whose key UltAptLog is an int flagged AutoIncrement. It is one of only
    ''' two entries in this file with AutoIncrement set. The other four columns are nullable.
    ''' </summary>
    Private Function VerificarTabelaCalibraLog(ByVal TipoBD As String) As Resultado

        Dim Campos As New List(Of Campos)
        Campos.Add(New Campos With {.NomeCampo = "UltAptLog", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' CodOrdClb and CodFunCnr keep the Calibra lengths (12 and 15). Unlike in Calibra and
        ' CalibraFunc, they are not part of the key here, so the log can hold any number of rows
        ' for the same CodOrdClb.
        Campos.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatAptLog", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodAptLog", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})


        Return VerificarTabela(TipoBD, "CalibraLog", Campos)

    End Function

    ''' <summary>
    ''' Describes CalibraPTs with a two-part key of NroPedTrb, nvarchar(7), and CodOrdClb,
    ''' nvarchar(12). Each pairing of those two values is declared to be stored at most once.
    ''' </summary>
    Private Function VerificarTabelaCalibraPTs(ByVal TipoBD As String) As Resultado

        Dim Campos As New List(Of Campos)
        Campos.Add(New Campos With {.NomeCampo = "NroPedTrb", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 7, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = True})


        Return VerificarTabela(TipoBD, "CalibraPTs", Campos)

    End Function

    ''' <summary>
    ''' Describes CalibraRot. All three columns are non-null and all belong to the primary key, so a
    ''' row is identified by the whole triple and carries no other data.
    ''' </summary>
    Private Function VerificarTabelaCalibraRot(ByVal TipoBD As String) As Resultado

        Dim Campos As New List(Of Campos)
        Campos.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = True})
        ' CodMovMto is a single-character code. Because it is part of the key, the same CodOrdClb
        ' and CodObjeto can appear once for each distinct CodMovMto value, for example once with
        ' one character and once with another.
        Campos.Add(New Campos With {.NomeCampo = "CodMovMto", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = True})
        ' CodObjeto keeps the nvarchar(30) length it has in Calibra, but here it is non-null
        ' because key columns cannot be empty.
        Campos.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = True})

        Return VerificarTabela(TipoBD, "CalibraRot", Campos)

    End Function

    ''' <summary>
    ''' Describes CalibraTitulo with an AutoIncrement int key UltDscOrd, the second table in this
    ''' file that sets AutoIncrement. The other three columns are nullable.
    ''' </summary>
    Private Function VerificarTabelaCalibraTitulo(ByVal TipoBD As String) As Resultado

        Dim Campos As New List(Of Campos)
        Campos.Add(New Campos With {.NomeCampo = "UltDscOrd", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        Campos.Add(New Campos With {.NomeCampo = "CodDscOrd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodParam", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 9, .ChavePrimaria = False})
        ' TxtDscOrd is capped at 255 characters, unlike the -1 length used for Calibra's longer
        ' text columns.
        Campos.Add(New Campos With {.NomeCampo = "TxtDscOrd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "CalibraTitulo", Campos)

    End Function

    ''' <summary>
    ''' Describes CarCencusto, keyed on CodCenCst plus the int UltCarCen. One CodCenCst value can
    ''' own several rows, provided each has a different UltCarCen.
    ''' </summary>
    Private Function VerificarTabelaCarCencusto(ByVal TipoBD As String) As Resultado

        Dim Campos As New List(Of Campos)
        Campos.Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = True})
        ' AutoIncrement is not set on UltCarCen, unlike UltAptLog and UltDscOrd, so its values are
        ' not declared to come from the database.
        Campos.Add(New Campos With {.NomeCampo = "UltCarCen", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "DscCarCen", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        ' FlgImpCar is a nullable bit, so readers should allow for null as well as true and false.
        Campos.Add(New Campos With {.NomeCampo = "FlgImpCar", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "CarCencusto", Campos)

    End Function

    ''' <summary>
    ''' Describes Causas. It has the nvarchar(5) key CodCausa_ that Calibra's CodCausa_ column
    ''' matches and a base description DscCausa_. It also has twenty further description columns
    ''' that differ only by a two-letter suffix; all the description columns are nvarchar(30) and
    ''' nullable.
    ''' </summary>
    Private Function VerificarTabelaCausas(ByVal TipoBD As String) As Resultado

        Dim Campos As New List(Of Campos)
        Campos.Add(New Campos With {.NomeCampo = "CodCausa_", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "DscCausa_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' The suffixed columns share the base column's size, so text that fits DscCausa_ fits each
        ' of them. Adding another suffix means one more Add line with the same type and size.
        Campos.Add(New Campos With {.NomeCampo = "DscCausaBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCausaVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "Causas", Campos)

    End Function

    ''' <summary>
    ''' Describes Cencusto, keyed on CodCenCst nvarchar(20). It carries a base description plus the
    ''' same twenty suffixed description columns as Causas, here at 50 characters each.
    ''' </summary>
    Private Function VerificarTabelaCencusto(ByVal TipoBD As String) As Resultado

        Dim Campos As New List(Of Campos)
        Campos.Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        ' As in Causas, each suffixed column repeats the base description's type, size and
        ' nullability.
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCstVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        ' NivCenCst shares the key's nvarchar(20) size.
        Campos.Add(New Campos With {.NomeCampo = "NivCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' CodCenPai has the key's exact type and size, so it can hold any CodCenCst value.
        Campos.Add(New Campos With {.NomeCampo = "CodCenPai", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ImpTipInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodMoeda_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        ' FlgActivo is a nullable bit, as in CencustoFunc, so readers should allow for null
        ' besides true and false.
        Campos.Add(New Campos With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})


        Return VerificarTabela(TipoBD, "Cencusto", Campos)

    End Function

    ''' <summary>
    ''' Describes CencustoFunc, keyed on CodFunCnr plus CodCenCst with the same lengths as in
    ''' Calibra and Cencusto (15 and 20). Each pairing is declared once and carries its own nullable
    ''' FlgActivo.
    ''' </summary>
    Private Function VerificarTabelaCencustoFunc(ByVal TipoBD As String) As Resultado

        Dim Campos As New List(Of Campos)
        ' The key column order here is CodFunCnr first, then CodCenCst, the reverse of how
        ' CodCenCst leads in CarCencusto. This list preserves that order when it is handed on.
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "CencustoFunc", Campos)

    End Function

#End Region


End Class
