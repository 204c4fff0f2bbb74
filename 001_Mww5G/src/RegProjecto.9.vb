' Two removal actions for the work-order list LVOT on the project form. One detaches the selected
' work order from the project by clearing its link fields in Calibra. The other deletes the work
' order outright, but only after a series of checks finds nothing that still depends on it. Both
' act on the first selected item: its Tag is the work order code used in every query, and its Text
' is the number handed to ActualizarNumeroOT. After a change, each removes the row, selects the
' row that took its place, recalculates cost and project state, and enables Aplicar. The deletion
' gathers indicator inputs before the records go, then queues them on the shared
' Principal.FAguardarIndicadores background workers.
Imports ObsaRen
Imports WindowsControl

Partial Public Class RegProjecto
    Inherits System.Windows.Forms.Form

#Region "Variaveis Publicas"

#End Region

#Region "Funções"


    ''' <summary>
    ''' Unlinks the selected work order from the project after user confirmation; SelectedItems(0)
    ''' is read before any check, so callers must ensure a row is selected.
    ''' </summary>
    Public Sub ExcluirOTAgrupar()



        ' Linha keeps the removed row's index so the selection can move to its neighbour;
        ' OTAdicionar keeps its number for renumbering.
        Dim Linha As Integer = 0
        Dim OTAdicionar As Integer = 0

        Dim Param(1) As Functions.Param
        Dim OTSemEstadoExecutado As String = String.Empty
        With LVOT

            ' Stops before any prompt if the current user may not act on this work order; the jump
            ' still returns focus to the list.
            If Not Funções.VerificarUtilizadorOTProjecto(Principal.Utilizador, CStr(.SelectedItems(0).Tag), Principal.LoginEntidade) Then
                GoTo Sair
            End If


            ' The prompt is built from resource strings plus sub-item 1, then sub-item 2 only when
            ' it is not empty, then a closing question; the resource key for the second part
            ' depends on Principal.Produto.
            OTSemEstadoExecutado = Funções.LoadString("F3995") & System.Environment.NewLine & System.Environment.NewLine & " - " & .SelectedItems(0).SubItems(1).Text
            If Not String.IsNullOrEmpty(.SelectedItems(0).SubItems(2).Text) Then OTSemEstadoExecutado &= System.Environment.NewLine & System.Environment.NewLine & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1537", "F0594")) & System.Environment.NewLine & System.Environment.NewLine & " - " & .SelectedItems(0).SubItems(2).Text

            OTSemEstadoExecutado &= System.Environment.NewLine & System.Environment.NewLine & Funções.LoadString("F3996")
            ' DefaultButton2 makes No the default, so pressing Enter leaves everything unchanged.
            If MsgBox(OTSemEstadoExecutado, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                ' Both Calibra link fields are written with empty values; the row itself is kept,
                ' which is what separates this from the deletion below.
                Param(0).Campo = "UltPrjeto"
                Param(0).Tipo = DbType.Double
                Param(0).Valor = ""

                Param(1).Campo = "NroOrdClb"
                Param(1).Tipo = DbType.Double
                Param(1).Valor = ""

                ' The list and totals change only when the update reports success, so a failed
                ' write leaves the screen matching the database.
                If Funções.BDActualizar("Calibra", Param, "CodOrdClb = '" & Funções.FixString(CStr(.SelectedItems(0).Tag)) & "'", Principal.Utilizador) Then
                    ' The number is read before the row is removed; a non-numeric Text gives 0,
                    ' which later skips renumbering.
                    OTAdicionar = If(IsNumeric(.SelectedItems(0).Text), CInt(.SelectedItems(0).Text), 0)
                    Linha = .SelectedItems(0).Index
                    .Items.RemoveAt(.SelectedItems(0).Index)
                    If .Items.Count <> 0 Then
                        ' Keeps the selection on the same position, or on the new last row when
                        ' the last one was removed: removing index 4 of 5 leaves 4 rows, 4 <= 4,
                        ' so index 3 is selected.
                        If .Items.Count <= Linha Then Linha = .Items.Count - 1
                        .Items(Linha).Selected = True
                        .Items(Linha).Focused = True
                        .Items(Linha).EnsureVisible()
                    End If
                    ' Only a real number triggers renumbering of the remaining work orders.
                    If OTAdicionar <> 0 Then ActualizarNumeroOT(OTAdicionar)

                    ' These run after the row is gone, so any of them that read LVOT see only the
                    ' remaining rows.
                    CalcularCustoTotal()
                    Funções.RedimListView(CType(LVOT, System.Windows.Forms.ListView))

                    VerificarEstadoProjectoOT()

                    VerificarEstadoProjecto()

                    ' Marks the form as changed so the user can apply it.
                    Aplicar.Enabled = True
                End If
            End If

' Reached both on completion and on every early exit, so focus always returns to the list; VB
' labels ignore case, so GoTo Sair lands here.
SAIR:
            .Select()
            .Focus()
        End With
    End Sub


    ''' <summary>
    ''' Deletes the selected work order. It checks access, storage, blocked requests and four kinds
    ''' of dependent documents in order, and any hit shows a message and ends the method. It then
    ''' asks for confirmation, captures indicator inputs, deletes through Main, releases linked
    ''' orders and queues indicator recalculation.
    ''' </summary>
    Public Sub ExcluirOTCriar()
        ' Distinct order request numbers found on the work order's Cadap rows, released once the
        ' work order is deleted.
        Dim ListaReqEnc As New List(Of Integer)
        Dim SQL As String = String.Empty
        Dim Linha As Integer = 0

        ' IIndicador describes the work order itself; LIInd gathers unavailability entries and
        ' LIIndPT gathers request entries, each without duplicates.
        Dim IIndicador As New InputIndicador
        Dim LIInd As New List(Of InputIndicador)
        Dim LIIndPT As New List(Of InputIndicador)

        Dim OTAdicionar As Integer = 0

        ' Despite its name, Adicionar is the abort flag: any blocking check sets it, and each gate
        ' after a check jumps to SAIR.
        Dim Adicionar As Boolean = False
        Dim Param(0) As Functions.Param

        ' Request numbers linked to the work order, passed to ActualizarPedidosMan after deletion.
        Dim NroCliche As New List(Of String)

        With LVOT

            ' Needs access right MAN015 and the same per-user work order check as the unlink
            ' action.
            If Not VerificarAcesso("MAN015") Then GoTo Sair
            If Not Funções.VerificarUtilizadorOTProjecto(Principal.Utilizador, CStr(.SelectedItems(0).Tag), Principal.LoginEntidade) Then GoTo Sair

            ' A single Cadap row with FlgArmaze set blocks deletion; the other rows only
            ' contribute their UltRqcEnc values.
            SQL = "SELECT FlgArmaze, UltRqcEnc FROM Cadap WHERE CodOrdClb = '" & Funções.FixString(CStr(.SelectedItems(0).Tag)) & "'"

            Using DS = Funções.BDSelect(SQL)
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each Dr As DataRow In DS.Tables(0).Rows
                            If Not Dr.IsNull("FlgArmaze") AndAlso CBool(Dr("FlgArmaze")) Then
                                Adicionar = True
                                MsgBox(Funções.LoadString("F2157"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                ' Exit Try leaves both the loop and the Try at once, so later rows
                                ' are not read.
                                Exit Try
                            End If

                            ' A value of -1 is skipped, and IndexOf keeps each request number only
                            ' once.
                            If Not Dr.IsNull("UltRqcEnc") AndAlso CInt(Dr("UltRqcEnc")) <> -1 Then
                                If ListaReqEnc.IndexOf(CInt(Dr("UltRqcEnc"))) = -1 Then
                                    ListaReqEnc.Add(CInt(Dr("UltRqcEnc")))
                                End If
                            End If
                        Next
                    Catch EX As Exception

                    End Try
                End If
                ' Clearing before Using disposes the DataSet drops its tables early; the same
                ' pattern follows every query below.
                DS.Clear()
            End Using

            If Adicionar = True Then GoTo Sair

            ' LEFT JOIN keeps CalibraPTs rows that have no PTs match, so every PTs column may be
            ' null and each one is tested before use.
            SQL = "SELECT CalibraPTs.NroPedTrb, PTs.StaPedTrb, PTs.DatPedTrb, PTs.CodObjeto, PTs.CodSistem, PTs.FlgTipEnt, PTs.CodCenCst, PTs.CodCliNte FROM (CalibraPTs LEFT JOIN PTs ON CalibraPTs.NroPedTrb = PTs.NroPedTrb) WHERE CalibraPTs.CodOrdClb = '" & Funções.FixString(CStr(.SelectedItems(0).Tag)) & "'"
            Using DS = Funções.BDSelect(SQL)
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each Dr As DataRow In DS.Tables(0).Rows
                            Dim IIndicadorPT As New InputIndicador

                            ' A linked request with status H or T, in either case, blocks
                            ' deletion.
                            If Not Dr.IsNull("StaPedTrb") AndAlso (Dr("StaPedTrb").ToString.ToUpper = "H" Or Dr("StaPedTrb").ToString.ToUpper = "T") Then
                                Adicionar = True
                                MsgBox(Funções.LoadString("F2241"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Exit Try
                            End If


                            If Not Dr.IsNull("NroPedTrb") AndAlso Dr("NroPedTrb") <> "" Then
                                NroCliche.Add(CStr(Dr("NroPedTrb")))
                            End If

                            With IIndicadorPT
                                ' Without DatPedTrb the current year is used, so such rows are
                                ' counted under this year.
                                .Ano = If(Not Dr.IsNull("DatPedTrb"), CDate(Dr("DatPedTrb")).Year, Now.Year)
                                .CodObjeto = CStr(If(Not Dr.IsNull("CodObjeto"), Dr("CodObjeto"), ""))
                                .CodSistema = CStr(If(Not Dr.IsNull("CodSistem"), Dr("CodSistem"), ""))
                                ' A missing entity type defaults to I, whose code comes from
                                ' CodCenCst; E takes CodCliNte; any other type leaves CodEntidade
                                ' unset.
                                .FlgTipEntidade = CStr(If(Not Dr.IsNull("FlgTipEnt"), Dr("FlgTipEnt"), "I"))
                                If .FlgTipEntidade = "I" Then
                                    .CodEntidade = CStr(If(Not Dr.IsNull("CodCenCst"), Dr("CodCenCst"), ""))
                                ElseIf .FlgTipEntidade = "E" Then
                                    .CodEntidade = CStr(If(Not Dr.IsNull("CodCliNte"), Dr("CodCliNte"), ""))
                                End If
                            End With

                            ' Adds the entry only if no existing one matches on all five fields,
                            ' so two requests of the same year, object, system and entity give a
                            ' single entry.
                            If LIIndPT.FirstOrDefault(Function(i) i.Ano = IIndicadorPT.Ano AndAlso i.CodObjeto = IIndicadorPT.CodObjeto AndAlso i.CodSistema = IIndicadorPT.CodSistema AndAlso i.CodEntidade = IIndicadorPT.CodEntidade AndAlso i.FlgTipEntidade = IIndicadorPT.FlgTipEntidade) Is Nothing Then
                                LIIndPT.Add(IIndicadorPT)
                            End If
                        Next
                    Catch EX As Exception

                    End Try
                End If
                DS.Clear()
            End Using

            If Adicionar = True Then GoTo Sair

            SQL = "SELECT UltRqcEnc FROM ReqEncItem WHERE CodOrdClb = '" & Funções.FixString(CStr(.SelectedItems(0).Tag)) & "'"
            ' The base query from Main must accept an appended AND clause; the subquery limits it
            ' to order requests whose items name this work order.
            Using DS = Funções.BDSelect(Main.ApagarRegistoEncomendas & "AND ReqEnc.UltRqcEnc IN (" & SQL & ")")
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    ' Any matching row opens ApagarRegisto with those rows so the user sees what
                    ' blocks deletion; the Tag tells the dialog which kind of list it shows.
                    Dim FormC As New ApagarRegisto
                    FormC.Tag = "Encomendas"
                    FormC.LBErro.Text = Funções.LoadString("F2848") & System.Environment.NewLine & System.Environment.NewLine & .SelectedItems(0).SubItems(1).Text
                    FormC.DS = DS
                    FormC.ShowDialog()
                    FormC.Dispose()
                    Adicionar = True
                End If
                DS.Clear()
            End Using

            If Adicionar = True Then GoTo Sair

            ' Same check against ReqEncItemConsul.
            SQL = "SELECT UltRqcEnc FROM ReqEncItemConsul WHERE CodOrdClb = '" & Funções.FixString(CStr(.SelectedItems(0).Tag)) & "'"
            Using DS = Funções.BDSelect(Main.ApagarRegistoEncomendas & "AND ReqEnc.UltRqcEnc IN (" & SQL & ")")
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Dim FormC As New ApagarRegisto
                    FormC.Tag = "Encomendas"
                    FormC.LBErro.Text = Funções.LoadString("F2848") & System.Environment.NewLine & System.Environment.NewLine & .SelectedItems(0).SubItems(1).Text
                    FormC.DS = DS
                    FormC.ShowDialog()
                    FormC.Dispose()
                    Adicionar = True
                End If
                DS.Clear()
            End Using

            If Adicionar = True Then GoTo Sair

            ' Blocks deletion when material requests in Req_Saida point at this work order.
            Using DS = Funções.BDSelect(Main.ApagarRegistoPedidosMat & "AND Req_Saida.CodOrdClb = '" & Funções.FixString(CStr(.SelectedItems(0).Tag)) & "'")
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Dim FormC As New ApagarRegisto
                    FormC.Tag = "PedidosMat"
                    FormC.LBErro.Text = Funções.LoadString("F3266") & System.Environment.NewLine & System.Environment.NewLine & .SelectedItems(0).SubItems(1).Text
                    FormC.DS = DS
                    FormC.ShowDialog()
                    FormC.Dispose()
                    Adicionar = True
                End If
                DS.Clear()
            End Using

            If Adicionar = True Then GoTo Sair

            ' Unlike the other checks, this base query is completed with a WHERE clause instead of
            ' AND.
            Using DS = Funções.BDSelect(Main.ApagarRegistoPedidosCmp & "WHERE ItReqCompra.CodOrdClb = '" & Funções.FixString(CStr(.SelectedItems(0).Tag)) & "'")
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Dim FormC As New ApagarRegisto
                    FormC.Tag = "PedidosCmp"
                    FormC.LBErro.Text = Funções.LoadString("F3363") & System.Environment.NewLine & System.Environment.NewLine & .SelectedItems(0).SubItems(1).Text
                    FormC.DS = DS
                    FormC.ShowDialog()
                    FormC.Dispose()
                    Adicionar = True
                End If
                DS.Clear()
            End Using

            If Adicionar = True Then GoTo Sair

            ' The final confirmation shows sub-items 1 and 2; No, the default button, ends the
            ' method before anything is changed.
            If MsgBox(Funções.LoadString("F0759") & " " & .SelectedItems(0).SubItems(1).Text & _
                      System.Environment.NewLine & System.Environment.NewLine & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1537", "F0594")) & " " & .SelectedItems(0).SubItems(2).Text & " ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.No Then GoTo Sair

            ' Read before deletion, since the Calibra row is gone afterwards; the year comes from
            ' DatFimClb, or the current year when it is empty.
            SQL = "SELECT DatFimClb, CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte FROM Calibra WHERE CodOrdClb = '" & Funções.FixString(CStr(.SelectedItems(0).Tag)) & "'"

            Using DS = Funções.BDSelect(SQL)
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        With IIndicador
                            .Ano = If(Not DS.Tables(0).Rows(0).IsNull("DatFimClb"), CDate(DS.Tables(0).Rows(0)("DatFimClb")).Year, Now.Year)
                            .CodObjeto = CStr(If(Not DS.Tables(0).Rows(0).IsNull("CodObjeto"), DS.Tables(0).Rows(0)("CodObjeto"), ""))

                            .CodSistema = CStr(If(Not DS.Tables(0).Rows(0).IsNull("CodSistem"), DS.Tables(0).Rows(0)("CodSistem"), ""))

                            .FlgTipEntidade = CStr(If(Not DS.Tables(0).Rows(0).IsNull("FlgTipEnt"), DS.Tables(0).Rows(0)("FlgTipEnt"), "I"))
                            If .FlgTipEntidade = "I" Then
                                .CodEntidade = CStr(If(Not DS.Tables(0).Rows(0).IsNull("CodCenCst"), DS.Tables(0).Rows(0)("CodCenCst"), ""))
                            ElseIf .FlgTipEntidade = "E" Then
                                .CodEntidade = CStr(If(Not DS.Tables(0).Rows(0).IsNull("CodCliNte"), DS.Tables(0).Rows(0)("CodCliNte"), ""))
                            End If
                        End With
                    Catch Ex As Exception

                    End Try

                End If
                DS.Clear()
            End Using

            ' Jet takes the literal True for a boolean column, while SQL Server stores it as a bit
            ' and needs 1.
            If Propriedades.MotorBD = "JET" Then
                SQL = "AND FlgIndAct = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                SQL = "AND FlgIndAct = 1 "
            End If


            ' SQL holds only the active-flag filter at this point and is appended to the end of
            ' the new query.
            SQL = "SELECT CodTipReg, CodSistem, CodObjeto, DatIniInd FROM Indisponibilidades WHERE CodOrdClb = '" & Funções.FixString(CStr(.SelectedItems(0).Tag)) & "' " & SQL
            Using DS = Funções.BDSelect(SQL)
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each Dr As DataRow In DS.Tables(0).Rows
                            ' The same parameter resets DatUltTfc on whichever table the row's
                            ' type selects.
                            Param(0).Campo = "DatUltTfc"
                            Param(0).Tipo = DbType.DateTime
                            Param(0).Valor = ""
                            ' Type P updates Options with no filter and records a year-only entry
                            ' with empty object and system.
                            If Not Dr.IsNull("CodTipReg") AndAlso Dr("CodTipReg").ToString.ToUpper = "P" Then


                                Funções.BDActualizar("Options", Param, "")

                                Dim IInd2C As New InputIndicador
                                With IInd2C
                                    .Ano = CDate(If(Not Dr.IsNull("DatIniInd"), Dr("DatIniInd"), Now)).Year
                                    .CodObjeto = ""
                                    .CodSistema = ""
                                End With
                                ' Entries are unique by year, object and system, so several P rows
                                ' in one year give a single entry.
                                If LIInd.FirstOrDefault(Function(i) i.Ano = IInd2C.Ano AndAlso i.CodObjeto = "" AndAlso i.CodSistema = "") Is Nothing Then
                                    LIInd.Add(IInd2C)
                                End If

                            ElseIf Not Dr.IsNull("CodTipReg") AndAlso Dr("CodTipReg").ToString.ToUpper = "S" Then


                                ' Type S resets the named system and records a system entry; rows
                                ' with an empty system code are ignored.
                                If Not Dr.IsNull("CodSistem") AndAlso Dr("CodSistem") <> "" Then


                                    Funções.BDActualizar("Sistemas", Param, "CodSistem = '" & Funções.FixString(CStr(Dr("CodSistem"))) & "'")

                                    Dim IInd2C As New InputIndicador
                                    With IInd2C
                                        .Ano = CDate(If(Not Dr.IsNull("DatIniInd"), Dr("DatIniInd"), Now)).Year
                                        .CodObjeto = ""
                                        .CodSistema = CStr(Dr("CodSistem"))
                                    End With
                                    If LIInd.FirstOrDefault(Function(i) i.Ano = IInd2C.Ano AndAlso i.CodObjeto = "" AndAlso i.CodSistema = CStr(Dr("CodSistem"))) Is Nothing Then
                                        LIInd.Add(IInd2C)
                                    End If
                                End If
                            ElseIf Not Dr.IsNull("CodTipReg") AndAlso Dr("CodTipReg").ToString.ToUpper = "O" Then
                                ' Type O does the same for the named object.
                                If Not Dr.IsNull("CodObjeto") AndAlso Dr("CodObjeto") <> "" Then

                                    Funções.BDActualizar("Objectos", Param, "CodObjeto = '" & Funções.FixString(CStr(Dr("CodObjeto"))) & "'")

                                    Dim IInd2C As New InputIndicador
                                    With IInd2C
                                        .Ano = CDate(If(Not Dr.IsNull("DatIniInd"), Dr("DatIniInd"), Now)).Year
                                        .CodObjeto = CStr(Dr("CodObjeto"))
                                        .CodSistema = ""
                                    End With
                                    If LIInd.FirstOrDefault(Function(i) i.Ano = IInd2C.Ano AndAlso i.CodObjeto = CStr(Dr("CodObjeto")) AndAlso i.CodSistema = "") Is Nothing Then
                                        LIInd.Add(IInd2C)
                                    End If
                                End If
                            End If
                        Next

                    Catch EX As Exception

                    End Try
                End If
                DS.Clear()
            End Using

            ' The number used for renumbering is taken only when Main reports that the deletion
            ' succeeded.
            If Main.ExcluirOTS(New List(Of String) From {CStr(.SelectedItems(0).Tag)}, True) Then
                If IsNumeric(.SelectedItems(0).Text) Then
                    OTAdicionar = CInt(.SelectedItems(0).Text)
                End If
            End If

            ' Each collected unavailability entry is rechecked against its entity.
            For Each IInd In LIInd
                Main.VerificarIndisponibilidadeEntidade(IInd)
            Next

            ' Only work orders with an object code refresh that object's maintenance state.
            If IIndicador.CodObjeto <> "" Then
                Main.ActualizarEstadoManutObjecto(IIndicador.CodObjeto)
            End If

            'Libertar Encomendas associadas á Ordem de Trabalho
            For Each IntNro In ListaReqEnc
                ' ListaReqEnc holds no duplicates, so each order request is updated once.
                Encomendas.ActualizarRecepcaoEncomenda(IntNro, Principal.Utilizador.CodFuncionario)
                Main.ActualizarEncomenda(IntNro)
            Next

            'Apagar o custo associado
            Main.ExcluirItemCusto("OT", CStr(.SelectedItems(0).Tag))

            'Apagar a Ordem de Trabalho
            Main.ExcluirOrdemTrabalho(CStr(.SelectedItems(0).Tag))

            'Actualizar o estado do Pedido de Manutenção Associado
            Trabalhos.ActualizarPedidosMan(NroCliche, Principal.Utilizador)

            'Indicadores
            If LIInd.Count <> 0 Then
                ' RunWorkerAsync throws when the worker is already running, so a busy worker is
                ' left alone and expected to pick up the added inputs from the shared list.
                Principal.FAguardarIndicadores.InputIndIndisponibilidades.AddRange(LIInd)
                If Not Principal.FAguardarIndicadores.BWIndIndisponibilidades.IsBusy Then Principal.FAguardarIndicadores.BWIndIndisponibilidades.RunWorkerAsync()
                ' AddRange copies the entries into the shared list, so clearing the local list
                ' does not remove them.
                LIInd.Clear()

            End If

            ' The work order's own entry feeds both the unavailability queue and the work order
            ' queue, each with its own worker.
            Principal.FAguardarIndicadores.InputIndIndisponibilidades.Add(IIndicador)
            If Not Principal.FAguardarIndicadores.BWIndIndisponibilidades.IsBusy Then Principal.FAguardarIndicadores.BWIndIndisponibilidades.RunWorkerAsync()

            Principal.FAguardarIndicadores.InputIndOTS.Add(IIndicador)
            If Not Principal.FAguardarIndicadores.BWIndOT.IsBusy Then Principal.FAguardarIndicadores.BWIndOT.RunWorkerAsync()

            ' Request entries go to their own queue only when any were found.
            If LIIndPT.Count <> 0 Then
                Principal.FAguardarIndicadores.InputIndPTS.AddRange(LIIndPT)
                If Not Principal.FAguardarIndicadores.BWIndPT.IsBusy Then Principal.FAguardarIndicadores.BWIndPT.RunWorkerAsync()
                LIIndPT.Clear()
            End If

            ' Same selection move as in the unlink action: the row at the removed index, or the
            ' new last row.
            Linha = .SelectedItems(0).Index
            .Items.RemoveAt(.SelectedItems(0).Index)
            If .Items.Count <> 0 Then
                If .Items.Count <= Linha Then Linha = .Items.Count - 1
                .Items(Linha).Selected = True
                .Items(Linha).Focused = True
                .Items(Linha).EnsureVisible()
            End If

            ' Renumbering is skipped when deletion failed or the Text was not a number.
            If OTAdicionar <> 0 Then ActualizarNumeroOT(OTAdicionar)

            CalcularCustoTotal()
            Funções.RedimListView(CType(LVOT, System.Windows.Forms.ListView))

            ' This path refreshes project state through VerificarEstadoProjecto only.
            VerificarEstadoProjecto()

            Aplicar.Enabled = True

' Every blocked check, refusal or completion ends here and returns focus to the list.
SAIR:
            .Select()
            .Focus()
        End With
    End Sub


#End Region


End Class
