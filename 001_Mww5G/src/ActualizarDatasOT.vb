' Loads every work order whose status is 'PR', with its work-type flag and its object's daily-use
' value, and then walks those rows on a BackgroundWorker. For each row it works out the
' planned-to-forecast gap. It then either recalculates the order's dates and alarm image, or
' refreshes only the image when the date was set by hand, and writes the result back to Calibra.
' The query runs in the constructor, before Load starts the worker, because the worker only reads
' DS. A progress step and a cancellation check happen per row. Afterwards DS is cleared, Options
' receives today's date and completion closes the form with OK.
Imports ObsaRen

Public Class ActualizarDatasOT

    ''' <summary>
    ''' Filled once by the constructor, read row by row by the worker and cleared at the end of the
    ''' run; ReadOnly still allows the assignment made in the constructor.
    ''' </summary>
    Private ReadOnly DS As New DataSet
    Private ReadOnly Funcoes As New ObsaRen.Functions With {.Produto = Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Produto}
    Private ReadOnly Trabalhos As New ObsaRen.Trabalhos With {.Produto = Produto}
    ''' <summary>
    ''' True only when the query returned at least one row, so callers can read it after
    ''' construction to decide whether there is anything to process.
    ''' </summary>
    Public RegEncontrado As Boolean

    Public Sub New()
        InitializeComponent()
        RegEncontrado = False
        ' The LEFT JOINs keep orders with no matching work type or object; FlgSistem and ObjFunDia
        ' then come back null and take the defaults applied in DoWork (False and 0).
        Dim SQLCommand As String = "SELECT Calibra.CodOrdClb, Calibra.CodObjeto, TipTrabalho.FlgSistem, Calibra.DatProCld, Calibra.DatProReg, Calibra.DatUltClb, "
        SQLCommand &= "Calibra.RegUltClb, Calibra.RegProReg, Calibra.NroPrdClb, Calibra.PrdOrdClb, Calibra.NroPrdReg, Calibra.FlgDatClb, Calibra.DatProClb, "
        SQLCommand &= "Calibra.DatPrfClb, Calibra.Tempo_Clb, Calibra.ImgOrdClb, Objectos.ObjFunDia "
        SQLCommand &= "FROM ((Calibra LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) "
        SQLCommand &= "LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) "
        SQLCommand &= "WHERE Calibra.StaOrdClb = 'PR'"
        DS = Funcoes.BDSelect(SQLCommand)
        ' Both counts are checked because a missing table and an empty table both mean no orders
        ' to process.
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                RegEncontrado = True
            End If
        End If
        ' With nothing found the set is emptied, so the worker's own row check skips the whole
        ' loop.
        If Not RegEncontrado Then
            DS.Clear()
        End If
    End Sub

    Private Sub ActualizarDatasOT_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        With Funcoes
            ' Captions are fetched by resource key before the worker starts, on the form's thread.
            Me.Text = .LoadString("F0585")
            LBDatasOT.Text = .LoadString("F0904")
            Cancelar.Text = .LoadString("F0076")
        End With
        ' Load runs after the constructor, so DS is already filled when the worker reads it.
        BWDatasOT.RunWorkerAsync()
    End Sub

    Private Sub BWDatasOT_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BWDatasOT.DoWork
        Dim OTTmp As New OTPeriodicidade
        Dim DatProgramada As Date
        Dim DatPrevista As Date
        Dim TempoExec As Double = 0
        Dim Alarme As New OTAlarme
        Dim DifHoras As TimeSpan
        Dim Falhou As Boolean = False

        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        'Objectos com Plano de Manutenção Associado
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                NaJanela(Sub() Me.Cursor = Cursors.WaitCursor)
                Application.DoEvents()
                Threading.Thread.Sleep(500)
                ' Starting at 1 with a step of 1 and a maximum equal to the row count keeps the
                ' bar in range; with 3 rows PerformStep moves it 1→2→3 and further steps stay at
                ' the maximum.
                NaJanela(Sub()
                                                With PBDatasOT
                                                    .Minimum = 1
                                                    .Maximum = DS.Tables(0).Rows.Count
                                                    .Step = 1
                                                    .Value = 1
                                                End With
                                            End Sub)
                Try
                    'Alarme
                    If DS.Tables(0).Rows.Count <> 0 Then
                        ' Alarm thresholds are read once and reused for every row's colour check.
                        Alarme = Propriedades.OTAlarmes
                    End If
                    For Each DR As DataRow In DS.Tables(0).Rows
                        ' Cancellation is tested before each row; once pending, every remaining
                        ' row is skipped and only e.Cancel is set.
                        If Not BWDatasOT.CancellationPending Then
                            NaJanela(Sub() PBDatasOT.PerformStep())
                            Threading.Thread.Sleep(25)
                            OTTmp = New OTPeriodicidade
                            ' Null columns get marker defaults: empty code, DateTime.MinValue for
                            ' missing dates, -1 for register and unit, 0 for periodicities and
                            ' time. The MinValue checks below rely on these.
                            OTTmp.CodOT = If(Not DR.IsNull("CodOrdClb"), DR.Item("CodOrdClb"), "")
                            OTTmp.CodObjecto = If(Not DR.IsNull("CodObjeto"), DR.Item("CodObjeto"), "")
                            OTTmp.DataProgramada = If(Not DR.IsNull("DatProClb"), DR.Item("DatProClb"), System.DateTime.MinValue)
                            OTTmp.DataProgramadaCalendario = If(Not DR.IsNull("DatProCld"), DR.Item("DatProCld"), System.DateTime.MinValue)
                            OTTmp.DataProgramadaRegisto = If(Not DR.IsNull("DatProReg"), DR.Item("DatProReg"), System.DateTime.MinValue)
                            OTTmp.RegistoRegisto = If(Not DR.IsNull("RegProReg"), DR.Item("RegProReg"), -1)
                            OTTmp.PeriodicidadeCalendario = If(Not DR.IsNull("NroPrdClb"), DR.Item("NroPrdClb"), 0)
                            OTTmp.UnidadeCalendario = If(Not DR.IsNull("PrdOrdClb"), DR.Item("PrdOrdClb"), -1)
                            OTTmp.PeriodicidadeRegistos = If(Not DR.IsNull("NroPrdReg"), DR.Item("NroPrdReg"), 0)
                            OTTmp.Sistematica = If(Not DR.IsNull("FlgSistem"), DR.Item("FlgSistem"), False)
                            OTTmp.DataUltima = If(Not DR.IsNull("DatUltClb"), DR.Item("DatUltClb"), System.DateTime.MinValue)
                            OTTmp.UltimoRegisto = If(Not DR.IsNull("RegUltClb"), DR.Item("RegUltClb"), 0)
                            OTTmp.DataAlterada = If(Not DR.IsNull("FlgDatClb"), DR.Item("FlgDatClb"), False)
                            DatProgramada = If(Not DR.IsNull("DatProClb"), DR.Item("DatProClb"), System.DateTime.MinValue)
                            DatPrevista = If(Not DR.IsNull("DatPrfClb"), DR.Item("DatPrfClb"), System.DateTime.MinValue)
                            TempoExec = If(Not DR.IsNull("Tempo_Clb"), DR.Item("Tempo_Clb"), 0)
                            OTTmp.FMD = If(Not DR.IsNull("ObjFunDia"), DR.Item("ObjFunDia"), 0)

                            ' Gap from forecast date: planned 08:00 and forecast 10:30 give 2h30m.
                            ' It is used only when both dates exist and the forecast is later.
                            If DatProgramada <> System.DateTime.MinValue AndAlso DatPrevista <> System.DateTime.MinValue AndAlso DatProgramada < DatPrevista Then
                                DifHoras = DatPrevista - DatProgramada
                            Else
                                ' Nothing on a TimeSpan is TimeSpan.Zero, which is what the Equals
                                ' test below detects.
                                DifHoras = Nothing
                            End If
                            If DifHoras.Equals(Nothing) Then
                                ' Fallback gap is the execution time in hours: TempoExec 1.5 gives
                                ' 90 minutes. With no planned date the gap stays zero; the Try
                                ' keeps it zero when AddHours cannot produce a date.
                                If DatProgramada <> System.DateTime.MinValue And DatProgramada <> System.DateTime.MaxValue Then
                                    Try
                                        DifHoras = DatProgramada.AddHours(TempoExec) - DatProgramada
                                    Catch ex As Exception
                                        DifHoras = Nothing
                                    End Try
                                End If
                            End If
                            ' Orders whose date was not changed by hand get their dates
                            ' recalculated; the values written are read from OTTmp after
                            ' CalcularDataOT, and RegistoProgramado is not set from the row here.
                            If Not OTTmp.DataAlterada Then 'Alterar as datas da OT
                                Funcoes.CalcularDataOT(OTTmp)
                                Dim Cor As Color = Trabalhos.VerificarOTAlarme(Alarme, OTTmp)
                                ' Six fields, indices 0 to 5.
                                Dim Campos(5) As ObsaRen.Functions.Param
                                Campos(0).Campo = "DatProClb"
                                Campos(0).Tipo = DbType.DateTime
                                Campos(0).Valor = OTTmp.DataProgramada
                                Campos(1).Campo = "RegProClb"
                                Campos(1).Tipo = DbType.Double
                                Campos(1).Valor = OTTmp.RegistoProgramado
                                Campos(2).Campo = "DatProCld"
                                Campos(2).Tipo = DbType.DateTime
                                Campos(2).Valor = OTTmp.DataProgramadaCalendario
                                Campos(3).Campo = "DatProReg"
                                Campos(3).Tipo = DbType.DateTime
                                Campos(3).Valor = OTTmp.DataProgramadaRegisto
                                Campos(4).Campo = "DatPrfClb"
                                Campos(4).Tipo = DbType.DateTime
                                Try
                                    If OTTmp.DataProgramada <> System.DateTime.MaxValue Then
                                        ' The new forecast is the new planned date plus the gap,
                                        ' rounded up to whole minutes: 90.4 minutes adds 91. A
                                        ' MaxValue date, or an addition that throws, keeps the
                                        ' planned date instead.
                                        Campos(4).Valor = OTTmp.DataProgramada.AddMinutes(Math.Ceiling(DifHoras.TotalMinutes))
                                    Else
                                        Campos(4).Valor = OTTmp.DataProgramada
                                    End If
                                Catch ex As Exception
                                    Campos(4).Valor = OTTmp.DataProgramada
                                End Try
                                Campos(5).Campo = "ImgOrdClb"
                                Campos(5).Tipo = DbType.Double
                                ' Alarm colour becomes the stored image index: green 0, yellow 1,
                                ' orange 2, red 3.
                                If Cor = Color.Green Then
                                    Campos(5).Valor = 0
                                ElseIf Cor = Color.Yellow Then
                                    Campos(5).Valor = 1
                                ElseIf Cor = Color.Orange Then
                                    Campos(5).Valor = 2
                                ElseIf Cor = Color.Red Then
                                    Campos(5).Valor = 3
                                End If
                                ' The order code is passed through FixString before being placed
                                ' inside the quoted condition.
                                Funcoes.BDActualizar("Calibra", Campos, "CodOrdClb = '" & Funcoes.FixString(OTTmp.CodOT) & "'")
                            Else
                                ' For a hand-changed date, only the alarm image is refreshed and
                                ' the stored dates are left as they are.
                                Dim Cor As Color = Trabalhos.VerificarOTAlarme(Alarme, OTTmp)
                                Dim Campos(0) As ObsaRen.Functions.Param
                                Campos(0).Campo = "ImgOrdClb"
                                Campos(0).Tipo = DbType.Double
                                If Cor = Color.Green Then
                                    Campos(0).Valor = 0
                                ElseIf Cor = Color.Yellow Then
                                    Campos(0).Valor = 1
                                ElseIf Cor = Color.Orange Then
                                    Campos(0).Valor = 2
                                ElseIf Cor = Color.Red Then
                                    Campos(0).Valor = 3
                                End If
                                Funcoes.BDActualizar("Calibra", Campos, "CodOrdClb = '" & Funcoes.FixString(OTTmp.CodOT) & "'")
                            End If
                        Else
                            e.Cancel = True
                        End If
                    Next
                Catch ex As Exception
                    ' The Try encloses the whole loop, so one failure stops processing of all
                    ' later rows and also blocks the Options update below.
                    Falhou = True
                    ' Copied before the lambda so the dialog reports the order that was being
                    ' built when the error occurred.
                    Dim CodOTErro As String = OTTmp.CodOT
                    NaJanela(Sub()
                                                    Dim Erro As New Erro With {.Produto = Produto}
                                                    With Erro
                                                        .Produto = Produto
                                                        .CodErro.Text = ex.Message & Environment.NewLine & Environment.NewLine & Funcoes.LoadString("F0050") & ": " & CodOTErro
                                                        .ShowDialog()
                                                    End With
                                                End Sub)
                End Try
            End If
        End If

        'Limpar o DataSet
        DS.Clear()

        'Actualizar a tabela Opções com a data do último Upgrade, para que durante o dia de hoje mais nenhum utilizador possa actualizar as datas das OT
        Dim Param(0) As Functions.Param
        ' Skipped after a cancellation or an error, so the date is recorded only when every
        ' order was updated.
        Param(0).Campo = "DatUltAct"
        ' Now.Date drops the time of day, so the stored value is midnight of today.
        Param(0).Tipo = DbType.DateTime
        Param(0).Valor = Now.Date
        If Not e.Cancel AndAlso Not Falhou Then
            ' The update is sent with an empty condition string.
            Funcoes.BDActualizar("Options", Param, String.Empty)
        End If

        'Esperar 1 segundo até que o utilizador possa sair da aplicação/janela
        Threading.Thread.Sleep(1000)
    End Sub

    ''' <summary>
    ''' Runs on the form's thread once it is shown. The daily run (Principal.BWOTProgramadas) never
    ''' shows the form, so with no handle to invoke on the action runs here.
    ''' </summary>
    Private Sub NaJanela(Accao As MethodInvoker)
        ' Invoke blocks the worker until the action has finished on the form's thread.
        If IsHandleCreated Then Invoke(Accao) Else Accao()
    End Sub

    ''' <summary>
    ''' Runs on the form's thread after DoWork returns, including its one-second wait; setting
    ''' DialogResult closes the form when it is shown modally.
    ''' </summary>
    Private Sub BWDatasOT_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BWDatasOT.RunWorkerCompleted
        Me.Cursor = Cursors.Default
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        ' Only requests cancellation; the row being processed finishes and the loop skips the
        ' remaining rows.
        BWDatasOT.CancelAsync()
    End Sub
End Class
