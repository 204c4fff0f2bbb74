' Resolves keys held in record objects into their stored descriptions, with one loader per kind of
' record and one function that builds an autocomplete list from Orgaos. Each loader takes its
' record ByRef. When the key is empty it clears the record and runs no query. Otherwise it builds
' a SQL string with the key passed through Versao.FixString, runs it with BDSelect and copies the
' first row into the record. A missing row, or an exception while reading that is shown in the
' Erro dialog, leaves ExecSelect False, and the record is then blanked with a "<-->" marker.
' Lookups of language-dependent columns take Idioma from Properties and let DscParam choose the
' column and read its value.
Option Strict Off
Option Explicit On

Imports WindowsControl

Partial Public Class Parametros
	
	''' <summary>
	''' Looks up the description in Repro for Reg.CodMotRepro and sets Texto to "code -
	''' description".
	''' </summary>
	Public Sub CarregarMotRepro(ByRef Reg As MotRepro)
		
		Dim Sql As String = String.Empty
		Dim Versao As New Functions With {.Produto = Produto}
		
		' vai ler a tabela
		Dim ExecSelect As Boolean = False
		
		' Nothing and "" both count as empty and are normalised to "". ExecSelect is set True here
		' only to skip both the query and the failure reset, so an empty key ends with Texto ""
		' while an unknown key ends with "<-->".
		If String.IsNullOrEmpty(Reg.CodMotRepro) Then
			Reg.CodMotRepro = ""
			Reg.DscMotRepro = ""
			Reg.Texto = ""
			ExecSelect = True
		End If
		
		If Not ExecSelect Then
			Sql = "SELECT DscRepro_ FROM Repro WHERE CodRepro_ = '" & Versao.FixString(Reg.CodMotRepro) & "'"
			
			Using DrMotRep As DataSet = Versao.BDSelect(Sql)
				
				' With Option Strict Off the integer counts are read as Booleans, so zero tables
				' or zero rows skip the read and leave ExecSelect False.
				If DrMotRep.Tables.Count Then
					If DrMotRep.Tables(0).Rows.Count Then
						Try
							With DrMotRep.Tables(0).Rows(0)
								
								' A NULL description is stored as "", so code R1 with no
								' description gives Texto "R1 - ".
								Reg.DscMotRepro = If(Not .IsNull("DscRepro_"), .Item("DscRepro_"), "")
								Reg.Texto = Reg.CodMotRepro + " - " + Reg.DscMotRepro
								
							End With
							
							' esta leitura foi sucedida
							ExecSelect = True
							
						Catch ex As Exception
							
							' The message is shown modally and the exception is not rethrown.
							' Control reaches the reset below with ExecSelect still False, because
							' the flag is only set after the whole row has been read.
							Dim Erro As New Erro With {.Produto = Produto}
							Erro.CodErro.Text = ex.Message
							Erro.ShowDialog()
							
						End Try
						
					End If
					
				End If
				
				DrMotRep.Clear()
				
			End Using
			
		End If
		
		If Not ExecSelect Then
			Reg.CodMotRepro = ""
			Reg.DscMotRepro = ""
			Reg.Texto = "<-->"
		End If
		
	End Sub
	
	''' <summary>
	''' Resolves an Orgaos entry from the text in Reg.DscOrgao, within the object type in
	''' Reg.CodTipoObjecto, and returns UltAptOrg in Reg.CodIntOrgao. It sets no Texto. On an empty
	''' key the fields are cleared. On no match DscOrgao itself is replaced by "&lt;--&gt;",
	''' CodTipoObjecto is cleared and CodIntOrgao becomes -1.
	''' </summary>
	Public Sub CarregarOrgao(ByRef Reg As Orgao)
		
		Dim Sql As String = String.Empty
		Dim Versao As New Functions With {.Produto = Produto}
		Dim Prp As New Properties With {.Produto = Produto}
		Dim Idioma As Integer = Prp.Idioma
		
		' vai ler a tabela
		Dim ExecSelect As Boolean = False
		
		If String.IsNullOrEmpty(Reg.DscOrgao) Then
			Reg.CodIntOrgao = -1
			Reg.CodTipoObjecto = ""
			Reg.DscOrgao = ""
			ExecSelect = True
		End If
		
		If Not ExecSelect Then
			' Idioma picks a second column that may also match the text, so the entry is found
			' through that column as well as through CodOrgao_. Idioma 2, and any value outside 0
			' to 20, compares CodOrgao_ alone. For Idioma 4 and text X the condition is AND
			' (CodOrgao_ = 'X' OR CodOrgaoFR = 'X').
			If Idioma = 0 Then
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoEN = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 1 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoES = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 2 Then 
				Sql = "AND CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "'"
			ElseIf Idioma = 3 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoRO = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 4 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoFR = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 5 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoBR = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 6 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoRU = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 7 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoVN = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 8 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoIT = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 9 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoCZ = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 10 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoPL = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 11 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoNO = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 12 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoTH = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 13 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoDE = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 14 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoCN = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 15 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoSA = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 16 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoNL = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 17 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoHU = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 18 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoHR = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 19 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoBA = '" & Versao.FixString(Reg.DscOrgao) & "')"
			ElseIf Idioma = 20 Then 
				Sql = "AND (CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "' OR CodOrgaoSR = '" & Versao.FixString(Reg.DscOrgao) & "')"
			Else
				Sql = "AND CodOrgao_ = '" & Versao.FixString(Reg.DscOrgao) & "'"
			End If
			' The language condition is appended after the object-type filter, which is why every
			' branch above starts with AND.
			Sql = "SELECT UltAptOrg FROM Orgaos WHERE CodTipObj = '" & Versao.FixString(Reg.CodTipoObjecto) & "' " & Sql
			
			Using DrOrgao As DataSet = Versao.BDSelect(Sql)
				
				If DrOrgao.Tables.Count Then
					If DrOrgao.Tables(0).Rows.Count Then
						Try
							
							With DrOrgao.Tables(0).Rows(0)
								' Only the first matching row is read. A NULL UltAptOrg gives -1,
								' the same value used for an empty or unknown entry.
								Reg.CodIntOrgao = If(Not .IsNull("UltAptOrg"), .Item("UltAptOrg"), -1)
							End With
							
							' esta leitura foi sucedida
							ExecSelect = True
							
						Catch ex As Exception
							
							Dim Erro As New Erro With {.Produto = Produto}
							Erro.CodErro.Text = ex.Message
							Erro.ShowDialog()
							
						End Try
						
					End If
					
				End If
				
				DrOrgao.Clear()
				
			End Using
			
		End If
		
		If Not ExecSelect Then
			Reg.CodIntOrgao = -1
			Reg.CodTipoObjecto = ""
			Reg.DscOrgao = "<-->"
		End If
		
	End Sub
	
	''' <summary>
	''' Builds autocomplete entries from every Orgaos row of the given object type, reading the name
	''' column that DscParam chooses for Idioma. Each entry uses the name both as its text and as
	''' its only match keyword. Duplicate names are kept.
	''' </summary>
	Public Function CarregarOrgaos(ByVal CodTipoObjecto As String) As AutoCompleteEntryCollection
		
		Dim Sql As String = String.Empty
		Dim Versao As New Functions With {.Produto = Produto}
		Dim Colec As New AutoCompleteEntryCollection
		
		Dim Prp As New Properties With {.Produto = Produto}
		Dim Idioma As Integer = Prp.Idioma
		
		Dim Alist As New List(Of String)
		
		Sql = "SELECT  " & DscParam.DscOrgao(Idioma) & " FROM Orgaos WHERE CodTipObj = '" & Versao.FixString(CodTipoObjecto) & "'"
		
		Using DrOrgao As DataSet = Versao.BDSelect(Sql)
			
			If DrOrgao.Tables.Count Then
				' Any exception while reading rows is swallowed without a message, so names
				' gathered before the failure are still returned. With no table at all the
				' collection comes back empty.
				Try
					For Each Dr As DataRow In DrOrgao.Tables(0).Rows
						Alist.Add(DscParam.DscOrgao(Dr, Idioma, False))
					Next
					
				Catch ex As Exception
				End Try
			End If
			
			DrOrgao.Clear()
			
		End Using
		
		' Sorting uses the default string comparison, so entries appear alphabetically whatever
		' the row order. Empty names are dropped after sorting.
		Alist.Sort()
		
		For Each Obra As String In Alist
			If Obra <> String.Empty Then
				Colec.Add(New AutoCompleteEntry(Obra, New [String]() {Obra}))
			End If
		Next
		
		Alist.Clear()
		Return Colec
		
	End Function
	
	''' <summary>
	''' Looks up the description and unit in ParamLeitura for Reg.CodParamLeitura. The unit is not
	''' part of Texto. A NULL in either column becomes "".
	''' </summary>
	Public Sub CarregarParamLeitura(ByRef Reg As ParamLeitura)
		
		Dim Sql As String = String.Empty
		Dim Versao As New Functions With {.Produto = Produto}
		
		' vai ler a tabela
		Dim ExecSelect As Boolean = False
		
		If String.IsNullOrEmpty(Reg.CodParamLeitura) Then
			Reg.CodParamLeitura = ""
			Reg.DscParamLeitura = ""
			Reg.UndParamLeitura = ""
			Reg.Texto = ""
			ExecSelect = True
		End If
		
		If Not ExecSelect Then
			Sql = "SELECT DscPonto_, UndPonto_ FROM ParamLeitura WHERE CodPonto_ = '" & Versao.FixString(Reg.CodParamLeitura) & "'"
			
			Using DrParamL As DataSet = Versao.BDSelect(Sql)
				
				If DrParamL.Tables.Count Then
					If DrParamL.Tables(0).Rows.Count Then
						Try
							With DrParamL.Tables(0).Rows(0)
								
								Reg.DscParamLeitura = If(Not .IsNull("DscPonto_"), .Item("DscPonto_"), "")
								Reg.Texto = Reg.CodParamLeitura + " - " + Reg.DscParamLeitura
								
								Reg.UndParamLeitura = If(Not .IsNull("UndPonto_"), .Item("UndPonto_"), "")
								
							End With
							
							' esta leitura foi sucedida
							ExecSelect = True
							
						Catch ex As Exception
							
							Dim Erro As New Erro With {.Produto = Produto}
							Erro.CodErro.Text = ex.Message
							Erro.ShowDialog()
							
						End Try
						
					End If
					
				End If
				
				DrParamL.Clear()
				
			End Using
			
		End If
		
		If Not ExecSelect Then
			Reg.CodParamLeitura = ""
			Reg.DscParamLeitura = ""
			Reg.UndParamLeitura = ""
			Reg.Texto = "<-->"
		End If
		
	End Sub
	
	''' <summary>
	''' Looks up the title of the request in PTs. On success Reg.NroPedido is rewritten in the same
	''' padded form the query used, so "42" comes back as "00042" and Texto becomes "00042 - "
	''' followed by the title. On failure NroPedido and TitPedido are both cleared.
	''' </summary>
	Public Sub CarregarPedidoMan(ByRef Reg As PedidoMan)
		
		Dim Sql As String = String.Empty
		Dim Versao As New Functions With {.Produto = Produto}
		
		' vai ler a tabela
		Dim ExecSelect As Boolean = False
		
		If String.IsNullOrEmpty(Reg.NroPedido) Then
			Reg.NroPedido = ""
			Reg.TitPedido = ""
			Reg.Texto = ""
			ExecSelect = True
		End If
		
		If Not ExecSelect Then
			' A numeric request number is padded to five digits before the lookup, so "42"
			' searches for "00042". Longer numbers keep all their digits; text that is not a whole
			' number in the Integer range is searched as typed.
			Sql = "SELECT DscPedTrb FROM PTs WHERE NroPedTrb = '" & Versao.FixString(If(Integer.TryParse(Reg.NroPedido, Nothing), CInt(Reg.NroPedido).ToString("00000"), Reg.NroPedido)) & "'"
			
			Using DrPedido As DataSet = Versao.BDSelect(Sql)
				
				If DrPedido.Tables.Count Then
					If DrPedido.Tables(0).Rows.Count Then
						Try
							With DrPedido.Tables(0).Rows(0)
								
								' The padding is recomputed from the unchanged input rather than
								' carried over from the query, and it is applied only after a row
								' has been found.
								Reg.NroPedido = If(Integer.TryParse(Reg.NroPedido, Nothing), CInt(Reg.NroPedido).ToString("00000"), Reg.NroPedido)
								Reg.TitPedido = If(Not .IsNull("DscPedTrb"), .Item("DscPedTrb"), "")
								
								Reg.Texto = Reg.NroPedido + " - " + Reg.TitPedido
								
							End With
							
							' esta leitura foi sucedida
							ExecSelect = True
							
						Catch ex As Exception
							
							Dim Erro As New Erro With {.Produto = Produto}
							Erro.CodErro.Text = ex.Message
							Erro.ShowDialog()
							
						End Try
						
					End If
					
				End If
				
				DrPedido.Clear()
				
			End Using
			
		End If
		
		If Not ExecSelect Then
			Reg.NroPedido = ""
			Reg.TitPedido = ""
			Reg.Texto = "<-->"
		End If
		
	End Sub
	
	''' <summary>
	''' Looks up an account in Conta. With Apontamento True, the default, the account is accepted
	''' only when FlgGestao is "S". Any other value leaves ExecSelect False, so the final reset
	''' wipes the parent and description filled in below and Texto becomes "&lt;--&gt;". With
	''' Apontamento False every account found is accepted, and Reg.Apontamento records whether
	''' FlgGestao is "S".
	''' </summary>
	Public Sub CarregarRubrica(ByRef Reg As Rubrica, Optional ByRef Apontamento As Boolean = True)
		
		Dim Sql As String = String.Empty
		Dim Versao As New Functions With {.Produto = Produto}
		Dim Prp As New Properties With {.Produto = Produto}
		Dim Idioma As Integer = Prp.Idioma
		
		' vai ler a tabela
		Dim ExecSelect As Boolean = False
		
		If String.IsNullOrEmpty(Reg.CodRubrica) Then
			Reg.Apontamento = False
			Reg.CodRubrica = ""
			Reg.CodRubricaPai = ""
			Reg.DscRubrica = ""
			Reg.Texto = ""
			ExecSelect = True
		End If
		
		If Not ExecSelect Then
			' DscParam.DscRubrica(Idioma) supplies the language-dependent description column for
			' the select list. Its row overload below reads that choice back out of the row.
			Sql = "SELECT " & DscParam.DscRubrica(Idioma) & ", FlgGestao, CodConPai FROM Conta WHERE CodConta_ = '" & Versao.FixString(Reg.CodRubrica) & "'"
			
			Using DrRubrica As DataSet = Versao.BDSelect(Sql)
				
				If DrRubrica.Tables.Count Then
					If DrRubrica.Tables(0).Rows.Count Then
						Try
							With DrRubrica.Tables(0).Rows(0)
								
								' IsNull is tested first, so AndAlso never compares a NULL
								' FlgGestao with "S".
								If Apontamento AndAlso Not .IsNull("FlgGestao") AndAlso .Item("FlgGestao") = "S" Then
									Reg.Apontamento = True
									ExecSelect = True
									
								ElseIf Not Apontamento Then 
									Reg.Apontamento = If(Not .IsNull("FlgGestao") AndAlso .Item("FlgGestao") = "S", True, False)
									ExecSelect = True
								End If
								
								Reg.CodRubricaPai = If(Not .IsNull("CodConPai"), .Item("CodConPai"), "")
								Reg.DscRubrica = DscParam.DscRubrica(DrRubrica.Tables(0).Rows(0), Idioma, False)
								Reg.Texto = Reg.CodRubrica + " - " + Reg.DscRubrica
								
							End With
							
						Catch ex As Exception
							
							Dim Erro As New Erro With {.Produto = Produto}
							Erro.CodErro.Text = ex.Message
							Erro.ShowDialog()
							
						End Try
						
					End If
					
				End If
				
				DrRubrica.Clear()
				
			End Using
			
		End If
		
		If Not ExecSelect Then
			Reg.Apontamento = False
			Reg.CodRubrica = ""
			Reg.CodRubricaPai = ""
			Reg.DscRubrica = ""
			Reg.Texto = "<-->"
		End If
		
	End Sub
	
	
	''' <summary>
	''' Looks up Reg.CodSintoma in Sintomas. DscParam chooses the description column for Idioma, and
	''' its row overload turns the selected row into the description text.
	''' </summary>
	Public Sub CarregarSintoma(ByRef Reg As Sintoma)
		
		Dim Sql As String
		Dim Versao As New Functions With {.Produto = Produto}
		Dim Prp As New Properties With {.Produto = Produto}
		Dim Idioma As Integer = Prp.Idioma
		
		' vai ler a tabela
		Dim ExecSelect As Boolean = False
		
		If String.IsNullOrEmpty(Reg.CodSintoma) Then
			
			Reg.CodSintoma = ""
			Reg.DscSintoma = ""
			Reg.Texto = ""
			ExecSelect = True
			
		End If
		
		If Not ExecSelect Then
			Sql = "SELECT " & DscParam.DscSintoma(Idioma) & " FROM Sintomas WHERE CodSintom = '" & Versao.FixString(Reg.CodSintoma) & "'"
			
			Using DrSintoma As DataSet = Versao.BDSelect(Sql)
				
				If DrSintoma.Tables.Count Then
					If DrSintoma.Tables(0).Rows.Count Then
						Try
							
							Reg.DscSintoma = DscParam.DscSintoma(DrSintoma.Tables(0).Rows(0), Idioma, False)
							Reg.Texto = Reg.CodSintoma + " - " + Reg.DscSintoma
							
							' esta leitura foi sucedida
							ExecSelect = True
							
						Catch ex As Exception
							
							Dim Erro As New Erro With {.Produto = Produto}
							Erro.CodErro.Text = ex.Message
							Erro.ShowDialog()
							
						End Try
						
					End If
					
				End If
				
				DrSintoma.Clear()
				
			End Using
			
		End If
		
		If Not ExecSelect Then
			Reg.CodSintoma = ""
			Reg.DscSintoma = ""
			Reg.Texto = "<-->"
		End If
		
	End Sub
	
	''' <summary>
	''' Loads a system from Sistemas with no user restriction: parent group, language-dependent
	''' description and two flags. Indisponivel copies IndSistem. Inactivo is the negation of
	''' FlgActivo, so FlgActivo True gives Inactivo False. A NULL in either column leaves that flag
	''' False.
	''' </summary>
	Public Sub CarregarSistema(ByRef Reg As Sistema)
		
		Dim Sql As String = String.Empty
		Dim Versao As New Functions With {.Produto = Produto}
		Dim Prp As New Properties With {.Produto = Produto}
		Dim Idioma As Integer = Prp.Idioma
		
		' vai ler a tabela
		Dim ExecSelect As Boolean = False
		
		If String.IsNullOrEmpty(Reg.CodSistema) Then
			Reg.CodSistema = ""
			Reg.CodSistemaPai = ""
			Reg.DscSistema = ""
			Reg.Inactivo = False
			Reg.Indisponivel = False
			Reg.Texto = ""
			ExecSelect = True
		End If
		
		If Not ExecSelect Then
			Sql = "SELECT Sistemas.CodGraGrp, " & DscParam.DscSistema(Idioma) & ", Sistemas.IndSistem, Sistemas.FlgActivo " & "FROM Sistemas WHERE Sistemas.CodSistem = '" & Versao.FixString(Reg.CodSistema) & "'"
			
			Using DrSistema As DataSet = Versao.BDSelect(Sql)
				
				If DrSistema.Tables.Count Then
					If DrSistema.Tables(0).Rows.Count Then
						Try
							With DrSistema.Tables(0).Rows(0)
								
								Reg.CodSistemaPai = If(Not .IsNull("CodGraGrp"), .Item("CodGraGrp"), "")
								Reg.DscSistema = DscParam.DscSistema(DrSistema.Tables(0).Rows(0), Idioma, False)
								Reg.Texto = Reg.CodSistema + " - " + Reg.DscSistema
								
								Reg.Indisponivel = If(Not .IsNull("IndSistem"), .Item("IndSistem"), False)
								Reg.Inactivo = If(Not .IsNull("FlgActivo"), Not CBool(.Item("FlgActivo")), False)
								
							End With
							
							' esta leitura foi sucedida
							ExecSelect = True
							
						Catch ex As Exception
							
							Dim Erro As New Erro With {.Produto = Produto}
							Erro.CodErro.Text = ex.Message
							Erro.ShowDialog()
							
						End Try
						
						
					End If
					
				End If
				
				DrSistema.Clear() 
				
			End Using
			
		End If
		
		If Not ExecSelect Then
			Reg.CodSistema = ""
			Reg.CodSistemaPai = ""
			Reg.DscSistema = ""
			Reg.Inactivo = False
			Reg.Indisponivel = False
			Reg.Texto = "<-->"
		End If
		
	End Sub
	
	''' <summary>
	''' Loads a system as the other overload does. When the user has systems assigned, meaning
	''' NroSistemas is non-zero and read as a Boolean under Option Strict Off, only a system linked
	''' to that user in SistemasFunc is accepted.
	''' </summary>
	Public Sub CarregarSistema(ByRef Reg As Sistema, ByVal Utilizador As Funcionario)
		
		Dim Sql As String = String.Empty
		Dim Versao As New Functions With {.Produto = Produto}
		Dim Prp As New Properties With {.Produto = Produto}
		Dim Idioma As Integer = Prp.Idioma
		
		' vai ler a tabela
		Dim ExecSelect As Boolean = False
		
		If String.IsNullOrEmpty(Reg.CodSistema) Then
			Reg.CodSistema = ""
			Reg.CodSistemaPai = ""
			Reg.DscSistema = ""
			Reg.Inactivo = False
			Reg.Indisponivel = False
			Reg.Texto = ""
			ExecSelect = True
		End If
		
		If Not ExecSelect Then
			If Utilizador.NroSistemas Then
				' The join is LEFT, but the WHERE tests on SistemasFunc columns discard rows with
				' no link. A system not assigned to this user therefore finds no row and ends as
				' "<-->".
				Sql = "SELECT Sistemas.CodGraGrp, " & DscParam.DscSistema(Idioma) & ", Sistemas.IndSistem, Sistemas.FlgActivo FROM " & "(Sistemas LEFT JOIN SistemasFunc ON Sistemas.CodSistem = SistemasFunc.CodSistem) WHERE SistemasFunc.CodFunCnr = '" & Versao.FixString(Utilizador.CodFuncionario) & "' AND SistemasFunc.CodSistem = '" & Versao.FixString(Reg.CodSistema) & "' "
				
				Using DrSistema As DataSet = Versao.BDSelect(Sql)
					
					If DrSistema.Tables.Count Then
						If DrSistema.Tables(0).Rows.Count Then
							Try
								With DrSistema.Tables(0).Rows(0)
									
									Reg.CodSistemaPai = If(Not .IsNull("CodGraGrp"), .Item("CodGraGrp"), "")
									Reg.DscSistema = DscParam.DscSistema(DrSistema.Tables(0).Rows(0), Idioma, False)
									Reg.Texto = Reg.CodSistema + " - " + Reg.DscSistema
									
									Reg.Indisponivel = If(Not .IsNull("IndSistem"), .Item("IndSistem"), False)
									Reg.Inactivo = If(Not .IsNull("FlgActivo"), Not CBool(.Item("FlgActivo")), False)
									
								End With
								
								' esta leitura foi sucedida
								ExecSelect = True
								
							Catch ex As Exception
								
								Dim Erro As New Erro With {.Produto = Produto}
								Erro.CodErro.Text = ex.Message
								Erro.ShowDialog()
								
							End Try
							
							
						End If
						
					End If
					
					DrSistema.Clear() 
				End Using
				
			Else
				' A user with no assigned systems gets the unrestricted lookup, which does its own
				' reset on failure. ExecSelect is set True here so the reset below cannot wipe a
				' result that overload has loaded.
				CarregarSistema(Reg)
				ExecSelect = True
			End If
			
		End If
		
		If Not ExecSelect Then
			Reg.CodSistema = ""
			Reg.CodSistemaPai = ""
			Reg.DscSistema = ""
			Reg.Inactivo = False
			Reg.Indisponivel = False
			Reg.Texto = "<-->"
		End If
		
	End Sub
	
	''' <summary>
	''' Looks up Reg.CodTipoDocumento in TipMovimento, along with its document kind and two
	''' reference texts. The empty-key and failure paths set TipoDocumento to 1, but a found row
	''' with a NULL CodTipDoc gives 0. A TipoDocumento of 0 therefore only appears after a
	''' successful read.
	''' </summary>
	Public Sub CarregarTipoDocumento(ByRef Reg As TipoDocumento)
		
		Dim Sql As String = String.Empty
		Dim Versao As New Functions With {.Produto = Produto}
		Dim Prp As New Properties With {.Produto = Produto}
		Dim Idioma As Integer = Prp.Idioma
		
		' vai ler a tabela
		Dim ExecSelect As Boolean = False
		
		If String.IsNullOrEmpty(Reg.CodTipoDocumento) Then
			Reg.CodTipoDocumento = ""
			Reg.DscTipoDocumento = ""
			Reg.Texto = ""
			Reg.TipoDocumento = 1
			Reg.TxtRef01 = ""
			Reg.TxtRef02 = ""
			ExecSelect = True
		End If
		
		If Not ExecSelect Then
			Sql = "SELECT " & DscParam.DscTipDocumento(Idioma) & ", CodTipDoc, TxtRef01_, TxtRef02_ " & "FROM TipMovimento WHERE CodTipMov = '" & Versao.FixString(Reg.CodTipoDocumento) & "'"
			
			Using DrDocumento As DataSet = Versao.BDSelect(Sql)
				
				If DrDocumento.Tables.Count Then
					If DrDocumento.Tables(0).Rows.Count Then
						Try
							
							' The description is read through DscParam before the With block,
							' because its column depends on Idioma while the other three columns
							' have fixed names.
							Reg.DscTipoDocumento = DscParam.DscTipDocumento(DrDocumento.Tables(0).Rows(0), Idioma, False)
							Reg.Texto = Reg.CodTipoDocumento + " - " + Reg.DscTipoDocumento
							
							With DrDocumento.Tables(0).Rows(0)
								
								Reg.TipoDocumento = If(Not .IsNull("CodTipDoc"), .Item("CodTipDoc"), 0)
								Reg.TxtRef01 = If(Not .IsNull("TxtRef01_"), .Item("TxtRef01_"), "")
								Reg.TxtRef02 = If(Not .IsNull("TxtRef02_"), .Item("TxtRef02_"), "")
								
							End With
							
							' esta leitura foi sucedida
							ExecSelect = True
							
						Catch ex As Exception
							
							Dim Erro As New Erro With {.Produto = Produto}
							Erro.CodErro.Text = ex.Message
							Erro.ShowDialog()
							
						End Try
						
					End If
					
				End If
				
				DrDocumento.Clear() 
			End Using
			
		End If
		
		If Not ExecSelect Then
			Reg.CodTipoDocumento = ""
			Reg.DscTipoDocumento = ""
			Reg.Texto = "<-->"
			Reg.TipoDocumento = 1
			Reg.TxtRef01 = ""
			Reg.TxtRef02 = ""
		End If
		
	End Sub
	
	''' <summary>
	''' Looks up Reg.CodTipoEncomenda in TiposReq and builds Texto from DscTipRqc. A NULL
	''' description becomes "".
	''' </summary>
	Public Sub CarregarTipoEncomenda(ByRef Reg As TipoEncomenda)
		
		Dim Sql As String = String.Empty
		Dim Versao As New Functions With {.Produto = Produto}
		
		' vai ler a tabela
		Dim ExecSelect As Boolean = False
		
		If String.IsNullOrEmpty(Reg.CodTipoEncomenda) Then
			Reg.CodTipoEncomenda = ""
			Reg.DscTipoEncomenda = ""
			Reg.Texto = ""
			ExecSelect = True
		End If
		
		If Not ExecSelect Then
			Sql = "SELECT DscTipRqc FROM TiposReq WHERE CodTipRqc = '" & Versao.FixString(Reg.CodTipoEncomenda) & "'"
			
			Using DrTipEncom As DataSet = Versao.BDSelect(Sql)
				
				If DrTipEncom.Tables.Count Then
					If DrTipEncom.Tables(0).Rows.Count Then
						Try
							With DrTipEncom.Tables(0).Rows(0)
								
								Reg.DscTipoEncomenda = If(Not .IsNull("DscTipRqc"), .Item("DscTipRqc"), "")
								Reg.Texto = Reg.CodTipoEncomenda + " - " + Reg.DscTipoEncomenda
								
							End With
							
							' esta leitura foi sucedida
							ExecSelect = True
							
						Catch ex As Exception
							
							Dim Erro As New Erro With {.Produto = Produto}
							Erro.CodErro.Text = ex.Message
							Erro.ShowDialog()
							
						End Try
						
					End If
					
				End If
				
				DrTipEncom.Clear()
				
			End Using
			
		End If
		
		If Not ExecSelect Then
			Reg.CodTipoEncomenda = ""
			Reg.DscTipoEncomenda = ""
			Reg.Texto = "<-->"
		End If
		
	End Sub
	
	''' <summary>
	''' Looks up Reg.CodTipoManut in TipManut. As in CarregarSintoma, both the description column
	''' and its value come from DscParam for the current Idioma.
	''' </summary>
	Public Sub CarregarTipoManutencao(ByRef Reg As TipoManut)
		
		Dim Sql As String
		Dim Versao As New Functions With {.Produto = Produto}
		Dim Prp As New Properties With {.Produto = Produto}
		Dim Idioma As Integer = Prp.Idioma
		
		' vai ler a tabela
		Dim ExecSelect As Boolean = False
		
		If String.IsNullOrEmpty(Reg.CodTipoManut) Then
			Reg.CodTipoManut = ""
			Reg.DscTipoManut = ""
			Reg.Texto = ""
			ExecSelect = True
		End If
		
		If Not ExecSelect Then
			Sql = "SELECT " & DscParam.DscTipManut(Idioma) & " FROM TipManut WHERE CodTipMan = '" & Versao.FixString(Reg.CodTipoManut) & "'"
			
			Using DrTipo As DataSet = Versao.BDSelect(Sql)
				
				If DrTipo.Tables.Count Then
					If DrTipo.Tables(0).Rows.Count Then
						Try
							
							Reg.DscTipoManut = DscParam.DscTipManut(DrTipo.Tables(0).Rows(0), Idioma, False)
							Reg.Texto = Reg.CodTipoManut + " - " + Reg.DscTipoManut
							
							' esta leitura foi sucedida
							ExecSelect = True
							
						Catch ex As Exception
							
							Dim Erro As New Erro With {.Produto = Produto}
							Erro.CodErro.Text = ex.Message
							Erro.ShowDialog()
							
						End Try
						
					End If
					
				End If
				
				DrTipo.Clear()
				
			End Using
			
		End If
		
		If Not ExecSelect Then
			Reg.CodTipoManut = ""
			Reg.DscTipoManut = ""
			Reg.Texto = "<-->"
		End If
		
	End Sub
	
End Class
