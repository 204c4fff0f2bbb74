' Builds the order-list filter from the status and budget check items of the form's context menu.
' VerificarCondPedidos resets and then fills three shared strings: CondPedidos, a WHERE clause for
' the database query; CondImpPedidos, an AND-prefixed condition in braces field syntax; and
' FiltroPedidos, a readable description. It also enables or disables the status legend labels to
' match the selection. Callers should use those strings only after a True result, because False
' means no status was chosen and the list has already been emptied.
#Region "Imports"
Option Explicit On
Option Infer Off

Imports ObsaRen.MainModule
Imports BrightIdeasSoftware
Imports System.Windows.Forms.DataVisualization.Charting
Imports WindowsControl
Imports System.ComponentModel
#End Region

Partial Public Class PedidosMan
	Inherits System.Windows.Forms.Form

#Region "Declarações"
#End Region

#Region "Controlos"
#End Region

#Region "Propriedades"

	''' <summary>
	''' Holds one count per order status, with approved orders split into the same three deadline
	''' buckets as the approved legend labels.
	''' </summary>
	Public Class NroPedidos
		Public Property NovosPedidos As Integer
		Public Property NroPendentes As Integer
		Public Property NroOrcamentados As Integer
		Public Property NroAprovadosDentroPrazo As Integer
		Public Property NroAprovadosTerminarPrazo As Integer
		Public Property NroAprovadosForaPrazo As Integer
		Public Property NroRejeitados As Integer
		Public Property NroAtendimento As Integer
		Public Property NroAtendidos As Integer
		Public Property NroConcluidos As Integer
	End Class


#End Region

#Region "Eventos"
	''' <summary>
	''' Returns True when at least one status item is checked and the three condition strings are
	''' ready. Show only decides whether an empty selection also raises a message box.
	''' </summary>
	Public Function VerificarCondPedidos(Show As Boolean) As Boolean
		' Each call rebuilds every string from scratch, so nothing from an earlier selection
		' carries over.
		CondPedidos = ""
		CondImpPedidos = ""
		FiltroPedidos = ""
		If CMPedidosManPendentes.Checked _
		Or CMPedidosManOrcamentados.Checked _
		Or CMPedidosManAprovados.Checked _
		Or CMPedidosManRejeitados.Checked _
		Or CMPedidosManAtendimento.Checked _
		Or CMPedidosManAtendidos.Checked _
		Or CMPedidosManConcluidos.Checked Then
			' If both budget items are checked, the without-budget block runs later and overwrites
			' this one. JET takes True/False and SQL takes 1/0. Any other engine value leaves
			' CondPedidos empty, so the clause still opens with WHERE below.
			If CMPedidosManComOrc.Checked Then
				If Propriedades.MotorBD = "JET" Then
					CondPedidos = "WHERE PTs.FlgOrcMto = True "
				ElseIf Propriedades.MotorBD = "SQL" Then
					CondPedidos = "WHERE PTs.FlgOrcMto = 1 "
				End If
				' This string always starts with AND because it is appended to a condition built
				' elsewhere.
				CondImpPedidos = "AND {PTs.FlgOrcMto} = True "
				FiltroPedidos = Funcoes.LoadString("F2260")
			End If
			If CMPedidosManSemOrc.Checked Then
				If Propriedades.MotorBD = "JET" Then
					CondPedidos = "WHERE (PTs.FlgOrcMto IS NULL OR PTs.FlgOrcMto = False) "
				ElseIf Propriedades.MotorBD = "SQL" Then
					CondPedidos = "WHERE (PTs.FlgOrcMto IS NULL OR PTs.FlgOrcMto = 0) "
				End If
				CondImpPedidos = "AND (IsNull({PTs.FlgOrcMto}) OR {PTs.FlgOrcMto} = False) "
				FiltroPedidos = Funcoes.LoadString("F2261")
			End If
			' Opens one bracketed OR group of statuses, joined to the budget test with AND. For
			' example, on SQL with budget, pending and rejected checked, the result is "WHERE
			' PTs.FlgOrcMto = 1 AND (PTs.StaPedTrb = 'P' OR PTs.StaPedTrb = 'N') ".
			CondPedidos &= If(CondPedidos = "", "WHERE (", "AND (")
			CondImpPedidos &= "AND ("
			' Each legend label is enabled to mirror its check item, and its text is reloaded on
			' every call.
			LBPendente.Enabled = CMPedidosManPendentes.Checked
			LBPendente.Text = Funcoes.LoadString("F1668")
			If CMPedidosManPendentes.Checked Then
				' Pending is the first status tested, so it never needs a leading OR.
				CondPedidos &= "PTs.StaPedTrb = 'P' "
				CondImpPedidos &= "{PTs.StaPedTrb} = 'P' "
				FiltroPedidos &= If(FiltroPedidos = "", "", System.Environment.NewLine) & Funcoes.LoadString("F1691")
			End If
			LBOrcamento.Enabled = CMPedidosManOrcamentados.Checked
			LBOrcamento.Text = Funcoes.LoadString("F2215")
			If CMPedidosManOrcamentados.Checked Then
				' A string that still ends in "(" has no status term yet, so OR is added only
				' between terms.
				CondPedidos &= If(CondPedidos.EndsWith("("), "", "OR ") & "PTs.StaPedTrb = 'O' "
				CondImpPedidos &= If(CondImpPedidos.EndsWith("("), "", "OR ") & "{PTs.StaPedTrb} = 'O' "
				FiltroPedidos &= If(FiltroPedidos = "", "", System.Environment.NewLine) & Funcoes.LoadString("F2258")
			End If
			' The single approved item drives all three deadline labels, but it adds only one 'A'
			' condition.
			LBAprovadoDentroPrazo.Enabled = CMPedidosManAprovados.Checked
			LBAprovadoDentroPrazo.Text = Funcoes.LoadString("F1669") & " - " & Funcoes.LoadString("F1707")
			LBAprovadoTerminarPrazo.Enabled = CMPedidosManAprovados.Checked
			LBAprovadoTerminarPrazo.Text = Funcoes.LoadString("F1669") & " - " & Funcoes.LoadString("F1708")
			LBAprovadoForaPrazo.Enabled = CMPedidosManAprovados.Checked
			LBAprovadoForaPrazo.Text = Funcoes.LoadString("F1669") & " - " & Funcoes.LoadString("F1709")
			If CMPedidosManAprovados.Checked Then
				CondPedidos &= If(CondPedidos.EndsWith("("), "", "OR ") & "PTs.StaPedTrb = 'A' "
				CondImpPedidos &= If(CondImpPedidos.EndsWith("("), "", "OR ") & "{PTs.StaPedTrb} = 'A' "
				FiltroPedidos &= If(FiltroPedidos = "", "", System.Environment.NewLine) & Funcoes.LoadString("F1693")
			End If
			LBRejeitado.Enabled = CMPedidosManRejeitados.Checked
			LBRejeitado.Text = Funcoes.LoadString("F1670")
			If CMPedidosManRejeitados.Checked Then
				CondPedidos &= If(CondPedidos.EndsWith("("), "", "OR ") & "PTs.StaPedTrb = 'N' "
				CondImpPedidos &= If(CondImpPedidos.EndsWith("("), "", "OR ") & "{PTs.StaPedTrb} = 'N' "
				FiltroPedidos &= If(FiltroPedidos = "", "", System.Environment.NewLine) & Funcoes.LoadString("F1692")
			End If
			LBEmAtendimento.Enabled = CMPedidosManAtendimento.Checked
			LBEmAtendimento.Text = Funcoes.LoadString("F1671")
			If CMPedidosManAtendimento.Checked Then
				CondPedidos &= If(CondPedidos.EndsWith("("), "", "OR ") & "PTs.StaPedTrb = 'E' "
				CondImpPedidos &= If(CondImpPedidos.EndsWith("("), "", "OR ") & "{PTs.StaPedTrb} = 'E' "
				FiltroPedidos &= If(FiltroPedidos = "", "", System.Environment.NewLine) & Funcoes.LoadString("F1694")
			End If
			LBAtendido.Enabled = CMPedidosManAtendidos.Checked
			LBAtendido.Text = Funcoes.LoadString("F1672")
			If CMPedidosManAtendidos.Checked Then
				CondPedidos &= If(CondPedidos.EndsWith("("), "", "OR ") & "PTs.StaPedTrb = 'T' "
				CondImpPedidos &= If(CondImpPedidos.EndsWith("("), "", "OR ") & "{PTs.StaPedTrb} = 'T' "
				FiltroPedidos &= If(FiltroPedidos = "", "", System.Environment.NewLine) & Funcoes.LoadString("F1695")
			End If
			LBConcluido.Enabled = CMPedidosManConcluidos.Checked
			LBConcluido.Text = Funcoes.LoadString("F1673")
			If CMPedidosManConcluidos.Checked Then
				CondPedidos &= If(CondPedidos.EndsWith("("), "", "OR ") & "PTs.StaPedTrb = 'H' "
				CondImpPedidos &= If(CondImpPedidos.EndsWith("("), "", "OR ") & "{PTs.StaPedTrb} = 'H' "
				FiltroPedidos &= If(FiltroPedidos = "", "", System.Environment.NewLine) & Funcoes.LoadString("F1696")
			End If
			' Trim removes the trailing space of the last term before the group is closed.
			CondPedidos = CondPedidos.Trim & ") "
			CondImpPedidos = CondImpPedidos.Trim & ") "
			Return True
		Else
			' No status is checked: the list is emptied and every label is disabled with its
			' default text, so stale rows and counts are not shown.
			Pedidos.Clear()
			LVPedidos.SetObjects(Pedidos)
			LBPendente.Enabled = False
			LBPendente.Text = Funcoes.LoadString("F1668")
			LBOrcamento.Enabled = False
			LBOrcamento.Text = Funcoes.LoadString("F2215")
			LBAprovadoDentroPrazo.Enabled = False
			LBAprovadoDentroPrazo.Text = Funcoes.LoadString("F1669") & " - " & Funcoes.LoadString("F1707")
			LBAprovadoTerminarPrazo.Enabled = False
			LBAprovadoTerminarPrazo.Text = Funcoes.LoadString("F1669") & " - " & Funcoes.LoadString("F1708")
			LBAprovadoForaPrazo.Enabled = False
			LBAprovadoForaPrazo.Text = Funcoes.LoadString("F1669") & " - " & Funcoes.LoadString("F1709")
			LBRejeitado.Enabled = False
			LBRejeitado.Text = Funcoes.LoadString("F1670")
			LBEmAtendimento.Enabled = False
			LBEmAtendimento.Text = Funcoes.LoadString("F1671")
			LBAtendido.Enabled = False
			LBAtendido.Text = Funcoes.LoadString("F1672")
			LBConcluido.Enabled = False
			LBConcluido.Text = Funcoes.LoadString("F1673")
			SLTotalPedidos.Text = ""
			SLNovosPedidos.Text = ""
			' A silent call still clears the view but skips the message box.
			If Show Then
				MsgBox(Funcoes.LoadString("F2259"), vbOKOnly + vbInformation, Funcoes.LoadString("F0020"))
			End If
			Return False
		End If
	End Function
#End Region

End Class
