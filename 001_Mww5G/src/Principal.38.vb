' Deletes the OT currently selected in LVPrincipalOT, along with its dependent rows, after an
' access check and a chain of blocking checks. ExcluirOT reads the OT's linked Cadap rows, PTs,
' order items, material requests and purchase requests in a fixed order. The first check that
' finds blocking records shows them in an ApagarRegisto dialog and sets Apagados, which skips
' every later step, including the delete. While checking, it collects the cost documents, orders,
' PT numbers and InputIndicador keys that are affected. After the user confirms, it deletes child
' tables before Cadap and Calibra, then uses the collected values to refresh related documents. It
' queues the indicator keys onto the FAguardarIndicadores background workers and reselects the
' neighbouring row in the list.
Imports System.Data.OleDb
Imports System.Net.Mail
Imports ObsaRen
Imports PluginAcessos
Imports GalteTra.GalteTra
Imports MP = Mww5G.My.Resources.ICONES
Imports Mww5G.submain

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "Rotinas"
#Region "OT"
#Region "6-Excluir"
    ''' <summary>
    ''' Acts only on SelectedObjects.Item(0), and every query re-reads that item's Codigo. The list
    ''' must still hold the same selection until the row is removed near the end.
    ''' </summary>
    Public Sub ExcluirOT()

        ' Row variable for the Cadap scan; linhasDb serves the same purpose for the PT scan.
        Dim linhasOleDb As DataRow
        Dim StrSql As String = ""
        Dim linhasDb As DataRow
        ' Distinct UltRqcEnc values from the OT's Cadap rows; each one is refreshed as an order
        ' after the delete.
        Dim lista_encom As New List(Of Integer)
        ' Display position of the deleted row, used afterwards to select the row that takes its
        ' place.
        Dim idx As Integer = 0
        ' Stays -1 unless Calibra.UltPrjeto is present; -1 skips ActualizarOTSProjecto.
        Dim idx_ot As Integer = -1

        ' Keys built from the linked PT rows, deduplicated on all five fields, and later appended
        ' to InputIndPTS.
        Dim ListIndicadoresEnt As New List(Of InputIndicador)
        ' Keys built from the active Indisponibilidades rows, deduplicated on Ano, CodObjeto and
        ' CodSistema only, and later appended to InputIndIndisponibilidades.
        Dim ListIndicadoresInd As New List(Of InputIndicador)
        ' Keys built from the Cadap rows, deduplicated on all five fields, and later appended to
        ' InputIndCustos.
        Dim ListIndicadoresStock As New List(Of InputIndicador)
        ' Key for the OT itself, filled from its Calibra row. It is added to InputIndOTS once the
        ' user confirms, whether or not that row was found.
        Dim Indicador As New InputIndicador
        ' Single-element parameter array reused by every BDActualizar call; Campo, Tipo and Valor
        ' are overwritten before each use.
        Dim Vlr_Act(0) As Functions.Param

        ' Set to True as soon as any check shows a blocking dialog; every later stage tests it, so
        ' only the first blocking category is shown and nothing is deleted.
        Dim Apagados As Boolean

        If LVPrincipalOT.SelectedObjects.Count <> 0 Then
            ' AndAlso means VerificarUtilizadorOT runs only when the MAN015 access check has
            ' passed.
            If VerificarAcesso(Utilizador, "MAN015", False) = True AndAlso VerificarUtilizadorOT(Utilizador, CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo, False) = True Then

                ' Distinct non-empty CodGastos values; each gets ActualizarValorDocumentoCusto
                ' after the delete.
                Dim lista_cadap As New List(Of String)
                ' NroPedTrb values of the linked PTs, passed to ActualizarPedidosMan after the
                ' delete; unlike lista_cadap, this list is not deduplicated.
                Dim lista_pedidos As New List(Of String)

                ' First stage: this result set is used both to detect stored Cadap rows and, when
                ' nothing blocks, to collect cost documents, orders and stock indicator keys.
                StrSql = "SELECT CodTipReg, FlgArmaze, CodGastos, UltRqcEnc, DatAptReg, CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte " &
                         "FROM Cadap " &
                         "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'"

                Using DSt As DataSet = BDSelect(StrSql)
                    If DSt.Tables.Count <> 0 Then
                        Try
                            ' DataTable.Select filters the rows already loaded, so a second query
                            ' runs only when at least one row has FlgArmaze set.
                            If DSt.Tables(0).Select("FlgArmaze = True").Length <> 0 Then
                                ' The Boolean literal differs by engine: JET accepts True, while
                                ' SQL needs 1.
                                If MotorBD = "JET" Then
                                    StrSql = "AND Cadap.CodTipReg = 'M' AND Cadap.FlgArmaze = True "
                                ElseIf MotorBD = "SQL" Then
                                    StrSql = "AND Cadap.CodTipReg = 'M' AND Cadap.FlgArmaze = 1 "
                                End If

                                ' The ApagarRegistoCadap prefix is followed by this WHERE, and the
                                ' type filter starts with AND. For a SQL engine and code X, the
                                ' tail reads "WHERE Cadap.CodOrdClb = 'X' AND Cadap.CodTipReg =
                                ' 'M' AND Cadap.FlgArmaze = 1".
                                StrSql = ApagarRegistoCadap() &
                                    "WHERE Cadap.CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "' " & StrSql

                                Using DSCadap As DataSet = BDSelect(StrSql)
                                    If DSCadap.Tables.Count <> 0 Then
                                        ' If the listing query returns no rows, nothing is shown
                                        ' and the method carries on, even though FlgArmaze rows
                                        ' were found.
                                        If DSCadap.Tables(0).Rows.Count <> 0 Then
                                            ' Tag tells the shared ApagarRegisto dialog which
                                            ' category of records it is listing.
                                            Dim AR As New ApagarRegisto With {.Tag = "Cadap"}
                                            AR.LBErro.Text = LoadString("F2157")
                                            AR.DS = DSCadap
                                            ' Modal, so the method waits for the dialog to close
                                            ' before marking the delete as blocked.
                                            AR.ShowDialog()
                                            Apagados = True
                                        End If
                                    End If
                                    DSCadap.Clear()
                                End Using
                            End If

                            If Apagados = False Then
                                ' Any exception raised while reading these rows leaves the loop,
                                ' and the lists keep only what was gathered up to that row.
                                For Each linhasOleDb In DSt.Tables(0).Rows
                                    ' Null and empty codes are skipped, and IndexOf keeps each
                                    ' code only once.
                                    If linhasOleDb.IsNull("CodGastos") = False AndAlso linhasOleDb.Item("CodGastos") <> "" Then
                                        If lista_cadap.IndexOf(CType(linhasOleDb.Item("CodGastos"), String)) = -1 Then lista_cadap.Add(CType(linhasOleDb.Item("CodGastos"), String))
                                    End If
                                    ' A value of -1 is treated as no order and is skipped.
                                    If linhasOleDb.IsNull("UltRqcEnc") = False AndAlso linhasOleDb.Item("UltRqcEnc") <> -1 Then
                                        If lista_encom.IndexOf(CType(linhasOleDb.Item("UltRqcEnc"), Integer)) = -1 Then lista_encom.Add(CType(linhasOleDb.Item("UltRqcEnc"), Integer))
                                    End If
                                    ' The year comes from DatAptReg, falling back to the current
                                    ' year; a null FlgTipEnt defaults to "I".
                                    Dim Indicador2 As New InputIndicador With {
                                        .Ano = If(linhasOleDb.IsNull("DatAptReg") = False, CType(linhasOleDb.Item("DatAptReg"), Date).Year, Now.Year),
                                        .CodObjeto = CType(If(linhasOleDb.IsNull("CodObjeto") = False, linhasOleDb.Item("CodObjeto"), ""), String),
                                        .CodSistema = CType(If(linhasOleDb.IsNull("CodSistem") = False, linhasOleDb.Item("CodSistem"), ""), String),
                                        .FlgTipEntidade = CType(If(linhasOleDb.IsNull("FlgTipEnt") = False, linhasOleDb.Item("FlgTipEnt"), "I"), String)}
                                    ' The entity code depends on the flag: CodCenCst for "I",
                                    ' CodCliNte for "E". Any other flag, for example "X", is
                                    ' normalised to "I" with an empty entity code.
                                    If Indicador2.FlgTipEntidade = "I" Then
                                        Indicador2.CodEntidade = CType(If(linhasOleDb.IsNull("CodCenCst") = False, linhasOleDb.Item("CodCenCst"), ""), String)
                                    ElseIf Indicador2.FlgTipEntidade = "E" Then
                                        Indicador2.CodEntidade = CType(If(linhasOleDb.IsNull("CodCliNte") = False, linhasOleDb.Item("CodCliNte"), ""), String)
                                    Else
                                        Indicador2.FlgTipEntidade = "I"
                                        Indicador2.CodEntidade = ""
                                    End If

                                    ' Deduplicates on all five fields; two Cadap rows with the
                                    ' same year, object, system, flag and entity add only one key.
                                    If ListIndicadoresStock.FirstOrDefault(Function(a) _
                                                                            a.Ano = Indicador2.Ano AndAlso
                                                                            a.CodEntidade = Indicador2.CodEntidade AndAlso
                                                                            a.CodObjeto = Indicador2.CodObjeto AndAlso
                                                                            a.CodSistema = Indicador2.CodSistema AndAlso
                                                                            a.FlgTipEntidade = Indicador2.FlgTipEntidade) Is Nothing Then
                                        ListIndicadoresStock.Add(Indicador2)
                                    End If
                                Next
                            End If
                        Catch Ex As Exception

                        End Try
                    End If
                    ' Clears the data before the Using block disposes the DataSet.
                    DSt.Clear()
                End Using

                ' Second stage: PTs linked to the OT through CalibraPTs.
                If Apagados = False Then
                    ' LEFT JOIN keeps CalibraPTs rows that have no PTs row; their PTs columns come
                    ' back null.
                    StrSql = "SELECT CalibraPTs.NroPedTrb, PTs.StaPedTrb, PTs.DatPedTrb, PTs.CodObjeto, PTs.CodSistem, PTs.FlgTipEnt, PTs.CodCenCst, PTs.CodCliNte " &
                             "FROM (CalibraPTs LEFT JOIN PTs ON CalibraPTs.NroPedTrb = PTs.NroPedTrb) " &
                             "WHERE CalibraPTs.CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'"
                    Using DSt As DataSet = BDSelect(StrSql)
                        If DSt.Tables.Count <> 0 Then
                            Try
                                ' Only linked PTs whose status is H or T block the delete; rows
                                ' with a null status match neither test.
                                If DSt.Tables(0).Select("StaPedTrb = 'H' OR StaPedTrb = 'T'").Length <> 0 Then
                                    ' This SELECT is used as a subquery inside the IN list below.
                                    StrSql = "SELECT PTs.NroPedTrb " &
                                             "FROM (CalibraPTs LEFT JOIN PTs ON CalibraPTs.NroPedTrb = PTs.NroPedTrb) " &
                                             "WHERE CalibraPTs.CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "' AND (PTs.StaPedTrb = 'H' OR PTs.StaPedTrb = 'T')"

                                    ' The text appended starts with AND, so the
                                    ' ApagarRegistoPedidosMan prefix must already end in a WHERE
                                    ' clause.
                                    StrSql = ApagarRegistoPedidosMan() & "AND PTs.NroPedTrb IN (" & StrSql & ")"

                                    Using DSPedidos As DataSet = BDSelect(StrSql)
                                        If DSPedidos.Tables.Count <> 0 Then
                                            If DSPedidos.Tables(0).Rows.Count <> 0 Then
                                                ' Same dialog as the Cadap stage, tagged "Pedidos"
                                                ' so it lists the PTs.
                                                Dim AR As New ApagarRegisto With {.Tag = "Pedidos"}
                                                AR.LBErro.Text = LoadString("F2241")
                                                AR.DS = DSPedidos
                                                AR.ShowDialog()
                                                Apagados = True
                                            End If
                                        End If
                                        DSPedidos.Clear()
                                    End Using

                                End If

                                If Apagados = False Then
                                    For Each linhasDb In DSt.Tables(0).Rows
                                        ' NroPedTrb comes from CalibraPTs, so it is collected even
                                        ' when the PTs row is missing.
                                        If linhasDb.IsNull("NroPedTrb") = False AndAlso linhasDb.Item("NroPedTrb") <> "" Then
                                            lista_pedidos.Add(CType(linhasDb.Item("NroPedTrb"), String))
                                        End If
                                        ' When the join finds no PTs row, every field is null: the
                                        ' year falls back to now, the codes are empty and the flag
                                        ' is "I".
                                        Dim Indicador2 As New InputIndicador With {
                                            .Ano = If(linhasDb.IsNull("DatPedTrb") = False, CType(linhasDb.Item("DatPedTrb"), Date).Year, Now.Year),
                                            .CodObjeto = CType(If(linhasDb.IsNull("CodObjeto") = False, linhasDb.Item("CodObjeto"), ""), String),
                                            .CodSistema = CType(If(linhasDb.IsNull("CodSistem") = False, linhasDb.Item("CodSistem"), ""), String),
                                            .FlgTipEntidade = CType(If(linhasDb.IsNull("FlgTipEnt") = False, linhasDb.Item("FlgTipEnt"), "I"), String)}
                                        ' Same entity rule as the Cadap stage: "I" uses CodCenCst,
                                        ' "E" uses CodCliNte, anything else becomes "I" with an
                                        ' empty code.
                                        If Indicador2.FlgTipEntidade = "I" Then
                                            Indicador2.CodEntidade = CType(If(linhasDb.IsNull("CodCenCst") = False, linhasDb.Item("CodCenCst"), ""), String)
                                        ElseIf Indicador2.FlgTipEntidade = "E" Then
                                            Indicador2.CodEntidade = CType(If(linhasDb.IsNull("CodCliNte") = False, linhasDb.Item("CodCliNte"), ""), String)
                                        Else
                                            Indicador2.FlgTipEntidade = "I"
                                            Indicador2.CodEntidade = ""
                                        End If

                                        ' Same five-field deduplication as the stock list, applied
                                        ' to the PT keys.
                                        If ListIndicadoresEnt.FirstOrDefault(Function(a) _
                                                                                 a.Ano = Indicador2.Ano AndAlso
                                                                                 a.CodEntidade = Indicador2.CodEntidade AndAlso
                                                                                 a.CodObjeto = Indicador2.CodObjeto AndAlso
                                                                                 a.CodSistema = Indicador2.CodSistema AndAlso
                                                                                 a.FlgTipEntidade = Indicador2.FlgTipEntidade) Is Nothing Then
                                            ListIndicadoresEnt.Add(Indicador2)
                                        End If
                                    Next
                                End If

                            Catch Ex As Exception

                            End Try
                        End If
                        DSt.Clear()
                    End Using
                End If

                ' Third stage: orders referenced by ReqEncItem rows of this OT.
                If Apagados = False Then
                    StrSql = "SELECT UltRqcEnc " &
                         "FROM ReqEncItem " &
                         "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'"

                    ' The ApagarRegistoEncomendas prefix must end in a WHERE clause, because the
                    ' filter here begins with AND.
                    Using DS = BDSelect(ApagarRegistoEncomendas() &
                         "AND ReqEnc.UltRqcEnc IN (" & StrSql & ")")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim Apagar As New ApagarRegisto With {.Tag = "Encomendas"}
                            ' The message is the F2848 text, a blank line, then "Codigo -
                            ' Descricao" of the selected OT.
                            Apagar.LBErro.Text = LoadString("F2848") & Environment.NewLine &
                            Environment.NewLine &
                            CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo & " - " &
                            CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Descricao
                            Apagar.DS = DS
                            Apagar.ShowDialog()
                            ' Marks the delete as blocked, so the later checks and the
                            ' confirmation are skipped.
                            Apagados = True
                        End If
                        DS.Clear()
                    End Using
                End If

                ' Same order check, now for items in ReqEncItemConsul; it reuses the "Encomendas"
                ' tag and the same message.
                If Apagados = False Then
                    StrSql = "SELECT UltRqcEnc " &
                         "FROM ReqEncItemConsul " &
                         "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'"

                    Using DS = BDSelect(ApagarRegistoEncomendas() &
                         "AND ReqEnc.UltRqcEnc IN (" & StrSql & ")")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim Apagar As New ApagarRegisto With {.Tag = "Encomendas"}
                            Apagar.LBErro.Text = LoadString("F2848") & Environment.NewLine &
                            Environment.NewLine &
                            CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo & " - " &
                            CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Descricao
                            Apagar.DS = DS
                            Apagar.ShowDialog()
                            Apagados = True
                        End If
                        DS.Clear()
                    End Using
                End If

                ' Material requests whose Req_Saida row points at this OT; the prefix must end in
                ' a WHERE clause because the filter starts with AND.
                If Apagados = False Then
                    Using DS = BDSelect(ApagarRegistoPedidosMat() &
                                    "AND Req_Saida.CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim Apagar As New ApagarRegisto With {.Tag = "PedidosMat"}
                            Apagar.LBErro.Text = LoadString("F3266") & Environment.NewLine &
                            Environment.NewLine &
                            CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo & " - " &
                            CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Descricao
                            Apagar.DS = DS
                            Apagar.ShowDialog()
                            Apagados = True
                        End If
                        DS.Clear()
                    End Using
                End If

                ' Purchase requests; here the filter starts with WHERE, so the
                ' ApagarRegistoPedidosCmp prefix must not contain one.
                If Apagados = False Then
                    Using DS = BDSelect(ApagarRegistoPedidosCmp() &
                                    "WHERE ItReqCompra.CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Dim Apagar As New ApagarRegisto With {.Tag = "PedidosCmp"}
                            Apagar.LBErro.Text = LoadString("F3363") & Environment.NewLine &
                            Environment.NewLine &
                            CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo & " - " &
                            CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Descricao
                            Apagar.DS = DS
                            Apagar.ShowDialog()
                            Apagados = True
                        End If
                        DS.Clear()
                    End Using
                End If

                ' AndAlso means the confirmation appears only when no stage blocked;
                ' vbDefaultButton2 makes No the default answer.
                If Apagados = False AndAlso MsgBox(LoadString("F0759") & " " _
                & CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo _
                & " - " _
                & CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Descricao & " ?",
                vbQuestion + vbYesNo + vbDefaultButton2, LoadString("F0020")) = vbYes Then

                    ' Reads the Calibra row before it is deleted, to get its status for the
                    ' counters, its UltPrjeto and its indicator key.
                    StrSql = "SELECT StaOrdClb, UltPrjeto, DatFimClb, CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte " &
                            "FROM Calibra " &
                            "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'"

                    Using DS As DataSet = BDSelect(StrSql)
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            Try
                                ' The status is upper-cased, so "pr" and "PR" both decrement
                                ' Programados; a status outside PR, EM, TM, HI and NR changes no
                                ' counter.
                                If Not DS.Tables(0).Rows(0).IsNull("StaOrdClb") AndAlso DS.Tables(0).Rows(0).Item("StaOrdClb").ToString.ToUpper = "PR" Then
                                    NroOTS.Programados = NroOTS.Programados - 1
                                ElseIf Not DS.Tables(0).Rows(0).IsNull("StaOrdClb") AndAlso DS.Tables(0).Rows(0).Item("StaOrdClb").ToString.ToUpper = "EM" Then
                                    NroOTS.Curso = NroOTS.Curso - 1
                                ElseIf Not DS.Tables(0).Rows(0).IsNull("StaOrdClb") AndAlso DS.Tables(0).Rows(0).Item("StaOrdClb").ToString.ToUpper = "TM" Then
                                    NroOTS.Terminados = NroOTS.Terminados - 1
                                ElseIf Not DS.Tables(0).Rows(0).IsNull("StaOrdClb") AndAlso DS.Tables(0).Rows(0).Item("StaOrdClb").ToString.ToUpper = "HI" Then
                                    NroOTS.Encerrados = NroOTS.Encerrados - 1
                                ElseIf Not DS.Tables(0).Rows(0).IsNull("StaOrdClb") AndAlso DS.Tables(0).Rows(0).Item("StaOrdClb").ToString.ToUpper = "NR" Then
                                    NroOTS.NaoRealizado = NroOTS.NaoRealizado - 1
                                End If

                                ' A null UltPrjeto leaves idx_ot at -1, so no project refresh
                                ' happens later.
                                If Not DS.Tables(0).Rows(0).IsNull("UltPrjeto") Then
                                    idx_ot = CType(DS.Tables(0).Rows(0).Item("UltPrjeto"), Integer)
                                End If
                                ' The year comes from DatFimClb, or the current year when it is
                                ' null.
                                Indicador.Ano = If(DS.Tables(0).Rows(0).IsNull("DatFimClb") = False, CType(DS.Tables(0).Rows(0).Item("DatFimClb"), Date).Year, Now.Year)
                                Indicador.CodObjeto = CType(If(DS.Tables(0).Rows(0).IsNull("CodObjeto") = False, DS.Tables(0).Rows(0).Item("CodObjeto"), ""), String)
                                Indicador.CodSistema = CType(If(DS.Tables(0).Rows(0).IsNull("CodSistem") = False, DS.Tables(0).Rows(0).Item("CodSistem"), ""), String)
                                ' The flag defaults to "I", and the same three-way entity rule as
                                ' above follows.
                                Indicador.FlgTipEntidade = CType(If(DS.Tables(0).Rows(0).IsNull("FlgTipEnt") = False, DS.Tables(0).Rows(0).Item("FlgTipEnt"), "I"), String)
                                If Indicador.FlgTipEntidade = "I" Then
                                    Indicador.CodEntidade = CType(If(DS.Tables(0).Rows(0).IsNull("CodCenCst") = False, DS.Tables(0).Rows(0).Item("CodCenCst"), ""), String)
                                ElseIf Indicador.FlgTipEntidade = "E" Then
                                    Indicador.CodEntidade = CType(If(DS.Tables(0).Rows(0).IsNull("CodCliNte") = False, DS.Tables(0).Rows(0).Item("CodCliNte"), ""), String)
                                Else
                                    Indicador.FlgTipEntidade = "I"
                                    Indicador.CodEntidade = ""
                                End If
                            Catch Ex As Exception

                            End Try
                        End If
                        DS.Clear()
                    End Using

                    ' Only active records (FlgIndAct set) are considered; the literal again
                    ' depends on the engine.
                    If MotorBD = "JET" Then
                        StrSql = "AND FlgIndAct = True "
                    ElseIf MotorBD = "SQL" Then
                        StrSql = "AND FlgIndAct = 1 "
                    End If

                    ' The active-flag filter starts with AND and is appended after the OT filter.
                    StrSql = "SELECT CodTipReg, CodSistem, CodObjeto, DatIniInd " &
                            "FROM Indisponibilidades " &
                            "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "' " & StrSql

                    Using DS As DataSet = BDSelect(StrSql)
                        If DS.Tables.Count <> 0 Then
                            Try
                                For Each linha As DataRow In DS.Tables(0).Rows
                                    ' Every active record sets DatUltTfc to an empty value; the
                                    ' target table depends on CodTipReg.
                                    Vlr_Act(0).Campo = "DatUltTfc"
                                    Vlr_Act(0).Tipo = DbType.DateTime
                                    Vlr_Act(0).Valor = ""

                                    ' Type "P" updates Options with an empty condition and adds a
                                    ' key with empty object and system codes.
                                    If Not linha.IsNull("CodTipReg") AndAlso linha.Item("CodTipReg").ToString.ToUpper = "P" Then
                                        BDActualizar("Options", Vlr_Act, "")

                                        Dim IndicadorInd As New InputIndicador With {
                                                .Ano = CType(If(Not linha.IsNull("DatIniInd"), linha.Item("DatIniInd"), Now), Date).Year,
                                                .CodObjeto = "",
                                                .CodSistema = ""}
                                        ' Deduplicates on year, object and system only; entity
                                        ' fields are not set for these keys.
                                        If ListIndicadoresInd.FirstOrDefault(Function(a) _
                                                                                a.Ano = IndicadorInd.Ano AndAlso
                                                                                a.CodObjeto = IndicadorInd.CodObjeto AndAlso
                                                                                a.CodSistema = IndicadorInd.CodSistema) Is Nothing Then
                                            ListIndicadoresInd.Add(IndicadorInd)
                                        End If

                                    ElseIf Not linha.IsNull("CodTipReg") AndAlso linha.Item("CodTipReg").ToString.ToUpper = "S" Then
                                        ' Type "S" rows with a null or empty CodSistem are skipped
                                        ' completely: no update and no key.
                                        If Not linha.IsNull("CodSistem") AndAlso linha.Item("CodSistem") <> "" Then

                                            ' Clears DatUltTfc on the Sistemas row named by the
                                            ' record.
                                            BDActualizar("Sistemas", Vlr_Act, "CodSistem = '" & FixString(CType(linha.Item("CodSistem"), String)) & "'")

                                            Dim IndicadorInd As New InputIndicador With {
                                                    .Ano = CType(If(Not linha.IsNull("DatIniInd"), linha.Item("DatIniInd"), Now), Date).Year,
                                                    .CodObjeto = "",
                                                    .CodSistema = CType(linha.Item("CodSistem"), String)}

                                            If ListIndicadoresInd.FirstOrDefault(Function(a) _
                                                                                     a.Ano = IndicadorInd.Ano AndAlso
                                                                                     a.CodObjeto = IndicadorInd.CodObjeto AndAlso
                                                                                     a.CodSistema = IndicadorInd.CodSistema) Is Nothing Then
                                                ListIndicadoresInd.Add(IndicadorInd)
                                            End If
                                        End If
                                    ElseIf Not linha.IsNull("CodTipReg") AndAlso linha.Item("CodTipReg").ToString.ToUpper = "O" Then
                                        ' Type "O" works the same way for Objectos, keyed by
                                        ' CodObjeto.
                                        If Not linha.IsNull("CodObjeto") AndAlso linha.Item("CodObjeto") <> "" Then

                                            BDActualizar("Objectos", Vlr_Act, "CodObjeto = '" & FixString(CType(linha.Item("CodObjeto"), String)) & "'")

                                            Dim IndicadorInd As New InputIndicador With {
                                                    .Ano = CType(If(Not linha.IsNull("DatIniInd"), linha.Item("DatIniInd"), Now), Date).Year,
                                                    .CodObjeto = CType(linha.Item("CodObjeto"), String),
                                                    .CodSistema = ""}

                                            If ListIndicadoresInd.FirstOrDefault(Function(a) _
                                                                                     a.Ano = IndicadorInd.Ano AndAlso
                                                                                     a.CodObjeto = IndicadorInd.CodObjeto AndAlso
                                                                                     a.CodSistema = IndicadorInd.CodSistema) Is Nothing Then
                                                ListIndicadoresInd.Add(IndicadorInd)
                                            End If
                                        End If
                                    End If
                                Next
                            Catch Ex As Exception

                            End Try
                        End If
                        DS.Clear()
                    End Using

                    ' Child tables are deleted before Cadap and Calibra, so nothing still refers
                    ' to the OT when its main row goes.
                    BDDelete("DELETE " &
                         "FROM WebOt " &
                         "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")

                    BDDelete("DELETE " &
                             "FROM CalibraFunc " &
                             "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")

                    BDDelete("DELETE " &
                             "FROM CalibraRot " &
                             "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")

                    BDDelete("DELETE " &
                             "FROM AuxRepro " &
                             "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")

                    BDDelete("DELETE " &
                             "FROM PTs " &
                             "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")

                    BDDelete("DELETE " &
                             "FROM CalibraPTs " &
                             "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")

                    BDDelete("DELETE " &
                             "FROM TarefasOts " &
                             "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")

                    BDDelete("DELETE " &
                             "FROM PrevisaoPlan " &
                             "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")

                    BDDelete("DELETE " &
                             "FROM FerrOT " &
                             "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")

                    BDDelete("DELETE " &
                             "FROM LinksOts " &
                             "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")

                    BDDelete("DELETE " &
                             "FROM NotasCalibra " &
                             "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")

                    ' Deleting through a join needs engine-specific syntax: JET uses "DELETE T.*",
                    ' SQL uses "DELETE table FROM ... JOIN".
                    If MotorBD = "JET" Then
                        StrSql = "DELETE T.* " &
                                 "FROM (IndisponibilidadesTRQ AS T LEFT JOIN Indisponibilidades ON T.UltAptInd = Indisponibilidades.UltAptInd) " &
                                 "WHERE Indisponibilidades.CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'"
                    ElseIf MotorBD = "SQL" Then
                        StrSql = "DELETE IndisponibilidadesTRQ " &
                                 "FROM IndisponibilidadesTRQ " &
                                 "LEFT JOIN Indisponibilidades ON IndisponibilidadesTRQ.UltAptInd = Indisponibilidades.UltAptInd " &
                                 "WHERE Indisponibilidades.CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'"
                    End If

                    ' Must run before Indisponibilidades is deleted, because it finds its rows by
                    ' joining on Indisponibilidades.CodOrdClb; run afterwards, the join would
                    ' match nothing.
                    BDDelete(StrSql)

                    BDDelete("DELETE " &
                             "FROM Indisponibilidades " &
                             "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")

                    BDDelete(StrSql)

                    BDDelete("DELETE " &
                             "FROM TempMO " &
                             "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")

                    ' Readings with neither a date nor a value are deleted outright.
                    BDDelete("DELETE " &
                     "FROM Leituras " &
                     "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "' AND DatLeitur IS NULL AND VlrLeitur IS NULL")

                    ' The remaining readings are kept, but their CodOrdClb is emptied so they no
                    ' longer point at the OT.
                    Vlr_Act(0).Campo = "CodOrdClb"
                    Vlr_Act(0).Tipo = DbType.String
                    Vlr_Act(0).Valor = ""

                    BDActualizar("Leituras", Vlr_Act, "CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")

                    ' Other Calibra rows whose CodOrdNxt names this OT have that link emptied.
                    Vlr_Act(0).Campo = "CodOrdNxt"
                    Vlr_Act(0).Tipo = DbType.String
                    Vlr_Act(0).Valor = ""

                    BDActualizar("Calibra", Vlr_Act, "CodOrdNxt = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")

                    ' Cadap rows go just before the Calibra row itself.
                    BDDelete("DELETE " &
                             "FROM Cadap " &
                             "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'")

                    ' This delete receives Utilizador, and LogOT records a "D" entry only when it
                    ' returns True.
                    If BDDelete("DELETE " &
                                "FROM Calibra " &
                                "WHERE CodOrdClb = '" & FixString(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo) & "'", Utilizador) = True Then

                        Trabalhos.LogOT(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo, Now, "D", Utilizador.CodFuncionario)

                    End If

                    ' Each collected key is rechecked only after its source records have been
                    ' deleted.
                    For Each indi In ListIndicadoresInd
                        VerificarIndisponibilidadeEntidade(indi)
                    Next

                    ' Runs only when the Calibra row gave an object code.
                    If Indicador.CodObjeto <> "" Then
                        ActualizarEstadoManutObjecto(Indicador.CodObjeto)
                    End If

                    'Lista de requisições a actualizar Valor
                    For Each dado In lista_cadap
                        ' Recalculates each distinct cost document that had rows on this OT.
                        ActualizarValorDocumentoCusto(dado)
                    Next

                    'Lista de Encomendas a Actualizar
                    For Each Encomenda In lista_encom
                        ' For each order, the reception is updated first and then the order.
                        ActualizarRecepcaoEncomenda(Encomenda, Utilizador.CodFuncionario)
                        ActualizarEncomenda(Encomenda)
                    Next

                    ' Removes the OT's cost items and then the work order itself, using the same
                    ' code.
                    Main.ExcluirItemCusto("OT", CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo)
                    ExcluirOrdemTrabalho(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView).Codigo)

                    ' Removes the model from LVOTS; the check further down repeats this only if it
                    ' is still present.
                    LVOTS.Remove(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView))

                    ' Passes the PT numbers collected in the second stage.
                    ActualizarPedidosMan(lista_pedidos, Utilizador)

                    ' Refreshes the OTs of the project read from UltPrjeto.
                    If idx_ot <> -1 Then ActualizarOTSProjecto(idx_ot)

                    ' Stock keys are queued only when some exist. A worker that is already busy is
                    ' not restarted, and the appended keys stay in its input list.
                    If ListIndicadoresStock.Count <> 0 Then
                        FAguardarIndicadores.InputIndCustos.AddRange(ListIndicadoresStock)
                        If FAguardarIndicadores.BWIndCustos.IsBusy = False Then
                            FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                        End If
                    End If

                    ' Unavailability keys are appended even when the list is empty, and the worker
                    ' is started if idle.
                    FAguardarIndicadores.InputIndIndisponibilidades.AddRange(ListIndicadoresInd)
                    If FAguardarIndicadores.BWIndIndisponibilidades.IsBusy = False Then
                        FAguardarIndicadores.BWIndIndisponibilidades.RunWorkerAsync()
                    End If

                    ' The OT's own key is queued whenever the user confirmed, even if the Calibra
                    ' read failed.
                    FAguardarIndicadores.InputIndOTS.Add(Indicador)
                    If FAguardarIndicadores.BWIndOT.IsBusy = False Then
                        FAguardarIndicadores.BWIndOT.RunWorkerAsync()
                    End If

                    ' PT keys are queued only when some exist.
                    If ListIndicadoresEnt.Count <> 0 Then
                        FAguardarIndicadores.InputIndPTS.AddRange(ListIndicadoresEnt)
                        If FAguardarIndicadores.BWIndPT.IsBusy = False Then
                            FAguardarIndicadores.BWIndPT.RunWorkerAsync()
                        End If
                    End If

                    ' AddRange copied the items into the worker lists, so clearing these local
                    ' lists does not empty the queues.
                    ListIndicadoresStock.Clear()
                    ListIndicadoresInd.Clear()
                    ListIndicadoresEnt.Clear()

                    'Remoção do Objecto da ObjectListOffice
                    If LVOTS.IndexOf(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView)) <> -1 Then
                        LVOTS.Remove(CType(LVPrincipalOT.SelectedObjects.Item(0), PrincipalOTObjListView))
                    End If

                    ' Captures the display position before removal. For example, deleting position
                    ' 4 of 5 leaves 4 rows, so idx becomes 3 and the new last row is selected.
                    idx = LVPrincipalOT.GetDisplayOrderOfItemIndex(LVPrincipalOT.SelectedItems.Item(0).Index)

                    ' After this call, SelectedObjects no longer holds the deleted OT, which is
                    ' why every use of it comes earlier.
                    LVPrincipalOT.RemoveObject(LVPrincipalOT.SelectedObjects.Item(0))

                    If LVPrincipalOT.Items.Count <> 0 Then
                        StatusItem.Text = CType(LVPrincipalOT.Items.Count, String) & " " & LoadString("F0432")

                        ' Clamps idx when the deleted row was last in display order.
                        If LVPrincipalOT.Items.Count <= idx Then
                            idx = LVPrincipalOT.Items.Count - 1
                        End If

                        ' Without grouping, display position equals item index; with grouping,
                        ' GetNthItemInDisplayOrder maps the position to an item index, which then
                        ' selects the model object.
                        If OTModoAgrupar = Enumeradores.OTAgrupamento.Nenhum Then
                            LVPrincipalOT.SelectedItem = LVPrincipalOT.Items.Item(idx)
                            LVPrincipalOT.SelectedItem.EnsureVisible()
                        Else
                            LVPrincipalOT.SelectedObject = LVPrincipalOT.Objects(LVPrincipalOT.GetNthItemInDisplayOrder(idx).Index)
                            LVPrincipalOT.EnsureModelVisible(LVPrincipalOT.Objects(LVPrincipalOT.GetNthItemInDisplayOrder(idx).Index))
                        End If
                    Else
                        ' An empty list leaves no count to show, so the status text is cleared.
                        StatusItem.Text = ""
                    End If

                    ' Refreshes the displayed totals after the NroOTS counters were decremented.
                    ActualizarNumeroOT()

                End If
            Else
                ' Shown when either the MAN015 access check or VerificarUtilizadorOT fails.
                MsgBox(LoadString("F1114"), vbInformation, LoadString("F0020"))
            End If

        Else
            ' Shown when no OT is selected.
            MsgBox(LoadString("F0756"), vbInformation, LoadString("F0020"))
        End If

        ' Focus returns to the list on every path, including blocked, cancelled and refused
        ' deletes.
        LVPrincipalOT.Select()
        LVPrincipalOT.Focus()
    End Sub
#End Region
#End Region
#End Region

End Class
