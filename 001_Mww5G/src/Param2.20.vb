' Deletes and adds the parameter records listed in LVParam on the Param2 form: object types,
' work-order types, preparation types, project types, pending jobs, reference units, warehouses,
' characteristic classes and causes. Each delete routine runs a fixed sequence of dependency
' queries keyed on the selected item's code. The first query that returns rows either opens
' ApagarRegisto with those rows or shows a warning, and the routine then stops. Otherwise the user
' is asked to confirm, the row is deleted, the list item is removed, a neighbouring item is
' reselected and StatusLabel is recounted. Each add routine opens a modal dialog and recounts
' LVParam after it closes.
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization.Formatters
Imports System.Data.Common
Imports WindowsControl
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports ObsaRen.Functions
Imports GalteTra
Imports System.Drawing

Partial Public Class Param2
	Inherits System.Windows.Forms.Form

#Region "Tipos de Objectos"

	''' <summary>
	''' Checks seven places that may still use the selected object type, in a fixed order. Indct
	''' gates every later check, so only the first blocking reason is shown. The routine expects
	''' LVParam to have a selected item, because it reads SelectedItems(0) without checking.
	''' </summary>
	Public Sub ExcluirTipoObjecto()

		Dim StrSQL As String = String.Empty
		Dim Indct As Boolean = False

		With LVParam

			' The appended text begins with "AND", so the query returned by
			' Main.ApagarRegistoObjectos must already contain a WHERE clause for this to be valid
			' SQL. The selected code goes through FixString before it is concatenated.
			Using DS = Funções.BDSelect(Main.ApagarRegistoObjectos() & "AND Objectos.CodTipObj = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
				' A dataset with no tables is treated the same as one with no rows, meaning no
				' dependency.
				If Not DS.Tables.Count = 0 AndAlso Not DS.Tables(0).Rows.Count = 0 Then
					Dim FrmExcluir As New ApagarRegisto
					FrmExcluir.Tag = "Objectos"
					' The resource key for the message depends on Principal.Produto. The selected
					' code and its column-1 description are appended after a blank line.
					FrmExcluir.LBErro.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1543", "F0388")) & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
					' The dialog receives the dependent rows, and its Tag names the kind of record
					' they are. ShowDialog blocks until the dialog is closed, and Indct is set
					' afterwards.
					FrmExcluir.DS = DS
					FrmExcluir.ShowDialog()
					Indct = True
				End If
				DS.Clear()
			End Using

			If Not Indct Then
				' Finds maintenance plans in Biblioteca whose own CodTipObj is the selected type.
				StrSQL = "SELECT Biblioteca.CodPlnMan, Biblioteca.DscPlnMan, Biblioteca.CodTipObj, TipObjeto.DscTipObj FROM (Biblioteca " _
								 & "LEFT JOIN TipObjeto ON Biblioteca.CodTipObj = TipObjeto.CodTipObj) WHERE Biblioteca.CodTipObj = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
				Using DS = Funções.BDSelect(StrSQL)
					If Not DS.Tables.Count = 0 AndAlso Not DS.Tables(0).Rows.Count = 0 Then
						Dim FrmExcluir As New ApagarRegisto
						FrmExcluir.Tag = "BiblioPlanManut"
						FrmExcluir.LBErro.Text = Funções.LoadString("F2882") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
						FrmExcluir.DS = DS
						FrmExcluir.ShowDialog()
						Indct = True
					End If
					DS.Clear()
				End Using
			End If

			If Not Indct Then
				' Finds plans that reach the type through their FerrBiblio rows, joined on
				' UltPlnMan. DISTINCT collapses a plan that has several matching FerrBiblio rows
				' into one line.
				StrSQL = "SELECT DISTINCT Biblioteca.CodPlnMan, Biblioteca.DscPlnMan, Biblioteca.CodTipObj, TipObjeto.DscTipObj " _
								 & "FROM ((Biblioteca LEFT JOIN TipObjeto ON Biblioteca.CodTipObj = TipObjeto.CodTipObj) LEFT JOIN FerrBiblio ON Biblioteca.UltPlnMan = FerrBiblio.UltPlnMan) WHERE FerrBiblio.CodTipObj = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
				Using DS = Funções.BDSelect(StrSQL)
					If Not DS.Tables.Count = 0 AndAlso Not DS.Tables(0).Rows.Count = 0 Then
						Dim FrmExcluir As New ApagarRegisto
						FrmExcluir.Tag = "BiblioPlanManut"
						FrmExcluir.LBErro.Text = Funções.LoadString("F4230") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
						FrmExcluir.DS = DS
						FrmExcluir.ShowDialog()
						Indct = True
					End If
					DS.Clear()
				End Using
			End If

			If Not Indct Then
				' Finds Fichas records that reach the type through FerrFicha, joined on UltAptFic.
				' DISTINCT removes repeats caused by several matching FerrFicha rows.
				StrSQL = "SELECT DISTINCT Fichas.CodObjeto, Fichas.CodFicha_, Fichas.DscFicha_, Fichas.Tempo_Fic, Fichas.PrdFicha_, Fichas.NroPrdReg, Fichas.NroPrdFic, Fichas.NroHH_Fic, Fichas.CstTotFic " _
								 & "FROM (Fichas LEFT JOIN FerrFicha ON Fichas.UltAptFic = FerrFicha.UltAptFic) WHERE FerrFicha.CodTipObj = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
				Using DS = Funções.BDSelect(StrSQL)
					If Not DS.Tables.Count = 0 AndAlso Not DS.Tables(0).Rows.Count = 0 Then
						Dim FrmExcluir As New ApagarRegisto
						FrmExcluir.Tag = "Fichas"
						FrmExcluir.LBErro.Text = Funções.LoadString("F4231") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
						FrmExcluir.DS = DS
						FrmExcluir.ShowDialog()
						Indct = True
					End If
					DS.Clear()
				End Using
			End If

			If Not Indct Then
				' This subquery collects the CodOrdClb values of FerrOT rows for the type. It is
				' embedded in an IN clause after the calibration query fragment.
				StrSQL = "SELECT CodOrdClb FROM FerrOT WHERE CodTipObj = '" & Funções.FixString(.SelectedItems(0).Text) & "' GROUP BY CodOrdClb"
				Using DS = Funções.BDSelect(Main.ApagarRegistoCalibra() & "AND Calibra.CodOrdClb IN (" & StrSQL & ")")
					If Not DS.Tables.Count = 0 AndAlso Not DS.Tables(0).Rows.Count = 0 Then
						Dim FrmExcluir As New ApagarRegisto
						FrmExcluir.Tag = "Calibra"
						FrmExcluir.LBErro.Text = Funções.LoadString("F4232") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
						FrmExcluir.DS = DS
						FrmExcluir.ShowDialog()
						Indct = True
					End If
					DS.Clear()
				End Using
			End If

			If Not Indct Then
				' Fmea, Fmea01 and Fmea02 only block the deletion with a message box. No list of
				' dependent rows is shown for them.
				StrSQL = "SELECT CodTipObj FROM Fmea WHERE CodTipObj = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
				Using DS = Funções.BDSelect(StrSQL)
					If Not DS.Tables.Count = 0 AndAlso Not DS.Tables(0).Rows.Count = 0 Then
						MsgBox(Funções.LoadString("F2883"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
						Indct = True
					End If
					DS.Clear()
				End Using
			End If

			If Not Indct Then
				StrSQL = "SELECT CodTipObj FROM Fmea01 WHERE CodTipObj = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
				Using DS = Funções.BDSelect(StrSQL)
					If Not DS.Tables.Count = 0 AndAlso Not DS.Tables(0).Rows.Count = 0 Then
						MsgBox(Funções.LoadString("F2878"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
						Indct = True
					End If
					DS.Clear()
				End Using
			End If

			If Not Indct Then
				StrSQL = "SELECT CodTipObj FROM Fmea02 WHERE CodTipObj = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
				Using DS = Funções.BDSelect(StrSQL)
					If Not DS.Tables.Count = 0 AndAlso Not DS.Tables(0).Rows.Count = 0 Then
						MsgBox(Funções.LoadString("F2878"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
						Indct = True
					End If
					DS.Clear()
				End Using
			End If

			' AndAlso skips the question whenever a dependency was found. DefaultButton2 makes No
			' the default answer, so pressing Enter does not delete.
			If Not Indct AndAlso MsgBox(Funções.LoadString("F0389") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?",
						MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
						Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
				' The child tables are cleared only when the TipObjeto delete returns True. Only
				' this call passes Principal.Utilizador, and the results of the four following
				' deletes are ignored.
				If Funções.BDDelete("DELETE FROM TipObjeto WHERE CodTipObj = '" & Funções.FixString(.SelectedItems(0).Text) & "'", Principal.Utilizador) Then
					Funções.BDDelete("DELETE FROM TipObjetoCaract WHERE CodTipObj = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
					Funções.BDDelete("DELETE FROM Orgaos WHERE CodTipObj = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
					Funções.BDDelete("DELETE FROM TipObjetoSintomas WHERE CodTipObj = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
					Funções.BDDelete("DELETE FROM TipObjetoCausas WHERE CodTipObj = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
					' Reselects the item that takes the deleted one's place, or the new last item.
					' Example: with 5 items, deleting index 4 leaves 4 items, so i becomes 3.
					' Deleting index 1 selects the item that moved up to index 1.
					Dim i As Integer = .SelectedItems(0).Index
					.Items.RemoveAt(i)
					' The Integer count is converted to Boolean implicitly, so any non-zero count
					' counts as True.
					If .Items.Count Then
						If .Items.Count <= i Then
							i = .Items.Count - 1
						End If
						.Items(i).Selected = True
						.Items(i).Focused = True
					End If
					' The status text is cleared when the list becomes empty, through the same
					' implicit Integer-to-Boolean test.
					StatusLabel.Text = If(.Items.Count, .Items.Count & " " & Funções.LoadString("F0247"), "")
				End If
			End If
			' Focus returns to the list whether or not anything was deleted.
			.Select()
			.Focus()
		End With
	End Sub

#End Region

#Region "Tipos de Ordens de Trabalho"

	''' <summary>
	''' Only calibration records of this work-order type block the deletion. After the delete, the
	''' per-user access rows are removed as well.
	''' </summary>
	Public Sub ExcluirTipoOT()

		Dim StrSQL As String = String.Empty
		Dim Indct As Boolean = False

		With LVParam

			Using DS = Funções.BDSelect(Main.ApagarRegistoCalibra() & "AND Calibra.CodTipClb = '" & Funções.FixString(.SelectedItems(0).Text) & "'")
				If Not DS.Tables.Count = 0 AndAlso Not DS.Tables(0).Rows.Count = 0 Then
					Dim FrmExcluir As New ApagarRegisto
					FrmExcluir.Tag = "Calibra"
					FrmExcluir.LBErro.Text = Funções.LoadString("F3059") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
					FrmExcluir.DS = DS
					FrmExcluir.ShowDialog()
					Indct = True
				End If
				DS.Clear()
			End Using

			If Not Indct AndAlso MsgBox(Funções.LoadString("F3060") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?",
						MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
						Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
				' AcessosTiposOT is cleaned only after the TiposOT row has been removed.
				If Funções.BDDelete("DELETE FROM TiposOT WHERE CodTipClb = '" & Funções.FixString(.SelectedItems(0).Text) & "'") Then
					' GROUP BY gives one row per user code that appears in AcessosTiposOT.
					StrSQL = "SELECT CodUser__ FROM AcessosTiposOT GROUP BY CodUser__ ORDER BY CodUser__"
					Using DS = Funções.BDSelect(StrSQL)
						If Not DS.Tables.Count = 0 Then
							' Any exception raised in the loop is caught and discarded, so the
							' list item is still removed below.
							Try
								For Each Reg As DataRow In DS.Tables(0).Rows
									' AcessosTiposOT.CodTipClb holds Funções.Encriptar of the user
									' code concatenated with the type code, so the key has to be
									' rebuilt for each user. Null or empty user codes are skipped.
									If Not Reg.IsNull("CodUser__") AndAlso Reg("CodUser__") <> "" Then
										Funções.BDDelete("DELETE FROM AcessosTiposOT WHERE CodTipClb = '" _
														 & Funções.FixString(Funções.Encriptar(Reg("CodUser__") & .SelectedItems(0).Text)) & "'")
									End If
								Next
							Catch ex As Exception
							End Try
						End If
						DS.Clear()
					End Using

					Dim i As Integer = .SelectedItems(0).Index
					.Items.RemoveAt(i)
					If .Items.Count Then
						If .Items.Count <= i Then
							i = .Items.Count - 1
						End If
						.Items(i).Selected = True
						.Items(i).Focused = True
					End If
					StatusLabel.Text = If(.Items.Count, .Items.Count & " " & Funções.LoadString("F3053"), "")
				End If
			End If
			.Select()
			.Focus()
		End With
	End Sub

#End Region

#Region "Tipos de Preparação de Trabalho"

	''' <summary>
	''' Unlike the other delete routines, this one returns without doing anything when no item is
	''' selected. Select and Focus also run only inside that check.
	''' </summary>
	Public Sub ExcluirTipoPreparacao()

		Dim StrSQL As String = String.Empty
		Dim Indct As Boolean = False

		With LVParam

			If .SelectedItems.Count Then

				' Any maintenance plan in Biblioteca whose CodTipPrd is the selected preparation
				' type blocks the deletion.
				StrSQL = "SELECT Biblioteca.CodPlnMan, Biblioteca.DscPlnMan, Biblioteca.CodTipObj, TipObjeto.DscTipObj FROM (Biblioteca " _
								 & "LEFT JOIN TipObjeto ON Biblioteca.CodTipObj = TipObjeto.CodTipObj) WHERE Biblioteca.CodTipPrd = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
				Using DS = Funções.BDSelect(StrSQL)
					If Not DS.Tables.Count = 0 AndAlso Not DS.Tables(0).Rows.Count = 0 Then
						Dim FrmExcluir As New ApagarRegisto
						FrmExcluir.Tag = "BiblioPlanManut"
						FrmExcluir.LBErro.Text = Funções.LoadString("F2514") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
						FrmExcluir.DS = DS
						FrmExcluir.ShowDialog()
						Indct = True
					End If
					DS.Clear()
				End Using

				If Not Indct AndAlso MsgBox(Funções.LoadString("F2513") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?",
							MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
							Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
					' The deletion targets TiposTrbPdr, keyed on CodTipPrd.
					If Funções.BDDelete("DELETE FROM TiposTrbPdr WHERE CodTipPrd = '" & Funções.FixString(.SelectedItems(0).Text) & "'") Then
						Dim i As Integer = .SelectedItems(0).Index
						.Items.RemoveAt(i)
						If .Items.Count Then
							If .Items.Count <= i Then
								i = .Items.Count - 1
							End If
							.Items(i).Selected = True
							.Items(i).Focused = True
						End If
						StatusLabel.Text = If(.Items.Count, .Items.Count & " " & Funções.LoadString("F2506"), "")
					End If
				End If
				.Select()
				.Focus()
			End If
		End With
	End Sub

#End Region

#Region "Tipos de Projectos"

	''' <summary>
	''' DS is assigned without a local declaration or Using, so this routine works on the form-level
	''' DS. Clear empties it, but it is not disposed.
	''' </summary>
	Public Sub ExcluirTipoProjecto()

		Dim StrSQL As String = String.Empty
		Dim NItem As Integer = 0
		Dim Indct As Boolean = False

		With LVParam

			' A single project of this type is enough to block the deletion with a warning.
			StrSQL = "SELECT CodPrjeto FROM Projectos WHERE CodTipPrj = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
			DS = Funções.BDSelect(StrSQL)
			If Not DS.Tables.Count = 0 AndAlso Not DS.Tables(0).Rows.Count = 0 Then
				MsgBox(Funções.LoadString("F3721"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
				Indct = True
			End If
			DS.Clear()

			If Not Indct AndAlso MsgBox(Funções.LoadString("F3704") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?",
						MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
						Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
				StrSQL = "DELETE FROM TiposProj WHERE CodTipPrj = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
				If Funções.BDDelete(StrSQL) Then
					' The status count is written before NItem is clamped to the new last index
					' when the removed item was the last one.
					NItem = .SelectedItems(0).Index
					.Items.RemoveAt(NItem)

					If .Items.Count Then
						StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F3697")
						If .Items.Count <= NItem Then
							NItem = .Items.Count - 1
						End If
						.Items(NItem).Selected = True
						.Items(NItem).Focused = True
					Else
						StatusLabel.Text = ""
					End If
				End If
			End If
			.Select()
			.Focus()
		End With
	End Sub

#End Region

#Region "Trabalhos Pendentes"

	''' <summary>
	''' Pending jobs are identified by the item's Tag, not its Text. The Text is used only in the
	''' messages.
	''' </summary>
	Public Sub ExcluirTrabalhoPendente()

		Dim Indct As Boolean = False

		With LVParam
			' The item's Tag is passed through FixString and matched against Calibra.UltTrbPnd in
			' the calibration query.
			Using DS = Funções.BDSelect(Main.ApagarRegistoCalibra() & "AND Calibra.UltTrbPnd = '" & Funções.FixString(.SelectedItems(0).Tag) & "'")
				If Not DS.Tables.Count = 0 AndAlso Not DS.Tables(0).Rows.Count = 0 Then
					Dim FrmExcluir As New ApagarRegisto
					FrmExcluir.Tag = "Calibra"
					FrmExcluir.LBErro.Text = Funções.LoadString("F2348") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text
					FrmExcluir.DS = DS
					FrmExcluir.ShowDialog()
					' Focus is returned to the list as soon as the dependency dialog closes.
					.Select()
					.Focus()
					DS.Clear()
					Indct = True
				End If
				DS.Clear()
			End Using

			' Only the item's Text appears in the question; no description column is used.
			If Not Indct AndAlso MsgBox(Funções.LoadString("F2343") & " " & .SelectedItems(0).Text & " ?",
						MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
						Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
				If Funções.BDDelete("DELETE FROM TrabPendente WHERE UltTrbPnd = '" & Funções.FixString(.SelectedItems(0).Tag) & "'") Then
					Dim i As Integer = .SelectedItems(0).Index
					.Items.RemoveAt(i)
					If .Items.Count Then
						If .Items.Count <= i Then
							i = .Items.Count - 1
						End If
						.Items(i).Selected = True
						.Items(i).Focused = True
					End If
					StatusLabel.Text = If(.Items.Count, .Items.Count & " " & Funções.LoadString("F2330"), "")
				End If
			End If
			.Select()
			.Focus()
		End With
	End Sub

#End Region

#Region "Unidade de Referência"

	''' <summary>
	''' Each dependency found ends the routine with Exit Sub instead of an Indct flag. The deletion
	''' is offered only after all four checks return no rows.
	''' </summary>
	Public Sub ExcluirUnidadeReferência()

		Dim StrSQL As String = String.Empty
		Dim Indx As Integer = 0

		With LVParam
			' Any UnidadeVal row whose CodUndRef matches the selected code blocks the deletion.
			StrSQL = "SELECT CodTipUnd, CodSistem, CodObjeto, CodCenCst, CodCliNte, AnoUndRef, CodUndRef FROM UnidadeVal WHERE CodUndRef = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
			DS = Funções.BDSelect(StrSQL)
			If Not DS.Tables.Count = 0 AndAlso Not DS.Tables(0).Rows.Count = 0 Then
				Dim FrmExcluir As New ApagarRegisto
				FrmExcluir.Tag = "Unidade"
				FrmExcluir.LBErro.Text = Funções.LoadString("F1286") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
				FrmExcluir.DS = DS
				FrmExcluir.ShowDialog()
				.Select()
				.Focus()
				DS.Clear()
				Exit Sub
			End If
			DS.Clear()

			' The inner query collects the analyses whose parameters reference this unit, matching
			' the unit code against PrmManInd. The second assignment wraps it in an IN filter on
			' Analises.
			StrSQL = "SELECT UltAnlInd FROM AnalisesParam WHERE PrmManInd = '" & Funções.FixString(.SelectedItems(0).Text) & "' GROUP BY UltAnlInd"
			' This block and the next two differ only in the CodTipInd letter, matched in either
			' case, and in the dialog Tag. That way each kind of analysis gets its own dialog.
			StrSQL = "SELECT CodAnlInd, DscAnlInd, AnoAnlInd FROM Analises WHERE (CodTipInd = 'E' OR CodTipInd = 'e') AND UltAnlInd IN (" & StrSQL & ")"
			DS = Funções.BDSelect(StrSQL)
			If Not DS.Tables.Count = 0 AndAlso Not DS.Tables(0).Rows.Count = 0 Then
				Dim FrmExcluir As New ApagarRegisto
				FrmExcluir.Tag = "AnalisesE"
				FrmExcluir.LBErro.Text = Funções.LoadString("F1267") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
				FrmExcluir.DS = DS
				FrmExcluir.ShowDialog()
				.Select()
				.Focus()
				DS.Clear()
				Exit Sub
			End If
			DS.Clear()

			StrSQL = "SELECT UltAnlInd FROM AnalisesParam WHERE PrmManInd = '" & Funções.FixString(.SelectedItems(0).Text) & "' GROUP BY UltAnlInd"
			StrSQL = "SELECT CodAnlInd, DscAnlInd, AnoAnlInd FROM Analises WHERE (CodTipInd = 'O' OR CodTipInd = 'o') AND UltAnlInd IN (" & StrSQL & ")"
			DS = Funções.BDSelect(StrSQL)
			If Not DS.Tables.Count = 0 AndAlso Not DS.Tables(0).Rows.Count = 0 Then
				Dim FrmExcluir As New ApagarRegisto
				FrmExcluir.Tag = "AnalisesO"
				FrmExcluir.LBErro.Text = Funções.LoadString("F1267") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
				FrmExcluir.DS = DS
				FrmExcluir.ShowDialog()
				.Select()
				.Focus()
				DS.Clear()
				Exit Sub
			End If
			DS.Clear()

			StrSQL = "SELECT UltAnlInd FROM AnalisesParam WHERE PrmManInd = '" & Funções.FixString(.SelectedItems(0).Text) & "' GROUP BY UltAnlInd"
			StrSQL = "SELECT CodAnlInd, DscAnlInd, AnoAnlInd FROM Analises WHERE (CodTipInd = 'T' OR CodTipInd = 't') AND UltAnlInd IN (" & StrSQL & ")"
			DS = Funções.BDSelect(StrSQL)
			If Not DS.Tables.Count = 0 AndAlso Not DS.Tables(0).Rows.Count = 0 Then
				Dim FrmExcluir As New ApagarRegisto
				FrmExcluir.Tag = "AnalisesT"
				FrmExcluir.LBErro.Text = Funções.LoadString("F1267") & Environment.NewLine & Environment.NewLine & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text
				FrmExcluir.DS = DS
				FrmExcluir.ShowDialog()
				.Select()
				.Focus()
				DS.Clear()
				Exit Sub
			End If
			DS.Clear()

			If MsgBox(Funções.LoadString("F1268") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?",
						MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
						Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
				' The deletion targets UnidadeRef, keyed on CodUndRef.
				StrSQL = "DELETE FROM UnidadeRef WHERE CodUndRef = '" & Funções.FixString(.SelectedItems(0).Text) & "'"
				If Funções.BDDelete(StrSQL) Then
					Indx = .SelectedItems(0).Index
					.Items.RemoveAt(Indx)

					If .Items.Count Then
						' As in ExcluirTipoProjecto, the status text is set before the index is
						' clamped. The list is left with no selection only when it is empty.
						StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1285")
						If .Items.Count <= Indx Then
							Indx = .Items.Count - 1
						End If
						.Items(Indx).Selected = True
						.Items(Indx).Focused = True
					Else
						StatusLabel.Text = ""
					End If
				End If
			End If
			.Select()
			.Focus()
		End With
	End Sub

#End Region

#Region "Armazenagem de Materiais"

	''' <summary>
	''' The count is read after the modal dialog closes, so it reflects any change made to LVParam
	''' while the dialog was open.
	''' </summary>
	Public Sub IncluirArmazem()
		Dim FrmRegArmazem As New RegArmazem
		FrmRegArmazem.Tag = "IncluirArmazem"
		FrmRegArmazem.ShowDialog()

		StatusLabel.Text = If(LVParam.Items.Count, LVParam.Items.Count & " " & Funções.LoadString("F1941"), "")
		LVParam.Select()
		LVParam.Focus()
	End Sub

#End Region

#Region "Classes de Características"

	''' <summary>
	''' The same Reg1 form is used here and in IncluirCausa. Only the Tag value and the resource key
	''' of the status text differ.
	''' </summary>
	Public Sub IncluirCaracteristica()

		Dim FrmRegCar As New Reg1

		FrmRegCar.Tag = "IncluirCaracteristica"
		FrmRegCar.ShowDialog()

		StatusLabel.Text = If(LVParam.Items.Count, LVParam.Items.Count & " " & Funções.LoadString("F0623"), "")

		LVParam.Select()
		LVParam.Focus()
	End Sub

#End Region

#Region "Análise de Causa"

	''' <summary>
	''' Opens Reg1 with the "IncluirCausa" tag. After the dialog closes, the cause count is
	''' recomputed from LVParam and focus returns to the list.
	''' </summary>
	Public Sub IncluirCausa()

		Dim FrmRegCausa As New Reg1

		FrmRegCausa.Tag = "IncluirCausa"
		FrmRegCausa.ShowDialog()

		StatusLabel.Text = If(LVParam.Items.Count, LVParam.Items.Count & " " & Funções.LoadString("F1622"), "")

		LVParam.Select()
		LVParam.Focus()
	End Sub


#End Region

End Class
