' Saves the linked data of an order, reading rows by the code held in CodOT.Tag and writing them
' under the code returned by CodigoOT(). GravarOTPedidos recalculates each linked work request's
' state from the states of the other orders that share it. It also queues one indicator input per
' year and moves the CalibraPTs links to the new code. GravarOTPrep moves TarefasOts to the new
' code and then writes each preparation row shown in LVPreparacoes. GravarOTRegistos and
' GravarOTResponsaveis move Cadap and rebuild CalibraFunc; every filter relies on CodOT.Tag still
' holding the code the rows are stored under.
Imports ObsaRen
Imports System.Windows.Forms

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

#Region "Variaveis locais"
#End Region

#Region "Gravar registo"
    ''' <summary>
    ''' Gravar pedidos de trabalho
    ''' </summary>
    Public Sub GravarOTPedidos()
        ' LstAno gathers the distinct years of the request dates and ListaPtsEst the distinct
        ' request numbers; both are filled by the first query and drive the two loops below.
        Dim LstAno As New List(Of Integer)
        Dim Sql As String
        Dim i As DataRow
        Dim Param(0) As Functions.Param
        Dim ListaPtsEst As New List(Of String)

        ' Requests in state H or N are left out, so their state is never recalculated; because the
        ' conditions test PTs columns, links with no matching PTs row are dropped as well.
        Sql = "SELECT CalibraPTs.NroPedTrb, PTs.DatNcsPed " &
          "FROM (CalibraPTs LEFT JOIN PTs ON CalibraPTs.NroPedTrb = PTs.NroPedTrb) " &
          "WHERE CalibraPTs.CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' " &
          "AND PTs.StaPedTrb <> 'H'" &
          " AND PTs.StaPedTrb <> 'N' "
        Using rst = Funções.BDSelect(Sql)
            If rst.Tables.Count > 0 Then
                ' An error while reading a row ends the collection silently, and the requests and
                ' years gathered before it are still processed.
                Try
                    For Each i In rst.Tables(0).Rows
                        If i.IsNull("NroPedTrb") = False Then
                            ' IndexOf returns -1 only for a number not yet in the list, so a
                            ' request linked twice is processed once.
                            If ListaPtsEst.IndexOf(i.Item("NroPedTrb")) = -1 Then
                                ListaPtsEst.Add(i.Item("NroPedTrb"))
                            End If
                        End If

                        If i.IsNull("DatNcsPed") = False Then
                            ' Each distinct year gives one indicator input later; two requests
                            ' dated in different years produce two entries.
                            If LstAno.IndexOf(CDate(i("DatNcsPed")).Year) = -1 Then
                                LstAno.Add(CDate(i("DatNcsPed")).Year)
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' Do Nothing
                End Try
            End If
            rst.Clear()
        End Using

        Dim vEstadoPed As String
        Dim UltDatPt As Date

        ' Each request starts as "A" with the earliest possible date, so any real end date found
        ' below replaces it.
        For Each NroPedTrb In ListaPtsEst
            UltDatPt = #00:00:00#
            vEstadoPed = "A"
            ' Lists every order linked to this request, including the current one, which the check
            ' below skips.
            Sql = "SELECT Calibra.CodOrdClb, Calibra.StaOrdClb, Calibra.DatFimClb, Calibra.DatNaoRel " &
                "FROM (CalibraPTs LEFT JOIN Calibra ON CalibraPTs.CodOrdClb = Calibra.CodOrdClb) " &
                "WHERE CalibraPTs.NroPedTrb = '" & Funções.FixString(NroPedTrb) & "'"
            Using rst = Funções.BDSelect(Sql)
                If rst.Tables.Count > 0 Then
                    For Each i In rst.Tables(0).Rows
                        If i.IsNull("CodOrdClb") = False Then
                            If i.Item("CodOrdClb") <> CodOT.Tag Then
                                ' Any other order that has a state other than TM, HI or NR forces
                                ' "E", and nothing in the loop resets it, so the order of the rows
                                ' does not matter.
                                If i.IsNull("StaOrdClb") = False AndAlso
                                    i.Item("StaOrdClb").ToString.ToUpper <> "TM" AndAlso
                                    i.Item("StaOrdClb").ToString.ToUpper <> "HI" AndAlso
                                    i.Item("StaOrdClb").ToString.ToUpper <> "NR" Then
                                    vEstadoPed = "E"

                                Else
                                    ' Closed orders only add their date: DatFimClb for TM or HI,
                                    ' DatNaoRel for NR, keeping the latest; a row with no state
                                    ' changes nothing.
                                    If i.IsNull("StaOrdClb") = False AndAlso
                                    (i.Item("StaOrdClb").ToString.ToUpper = "TM" OrElse
                                    i.Item("StaOrdClb").ToString.ToUpper = "HI") Then
                                        If i.IsNull("DatFimClb") = False Then
                                            If UltDatPt < CDate(i.Item("DatFimClb")) Then
                                                UltDatPt = CDate(i.Item("DatFimClb"))
                                            End If
                                        End If
                                    ElseIf i.IsNull("StaOrdClb") = False AndAlso
                                           i.Item("StaOrdClb").ToString.ToUpper = "NR" Then

                                        If i.IsNull("DatNaoRel") = False Then
                                            If UltDatPt < CDate(i.Item("DatNaoRel")) Then
                                                UltDatPt = CDate(i.Item("DatNaoRel"))
                                            End If

                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next

                End If
                rst.Clear()
            End Using

            ' This applies only when every other order is closed and the request appears in
            ' LVPedidos; otherwise the state stays "A" or "E" as computed.
            If vEstadoPed = "A" AndAlso LVPedidos.FindItemWithText(NroPedTrb) IsNot Nothing Then
                ' With this order finished, the request becomes "T" with the latest of all end
                ' dates; if another order ended on day 10 and this one ends on day 12 at 14:00,
                ' DatConClu becomes day 12 at 14:00.
                If EstadoOT.Tag = "TM" Or EstadoOT.Tag = "HI" Then
                    vEstadoPed = "T"
                    If UltDatPt < CDate(DataFim.DateValue & " " & HoraFim.Text) Then
                        UltDatPt = CDate(DataFim.DateValue & " " & HoraFim.Text)

                    End If
                ElseIf EstadoOT.Tag = "NR" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAN004", False) Then
                    ' For NR, a user with MAN004 access is shown the request on the third tab and
                    ' asked; DoEvents lets the tab switch be processed before the item is selected
                    ' and the question opens.
                    TB1.SelectedIndex = 2
                    Application.DoEvents()
                    LVPedidos.FindItemWithText(NroPedTrb).Selected = True
                    LVPedidos.FindItemWithText(NroPedTrb).Focused = True
                    LVPedidos.FindItemWithText(NroPedTrb).EnsureVisible()
                    If MsgBox(Funções.LoadString("F4207"),
                       MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
                       Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        vEstadoPed = "N"
                    Else
                        vEstadoPed = "E"
                    End If
                Else
                    ' Any other state of this order, or NR without access, leaves the request "E".
                    vEstadoPed = "E"
                End If
            End If

            If vEstadoPed = "N" Then
                ' State "N" also stores the approving employee and the approval time, with
                ' completion set to now.
                Dim ParamPed(4) As Functions.Param
                ParamPed(0).Campo = "StaPedTrb"
                ParamPed(0).Tipo = DbType.String
                ParamPed(0).Valor = vEstadoPed

                ParamPed(1).Campo = "FlgNovoPt"
                ParamPed(1).Tipo = DbType.Boolean
                ParamPed(1).Valor = False

                ParamPed(2).Campo = "DatConClu"
                ParamPed(2).Tipo = DbType.DateTime
                ParamPed(2).Valor = Now

                EstadoPedido.DataConcluPedido = Now

                ParamPed(3).Campo = "AprUser__"
                ParamPed(3).Tipo = DbType.String
                ParamPed(3).Valor = Principal.Utilizador.CodFuncionario

                ParamPed(4).Campo = "DatAprPed"
                ParamPed(4).Tipo = DbType.DateTime
                ParamPed(4).Valor = Now

                ' A request is logged only when its update succeeds.
                If Funções.BDActualizar("PTs", ParamPed, "NroPedTrb = '" & Funções.FixString(NroPedTrb) & "'") = True Then
                    Trabalhos.LogPT(NroPedTrb, Now, vEstadoPed, Principal.Utilizador.CodFuncionario)
                End If
            Else
                ' Other states write three fields; DatConClu gets the latest end date only for "T"
                ' and an empty string otherwise, and DataConcluPedido follows the same choice with
                ' Nothing.
                Dim ParamPed(2) As Functions.Param
                ParamPed(0).Campo = "StaPedTrb"
                ParamPed(0).Tipo = DbType.String
                ParamPed(0).Valor = vEstadoPed

                ParamPed(1).Campo = "FlgNovoPt"
                ParamPed(1).Tipo = DbType.Boolean
                ParamPed(1).Valor = False

                ParamPed(2).Campo = "DatConClu"
                ParamPed(2).Tipo = DbType.DateTime
                ParamPed(2).Valor = If(vEstadoPed = "T", UltDatPt, "")


                EstadoPedido.DataConcluPedido = If(vEstadoPed = "T", UltDatPt, Nothing)

                If Funções.BDActualizar("PTs", ParamPed, "NroPedTrb = '" & Funções.FixString(NroPedTrb) & "'") = True Then
                    Trabalhos.LogPT(NroPedTrb, Now, vEstadoPed, Principal.Utilizador.CodFuncionario)
                End If

            End If
        Next
        ' Entity type is "I" with the cost centre, "E" with the client, or "I" with an empty code
        ' when neither is selected.
        For Each Ano In LstAno
            Dim Indicador As New ObsaRen.InputIndicador With {
                    .Ano = Ano,
                    .CodObjeto = Me.CodObjecto.Tag,
                    .CodSistema = Me.CodSistema.Tag
                }
            With Indicador
                If (CenCusto.Tag = "CenCusto") Then
                    .FlgTipEntidade = "I"
                    .CodEntidade = Me.RegCentroCusto.CodCenCusto
                ElseIf CenCusto.Tag = "Cliente" Then
                    .FlgTipEntidade = "E"
                    .CodEntidade = Me.RegCliente.CodCliente
                Else
                    .FlgTipEntidade = "I"
                    .CodEntidade = ""
                End If
                Principal.FAguardarIndicadores.InputIndPTS.Add(Indicador)
            End With

            With Principal.FAguardarIndicadores
                ' The input is always queued in InputIndPTS, but the worker is started only when
                ' it is not already running.
                If Not .BWIndPT.IsBusy Then
                    .BWIndPT.RunWorkerAsync()
                End If
            End With
        Next

        LstAno.Clear()

        ' Moves the request links from the old code to the new one; this runs after the
        ' recalculation, which selected and skipped rows by the old code. ListaPTSel is cleared
        ' only when the update succeeds.
        Param(0).Campo = "CodOrdClb"
        Param(0).Tipo = DbType.String
        Param(0).Valor = CodigoOT()
        If Funções.BDActualizar("CalibraPTs", Param, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'") Then
            ListaPTSel.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Gravar preparações
    ''' </summary>
    Public Function GravarOTPrep() As Boolean
        Dim PendTrf As Boolean = False
        ' Moves the tasks to the new code first, because the row updates below filter by CodigoOT;
        ' the result of this update is not checked.
        Funções.BDActualizar("UPDATE TarefasOts SET CodOrdClb = '" & Funções.FixString(CodigoOT) &
                             "' WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'")
        ' And binds tighter than Or, so this reads: object set and (order finished, or NR with
        ' DataFunNaoRealizar set); all operands are evaluated.
        If Not String.IsNullOrEmpty(CodObjecto.Tag) And (OTTerminada Or EstadoOT.Tag = "NR" And DataFunNaoRealizar <> Nothing) Then
            ' If any preparation resulted in CriarOT, the pending-tasks dialog receives the order
            ' code and those CodIntPrep values, and OK marks them as pending.
            If TrfPrep.FirstOrDefault(Function(X) X.Resultado = TarefasPrep.ResulTrf.CriarOT) IsNot Nothing Then
                With New RegOTTrfPendentes
                    .OTAntiga.CodOrdClb = CodigoOT()
                    .TrfAntigas.AddRange(
                        TrfPrep.Where(Function(X) X.Resultado = TarefasPrep.ResulTrf.CriarOT).
                            Select(Function(X) X.CodIntPrep).ToList)
                    If .ShowDialog() = DialogResult.OK Then
                        PendTrf = True
                    End If
                End With
            End If
        End If
        If LVPreparacoes.Items.Count <> 0 Then
            ' The 29 field definitions are built once and only their values are refilled for each
            ' row; TxtPlnMan is filled from TxtPlnManPT.
            Dim Param(28) As Functions.Param
            Param(0).Campo = "CodOrdClb"
            Param(0).Tipo = DbType.String
            Param(0).Valor = CodigoOT()

            Param(1).Campo = "TxtPlnManBA"
            Param(1).Tipo = DbType.String
            Param(2).Campo = "TxtPlnManBR"
            Param(2).Tipo = DbType.String
            Param(3).Campo = "TxtPlnManCN"
            Param(3).Tipo = DbType.String
            Param(4).Campo = "TxtPlnManCZ"
            Param(4).Tipo = DbType.String
            Param(5).Campo = "TxtPlnManDE"
            Param(5).Tipo = DbType.String
            Param(6).Campo = "TxtPlnManEN"
            Param(6).Tipo = DbType.String
            Param(7).Campo = "TxtPlnManES"
            Param(7).Tipo = DbType.String
            Param(8).Campo = "TxtPlnManFR"
            Param(8).Tipo = DbType.String
            Param(9).Campo = "TxtPlnManHR"
            Param(9).Tipo = DbType.String
            Param(10).Campo = "TxtPlnManHU"
            Param(10).Tipo = DbType.String
            Param(11).Campo = "TxtPlnManIT"
            Param(11).Tipo = DbType.String
            Param(12).Campo = "TxtPlnManNL"
            Param(12).Tipo = DbType.String
            Param(13).Campo = "TxtPlnManNO"
            Param(13).Tipo = DbType.String
            Param(14).Campo = "TxtPlnManPL"
            Param(14).Tipo = DbType.String
            Param(15).Campo = "TxtPlnMan"
            Param(15).Tipo = DbType.String
            Param(16).Campo = "TxtPlnManRO"
            Param(16).Tipo = DbType.String
            Param(17).Campo = "TxtPlnManRU"
            Param(17).Tipo = DbType.String
            Param(18).Campo = "TxtPlnManSA"
            Param(18).Tipo = DbType.String
            Param(19).Campo = "TxtPlnManSR"
            Param(19).Tipo = DbType.String
            Param(20).Campo = "TxtPlnManTH"
            Param(20).Tipo = DbType.String
            Param(21).Campo = "TxtPlnManVN"
            Param(21).Tipo = DbType.String

            Param(22).Campo = "ObsPlnMan"
            Param(22).Tipo = DbType.String

            Param(23).Campo = "NroPlnMan"
            Param(23).Tipo = DbType.Double

            Param(24).Campo = "RlzPlnMan"
            Param(24).Tipo = DbType.Boolean

            Param(25).Campo = "ResPlnMan"
            Param(25).Tipo = DbType.Boolean

            Param(26).Campo = "FlgNaoReg"
            Param(26).Tipo = DbType.Boolean

            Param(27).Campo = "VerUserOT"
            Param(27).Tipo = DbType.String

            Param(28).Campo = "DatUserOT"
            Param(28).Tipo = DbType.DateTime


            For Each Sh As ListViewItem In LVPreparacoes.Items
                ' The item tag is matched against CodIntPrep, and Trf is Nothing when no
                ' preparation matches; If() evaluates the member only when Trf exists, so
                ' unmatched rows get empty texts.
                Dim Trf As ObsaRen.TarefasPrep = TrfPrep.FirstOrDefault(Function(X) X.CodIntPrep = CInt(Sh.Tag))
                With Trf
                    Param(1).Valor = If(Trf IsNot Nothing, .TxtPlnManBA, "")
                    Param(2).Valor = If(Trf IsNot Nothing, .TxtPlnManBR, "")
                    Param(3).Valor = If(Trf IsNot Nothing, .TxtPlnManCN, "")
                    Param(4).Valor = If(Trf IsNot Nothing, .TxtPlnManCZ, "")
                    Param(5).Valor = If(Trf IsNot Nothing, .TxtPlnManDE, "")
                    Param(6).Valor = If(Trf IsNot Nothing, .TxtPlnManEN, "")
                    Param(7).Valor = If(Trf IsNot Nothing, .TxtPlnManES, "")
                    Param(8).Valor = If(Trf IsNot Nothing, .TxtPlnManFR, "")
                    Param(9).Valor = If(Trf IsNot Nothing, .TxtPlnManHR, "")
                    Param(10).Valor = If(Trf IsNot Nothing, .TxtPlnManHU, "")
                    Param(11).Valor = If(Trf IsNot Nothing, .TxtPlnManIT, "")
                    Param(12).Valor = If(Trf IsNot Nothing, .TxtPlnManNL, "")
                    Param(13).Valor = If(Trf IsNot Nothing, .TxtPlnManNO, "")
                    Param(14).Valor = If(Trf IsNot Nothing, .TxtPlnManPL, "")
                    Param(15).Valor = If(Trf IsNot Nothing, .TxtPlnManPT, "")
                    Param(16).Valor = If(Trf IsNot Nothing, .TxtPlnManRO, "")
                    Param(17).Valor = If(Trf IsNot Nothing, .TxtPlnManRU, "")
                    Param(18).Valor = If(Trf IsNot Nothing, .TxtPlnManSA, "")
                    Param(19).Valor = If(Trf IsNot Nothing, .TxtPlnManSR, "")
                    Param(20).Valor = If(Trf IsNot Nothing, .TxtPlnManTH, "")
                    Param(21).Valor = If(Trf IsNot Nothing, .TxtPlnManVN, "")

                    Param(22).Valor = If(Trf IsNot Nothing, .ObsPlnMan, "")

                    ' The plan number is taken from the item's text.
                    Param(23).Valor = Sh.Text

                    Param(24).Valor = Sh.Checked
                    ' ResPlnMan is true only for a checked item showing image 1.
                    Param(25).Valor = Sh.Checked And Sh.ImageIndex = 1

                    'True quando não existir preparação ou for pendente
                    If Trf IsNot Nothing AndAlso .Resultado = TarefasPrep.ResulTrf.Ignorar Then
                        Param(26).Valor = False
                    ElseIf Trf IsNot Nothing AndAlso .Resultado = TarefasPrep.ResulTrf.CriarOT Then
                        ' CriarOT rows are flagged only when the pending-tasks dialog was
                        ' confirmed.
                        Param(26).Valor = PendTrf
                    Else
                        Param(26).Valor = True
                    End If

                    Param(27).Valor = If(Trf IsNot Nothing, .RealizadoPor, "")
                    Param(28).Valor = If(Trf IsNot Nothing, .RealizadoEm, "")

                    ' Rows are keyed by the new code and UltAptTrf equal to the item tag; the
                    ' first failure returns False, and rows already written stay written.
                    If Not Funções.BDActualizar("TarefasOts", Param, "CodOrdClb = '" & Funções.FixString(CodigoOT) &
                                                "' AND UltAptTrf = " & Sh.Tag) Then
                        Return False
                    End If
                End With
            Next
        End If
        ' Also returns True when the list has no items.
        Return True
    End Function
    ''' <summary>
    ''' Gravar registos dos equipamentos
    ''' </summary>
    Public Function GravarOTRegistos() As Boolean
        Dim Param(5) As Functions.Param
        Param(0).Campo = "CodOrdClb"
        Param(0).Tipo = DbType.String
        Param(0).Valor = CodigoOT()

        Param(1).Campo = "CodObjeto"
        Param(1).Tipo = DbType.String
        Param(1).Valor = CodObjecto.Tag

        Param(2).Campo = "CodSistem"
        Param(2).Tipo = DbType.String
        Param(2).Valor = CodSistema.Tag

        Param(3).Campo = "FlgTipEnt"
        Param(3).Tipo = DbType.String
        Param(3).Valor = If(CenCusto.Tag = "Cliente", "E", "I")

        Param(4).Campo = "CodCenCst"
        Param(4).Tipo = DbType.String
        ' The client's CodCenCst is used whenever the tag is not "CenCusto", including when
        ' neither a cost centre nor a client is selected; in that case FlgTipEnt is "I" and the
        ' client code is empty.
        Param(4).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, RegCliente.CodCenCst)

        Param(5).Campo = "CodCliNte"
        Param(5).Tipo = DbType.String
        Param(5).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")

        ' Moves the Cadap rows to the new code and stores the entity fields; the result is
        ' whatever the update returns.
        Return Funções.BDActualizar("Cadap", Param, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'")
    End Function
    ''' <summary>
    ''' Gravar responsaveis
    ''' </summary>
    Public Function GravarOTResponsaveis() As Boolean
        Dim SqlInsert As String = String.Empty
        ' Deletes the old rows by the old code and then inserts the current responsibles under the
        ' new code.
        If Funções.BDDelete("DELETE FROM CalibraFunc WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'") Then
            ' JET inserts one parameterised row per responsible.
            If Propriedades.MotorBD = "JET" Then
                Dim Param(1) As Functions.Param
                Param(0).Campo = "CodOrdClb"
                Param(0).Tipo = DbType.String
                Param(0).Valor = CodigoOT()

                Param(1).Campo = "CodFunCnr"
                Param(1).Tipo = DbType.String
                For Each ItemL As OTResp In ListaResp
                    Param(1).Valor = ItemL.CodFuncionario

                    Funções.BDInserir("CalibraFunc", Param)
                Next
            ElseIf Propriedades.MotorBD = "SQL" Then
                ' SQL builds a single multi-row insert; for two responsibles F1 and F2 it produces
                ' VALUES ('X', 'F1'), ('X', 'F2') with X as the new code.
                For Each ItemL As OTResp In ListaResp
                    SqlInsert &= If(SqlInsert = "", "('", ", ('") & Funções.FixString(CodigoOT) & "', '" & Funções.FixString(ItemL.CodFuncionario) & "')"
                Next
                If SqlInsert <> "" Then
                    SqlInsert = "INSERT INTO CalibraFunc (CodOrdClb, CodFunCnr) VALUES " & SqlInsert
                    Funções.BDInserir(SqlInsert)
                End If
            End If
            ' Returns True whenever the delete succeeded; insert results are not checked, and any
            ' other engine value inserts nothing.
            Return True
        End If
        ' False is returned only when the delete fails, in which case nothing is inserted.
        Return False
    End Function
#End Region

End Class
