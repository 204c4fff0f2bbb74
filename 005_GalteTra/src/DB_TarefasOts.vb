' Declares the column layouts of TarefasOts and TempMO, passes each to VerificarTabela with the
' TipoBD given by the caller and returns that Resultado unchanged. TarefasOts is keyed by
' UltAptTrf plus CodOrdClb. It carries a base DscPlnMan description at size 150 and a base
' TxtPlnMan text at Tamanho -1, each with twenty suffixed copies, along with nullable flags, user
' codes and datetimes. TempMO declares four nullable columns and sets no key flag. No extra
' statements run after either verification.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class DB

#Region "Verificar tabela"
    ''' <summary>
    ''' Key fields are marked only by their ChavePrimaria flag, not by their position: CodOrdClb,
    ''' the second key field, is the fourth entry in the list.
    ''' </summary>
    Private Function VerificarTabelaTarefasOts(ByVal TipoBD As String) As Resultado
        ' Estrutura da tabela
        Dim Campos As New List(Of Campos)
        ' UltAptTrf has the same smallint type as in TarefasFicha, limiting it to -32768 through
        ' 32767. Here its key partner is CodOrdClb rather than UltAptFic.
        Campos.Add(New Campos With {.NomeCampo = "UltAptTrf", .IsNull = False, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = True})
        ' UltAptFic and UltAptFma are plain nullable ints in this table, so a row may exist
        ' without either of them.
        Campos.Add(New Campos With {.NomeCampo = "UltAptFic", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltAptFma", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' CodOrdClb is at most 12 characters and not nullable. TempMO declares a column of the
        ' same name and size, but there it is nullable and outside any key.
        Campos.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = True})
        ' CodTipTrf and CodTipPrp each hold at most one character.
        Campos.Add(New Campos With {.NomeCampo = "CodTipTrf", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodTipPrp", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodPlnMan", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' DscPlnMan and each of its twenty suffixed copies are limited to 150 characters, unlike
        ' the TxtPlnMan group further down, which uses Tamanho -1.
        Campos.Add(New Campos With {.NomeCampo = "DscPlnMan", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnManVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ' Several fields from here on repeat the TarefasFicha declarations with matching types and
        ' sizes, so changes to them should be made in both layouts to keep the tables alike.
        Campos.Add(New Campos With {.NomeCampo = "FlgPlnMan", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgActivo is nullable here, and unlike in the Sistemas check, no update fills its nulls.
        Campos.Add(New Campos With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodPlnPrp", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscPlnPrp", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TdmPlnPrp", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' Tamanho -1 is given to each TxtPlnMan variant and to ObsPlnMan. Every bounded text field
        ' in this layout has a positive size between 1 and 150.
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnMan", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnManVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' ObsPlnMan has no suffixed copies and no counterpart in TarefasFicha.
        Campos.Add(New Campos With {.NomeCampo = "ObsPlnMan", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroPlnMan", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        ' RlzPlnMan, ResPlnMan, VerPlnMan and FlgNaoReg are nullable bits, so each may read as
        ' true, false or null.
        Campos.Add(New Campos With {.NomeCampo = "RlzPlnMan", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "ResPlnMan", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "VerPlnMan", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgNaoReg", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' VerUserOT and VerUserPT are 15 characters wide, the same width as CodFunCnr in
        ' SistemasFunc and TempMO, and each is followed by a nullable datetime.
        Campos.Add(New Campos With {.NomeCampo = "VerUserOT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatUserOT", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "VerUserPT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatUserPT", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})

        ' All 64 entries go to VerificarTabela under the name TarefasOts, and its Resultado is
        ' returned as is.
        Return VerificarTabela(TipoBD, "TarefasOts", Campos)
    End Function

    ''' <summary>
    ''' Builds TempMO from four nullable columns, none with ChavePrimaria set, so the layout
    ''' declares no key and nothing in it rules out repeated rows.
    ''' </summary>
    Private Function VerificarTabelaTempMO(ByVal TipoBD As String) As Resultado
        ' Estrutura da tabela
        Dim Campos As New List(Of Campos)
        ' CodFunCnr (15) and CodOrdClb (12) use the same sizes as in SistemasFunc and TarefasOts,
        ' so values taken from those tables fit here unchanged.
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        ' DatIniApt and DatFimApt are both nullable datetimes, and nothing in this layout requires
        ' the start to come before the end.
        Campos.Add(New Campos With {.NomeCampo = "DatIniApt", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatFimApt", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})

        ' Returns VerificarTabela's result for TempMO directly, with no follow-up statement.
        Return VerificarTabela(TipoBD, "TempMO", Campos)
    End Function
#End Region

End Class
