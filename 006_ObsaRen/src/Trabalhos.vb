' Keeps derived fields of projects, work orders (Calibra rows) and maintenance requests in line
' with their child records. Every method builds its own Functions helper from the Produto field
' and reads rows with BDSelect using concatenated SQL. It writes single columns back through
' BDActualizar with a one-element Param array, setting field, type and value just before each
' call. Project routines renumber and restate a project from its orders, the date routine rebuilds
' an order's execution window from labour records, and the request routine rolls order states up
' to maintenance requests. Exceptions raised while walking rows are caught and dropped, so updates
' written before the failure stay in place.
Imports ObsaRen.Domain.Interfaces
Imports System.Data
Imports System.Data.SqlClient
Imports System.DateTime
Imports System.Windows.Forms
Imports ObsaRen.Domain.Interfaces.ITrabalhoRepository
Imports WinCtrl

Partial Public Class Trabalhos

    ''' <summary>
    ''' Produto is copied into each Functions instance the methods create, so it must be set before
    ''' any method here is called.
    ''' </summary>
    Public Produto As String

    Public Sub ActualizarOTSProjecto(ByVal CodIntProjecto As Integer)

        'Actualiza as ordens de calibração de um projecto para ficarem ordenadas

        'Name => ActualizarOTSProjecto
        'Parameters => CodIntProjecto

        '***************** Data *****************
        Dim strSql As String = Nothing
        Dim FNC As New Functions() With {.Produto = Produto}
        Dim Nro As Integer = 0
        ' A single parameter slot is reused for every update; its field and type are fixed once
        ' and only the value changes per row.
        Dim Prms(0) As Functions.Param

        Prms(0).Campo = "NroOrdClb"
        Prms(0).Tipo = DbType.Double

        '**** Preenche o Dataset com Todos O Projectos ****
        strSql = "SELECT CodOrdClb" _
               & " , NroOrdClb" _
               & " FROM Calibra" _
               & " WHERE UltPrjeto = " & CodIntProjecto _
               & " AND NOT NroOrdClb IS NULL" _
               & " ORDER BY NroOrdClb"
        ' First pass: orders that already have a number, taken in their current number order, get
        ' consecutive numbers from 1, closing gaps but keeping their relative order; e.g. 2, 5, 9
        ' become 1, 2, 3.
        Using DtsAux As DataSet = FNC.BDSelect(strSql)
            If DtsAux.Tables.Count <> 0 Then
                Try
                    Nro = 1
                    For Each DtRw As DataRow In DtsAux.Tables(0).Rows
                        If Not DtRw.IsNull("CodOrdClb") Then
                            If DtRw("CodOrdClb") <> "" Then
                                If Not DtRw.IsNull("NroOrdClb") Then
                                    ' Only rows whose number differs are written, so an already
                                    ' compact sequence causes no updates.
                                    If CType(DtRw("NroOrdClb"), Integer) <> Nro Then
                                        Prms(0).Valor = Nro
                                        FNC.BDActualizar("Calibra", Prms, "CodOrdClb = '" & FNC.FixString(CType(DtRw("CodOrdClb"), String)) & "'")
                                    End If
                                End If
                            End If
                        End If
                        ' Nro advances for every row, including rows skipped for a null or empty
                        ' code, so such rows still take up a number in the sequence.
                        Nro += 1
                    Next
                Catch ex As Exception
                End Try
            End If
            DtsAux.Clear()
        End Using

        ' Second pass: orders without a number are appended after the first pass, ordered by code;
        ' with three numbered orders, the unnumbered ones get 4, 5 and so on.
        strSql = "SELECT CodOrdClb" _
               & " FROM Calibra" _
               & " WHERE UltPrjeto = " & CodIntProjecto _
               & " AND NroOrdClb IS NULL" _
               & " ORDER BY CodOrdClb"
        Using DtsAux As DataSet = FNC.BDSelect(strSql)
            If DtsAux.Tables.Count <> 0 Then
                Try
                    For Each DtRw As DataRow In DtsAux.Tables(0).Rows
                        If Not DtRw.IsNull("CodOrdClb") Then
                            If DtRw("CodOrdClb") <> "" Then
                                Prms(0).Valor = Nro
                                ' Here Nro advances only when the update reports success, so a
                                ' failed write leaves no gap in the numbering.
                                If FNC.BDActualizar("Calibra", Prms, "CodOrdClb = '" & FNC.FixString(CType(DtRw("CodOrdClb"), String)) & "'") Then
                                    Nro += 1
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            DtsAux.Clear()
        End Using

    End Sub

#Region "Projecto"
    ''' <summary>
    ''' Actualiza o estado do projecto
    ''' </summary>
    ''' <param name="CodIntProjecto">Código do projecto</param>
    ''' <remarks>Pode estar a Aberto, Em Execução, Suspenso e Concluído</remarks>
    Public Sub ActualizarEstadoProjecto(ByVal CodIntProjecto As Integer)

        'Actualiza o estado do projecto

        'Name => ActualizarEstadoProjecto
        'Input     =>  CodIntProjecto

        '***************** Data *****************
        Dim strSql As String = Nothing
        Dim FNC As New Functions() With {.Produto = Produto}
        Dim Prms(0) As Functions.Param
        ' One counter per recognised order state; codes other than PR, EM, TM, HI and NR are
        ' ignored. Estado stays PR when no order has a recognised state, including a project with
        ' no orders.
        Dim Aberto As Integer = 0
        Dim EmExecucao As Integer = 0
        Dim Terminado As Integer = 0
        Dim Hist As Integer = 0
        Dim NaoRea As Integer = 0
        Dim Estado As String = "PR"

        strSql = "SELECT StaOrdClb" _
               & " FROM Calibra" _
               & " WHERE UltPrjeto = " & CodIntProjecto

        Using DtSet As DataSet = FNC.BDSelect(strSql)
            If DtSet.Tables.Count <> 0 Then
                If DtSet.Tables(0).Rows.Count <> 0 Then
                    Try
                        For Each DtRw As DataRow In DtSet.Tables(0).Rows
                            If Not DtRw.IsNull("StaOrdClb") Then
                                If DtRw("StaOrdClb") <> "" Then
                                    ' The state code is upper-cased first, so the match ignores
                                    ' case.
                                    Select Case DtRw("StaOrdClb").ToString.ToUpper
                                        Case "PR"
                                            Aberto = Aberto + 1
                                        Case "EM"
                                            EmExecucao = EmExecucao + 1
                                        Case "TM"
                                            Terminado = Terminado + 1
                                        Case "HI"
                                            Hist = Hist + 1
                                        Case "NR"
                                            NaoRea = NaoRea + 1
                                    End Select
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
            End If
            DtSet.Clear()
        End Using

        ' Precedence of the derived state: only open orders gives PR; open orders mixed with any
        ' other state gives EM; with none open, any in execution gives EM, then any finished gives
        ' TM, then any historic gives HI, then NR. Example: 0 PR, 0 EM, 2 TM and 1 HI gives TM.
        If Aberto <> 0 And EmExecucao = 0 And Terminado = 0 And Hist = 0 And NaoRea = 0 Then
            Estado = "PR"
        ElseIf Aberto <> 0 And (EmExecucao <> 0 Or Terminado <> 0 Or Hist <> 0 Or NaoRea <> 0) Then
            Estado = "EM"
        ElseIf Aberto = 0 And EmExecucao <> 0 Then
            Estado = "EM"
        ElseIf Aberto = 0 And EmExecucao = 0 And Terminado <> 0 Then
            Estado = "TM"
        ElseIf Aberto = 0 And EmExecucao = 0 And Terminado = 0 And Hist <> 0 Then
            Estado = "HI"
        ElseIf Aberto = 0 And EmExecucao = 0 And Terminado = 0 And Hist = 0 And NaoRea <> 0 Then
            Estado = "NR"
        End If

        Prms(0).Campo = "StaPrjeto"
        Prms(0).Tipo = DbType.String
        Prms(0).Valor = Estado

        ' The state is written even when unchanged, to the Projectos row matching the project
        ' code.
        FNC.BDActualizar("Projectos", Prms, "UltPrjeto = " & CodIntProjecto)

    End Sub
#End Region

#Region "Ordens de Trabalho"

#Region "Datas"

    ''' <summary>
    ''' Actualiza a data de início e fim de uma OT tendo em conta os tempos
    ''' </summary>
    ''' <param name="CodOT">Código de OT</param>
    ''' <remarks></remarks>
    Public Sub ActualizarOTDatasExecucao(ByVal CodOT As String)

        'Actualiza a data Inicío/Fim e o Estado da OT

        'Name => ActualizarOTDatas
        'Parameters => CodOT

        '***************** Data *****************
        Dim DtRw As DataRow
        Dim strSql As String = Nothing
        ' MaxValue and MinValue act as sentinels for a minimum and a maximum search, so "no date
        ' found" is detected by comparing against them.
        Dim DatIni As DateTime = MaxValue
        Dim ManDatIni As Boolean = False
        Dim DatFim As DateTime = MinValue
        Dim ManDatFim As Boolean = False
        Dim DHMab As DateTime = MinValue
        Dim StaOT As String = String.Empty
        Dim DtsAux As New DataSet
        Dim Prms(0) As Functions.Param
        Dim FNC As New Functions() With {.Produto = Produto}
        Dim TempoPrevisto As Double = 0

        '**** Preenche o Dataset ****
        strSql = "SELECT StaOrdClb" _
               & ", DatIniClb" _
               & ", FlgDatIni" _
               & ", FlgDatFim" _
               & ", Tempo_Clb" _
               & " FROM Calibra" _
               & " WHERE CodOrdClb = '" & FNC.FixString(CodOT) & "'"
        DtsAux = FNC.BDSelect(strSql)

        If DtsAux.Tables.Count <> 0 Then
            If DtsAux.Tables(0).Rows.Count <> 0 Then
                Try
                    DtRw = DtsAux.Tables(0).Rows(0)
                    StaOT = CType(If(Not DtRw.IsNull("StaOrdClb"), DtRw("StaOrdClb"), ""), String)
                    ' The stored start date seeds the minimum search, so the recomputed start can
                    ' only move earlier than the stored one, never later.
                    DatIni = CType(If(Not DtRw.IsNull("DatIniClb"), DtRw("DatIniClb"), MaxValue), Date)
                    ' These flags mark dates entered by hand; when a flag is set, the matching
                    ' date is not recomputed.
                    ManDatIni = CType(If(Not DtRw.IsNull("FlgDatIni"), DtRw("FlgDatIni"), False), Boolean)
                    ManDatFim = CType(If(Not DtRw.IsNull("FlgDatFim"), DtRw("FlgDatFim"), False), Boolean)
                    ' Planned hours, used only as the fallback duration for the end date.
                    TempoPrevisto = CType(If(Not DtRw.IsNull("Tempo_Clb"), DtRw("Tempo_Clb"), 0), Double)
                    DtRw = Nothing
                Catch ex As Exception
                End Try
            End If
        End If
        DtsAux.Clear()

        ' Dates are derived only for orders in execution (EM) or finished (TM); for any other
        ' state nothing is written.
        If StaOT = "EM" Or StaOT = "TM" Then

            '**** Preenche o Dataset ****
            strSql = "SELECT DatAptReg" _
                   & ", HorIniMab" _
                   & ", MinIniMab" _
                   & ", HorFimMab" _
                   & ", MinFimMab" _
                   & ", TotMaobra" _
                   & " FROM Cadap" _
                   & " WHERE (CodOrdClb = '" & FNC.FixString(CodOT) & "')" _
                   & " AND CodTipReg = 'H'"
            ' Labour records of type H for this order; this one result set feeds both the start
            ' and the end computation.
            DtsAux = FNC.BDSelect(strSql)

            If (StaOT = "EM" Or StaOT = "TM") And Not ManDatIni Then
                If DtsAux.Tables.Count <> 0 Then

                    If DtsAux.Tables(0).Rows.Count <> 0 Then
                        Try
                            For Each DtRw In DtsAux.Tables(0).Rows

                                'Só se altera o DHMab se houver alguma data de Execução diferente
                                DHMab = MaxValue
                                ' A row without a date keeps the MaxValue sentinel and is skipped
                                ' by the check below.
                                If Not DtRw.IsNull("DatAptReg") Then
                                    DHMab = CType(DtRw("DatAptReg"), Date).Date
                                    If Not DtRw.IsNull("HorIniMab") Then
                                        If Not DtRw.IsNull("MinIniMab") Then
                                            ' The start moment is built by formatting the date and
                                            ' time as text and converting it back to a date, so it
                                            ' depends on the current culture reading its own date
                                            ' format. Without an hour the row counts at midnight;
                                            ' without minutes it counts at the full hour.
                                            DHMab = CType(DHMab, String) & " " & CType(DtRw("HorIniMab"), Integer).ToString("00") & ":" & CType(DtRw("MinIniMab"), Integer).ToString("00")
                                        Else
                                            DHMab = CType(DHMab, String) & " " & CType(DtRw("HorIniMab"), Integer).ToString("00") & ":00"
                                        End If
                                    End If
                                End If

                                If DHMab <> MaxValue Then
                                    If DatIni > DHMab Then
                                        DatIni = DHMab
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                        ' The start is written whenever one is known, even if it equals the stored
                        ' value.
                        If DatIni <> MaxValue Then
                            Prms(0).Campo = "DatIniClb"
                            Prms(0).Tipo = DbType.DateTime
                            Prms(0).Valor = DatIni
                            FNC.BDActualizar("Calibra", Prms, "CodOrdClb = '" & FNC.FixString(CodOT) & "'")
                        End If
                    End If
                End If
            End If

            ' The end date is derived only for finished orders whose end was not entered by hand.
            If StaOT = "TM" And Not ManDatFim Then
                If DtsAux.Tables.Count <> 0 Then
                    Try
                        For Each DtRw In DtsAux.Tables(0).Rows
                            ' MinValue marks a row with no usable end, which then leaves the
                            ' maximum unchanged.
                            DHMab = MinValue
                            'Só se altera o DHMab se houver alguma data de Execução diferente
                            If Not DtRw.IsNull("DatAptReg") Then
                                DHMab = CType(DtRw("DatAptReg"), Date).Date
                                If Not DtRw.IsNull("HorIniMab") Then
                                    If Not DtRw.IsNull("MinIniMab") Then
                                        DHMab = CType(DHMab, String) & " " & CType(DtRw("HorIniMab"), Integer).ToString("00") & ":" & CType(DtRw("MinIniMab"), Integer).ToString("00")
                                    Else
                                        DHMab = CType(DHMab, String) & " " & CType(DtRw("HorIniMab"), Integer).ToString("00") & ":00"
                                    End If
                                End If

                                If Not DtRw.IsNull("TotMaobra") Then
                                    If IsNumeric(DtRw("TotMaobra")) Then
                                        ' When start plus TotMaobra hours falls on a later day,
                                        ' that later moment is used, so work crossing midnight
                                        ' ends on the right day; the jump skips the same-day rules
                                        ' below.
                                        If DHMab.Date <> DHMab.AddHours(CType(DtRw("TotMaobra"), Double)).Date Then
                                            DHMab = DHMab.AddHours(CType(DtRw("TotMaobra"), Double))
                                            ' Rebuilding from date, hour and minute drops the
                                            ' seconds and fractions left over from fractional
                                            ' hours.
                                            DHMab = DHMab.Date.AddHours(CType(DHMab, DateTime).Hour).AddMinutes(CType(DHMab, DateTime).Minute)
                                            If Not DtRw.IsNull("HorFimMab") Then
                                                If Not DtRw.IsNull("MinFimMab") Then
                                                    ' An explicit end time that differs replaces the
                                                    ' time but keeps the later day. Example: start 22:00
                                                    ' plus 3 hours gives 01:00 next day; with HorFimMab
                                                    ' 1 and MinFimMab 30 the end becomes 01:30 next day.
                                                    If CType(DHMab, DateTime).Hour <> CType(DtRw("HorFimMab"), Double) OrElse CType(DHMab, DateTime).Minute <> CType(DtRw("MinFimMab"), Double) Then
                                                        DHMab = CType(DHMab, DateTime).Date.AddHours(CType(DtRw("HorFimMab"), Double))
                                                        DHMab = DHMab.AddMinutes(CType(DtRw("MinFimMab"), Double))
                                                    End If
                                                End If
                                            End If
                                            GoTo Incrimenta
                                        End If
                                    End If
                                End If
                                ' Same-day case: an explicit end hour wins and is placed on the
                                ' record's date, with minutes defaulting to 00. For example,
                                ' HorFimMab 11 with MinFimMab 15 gives 11:15 that day. Start plus
                                ' TotMaobra is used only when there is no end hour.
                                If Not DtRw.IsNull("HorFimMab") AndAlso IsNumeric(DtRw("HorFimMab")) Then
                                    If Not DtRw.IsNull("MinFimMab") Then
                                        If IsNumeric(DtRw("MinFimMab")) Then
                                            DHMab = CType(DHMab.Date, String) & " " & CType(DtRw("HorFimMab"), Integer).ToString("00") & ":" & CType(DtRw("MinFimMab"), Integer).ToString("00")
                                        Else
                                            DHMab = CType(DHMab.Date, String) & " " & CType(DtRw("HorFimMab"), Integer).ToString("00") & ":00"
                                        End If
                                    Else
                                        DHMab = CType(DHMab.Date, String) & " " & CType(DtRw("HorFimMab"), Integer).ToString("00") & ":00"
                                    End If
                                ElseIf Not DtRw.IsNull("TotMaobra") Then
                                    If IsNumeric(DtRw("TotMaobra")) Then
                                        DHMab = DHMab.AddHours(CType(DtRw("TotMaobra"), Double))
                                    End If
                                End If
                            End If
Incrimenta:
                            ' The order's end is the latest end found over all records.
                            If DHMab <> MinValue Then
                                If DatFim < DHMab Then
                                    DatFim = DHMab
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
                ' With no usable record end, the end falls back to start plus planned hours; e.g.
                ' start 08:00 and Tempo_Clb 1.5 gives 09:30. The start here is the one possibly
                ' lowered above, or the stored one when it was entered by hand.
                If DatFim = MinValue AndAlso DatIni <> MaxValue Then
                    DatFim = DatIni.AddHours(TempoPrevisto)
                End If
                If DatFim <> MinValue Then
                    Prms(0).Campo = "DatFimClb"
                    Prms(0).Tipo = DbType.DateTime
                    Prms(0).Valor = DatFim
                    FNC.BDActualizar("Calibra", Prms, "CodOrdClb = '" & FNC.FixString(CodOT) & "'")
                End If
            End If
            DtsAux.Clear()
        End If

    End Sub

#End Region

#Region "Manutentor"
    ''' <summary>
    ''' For each maintenance request code, derives its state from the calibration orders linked
    ''' through CalibraPTs, and logs any change against the given user's code.
    ''' </summary>
    Public Sub ActualizarPedidosMan(ByVal Pedidos As List(Of String), ByVal Utilizador As Parametros.Funcionario)

        Dim strSql As String = String.Empty
        Dim NovoEstado As String = String.Empty
        Dim EstadoAux As String = String.Empty
        Dim FNC As New Functions() With {.Produto = Produto}
        Dim Prms(0) As Functions.Param

        For Each PedidoManut As String In Pedidos
            ' A request with no linked rows gets A.
            NovoEstado = "A"
            EstadoAux = String.Empty
            strSql = "SELECT Calibra.StaOrdClb" _
                   & ", PTs.StaPedTrb" _
                   & " FROM ((CalibraPTs" _
                   & " LEFT JOIN Calibra ON CalibraPTs.CodOrdClb = Calibra.CodOrdClb)" _
                   & " LEFT JOIN PTs ON CalibraPTs.NroPedTrb = PTs.NroPedTrb)" _
                   & " WHERE CalibraPTs.NroPedTrb = '" & FNC.FixString(PedidoManut) & "'"

            ' Left joins return every link row even when the matching order or request row is
            ' missing, in which case its state column is null.
            Using DtsAux As DataSet = FNC.BDSelect(strSql)
                If DtsAux.Tables.Count <> 0 Then
                    If DtsAux.Tables(0).Rows.Count <> 0 Then
                        Try
                            ' With linked rows the request starts as T and becomes E as soon as
                            ' one linked order has a state other than TM. A linked row whose order
                            ' state is null does not block T.
                            NovoEstado = "T"
                            For Each DtRw As DataRow In DtsAux.Tables(0).Rows
                                ' The request's previous state is read on every row; all rows
                                ' belong to the same request, so the last one is what is compared
                                ' after the update.
                                EstadoAux = CType(If(Not DtRw.IsNull("StaPedTrb"), DtRw("StaPedTrb"), ""), String)
                                If Not DtRw.IsNull("StaOrdClb") Then
                                    If DtRw("StaOrdClb").ToString.ToUpper <> "TM" Then
                                        NovoEstado = "E"
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try

                    End If
                End If
                DtsAux.Clear()
            End Using

            Prms(0).Campo = "StaPedTrb"
            Prms(0).Tipo = DbType.String
            Prms(0).Valor = NovoEstado

            ' A log entry is written only when the update succeeds and the state actually changed.
            ' With no linked rows the previous state is empty, so any successful update is logged.
            If FNC.BDActualizar("PTs", Prms, "NroPedTrb = '" & FNC.FixString(PedidoManut) & "'") Then
                If NovoEstado <> EstadoAux Then
                    LogPT(PedidoManut, Now, NovoEstado, Utilizador.CodFuncionario)
                End If
            End If
        Next

    End Sub

#End Region

#End Region

End Class
