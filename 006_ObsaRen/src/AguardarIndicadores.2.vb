' Runs a background worker that finds records whose time figures have not been refreshed today and
' recalculates them while this waiting window shows progress. Four queries select objects whose
' yearly running registers need work, the Options row, systems and active objects, and their row
' counts are added to the shared progress bar. Each set is then processed in that order through
' the Indicadores calls and stamped with today's date, so a later run on the same day does not
' select it again. The bar is shared with four other workers: this one writes to it only while its
' own name is in the bar's Tag, which it claims only if those workers are idle and clears when it
' finishes. The completion handler closes the window with OK only when the other four workers are
' also idle.
Imports System.ComponentModel
Imports Plugin
Partial Public Class AguardarIndicadores
    Inherits System.Windows.Forms.Form


#Region "Funções Privadas"
    ''' <summary>
    ''' Runs Acção on the window's thread, through Invoke, once the window has a handle; before
    ''' the window is first shown Invoke throws, and Acção runs on the calling thread.
    ''' </summary>
    Private Sub NaBarra(Acção As MethodInvoker)
        ' Every write to the bar in this file goes through here, either as a lambda or as
        ' PerformStep. The Tag checks read the bar directly from the worker thread instead.
        If PBIndicadores.InvokeRequired Then PBIndicadores.Invoke(Acção) Else Acção()
    End Sub

    ''' <summary>
    ''' Calcula os Tempos Médios de TRQ e de TF.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BWCalcTempos_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BWCalcTempos.DoWork
        Dim StrSQL As String = String.Empty
        Dim DSSelect As New DataSet
        Dim DSSel_Req As New DataSet
        Dim DSSel_Sis As New DataSet
        Dim DSSel_Obj As New DataSet
        ' VB array bounds are upper indices, so DimDBUpdate has one field (DatRegObj) and
        ' DimDBUpdate1 has two (DatUltTrq, DatUltTfc).
        Dim DimDBUpdate(0) As Functions.Param
        Dim DimDBUpdate1(1) As Functions.Param
        ' Starts False and becomes True only if at least one of the four queries returns rows.
        ' Inside the later stages it is reused as a per-record "something was recalculated" flag.
        Dim EfectuadoUpdate As Boolean = False

        'Aceder ao Controlo a Partir de outro Tread
        Control.CheckForIllegalCrossThreadCalls = False

        ' The Produto value is copied to all three helpers before any of them is called below.
        Funções.Produto = Produto
        Indicadores.Produto = Produto
        Propriedades.Produto = Produto

        ' Pauses the worker thread for five seconds before any query and before the IsBusy checks,
        ' so those checks see the other workers' state after that delay.
        System.Threading.Thread.Sleep(5000)

        With Me
            ' The bar is claimed only if none of the four sibling workers is busy at this moment.
            ' If any is running, Tag is never set here, and every later bar update in this method
            ' is skipped.
            If (Not BWIndCustos.IsBusy) And (Not BWIndIndisponibilidades.IsBusy) And (Not BWIndOT.IsBusy) And (Not BWIndPT.IsBusy) Then
                NaBarra(Sub()
                With PBIndicadores
                    .Tag = "BWCalcTempos"
                    .Style = ProgressBarStyle.Blocks
                    .Minimum = 0
                    ' Maximum starts at 0 so the blocks after each query can simply add their row
                    ' counts to it.
                    .Maximum = 0
                    .Step = 1
                    .Value = 0
                End With
                End Sub)
            End If
        End With

        ' JET wants True/False literals and SQL Server wants 1/0. The chosen WHERE prefix is
        ' spliced into the middle of the next statement.
        If Propriedades.MotorBD = "JET" Then
            StrSQL = "WHERE Objectos.FlgCalcul = False AND Objectos.FlgActivo = True "

        ElseIf Propriedades.MotorBD = "SQL" Then
            StrSQL = "WHERE Objectos.FlgCalcul = 0 AND Objectos.FlgActivo = 1 "

        End If


        ' Selects active, not-yet-calculated objects with a nonzero ObjFunDia whose DatRegObj is
        ' not today. The left join keeps objects with no matching Funcionario, and CodEspCld is
        ' then null.
        StrSQL = "SELECT Objectos.CodObjeto, " &
                               "Objectos.DatObjeto, " &
                               "Objectos.CodFunCnr, " &
                               "Funcionario.CodEspCld, " &
                               "Objectos.ObjRegAtu, " &
                               "Objectos.ObjRegPar, " &
                               "Objectos.ObjRegIni, " &
                               "Objectos.ObjRegCon, " &
                               "Objectos.FlgTipEnt, " &
                               "Objectos.CodSistem, " &
                               "Objectos.CodCenCst, " &
                               "Objectos.CodCliNte, " &
                               "Objectos.FlgCalcul, " &
                               "Objectos.ObjFunDia, " &
                               "Objectos.ObjRegUnd " &
                               "FROM (Objectos " &
                               "LEFT JOIN Funcionario " &
                               "ON Objectos.CodFunCnr = Funcionario.CodFunCnr) " &
                               StrSQL &
                               "AND Objectos.ObjFunDia <> 0 " &
                               "AND (Objectos.DatRegObj IS NULL " &
                               "OR Objectos.DatRegObj <> " & Funções.FData(Today.Date) & ")"

        'Declaração SELECT
        DSSelect = Funções.BDSelect(StrSQL)


        ' Setting Minimum to 1 while Maximum is still 0 makes the ProgressBar raise Maximum to 1
        ' first. For example, with 5, 1, 3 and 4 rows from the four queries, Maximum ends at
        ' 1+5+1+3+4 = 14 with Value 1.
        If DSSelect.Tables.Count <> 0 AndAlso DSSelect.Tables(0).Rows.Count <> 0 Then
            If PBIndicadores.Tag = "BWCalcTempos" Then
                NaBarra(Sub()
                With PBIndicadores
                    .Minimum = 1
                    .Maximum = .Maximum + DSSelect.Tables(0).Rows.Count
                    .Step = 1
                    .Value = 1
                End With
                End Sub)
            End If
            ' This flag is set whenever rows were found, whether or not this worker holds the bar.
            EfectuadoUpdate = True
        End If

        ' Options is treated as a single settings row. It is selected when either of its two dates
        ' is missing or not today.
        StrSQL = "SELECT DatUltTrq, " &
            "DatUltTfc " &
            "FROM Options " &
            "WHERE (DatUltTrq IS NULL " &
            "OR DatUltTrq <> " & Funções.FData(Today.Date) & " " &
            "OR DatUltTfc IS NULL " &
            "OR DatUltTfc <> " & Funções.FData(Today.Date) & ")"

        'Declaração SELECT
        DSSel_Req = Funções.BDSelect(StrSQL)

        ' The full row count is added here, but the Options stage below takes only one step
        ' whatever this count is.
        If DSSel_Req.Tables.Count <> 0 AndAlso DSSel_Req.Tables(0).Rows.Count <> 0 Then
            If PBIndicadores.Tag = "BWCalcTempos" Then
                NaBarra(Sub()
                With PBIndicadores
                    .Minimum = 1
                    .Maximum = .Maximum + DSSel_Req.Tables(0).Rows.Count
                    .Step = 1
                    .Value = 1
                End With
                End Sub)
            End If
            EfectuadoUpdate = True
        End If

        ' Because of the two left joins, a system with several TempoReq or TempoFunc rows appears
        ' several times. The ORDER BY keeps those rows adjacent, and the StrTeste check in the
        ' systems loop relies on that.
        StrSQL = "SELECT Sistemas.CodSistem, " &
            "Sistemas.DatUltTrq, " &
            "Sistemas.DatUltTfc, " &
            "TempoReq.UltAptTmp AS UltAptTRQ, " &
            "TempoFunc.UltAptTmp AS UltAptTF " &
            "FROM ((Sistemas " &
            "LEFT JOIN TempoReq " &
            "ON Sistemas.CodSistem = TempoReq.CodSistem) " &
            "LEFT JOIN TempoFunc " &
            "ON Sistemas.CodSistem = TempoFunc.CodSistem) " &
            "WHERE (Sistemas.DatUltTrq IS NULL " &
            "OR Sistemas.DatUltTrq <> " & Funções.FData(Today.Date) & " " &
            "OR Sistemas.DatUltTfc IS NULL " &
            "OR Sistemas.DatUltTfc <> " & Funções.FData(Today.Date) & ") " &
            "ORDER BY Sistemas.CodSistem"

        'Declaração SELECT
        DSSel_Sis = Funções.BDSelect(StrSQL)

        If DSSel_Sis.Tables.Count <> 0 AndAlso DSSel_Sis.Tables(0).Rows.Count <> 0 Then
            If PBIndicadores.Tag = "BWCalcTempos" Then
                NaBarra(Sub()
                With PBIndicadores
                    .Minimum = 1
                    .Maximum = .Maximum + DSSel_Sis.Tables(0).Rows.Count
                    .Step = 1
                    .Value = 1
                End With
                End Sub)
            End If
            EfectuadoUpdate = True
        End If

        ' Unlike the first query, this one does not filter on FlgCalcul; it uses only the active
        ' flag.
        If Propriedades.MotorBD = "JET" Then
            StrSQL = "WHERE Objectos.FlgActivo = True "

        ElseIf Propriedades.MotorBD = "SQL" Then
            StrSQL = "WHERE Objectos.FlgActivo = 1 "

        End If

        ' This mirrors the systems query for active objects, with the same duplicate rows from the
        ' joins and the same ordering.
        StrSQL = "SELECT Objectos.CodObjeto, " &
            "Objectos.DatUltTrq, " &
            "Objectos.DatUltTfc, " &
            "TempoReq.UltAptTmp AS UltAptTRQ, " &
            "TempoFunc.UltAptTmp AS UltAptTF " &
            "FROM ((Objectos " &
            "LEFT JOIN TempoReq " &
            "ON Objectos.CodObjeto = TempoReq.CodObjeto) " &
            "LEFT JOIN TempoFunc " &
            "ON Objectos.CodObjeto = TempoFunc.CodObjeto) " &
            StrSQL &
            "AND (Objectos.DatUltTrq IS NULL " &
            "OR Objectos.DatUltTrq <> " & Funções.FData(Today.Date) & " " &
            "OR Objectos.DatUltTfc IS NULL " &
            "OR Objectos.DatUltTfc <> " & Funções.FData(Today.Date) & ") " &
            "ORDER BY Objectos.CodObjeto"

        'Declaração SELECT
        DSSel_Obj = Funções.BDSelect(StrSQL)

        If DSSel_Obj.Tables.Count <> 0 AndAlso DSSel_Obj.Tables(0).Rows.Count <> 0 Then
            If PBIndicadores.Tag = "BWCalcTempos" Then
                NaBarra(Sub()
                With PBIndicadores
                    .Minimum = 1
                    .Maximum = .Maximum + DSSel_Obj.Tables(0).Rows.Count
                    .Step = 1
                    .Value = 1
                End With
                End Sub)
            End If
            EfectuadoUpdate = True
        End If

        ' If all four queries came back empty, nothing is calculated and neither
        ' IniciarCalculoTempos nor FinalizarCalculoTempos is called.
        If EfectuadoUpdate = True Then
            'Contabilizar o Tempo de Cálculo
            Indicadores.IniciarCalculoTempos()

            'Ciclo Principal
            DimDBUpdate(0).Campo = "DatRegObj"
            DimDBUpdate(0).Tipo = DbType.DateTime
            DimDBUpdate(0).Valor = Now.Date

            DimDBUpdate1(0).Campo = "DatUltTrq"
            DimDBUpdate1(0).Tipo = DbType.DateTime
            DimDBUpdate1(0).Valor = Now.Date

            DimDBUpdate1(1).Campo = "DatUltTfc"
            DimDBUpdate1(1).Tipo = DbType.DateTime
            DimDBUpdate1(1).Valor = Now.Date

            ' Once cancellation is requested, each remaining row only sets e.Cancel and is not
            ' processed; the loop still runs to its end. An exception in any row ends this loop,
            ' and control moves on to the Organizações stage.
            If DSSelect.Tables.Count <> 0 Then
                Try
                    Dim DRow As DataRow
                    For Each DRow In DSSelect.Tables(0).Rows
                        If Not BWCalcTempos.CancellationPending Then
                            ' Rows with a null or empty CodObjeto get no calculation and no date
                            ' stamp, but they still advance the bar.
                            If Not DRow.IsNull("CodObjeto") AndAlso DRow("CodObjeto") <> "" Then
                                If Not DRow.IsNull("DatObjeto") Then
                                    ' Only objects dated in the current year or earlier are
                                    ' calculated. An object dated three years back is passed its
                                    ' own year and the current year as the range.
                                    If (CDate(DRow("DatObjeto")).Year <= Now.Year) Then
                                        Dim itmObjto As New Functions.Objecto

                                        itmObjto.CodObjecto = DRow("CodObjeto")
                                        itmObjto.DatObjecto = DRow("DatObjeto")
                                        ' Null columns fall back to defaults: empty text for
                                        ' codes, 0 for registers and FMD, "I" for FlgTipEnt, and
                                        ' False for FlgCalcul.
                                        itmObjto.CodOperador = If(DRow.IsNull("CodFunCnr") = False, DRow("CodFunCnr"), "")
                                        itmObjto.CodEspecialidade = If(DRow.IsNull("CodEspCld") = False, DRow("CodEspCld"), "")
                                        itmObjto.RegTotal = If(DRow.IsNull("ObjRegAtu") = False, DRow("ObjRegAtu"), 0)
                                        itmObjto.RegParcial = If(DRow.IsNull("ObjRegPar") = False, DRow("ObjRegPar"), 0)
                                        itmObjto.RegInicial = If(DRow.IsNull("ObjRegIni") = False, DRow("ObjRegIni"), 0)
                                        itmObjto.RegContador = If(DRow.IsNull("ObjRegCon") = False, DRow("ObjRegCon"), 0)
                                        itmObjto.TipoEntidade = If(DRow.IsNull("FlgTipEnt") = False, DRow("FlgTipEnt"), "I")
                                        itmObjto.CodSistema = If(DRow.IsNull("CodSistem") = False, DRow("CodSistem"), "")
                                        itmObjto.CodCenCusto = If(DRow.IsNull("CodCenCst") = False, DRow("CodCenCst"), "")
                                        itmObjto.CodCliente = If(DRow.IsNull("CodCliNte") = False, DRow("CodCliNte"), "")
                                        itmObjto.CalcRegistos = If(DRow.IsNull("FlgCalcul") = False, DRow("FlgCalcul"), False)
                                        itmObjto.FMD = If(DRow.IsNull("ObjFunDia") = False, DRow("ObjFunDia"), 0)
                                        itmObjto.UndFuncionamento = If(DRow.IsNull("ObjRegUnd") = False, DRow("ObjRegUnd"), "")

                                        ' This call is the only place the object's running
                                        ' registers are recalculated in this stage.
                                        Indicadores.CalcularRegFuncObjecto(itmObjto, CDate(DRow("DatObjeto")).Year, Now.Year)

                                    End If
                                End If

                                'Data de Update Feita a TRUE
                                Funções.BDActualizar("Objectos", DimDBUpdate, "CodObjeto = '" & Funções.FixString(DRow("CodObjeto")) & "'")

                            End If
                            ' There is one step per row, so this stage moves the bar by the full
                            ' row count added to Maximum.
                            If PBIndicadores.Tag = "BWCalcTempos" Then NaBarra(AddressOf PBIndicadores.PerformStep)
                            System.Threading.Thread.Sleep(10)
                        Else
                            e.Cancel = True
                        End If
                    Next

                Catch exp As Exception
                End Try

            End If
            DSSelect.Clear()


            'Organizações
            If DSSel_Req.Tables.Count <> 0 AndAlso DSSel_Req.Tables(0).Rows.Count <> 0 Then
                If Not BWCalcTempos.CancellationPending Then
                    Try
                        Dim DRow As DataRow
                        ' Resetting the flag here lets the Options row be stamped only if at least
                        ' one of the two organisation calculations returns True.
                        EfectuadoUpdate = False
                        ' Only the first row is read. Any further rows added to Maximum are never
                        ' stepped.
                        DRow = DSSel_Req.Tables(0).Rows(0)

                        ' Each figure is recalculated only when its own date is missing or not
                        ' today, so a row with one date already current reruns just the other
                        ' calculation.
                        If DRow.IsNull("DatUltTrq") OrElse CDate(DRow("DatUltTrq")).Date <> Now.Date Then
                            If Indicadores.CalcularTRQOrg Then EfectuadoUpdate = True
                        End If

                        If DRow.IsNull("DatUltTfc") OrElse CDate(DRow("DatUltTfc")).Date <> Now.Date Then
                            If Indicadores.CalcularTFOrg Then EfectuadoUpdate = True
                        End If

                        ' The empty condition updates every row of Options.
                        If EfectuadoUpdate Then Funções.BDActualizar("Options", DimDBUpdate1, "")

                        DRow = Nothing
                    Catch exp As Exception
                    End Try

                    ' This single step is taken even if the calculations threw, because the Catch
                    ' is empty and execution continues past it.
                    If PBIndicadores.Tag = "BWCalcTempos" Then NaBarra(AddressOf PBIndicadores.PerformStep)
                    System.Threading.Thread.Sleep(10)
                Else
                    e.Cancel = True
                End If
            End If
            DSSel_Req.Clear()

            'Sistemas
            If DSSel_Sis.Tables.Count <> 0 Then
                Try
                    Dim StrTeste As String = ""

                    For Each DRow As DataRow In DSSel_Sis.Tables(0).Rows
                        If Not BWCalcTempos.CancellationPending Then
                            ' Repeated CodSistem values from the joins are skipped after the first
                            ' one, but each repeat still steps the bar. For example, three rows
                            ' for one system give one calculation and three steps.
                            If Not DRow.IsNull("CodSistem") AndAlso DRow("CodSistem") <> "" AndAlso DRow("CodSistem") <> StrTeste Then
                                StrTeste = DRow("CodSistem")
                                EfectuadoUpdate = False

                                ' TRQ is recalculated if the date is null, or if the date is stale
                                ' and a TempoReq row exists. When the date is stale and UltAptTRQ
                                ' is null, the calculation is skipped.
                                If DRow.IsNull("DatUltTrq") OrElse (CDate(DRow("DatUltTrq")).Date <> Now.Date AndAlso Not DRow.IsNull("UltAptTRQ")) Then
                                    If Indicadores.CalcularTRQSistema(DRow("CodSistem")) Then EfectuadoUpdate = True
                                End If

                                If DRow.IsNull("DatUltTfc") OrElse (CDate(DRow("DatUltTfc")).Date <> Now.Date AndAlso Not DRow.IsNull("UltAptTF")) Then
                                    If Indicadores.CalcularTFSistema(DRow("CodSistem")) Then EfectuadoUpdate = True
                                End If

                                ' The system is stamped only when a calculation returned True.
                                ' Systems with nothing to calculate are left for the bulk stamp
                                ' after the loop.
                                If EfectuadoUpdate Then Funções.BDActualizar("Sistemas", DimDBUpdate1, "CodSistem = '" & Funções.FixString(DRow("CodSistem")) & "'")
                            End If
                            If PBIndicadores.Tag = "BWCalcTempos" Then NaBarra(AddressOf PBIndicadores.PerformStep)
                            System.Threading.Thread.Sleep(10)

                        Else
                            e.Cancel = True
                        End If
                    Next

                    ' Unless cancelled, this stamps every system still not dated today, including
                    ' those skipped or that returned False. The systems select will then not pick
                    ' them up again today.
                    If Not BWCalcTempos.CancellationPending Then Funções.BDActualizar("Sistemas", DimDBUpdate1, "(DatUltTrq IS NULL " &
                                                                                                               "OR DatUltTrq <> " & Funções.FData(Today.Date) & " " &
                                                                                                               "OR DatUltTfc IS NULL " &
                                                                                                               "OR DatUltTfc <> " & Funções.FData(Today.Date) & ")")
                Catch exp As Exception
                End Try

            End If
            DSSel_Sis.Clear()

            'Objectos
            If DSSel_Obj.Tables.Count <> 0 Then
                Try
                    Dim StrTeste As String = ""

                    For Each DRow As DataRow In DSSel_Obj.Tables(0).Rows
                        If Not BWCalcTempos.CancellationPending Then
                            ' Same first-of-each-run rule as the systems loop. It relies on the
                            ' ORDER BY CodObjeto in the objects select.
                            If Not DRow.IsNull("CodObjeto") AndAlso DRow("CodObjeto") <> "" AndAlso DRow("CodObjeto") <> StrTeste Then
                                StrTeste = DRow("CodObjeto")
                                EfectuadoUpdate = False

                                ' The same staleness rule as for systems applies to each object's
                                ' TRQ and TF, using the joined TempoReq and TempoFunc values.
                                If DRow.IsNull("DatUltTrq") OrElse (CDate(DRow("DatUltTrq")).Date <> Now.Date AndAlso Not DRow.IsNull("UltAptTRQ")) Then
                                    If Indicadores.CalcularTRQObjecto(DRow("CodObjeto")) Then EfectuadoUpdate = True
                                End If

                                If DRow.IsNull("DatUltTfc") OrElse (CDate(DRow("DatUltTfc")).Date <> Now.Date AndAlso Not DRow.IsNull("UltAptTF")) Then
                                    If Indicadores.CalcularTFObjecto(DRow("CodObjeto")) Then EfectuadoUpdate = True
                                End If

                                If EfectuadoUpdate Then Funções.BDActualizar("Objectos", DimDBUpdate1, "CodObjeto = '" & Funções.FixString(DRow("CodObjeto")) & "'")
                            End If
                            If PBIndicadores.Tag = "BWCalcTempos" Then NaBarra(AddressOf PBIndicadores.PerformStep)
                            System.Threading.Thread.Sleep(10)

                        Else
                            e.Cancel = True
                        End If
                    Next

                    ' As with systems, every active object not stamped today is stamped after the
                    ' loop. This is skipped if cancellation was requested.
                    If Not BWCalcTempos.CancellationPending Then
                        If Propriedades.MotorBD = "JET" Then
                            StrSQL = "FlgActivo = True "

                        ElseIf Propriedades.MotorBD = "SQL" Then
                            StrSQL = "FlgActivo = 1 "

                        End If
                        ' The condition starts with the active flag and not WHERE, because
                        ' BDActualizar receives only the filter text.
                        Funções.BDActualizar("Objectos", DimDBUpdate1, StrSQL &
                                                           "AND (DatUltTrq IS NULL " &
                                                           "OR DatUltTrq <> " & Funções.FData(Today.Date) & " " &
                                                           "OR DatUltTfc IS NULL " &
                                                           "OR DatUltTfc <> " & Funções.FData(Today.Date) & ")")
                    End If


                Catch exp As Exception
                End Try
            End If
            DSSel_Obj.Clear()

            'Fim do Ciclo
            Indicadores.FinalizarCalculoTempos()

        End If

    End Sub

    ''' <summary>
    ''' Actualiza o Form Pai.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BWCalcTempos_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles BWCalcTempos.RunWorkerCompleted
        ' Releases the bar only if this worker held it, so a sibling's claim is not cleared.
        If PBIndicadores.Tag = "BWCalcTempos" Then PBIndicadores.Tag = ""
        With Me
            ' Setting DialogResult closes the modal window. This happens only when all four other
            ' workers have also finished; otherwise the window stays open.
            If (Not BWIndCustos.IsBusy) And (Not BWIndIndisponibilidades.IsBusy) And (Not BWIndOT.IsBusy) And (Not BWIndPT.IsBusy) Then .DialogResult = Windows.Forms.DialogResult.OK
        End With
    End Sub


#End Region


End Class
