' Each private function in this part of DB describes one database table as an ordered List(Of
' Campos), one entry per column giving its name, type name, length, nullability and primary-key
' flag. The function then passes that list, the table name and the caller's TipoBD to
' VerificarTabela and returns its Resultado unchanged. The functions share no state: every call
' builds a fresh list, so they can be called in any order and more than once. In every table the
' first column is the only one with IsNull False and ChavePrimaria True, and all other columns are
' nullable. Tamanho is 0 for every int, float, datetime and bit column, and is set to a positive
' length or to -1 only for nvarchar columns.
Partial Public Class DB


    ''' <summary>
    ''' Describes the Movimentos table with 36 columns, keyed by the int UltMovMto. The key does not
    ''' set AutoIncrement, so that property keeps whatever value Campos gives it by default, unlike
    ''' the key of MoviObj.
    ''' </summary>
    Private Function VerificarTabelaMovimentos(ByVal TipoBD As String) As Resultado
        ' Campos names both this local list and the element type. Inside a New expression, Visual
        ' Basic reads the name as the type, so New Campos creates a column entry rather than
        ' referring to the list.
        Dim Campos As New List(Of Campos)

        Campos.Add(New Campos With {.NomeCampo = "UltMovMto", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        ' CodMovMto is a one-character nvarchar (Tamanho 1), the same size as FlgTipEnt further
        ' down. Both are nullable.
        Campos.Add(New Campos With {.NomeCampo = "CodMovMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatMovMto", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltEntrda", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltAptReg", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltInvTar", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltTrfcia", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltRqcEnc", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodArmaze", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ItmMovMto", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ItmEncArt", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodLotArt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodLotTrf", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodArtFcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        ' QtdMovMto through ValTotArt, plus VlrMoeda_, are nullable floats with Tamanho 0.
        ' CodTaxIva is also float, and it is the only Cod-named column in this table that is not
        ' nvarchar.
        Campos.Add(New Campos With {.NomeCampo = "QtdMovMto", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CstMovMto", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "QtdArtDev", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "QtdTotArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ValMovMto", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodTaxIva", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ValIvaMov", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ValVliMov", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CstTotArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ValTotArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodMoeda_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "VlrMoeda_", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCliNte", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodConta_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgCnsLid", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' ObsMovMto gets Tamanho -1 here, but the column of the same name in MoviObj gets 255, so
        ' the two tables declare it differently. The -1 is passed to VerificarTabela as it stands,
        ' as with the other Txt columns below.
        Campos.Add(New Campos With {.NomeCampo = "ObsMovMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFunCri", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatCriado", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})

        ' The list reaches VerificarTabela in the order the columns were added, together with the
        ' literal table name and the unchanged TipoBD. Its Resultado becomes this function's
        ' result.
        Return VerificarTabela(TipoBD, "Movimentos", Campos)

    End Function

    ''' <summary>
    ''' Describes the MoviObj table with 27 columns, keyed by the int UltMovObj. This is the only
    ''' table in this part whose key sets AutoIncrement True.
    ''' </summary>
    Private Function VerificarTabelaMoviObj(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        ' The key is non-null, a primary key and AutoIncrement at once. Every other key in this
        ' part sets only the first two.
        Campos.Add(New Campos With {.NomeCampo = "UltMovObj", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' DatMovMto, FlgTipEnt, CodCenCst, CodCliNte and CodFunCnr repeat the names, types and
        ' lengths used in Movimentos. ObsMovMto repeats only the name, with length 255 instead of
        ' -1.
        Campos.Add(New Campos With {.NomeCampo = "DatMovMto", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ObsMovMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        ' CodObjeto and CodPaiObj share the same type and length, nvarchar 30. CodObjeto also has
        ' the same definition in NotasObjectos.
        Campos.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodPaiObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPaiObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodSistem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCliNte", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NomFtsFcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodLocObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscLocObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 80, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NomFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 75, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFmlObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFmlObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' ObjRegAtu, ObjRegIni and ObjRegCon are nullable floats with Tamanho 0, like the numeric
        ' columns of Movimentos.
        Campos.Add(New Campos With {.NomeCampo = "ObjRegAtu", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ObjRegIni", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ObjRegCon", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatActivo", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodUser__", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgUser__", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' At 2500, ObsUser__ has the largest fixed nvarchar length in this part. The other long
        ' text columns use -1 instead.
        Campos.Add(New Campos With {.NomeCampo = "ObsUser__", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2500, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "MoviObj", Campos)

    End Function

    ''' <summary>
    ''' Describes the MovLotes table with 22 columns, keyed by the int UltMovLot, which leaves
    ''' AutoIncrement unset.
    ''' </summary>
    Private Function VerificarTabelaMovLotes(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        Campos.Add(New Campos With {.NomeCampo = "UltMovLot", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        ' UltMovMto reuses the name and int type of the Movimentos key, but here it is nullable
        ' and not a key. Nothing in this list marks it as a reference to another table.
        Campos.Add(New Campos With {.NomeCampo = "UltMovMto", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' Every column from CodMovMto to FlgCnsLid has the same name, type and length as in
        ' Movimentos, for example CodArmaze nvarchar 4 and CodArtigo nvarchar 40. Changing a size
        ' in only one of the two lists leaves the shared columns defined differently.
        Campos.Add(New Campos With {.NomeCampo = "CodMovMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatMovMto", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltEntrda", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltAptReg", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltInvTar", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltTrfcia", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodLotArt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodArmaze", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "QtdMovMto", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CstMovMto", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "QtdArtDev", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "QtdTotArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ValMovMto", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodTaxIva", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ValIvaMov", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ValVliMov", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CstTotArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ValTotArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgCnsLid", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        ' Same closing step as the other functions: the ordered list and the literal name MovLotes
        ' go to VerificarTabela with the caller's TipoBD.
        Return VerificarTabela(TipoBD, "MovLotes", Campos)

    End Function

    ''' <summary>
    ''' Describes the NotasCalibra table with six columns. It follows the layout shared by
    ''' NotasContrato, NotasForneced, NotasFunc, NotasObjectos and NotasReqCompra: an int key, a
    ''' datetime, CodFunCnr as nvarchar 15, one further column that differs per table, a Txt column
    ''' with Tamanho -1, and NomDocmto as nvarchar 255.
    ''' </summary>
    Private Function VerificarTabelaNotasCalibra(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        Campos.Add(New Campos With {.NomeCampo = "UltNotClb", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "DatNotClb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' The column that differs per table is CodOrdClb here, an nvarchar of length 12.
        ' NotasContrato, NotasForneced and NotasReqCompra use an int in this place, and
        ' NotasObjectos uses an nvarchar of length 30.
        Campos.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        ' TxtNotClb takes Tamanho -1, like every Txt column in the notes tables, while NomDocmto
        ' keeps a fixed 255.
        Campos.Add(New Campos With {.NomeCampo = "TxtNotClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NomDocmto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        ' Returns VerificarTabela's Resultado for NotasCalibra without inspecting it.
        Return VerificarTabela(TipoBD, "NotasCalibra", Campos)

    End Function

    ''' <summary>
    ''' Describes the NotasContrato table using the same six-column notes layout, keyed by
    ''' UltNotCon.
    ''' </summary>
    Private Function VerificarTabelaNotasContrato(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        Campos.Add(New Campos With {.NomeCampo = "UltNotCon", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "DatNotCon", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' The column that differs per table is UltCodCon, a nullable int rather than an nvarchar
        ' code.
        Campos.Add(New Campos With {.NomeCampo = "UltCodCon", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtNotCon", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NomDocmto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "NotasContrato", Campos)

    End Function

    ''' <summary>
    ''' NotasEnc departs from the notes layout: it has only three columns and no date, CodFunCnr or
    ''' NomDocmto. Besides the key it holds DscNotEnc as nvarchar 150 and TxtNotEnc with Tamanho -1.
    ''' </summary>
    Private Function VerificarTabelaNotasEnc(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        Campos.Add(New Campos With {.NomeCampo = "UltNotEnc", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "DscNotEnc", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtNotEnc", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "NotasEnc", Campos)

    End Function

    ''' <summary>
    ''' Describes the NotasForneced table using the six-column notes layout, keyed by UltNotNcd.
    ''' </summary>
    Private Function VerificarTabelaNotasForneced(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        Campos.Add(New Campos With {.NomeCampo = "UltNotNcd", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "DatNotNcd", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' The column that differs per table is UltCodEnt, a nullable int, matching the int used in
        ' NotasContrato and NotasReqCompra.
        Campos.Add(New Campos With {.NomeCampo = "UltCodEnt", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtNotNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NomDocmto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "NotasForneced", Campos)

    End Function

    ''' <summary>
    ''' Describes the NotasFunc table using the notes layout, keyed by UltNotFun.
    ''' </summary>
    Private Function VerificarTabelaNotasFunc(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        Campos.Add(New Campos With {.NomeCampo = "UltNotFun", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "DatNotFun", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' This table has two nvarchar 15 columns, CodFunNot and CodFunCnr. CodFunNot comes before
        ' CodFunCnr, so the column that differs per table sits one place earlier than in the other
        ' notes tables.
        Campos.Add(New Campos With {.NomeCampo = "CodFunNot", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtNotFun", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NomDocmto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "NotasFunc", Campos)

    End Function

    ''' <summary>
    ''' Describes the NotasObjectos table using the six-column notes layout, keyed by UltNotObj.
    ''' </summary>
    Private Function VerificarTabelaNotasObjectos(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        Campos.Add(New Campos With {.NomeCampo = "UltNotObj", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "DatNotObj", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' CodObjeto is the column that differs per table. It is declared as nvarchar 30, the same
        ' as the CodObjeto column in MoviObj.
        Campos.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtNotObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NomDocmto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "NotasObjectos", Campos)

    End Function

    ''' <summary>
    ''' Describes the NotasReqCompra table using the six-column notes layout, keyed by UltNotReq.
    ''' </summary>
    Private Function VerificarTabelaNotasReqCompra(ByVal TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)

        Campos.Add(New Campos With {.NomeCampo = "UltNotReq", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "DatNotReq", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' The column that differs per table is UltReqCmp, a nullable int.
        Campos.Add(New Campos With {.NomeCampo = "UltReqCmp", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtNotReq", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NomDocmto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        ' As in every function here, the Resultado from VerificarTabela is returned directly, so
        ' any outcome it reports for NotasReqCompra reaches the caller unchanged.
        Return VerificarTabela(TipoBD, "NotasReqCompra", Campos)

    End Function

End Class
