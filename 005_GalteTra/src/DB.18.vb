' Declares the expected layout of a group of tables. Each private function builds a list of
' Campos, one per column, giving its name, whether it allows null, its SQL type, its length and
' whether it belongs to the primary key. Some columns are also marked AutoIncrement. The function
' then passes the table name, the list and the caller's TipoBD to VerificarTabela and returns that
' Resultado unchanged. Several tables reuse the same column names with the same types and lengths,
' such as UltRqcEnc, CodArmaze, CodArtigo and the cost-allocation columns, so a change to one
' usually needs the same change in the others.
Imports System.Data.SqlClient
Imports PrirovexFuncoes

Partial Public Class DB

#Region "Base de Dados"
    ''' <summary>
    ''' Stock valuation table with five nullable columns. None is flagged as primary key, so this
    ''' definition marks no row identity. CodArmaze (length 4) and CodArtigo (length 40) use the
    ''' same sizes as the item tables further down. If you resize either one here, resize it there
    ''' too.
    ''' </summary>
    Private Function VerificarTabelaRelValStock(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        ' In this file every non-character column (int, float, datetime, bit, smallint) gets
        ' Tamanho 0. Only nvarchar columns carry a positive length or -1.
        Campos.Add(New Campos With {.NomeCampo = "UltValStk", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodArmaze", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "QtdTotArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CstTotArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})

        ' TipoBD is passed through without inspection. The Resultado from VerificarTabela goes
        ' straight back to the caller with no further checks or handling.
        Return VerificarTabela(TipoBD, "RelValStock", Campos)
    End Function

    ''' <summary>
    ''' The only table in this file whose primary key is a character column (nvarchar of length 5)
    ''' rather than an int. Like every key column here, it is declared IsNull False.
    ''' </summary>
    Private Function VerificarTabelaRepro(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        ' ChavePrimaria True goes together with IsNull False. Each key column in this file follows
        ' this pairing.
        Campos.Add(New Campos With {.NomeCampo = "CodRepro_", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "DscRepro_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "Repro", Campos)
    End Function

    ''' <summary>
    ''' Purchase request header keyed by UltReqCmp. The key is an int but has no AutoIncrement flag,
    ''' unlike the keys of ReqEnc and ReqEncItemConsul. So this definition does not ask for
    ''' generated key values. ReqEncCompra and ReqEncItem carry a nullable int column with the same
    ''' name.
    ''' </summary>
    Private Function VerificarTabelaReqCompra(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        Campos.Add(New Campos With {.NomeCampo = "UltReqCmp", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        ' The request number is stored as nvarchar of length 7, the same size Req_Saida uses for
        ' NroReqInt. The two header tables share most of their leading columns.
        Campos.Add(New Campos With {.NomeCampo = "NroReqCmp", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 7, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPedTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatPedTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' The status is a single-character nvarchar (length 1), not a bit or an int. Any code
        ' writing it must fit its value into one character.
        Campos.Add(New Campos With {.NomeCampo = "StaPedTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})

        ' Tamanho -1 is used instead of a positive length. The file gives this same value to each
        ' free-text observation or note column (ObsStaPed, ObsRqcEnc, ObsRqcItm, TxtNotEnc).
        Campos.Add(New Campos With {.NomeCampo = "ObsStaPed", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatNcsPed", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatConClu", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' The four Flg columns are nullable bits. A row can therefore hold null as well as 0 or 1,
        ' and readers must handle all three.
        Campos.Add(New Campos With {.NomeCampo = "FlgNovoPt", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgStaPed", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgBakMsg", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgCliMsg", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' AprUser__ has length 15, like CodFunCnr and the other user-code columns in this file. It
        ' is paired with the datetime DatAprPed below.
        Campos.Add(New Campos With {.NomeCampo = "AprUser__", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatAprPed", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgRepStk", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        ' The table name passed here matches the method name. Compare Req_Saida further down,
        ' where the two differ.
        Return VerificarTabela(TipoBD, "ReqCompra", Campos)
    End Function

    ''' <summary>
    ''' Order header table. It declares the auto-increment int key UltRqcEnc. Every other table in
    ''' this file that has a column with this name declares it as a plain int: ReqEncCompra,
    ''' ReqEncConsultas, ReqEncCustos, ReqEncItem and ReqEncItemConsul leave it nullable, and
    ''' ReqEncNotasAdc makes it part of a composite key.
    ''' </summary>
    Private Function VerificarTabelaReqEnc(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        ' This column is the only one here with AutoIncrement set. It is also the single-column
        ' primary key, declared not null.
        Campos.Add(New Campos With {.NomeCampo = "UltRqcEnc", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' The order holds both a character code (CodRqcEnc, nvarchar 10) and a separate integer
        ' number (NroRqcEnc) next to the key. Which one is shown to users is not decided in this
        ' definition.
        Campos.Add(New Campos With {.NomeCampo = "CodRqcEnc", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodTipRqc", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroRqcEnc", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscRqcEnc", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        ' Status here is nvarchar of length 3, wider than the one-character StaPedTrb of the
        ' request tables. Priority uses smallint, whereas Req_Saida's PriPedTrb is int.
        Campos.Add(New Campos With {.NomeCampo = "StaRqcEnc", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "PriRqcEnc", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})

        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' The supplier code CodForNcd is nvarchar 10. ReqEncConsultas and ReqEncItemConsul use the
        ' same size, so supplier codes stay the same across these tables.
        Campos.Add(New Campos With {.NomeCampo = "CodForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "RefForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})

        Campos.Add(New Campos With {.NomeCampo = "DatRqcEnc", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatNcdEnc", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})

        Campos.Add(New Campos With {.NomeCampo = "CodLclEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 6, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCndPag", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CndEspEnc", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' A free-text observation column, sized -1 like the other observation columns.
        Campos.Add(New Campos With {.NomeCampo = "ObsRqcEnc", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        ' All five totals are float. Monetary amounts are therefore approximate binary values, and
        ' equality checks on them after arithmetic can fail by tiny differences.
        Campos.Add(New Campos With {.NomeCampo = "VlrTotEnc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "VlrTotArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "VlrTotSrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "VlrTotCst", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "VlrTotRec", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})

        ' The user-and-date pairs for ordering, issuing, cancelling and updating each combine an
        ' nvarchar 15 user code with a nullable datetime. All eight columns may be null
        ' independently, so the definition does not require a date whenever a user is set.
        Campos.Add(New Campos With {.NomeCampo = "CodEncFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatEncFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodEmiFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatEmiFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})

        ' The currency code is three characters and its value is a float. Both may be null.
        Campos.Add(New Campos With {.NomeCampo = "CodMoeda_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "VlrMoeda_", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})

        Campos.Add(New Campos With {.NomeCampo = "NomEmpres", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "SitEncome", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})

        ' FlgAnulda marks cancellation. Its paired user and date columns follow immediately.
        Campos.Add(New Campos With {.NomeCampo = "FlgAnulda", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodAnuFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatAnuFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})

        Campos.Add(New Campos With {.NomeCampo = "CodUpdFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatUpdFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})

        ' The table name matches the method name.
        Return VerificarTabela(TipoBD, "ReqEnc", Campos)
    End Function

    ''' <summary>
    ''' Link table between orders (UltRqcEnc) and purchase requests (UltReqCmp), with line numbers
    ''' on each side and article quantities. No column is flagged as primary key and every column
    ''' allows null. So this definition alone does not stop duplicate or partially filled link rows.
    ''' </summary>
    Private Function VerificarTabelaReqEncCompra(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        ' The column has the same name and int type as ReqEnc's key but is nullable and not part
        ' of a key here.
        Campos.Add(New Campos With {.NomeCampo = "UltRqcEnc", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltReqCmp", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ItmEncArt", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ItmCmpArt", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' QtdArtEnc and QtdArtRec are floats, so fractional quantities are allowed.
        Campos.Add(New Campos With {.NomeCampo = "QtdArtEnc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ItmEncSrv", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ItmCmpSrv", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "QtdArtRec", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "ReqEncCompra", Campos)
    End Function

    ''' <summary>
    ''' Per-supplier quotation data for an order: a flag plus float article, service and quote
    ''' values. It has no key and every column is nullable.
    ''' </summary>
    Private Function VerificarTabelaReqEncConsultas(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        ' Uses UltRqcEnc and CodForNcd with the same types and sizes as ReqEnc, so rows can be
        ' matched on those columns.
        Campos.Add(New Campos With {.NomeCampo = "UltRqcEnc", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgConsul", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "VlrTotArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "VlrTotSrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "VlrConsul", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "ReqEncConsultas", Campos)
    End Function

    ''' <summary>
    ''' Extra cost lines for an order, numbered by ItmRqcCst. Each line can hold both an absolute
    ''' value and a percentage as floats. The definition does not say which one applies when both
    ''' are set. FlgRqcCst is a nullable bit alongside them.
    ''' </summary>
    Private Function VerificarTabelaReqEncCustos(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        Campos.Add(New Campos With {.NomeCampo = "UltRqcEnc", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ItmRqcCst", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' The description is limited to 75 characters.
        Campos.Add(New Campos With {.NomeCampo = "DscRqcCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 75, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "VlrRqcCst", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "PctRqcCst", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgRqcCst", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "ReqEncCustos", Campos)
    End Function

    ''' <summary>
    ''' Order line table. CodTipReg is a single character, and each row has both an article line
    ''' number (ItmEncArt) and a service line number (ItmEncSrv). There is no key and every column
    ''' is nullable, so uniqueness of line numbers within an order is not declared here.
    ''' </summary>
    Private Function VerificarTabelaReqEncItem(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        Campos.Add(New Campos With {.NomeCampo = "UltRqcEnc", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ItmEncArt", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' Same length 40 as CodArtigo in RelValStock and ReqEncItemConsul.
        Campos.Add(New Campos With {.NomeCampo = "CodArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "QtdArtEnc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ItmEncSrv", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' DscAptReg is nvarchar 2500, the largest fixed length in this file. ReqEncItemConsul
        ' declares it identically.
        Campos.Add(New Campos With {.NomeCampo = "DscAptReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2500, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgArmaze", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' The block from CodArmaze to CodConta_ gives warehouse, order, object, system, entry
        ' type, cost centre, client and account codes. It appears with the same types and lengths
        ' in ReqEncItemConsul and Req_Saida.
        Campos.Add(New Campos With {.NomeCampo = "CodArmaze", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodSistem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCliNte", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodConta_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' FlgReqCmp together with UltReqCmp ties a line to a purchase request of ReqCompra. Both
        ' are nullable.
        Campos.Add(New Campos With {.NomeCampo = "FlgReqCmp", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltReqCmp", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' A free-text observation column, sized -1 like the other observation columns.
        Campos.Add(New Campos With {.NomeCampo = "ObsRqcItm", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "ReqEncItem", Campos)
    End Function

    ''' <summary>
    ''' Quotation line table with its own auto-increment int key UltRqcItm. It repeats most of
    ''' ReqEncItem's columns and adds the supplier, received quantity, unit cost and completion
    ''' flags, a price breakdown, and update audit columns.
    ''' </summary>
    Private Function VerificarTabelaReqEncItemConsul(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        ' The only key in this file besides ReqEnc's that has AutoIncrement set.
        Campos.Add(New Campos With {.NomeCampo = "UltRqcItm", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        Campos.Add(New Campos With {.NomeCampo = "UltRqcEnc", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ItmEncArt", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "QtdArtEnc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "QtdArtRec", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CstArtEnc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgArtFim, and FlgSrvPar and FlgSrvFim below, are nullable bits. Each can be null as
        ' well as 0 or 1.
        Campos.Add(New Campos With {.NomeCampo = "FlgArtFim", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        Campos.Add(New Campos With {.NomeCampo = "ItmEncSrv", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscAptReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2500, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgSrvPar", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgSrvFim", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        ' Subtotal, discount, total, tax rate, tax amount, value with tax and received total are
        ' all floats. CodTaxIva is float despite its Cod prefix, unlike the nvarchar Cod columns
        ' elsewhere.
        Campos.Add(New Campos With {.NomeCampo = "SubVlrEnc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DesVlrEnc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TotVlrEnc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodTaxIva", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "IvaVlrEnc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "VliVlrEnc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TotVlrRec", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})

        ' The allocation columns from FlgArmaze to FlgReqCmp copy ReqEncItem's exactly. Keep both
        ' lists in step when changing a type or length.
        Campos.Add(New Campos With {.NomeCampo = "FlgArmaze", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodArmaze", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodSistem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCliNte", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodConta_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgReqCmp", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        ' An update audit pair with the same types as CodUpdFun and DatUpdFun in ReqEnc.
        Campos.Add(New Campos With {.NomeCampo = "CodUpdFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatUpdFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' A free-text observation column, sized -1 like the other observation columns.
        Campos.Add(New Campos With {.NomeCampo = "ObsRqcItm", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "ReqEncItemConsul", Campos)
    End Function

    ''' <summary>
    ''' Additional notes per order. This is the only table here with a composite primary key. For
    ''' example, the pair (UltRqcEnc, UltNotEnc) = (12, 1) identifies one note, and (12, 2) a second
    ''' note on the same order. Both key columns are not null.
    ''' </summary>
    Private Function VerificarTabelaReqEncNotasAdc(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        Campos.Add(New Campos With {.NomeCampo = "UltRqcEnc", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        ' The second key column also has no AutoIncrement. The definition does not generate the
        ' note number within an order.
        Campos.Add(New Campos With {.NomeCampo = "UltNotEnc", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})

        Campos.Add(New Campos With {.NomeCampo = "TxtNotEnc", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' NroNotEnc is a smallint separate from the key column UltNotEnc.
        Campos.Add(New Campos With {.NomeCampo = "NroNotEnc", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "ReqEncNotasAdc", Campos)
    End Function

    ''' <summary>
    ''' Internal request header, similar to ReqCompra, keyed by UltReqInt without AutoIncrement. It
    ''' adds the allocation block and a priority column.
    ''' </summary>
    Private Function VerificarTabelaReqSaida(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        Campos.Add(New Campos With {.NomeCampo = "UltReqInt", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "NroReqInt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 7, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPedTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatPedTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "StaPedTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})

        ' The same allocation columns and sizes as in ReqEncItem and ReqEncItemConsul.
        Campos.Add(New Campos With {.NomeCampo = "CodArmaze", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodSistem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCliNte", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodConta_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})

        Campos.Add(New Campos With {.NomeCampo = "DatNcsPed", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatConClu", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgNovoPt", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' Priority is int here, whereas ReqEnc uses smallint for PriRqcEnc.
        Campos.Add(New Campos With {.NomeCampo = "PriPedTrb", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgStaPed", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgBakMsg", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgCliMsg", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "AprUser__", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatAprPed", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})

        ' The table name passed is Req_Saida, with an underscore, even though the method is
        ' VerificarTabelaReqSaida. Searching for one name will not find the other.
        Return VerificarTabela(TipoBD, "Req_Saida", Campos)
    End Function

    ''' <summary>
    ''' Budget summary by account and cost centre over a date range. It holds float totals for the
    ''' budget and the executed, ordered and situation costs, plus a bit flag. No key is declared
    ''' and every column is nullable. So DatIniOrc and DatFimOrc may be null or out of order as far
    ''' as this definition is concerned.
    ''' </summary>
    Private Function VerificarTabelaResOrca(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        Campos.Add(New Campos With {.NomeCampo = "UltOrcMto", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodConta_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatIniOrc", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatFimOrc", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TotOrcMto", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CstExeTot", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgOrcImp", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CstEncTot", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CstSitTot", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "ResOrca", Campos)
    End Function

    ''' <summary>
    ''' The smallest definition here: one nullable nvarchar 100 column and no primary key, so
    ''' duplicate or null sector codes are not excluded by this definition.
    ''' </summary>
    Private Function VerificarTabelaSectores(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        Campos.Add(New Campos With {.NomeCampo = "CodSector", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})

        ' As in every method above, the Resultado is returned as received.
        Return VerificarTabela(TipoBD, "Sectores", Campos)
    End Function
#End Region

End Class
