' Builds the expected column layout of thirteen tables and passes each one, with its table name
' and the caller's TipoBD, to VerificarTabela. Every method follows the same path. It creates a
' new List(Of Campos), appends one Campos per column (name, SQL type, length, nullability and key
' flags), then returns VerificarTabela's Resultado unchanged. These methods keep no fields and
' share no state, so one call never depends on another. Columns that recur across tables, such as
' CodObjeto, CodFunCnr or CodCenCst, are declared with the same type and length in every table
' that has them.
Imports GalteTra.DBEnums
Imports System.Data.SqlClient

Partial Public Class DB

    ''' <summary>
    ''' Declares the layout of the PTs table, the widest in this file. UltPedTrb is its only NOT
    ''' NULL column and its only primary key, so a row meets the declared constraints with just that
    ''' value. Unlike the keys of PTsLog and PTsTitulo, this key never has AutoIncrement assigned,
    ''' so it keeps whatever default Campos gives that property.
    ''' </summary>
    Private Function VerificarTabelaPTs(ByVal TipoBD As String) As Resultado

        ' The list is created fresh on each call, so no entries from an earlier call can leak in.
        ' Tamanho holds a length only for nvarchar columns; int, smallint, datetime, float and bit
        ' entries all carry 0. DscPedTrb, ObsPedTrb and TxtFicha_ carry -1, which is how SQL
        ' Server metadata reports the length of an nvarchar(max) column. No other table in this
        ' file uses -1.
        Dim ListaCampos As New List(Of Campos)
        'UltPedTrb Int  NOT NULL 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "UltPedTrb",
            .IsNull = False,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = True
        })
        'NroPedTrb nvarchar Null 7
        ListaCampos.Add(New Campos With {
            .NomeCampo = "NroPedTrb",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 7,
            .ChavePrimaria = False
        })
        'DatPedTrb datetime Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "DatPedTrb",
            .IsNull = True,
            .TipoCampo = "datetime",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'PriPedTrb smallint Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "PriPedTrb",
            .IsNull = True,
            .TipoCampo = "smallint",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'DscPedTrb nvarchar Null -1
        ListaCampos.Add(New Campos With {
            .NomeCampo = "DscPedTrb",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = -1,
            .ChavePrimaria = False
        })
        'CodFunCnr nvarchar Null 15
        ListaCampos.Add(New Campos With {
                        .NomeCampo = "CodFunCnr",
                        .IsNull = True,
                        .TipoCampo = "nvarchar",
                        .Tamanho = 15,
                        .ChavePrimaria = False
        })
        'CodOrdClb nvarchar Null 12
        ListaCampos.Add(New Campos With {
                        .NomeCampo = "CodOrdClb",
                        .IsNull = True,
                        .TipoCampo = "nvarchar",
                        .Tamanho = 12,
                        .ChavePrimaria = False
        })
        'ViaPedTrb smallint Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "ViaPedTrb",
            .IsNull = True,
            .TipoCampo = "smallint",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'FlgTipSol nvarchar Null 1
        ListaCampos.Add(New Campos With {
            .NomeCampo = "FlgTipSol",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 1,
            .ChavePrimaria = False
        })
        'CodCliNte nvarchar Null 10
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodCliNte",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 10,
            .ChavePrimaria = False
        })
        'UltCliSol smallint Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "UltCliSol",
            .IsNull = True,
            .TipoCampo = "smallint",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodForNcd nvarchar Null 10
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodForNcd",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 10,
            .ChavePrimaria = False
        })
        'UltCliNte smallint Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "UltCliNte",
            .IsNull = True,
            .TipoCampo = "smallint",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'StaPedTrb nvarchar Null 1
        ListaCampos.Add(New Campos With {
            .NomeCampo = "StaPedTrb",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 1,
            .ChavePrimaria = False
        })
        'ObsPedTrb nvarchar Null -1
        ListaCampos.Add(New Campos With {
            .NomeCampo = "ObsPedTrb",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = -1,
            .ChavePrimaria = False
        })
        'FlgTipEnt nvarchar Null 1
        ListaCampos.Add(New Campos With {
            .NomeCampo = "FlgTipEnt",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 1,
            .ChavePrimaria = False
        })
        'CodEspCld nvarchar Null 20
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodEspCld",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 20,
            .ChavePrimaria = False
        })
        'CodObjeto nvarchar Null 30
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodObjeto",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 30,
            .ChavePrimaria = False
        })
        'CodSistem nvarchar Null 50
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodSistem",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 50,
            .ChavePrimaria = False
        })
        'CodCenCst nvarchar Null 20
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodCenCst",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 20,
            .ChavePrimaria = False
        })
        'CodSintom nvarchar Null 5
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodSintom",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 5,
            .ChavePrimaria = False
        })
        'CodCausa_ nvarchar Null 5
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodCausa_",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 5,
            .ChavePrimaria = False
        })
        'CodOrgao_ nvarchar Null 50
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodOrgao_",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 50,
            .ChavePrimaria = False
        })
        'ObsStaPed nvarchar Null 255
        ListaCampos.Add(New Campos With {
            .NomeCampo = "ObsStaPed",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 255,
            .ChavePrimaria = False
        })
        'DatConClu datetime Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "DatConClu",
            .IsNull = True,
            .TipoCampo = "datetime",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'FlgNovoPt bit Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "FlgNovoPt",
            .IsNull = True,
            .TipoCampo = "bit",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'DatNcsPed datetime Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "DatNcsPed",
            .IsNull = True,
            .TipoCampo = "datetime",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'FlgOrcMto bit Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "FlgOrcMto",
            .IsNull = True,
            .TipoCampo = "bit",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'FlgStaPed bit Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "FlgStaPed",
            .IsNull = True,
            .TipoCampo = "bit",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodFicha_ nvarchar Null 10
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodFicha_",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 10,
            .ChavePrimaria = False
        })
        'Tempo_Fic float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "Tempo_Fic",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'TxtFicha_ nvarchar Null -1
        ListaCampos.Add(New Campos With {
            .NomeCampo = "TxtFicha_",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = -1,
            .ChavePrimaria = False
        })
        'PctPrvMab float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "PctPrvMab",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'PrcPrvMab float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "PrcPrvMab",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'PctPrvMat float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "PctPrvMat",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'PrcPrvMat float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "PrcPrvMat",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'PctPrvSrv float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "PctPrvSrv",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'PrcPrvSrv float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "PrcPrvSrv",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'PctPrvTot float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "PctPrvTot",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'PrcPrvTot float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "PrcPrvTot",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CstPrvMab float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CstPrvMab",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CstPrvMat float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CstPrvMat",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CstPrvSrv float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CstPrvSrv",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CstPrvTot float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CstPrvTot",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'FlgBakMsg bit Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "FlgBakMsg",
            .IsNull = True,
            .TipoCampo = "bit",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'FlgCliMsg bit Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "FlgCliMsg",
            .IsNull = True,
            .TipoCampo = "bit",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'FlgPedWeb bit Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "FlgPedWeb",
            .IsNull = True,
            .TipoCampo = "bit",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'AprUser__ nvarchar Null 15
        ListaCampos.Add(New Campos With {
            .NomeCampo = "AprUser__",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 15,
            .ChavePrimaria = False
        })
        'DatAprPed datetime Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "DatAprPed",
            .IsNull = True,
            .TipoCampo = "datetime",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'UltAptOrg int Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "UltAptOrg",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'GraSatPed smallint Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "GraSatPed",
            .IsNull = True,
            .TipoCampo = "smallint",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'OrcUser__ nvarchar Null 15
        ListaCampos.Add(New Campos With {
            .NomeCampo = "OrcUser__",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 15,
            .ChavePrimaria = False
        })
        'DatOrcPed datetime Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "DatOrcPed",
            .IsNull = True,
            .TipoCampo = "datetime",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'ObjRegAtu float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "ObjRegAtu",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'ObjRegPar float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "ObjRegPar",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'ObjRegIni float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "ObjRegIni",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'ObjRegCon float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "ObjRegCon",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'AtnUser__ nvarchar Null 15
        ListaCampos.Add(New Campos With {
                         .NomeCampo = "AtnUser__",
                         .IsNull = True,
                         .TipoCampo = "nvarchar",
                         .Tamanho = 15,
                         .ChavePrimaria = False
        })

        'DatAtnPed datetime Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "DatAtnPed",
            .IsNull = True,
            .TipoCampo = "datetime",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'ConUser__ nvarchar Null 15
        ListaCampos.Add(New Campos With {
            .NomeCampo = "ConUser__",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 15,
            .ChavePrimaria = False
        })

        'DatConPed datetime Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "DatConPed",
            .IsNull = True,
            .TipoCampo = "datetime",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodFunDes nvarchar Null 15
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodFunDes",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 15,
            .ChavePrimaria = False
        })
        'CodUsr01 nvarchar Null 50
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodUsr01",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 50,
            .ChavePrimaria = False
        })
        'CodUsr02 nvarchar Null 50
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodUsr02",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 50,
            .ChavePrimaria = False
        })
        ' The Resultado from VerificarTabela is returned untouched, and there is no Try block, so
        ' any exception raised there reaches this method's caller. Several of the columns listed
        ' above are repeated in the Rel tables with the same sizes, for example CodObjeto 30,
        ' CodSistem 50, CodCenCst 20, CodCliNte 10 and PriPedTrb smallint. Changing one of those
        ' sizes here without matching it there lets the copies disagree.
        Return VerificarTabela(TipoBD, "PTs", ListaCampos)
    End Function

    ''' <summary>
    ''' Declares PTsLog as five columns. UltAptLog is both the only NOT NULL column and the primary
    ''' key, and it has AutoIncrement set to True. NroPedTrb keeps the nvarchar length 7 and
    ''' CodFunCnr the length 15 that the PTs layout uses, so values copied between the two tables
    ''' fit in both.
    ''' </summary>
    Private Function VerificarTabelaPTsLog(ByVal TipoBD As String) As Resultado

        ' The entries are appended with the key first and the four nullable columns after it.
        ' CodAptLog is the shortest text column here, at two characters. DatAptLog is a datetime,
        ' so its Tamanho stays 0, following the same convention as PTs.
        Dim ListaCampos As New List(Of Campos)
        'UltAptLog Int  NOT NULL 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "UltAptLog",
            .IsNull = False,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = True,
            .AutoIncrement = True
        })
        'NroPedTrb nvarchar Null 7
        ListaCampos.Add(New Campos With {
            .NomeCampo = "NroPedTrb",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 7,
            .ChavePrimaria = False
        })
        'DatAptLog datetime Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "DatAptLog",
            .IsNull = True,
            .TipoCampo = "datetime",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodAptLog nvarchar Null 2
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodAptLog",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 2,
            .ChavePrimaria = False
        })
        'CodFunCnr nvarchar Null 15
        ListaCampos.Add(New Campos With {
                        .NomeCampo = "CodFunCnr",
                        .IsNull = True,
                        .TipoCampo = "nvarchar",
                        .Tamanho = 15,
                        .ChavePrimaria = False
        })

        ' Returns whatever VerificarTabela yields for the literal table name "PTsLog". Renaming
        ' the table means changing this string and nothing else in the method.
        Return VerificarTabela(TipoBD, "PTsLog", ListaCampos)
    End Function

    ''' <summary>
    ''' Declares PTsTitulo as four columns. UltDscPed is the NOT NULL, auto-incrementing primary
    ''' key, the same pattern as PTsLog. The three text columns have lengths 1, 9 and 255, and all
    ''' are nullable.
    ''' </summary>
    Private Function VerificarTabelaPTsTitulo(ByVal TipoBD As String) As Resultado

        ' A new list per call, as in every other method here. The order of Add calls is the order
        ' the columns reach VerificarTabela: the key first, then CodDscPed, CodParam and
        ' TxtDscPed.
        Dim ListaCampos As New List(Of Campos)

        'UltDscPed Int  NOT NULL 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "UltDscPed",
            .IsNull = False,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = True,
            .AutoIncrement = True
        })
        'CodDscPed nvarchar Null 1
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodDscPed",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 1,
            .ChavePrimaria = False
        })
        'CodParam nvarchar Null 9
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodParam",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 9,
            .ChavePrimaria = False
        })
        'TxtDscPed nvarchar Null 255
        ListaCampos.Add(New Campos With {
            .NomeCampo = "TxtDscPed",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 255,
            .ChavePrimaria = False
        })
        ' Returns the Resultado for "PTsTitulo" unchanged, with no handling of failure in this
        ' method.
        Return VerificarTabela(TipoBD, "PTsTitulo", ListaCampos)
    End Function

    ''' <summary>
    ''' Declares RelAnaliseArtigo. Like every Rel method in this file, it sets no primary key and
    ''' marks every column nullable, including the leading int column UltAnlArt. Its six columns are
    ''' one int, two nvarchar and three float. CodArtigo keeps length 40, as in RelArtigoEtq, and
    ''' CodClasse keeps length 1, as in RelAnaliseObj.
    ''' </summary>
    Private Function VerificarTabelaRelAnaliseArtigo(ByVal TipoBD As String) As Resultado
        ' The three float columns (CstArtigo, SldExsArt, ValAnlArt) carry Tamanho 0, because only
        ' nvarchar entries in this file give a positive length.
        Dim ListaCampos As New List(Of Campos)
        'UltAnlArt Int  Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "UltAnlArt",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodArtigo nvarchar Null 40
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodArtigo",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 40,
            .ChavePrimaria = False
        })
        'CodClasse nvarchar Null 1
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodClasse",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 1,
            .ChavePrimaria = False
        })
        'CstArtigo float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CstArtigo",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'SldExsArt float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "SldExsArt",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'ValAnlArt float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "ValAnlArt",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        ' Returns VerificarTabela's Resultado for "RelAnaliseArtigo" as is. Any exception raised
        ' inside that call passes through to the caller.
        Return VerificarTabela(TipoBD, "RelAnaliseArtigo", ListaCampos)
    End Function

    ''' <summary>
    ''' Declares RelAnaliseObj as four nullable columns with no key. The layout has the same shape
    ''' as RelAnaliseArtigo: a leading int, a code, a one-character CodClasse and a float value.
    ''' CodObjeto uses length 30 here, as it does in every table of this file that has it.
    ''' </summary>
    Private Function VerificarTabelaRelAnaliseObj(ByVal TipoBD As String) As Resultado
        ' The entries are built fresh on each call. Because ChavePrimaria is False for all four,
        ' nothing in this layout marks any column as unique.
        Dim ListaCampos As New List(Of Campos)
        'UltAnlObj Int  Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "UltAnlObj",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodObjeto nvarchar Null 30
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodObjeto",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 30,
            .ChavePrimaria = False
        })
        'CodClasse nvarchar Null 1
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodClasse",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 1,
            .ChavePrimaria = False
        })
        'ValAnlObj float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "ValAnlObj",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        ' Returns the Resultado for "RelAnaliseObj" unchanged.
        Return VerificarTabela(TipoBD, "RelAnaliseObj", ListaCampos)
    End Function

    ''' <summary>
    ''' Declares RelArtigoEtq as four nullable columns with no primary key. UltRegTrb is the int
    ''' column that also leads RelCadap, RelCadapHH, RelCalibra, RelEntradaEtq and RelPTs, always
    ''' nullable and never a key. CodArtigo keeps the length 40 used in RelAnaliseArtigo.
    ''' </summary>
    Private Function VerificarTabelaRelArtigoEtq(ByVal TipoBD As String) As Resultado
        ' The text columns have lengths 4 (CodArmaze), 40 (CodArtigo) and 20 (CodLotArt), so a lot
        ' code of 21 characters would exceed the declared nvarchar(20) size.
        Dim ListaCampos As New List(Of Campos)

        'UltRegTrb Int  Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "UltRegTrb",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodArmaze nvarchar Null 4
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodArmaze",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 4,
            .ChavePrimaria = False
        })
        'CodArtigo nvarchar Null 40
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodArtigo",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 40,
            .ChavePrimaria = False
        })
        'CodLotArt nvarchar Null 20
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodLotArt",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 20,
            .ChavePrimaria = False
        })

        ' Returns VerificarTabela's Resultado for "RelArtigoEtq" directly.
        Return VerificarTabela(TipoBD, "RelArtigoEtq", ListaCampos)
    End Function

    ''' <summary>
    ''' Declares RelCadap as thirteen nullable columns with no key: nine nvarchar columns, the int
    ''' UltRegTrb, and four float ValApt columns. CodTipTrb length 3 and CodConta_ length 20 match
    ''' the same columns in RelCadapHH, and CodConta_ also matches RelOrcCen.
    ''' </summary>
    Private Function VerificarTabelaRelCadap(ByVal TipoBD As String) As Resultado
        ' The list order is the column order VerificarTabela receives. CodCausa_ is appended last
        ' here, after the four float columns, while in PTs it sits among the text codes, so column
        ' positions differ between the two tables.
        Dim ListaCampos As New List(Of Campos)

        'UltRegTrb Int  Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "UltRegTrb",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodTipTrb nvarchar Null 3
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodTipTrb",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 3,
            .ChavePrimaria = False
        })
        'CodOrdClb nvarchar Null 12
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodOrdClb",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 12,
            .ChavePrimaria = False
        })
        'CodObjeto nvarchar Null 30
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodObjeto",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 30,
            .ChavePrimaria = False
        })
        'CodSistem nvarchar Null 50
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodSistem",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 50,
            .ChavePrimaria = False
        })
        'CodCenCst nvarchar Null 20
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodCenCst",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 20,
            .ChavePrimaria = False
        })
        'CodCliNte nvarchar Null 10
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodCliNte",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 10,
            .ChavePrimaria = False
        })
        'CodConta_ nvarchar Null 20
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodConta_",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 20,
            .ChavePrimaria = False
        })
        'ValAptMab float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "ValAptMab",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'ValAptArt float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "ValAptArt",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'ValAptSrv float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "ValAptSrv",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'ValAptTot float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "ValAptTot",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodCausa_ nvarchar Null 5
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodCausa_",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 5,
            .ChavePrimaria = False
        })

        ' Returns the Resultado for "RelCadap" without inspecting it.
        Return VerificarTabela(TipoBD, "RelCadap", ListaCampos)
    End Function

    ''' <summary>
    ''' Declares RelCadapHH as thirteen nullable, keyless columns. It shares its first nine columns'
    ''' names, types and sizes with RelCadap, except that it inserts CodEspCld (length 20, as in
    ''' PTs) after CodOrdClb and has no CodCausa_. NroHorPln, NroHorRel and CodFactor are declared
    ''' float with Tamanho 0, and CodFunCnr keeps length 15.
    ''' </summary>
    Private Function VerificarTabelaRelCadapHH(ByVal TipoBD As String) As Resultado
        ' A new list per call. The three float entries and the int entry carry Tamanho 0, and each
        ' nvarchar entry carries the same length it has in the other tables where its name
        ' appears.
        Dim ListaCampos As New List(Of Campos)

        'UltRegTrb Int  Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "UltRegTrb",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodTipTrb nvarchar Null 3
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodTipTrb",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 3,
            .ChavePrimaria = False
        })
        'CodOrdClb nvarchar Null 12
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodOrdClb",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 12,
            .ChavePrimaria = False
        })
        'CodEspCld nvarchar Null 20
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodEspCld",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 20,
            .ChavePrimaria = False
        })
        'CodObjeto nvarchar Null 30
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodObjeto",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 30,
            .ChavePrimaria = False
        })
        'CodSistem nvarchar Null 50
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodSistem",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 50,
            .ChavePrimaria = False
        })
        'CodCenCst nvarchar Null 20
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodCenCst",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 20,
            .ChavePrimaria = False
        })
        'CodCliNte nvarchar Null 10
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodCliNte",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 10,
            .ChavePrimaria = False
        })
        'CodConta_ nvarchar Null 20
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodConta_",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 20,
            .ChavePrimaria = False
        })
        'NroHorPln float Null 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "NroHorPln",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'NroHorRel float Null 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "NroHorRel",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodFunCnr nvarchar Null 15
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodFunCnr",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 15,
            .ChavePrimaria = False
        })
        'CodFactor float Null 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodFactor",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })

        ' Returns VerificarTabela's Resultado for "RelCadapHH" unchanged.
        Return VerificarTabela(TipoBD, "RelCadapHH", ListaCampos)
    End Function

    ''' <summary>
    ''' Declares RelCalibra as fourteen nullable columns without a key. Two of them are int
    ''' (UltRegTrb and NroOrdClb); the rest are nvarchar. CodTipMan and CodTipTrb both have length
    ''' 3. CodSintom, CodCausa_, CodOrgao_ and CodForNcd keep the sizes 5, 5, 50 and 10 they have in
    ''' PTs.
    ''' </summary>
    Private Function VerificarTabelaRelCalibra(ByVal TipoBD As String) As Resultado
        ' The entries start with UltRegTrb, like the other Rel tables that have it. NroOrdClb is
        ' appended near the end as an int, separate from CodOrdClb, which RelCalibra does not
        ' declare.
        Dim ListaCampos As New List(Of Campos)

        'UltRegTrb Int  Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "UltRegTrb",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodTipMan nvarchar Null 3
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodTipMan",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 3,
            .ChavePrimaria = False
        })
        'CodTipTrb nvarchar Null 3
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodTipTrb",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 3,
            .ChavePrimaria = False
        })
        'CodObjeto nvarchar Null 30
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodObjeto",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 30,
            .ChavePrimaria = False
        })
        'CodSistem nvarchar Null 50
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodSistem",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 50,
            .ChavePrimaria = False
        })
        'CodCenCst nvarchar Null 20
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodCenCst",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 20,
            .ChavePrimaria = False
        })
        'CodCliNte nvarchar Null 10
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodCliNte",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 10,
            .ChavePrimaria = False
        })
        'CodFunCnr nvarchar Null 15
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodFunCnr",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 15,
            .ChavePrimaria = False
        })
        'CodTipObj nvarchar Null 5
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodTipObj",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 5,
            .ChavePrimaria = False
        })
        'CodOrgao_ nvarchar Null 50
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodOrgao_",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 50,
            .ChavePrimaria = False
        })
        'CodSintom nvarchar Null 5
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodSintom",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 5,
            .ChavePrimaria = False
        })
        'CodCausa_ nvarchar Null 5
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodCausa_",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 5,
            .ChavePrimaria = False
        })
        'NroOrdClb Int  Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "NroOrdClb",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodForNcd nvarchar Null 10
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodForNcd",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 10,
            .ChavePrimaria = False
        })

        ' Returns the Resultado for "RelCalibra" as VerificarTabela produced it.
        Return VerificarTabela(TipoBD, "RelCalibra", ListaCampos)
    End Function

    ''' <summary>
    ''' Declares RelEntradaEtq, the smallest layout here, with just two nullable int columns
    ''' (UltRegTrb and UltMovMto). It has no text columns, so every Tamanho is 0.
    ''' </summary>
    Private Function VerificarTabelaRelEntradaEtq(ByVal TipoBD As String) As Resultado
        ' Both entries have ChavePrimaria set to False. This layout therefore declares no key even
        ' though both columns are integer identifiers.
        Dim ListaCampos As New List(Of Campos)

        'UltRegTrb Int  Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "UltRegTrb",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'UltMovMto Int  Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "UltMovMto",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })

        ' Returns VerificarTabela's Resultado for "RelEntradaEtq" without change.
        Return VerificarTabela(TipoBD, "RelEntradaEtq", ListaCampos)
    End Function

    ''' <summary>
    ''' Declares RelMoviObj as nineteen nullable, keyless columns. Its leading UltMovObj is a
    ''' smallint, whereas the other Rel tables begin with an int. Several codes are paired with
    ''' descriptive text columns: CodSistem and DscSistem, CodCenCst and DscCenCst, CodFunCnr and
    ''' NomFunCnr, CodFmlObj and DscFmlObj, CodLocObj and DscLocObj.
    ''' </summary>
    Private Function VerificarTabelaRelMoviObj(ByVal TipoBD As String) As Resultado
        ' DatMovIni and DatMovFim are datetime columns, while TmpMovMto, ObjRegIni and ObjRegFim
        ' are float. All five carry Tamanho 0. ObjRegIni matches the float column of the same name
        ' in PTs.
        Dim ListaCampos As New List(Of Campos)

        'UltMovObj smallint  Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "UltMovObj",
            .IsNull = True,
            .TipoCampo = "smallint",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodObjeto nvarchar Null 30
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodObjeto",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 30,
            .ChavePrimaria = False
        })
        'DatMovIni datetime Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "DatMovIni",
            .IsNull = True,
            .TipoCampo = "datetime",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'DatMovFim datetime Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "DatMovFim",
            .IsNull = True,
            .TipoCampo = "datetime",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'TmpMovMto float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "TmpMovMto",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'ObjRegIni float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "ObjRegIni",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'ObjRegFim float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "ObjRegFim",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodSistem nvarchar Null 50
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodSistem",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 50,
            .ChavePrimaria = False
        })
        'DscSistem nvarchar Null 50
        ListaCampos.Add(New Campos With {
            .NomeCampo = "DscSistem",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 50,
            .ChavePrimaria = False
        })
        'CodCenCst nvarchar Null 20
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodCenCst",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 20,
            .ChavePrimaria = False
        })
        'DscCenCst nvarchar Null 50
        ListaCampos.Add(New Campos With {
            .NomeCampo = "DscCenCst",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 50,
            .ChavePrimaria = False
        })
        'CodCliNte nvarchar Null 10
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodCliNte",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 10,
            .ChavePrimaria = False
        })
        'NomFtsFcd nvarchar Null 20
        ListaCampos.Add(New Campos With {
            .NomeCampo = "NomFtsFcd",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 20,
            .ChavePrimaria = False
        })
        'CodFunCnr nvarchar Null 15
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodFunCnr",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 15,
            .ChavePrimaria = False
        })
        'NomFunCnr nvarchar Null 75
        ListaCampos.Add(New Campos With {
            .NomeCampo = "NomFunCnr",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 75,
            .ChavePrimaria = False
        })
        'CodFmlObj nvarchar Null 15
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodFmlObj",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 15,
            .ChavePrimaria = False
        })
        'DscFmlObj nvarchar Null 30
        ListaCampos.Add(New Campos With {
            .NomeCampo = "DscFmlObj",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 30,
            .ChavePrimaria = False
        })
        'CodLocObj nvarchar Null 20
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodLocObj",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 20,
            .ChavePrimaria = False
        })
        'DscLocObj nvarchar Null 80
        ListaCampos.Add(New Campos With {
            .NomeCampo = "DscLocObj",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 80,
            .ChavePrimaria = False
        })

        ' Returns the Resultado for "RelMoviObj" unchanged. Any exception from VerificarTabela
        ' propagates, because nothing here catches it.
        Return VerificarTabela(TipoBD, "RelMoviObj", ListaCampos)
    End Function

    ''' <summary>
    ''' Declares RelOrcCen as six nullable columns with no key: one int, three nvarchar of length 20
    ''' (CodOrcMto, CodConta_, CodCenCst), and two float values (OrcCenCst, ValDiaOrc).
    ''' </summary>
    Private Function VerificarTabelaRelOrcCen(ByVal TipoBD As String) As Resultado
        ' Every nvarchar entry in this list has length 20, and the int and float entries carry 0.
        ' CodConta_ and CodCenCst use the same sizes here as in RelCadap and RelCadapHH.
        Dim ListaCampos As New List(Of Campos)

        'UltOrcMto Int  Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "UltOrcMto",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodOrcMto nvarchar Null 20
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodOrcMto",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 20,
            .ChavePrimaria = False
        })
        'CodConta_ nvarchar Null 20
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodConta_",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 20,
            .ChavePrimaria = False
        })
        'CodCenCst nvarchar Null 20
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodCenCst",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 20,
            .ChavePrimaria = False
        })
        'OrcCenCst float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "OrcCenCst",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'ValDiaOrc float Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "ValDiaOrc",
            .IsNull = True,
            .TipoCampo = "float",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        ' Returns VerificarTabela's Resultado for "RelOrcCen" directly.
        Return VerificarTabela(TipoBD, "RelOrcCen", ListaCampos)
    End Function

    ''' <summary>
    ''' Declares RelPTs as nineteen nullable, keyless columns. It has the int UltRegTrb, five
    ''' descriptive codes shared with PTs at the same sizes, and PriPedTrb as a smallint as in PTs.
    ''' It also has seven int StaPed columns and five int GraSat columns numbered 00 to 04.
    ''' </summary>
    Private Function VerificarTabelaRelPTs(ByVal TipoBD As String) As Resultado
        ' The StaPed and GraSat entries are all int with Tamanho 0. Their Add calls appear in the
        ' order Pen, Orc, Apr, Rej, Atn, Con, His, followed by GraSat00_ through GraSat04_, and
        ' that order is the one VerificarTabela receives.
        Dim ListaCampos As New List(Of Campos)

        'UltRegTrb Int  Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "UltRegTrb",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodFunCnr nvarchar Null 15
        ListaCampos.Add(New Campos With {
                  .NomeCampo = "CodFunCnr",
                  .IsNull = True,
                  .TipoCampo = "nvarchar",
                  .Tamanho = 15,
                  .ChavePrimaria = False
              })
        'PriPedTrb smallint Null
        ListaCampos.Add(New Campos With {
            .NomeCampo = "PriPedTrb",
            .IsNull = True,
            .TipoCampo = "smallint",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'CodObjeto nvarchar Null 30
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodObjeto",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 30,
            .ChavePrimaria = False
        })
        'CodSistem nvarchar Null 50
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodSistem",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 50,
            .ChavePrimaria = False
        })
        'CodCenCst nvarchar Null 20
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodCenCst",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 20,
            .ChavePrimaria = False
        })
        'CodCliNte nvarchar Null 10
        ListaCampos.Add(New Campos With {
            .NomeCampo = "CodCliNte",
            .IsNull = True,
            .TipoCampo = "nvarchar",
            .Tamanho = 10,
            .ChavePrimaria = False
        })
        'StaPedPen int Null 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "StaPedPen",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'StaPedOrc int Null 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "StaPedOrc",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'StaPedApr int Null 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "StaPedApr",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'StaPedRej int Null 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "StaPedRej",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'StaPedAtn int Null 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "StaPedAtn",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'StaPedCon int Null 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "StaPedCon",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'StaPedHis int Null 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "StaPedHis",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'GraSat00_ int Null 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "GraSat00_",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'GraSat01_ int Null 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "GraSat01_",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'GraSat02_ int Null 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "GraSat02_",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'GraSat03_ int Null 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "GraSat03_",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })
        'GraSat04_ int Null 
        ListaCampos.Add(New Campos With {
            .NomeCampo = "GraSat04_",
            .IsNull = True,
            .TipoCampo = "int",
            .Tamanho = 0,
            .ChavePrimaria = False
        })

        ' Returns the Resultado for "RelPTs" as given by VerificarTabela. Like every method in
        ' this file, it adds no checks of its own.
        Return VerificarTabela(TipoBD, "RelPTs", ListaCampos)
    End Function

End Class
