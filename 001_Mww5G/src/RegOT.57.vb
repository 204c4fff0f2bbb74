' Runs a fixed chain of checks before marking the work order as terminated, and every check reads
' or writes the same Cancelar flag. Once one check cancels, all later checks are skipped. Some
' checks let the user confirm with Yes or OK and go on. The checks run in this order: access
' rights against the OT state, preparation tasks in groups "1" and "3", unfinished or NOK tasks,
' unread reading points, open stock requisitions and open purchase requisitions. If nothing
' cancelled, the form state is switched to terminated and Accao becomes "Terminar". Any refusal
' resets Accao from "Terminar" to empty.
#Region "Imports"

Imports GalteTra.Database
Imports ObsaRen

#End Region

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

#Region "Terminar OT"

    Public Sub TerminarOT()

        Dim Sql As String = String.Empty
        Dim lista As List(Of ListViewItem)
        Dim RegOTTrfAlerta As New RegOTTrfAlerta
        Dim Correr = 0
        ' Gate for the whole method: the final block runs only if no check left this True.
        Dim Cancelar As Boolean = False
        Dim messageStr As String = String.Empty
        ' The state checks apply only to users without the "MAN032" access. With EstadoExecutar,
        ' an empty StaOrClEx blocks. With EstadoAprovar, an empty StaOrClEx or "R" blocks. For
        ' example, StaOrClEx = "R" with only EstadoExecutar set passes.
        If (OTParam.EstadoExecutar Or OTParam.EstadoAprovar) And Not Funções.VerificarAcesso(Principal.Utilizador, "MAN032", False) Then
            If LogOTOrigem.StaOrClEx = "" And OTParam.EstadoExecutar Then
                MsgBox(Funções.LoadString("F5309"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Cancelar = True

            Else
                If (LogOTOrigem.StaOrClEx = "" Or LogOTOrigem.StaOrClEx = "R") And OTParam.EstadoAprovar Then
                    MsgBox(Funções.LoadString("F5310"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Cancelar = True

                End If
            End If

        End If

        If Not Cancelar Then
            ' Blocks if group "1" has any unchecked item. Both operands of And are evaluated, so
            ' the query runs even when the group is empty.
            If LVPreparacoes.Groups.Item("1").Items.Count <> 0 And (From X As ListViewItem In LVPreparacoes.Items Where X.Group.Name = "1" And X.Checked = False).Count <> 0 Then
                ' Selects tab 5 so the preparation list is visible, and DoEvents lets it repaint
                ' before the modal message box.
                Me.TB1.SelectedIndex = 5
                Application.DoEvents()
                MsgBox(Funções.LoadString("F4463"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Cancelar = True
            End If
        End If

        If Not Cancelar Then
            If LVPreparacoes.Groups.Item("3").Items.Count <> 0 And (From X As ListViewItem In LVPreparacoes.Items Where X.Group.Name = "3" And X.Checked = False).Count <> 0 Then
                Me.TB1.SelectedIndex = 5
                Application.DoEvents()
                MsgBox(Funções.LoadString("F4464"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Cancelar = True
            End If
        End If

        If Not Cancelar Then
            ' Collects the unchecked tasks plus the checked ones whose ImageIndex is 2; the dialog
            ' counts the latter as NOK.
            lista = (From X As ListViewItem In LVPreparacoes.Items Where (X.Checked = False) Or (X.Checked = True And X.ImageIndex = 2)).ToList
            ' An Integer used as a condition, so any nonzero count is True.
            If lista.Count Then
                Cancelar = True
                Me.TB1.SelectedIndex = 5
                Application.DoEvents()

                With RegOTTrfAlerta
                    .NR = (From X In lista Where X.Checked = False).Count
                    .NOK = (From X In lista Where X.Checked = True And X.ImageIndex = 2).Count
                    ' Only OK lets termination go on, and then the result chosen in the dialog is
                    ' written into each listed task.
                    If .ShowDialog = DialogResult.OK Then
                        Cancelar = False
                        For Each item In lista
                            ' Matches on the text of SubItems(3) against CodIntPrep. An item with
                            ' no match keeps its current result.
                            Dim TrfPrep As TarefasPrep = RegOT.TrfPrep.
                                                FirstOrDefault(Function(X) X.CodIntPrep = item.SubItems(3).Text)
                            If TrfPrep IsNot Nothing Then
                                If item.Checked = False Then
                                    ' The combo position is cast directly to ResulTrf, so the
                                    ' combo order must follow the enum order.
                                    TrfPrep.Resultado = CType(.CBTarefaNaoRealizadas.SelectedIndex, TarefasPrep.ResulTrf)
                                ElseIf item.Checked And item.ImageIndex = 2 Then
                                    TrfPrep.Resultado = CType(.CBTarefaRealizadasNOK.SelectedIndex, TarefasPrep.ResulTrf)
                                End If

                            End If

                        Next
                    Else
                        ' Clears a pending "Terminar" action so a refused termination does not
                        ' stay marked as in progress.
                        If Accao = "Terminar" Then
                            Accao = ""
                        End If
                        Me.LVPreparacoes.Select()
                        Me.LVPreparacoes.Focus()

                    End If
                End With
            End If
        End If

        If Not Cancelar Then
            ' A reading point counts as unread when its SubItems(4) text is empty.
            lista = (From X As ListViewItem In LVPontosLeitura.Items Where X.SubItems(4).Text = "").ToList
            If lista.Count Then
                Cancelar = True
                Me.TB1.SelectedIndex = 10
                Application.DoEvents()
                ' vbDefaultButton2 makes No the default, so pressing Enter keeps the termination
                ' cancelled.
                Select Case MsgBox(Funções.LoadString("F4299") & Environment.NewLine & Environment.NewLine & Funções.LoadString("F1065"),
                                       vbQuestion + vbYesNo + vbDefaultButton2, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Yes
                        Cancelar = False
                    Case Else
                        If Accao = "Terminar" Then
                            Accao = ""
                        End If
                        Me.LVPontosLeitura.Select()
                        Me.LVPontosLeitura.Focus()
                End Select
            End If
        End If

        If Not Cancelar Then
            ' The two engines differ only in the boolean literal (False versus 0). For any other
            ' engine value this first filter stays the initial empty string.
            If Propriedades.MotorBD = "JET" Then
                Sql = "AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Sql = "AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = 0) "
            End If
            ' Lists stock requisitions of this OT that have items not flagged as finished, where
            ' nothing has been supplied yet or supply is short. For example, QtdMovArt 5 with
            ' QtdFornec 3 gives 2 > 0, so it is listed. GROUP BY shows each requisition once.
            Sql = "SELECT Req_Saida.NroReqInt, Req_Saida.DscPedTrb " &
                 "FROM (It_Req_Saida LEFT JOIN Req_Saida ON It_Req_Saida.UltReqInt = Req_Saida.UltReqInt) " &
                 "WHERE Req_Saida.CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND " &
                 "(It_Req_Saida.QtdMovArt IS NOT NULL AND (It_Req_Saida.QtdFornec IS NULL OR " &
                 "(It_Req_Saida.QtdFornec IS NOT NULL AND It_Req_Saida.QtdMovArt - It_Req_Saida.QtdFornec > 0))) " & Sql &
                 "GROUP BY Req_Saida.NroReqInt, Req_Saida.DscPedTrb ORDER BY Req_Saida.NroReqInt, Req_Saida.DscPedTrb"
            Using ds As DataSet = Funções.BDSelect(Sql)
                If ds.Tables.Count AndAlso ds.Tables.Item(0).Rows.Count Then
                    Cancelar = True
                    messageStr = Funções.LoadString("F5234") & Environment.NewLine & Environment.NewLine
                    For Each Dr As DataRow In ds.Tables.Item(0).Rows
                        ' Correr runs from 0, so at most 11 rows are listed (0 through 10). Rows
                        ' with an empty NroReqInt still advance the counter.
                        If Correr <= 10 Then
                            If Not Dr.IsNull("NroReqInt") AndAlso Dr.Item("NroReqInt") <> "" Then
                                messageStr = messageStr & " - " & Dr.Item("NroReqInt") &
                                    If(Not Dr.IsNull("DscPedTrb") AndAlso Dr.Item("DscPedTrb") <> "", " - " & Dr.Item("DscPedTrb"), "") & Environment.NewLine
                            End If
                        End If
                        Correr += 1
                    Next
                    ' After the loop, Correr equals the row count. With 15 rows, 11 are listed and
                    ' "15" plus the F2164 text is appended. With exactly 11 rows, all are listed
                    ' and the total is still appended.
                    If Correr > 10 Then
                        messageStr = messageStr & Environment.NewLine & ds.Tables.Item(0).Rows.Count & " " & Funções.LoadString("F2164")
                    End If
                    Select Case MsgBox(messageStr & Environment.NewLine & Environment.NewLine & Funções.LoadString("F1065"),
                           vbQuestion + vbYesNo + vbDefaultButton2, Funções.LoadString("F0020"))
                        Case MsgBoxResult.Yes
                            Cancelar = False
                        Case Else
                            If Accao = "Terminar" Then
                                Accao = ""
                            End If
                    End Select
                End If
                ' The data is cleared before the Using block disposes the DataSet.
                ds.Clear()
            End Using
        End If

        If Not Cancelar Then
            If Propriedades.MotorBD = "JET" Then
                Sql = "AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Sql = "AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0) "
            End If
            ' Purchase requisitions count as open in two cases. For type 'M' items, the ordered
            ' quantity is above the received quantity, or nothing has been received, and the item
            ' is not flagged as finished. For type 'O' items, an ordered value exists but no
            ' received value is set.
            Sql = "SELECT ReqCompra.NroReqCmp, ReqCompra.DscPedTrb " &
                 "FROM (ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) " &
                 "WHERE ItReqCompra.CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND " &
                 "((ItReqCompra.CodTipReg = 'M' AND (ItReqCompra.QtdArtEnc IS NOT NULL AND (ItReqCompra.QtdArtRec IS NULL OR " &
                 "(ItReqCompra.QtdArtRec IS NOT NULL AND ItReqCompra.QtdArtEnc - ItReqCompra.QtdArtRec > 0))) " & Sql & ") OR " &
                 "(ItReqCompra.CodTipReg = 'O' AND ItReqCompra.TotVlrEnc IS NOT NULL AND ItReqCompra.TotVlrRec IS NULL)) " &
                 "GROUP BY ReqCompra.NroReqCmp, ReqCompra.DscPedTrb ORDER BY ReqCompra.NroReqCmp, ReqCompra.DscPedTrb"

            Using ds As DataSet = Funções.BDSelect(Sql)
                If ds.Tables.Count AndAlso ds.Tables.Item(0).Rows.Count Then
                    ' Reset because the stock requisition loop may have left Correr nonzero, which
                    ' would wrongly trigger the over-10 summary.
                    Correr = 0
                    Cancelar = True
                    messageStr = Funções.LoadString("F5235") & Environment.NewLine & Environment.NewLine
                    For Each Dr As DataRow In ds.Tables.Item(0).Rows
                        If Correr <= 10 Then
                            If Not Dr.IsNull("NroReqCmp") AndAlso Dr.Item("NroReqCmp") <> "" Then
                                messageStr = messageStr & " - " & Dr.Item("NroReqCmp") &
                                    If(Not Dr.IsNull("DscPedTrb") AndAlso Dr.Item("DscPedTrb") <> "", " - " & Dr.Item("DscPedTrb"), "") & Environment.NewLine
                            End If
                        End If
                        Correr += 1
                    Next
                    If Correr > 10 Then
                        messageStr = messageStr & Environment.NewLine & ds.Tables.Item(0).Rows.Count & " " & Funções.LoadString("F3273")
                    End If
                    Select Case MsgBox(messageStr & Environment.NewLine & Environment.NewLine & Funções.LoadString("F1065"),
                           vbQuestion + vbYesNo + vbDefaultButton2, Funções.LoadString("F0020"))
                        Case MsgBoxResult.Yes
                            Cancelar = False
                        Case Else
                            If Accao = "Terminar" Then
                                Accao = ""
                            End If
                    End Select
                End If
                ds.Clear()
            End Using
        End If

        ' Reached only when every check passed or the user accepted each warning. It records state
        ' "TM" with the current date and time.
        If Not Cancelar Then
            EstadoOT.Tag = "TM"
            EstadoOT.Text = Funções.LoadString("F0419")
            ' The date uses the configured Propriedades.DateFormat, while the time is fixed to
            ' 24-hour HH:mm.
            DataTerminada.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            HoraTerminada.Text = Now.ToString("HH:mm")
            DataFunTerminar = Now
            Accao = "Terminar"
            Me.OTTerminada = True
            ' The unavailability flag and its list are cleared together, and the preparation tasks
            ' become read-only.
            Me.RegIndisponibilidade = False
            ListaIndisponibilidades.Clear()
            TrfPreparacoes.ReadOnly = True
            VerificarEstadoOT()
            Me.TB1.Focus()
            ' Tab 1 is selected before CalcularDatasExecucao runs and focus moves to DataInicio.
            Me.TB1.SelectedIndex = 1
            CalcularDatasExecucao()
            Me.DataInicio.Focus()
            Aplicar.Enabled = True
        End If
        ' The dialog is created at the start even when it is never shown, so it is disposed here
        ' on every path.
        RegOTTrfAlerta.Dispose()
    End Sub
#End Region
End Class
