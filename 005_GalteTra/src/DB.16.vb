' Declares the expected column layout of twelve tables and hands each layout to VerificarTabela,
' together with the TipoBD value and a literal table name, returning the Resultado that call
' produces. Each private function builds a fresh List(Of Campos) in which every entry gives a
' column name, whether it accepts null, a type name in SQL Server spelling, a length and whether
' it belongs to the primary key. The functions read no fields and share no state, so they can be
' called in any order, and each call rebuilds its list from scratch. Across all twelve lists, key
' columns are the only ones with IsNull set to False, and every non-key column is nullable.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class DB

#Region "Verificar Tabelas - SQL/Access"

#Region "Orca"

    ''' <summary>
    ''' Describes Orca as eleven nullable columns. No entry sets ChavePrimaria to True, so the
    ''' layout handed on declares no primary key at all.
    ''' </summary>
    Private Function VerificarTabelaOrca(ByVal TipoBD As String) As Resultado

        ' A new list is made on every call, so nothing VerificarTabela does with it can carry over
        ' into a later call of this function.
        Dim Tabela As New List(Of Campos)

        ' Tamanho is 0 for every int, smallint, datetime, float and bit entry in this file. Only
        ' nvarchar entries carry a length other than 0, such as 20 on the next line.
        Tabela.Add(New Campos With {.NomeCampo = "UltOrcMto", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrcMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "DscOrcMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 200, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "DatIniOrc", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "DatFimOrc", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "TotOrcMto", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgOrcEnc is declared bit and nullable, so the column can hold null as well as 0 or 1.
        Tabela.Add(New Campos With {.NomeCampo = "FlgOrcEnc", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' The four Res columns that close the list are all nullable floats, with the same shape as
        ' TotOrcMto above them.
        Tabela.Add(New Campos With {.NomeCampo = "ResOrcMto", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "ResCstExe", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "ResCstEnc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "ResCstSit", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})

        ' TipoBD is not inspected here. It is passed through unchanged with the table name, and
        ' the Resultado from VerificarTabela becomes this function's result, so any success or
        ' failure reporting comes from that call.
        Return VerificarTabela(TipoBD, "Orca", Tabela)

    End Function

#End Region

#Region "Orgaos"

    ''' <summary>
    ''' Orgaos is one of two tables here whose key column is marked AutoIncrement; the other is
    ''' PrevisaoFmea.
    ''' </summary>
    Private Function VerificarTabelaOrgaos(ByVal TipoBD As String) As Resultado

        Dim Tabela As New List(Of Campos)

        ' UltAptOrg is the only key column, non-nullable and AutoIncrement. Entries in this file
        ' that don't set AutoIncrement get whatever default Campos gives that property.
        Tabela.Add(New Campos With {.NomeCampo = "UltAptOrg", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' CodOrgao_ and the twenty suffixed variants that follow all share the nvarchar(50)
        ' nullable shape. The entries are passed on in the order they are added, so a new
        ' variant's position in this run decides where it sits in the list VerificarTabela
        ' receives.
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgao_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrgaoVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        ' CodTipObj is the only non-key column of Orgaos that isn't nvarchar(50); its length is 5.
        Tabela.Add(New Campos With {.NomeCampo = "CodTipObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})

        ' The literal "Orgaos" is the only link between this layout and the table it describes.
        ' Renaming the function has no effect on it, but a change to this string points the same
        ' layout at a different table.
        Return VerificarTabela(TipoBD, "Orgaos", Tabela)

    End Function

#End Region

#Region "ParamLeitura"

    ''' <summary>
    ''' ParamLeitura is keyed by a text code rather than a numeric counter, and it has just three
    ''' columns.
    ''' </summary>
    Private Function VerificarTabelaParamLeitura(ByVal TipoBD As String) As Resultado

        Dim Tabela As New List(Of Campos)

        ' CodPonto_ is nvarchar(20) here and also in PontosFicha and PontosObj. Changing the
        ' length in one place without the others would let a value that fits one table be too long
        ' for another.
        Tabela.Add(New Campos With {.NomeCampo = "CodPonto_", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = True})
        Tabela.Add(New Campos With {.NomeCampo = "DscPonto_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        ' UndPonto_ allows at most 8 characters, and DscPonto_ above it allows 50.
        Tabela.Add(New Campos With {.NomeCampo = "UndPonto_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 8, .ChavePrimaria = False})

        ' The table name string must match the region and function name by hand; nothing ties them
        ' together in code.
        Return VerificarTabela(TipoBD, "ParamLeitura", Tabela)

    End Function

#End Region

#Region "PlanoTrab"

    ''' <summary>
    ''' PlanoTrab is declared as twenty-one nullable columns with no primary key.
    ''' </summary>
    Private Function VerificarTabelaPlanoTrab(ByVal TipoBD As String) As Resultado

        Dim Tabela As New List(Of Campos)

        ' UltPlnTrb, AnoPlnTrb and PrdPlnTrb are plain nullable int columns. None is keyed or
        ' marked AutoIncrement in this layout.
        Tabela.Add(New Campos With {.NomeCampo = "UltPlnTrb", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "AnoPlnTrb", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "PrdPlnTrb", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' TxtPlnTrb is nvarchar with room for only 2 characters. StaOrdClb further down has the
        ' same length.
        Tabela.Add(New Campos With {.NomeCampo = "TxtPlnTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2, .ChavePrimaria = False})
        ' CodObjeto is 30 characters here and in PontosFicha, PontosObj and PrevisaoFicha, while
        ' CodObjMsc on the next line is 35.
        Tabela.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodObjMsc", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 35, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodSistem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        ' FlgTipEnt is a one-character nvarchar, not a bit, so it holds a text code rather than 0
        ' or 1.
        Tabela.Add(New Campos With {.NomeCampo = "FlgTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodCliNte", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        ' CodOrdClb is nvarchar(12), the same length it has in PrevisaoPlan.
        Tabela.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodTipTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodFicha_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "StaOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2, .ChavePrimaria = False})
        ' FlgRealiz is the only bit column in PlanoTrab.
        Tabela.Add(New Campos With {.NomeCampo = "FlgRealiz", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' The hour total and the three planned-cost columns that follow are nullable floats with
        ' Tamanho 0, like every float in this file.
        Tabela.Add(New Campos With {.NomeCampo = "TotHorMab", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CstPlnMab", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CstPlnMat", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CstPlnSrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' CodEspCld (20) and CodArtigo (40) repeat the lengths used for the same names in every
        ' Previsao table, so a length change here should be matched there.
        Tabela.Add(New Campos With {.NomeCampo = "CodEspCld", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})

        ' The list passed here holds the twenty-one entries above, in order.
        Return VerificarTabela(TipoBD, "PlanoTrab", Tabela)

    End Function

#End Region

#Region "PontosFicha"

    ''' <summary>
    ''' PontosFicha is three nullable columns with no declared key.
    ''' </summary>
    Private Function VerificarTabelaPontosFicha(ByVal TipoBD As String) As Resultado

        Dim Tabela As New List(Of Campos)

        ' UltAptFic is int here and also in PrevisaoFicha and PrevisaoPlan.
        Tabela.Add(New Campos With {.NomeCampo = "UltAptFic", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' CodPonto_ is nullable here, unlike in ParamLeitura and PontosObj, where it is part of
        ' the key.
        Tabela.Add(New Campos With {.NomeCampo = "CodPonto_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "PontosFicha", Tabela)

    End Function

#End Region

#Region "PontosObj"

    ''' <summary>
    ''' PontosObj is the first of two tables here with a key made of two columns.
    ''' </summary>
    Private Function VerificarTabelaPontosObj(ByVal TipoBD As String) As Resultado

        Dim Tabela As New List(Of Campos)

        ' CodObjeto and CodPonto_ both have ChavePrimaria True, so together they form the key.
        ' Both are IsNull False, as every key column in this file is.
        Tabela.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = True})
        Tabela.Add(New Campos With {.NomeCampo = "CodPonto_", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = True})
        ' The four reference values (maximum, minimum and two alarm levels) are nullable floats.
        Tabela.Add(New Campos With {.NomeCampo = "RefMaxPto", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "RefMinPto", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "RefAlm01_", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "RefAlm02_", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' The two alarm dates and the reading date are nullable datetime columns with Tamanho 0.
        Tabela.Add(New Campos With {.NomeCampo = "DatAlm01_", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "DatAlm02_", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "DatLeitur", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' VlrLeitur is a float, paired with DatLeitur on the line above.
        Tabela.Add(New Campos With {.NomeCampo = "VlrLeitur", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgPonto_ is the only bit column in PontosObj.
        Tabela.Add(New Campos With {.NomeCampo = "FlgPonto_", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "PontosObj", Tabela)

    End Function

#End Region

#Region "PrevisaoBiblio"

    ''' <summary>
    ''' PrevisaoBiblio has a two-column key made of two smallint columns, UltAptPrv and UltPlnMan.
    ''' </summary>
    Private Function VerificarTabelaPrevisaoBiblio(ByVal TipoBD As String) As Resultado

        Dim Tabela As New List(Of Campos)

        ' UltAptPrv is smallint here and in PrevisaoFicha, but int in PrevisaoFmea, PrevisaoPlan
        ' and PrevisaoPTs. A smallint column holds only -32768 to 32767, so values above that from
        ' an int table would not fit here.
        Tabela.Add(New Campos With {.NomeCampo = "UltAptPrv", .IsNull = False, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = True})
        ' UltPlnMan is the second key part and, like UltAptPrv, is non-nullable and not
        ' AutoIncrement.
        Tabela.Add(New Campos With {.NomeCampo = "UltPlnMan", .IsNull = False, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = True})
        ' CodTipReg is a one-character nvarchar in every Previsao table.
        Tabela.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodEspCld", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "NroHorPrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CstEspCld", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        ' QtdArtigo and CstArtigo are nullable floats; the layout itself sets no rule that they
        ' are positive.
        Tabela.Add(New Campos With {.NomeCampo = "QtdArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CstArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodSrvico", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        ' DscSrvico allows 250 characters in every Previsao table that has it.
        Tabela.Add(New Campos With {.NomeCampo = "DscSrvico", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 250, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        ' ValAptPrv is a nullable float, and the single-line account code CodConta_ that follows
        ' is nvarchar(20) throughout.
        Tabela.Add(New Campos With {.NomeCampo = "ValAptPrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodConta_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "PrevisaoBiblio", Tabela)

    End Function

#End Region

#Region "PrevisaoFicha"

    ''' <summary>
    ''' PrevisaoFicha is declared as nineteen nullable columns with no primary key.
    ''' </summary>
    Private Function VerificarTabelaPrevisaoFicha(ByVal TipoBD As String) As Resultado

        Dim Tabela As New List(Of Campos)

        ' UltAptPrv keeps the smallint type it has in PrevisaoBiblio, but here it is nullable and
        ' not part of any key.
        Tabela.Add(New Campos With {.NomeCampo = "UltAptPrv", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "UltAptFic", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' CodFicha_ is nvarchar(10), the same length as in PlanoTrab.
        Tabela.Add(New Campos With {.NomeCampo = "CodFicha_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodEspCld", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "NroHorPrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CstEspCld", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        ' DscArtigo (100) and UndArtigo (5) appear only in PrevisaoFicha and PrevisaoPlan among
        ' the Previsao tables.
        Tabela.Add(New Campos With {.NomeCampo = "DscArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "UndArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "QtdArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CstArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodSrvico", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "DscSrvico", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 250, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "ValAptPrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodConta_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' UltAptTrf is smallint and appears here and in PrevisaoPlan.
        Tabela.Add(New Campos With {.NomeCampo = "UltAptTrf", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "PrevisaoFicha", Tabela)

    End Function

#End Region

#Region "PrevisaoFmea"

    ''' <summary>
    ''' PrevisaoFmea has the same cost and article columns as PrevisaoBiblio, but its key is a
    ''' single AutoIncrement int.
    ''' </summary>
    Private Function VerificarTabelaPrevisaoFmea(ByVal TipoBD As String) As Resultado

        Dim Tabela As New List(Of Campos)

        ' UltAptPrv is the only key column of this table and is marked AutoIncrement, unlike the
        ' two-column smallint key of PrevisaoBiblio.
        Tabela.Add(New Campos With {.NomeCampo = "UltAptPrv", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' UltAptFma is a nullable int, the same type it has in PrevisaoPlan.
        Tabela.Add(New Campos With {.NomeCampo = "UltAptFma", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodEspCld", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "NroHorPrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CstEspCld", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "QtdArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CstArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodSrvico", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "DscSrvico", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 250, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "ValAptPrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodConta_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})

        ' The thirteen entries above are handed on with the table name.
        Return VerificarTabela(TipoBD, "PrevisaoFmea", Tabela)

    End Function

#End Region

#Region "PrevisaoPlan"

    ''' <summary>
    ''' PrevisaoPlan is declared as nineteen nullable columns with no key. It is the only table here
    ''' that carries UltAptTrf, UltAptFic and UltAptFma together.
    ''' </summary>
    Private Function VerificarTabelaPrevisaoPlan(ByVal TipoBD As String) As Resultado

        Dim Tabela As New List(Of Campos)

        ' UltAptPrv is a nullable int here, not the smallint used in PrevisaoBiblio and
        ' PrevisaoFicha.
        Tabela.Add(New Campos With {.NomeCampo = "UltAptPrv", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodEspCld", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "NroHorPrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CstEspCld", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "DscArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "UndArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "QtdArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CstArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodSrvico", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "DscSrvico", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 250, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "ValAptPrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodConta_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' UltAptTrf keeps the smallint type, while the two columns after it are int, matching
        ' PrevisaoFicha and PrevisaoFmea.
        Tabela.Add(New Campos With {.NomeCampo = "UltAptTrf", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "UltAptFic", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "UltAptFma", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "PrevisaoPlan", Tabela)

    End Function

#End Region

#Region "PrevisaoPTs"

    ''' <summary>
    ''' PrevisaoPTs is declared as sixteen nullable columns with no primary key.
    ''' </summary>
    Private Function VerificarTabelaPrevisaoPTs(ByVal TipoBD As String) As Resultado

        Dim Tabela As New List(Of Campos)

        Tabela.Add(New Campos With {.NomeCampo = "UltAptPrv", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' NroPedTrb is a seven-character nvarchar and appears in no other table in this file.
        Tabela.Add(New Campos With {.NomeCampo = "NroPedTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 7, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodEspCld", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "NroHorPrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CstEspCld", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "QtdArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CstArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodSrvico", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "DscSrvico", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 250, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "ValAptPrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' PctAptPrv and PrcAptPrv are floats found only in this Previsao table.
        Tabela.Add(New Campos With {.NomeCampo = "PctAptPrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "PrcAptPrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodConta_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "PrevisaoPTs", Tabela)

    End Function

#End Region

#Region "Projectos"

    ''' <summary>
    ''' Projectos is keyed by a single int, with two unbounded text columns.
    ''' </summary>
    Private Function VerificarTabelaProjectos(ByVal TipoBD As String) As Resultado

        Dim Tabela As New List(Of Campos)

        ' UltPrjeto is a non-nullable int key, but unlike the keys of Orgaos and PrevisaoFmea it
        ' does not set AutoIncrement.
        Tabela.Add(New Campos With {.NomeCampo = "UltPrjeto", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        ' CodPrjeto allows 12 characters, the same as UltCodPrj further down.
        Tabela.Add(New Campos With {.NomeCampo = "CodPrjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "CodTipPrj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "UltTipPrj", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "DscPrjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "StaPrjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2, .ChavePrimaria = False})
        ' TxtPrjeto and ObsPrjeto use Tamanho -1, the only negative length in this file. It
        ' differs from the 0 used for unsized types and from every positive nvarchar length, so
        ' VerificarTabela receives these as a separate case.
        Tabela.Add(New Campos With {.NomeCampo = "TxtPrjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "ObsPrjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "TdmPrjeto", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' NroPrdPrj and PrdPrjeto are smallint, so each holds values from -32768 to 32767.
        Tabela.Add(New Campos With {.NomeCampo = "NroPrdPrj", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "PrdPrjeto", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "UltCodPrj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        ' The seven datetime columns from DatUltPrj to DatNaoRel are all nullable with Tamanho 0.
        Tabela.Add(New Campos With {.NomeCampo = "DatUltPrj", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "DatProPrj", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "DatEmiPrj", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "DatIniPrj", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "DatFimPrj", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "DatEncPrj", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Tabela.Add(New Campos With {.NomeCampo = "DatNaoRel", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgDatFix is the only bit column in Projectos and the last entry passed on.
        Tabela.Add(New Campos With {.NomeCampo = "FlgDatFix", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "Projectos", Tabela)

    End Function

#End Region


#End Region

End Class
