' Checks whether the current installation may use four add-on modules (the Mats, PedCmp, PedMan
' and PedMat fields) and tells the user when it may not. Each Verificar function follows the same
' path. A fixed user code passes at once. Otherwise only products AWW, IWW and MWW are considered:
' the licence key is decoded by VerificarLicenciamento into a PrdLicenciamento, and the module's
' licence type and dates are compared with this instance's DataFimLicenciamento. When a module has
' no type yet, its Activar routine runs and access is granted.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Partial Public Class License

	''' <summary>
	''' Licence kinds for the product and for each module; NONE (-1) is the value that makes the
	''' checks below call the module's Activar routine instead of comparing dates.
	''' </summary>
	Public Enum TipoLic As Integer
		NONE = -1
		USEIT = 0
		KEEPIT = 1
		TRYIT = 2
		EMPRESTADO = 3
	End Enum
	''' <summary>
	''' Decoded licence data: start dates (DataLicX), end dates (DataLicFimX), licence kind
	''' (TipoLicX) and seat counts per module. Each Verificar function reads only the TipoLic,
	''' DataLic and DataLicFim fields of its own module.
	''' </summary>
	Public Class PrdLicenciamento

		Property DataLic As Date
		Property DataLicCOrc As Date
		Property DataLicEncs As Date
		Property DataLicImport As Date
		Property DataLicMails As Date
		Property DataLicTorneLinWeb As Date
		Property DataLicMats As Date
		Property DataLicPedCmp As Date
		Property DataLicPedMan As Date
		Property DataLicPedManWeb As Date
		Property DataLicPedMat As Date
		Property DataLicQuicks As Date
		Property DataLicReports As Date
		Property DataLicSLA As Date
		Property DataLicFim As Date
		Property DataLicFimCOrc As Date
		Property DataLicFimEncs As Date
		Property DataLicFimImport As Date
		Property DataLicFimMails As Date
		Property DataLicFimTorneLinWeb As Date
		Property DataLicFimTorneLinWebEmp As Date
		Property DataLicFimMats As Date
		Property DataLicFimPedCmp As Date
		Property DataLicFimPedMan As Date
		Property DataLicFimPedManWeb As Date
		Property DataLicFimPedMat As Date
		Property DataLicFimPosto As Date
		Property DataLicFimQuicks As Date
		Property DataLicFimReports As Date
		Property DataLicFimSLA As Date
		Property DataLicFimSAT As Date
		Property Entidade As String
		Property Objectos As Integer
		Property Postos As Integer
		Property PostosEmp As Integer
		Property PostosTorneLinWeb As Integer
		Property PostosTorneLinWebEmp As Integer
		Property SAT As Boolean
		Property TipoBD As String
		Property TipoLic As TipoLic
		Property TipoLicCOrc As TipoLic
		Property TipoLicEncs As TipoLic
		Property TipoLicImport As TipoLic
		Property TipoLicMats As TipoLic
		Property TipoLicMails As TipoLic
		Property TipoLicTorneLinWeb As TipoLic
		Property TipoLicPedCmp As TipoLic
		Property TipoLicPedMan As TipoLic
		Property TipoLicPedManWeb As TipoLic
		Property TipoLicPedMat As TipoLic
		Property TipoLicQuicks As TipoLic
		Property TipoLicReports As TipoLic
		Property TipoLicSLA As TipoLic
		Property Versao As String
	End Class

	''' <summary>
	''' Returns True when the Mats module may be used; when it returns False and Show is True, an
	''' information box is shown first, so pass Show = False for silent checks.
	''' </summary>
	Public Function VerificarMATS(ByVal Utilizador As Parametros.Funcionario, Optional ByVal Show As Boolean = True) As Boolean

		Dim Mensagem As New Functions With {
			.Produto = Produto
		}
		Dim Res As Boolean = False

		' This user code returns True before any licence is read, so no message is ever shown for
		' it.
		If Utilizador.CodFuncionario = "CYBEREN" Then
			Return True
		End If

		' For any other product nothing sets Res, so the result is False and the denial message
		' appears when Show is True.
		If (Produto = "AWW") Or (Produto = "IWW") Or (Produto = "MWW") Then

			' The key is decoded again on every call; no PrdLicenciamento is kept between checks.
			Dim PrdLic As PrdLicenciamento = VerificarLicenciamento(Me.ChaveLicenciamento)

			' A module with no licence kind is activated on first use and allowed in the same
			' call.
			If PrdLic.TipoLicMats = License.TipoLic.NONE Then
				ActivarMATS()
				Res = True
			Else
				Select Case PrdLic.TipoLicMats
					Case License.TipoLic.USEIT
						' Allowed while the module's end date is not before the date part of
						' DataFimLicenciamento; on the same day the span is 0 days and still
						' passes.
						Dim DiasUsados As TimeSpan = PrdLic.DataLicFimMats - Me.DataFimLicenciamento.Date
						If DiasUsados.TotalDays >= 0 Then
							Res = True
						End If
					Case License.TipoLic.KEEPIT
						Res = True
					Case License.TipoLic.TRYIT
						' Trial runs 30 days from the module's start date: start at day 0 and
						' DataFimLicenciamento at day 30 gives 0 days and passes, day 31 gives -1
						' and fails.
						Dim DiasUsados As TimeSpan = PrdLic.DataLicMats.AddDays(30) - Me.DataFimLicenciamento.Date
						If DiasUsados.TotalDays >= 0 Then
							Res = True
						End If
					Case License.TipoLic.EMPRESTADO
						Dim DiasUsados As TimeSpan = PrdLic.DataLicFimMats - Me.DataFimLicenciamento.Date
						If DiasUsados.TotalDays >= 0 Then
							Res = True
						End If
				End Select
			End If
		End If

		' Reached with Res False for unknown products, expired dates, or a licence kind not
		' handled in the Select.
		If Res = False And Show = True Then

			MsgBox(Mensagem.LoadString("F2553") & System.Environment.NewLine & Mensagem.LoadString("F2552"), MsgBoxStyle.Information, Mensagem.LoadString("F0020"))

		End If

		Return Res

	End Function

	''' <summary>
	''' Same rules as VerificarMATS, applied to the PedCmp fields, with ActivarPedCmp for the
	''' unlicensed case and message F3971.
	''' </summary>
	Public Function VerificarPEDCMP(ByVal Utilizador As Parametros.Funcionario, Optional ByVal Show As Boolean = True) As Boolean

		Dim Mensagem As New Functions With {
			.Produto = Produto
		}
		Dim Res As Boolean = False

		If Utilizador.CodFuncionario = "CYBEREN" Then
			Return True
		End If

		If (Produto = "AWW") Or (Produto = "IWW") Or (Produto = "MWW") Then

			Dim PrdLic As PrdLicenciamento = VerificarLicenciamento(Me.ChaveLicenciamento)

			If PrdLic.TipoLicPedCmp = License.TipoLic.NONE Then
				ActivarPedCmp()
				Res = True
			Else
				Select Case PrdLic.TipoLicPedCmp
					Case License.TipoLic.USEIT
						Dim DiasUsados As TimeSpan = PrdLic.DataLicFimPedCmp - Me.DataFimLicenciamento.Date
						If DiasUsados.TotalDays >= 0 Then
							Res = True
						End If
					Case License.TipoLic.KEEPIT
						Res = True
					Case License.TipoLic.TRYIT
						' The trial window is again fixed at 30 days after DataLicPedCmp, measured
						' against DataFimLicenciamento rather than the current clock.
						Dim DiasUsados As TimeSpan = PrdLic.DataLicPedCmp.AddDays(30) - Me.DataFimLicenciamento.Date
						If DiasUsados.TotalDays >= 0 Then
							Res = True
						End If
					Case License.TipoLic.EMPRESTADO
						Dim DiasUsados As TimeSpan = PrdLic.DataLicFimPedCmp - Me.DataFimLicenciamento.Date
						If DiasUsados.TotalDays >= 0 Then
							Res = True
						End If
				End Select
			End If
		End If

		If Res = False And Show = True Then

			MsgBox(Mensagem.LoadString("F3971") & System.Environment.NewLine & Mensagem.LoadString("F2552"), MsgBoxStyle.Information, Mensagem.LoadString("F0020"))

		End If

		Return Res

	End Function

	''' <summary>
	''' Same rules as VerificarMATS for the PedMan fields; activation goes through ActivarPedMan and
	''' the denial text uses F3970.
	''' </summary>
	Public Function VerificarPEDMAN(ByVal Utilizador As Parametros.Funcionario, Optional ByVal Show As Boolean = True) As Boolean

		Dim Mensagem As New Functions With {
			.Produto = Produto
		}
		Dim Res As Boolean = False

		If Utilizador.CodFuncionario = "CYBEREN" Then
			Return True
		End If

		If (Produto = "AWW") Or (Produto = "IWW") Or (Produto = "MWW") Then

			Dim PrdLic As PrdLicenciamento = VerificarLicenciamento(Me.ChaveLicenciamento)

			' NONE here both activates PedMan and grants access without checking any date.
			If PrdLic.TipoLicPedMan = License.TipoLic.NONE Then
				ActivarPedMan()
				Res = True
			Else
				Select Case PrdLic.TipoLicPedMan
					Case License.TipoLic.USEIT
						Dim DiasUsados As TimeSpan = PrdLic.DataLicFimPedMan - Me.DataFimLicenciamento.Date
						If DiasUsados.TotalDays >= 0 Then
							Res = True
						End If
					Case License.TipoLic.KEEPIT
						Res = True
					Case License.TipoLic.TRYIT
						Dim DiasUsados As TimeSpan = PrdLic.DataLicPedMan.AddDays(30) - Me.DataFimLicenciamento.Date
						If DiasUsados.TotalDays >= 0 Then
							Res = True
						End If
					Case License.TipoLic.EMPRESTADO
						Dim DiasUsados As TimeSpan = PrdLic.DataLicFimPedMan - Me.DataFimLicenciamento.Date
						If DiasUsados.TotalDays >= 0 Then
							Res = True
						End If
				End Select
			End If
		End If

		If Res = False And Show = True Then

			MsgBox(Mensagem.LoadString("F3970") & System.Environment.NewLine & Mensagem.LoadString("F2552"), MsgBoxStyle.Information, Mensagem.LoadString("F0020"))

		End If

		Return Res

	End Function

	''' <summary>
	''' Same rules as VerificarMATS for the PedMat fields, activating through ActivarPedMat and
	''' showing F3972 on denial.
	''' </summary>
	Public Function VerificarPEDMAT(ByVal Utilizador As Parametros.Funcionario, Optional ByVal Show As Boolean = True) As Boolean

		Dim Mensagem As New Functions With {
			.Produto = Produto
		}
		Dim Res As Boolean = False

		If Utilizador.CodFuncionario = "CYBEREN" Then
			Return True
		End If

		If (Produto = "AWW") Or (Produto = "IWW") Or (Produto = "MWW") Then

			Dim PrdLic As PrdLicenciamento = VerificarLicenciamento(Me.ChaveLicenciamento)

			If PrdLic.TipoLicPedMat = License.TipoLic.NONE Then
				ActivarPedMat()
				Res = True
			Else
				Select Case PrdLic.TipoLicPedMat
					Case License.TipoLic.USEIT
						Dim DiasUsados As TimeSpan = PrdLic.DataLicFimPedMat - Me.DataFimLicenciamento.Date
						If DiasUsados.TotalDays >= 0 Then
							Res = True
						End If
					Case License.TipoLic.KEEPIT
						Res = True
					Case License.TipoLic.TRYIT
						' Thirty days added to the PedMat start date; a negative span means the
						' trial has ended.
						Dim DiasUsados As TimeSpan = PrdLic.DataLicPedMat.AddDays(30) - Me.DataFimLicenciamento.Date
						If DiasUsados.TotalDays >= 0 Then
							Res = True
						End If
					Case License.TipoLic.EMPRESTADO
						Dim DiasUsados As TimeSpan = PrdLic.DataLicFimPedMat - Me.DataFimLicenciamento.Date
						If DiasUsados.TotalDays >= 0 Then
							Res = True
						End If
				End Select
			End If
		End If

		' The first string names the module, F2552 follows on a new line, and F0020 is the
		' caption.
		If Res = False And Show = True Then

			MsgBox(Mensagem.LoadString("F3972") & System.Environment.NewLine & Mensagem.LoadString("F2552"), MsgBoxStyle.Information, Mensagem.LoadString("F0020"))

		End If

		Return Res

	End Function

End Class
