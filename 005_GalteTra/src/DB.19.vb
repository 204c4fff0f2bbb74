' Describes the expected layout of a series of tables as lists of Campos entries, and hands each
' list to VerificarTabela along with the database type string. Every function builds a fresh
' List(Of Campos) and adds any key columns first, with IsNull False and ChavePrimaria True. It
' then adds nullable data columns and returns the Resultado from VerificarTabela without
' inspecting it. Fixed-size types such as int, bit, datetime, float and smallint always carry
' Tamanho 0, while nvarchar entries carry a character length. The functions keep no state of their
' own and call nothing but VerificarTabela, so changing a table means editing only its Campos
' entries.
Partial Public Class DB

#Region "Tabela TempoReq"
	
	''' <summary>
	''' Builds the TempoReq layout of 30 entries: the single int key UltAptTmp followed by 29
	''' nullable columns. It passes them under the table name TempoReq and returns VerificarTabela's
	''' Resultado as is. TipoBD is not read here; it is only forwarded.
	''' </summary>
	Private Function VerificarTabelaTempoReq(ByVal TipoBD As String) As Resultado
		' Método que verifica a tabela TempoReq
		' Parâmetros: TipoBD - String com o tipo da base
		' Retorno: Resultado - Tipo Resultado com o resultado da verificação
		
		' Declaração de variáveis
		Dim Colunas As New List(Of Campos)
		
		' Adiciona os campos de chave da tabela
		Colunas.Add(New Campos With {.NomeCampo = "UltAptTmp", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})

		' Adiciona as colunas de dados
		Colunas.Add(New Campos With {.NomeCampo = "UltPaiTmp", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
		' CodTipReg is declared as nvarchar with Tamanho 1, the smallest text length anywhere in
		' this file; the other nvarchar lengths used are 3, 5, 15, 20, 30 and 50.
		Colunas.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
		' CodObjeto takes length 30, the same length the description entries in TipManut,
		' TipMovimento and TipObjeto use.
		Colunas.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		' CodSistem is the widest nvarchar in TempoReq at 50; its length ties with DscTipPrj in
		' TiposProj.
		Colunas.Add(New Campos With {.NomeCampo = "CodSistem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
		' DatAptTmp is the first datetime entry and sits at position 6 of 30, just before the two
		' bit flags FlgAptTmp and FixAptTmp at positions 7 and 8.
		Colunas.Add(New Campos With {.NomeCampo = "DatAptTmp", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "FlgAptTmp", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
		' FixAptTmp closes the eight leading entries; everything from the next line to DomTmpVal
		' belongs to the repeated groups.
		Colunas.Add(New Campos With {.NomeCampo = "FixAptTmp", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
		' From here the list repeats one three-entry pattern seven times under the prefixes Seg,
		' Ter, Qua, Qui, Sex, Sab and Dom. Each group is a datetime ending in Ini, a datetime
		' ending in Fim and a float ending in Val. Adding or removing a group means touching all
		' three of its entries.
		Colunas.Add(New Campos With {.NomeCampo = "SegTmpIni", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "SegTmpFim", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
		' SegTmpVal is the float that closes the first group; that group fills positions 9, 10 and
		' 11, so the Ter group starts at 12.
		Colunas.Add(New Campos With {.NomeCampo = "SegTmpVal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "TerTmpIni", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "TerTmpFim", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
		' TerTmpVal closes the second group at position 14. Each later group moves three positions
		' on, so the Dom group ends at 29.
		Colunas.Add(New Campos With {.NomeCampo = "TerTmpVal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "QuaTmpIni", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "QuaTmpFim", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
		' QuaTmpVal ends the third group at position 17.
		Colunas.Add(New Campos With {.NomeCampo = "QuaTmpVal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "QuiTmpIni", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "QuiTmpFim", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
		' QuiTmpVal ends the fourth group at position 20.
		Colunas.Add(New Campos With {.NomeCampo = "QuiTmpVal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "SexTmpIni", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "SexTmpFim", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
		' SexTmpVal ends the fifth group at position 23.
		Colunas.Add(New Campos With {.NomeCampo = "SexTmpVal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "SabTmpIni", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "SabTmpFim", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
		' SabTmpVal ends the sixth group at position 26.
		Colunas.Add(New Campos With {.NomeCampo = "SabTmpVal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DomTmpIni", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DomTmpFim", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
		' DomTmpVal ends the last group at position 29, leaving one entry to come.
		Colunas.Add(New Campos With {.NomeCampo = "DomTmpVal", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
		' ValTmpSem closes the list as the 30th entry, a lone float outside the seven groups: 8
		' leading entries plus 7 × 3 group entries plus 1 gives 30.
		Colunas.Add(New Campos With {.NomeCampo = "ValTmpSem", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
		
		' Verifica a tabela TempoReq
		Return VerificarTabela(TipoBD, "TempoReq", Colunas)
		
	End Function

#End Region


#Region "Tabela TipManut"
	
	''' <summary>
	''' Builds the TipManut layout of 25 entries: the key CodTipMan as nvarchar 3, DscTipMan with 20
	''' suffixed variants, two bit flags and ImpTipInd. The list goes to VerificarTabela under the
	''' name TipManut, and its Resultado is returned unchanged.
	''' </summary>
	Private Function VerificarTabelaTipManut(ByVal TipoBD As String) As Resultado
		' Método que verifica a tabela TipManut
		' Parâmetros: TipoBD - String com o tipo da base
		' Retorno: Resultado - Tipo Resultado com o resultado da verificação
		
		' Declaração de variáveis
		Dim Colunas As New List(Of Campos)
		
		' Adiciona os campos de chave da tabela
		Colunas.Add(New Campos With {.NomeCampo = "CodTipMan", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = True})

		' Adiciona as colunas de dados
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMan", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		' The 20 suffixed DscTipMan entries, from BA to VN, all copy DscTipMan's definition as
		' nullable nvarchar 30. TipMovimento and TipObjeto use the same 20 suffixes in the same
		' order, so a suffix added here would normally be mirrored there.
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		' The suffix block runs in alphabetical order; keeping that order makes the three parallel
		' blocks in this file easy to compare line by line.
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		' DscTipManVN is the last suffixed entry: 1 unsuffixed plus 20 suffixed gives 21
		' description entries at positions 2 to 22.
		Colunas.Add(New Campos With {.NomeCampo = "DscTipManVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		' FlgPlando and FlgSistem are nullable bit entries with Tamanho 0; FlgSistem appears with
		' the same definition in TiposProj.
		Colunas.Add(New Campos With {.NomeCampo = "FlgPlando", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "FlgSistem", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
		' ImpTipInd is the only entry in this file with Tamanho -1, while every other nvarchar has
		' a positive length, so VerificarTabela receives a distinct length value for this one
		' column.
		Colunas.Add(New Campos With {.NomeCampo = "ImpTipInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
		
		' Verifica a tabela TipManut
		Return VerificarTabela(TipoBD, "TipManut", Colunas)
		
	End Function

#End Region


#Region "Tabela TipMovimento"
	
	''' <summary>
	''' Builds the TipMovimento layout of 25 entries. Its first 22 entries have the same shape as
	''' TipManut's: a key of nvarchar 3, then an unsuffixed description and 20 suffixed ones, all
	''' nvarchar 30. The tail is different: one smallint and two nvarchar 15 entries.
	''' </summary>
	Private Function VerificarTabelaTipMovimento(ByVal TipoBD As String) As Resultado
		' Método que verifica a tabela TipMovimento
		' Parâmetros: TipoBD - String com o tipo da base
		' Retorno: Resultado - Tipo Resultado com o resultado da verificação
		
		' Declaração de variáveis
		Dim Colunas As New List(Of Campos)
		
		' Adiciona os campos de chave da tabela
		Colunas.Add(New Campos With {.NomeCampo = "CodTipMov", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = True})

		' Adiciona as colunas de dados
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMov", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		' The suffixed DscTipMov entries follow the same BA to VN order and the same nullable
		' nvarchar 30 definition as the TipManut block.
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		' DscTipMovVN ends the description run at position 22 of 25.
		Colunas.Add(New Campos With {.NomeCampo = "DscTipMovVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		' CodTipDoc is the only smallint entry in this file; like the other fixed-size types it
		' carries Tamanho 0.
		Colunas.Add(New Campos With {.NomeCampo = "CodTipDoc", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
		' TxtRef01_ and TxtRef02_ are nullable nvarchar 15. The trailing underscore is part of
		' each name string passed on, so a name without it would not match this entry.
		Colunas.Add(New Campos With {.NomeCampo = "TxtRef01_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "TxtRef02_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
		
		' Verifica a tabela TipMovimento
		Return VerificarTabela(TipoBD, "TipMovimento", Colunas)
		
	End Function

#End Region


#Region "Tabela TipObjeto"
	
	''' <summary>
	''' Builds the TipObjeto layout of 62 entries. The key CodTipObj is nvarchar 5, followed by 21
	''' description entries of nvarchar 30 and 40 numbered CarTip entries of nvarchar 20, giving 1 +
	''' 21 + 40 = 62. The list goes to VerificarTabela under the name TipObjeto.
	''' </summary>
	Private Function VerificarTabelaTipObjeto(ByVal TipoBD As String) As Resultado
		' Método que verifica a tabela TipObjeto
		' Parâmetros: TipoBD - String com o tipo da base
		' Retorno: Resultado - Tipo Resultado com o resultado da verificação
		
		' Declaração de variáveis
		Dim Colunas As New List(Of Campos)
		
		' Adiciona os campos de chave da tabela
		Colunas.Add(New Campos With {.NomeCampo = "CodTipObj", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})

		' Adiciona as colunas de dados
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		' The DscTipObj suffix block repeats the BA to VN order used by TipManut and TipMovimento,
		' with the same nullable nvarchar 30 definition.
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		' DscTipObjVN closes the 21 description entries at position 22; the numbered entries fill
		' positions 23 to 62.
		Colunas.Add(New Campos With {.NomeCampo = "DscTipObjVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		' Forty numbered entries from 01_ to 40_ follow, all nullable nvarchar 20. The two-digit
		' number and the trailing underscore belong to each name, so the seventh is CarTip07_, not
		' CarTip7.
		Colunas.Add(New Campos With {.NomeCampo = "CarTip01_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		' Cartip02_ is typed with a lowercase t, unlike its neighbours, and the string is passed
		' to VerificarTabela exactly as written.
		Colunas.Add(New Campos With {.NomeCampo = "Cartip02_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip03_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip04_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip05_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip06_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip07_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip08_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip09_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		' CarTip10_ is the first number with two significant digits; the zero padding before it
		' keeps every name the same width of nine characters.
		Colunas.Add(New Campos With {.NomeCampo = "CarTip10_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip11_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip12_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip13_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip14_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip15_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip16_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip17_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip18_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip19_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		' Cartip20_ is the second entry typed with a lowercase t; it sits at position 42 of 62.
		Colunas.Add(New Campos With {.NomeCampo = "Cartip20_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip21_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip22_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip23_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip24_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip25_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip26_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip27_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip28_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip29_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		' CarTip30_ sits at position 52; with numbering starting at position 23, entry n is always
		' at position 22 + n.
		Colunas.Add(New Campos With {.NomeCampo = "CarTip30_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip31_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip32_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip33_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip34_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip35_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip36_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip37_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip38_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "CarTip39_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		' CarTip40_ ends the numbered run at position 62. The run is written out one line per
		' entry, so extending it means adding lines in the same form.
		Colunas.Add(New Campos With {.NomeCampo = "CarTip40_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		
		' Verifica a tabela TipObjeto
		Return VerificarTabela(TipoBD, "TipObjeto", Colunas)
		
	End Function

#End Region


#Region "Tabela TipObjetoCaract"
	
	''' <summary>
	''' Builds the TipObjetoCaract layout of 23 entries. Two key columns come first, CodTipObj as
	''' nvarchar 5 and CodCarTip as int, followed by 21 nullable description entries of nvarchar 20.
	''' The list goes to VerificarTabela under the name TipObjetoCaract.
	''' </summary>
	Private Function VerificarTabelaTipObjetoCaract(ByVal TipoBD As String) As Resultado
		' Método que verifica a tabela TipObjetoCaract
		' Parâmetros: TipoBD - String com o tipo da base
		' Retorno: Resultado - Tipo Resultado com o resultado da verificação
		
		' Declaração de variáveis
		Dim Colunas As New List(Of Campos)
		
		' Adiciona os campos de chave da tabela
		Colunas.Add(New Campos With {.NomeCampo = "CodTipObj", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
		' CodCarTip also has IsNull False and ChavePrimaria True, so this list declares a
		' two-column key. CodTipObj keeps the same nvarchar 5 definition it has as TipObjeto's
		' key.
		Colunas.Add(New Campos With {.NomeCampo = "CodCarTip", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})

		' Adiciona as colunas de dados
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		' The description entries here use length 20 rather than the 30 of the other description
		' blocks, matching the length of the numbered CarTip entries in TipObjeto.
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		' The unsuffixed DscCarTip sits between the PL and RO variants at position 17. Elsewhere
		' in this file the unsuffixed description comes first, so a positional comparison across
		' tables would not line up here.
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTip", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		' DscCarTipVN ends the list: 20 suffixed entries plus the unsuffixed DscCarTip make 21,
		' and with the two keys the total is 23.
		Colunas.Add(New Campos With {.NomeCampo = "DscCarTipVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
		
		' Verifica a tabela TipObjetoCaract
		Return VerificarTabela(TipoBD, "TipObjetoCaract", Colunas)
		
	End Function

#End Region


#Region "Tabela TipObjetoCausas"
	
	''' <summary>
	''' Builds the TipObjetoCausas layout from two key entries and no data columns. Both entries are
	''' non-nullable nvarchar 5, and the list goes to VerificarTabela under the name
	''' TipObjetoCausas.
	''' </summary>
	Private Function VerificarTabelaTipObjetoCausas(ByVal TipoBD As String) As Resultado
		' Método que verifica a tabela TipObjetoCausas
		' Parâmetros: TipoBD - String com o tipo da base
		' Retorno: Resultado - Tipo Resultado com o resultado da verificação
		
		' Declaração de variáveis
		Dim Colunas As New List(Of Campos)
		
		' Adiciona os campos de chave da tabela
		Colunas.Add(New Campos With {.NomeCampo = "CodTipObj", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
		' CodCausa_ is the second key column, and its trailing underscore is part of the name.
		' With CodTipObj it forms a two-column key declared entirely by ChavePrimaria True.
		Colunas.Add(New Campos With {.NomeCampo = "CodCausa_", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})

		' Verifica a tabela TipObjetoCausas
		Return VerificarTabela(TipoBD, "TipObjetoCausas", Colunas)
		
	End Function

#End Region


#Region "Tabela TipObjetoSintomas"
	
	''' <summary>
	''' Builds the TipObjetoSintomas layout in the same shape as TipObjetoCausas: two non-nullable
	''' nvarchar 5 key entries and no data columns. The list goes to VerificarTabela under the name
	''' TipObjetoSintomas.
	''' </summary>
	Private Function VerificarTabelaTipObjetoSintomas(ByVal TipoBD As String) As Resultado
		' Método que verifica a tabela TipObjetoSintomas
		' Parâmetros: TipoBD - String com o tipo da base
		' Retorno: Resultado - Tipo Resultado com o resultado da verificação
		
		' Declaração de variáveis
		Dim Colunas As New List(Of Campos)
		
		' Adiciona os campos de chave da tabela
		Colunas.Add(New Campos With {.NomeCampo = "CodTipObj", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
		' CodSintom is the second key column and, unlike CodCausa_, has no trailing underscore;
		' both names are nine characters long.
		Colunas.Add(New Campos With {.NomeCampo = "CodSintom", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})

		' Verifica a tabela TipObjetoSintomas
		Return VerificarTabela(TipoBD, "TipObjetoSintomas", Colunas)
		
	End Function

#End Region


#Region "Tabela TiposOT"
	
	''' <summary>
	''' Builds the TiposOT layout of two entries: the key CodTipClb as nvarchar 5 and the nullable
	''' description DscTipClb as nvarchar 30. The column prefix differs from the table name, which
	''' is passed as the literal TiposOT.
	''' </summary>
	Private Function VerificarTabelaTiposOT(ByVal TipoBD As String) As Resultado
		' Método que verifica a tabela TiposOT
		' Parâmetros: TipoBD - String com o tipo da base
		' Retorno: Resultado - Tipo Resultado com o resultado da verificação
		
		' Declaração de variáveis
		Dim Colunas As New List(Of Campos)
		
		' Adiciona os campos de chave da tabela
		Colunas.Add(New Campos With {.NomeCampo = "CodTipClb", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})

		' Adiciona as colunas de dados
		Colunas.Add(New Campos With {.NomeCampo = "DscTipClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
		
		' Verifica a tabela TiposOT
		Return VerificarTabela(TipoBD, "TiposOT", Colunas)
		
	End Function

#End Region


#Region "Tabela TiposProj"
	
	''' <summary>
	''' Builds the TiposProj layout of five entries, all with IsNull True and ChavePrimaria False.
	''' Unlike every other list in this file, this one declares no key column; CodTipPrj comes first
	''' but is an ordinary nullable entry.
	''' </summary>
	Private Function VerificarTabelaTiposProj(ByVal TipoBD As String) As Resultado
		' Método que verifica a tabela TiposProj
		' Parâmetros: TipoBD - String com o tipo da base
		' Retorno: Resultado - Tipo Resultado com o resultado da verificação
		
		' Declaração de variáveis
		Dim Colunas As New List(Of Campos)
		
		' Adiciona as colunas de dados
		Colunas.Add(New Campos With {.NomeCampo = "CodTipPrj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
		' DscTipPrj is nvarchar 50, longer than the 30 used by the other unsuffixed description
		' entries, and there are no suffixed variants for it.
		Colunas.Add(New Campos With {.NomeCampo = "DscTipPrj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
		' FlgSistem repeats its TipManut definition as a nullable bit with Tamanho 0, so both
		' tables describe the column identically.
		Colunas.Add(New Campos With {.NomeCampo = "FlgSistem", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
		' CodTipTrb uses nvarchar 3, the same length as the CodTipMan and CodTipMov keys.
		Colunas.Add(New Campos With {.NomeCampo = "CodTipTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
		' FlgOrdClb is the last of the five entries and the second bit column in TiposProj; the
		' list order here runs code, description, flag, code, flag.
		Colunas.Add(New Campos With {.NomeCampo = "FlgOrdClb", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
		
		' Verifica a tabela TiposProj
		Return VerificarTabela(TipoBD, "TiposProj", Colunas)
		
	End Function

#End Region


End Class
