' Produces work-order deviation reports, choosing which orders to include from the option buttons
' OpUm (one order), OpSel (the selected orders) and OpTodos (the current condition). The hours and
' record routines load a Crystal report and append a selection clause to it. They can also
' redirect the "ordem" formula and the first sort direction from OrdImprimir, fill the header
' labels and then preview and/or print the report. The planned-deviation routine only sets
' Condicao and FiltroRel on Principal.IndDesProgramados and shows that form. All three read shared
' state: Filtro, Condição, Descritivo and Me.Tag, which tells them which screen opened the form.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Linq
Imports System.ComponentModel
Imports System.Windows.Forms
Imports ObsaRen
Imports GalteTra

Partial Public Class ImprimirOT
	Inherits System.Windows.Forms.Form

#Region "Controlos"
#End Region

#Region "Variáveis de Instância"

	' Aceder a funções externas

	' Aceder a propriedades externas

	' Condições do Imprimir da Ordens de Trabalho
	' --------------------------------------------------------------------------------

#End Region


#Region "Imprimir Relatório de Desvios de Horas Homem"
	''' <summary>
	''' Loads the "OTDes2" report and renders it. It continues only if the document variable is
	''' still set after CarregarRelatorio.
	''' </summary>
	Public Sub ImprimirDesviosHH()
		Dim FiltroP As String = String.Empty

		Dim Imprimir As New ImpRel
		Dim OTDes2 As New ReportDocument

		' Carregar relatório
		' --------------------------------------------------------------------------------
		Call Main.CarregarRelatorio("OTDes2", OTDes2)
		' --------------------------------------------------------------------------------

		If OTDes2 IsNot Nothing Then
			Try
				With OTDes2

					'// definir as condições para o relatório de OT
					If OpUm.Checked = True Then
						' The clause starts with "AND", so it extends the selection formula the
						' report already holds. The order code taken from OpUm.Tag goes through
						' FixString before it is wrapped in single quotes.
						.RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = " & "'" & Funções.FixString(OpUm.Tag) & "' "
						If Me.Tag = "Pedidos" Then
							FiltroP = Funções.FixString(Filtro)
							' The label is later wrapped in quotes as a Crystal string, so each CR
							' becomes a string concatenation. For example "A" CR LF "B" becomes A'
							' + Chr(10) + 'B, and the next line removes the LF. Because CR is
							' replaced first, a lone LF is simply dropped.
							FiltroP = Replace(FiltroP, vbCr, "' + Chr(10) + '") ' Para imprimir no report em baixo (disse de 1 para o outro)
							FiltroP = Replace(FiltroP, vbLf, "") ' nova linha (chr(13)) + mudar de linha (chr(10))
						Else
							FiltroP = Funções.LoadImpString("F0060") + " " + Funções.FixString(OpUm.Text)
						End If
					ElseIf OpSel.Checked = True Then
						' The clause returned by FiltroOTSeleccionadas is appended, and the
						' option's caption becomes the printed filter.
						.RecordSelectionFormula &= FiltroOTSeleccionadas()
						FiltroP = Funções.FixString(OpSel.Text)
					ElseIf OpTodos.Checked = True Then
						' The current Condição is appended exactly as given.
						.RecordSelectionFormula &= Condição
						FiltroP = Funções.FixString(Filtro)
						FiltroP = Replace(FiltroP, vbCr, "' + Chr(10) + '") ' Para imprimir no report em baixo (disse de 1 para o outro)
						FiltroP = Replace(FiltroP, vbLf, "") ' nova linha (chr(13)) + mudar de linha (chr(10))
					End If

					'// actualizar a ordenação de ficheiro ou report
					If .DataDefinition.SortFields.Count >= 1 Then
						If .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "ordem") IsNot Nothing Then

							' Three fields map to report formulas. Any other field becomes a
							' direct field reference, so Tabela "Calibra" with Campo "CodOrdClb"
							' gives {Calibra.CodOrdClb}.
							Select Case OrdImprimir.Campo
								Case "DataProg"
									.DataDefinition.FormulaFields.Item("ordem").Text = "{@dataprog}"
								Case "Entidade"
									.DataDefinition.FormulaFields.Item("ordem").Text = "{@entidade}"
								Case "Interventor"
									.DataDefinition.FormulaFields.Item("ordem").Text = "{@interventor}"
								Case Else
									.DataDefinition.FormulaFields.Item("ordem").Text = "{" + OrdImprimir.Tabela + "." + OrdImprimir.Campo + "}" ' Coloca a ordem correcta de que é feito o report
							End Select

							' Only the first sort field's direction is set, and it is taken from
							' OrdImprimir.Ordem.
							.DataDefinition.SortFields.Item(0).SortDirection = OrdImprimir.Ordem
						End If
					End If

					'// cabeçalho do relatório
					For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
						' Formula names that the report lacks are skipped. Each value is wrapped
						' in single quotes, so Crystal shows it as a literal string.
						Select Case Campo.Name
							Case "res_tit" : Campo.Text = "'" + Funções.LoadImpString("F1822") + " - " + Funções.LoadImpString("F0286") + "'"
							Case "ExiRodEmp" : Campo.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
							Case "res_filtro" : Campo.Text = "'" + Funções.LoadImpString("F0085") + "'"
							Case "res_filtroimp" : Campo.Text = "'" + FiltroP + "'"
							Case "res_texto" : Campo.Text = "'" + Funções.LoadImpString("F0083") + ":'"
							Case "res_textoimp" : Campo.Text = "'" + Funções.FixString(Descritivo) + "'"
							Case "res_ot" : Campo.Text = "'" + Funções.LoadImpString("F0973") + "'"
							Case "res_total" : Campo.Text = "'" + Funções.LoadImpString("F0100") + ":'"
							Case "res_prev" : Campo.Text = "'" + Funções.LoadImpString("F0997") + "'"
							Case "res_realz" : Campo.Text = "'" + Funções.LoadImpString("F0996") + "'"
							Case "res_dif" : Campo.Text = "'" + Funções.LoadImpString("F0998") + "'"
							Case "res_ntk" : Campo.Text = "'" + Funções.LoadImpString("F0020") + "'"

						End Select
					Next
				End With
				' --------------------------------------------------------------------------------
				' Fim de Carregar Relatório

				If ParaEcrã.Checked Then
					With Imprimir
						.CRViewer.ReportSource = OTDes2
						.Text = Funções.LoadString("F1822") + " - " + Funções.LoadString("F0286")
						.ShowDialog()
					End With
				End If

				If ParaImpressora.Checked Then Call Main.ImprimirRelatório(OTDes2)

			Catch ex As Exception
				' -----------------------------------------
				' Erro no carregamento do relatório
				Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
				Erro.CodErro.Text = ex.Message
				Erro.ShowDialog()
				' -----------------------------------------
			Finally
				Imprimir.Dispose()
				' The colon puts both Close and Dispose inside the single-line If.
				If OTDes2 IsNot Nothing Then OTDes2.Close() : OTDes2.Dispose()
			End Try
		End If

	End Sub
#End Region


#Region "Imprimir Relatório de Desvios de Programados"
	''' <summary>
	''' Renders nothing itself. It fills Condicao and FiltroRel on Principal.IndDesProgramados and
	''' shows that form modally, so that form must read those two values when it runs.
	''' </summary>
	Public Sub ImprimirDesviosProgramado()
		With Principal.IndDesProgramados
			If OpUm.Checked = True Then
				' Unlike the other two routines, the filter text here is the raw Filtro or
				' OpUm.Text, not passed through FixString.
				.Condicao = "AND {Calibra.CodOrdClb} = " & "'" & Funções.FixString(OpUm.Tag) & "' "
				If Me.Tag = "Pedidos" Then
					.FiltroRel = Filtro
				Else
					.FiltroRel = Funções.LoadImpString("F0060") + " " + OpUm.Text
				End If

			ElseIf OpSel.Checked = True Then

				' Where the selected codes come from depends on Me.Tag. Parque and HistOT read
				' SubItems(1), Pedidos reads the item text and Trabalhos reads Codigo from the
				' object list. If the tag matches none of these, Condicao keeps whatever value it
				' had.
				If Me.Tag = "Parque" Then
					.Condicao = "AND ("
					For Each Elemento As ListViewItem In OT.ListView.SelectedItems
						' The first code is written without "OR" because the text still equals
						' "AND (". For codes 1 and 2 the result is AND ({Calibra.CodOrdClb} = '1'
						' OR {Calibra.CodOrdClb} = '2') after the trim and ") ". With no selection
						' it is "AND () ".
						.Condicao += (If(.Condicao = "AND (", "", "OR ")) + "{Calibra.CodOrdClb} = '" + Elemento.SubItems(1).Text + "' "
					Next

					.Condicao = .Condicao.Trim + ") "

				ElseIf Me.Tag = "HistOT" Then
					.Condicao = "AND ("
					For Each Elemento As ListViewItem In HistOT.ListView.SelectedItems
						.Condicao += (If(.Condicao = "AND (", "", "OR ")) + "{Calibra.CodOrdClb} = '" + Elemento.SubItems(1).Text + "' "
					Next

					.Condicao = .Condicao.Trim + ") "

				ElseIf Me.Tag = "Pedidos" Then

					.Condicao = "AND ("
					For Each Elemento As ListViewItem In EstadoPedido.LVOT1.SelectedItems
						.Condicao += (If(.Condicao = "AND (", "", "OR ")) + "{Calibra.CodOrdClb} = '" + Elemento.Text + "' "
					Next

					.Condicao = .Condicao.Trim + ") "

					' Saida Campo
				ElseIf Me.Tag = "Trabalhos" Then
					.Condicao = "AND ("
					' Here the selected objects are cast to PrincipalOTObjListView, so every
					' selected object must be of that type.
					For Each Elemento As ObsaRen.PrincipalOTObjListView In Principal.ListViewObj.SelectedObjects.Cast(Of ObsaRen.PrincipalOTObjListView)()
						.Condicao += (If(.Condicao = "AND (", "", "OR ")) + "{Calibra.CodOrdClb} = '" + Elemento.Codigo + "' "
					Next

					.Condicao = .Condicao.Trim + ") "

				End If

				.FiltroRel = Funções.FixString(OpSel.Text)

			ElseIf OpTodos.Checked = True Then
				.Condicao = Condição
				.FiltroRel = Filtro
			End If

			' Shown modally, so this method returns only after that form closes.
			.ShowDialog()
		End With
	End Sub
#End Region


#Region "Imprimir Relatório de Desvios de Registo"
	''' <summary>
	''' Follows the same steps as ImprimirDesviosHH with the "OTDes4" report. It differs in the
	''' title key F0198, an extra res_obj label and different keys for the total, forecast and
	''' actual labels.
	''' </summary>
	Public Sub ImprimirDesviosRegisto()
		Dim FiltroP As String = String.Empty

		Dim Imprimir As New ImpRel
		Dim OTDes4 As New ReportDocument

		' Carregar relatório
		' --------------------------------------------------------------------------------
		Call Main.CarregarRelatorio("OTDes4", OTDes4)
		' --------------------------------------------------------------------------------

		If OTDes4 IsNot Nothing Then
			Try
				With OTDes4

					'// definir as condições para o relatório de OT
					If OpUm.Checked = True Then
						' Single-order clause, quoted in the same way as in the hours report.
						.RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = " & "'" & Funções.FixString(OpUm.Tag) & "' "
						If Me.Tag = "Pedidos" Then
							FiltroP = Funções.FixString(Filtro)
							FiltroP = Replace(FiltroP, vbCr, "' + Chr(10) + '") ' Para imprimir no report em baixo (disse de 1 para o outro)
							FiltroP = Replace(FiltroP, vbLf, "") ' nova linha (chr(13)) + mudar de linha (chr(10))
						Else
							FiltroP = Funções.LoadImpString("F0060") + " " + Funções.FixString(OpUm.Text)
						End If
					ElseIf OpSel.Checked = True Then
						.RecordSelectionFormula &= FiltroOTSeleccionadas()
						FiltroP = Funções.FixString(OpSel.Text)
					ElseIf OpTodos.Checked = True Then
						.RecordSelectionFormula &= Condição
						FiltroP = Funções.FixString(Filtro)
						' The CR becomes a Crystal concatenation with Chr(10), and then the LF is
						' removed, exactly as in the hours report.
						FiltroP = Replace(FiltroP, vbCr, "' + Chr(10) + '") ' Para imprimir no report em baixo (disse de 1 para o outro)
						FiltroP = Replace(FiltroP, vbLf, "") ' nova linha (chr(13)) + mudar de linha (chr(10))
					End If

					'// actualizar a ordenação de ficheiro ou report
					If .DataDefinition.SortFields.Count >= 1 Then
						If .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "ordem") IsNot Nothing Then

							Select Case OrdImprimir.Campo
								Case "DataProg"
									.DataDefinition.FormulaFields.Item("ordem").Text = "{@dataprog}"
								Case "Entidade"
									.DataDefinition.FormulaFields.Item("ordem").Text = "{@entidade}"
								Case "Interventor"
									.DataDefinition.FormulaFields.Item("ordem").Text = "{@interventor}"
								Case Else
									' Fields outside the three named formulas become
									' {Tabela.Campo} references.
									.DataDefinition.FormulaFields.Item("ordem").Text = "{" + OrdImprimir.Tabela + "." + OrdImprimir.Campo + "}" ' Coloca a ordem correcta de que é feito o report
							End Select

							.DataDefinition.SortFields.Item(0).SortDirection = OrdImprimir.Ordem
						End If
					End If

					'// cabeçalho do relatório
					For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
						Select Case Campo.Name
							Case "res_tit" : Campo.Text = "'" + Funções.LoadImpString("F1822") + " - " + Funções.LoadImpString("F0198") + "'"
							Case "ExiRodEmp" : Campo.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
							Case "res_filtro" : Campo.Text = "'" + Funções.LoadImpString("F0085") + "'"
							Case "res_filtroimp" : Campo.Text = "'" + FiltroP + "'"
							Case "res_texto" : Campo.Text = "'" + Funções.LoadImpString("F0083") + ":'"
							Case "res_textoimp" : Campo.Text = "'" + Funções.FixString(Descritivo) + "'"
							Case "res_ot" : Campo.Text = "'" + Funções.LoadImpString("F0973") + "'"
							' The object label key depends on the product: "AWW" or "AWWE" use
							' F0617, and every other product uses F0051.
							Case "res_obj" : Campo.Text = "'" + Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) + "'"
							Case "res_total" : Campo.Text = "'" + Funções.LoadImpString("F1905") + ":'"
							Case "res_prev" : Campo.Text = "'" + Funções.LoadImpString("F3689") + "'" ' Desvio Previsto
							Case "res_realz" : Campo.Text = "'" + Funções.LoadImpString("F3690") + "'" ' Desvio Realizado
							Case "res_dif" : Campo.Text = "'" + Funções.LoadImpString("F0998") + "'"
							Case "res_ntk" : Campo.Text = "'" + Funções.LoadImpString("F0020") + "'"

						End Select
					Next
				End With
				' --------------------------------------------------------------------------------
				' Fim de Carregar Relatório

				If ParaEcrã.Checked Then
					With Imprimir
						.CRViewer.ReportSource = OTDes4
						.Text = Funções.LoadString("F1822") + " - " + Funções.LoadString("F0198")
						.ShowDialog()
					End With
				End If

				' Printing runs after the optional preview has closed.
				If ParaImpressora.Checked Then Call Main.ImprimirRelatório(OTDes4)

			Catch ex As Exception
				' -----------------------------------------
				' Erro no carregamento do relatório
				Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
				Erro.CodErro.Text = ex.Message
				Erro.ShowDialog()
				' -----------------------------------------
			Finally
				Imprimir.Dispose()
				' Both the report and the viewer are released here whether or not an error was
				' shown.
				If OTDes4 IsNot Nothing Then OTDes4.Close() : OTDes4.Dispose()
			End Try
		End If

	End Sub
#End Region

End Class
