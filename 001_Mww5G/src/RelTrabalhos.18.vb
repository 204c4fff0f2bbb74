' Fills and outputs the shared "RelPed" Crystal report, grouped three ways: RelPedCentroCusto,
' RelPedCliente and RelPedFuncionario run the same steps and differ only in the field name given
' to the "grupo" formula, the key for the title and caption, and the key for the entity label.
' Each loads the template through Main.CarregarRelatorio, narrows its record selection to
' CodIntRelPedidos, and writes every known formula field as a quoted Crystal string literal. It
' then shows the report in an ImpRel viewer when ParaEcrã is checked, and prints it when
' ParaImpressora is checked. Exceptions go to an Erro dialog, and the viewer form and report are
' released in every case.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

#Region "Declarações"

#End Region

#Region "Relatórios CrystalReports"

	''' <summary>
	''' Groups by CodCenCst; the title and caption end with the text for key F0220, and the entity
	''' labels use key F0141.
	''' </summary>
	Public Sub RelPedCentroCusto()

		'RelPed Centro de Custo

		' Declarações 
		Dim FiltroImpresso = String.Empty

		Dim frm As New ImpRel

		Dim Rel As New ReportDocument

		' Loads the "RelPed" template into Rel; the rest of the work runs only if Rel is still set
		' afterwards.
		Main.CarregarRelatorio("RelPed", Rel)

		If Rel IsNot Nothing Then

			Try

				With Rel

					' The clause starts with AND, so it relies on the template's selection formula
					' already holding a condition to join to; it keeps only rows whose UltRegTrb
					' equals CodIntRelPedidos.
					.RecordSelectionFormula += "AND {RelPTs.UltRegTrb} = " & CodIntRelPedidos

					' Fields not named below keep their template text; every value set here is
					' wrapped in single quotes so Crystal reads it as a string literal.
					For Each Fld As FormulaFieldDefinition In .DataDefinition.FormulaFields

						Select Case Fld.Name

							Case "res_tit"
								Fld.Text = "'" & Funções.LoadImpString("F1645") & ": " & Funções.LoadImpString("F0082") & " " &
										   Funções.LoadImpString("F0220") & "'"

							Case "ExiRodEmp"
								Fld.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

							Case "res_filtro"
								Fld.Text = "'" & Funções.LoadImpString("F0085") & "'"

							Case "res_filtroimp"
								' Turns each line break into a literal split. For example, A + CR
								' + LF + B becomes 'A' + Chr(10) + 'B' once wrapped below. The
								' inserted Chr(10) is only text, so the next Replace removes only
								' the real LF characters.
								FiltroImpresso = Funções.FixString(FiltroRel)
								FiltroImpresso = Replace(FiltroImpresso, Chr(13), "' + Chr(10) + '")
								FiltroImpresso = Replace(FiltroImpresso, Chr(10), "")
								Fld.Text = "'" & FiltroImpresso & "'"

							Case "res_texto"
								Fld.Text = "'" & Funções.LoadImpString("F0083") & ":'"

							Case "res_textoimp"
								Fld.Text = "'" & Funções.FixString(Descritivo) & "'"

							Case "idioma"
								Fld.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

							Case "grupo"
								' This name is one of the three places where the methods differ;
								' the other two methods pass CodCliNte and CodFunCnr.
								Fld.Text = "'" & "CodCenCst" & "'"

							Case "res_entidade"
								Fld.Text = "'" & Funções.LoadImpString("F0141") & "'"

							Case "res_pedpen"
								Fld.Text = "'" & Funções.LoadImpString("F2252") & "'"

							Case "res_pedorc"
								Fld.Text = "'" & Funções.LoadImpString("F2253") & "'"

							Case "res_pedapr"
								Fld.Text = "'" & Funções.LoadImpString("F2254") & "'"

							Case "res_pedrej"
								Fld.Text = "'" & Funções.LoadImpString("F2255") & "'"

							Case "res_pedatn"
								Fld.Text = "'" & Funções.LoadImpString("F1671") & "'"

							Case "res_pedcon"
								Fld.Text = "'" & Funções.LoadImpString("F2256") & "'"

							Case "res_pedhis"
								Fld.Text = "'" & Funções.LoadImpString("F2257") & "'"

							Case "res_total"
								Fld.Text = "'" & Funções.LoadImpString("F0100") & "'"

							Case "res_graf1"
								Fld.Text = "'" & Funções.LoadImpString("F1645") & " / " & Funções.LoadImpString("F0095") & "'"

							Case "res_graf2"
								Fld.Text = "'" & Funções.LoadImpString("F1645") & " / " & Funções.LoadImpString("F0141") & "'"

							Case "grafico"
								' The chart switch is passed as the string 'True' or 'False', not
								' as a Boolean value.
								Fld.Text = "'" & (If(CBGrafico.Checked = True, "True", "False")) & "'"

							Case "res_ntk"
								Fld.Text = "'" & Funções.LoadImpString("F0020") & "'"

						End Select

					Next Fld

				End With

				' The screen and printer options are checked independently, so both, one or
				' neither may run. When both are checked, printing starts only after the viewer
				' dialog is closed.
				If ParaEcrã.Checked Then

					With frm

						.CRViewer.ReportSource = Rel

						' The window caption uses LoadString with the same keys as res_tit, while
						' the report fields use LoadImpString.
						.Text = Funções.LoadString("F1645") & ": " & Funções.LoadString("F0082") & " " &
								 Funções.LoadString("F0220")

						.ShowDialog()

					End With

				End If

				If ParaImpressora.Checked Then
					Main.ImprimirRelatório(Rel)
				End If

			Catch Ex As Exception
				' Only the exception message is shown to the user. The method returns normally
				' after the dialog closes.
				With New Erro
					.Produto = Principal.Produto
					.CodErro.Text = Ex.Message
					.ShowDialog()
				End With
			Finally
				' Runs after success or failure, so frm is disposed even if it was never shown.
				' Close and Dispose are both governed by the single-line If.
				frm.Dispose()
				If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
			End Try

		End If

	End Sub

	''' <summary>
	''' Groups by CodCliNte; the title and caption end with the text for key F0221, and the entity
	''' labels use key F0053.
	''' </summary>
	Public Sub RelPedCliente()

		'RelPedidos Entidade

		' Declarações 
		Dim FiltroImpresso = String.Empty

		Dim frm As New ImpRel

		Dim Rel As New ReportDocument

		Main.CarregarRelatorio("RelPed", Rel)

		If Rel IsNot Nothing Then

			Try

				With Rel

					' Same AND-joined restriction to CodIntRelPedidos as in the other two methods.
					.RecordSelectionFormula += "AND {RelPTs.UltRegTrb} = " & CodIntRelPedidos

					For Each Fld As FormulaFieldDefinition In .DataDefinition.FormulaFields

						Select Case Fld.Name

							Case "res_tit"
								Fld.Text = "'" & Funções.LoadImpString("F1645") & ": " & Funções.LoadImpString("F0082") & " " &
										   Funções.LoadImpString("F0221") & "'"

							Case "ExiRodEmp"
								Fld.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

							Case "res_filtro"
								Fld.Text = "'" & Funções.LoadImpString("F0085") & "'"

							Case "res_filtroimp"
								FiltroImpresso = Funções.FixString(FiltroRel)
								' Same CR-to-Chr(10) literal split as in RelPedCentroCusto,
								' followed by removal of the LF characters.
								FiltroImpresso = Replace(FiltroImpresso, Chr(13), "' + Chr(10) + '")
								FiltroImpresso = Replace(FiltroImpresso, Chr(10), "")
								Fld.Text = "'" & FiltroImpresso & "'"

							Case "res_texto"
								Fld.Text = "'" & Funções.LoadImpString("F0083") & ":'"

							Case "res_textoimp"
								Fld.Text = "'" & Funções.FixString(Descritivo) & "'"

							Case "idioma"
								Fld.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

							Case "grupo"
								' The group field name for this variant.
								Fld.Text = "'" & "CodCliNte" & "'"

							Case "res_entidade"
								Fld.Text = "'" & Funções.LoadImpString("F0053") & "'"

							Case "res_pedpen"
								Fld.Text = "'" & Funções.LoadImpString("F2252") & "'"

							Case "res_pedorc"
								Fld.Text = "'" & Funções.LoadImpString("F2253") & "'"

							Case "res_pedapr"
								Fld.Text = "'" & Funções.LoadImpString("F2254") & "'"

							Case "res_pedrej"
								Fld.Text = "'" & Funções.LoadImpString("F2255") & "'"

							Case "res_pedatn"
								Fld.Text = "'" & Funções.LoadImpString("F1671") & "'"

							Case "res_pedcon"
								Fld.Text = "'" & Funções.LoadImpString("F2256") & "'"

							Case "res_pedhis"
								Fld.Text = "'" & Funções.LoadImpString("F2257") & "'"

							Case "res_total"
								Fld.Text = "'" & Funções.LoadImpString("F0100") & "'"

							Case "res_graf1"
								Fld.Text = "'" & Funções.LoadImpString("F1645") & " / " & Funções.LoadImpString("F0095") & "'"

							Case "res_graf2"
								' The second chart label pairs key F1645 with the same entity key
								' used by res_entidade.
								Fld.Text = "'" & Funções.LoadImpString("F1645") & " / " & Funções.LoadImpString("F0053") & "'"

							Case "grafico"
								Fld.Text = "'" & (If(CBGrafico.Checked = True, "True", "False")) & "'"

							Case "res_ntk"
								Fld.Text = "'" & Funções.LoadImpString("F0020") & "'"

						End Select

					Next Fld

				End With

				If ParaEcrã.Checked Then

					With frm

						.CRViewer.ReportSource = Rel

						.Text = Funções.LoadString("F1645") & ": " & Funções.LoadString("F0082") & " " &
								 Funções.LoadString("F0221")

						.ShowDialog()

					End With

				End If

				' Runs after the optional viewer dialog has closed.
				If ParaImpressora.Checked Then
					Main.ImprimirRelatório(Rel)
				End If

			Catch Ex As Exception
				With New Erro
					.Produto = Principal.Produto
					.CodErro.Text = Ex.Message
					.ShowDialog()
				End With
			Finally
				frm.Dispose()
				' Releases the report whether or not it was shown or printed.
				If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
			End Try

		End If

	End Sub

	''' <summary>
	''' Groups by CodFunCnr; the title and caption end with the text for key F0239, and the entity
	''' labels use key F0122.
	''' </summary>
	Public Sub RelPedFuncionario()

		'RelPedidos Funcionario

		' Declarações 
		Dim FiltroImpresso = String.Empty

		Dim frm As New ImpRel

		Dim Rel As New ReportDocument

		Main.CarregarRelatorio("RelPed", Rel)

		If Rel IsNot Nothing Then

			Try

				With Rel

					' The restriction is joined with AND to the template's existing formula.
					.RecordSelectionFormula += "AND {RelPTs.UltRegTrb} = " & CodIntRelPedidos

					For Each Fld As FormulaFieldDefinition In .DataDefinition.FormulaFields

						Select Case Fld.Name

							Case "res_tit"
								Fld.Text = "'" & Funções.LoadImpString("F1645") & ": " & Funções.LoadImpString("F0082") & " " &
										   Funções.LoadImpString("F0239") & "'"

							Case "ExiRodEmp"
								Fld.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

							Case "res_filtro"
								Fld.Text = "'" & Funções.LoadImpString("F0085") & "'"

							Case "res_filtroimp"
								FiltroImpresso = Funções.FixString(FiltroRel)
								' A CR becomes a quoted Chr(10) join inside the literal, and the
								' real LF that follows is then dropped.
								FiltroImpresso = Replace(FiltroImpresso, Chr(13), "' + Chr(10) + '")
								FiltroImpresso = Replace(FiltroImpresso, Chr(10), "")
								Fld.Text = "'" & FiltroImpresso & "'"

							Case "res_texto"
								Fld.Text = "'" & Funções.LoadImpString("F0083") & ":'"

							Case "res_textoimp"
								Fld.Text = "'" & Funções.FixString(Descritivo) & "'"

							Case "idioma"
								Fld.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

							Case "grupo"
								' The group field name for this variant.
								Fld.Text = "'" & "CodFunCnr" & "'"

							Case "res_entidade"
								Fld.Text = "'" & Funções.LoadImpString("F0122") & "'"

							Case "res_pedpen"
								Fld.Text = "'" & Funções.LoadImpString("F2252") & "'"

							Case "res_pedorc"
								Fld.Text = "'" & Funções.LoadImpString("F2253") & "'"

							Case "res_pedapr"
								Fld.Text = "'" & Funções.LoadImpString("F2254") & "'"

							Case "res_pedrej"
								Fld.Text = "'" & Funções.LoadImpString("F2255") & "'"

							Case "res_pedatn"
								Fld.Text = "'" & Funções.LoadImpString("F1671") & "'"

							Case "res_pedcon"
								Fld.Text = "'" & Funções.LoadImpString("F2256") & "'"

							Case "res_pedhis"
								Fld.Text = "'" & Funções.LoadImpString("F2257") & "'"

							Case "res_total"
								Fld.Text = "'" & Funções.LoadImpString("F0100") & "'"

							Case "res_graf1"
								Fld.Text = "'" & Funções.LoadImpString("F1645") & " / " & Funções.LoadImpString("F0095") & "'"

							Case "res_graf2"
								Fld.Text = "'" & Funções.LoadImpString("F1645") & " / " & Funções.LoadImpString("F0122") & "'"

							Case "grafico"
								' The checkbox state is written as quoted text, the same as in the
								' other two methods.
								Fld.Text = "'" & (If(CBGrafico.Checked = True, "True", "False")) & "'"

							Case "res_ntk"
								Fld.Text = "'" & Funções.LoadImpString("F0020") & "'"

						End Select

					Next Fld

				End With

				If ParaEcrã.Checked Then

					With frm

						.CRViewer.ReportSource = Rel

						.Text = Funções.LoadString("F1645") & ": " & Funções.LoadString("F0082") & " " &
								 Funções.LoadString("F0239")

						.ShowDialog()

					End With

				End If

				' Printing is independent of the screen option and can run without any viewer
				' being shown.
				If ParaImpressora.Checked Then
					Main.ImprimirRelatório(Rel)
				End If

			Catch Ex As Exception
				With New Erro
					.Produto = Principal.Produto
					.CodErro.Text = Ex.Message
					.ShowDialog()
				End With
			Finally
				frm.Dispose()
				' Both calls are under the If, so a Rel that is not set is neither closed nor
				' disposed.
				If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
			End Try

		End If

	End Sub

#End Region

End Class
