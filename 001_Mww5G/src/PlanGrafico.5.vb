' Deletes the work order (OT) behind the calendar item the user has selected, along with the rows
' that depend on it, then refreshes counters, indicators and views. The method runs as a chain of
' stages that share one flag. Each blocking check looks for appropriations with material, work
' requests in status H or T, orders, material requests and purchase requests. The first check that
' finds rows shows them in an ApagarRegisto dialog and sets the flag, which skips every later
' stage. If nothing blocks and the user confirms, the method first reads the status, project and
' indicator keys, then deletes the dependent rows before the Calibra row itself. Afterwards it
' queues indicator inputs for the background workers on Principal.FAguardarIndicadores and removes
' the entry from the list view and the calendar.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports ObsaRen
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class PlanGrafico

    ''' <summary>
    ''' Every outcome ends with focus back on Calendario: no selection, no access, a blocking
    ''' dialog, a declined confirmation or a completed deletion. Values gathered before the
    ''' confirmation are used only after the delete statements have run.
    ''' </summary>
    Public Sub ExcluirOT()
        ' Distinct CodGastos values from the Cadap rows of this OT. After the Cadap rows are gone,
        ' each one is passed to Main.ActualizarValorDocumentoCusto.
        Dim CodsEncomenda As New List(Of String)
        ' Distinct UltRqcEnc values from Cadap, leaving out -1. Each one is later passed to both
        ' Encomendas.ActualizarRecepcaoEncomenda and Main.ActualizarEncomenda.
        Dim CodsEntrada As New List(Of Integer)
        ' -1 means the OT had no UltPrjeto, and Trabalhos.ActualizarOTSProjecto is called only
        ' when another value was read from Calibra.
        Dim NewtCalendar As Integer = -1
        ' SQLConsulta holds full queries at some points and condition fragments at others, so each
        ' use depends on the assignment just before it. PosLVDepois holds the display position of
        ' the removed list row.
        Dim SQLConsulta As String = "", PosLVDepois As Integer = 0
        ' Cost indicator keys taken from Cadap, each unique on Ano, CodEntidade, CodObjeto,
        ' CodSistema and FlgTipEntidade. They are queued to BWIndCustos only when at least one was
        ' collected.
        Dim IRIndCt As New List(Of InputIndicador)
        ' Unavailability indicator keys taken from the active Indisponibilidades rows of this OT.
        ' Each is checked with Main.VerificarIndisponibilidadeEntidade and then queued to
        ' BWIndIndisponibilidades.
        Dim IRIndInd As New List(Of InputIndicador)
        ' The single indicator input for the OT itself. It is queued even when the Calibra read
        ' failed, in which case it keeps whatever fields were set before the failure.
        Dim IRIndOTS As New InputIndicador
        ' Work request indicator keys taken from the PTs rows linked through CalibraPTs,
        ' deduplicated the same way as the cost keys.
        Dim IRIndPartes As New List(Of InputIndicador)
        ' Set to True as soon as any blocking dialog has been shown. Every later stage tests it,
        ' so after a block nothing is read for indicators and nothing is deleted.
        Dim VerificacaoInd As Boolean = False
        ' A one-element parameter array that is reused. Campo, Tipo and Valor are overwritten
        ' before each group of BDActualizar calls.
        Dim Param(0) As Functions.Param
        ' NroPedTrb values of the linked work requests. Unlike the other lists there is no
        ' duplicate check, so a request linked twice appears twice.
        Dim PedidosMan As New List(Of String)

        ' SelectedItem is a member, not a local. Its Tag is used as the OT code in every query
        ' below, and FirstOrDefault leaves it Nothing when no calendar item is selected.
        SelectedItem = Calendario.Items.FirstOrDefault(Function(X As WindowsControl.CalendarItem) X.Selected)

        'Processar OT
        If SelectedItem IsNot Nothing Then
            ' AndAlso means the per-OT check on the user runs only after the MAN015 access check
            ' has passed. If either check fails, the user gets the F1114 message.
            If Funções.VerificarAcesso(Principal.Utilizador, "MAN015", False) AndAlso Funções.VerificarUtilizadorOT(Principal.Utilizador, SelectedItem.Tag, False) Then

                ' Reads every appropriation row of the OT. The same result serves both the
                ' material check and the collection of cost keys.
                SQLConsulta = "SELECT CodTipReg, FlgArmaze, CodGastos, UltRqcEnc, DatAptReg, CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte FROM Cadap WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'"

                Using Ds As DataSet = Funções.BDSelect(SQLConsulta)
                    If Ds.Tables.Count <> 0 Then
                        ' Any exception inside this block, such as a failed cast on a column, ends
                        ' the material check and the key collection silently. The lists keep
                        ' whatever was added before the failure.
                        Try
                            ' DataTable.Select filters the rows already in memory. The extra
                            ' blocking query runs only if at least one row has FlgArmaze set.
                            If Ds.Tables(0).Select("FlgArmaze = True").Length <> 0 Then
                                'haverão apropriações com muito material aplicado e não ligados fisicamente ao sistema de armazem, apenas pedir confirmação
                                If Propriedades.MotorBD = "JET" Then
                                    ' The boolean literal depends on the engine: JET takes True,
                                    ' while SQL takes 1. The text is a trailing condition appended
                                    ' after the WHERE clause below.
                                    SQLConsulta = "AND Cadap.CodTipReg = 'M' AND Cadap.FlgArmaze = True "
                                ElseIf Propriedades.MotorBD = "SQL" Then
                                    SQLConsulta = "AND Cadap.CodTipReg = 'M' AND Cadap.FlgArmaze = 1 "
                                End If
                                'Bloqueia as apropriações com material
                                SQLConsulta = Main.ApagarRegistoCadap & "WHERE Cadap.CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "' " & SQLConsulta

                                Using DsBloq As DataSet = Funções.BDSelect(SQLConsulta)
                                    If DsBloq.Tables.Count <> 0 Then
                                        ' Any row returned here blocks the deletion. The rows go
                                        ' into the dialog's DS so the user can see which
                                        ' appropriations stand in the way.
                                        If DsBloq.Tables(0).Rows.Count <> 0 Then 'caso existam apropriações com material não gravado
                                            Dim Apagar As New ApagarRegisto
                                            Apagar.Tag = "Cadap"
                                            Apagar.LBErro.Text = Funções.LoadString("F2157")
                                            Apagar.DS = DsBloq
                                            ' The dialog is modal. When it closes, the method
                                            ' carries on, but VerificacaoInd now skips every
                                            ' remaining stage.
                                            Apagar.ShowDialog()
                                            VerificacaoInd = True
                                        End If
                                    End If
                                    DsBloq.Clear()
                                End Using
                            End If

                            If VerificacaoInd = False Then
                                ' Cost keys are collected only when the material check did not
                                ' block.
                                For Each R As DataRow In Ds.Tables(0).Rows

                                    Dim IRIndCtV As New InputIndicador

                                    ' Empty or null CodGastos values are skipped, and IndexOf
                                    ' keeps the list free of duplicates.
                                    If R.IsNull("CodGastos") = False AndAlso R.Item("CodGastos") <> "" Then
                                        If CodsEncomenda.IndexOf(R.Item("CodGastos")) = -1 Then CodsEncomenda.Add(R.Item("CodGastos"))
                                    End If

                                    ' -1 in UltRqcEnc marks an appropriation with no order entry,
                                    ' so it is not collected.
                                    If R.IsNull("UltRqcEnc") = False AndAlso R.Item("UltRqcEnc") <> -1 Then
                                        If CodsEntrada.IndexOf(R.Item("UltRqcEnc")) = -1 Then CodsEntrada.Add(R.Item("UltRqcEnc"))
                                    End If

                                    ' The key year comes from DatAptReg. When DatAptReg is null,
                                    ' the current year is used.
                                    IRIndCtV.Ano = If(R.IsNull("DatAptReg") = False, CDate(R.Item("DatAptReg")).Year, Now.Year)
                                    IRIndCtV.CodObjeto = If(R.IsNull("CodObjeto") = False, R.Item("CodObjeto"), "")
                                    IRIndCtV.CodSistema = If(R.IsNull("CodSistem") = False, R.Item("CodSistem"), "")
                                    ' FlgTipEnt picks which column supplies the entity. "I" takes
                                    ' CodCenCst and "E" takes CodCliNte. Any other value, for
                                    ' example "X", is rewritten to "I" with an empty entity code.
                                    IRIndCtV.FlgTipEntidade = If(R.IsNull("FlgTipEnt") = False, R.Item("FlgTipEnt"), "I")
                                    If IRIndCtV.FlgTipEntidade = "I" Then
                                        IRIndCtV.CodEntidade = If(R.IsNull("CodCenCst") = False, R.Item("CodCenCst"), "")
                                    ElseIf IRIndCtV.FlgTipEntidade = "E" Then
                                        IRIndCtV.CodEntidade = If(R.IsNull("CodCliNte") = False, R.Item("CodCliNte"), "")
                                    Else
                                        IRIndCtV.FlgTipEntidade = "I"
                                        IRIndCtV.CodEntidade = ""
                                    End If

                                    ' A key is added only if no entry already matches on all five
                                    ' fields. Two rows with the same year, object, system and
                                    ' entity therefore produce one entry.
                                    If IRIndCt.FirstOrDefault(Function(X As InputIndicador) X.Ano = IRIndCtV.Ano AndAlso X.CodEntidade = IRIndCtV.CodEntidade AndAlso X.CodObjeto = IRIndCtV.CodObjeto AndAlso X.CodSistema = IRIndCtV.CodSistema AndAlso X.FlgTipEntidade = IRIndCtV.FlgTipEntidade) Is Nothing Then IRIndCt.Add(IRIndCtV)
                                Next
                            End If
                        Catch ex As Exception
                            'Não há Linhas de Apropriação para esta OT
                        End Try
                    End If
                    Ds.Clear()
                End Using

                ' Second stage: the work requests linked to this OT through CalibraPTs.
                If VerificacaoInd = False Then
                    ' The LEFT JOIN keeps links whose request is missing from PTs. Those rows come
                    ' back with null PTs columns and fall back to the defaults below.
                    SQLConsulta = "SELECT CalibraPTs.NroPedTrb, PTs.StaPedTrb, PTs.DatPedTrb, PTs.CodObjeto, PTs.CodSistem, PTs.FlgTipEnt, PTs.CodCenCst, PTs.CodCliNte FROM (CalibraPTs LEFT JOIN PTs ON CalibraPTs.NroPedTrb = PTs.NroPedTrb) WHERE CalibraPTs.CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'"
                    Using DsLigPed As DataSet = Funções.BDSelect(SQLConsulta)
                        If DsLigPed.Tables.Count <> 0 Then
                            Try
                                ' Requests in status H or T block the deletion. The blocking query
                                ' reselects them as a subquery and appends it to
                                ' Main.ApagarRegistoPedidosMan.
                                If DsLigPed.Tables(0).Select("StaPedTrb = 'H' OR StaPedTrb = 'T'").Length <> 0 Then
                                    SQLConsulta = "SELECT PTs.NroPedTrb FROM (CalibraPTs LEFT JOIN PTs ON CalibraPTs.NroPedTrb = PTs.NroPedTrb) WHERE CalibraPTs.CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "' AND (PTs.StaPedTrb = 'H' OR PTs.StaPedTrb = 'T')"
                                    ' The appended text starts with AND, so it depends on the
                                    ' prefix already ending in a condition.
                                    SQLConsulta = Main.ApagarRegistoPedidosMan & "AND PTs.NroPedTrb IN (" & SQLConsulta & ")"

                                    Using DsBloq As DataSet = Funções.BDSelect(SQLConsulta)
                                        If DsBloq.Tables.Count <> 0 Then
                                            ' Any row returned means a linked request is in a
                                            ' conflicting status. The dialog lists those requests
                                            ' and the flag stops the remaining stages.
                                            If DsBloq.Tables(0).Rows.Count <> 0 Then 'caso existam pedidos de man com estados incongruentes
                                                Dim Apagar As New ApagarRegisto
                                                Apagar.Tag = "Pedidos"
                                                Apagar.LBErro.Text = Funções.LoadString("F2241")
                                                Apagar.DS = DsBloq
                                                Apagar.ShowDialog()
                                                VerificacaoInd = True
                                            End If
                                        End If
                                        DsBloq.Clear()
                                    End Using
                                End If

                                ' Keys and request numbers are collected only when no request
                                ' blocked.
                                If VerificacaoInd = False Then
                                    For Each R As DataRow In DsLigPed.Tables(0).Rows

                                        Dim IRIndPartesV As New InputIndicador

                                        ' Empty or null NroPedTrb values are skipped. These
                                        ' numbers are later handed to
                                        ' Trabalhos.ActualizarPedidosMan after the links have been
                                        ' deleted.
                                        If R.IsNull("NroPedTrb") = False AndAlso R.Item("NroPedTrb") <> "" Then
                                            PedidosMan.Add(R.Item("NroPedTrb"))
                                        End If

                                        ' The year comes from DatPedTrb, falling back to the
                                        ' current year. The entity rules match those of the cost
                                        ' keys.
                                        IRIndPartesV.Ano = If(R.IsNull("DatPedTrb") = False, CDate(R.Item("DatPedTrb")).Year, Now.Year)
                                        IRIndPartesV.CodObjeto = If(R.IsNull("CodObjeto") = False, R.Item("CodObjeto"), "")
                                        IRIndPartesV.CodSistema = If(R.IsNull("CodSistem") = False, R.Item("CodSistem"), "")
                                        IRIndPartesV.FlgTipEntidade = If(R.IsNull("FlgTipEnt") = False, R.Item("FlgTipEnt"), "I")
                                        If IRIndPartesV.FlgTipEntidade = "I" Then
                                            IRIndPartesV.CodEntidade = If(R.IsNull("CodCenCst") = False, R.Item("CodCenCst"), "")
                                        ElseIf IRIndPartesV.FlgTipEntidade = "E" Then
                                            IRIndPartesV.CodEntidade = If(R.IsNull("CodCliNte") = False, R.Item("CodCliNte"), "")
                                        Else
                                            IRIndPartesV.FlgTipEntidade = "I"
                                            IRIndPartesV.CodEntidade = ""
                                        End If

                                        ' The same five-field duplicate check as for the cost
                                        ' keys.
                                        If IRIndPartes.FirstOrDefault(Function(X As InputIndicador) X.Ano = IRIndPartesV.Ano AndAlso X.CodEntidade = IRIndPartesV.CodEntidade AndAlso X.CodObjeto = IRIndPartesV.CodObjeto AndAlso X.CodSistema = IRIndPartesV.CodSistema AndAlso X.FlgTipEntidade = IRIndPartesV.FlgTipEntidade) Is Nothing Then IRIndPartes.Add(IRIndPartesV)

                                    Next
                                End If

                            Catch ex As Exception
                                'Não há Pedidos de Trabalho Associados a esta OT
                            End Try
                        End If
                        DsLigPed.Clear()
                    End Using
                End If

                ' Third stage: orders reached through ReqEncItem rows booked to this OT.
                If VerificacaoInd = False Then
                    SQLConsulta = "SELECT UltRqcEnc FROM ReqEncItem WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'"

                    ' The subquery returns the UltRqcEnc values, and Main.ApagarRegistoEncomendas
                    ' turns them into the rows shown to the user.
                    Using DsLigEncs As DataSet = Funções.BDSelect(Main.ApagarRegistoEncomendas & "AND ReqEnc.UltRqcEnc IN (" & SQLConsulta & ")")
                        If DsLigEncs.Tables.Count <> 0 Then
                            If DsLigEncs.Tables(0).Rows.Count <> 0 Then 'caso existam encomendas a esta OT
                                Dim Apagar As New ApagarRegisto
                                Apagar.Tag = "Encomendas"
                                ' The message shows only the first line of the item text. For
                                ' "OT12" + NewLine + "Pump", only "OT12" is shown.
                                If SelectedItem.Text.IndexOf(System.Environment.NewLine) <> -1 Then
                                    Apagar.LBErro.Text = Funções.LoadString("F2848") & System.Environment.NewLine & System.Environment.NewLine & SelectedItem.Text.Substring(0, SelectedItem.Text.IndexOf(System.Environment.NewLine))
                                Else
                                    Apagar.LBErro.Text = Funções.LoadString("F2848") & System.Environment.NewLine & System.Environment.NewLine & SelectedItem.Text
                                End If
                                Apagar.DS = DsLigEncs
                                Apagar.ShowDialog()
                                VerificacaoInd = True
                            End If
                        End If
                        DsLigEncs.Clear()
                    End Using
                End If

                ' Fourth stage: the same order check, run through ReqEncItemConsul. It uses the
                ' same dialog tag and the same message.
                If VerificacaoInd = False Then
                    SQLConsulta = "SELECT UltRqcEnc FROM ReqEncItemConsul WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'"
                    Using DsLigEncsConsul As DataSet = Funções.BDSelect(Main.ApagarRegistoEncomendas & "AND ReqEnc.UltRqcEnc IN (" & SQLConsulta & ")")
                        If DsLigEncsConsul.Tables.Count <> 0 Then
                            If DsLigEncsConsul.Tables(0).Rows.Count <> 0 Then 'caso existam encomendas a esta OT
                                Dim Apagar As New ApagarRegisto
                                Apagar.Tag = "Encomendas"
                                If SelectedItem.Text.IndexOf(System.Environment.NewLine) <> -1 Then
                                    Apagar.LBErro.Text = Funções.LoadString("F2848") & System.Environment.NewLine & System.Environment.NewLine & SelectedItem.Text.Substring(0, SelectedItem.Text.IndexOf(System.Environment.NewLine))
                                Else
                                    Apagar.LBErro.Text = Funções.LoadString("F2848") & System.Environment.NewLine & System.Environment.NewLine & SelectedItem.Text
                                End If
                                Apagar.DS = DsLigEncsConsul
                                Apagar.ShowDialog()
                                VerificacaoInd = True
                            End If
                        End If
                        DsLigEncsConsul.Clear()
                    End Using
                End If

                ' Fifth stage: material requests that name this OT directly in Req_Saida.
                If VerificacaoInd = False Then
                    Using DsLigPedMat As DataSet = Funções.BDSelect(Main.ApagarRegistoPedidosMat & "AND Req_Saida.CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        If DsLigPedMat.Tables.Count <> 0 Then
                            If DsLigPedMat.Tables(0).Rows.Count <> 0 Then 'caso existam pedidos de material directos
                                Dim Apagar As New ApagarRegisto
                                Apagar.Tag = "PedidosMat"
                                If SelectedItem.Text.IndexOf(System.Environment.NewLine) <> -1 Then
                                    Apagar.LBErro.Text = Funções.LoadString("F3266") & System.Environment.NewLine & System.Environment.NewLine & SelectedItem.Text.Substring(0, SelectedItem.Text.IndexOf(System.Environment.NewLine))
                                Else
                                    Apagar.LBErro.Text = Funções.LoadString("F3266") & System.Environment.NewLine & System.Environment.NewLine & SelectedItem.Text
                                End If
                                Apagar.DS = DsLigPedMat
                                Apagar.ShowDialog()
                                VerificacaoInd = True
                            End If
                        End If
                        DsLigPedMat.Clear()
                    End Using
                End If

                ' Sixth stage: purchase request items that name this OT. Unlike the other
                ' prefixes, this one is followed by its own WHERE.
                If VerificacaoInd = False Then
                    Using DsLigPedComp As DataSet = Funções.BDSelect(Main.ApagarRegistoPedidosCmp & "WHERE ItReqCompra.CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        If DsLigPedComp.Tables.Count <> 0 Then
                            If DsLigPedComp.Tables(0).Rows.Count <> 0 Then 'caso existam pedidos de compra directos
                                Dim Apagar As New ApagarRegisto
                                Apagar.Tag = "PedidosCmp"
                                If SelectedItem.Text.IndexOf(System.Environment.NewLine) <> -1 Then
                                    Apagar.LBErro.Text = Funções.LoadString("F3363") & System.Environment.NewLine & System.Environment.NewLine & SelectedItem.Text.Substring(0, SelectedItem.Text.IndexOf(System.Environment.NewLine))
                                Else
                                    Apagar.LBErro.Text = Funções.LoadString("F3363") & System.Environment.NewLine & System.Environment.NewLine & SelectedItem.Text
                                End If
                                Apagar.DS = DsLigPedComp
                                Apagar.ShowDialog()
                                VerificacaoInd = True
                            End If
                        End If
                        DsLigPedComp.Clear()
                    End Using
                End If

                ' Reached only when none of the six checks found blocking rows.
                If VerificacaoInd = False Then
                    ' DefaultButton2 makes No the default answer. Anything other than Yes leaves
                    ' the database and the views unchanged.
                    If MsgBox(Funções.LoadString("F0759") & " " & If(SelectedItem.Text.IndexOf(System.Environment.NewLine) <> -1, SelectedItem.Text.Substring(0, SelectedItem.Text.IndexOf(System.Environment.NewLine)), SelectedItem.Text) & " ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        ' The OT row is read before deletion because its status, project and keys
                        ' are needed after it is gone.
                        SQLConsulta = "SELECT StaOrdClb, UltPrjeto, DatFimClb, CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte FROM Calibra WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'"

                        Using DsPI As DataSet = Funções.BDSelect(SQLConsulta)
                            If DsPI.Tables.Count <> 0 Then
                                If DsPI.Tables(0).Rows.Count <> 0 Then
                                    Try

                                        ' Exactly one of the five counters on Principal.NroOTS is
                                        ' decremented, chosen by the upper-cased status. For
                                        ' example, "em" decrements Curso. Other statuses, or a
                                        ' null status, change no counter.
                                        If DsPI.Tables(0).Rows(0).IsNull("StaOrdClb") = False AndAlso DsPI.Tables(0).Rows(0).Item("StaOrdClb").ToString.ToUpper = "PR" Then
                                            Principal.NroOTS.Programados -= 1
                                        ElseIf DsPI.Tables(0).Rows(0).IsNull("StaOrdClb") = False AndAlso DsPI.Tables(0).Rows(0).Item("StaOrdClb").ToString.ToUpper = "EM" Then
                                            Principal.NroOTS.Curso -= 1
                                        ElseIf DsPI.Tables(0).Rows(0).IsNull("StaOrdClb") = False AndAlso DsPI.Tables(0).Rows(0).Item("StaOrdClb").ToString.ToUpper = "TM" Then
                                            Principal.NroOTS.Terminados -= 1
                                        ElseIf DsPI.Tables(0).Rows(0).IsNull("StaOrdClb") = False AndAlso DsPI.Tables(0).Rows(0).Item("StaOrdClb").ToString.ToUpper = "HI" Then
                                            Principal.NroOTS.Encerrados -= 1
                                        ElseIf DsPI.Tables(0).Rows(0).IsNull("StaOrdClb") = False AndAlso DsPI.Tables(0).Rows(0).Item("StaOrdClb").ToString.ToUpper = "NR" Then
                                            Principal.NroOTS.NaoRealizado -= 1
                                        End If

                                        If DsPI.Tables(0).Rows(0).IsNull("UltPrjeto") = False Then
                                            ' The project number is kept so that
                                            ' Trabalhos.ActualizarOTSProjecto can be run for it
                                            ' once the OT is deleted.
                                            NewtCalendar = DsPI.Tables(0).Rows(0).Item("UltPrjeto")
                                        End If

                                        ' The OT's key year comes from DatFimClb, falling back to
                                        ' the current year. The entity rules match those of the
                                        ' other keys.
                                        IRIndOTS.Ano = If(DsPI.Tables(0).Rows(0).IsNull("DatFimClb") = False, CDate(DsPI.Tables(0).Rows(0).Item("DatFimClb")).Year, Now.Year)
                                        IRIndOTS.CodObjeto = If(DsPI.Tables(0).Rows(0).IsNull("CodObjeto") = False, DsPI.Tables(0).Rows(0).Item("CodObjeto"), "")
                                        IRIndOTS.CodSistema = If(DsPI.Tables(0).Rows(0).IsNull("CodSistem") = False, DsPI.Tables(0).Rows(0).Item("CodSistem"), "")
                                        IRIndOTS.FlgTipEntidade = If(DsPI.Tables(0).Rows(0).IsNull("FlgTipEnt") = False, DsPI.Tables(0).Rows(0).Item("FlgTipEnt"), "I")
                                        If IRIndOTS.FlgTipEntidade = "I" Then
                                            IRIndOTS.CodEntidade = If(DsPI.Tables(0).Rows(0).IsNull("CodCenCst") = False, DsPI.Tables(0).Rows(0).Item("CodCenCst"), "")
                                        ElseIf IRIndOTS.FlgTipEntidade = "E" Then
                                            IRIndOTS.CodEntidade = If(DsPI.Tables(0).Rows(0).IsNull("CodCliNte") = False, DsPI.Tables(0).Rows(0).Item("CodCliNte"), "")
                                        Else
                                            IRIndOTS.FlgTipEntidade = "I"
                                            IRIndOTS.CodEntidade = ""
                                        End If

                                    Catch ex As Exception
                                        ' Erro
                                    End Try
                                End If
                            End If
                            DsPI.Clear()
                        End Using

                        ' A fragment that limits the query to active unavailability rows. As
                        ' before, the literal depends on the engine.
                        If Propriedades.MotorBD = "JET" Then
                            SQLConsulta = "AND FlgIndAct = True "
                        ElseIf Propriedades.MotorBD = "SQL" Then
                            SQLConsulta = "AND FlgIndAct = 1 "
                        End If

                        ' Reads the active unavailability rows of this OT. Their type decides
                        ' which table has DatUltTfc reset and which indicator key is built.
                        SQLConsulta = "SELECT CodTipReg, CodSistem, CodObjeto, DatIniInd FROM Indisponibilidades WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "' " & SQLConsulta
                        Using DsIndisp As DataSet = Funções.BDSelect(SQLConsulta)
                            If DsIndisp.Tables.Count <> 0 Then
                                Try
                                    ' An exception on any row ends the loop silently. The updates
                                    ' and keys from earlier rows remain.
                                    For Each R As DataRow In DsIndisp.Tables(0).Rows

                                        Dim IRIndDatasIndispV As New InputIndicador

                                        ' Param is set once per row to write an empty value into
                                        ' DatUltTfc typed as DateTime. The same parameter is used
                                        ' for Options, Sistemas or Objectos.
                                        Param(0).Campo = "DatUltTfc"
                                        Param(0).Tipo = DbType.DateTime
                                        Param(0).Valor = ""

                                        ' Type P updates Options with an empty condition string.
                                        ' Its key has no object or system.
                                        If R.IsNull("CodTipReg") = False AndAlso R.Item("CodTipReg").ToString.ToUpper = "P" Then
                                            Funções.BDActualizar("Options", Param, "")
                                            ' CodEntidade and FlgTipEntidade are never set on
                                            ' these keys. Entries therefore differ only in Ano,
                                            ' CodObjeto and CodSistema.
                                            IRIndDatasIndispV.Ano = If(R.IsNull("DatIniInd") = False, CDate(R.Item("DatIniInd")).Year, Now.Year)
                                            IRIndDatasIndispV.CodObjeto = ""
                                            IRIndDatasIndispV.CodSistema = ""

                                            If IRIndInd.FirstOrDefault(Function(X As InputIndicador) X.Ano = IRIndDatasIndispV.Ano AndAlso X.CodEntidade = IRIndDatasIndispV.CodEntidade AndAlso X.CodObjeto = IRIndDatasIndispV.CodObjeto AndAlso X.CodSistema = IRIndDatasIndispV.CodSistema AndAlso X.FlgTipEntidade = IRIndDatasIndispV.FlgTipEntidade) Is Nothing Then IRIndInd.Add(IRIndDatasIndispV)
                                        ElseIf R.IsNull("CodTipReg") = False AndAlso R.Item("CodTipReg").ToString.ToUpper = "S" Then
                                            ' Type S acts only when the row names a system. It
                                            ' resets DatUltTfc on that system in Sistemas and keys
                                            ' the indicator on the system code.
                                            If R.IsNull("CodSistem") = False AndAlso R.Item("CodSistem") <> "" Then

                                                Dim Sistema As DataRow = R
                                                Funções.BDActualizar("Sistemas", Param, "CodSistem = '" & Funções.FixString(Sistema.Item("CodSistem")) & "'")
                                                IRIndDatasIndispV.Ano = If(Sistema.IsNull("DatIniInd") = False, CDate(Sistema.Item("DatIniInd")).Year, Now.Year)
                                                IRIndDatasIndispV.CodObjeto = ""
                                                IRIndDatasIndispV.CodSistema = Sistema.Item("CodSistem")

                                                If IRIndInd.FirstOrDefault(Function(X As InputIndicador) X.Ano = IRIndDatasIndispV.Ano AndAlso X.CodEntidade = IRIndDatasIndispV.CodEntidade AndAlso X.CodObjeto = IRIndDatasIndispV.CodObjeto AndAlso X.CodSistema = IRIndDatasIndispV.CodSistema AndAlso X.FlgTipEntidade = IRIndDatasIndispV.FlgTipEntidade) Is Nothing Then IRIndInd.Add(IRIndDatasIndispV)
                                            End If
                                        ElseIf R.IsNull("CodTipReg") = False AndAlso R.Item("CodTipReg").ToString.ToUpper = "O" Then
                                            ' Type O acts only when the row names an object. It
                                            ' resets DatUltTfc on that object in Objectos and keys
                                            ' the indicator on the object code.
                                            If R.IsNull("CodObjeto") = False AndAlso R.Item("CodObjeto") <> "" Then
                                                Dim Objecto As DataRow = R
                                                Funções.BDActualizar("Objectos", Param, "CodObjeto = '" & Funções.FixString(Objecto.Item("CodObjeto")) & "'")
                                                IRIndDatasIndispV.Ano = If(Objecto.IsNull("DatIniInd") = False, CDate(Objecto.Item("DatIniInd")).Year, Now.Year)
                                                IRIndDatasIndispV.CodObjeto = Objecto.Item("CodObjeto")
                                                IRIndDatasIndispV.CodSistema = ""

                                                If IRIndInd.FirstOrDefault(Function(X As InputIndicador) X.Ano = IRIndDatasIndispV.Ano AndAlso X.CodEntidade = IRIndDatasIndispV.CodEntidade AndAlso X.CodObjeto = IRIndDatasIndispV.CodObjeto AndAlso X.CodSistema = IRIndDatasIndispV.CodSistema AndAlso X.FlgTipEntidade = IRIndDatasIndispV.FlgTipEntidade) Is Nothing Then IRIndInd.Add(IRIndDatasIndispV)
                                            End If

                                        End If

                                    Next
                                Catch ex As Exception
                                    ' Erro
                                End Try
                            End If
                            DsIndisp.Clear()
                        End Using

                        'Apaga Associação a um webOt
                        Funções.BDDelete("DELETE FROM WebOt WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        'Apaga as Apropriações de Tempo Gravadas
                        Funções.BDDelete("DELETE FROM Cadap WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        'Apaga Funcionários associados
                        Funções.BDDelete("DELETE FROM CalibraFunc WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        'Apaga as Rotas de Trabalho nesta OT
                        Funções.BDDelete("DELETE FROM CalibraRot WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        'Apaga relações de reprogamação
                        Funções.BDDelete("DELETE FROM AuxRepro WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        'Apaga ligação directa ao Pedido de Trabalho
                        Funções.BDDelete("DELETE FROM PTs WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        'Apaga ligação aos Pedidos de Trabalho
                        Funções.BDDelete("DELETE FROM CalibraPTs WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        'Apaga tarefas associadas
                        Funções.BDDelete("DELETE FROM TarefasOts WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        'Apaga as Previsões de Plano
                        Funções.BDDelete("DELETE FROM PrevisaoPlan WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        'Apaga as ferramentas associadas à OT
                        Funções.BDDelete("DELETE FROM FerrOT WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        'Apaga os LinksOT associados à OT
                        Funções.BDDelete("DELETE FROM LinksOts WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        'Apaga as Notas criadas para Serem Lembradas
                        Funções.BDDelete("DELETE FROM NotasCalibra WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        'Apaga os TRQ's em TDown ligados a esta OT
                        If Propriedades.MotorBD = "JET" Then
                            ' The TRQ rows are found through their join to Indisponibilidades, so
                            ' they must be deleted before those rows are removed just below. JET
                            ' uses the DELETE T.* alias form, while SQL names the target table
                            ' before FROM.
                            SQLConsulta = "DELETE T.* FROM (IndisponibilidadesTRQ AS T LEFT JOIN Indisponibilidades ON T.UltAptInd = Indisponibilidades.UltAptInd) WHERE Indisponibilidades.CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'"
                        ElseIf Propriedades.MotorBD = "SQL" Then
                            SQLConsulta = "DELETE IndisponibilidadesTRQ FROM IndisponibilidadesTRQ LEFT JOIN Indisponibilidades ON IndisponibilidadesTRQ.UltAptInd = Indisponibilidades.UltAptInd WHERE Indisponibilidades.CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'"
                        End If
                        Funções.BDDelete(SQLConsulta)
                        'Apagar as eventuais indisponibilidades com esta OT
                        Funções.BDDelete("DELETE FROM Indisponibilidades WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        'Apaga material existente temporariamente nesta tarefa
                        Funções.BDDelete("DELETE FROM TempMO WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        ' Readings with neither a date nor a value are deleted. Readings that hold
                        ' data are kept and only detached from the OT by the update that follows.
                        Funções.BDDelete("DELETE FROM Leituras WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "' AND DatLeitur IS NULL AND VlrLeitur IS NULL")
                        'Apaga as suas leituras e referências
                        Param(0).Campo = "CodOrdClb"
                        ' Param now carries an empty string typed as String. It is used to clear
                        ' the OT code on the readings that remain.
                        Param(0).Tipo = DbType.String
                        Param(0).Valor = ""
                        Funções.BDActualizar("Leituras", Param, "CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        'Referencia da Próxima OT
                        Param(0).Campo = "CodOrdNxt"
                        ' Other OTs that name this one as their next OT have CodOrdNxt cleared, so
                        ' they no longer point to a deleted code.
                        Param(0).Tipo = DbType.String
                        Param(0).Valor = ""
                        Funções.BDActualizar("Calibra", Param, "CodOrdNxt = '" & Funções.FixString(SelectedItem.Tag) & "'")
                        'Apaga a OT
                        If Funções.BDDelete("DELETE FROM Calibra WHERE CodOrdClb = '" & Funções.FixString(SelectedItem.Tag) & "'", Principal.Utilizador) Then Trabalhos.LogOT(SelectedItem.Tag, Now, "D", Principal.Utilizador.CodFuncionario)

                        'Actualização de indicadores
                        For Each IRInp As InputIndicador In IRIndInd
                            ' These steps run after the delete statements whatever their result,
                            ' because nothing here tests the outcome of the Calibra delete.
                            Main.VerificarIndisponibilidadeEntidade(IRInp)
                        Next

                        ' Only an OT with an object code triggers the object's maintenance state
                        ' update.
                        If IRIndOTS.CodObjeto <> "" Then Main.ActualizarEstadoManutObjecto(IRIndOTS.CodObjeto)

                        For Each CodGasto As String In CodsEncomenda
                            ' The cost documents are recalculated after the Cadap rows are
                            ' deleted, so the removed appropriations no longer count.
                            Main.ActualizarValorDocumentoCusto(CodGasto)
                        Next
                        For Each CodEntrada As Integer In CodsEntrada
                            ' For each order entry, the reception is updated first and then the
                            ' order.
                            Encomendas.ActualizarRecepcaoEncomenda(CodEntrada, Principal.Utilizador.CodFuncionario)
                            Main.ActualizarEncomenda(CodEntrada)
                        Next

                        ' Removes the cost items of type "OT" for this code, then the work order
                        ' through Main.ExcluirOrdemTrabalho.
                        Main.ExcluirItemCusto("OT", SelectedItem.Tag)

                        Main.ExcluirOrdemTrabalho(SelectedItem.Tag)
                        ' PedidosMan was filled before the CalibraPTs links were deleted, so it
                        ' still names the requests that were attached.
                        Trabalhos.ActualizarPedidosMan(PedidosMan, Principal.Utilizador)

                        ' Skipped when UltPrjeto was null or the Calibra read failed before
                        ' reaching it.
                        If NewtCalendar <> -1 Then Trabalhos.ActualizarOTSProjecto(NewtCalendar)

                        If IRIndCt.Count <> 0 Then
                            Principal.FAguardarIndicadores.InputIndCustos.AddRange(IRIndCt)
                            ' A BackgroundWorker that is still busy cannot be started again. When
                            ' it is busy, the keys are only appended to the shared input list.
                            If Principal.FAguardarIndicadores.BWIndCustos.IsBusy = False Then Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                        End If

                        ' Unavailability keys are queued and the worker is started even when the
                        ' list is empty.
                        Principal.FAguardarIndicadores.InputIndIndisponibilidades.AddRange(IRIndInd)
                        If Principal.FAguardarIndicadores.BWIndIndisponibilidades.IsBusy = False Then Principal.FAguardarIndicadores.BWIndIndisponibilidades.RunWorkerAsync()

                        ' The OT key is added every time a deletion is confirmed, so each
                        ' confirmed deletion queues one entry for BWIndOT.
                        Principal.FAguardarIndicadores.InputIndOTS.Add(IRIndOTS)
                        If Principal.FAguardarIndicadores.BWIndOT.IsBusy = False Then Principal.FAguardarIndicadores.BWIndOT.RunWorkerAsync()

                        ' Work request keys are queued only when at least one was collected.
                        If IRIndPartes.Count <> 0 Then
                            Principal.FAguardarIndicadores.InputIndPTS.AddRange(IRIndPartes)
                            If Principal.FAguardarIndicadores.BWIndPT.IsBusy = False Then Principal.FAguardarIndicadores.BWIndPT.RunWorkerAsync()
                        End If

                        Dim ResultadosVolta As IEnumerable(Of PrincipalOTObjListView) = Principal.ListViewObj.Objects.Cast(Of PrincipalOTObjListView)()
                        ' Finds the list view model whose Codigo matches the OT code. When none
                        ' matches, only the calendar is updated.
                        Dim PosCorrecta As PrincipalOTObjListView = ResultadosVolta.FirstOrDefault(Function(X As PrincipalOTObjListView) X.Codigo = SelectedItem.Tag)
                        If PosCorrecta IsNot Nothing Then
                            Principal.ListViewObj.SelectedObject = PosCorrecta
                            ' The display position is saved before the row is removed, so the row
                            ' that moves into that position can be selected.
                            PosLVDepois = Principal.ListViewObj.GetDisplayOrderOfItemIndex(Principal.ListViewObj.SelectedItem.Index)
                            Principal.ListViewObj.RemoveObject(Principal.ListViewObj.SelectedObject)
                            If Principal.ListViewObj.Items.Count <> 0 Then
                                ' Removing the last row moves the selection back one place. With 6
                                ' rows and position 5 removed, 5 rows remain, so PosLVDepois
                                ' becomes 4.
                                If Principal.ListViewObj.Items.Count <= PosLVDepois Then PosLVDepois = Principal.ListViewObj.Items.Count - 1
                                ' GetNthItemInDisplayOrder turns the display position into an item
                                ' index. This matters when the list is sorted or grouped
                                ' differently from Objects.
                                Principal.ListViewObj.SelectedObject = Principal.ListViewObj.Objects(Principal.ListViewObj.GetNthItemInDisplayOrder(PosLVDepois).Index)
                                Principal.ListViewObj.EnsureModelVisible(Principal.ListViewObj.Objects(Principal.ListViewObj.GetNthItemInDisplayOrder(PosLVDepois).Index))
                            End If
                        End If

                        ' The model is also removed from Principal.LVOTS when that list holds it.
                        If Principal.LVOTS.IndexOf(PosCorrecta) <> -1 Then Principal.LVOTS.Remove(PosCorrecta)
                        ' Removing the item takes the deleted OT off the calendar.
                        Calendario.Items.Remove(SelectedItem)

                        ' The status text shows the remaining item count followed by the F0432
                        ' text, or nothing when the calendar is empty.
                        SLPlanGrafico.Text = If(Calendario.Items.Count <> 0, Calendario.Items.Count & " " & Funções.LoadString("F0432"), "")

                        ' Selecting the current day again refreshes the calendar after the
                        ' removal.
                        Calendario.SelectDay(SelectedDay)
                    End If
                End If
            Else
                ' Shown when either the access check or the per-OT check failed.
                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        Else
            ' Shown when no calendar item was selected.
            MsgBox(Funções.LoadString("F0430"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        ' Runs on every path, so the keyboard stays on the calendar after any message or dialog.
        Calendario.Select()
        Calendario.Focus()

    End Sub
End Class
