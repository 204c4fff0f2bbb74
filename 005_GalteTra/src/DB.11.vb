' Describes the columns of eight tables as lists of Campos and passes each list to VerificarTabela
' with a table name and the caller's TipoBD, returning its Resultado unchanged. Each method fills
' its own local List(Of Campos), so the methods share no state and their order of calls does not
' matter here. A Campos entry gives a column name, whether nulls are allowed, a type name as text,
' a length (0 for non-text types), a primary key flag and, on some keys, AutoIncrement. The tables
' cover a weekly timetable, monthly indicator values, unavailability records with a TRQ companion,
' inventories with their items, and purchase and exit requisition lines.
Partial Public Class DB
    ''' <summary>
    ''' Builds the HorarioTrab list: a key, a description, then one block of eight columns per day
    ''' from Monday (Seg) to Sunday (Dom), so 2 + 7 × 8 = 58 columns. The seven blocks differ only
    ''' in their three-letter prefix, so a column added to one day stays out of step with the others
    ''' unless it is repeated in all seven.
    ''' </summary>
    Private Function VerificarTabelaHorarioTrab(TipoBD As String) As Resultado

        'Cria uma coleção do tipo Campos
        Dim c As New List(Of Campos)

        'Criar a tabela base
        c.Add(New Campos With {.NomeCampo = "CodHorTrb", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = True})
        ' CodHorTrb, added just above, is the only column declared non-nullable and the only
        ' primary key, a text code of up to 10 characters. The description beside it takes up to
        ' 200 characters and may be left null.
        c.Add(New Campos With {.NomeCampo = "DscHorTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 200, .ChavePrimaria = False})

        'Segundas-feiras
        c.Add(New Campos With {.NomeCampo = "SegHorTrb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' Every day block keeps this layout and order: HorTrb bit, IniTrb and FimTrb datetime,
        ' TotTrb and AlmTrb float, IniAlm and FimAlm datetime, AlmFlg bit. Each column is
        ' nullable, so a row needs nothing but CodHorTrb. A day with no values simply holds nulls
        ' in its eight columns.
        c.Add(New Campos With {.NomeCampo = "SegIniTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SegFimTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' The two float columns sit between the two datetime pairs. The list fixes no unit for
        ' them and no rule tying them to the datetimes.
        c.Add(New Campos With {.NomeCampo = "SegTotTrb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SegAlmTrb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SegIniAlm", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SegFimAlm", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SegAlmFlg", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        'Terças-feiras
        c.Add(New Campos With {.NomeCampo = "TerHorTrb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' Tuesday (Ter) copies the Monday layout column for column, with only the prefix changed.
        c.Add(New Campos With {.NomeCampo = "TerIniTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "TerFimTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "TerTotTrb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "TerAlmTrb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "TerIniAlm", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "TerFimAlm", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "TerAlmFlg", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        'Quartas-feiras
        c.Add(New Campos With {.NomeCampo = "QuaHorTrb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' Qua (Wednesday) and Qui (Thursday) differ by a single letter, so check the prefix
        ' carefully when editing either block.
        c.Add(New Campos With {.NomeCampo = "QuaIniTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "QuaFimTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "QuaTotTrb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "QuaAlmTrb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "QuaIniAlm", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "QuaFimAlm", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "QuaAlmFlg", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        'Quintas-feiras
        c.Add(New Campos With {.NomeCampo = "QuiHorTrb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' Thursday block, same eight columns and types as the other days.
        c.Add(New Campos With {.NomeCampo = "QuiIniTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "QuiFimTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "QuiTotTrb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "QuiAlmTrb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "QuiIniAlm", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "QuiFimAlm", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "QuiAlmFlg", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        'Sextas-feiras
        c.Add(New Campos With {.NomeCampo = "SexHorTrb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' Friday block, prefix Sex.
        c.Add(New Campos With {.NomeCampo = "SexIniTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SexFimTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SexTotTrb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SexAlmTrb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SexIniAlm", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SexFimAlm", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SexAlmFlg", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        'Sábados
        c.Add(New Campos With {.NomeCampo = "SabHorTrb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' Column names use Sab without the accent that the section comment above shows.
        c.Add(New Campos With {.NomeCampo = "SabIniTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SabFimTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SabTotTrb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SabAlmTrb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SabIniAlm", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SabFimAlm", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SabAlmFlg", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        'Domingos
        c.Add(New Campos With {.NomeCampo = "DomHorTrb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' Sunday is the last block, so DomAlmFlg closes the list as column 58.
        c.Add(New Campos With {.NomeCampo = "DomIniTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "DomFimTrb", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "DomTotTrb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "DomAlmTrb", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "DomIniAlm", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "DomFimAlm", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "DomAlmFlg", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        ' The table name is passed as a literal together with the untouched TipoBD. Whatever
        ' VerificarTabela returns becomes this method's result, with no extra handling added here.
        Return VerificarTabela(TipoBD, "HorarioTrab", c)
    End Function

    ''' <summary>
    ''' Builds the Indicadores list: the key, nine text codes, the int AnoIndCal, then two floats
    ''' for each month from January to December. A matching total pair, a bit flag and a
    ''' 255-character text close the list, for 10 + 1 + 24 + 2 + 2 = 39 columns.
    ''' </summary>
    Private Function VerificarTabelaIndicadores(TipoBD As String) As Resultado

        'Cria uma coleção do tipo Campos
        Dim c As New List(Of Campos)

        'Criar a tabela base
        c.Add(New Campos With {.NomeCampo = "UltTipInd", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' UltTipInd, added above, is an int primary key with AutoIncrement set. The int keys of
        ' Indisponibilidades and Inventario do not set it. The codes that follow are all nullable
        ' text, and CodTipEnt holds a single character.
        c.Add(New Campos With {.NomeCampo = "CodTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        ' CodSistem (50), CodObjeto (30) and CodCenCst (20) have the same widths wherever they
        ' appear in these lists. Changing one width alone would make a value that fits one table
        ' too long for another.
        c.Add(New Campos With {.NomeCampo = "CodSistem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' CodCliNte is 10 characters here and in ItReqCompra.
        c.Add(New Campos With {.NomeCampo = "CodCliNte", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        ' CodTipMan and CodTipTrb take 3 characters, and CodTipInd and CodNamInd take 5.
        ' Indisponibilidades also has a CodTipInd, but there it is only 1 character wide, so the
        ' shared name does not mean a shared width.
        c.Add(New Campos With {.NomeCampo = "CodTipMan", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodTipTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodTipInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodNamInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        ' AnoIndCal is the only int column besides the key and sits just before the monthly pairs.
        c.Add(New Campos With {.NomeCampo = "AnoIndCal", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' Each month gets xxxIndCal followed by xxxIndCalLoc, both nullable floats. The prefixes
        ' are Portuguese month abbreviations: Jan, Fev, Mar, Abr, Mai, Jun, Jul, Ago, Set, Out,
        ' Nov, Dez.
        c.Add(New Campos With {.NomeCampo = "JanIndCal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "JanIndCalLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "FevIndCal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "FevIndCalLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "MarIndCal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "MarIndCalLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' Abr is April, and Mai, added two lines below, is May.
        c.Add(New Campos With {.NomeCampo = "AbrIndCal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "AbrIndCalLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "MaiIndCal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "MaiIndCalLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "JunIndCal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "JunIndCalLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "JulIndCal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "JulIndCalLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "AgoIndCal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "AgoIndCalLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' Set is September and Out, two lines below, is October. Neither is an English verb.
        c.Add(New Campos With {.NomeCampo = "SetIndCal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SetIndCalLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "OutIndCal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "OutIndCalLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "NovIndCal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "NovIndCalLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "DezIndCal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "DezIndCalLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' TotIndCal and TotIndCalLoc follow the same base and Loc pairing as the months. They are
        ' plain nullable floats, and nothing in this list derives them from the monthly columns.
        c.Add(New Campos With {.NomeCampo = "TotIndCal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "TotIndCalLoc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgTipInd is a bit. UndTipInd is the widest text here at 255 characters.
        c.Add(New Campos With {.NomeCampo = "FlgTipInd", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "UndTipInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        ' The Indicadores table name is passed with TipoBD, and the Resultado is returned
        ' directly.
        Return VerificarTabela(TipoBD, "Indicadores", c)
    End Function

    ''' <summary>
    ''' Builds Indisponibilidades with 14 columns. Its int primary key UltAptInd is non-nullable and
    ''' has no AutoIncrement, unlike the key of IndisponibilidadesTRQ.
    ''' </summary>
    Private Function VerificarTabelaIndisponibilidades(TipoBD As String) As Resultado

        'Cria uma coleção do tipo Campos
        Dim c As New List(Of Campos)

        'Criar a tabela base
        c.Add(New Campos With {.NomeCampo = "UltAptInd", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        ' UltPaiInd has the key's type, int, but allows nulls. Nothing in this list ties its
        ' values to UltAptInd or to any other column.
        c.Add(New Campos With {.NomeCampo = "UltPaiInd", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' CodOrdClb is 12 characters, the same width as in ItReqCompra.
        c.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        ' CodTipInd and CodTipReg each hold one character. The 1-character width of CodTipInd here
        ' differs from its 5 characters in Indicadores.
        c.Add(New Campos With {.NomeCampo = "CodTipInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodSistem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' NroPedTrb is declared as nvarchar(7), not as a number, so its values compare and sort as
        ' text. For example, "10" sorts before "9".
        c.Add(New Campos With {.NomeCampo = "NroPedTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 7, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "FlgIndAct", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' DatIniInd, DatFimInd and ValTmpInd reappear in IndisponibilidadesTRQ with the same
        ' types: datetime, datetime and float.
        c.Add(New Campos With {.NomeCampo = "DatIniInd", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "DatFimInd", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "ValTmpInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgIndTrq is the last column in this table.
        c.Add(New Campos With {.NomeCampo = "FlgIndTrq", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        ' The table name matches the method name without the VerificarTabela prefix.
        Return VerificarTabela(TipoBD, "Indisponibilidades", c)
    End Function

    ''' <summary>
    ''' Builds IndisponibilidadesTRQ with 8 columns. Its key UltAptTrq is an int with AutoIncrement,
    ''' so the table has its own numbering apart from Indisponibilidades.
    ''' </summary>
    Private Function VerificarTabelaIndisponibilidadesTRQ(TipoBD As String) As Resultado

        'Cria uma coleção do tipo Campos
        Dim c As New List(Of Campos)

        'Criar a tabela base
        c.Add(New Campos With {.NomeCampo = "UltAptTrq", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' UltAptInd has the same name and int type as the key of Indisponibilidades, but here it
        ' is nullable and not a key. Several rows may therefore carry the same value, and the list
        ' declares no link between the two tables.
        c.Add(New Campos With {.NomeCampo = "UltAptInd", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' CodTipReg (1), CodObjeto (30) and CodSistem (50) keep the widths they have in
        ' Indisponibilidades.
        c.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodSistem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        ' This date pair and ValTmpInd repeat the types used in Indisponibilidades, so values can
        ' be copied between the two tables column for column.
        c.Add(New Campos With {.NomeCampo = "DatIniInd", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "DatFimInd", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "ValTmpInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})

        ' The name ends in TRQ without an underscore, unlike the It_ tables below.
        Return VerificarTabela(TipoBD, "IndisponibilidadesTRQ", c)
    End Function


    ''' <summary>
    ''' Builds Inventario with 8 columns. UltInvTar is an int primary key without AutoIncrement,
    ''' while the key of its item table does set AutoIncrement.
    ''' </summary>
    Private Function VerificarTabelaInventario(TipoBD As String) As Resultado

        'Cria uma coleção do tipo Campos
        Dim c As New List(Of Campos)

        'Criar a tabela base
        c.Add(New Campos With {.NomeCampo = "UltInvTar", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        ' CodArmaze holds 4 characters, the same as in ItReqCompra.
        c.Add(New Campos With {.NomeCampo = "CodArmaze", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = False})
        ' CodInvTar is a nullable 15-character text column, separate from the int key. The list
        ' does not make it unique.
        c.Add(New Campos With {.NomeCampo = "CodInvTar", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "DscInvTar", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 200, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "DatInvTar", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' PctRlzInv is a float. The FlgCnsLid bit added next also appears on each It_Inventario
        ' row.
        c.Add(New Campos With {.NomeCampo = "PctRlzInv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "FlgCnsLid", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' The trailing underscore in CodConta_ is part of the name. ItReqCompra uses the same
        ' spelling with the same 20-character width.
        c.Add(New Campos With {.NomeCampo = "CodConta_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})

        ' The Inventario table name is passed as a literal with TipoBD.
        Return VerificarTabela(TipoBD, "Inventario", c)
    End Function

    ''' <summary>
    ''' Builds the inventory item list with 12 columns. Its int key UltItmInv uses AutoIncrement.
    ''' </summary>
    Private Function VerificarTabelaItInventario(TipoBD As String) As Resultado

        'Cria uma coleção do tipo Campos
        Dim c As New List(Of Campos)

        'Criar a tabela base
        c.Add(New Campos With {.NomeCampo = "UltItmInv", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' UltInvTar has the int type of the Inventario key but is nullable here, and this list
        ' declares no foreign key to Inventario.
        c.Add(New Campos With {.NomeCampo = "UltInvTar", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' UltMovMto is another nullable int reference column.
        c.Add(New Campos With {.NomeCampo = "UltMovMto", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' CodArtigo is 40 characters, as in ItReqCompra and It_Req_Saida, and matches the
        ' CodNewArt width in both requisition tables.
        c.Add(New Campos With {.NomeCampo = "CodArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        ' DatInvTar exists both on Inventario and on each item row, with the same datetime type in
        ' both.
        c.Add(New Campos With {.NomeCampo = "DatInvTar", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' QtdInvTar and CstInvTar are floats, as are SldExsArt and CstMedArt further down.
        c.Add(New Campos With {.NomeCampo = "QtdInvTar", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CstInvTar", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgContdo is a bit. Like every column after the key, it may be null.
        c.Add(New Campos With {.NomeCampo = "FlgContdo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "SldExsArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CstMedArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "FlgCnsLid", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' CodLotArt is the last column, a 20-character text.
        c.Add(New Campos With {.NomeCampo = "CodLotArt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})

        ' The table name contains an underscore (It_Inventario) that the method name lacks, so a
        ' search by method name will not find the table name string.
        Return VerificarTabela(TipoBD, "It_Inventario", c)
    End Function

    ''' <summary>
    ''' Builds ItReqCompra with 33 columns: the auto-increment key, twenty more columns, then a
    ''' second group of twelve after the blank lines. Every column except the key allows nulls.
    ''' </summary>
    Private Function VerificarTabelaItReqCompra(TipoBD As String) As Resultado

        'Cria uma coleção do tipo Campos
        Dim c As New List(Of Campos)

        'Criar a tabela base
        c.Add(New Campos With {.NomeCampo = "UltItRCmp", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' UltReqCmp and UltReqInt are nullable ints. UltReqInt also appears, as a nullable int, in
        ' It_Req_Saida.
        c.Add(New Campos With {.NomeCampo = "UltReqCmp", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "UltReqInt", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' ItmEncArt here and ItmEncSrv further down are the int columns among the item fields.
        c.Add(New Campos With {.NomeCampo = "ItmEncArt", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        ' Three float quantities follow in a fixed order: QtdArtEnc, QtdArtPed and QtdArtRec.
        c.Add(New Campos With {.NomeCampo = "QtdArtEnc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "QtdArtPed", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "QtdArtRec", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CstArtigo", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "FlgArtFim", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgNewArt with CodNewArt (40), DscNewArt (75) and UndNewArt (5) forms a group that
        ' It_Req_Saida repeats with the same widths. Keep the two in step.
        c.Add(New Campos With {.NomeCampo = "FlgNewArt", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodNewArt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "DscNewArt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 75, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "UndNewArt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "ItmEncSrv", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' DscAptReg takes up to 2500 characters, the largest positive length in these lists.
        c.Add(New Campos With {.NomeCampo = "DscAptReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2500, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "FlgSrvPar", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "FlgSrvFim", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' TotVlrEnc and TotVlrRec are independent floats. The list does not compute them from the
        ' quantity or cost columns.
        c.Add(New Campos With {.NomeCampo = "TotVlrEnc", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "TotVlrRec", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})


        ' This second group holds location, order and account codes, each with the same width it
        ' has in the other tables.
        c.Add(New Campos With {.NomeCampo = "FlgArmaze", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodArmaze", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodSistem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        ' FlgTipEnt is text, nvarchar(1), not a bit like the other Flg columns. It therefore
        ' stores one character, not True or False, just like CodTipEnt in Indicadores.
        c.Add(New Campos With {.NomeCampo = "FlgTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodCliNte", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodConta_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' CodForNcd is 10 characters.
        c.Add(New Campos With {.NomeCampo = "CodForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        ' PriPedTrb is an int here, but It_Req_Saida declares it smallint. A value above 32,767
        ' fits this column but not the one in It_Req_Saida.
        c.Add(New Campos With {.NomeCampo = "PriPedTrb", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' ObsItmPed is the only column in these lists whose Tamanho is -1 rather than a positive
        ' length or 0.
        c.Add(New Campos With {.NomeCampo = "ObsItmPed", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        ' This table name has no underscore, unlike It_Inventario and It_Req_Saida.
        Return VerificarTabela(TipoBD, "ItReqCompra", c)
    End Function

    ''' <summary>
    ''' Builds It_Req_Saida with 11 columns. No entry sets ChavePrimaria to True, and every column,
    ''' including UltReqInt, allows nulls, so this list declares no key at all.
    ''' </summary>
    Private Function VerificarTabelaItReqSaida(TipoBD As String) As Resultado

        'Cria uma coleção do tipo Campos
        Dim c As New List(Of Campos)

        'Criar a tabela base
        c.Add(New Campos With {.NomeCampo = "UltReqInt", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' UltReqArt is a nullable int, like UltReqInt above it.
        c.Add(New Campos With {.NomeCampo = "UltReqArt", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "CodArtigo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        ' QtdMovArt and QtdFornec are the two float quantities of this table.
        c.Add(New Campos With {.NomeCampo = "QtdMovArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "QtdFornec", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' PriPedTrb is smallint here, with a range of -32,768 to 32,767, while ItReqCompra
        ' declares it int.
        c.Add(New Campos With {.NomeCampo = "PriPedTrb", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgArtFim and FlgNewArt are bits, as in ItReqCompra.
        c.Add(New Campos With {.NomeCampo = "FlgArtFim", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "FlgNewArt", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' CodNewArt, DscNewArt and UndNewArt keep the 40, 75 and 5 widths used in ItReqCompra.
        c.Add(New Campos With {.NomeCampo = "CodNewArt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "DscNewArt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 75, .ChavePrimaria = False})
        c.Add(New Campos With {.NomeCampo = "UndNewArt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})

        ' The table name It_Req_Saida uses underscores that the method name does not.
        Return VerificarTabela(TipoBD, "It_Req_Saida", c)
    End Function

End Class
