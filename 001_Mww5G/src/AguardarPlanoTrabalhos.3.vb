' Runs the background work behind a waiting form that builds a yearly labour-hours plan, stores it
' in table PlanoTrab, and then closes the form with OK or Cancel. BWMaoObra_DoWork works in three
' phases, each shown in LBFase. First it sums planned hours from finished orders in the chosen
' year. Then it does the same for pending and in-progress orders, expanding system work into every
' scheduled date of the year through CalcularProximaData, and merges both into one list keyed by
' specialty and period. The third phase writes that list sorted by specialty and period, padding
' each missing period with a zero-hours row, either row by row on JET or in one SqlBulkCopy on
' SQL. Both completion handlers clear DSFMP and DSFMPPrev and turn cancellation into the dialog
' result.
Imports System.Data.SqlClient
Imports ObsaRen

Partial Public Class AguardarPlanoTrabalhos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cancelled is True when the worker's DoWork set e.Cancel, so a cancelled run reports Cancel
    ''' to whoever opened this form; when the form is shown modally, setting DialogResult also
    ''' closes it.
    ''' </summary>
    Private Sub BWCustosPlaneados_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BWCustosPlaneados.RunWorkerCompleted

        ' Empties DSFMP and DSFMPPrev whatever the outcome, before the result is reported.
        DSFMP.Clear()
        DSFMPPrev.Clear()

        If e.Cancelled Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Builds ListaDadosPlano from the two queries and then writes it; Resultado only becomes True
    ''' when the third phase runs to its end, which needs at least one merged entry.
    ''' </summary>
    Private Sub BWMaoObra_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BWMaoObra.DoWork
        Dim Sql As String = String.Empty
        Dim DataInicioPeriodo As DateTime = Nothing
        Dim DataFimPeriodo As DateTime = Nothing
        Dim DataInicio As DateTime = Nothing
        Dim UltimoPlanoTrab As String = String.Empty
        ' Later holds the number of the last period of the year, the upper bound for zero-hour
        ' padding.
        Dim Periodo As Integer = 1
        ' While writing, UltimoPeriodo is the next period expected for the current specialty, and
        ' UltimoPlanoTrab is the specialty last written, empty before the first one.
        Dim UltimoPeriodo As Integer = 1
        ' Merged totals, holding at most one entry per pair of CodEspecialidade and Periodo.
        Dim ListaDadosPlano As New List(Of Plano)
        ' One Trabalho is reused for every system row in phase 2; each such row resets its fields
        ' before CalcularProximaData steps it.
        Dim Trabalho As New Trabalho

        ' The progress bar and label are set on the form's thread (Invoke); this lets the worker
        ' read the plan form's fields (ImpPlanoTrabalhos.Ano...) directly.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        ' Reset so that a run which fails or writes nothing reports False.
        Me.Resultado = False

        '############## OBTER DATAS
        DataInicioPeriodo = New DateTime(CInt(ImpPlanoTrabalhos.Ano.Text), 1, 1)
        ' The year runs from 1 January 00:00:00 to 31 December 23:59:59 of the year typed in Ano,
        ' and the queries below treat both bounds as inclusive.
        DataFimPeriodo = New DateTime(CInt(ImpPlanoTrabalhos.Ano.Text), 12, 31, 23, 59, 59)

        '############## FILTRAR CALIBRAÇÕES
        Invoke(Sub() Me.LBFase.Text = "01 / 03")

        '################################################################################
        '########################## APANHAR TRABALHOS GERADOS DE CALIBRAÇÕES NO PLANO
        '################################################################################

        '############## CARREGAR FAMILIAS
        CarregarFMPDataSet()
        ' Loaded before either query; both data sets are cleared again in RunWorkerCompleted.
        CarregarFMPPrevDataSet("H")

        'Obter registos de calibrações
        Sql = "SELECT Calibra.DatFimClb, PrevisaoPlan.CodEspCld, PrevisaoPlan.NroHorPrv " &
        "FROM ((Calibra LEFT JOIN PrevisaoPlan ON Calibra.CodOrdClb = PrevisaoPlan.CodOrdClb) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " &
        "WHERE Calibra.CodObjeto IN (SELECT Objectos.CodObjeto " & CondiçãoObjecto.Substring(CondiçãoObjecto.IndexOf("FROM")) & ") AND (Calibra.StaOrdClb = 'HI' OR Calibra.StaOrdClb = 'TM') " &
        "AND PrevisaoPlan.CodTipReg = 'H' " &
        "AND Calibra.DatFimClb >= " & Funcoes.FData(DataInicioPeriodo) & " " &
        "AND Calibra.DatFimClb <= " & Funcoes.FData(DataFimPeriodo) & " " & VerificarCondicao()
        ' Phase 1 query: orders with status HI or TM whose end date falls inside the year and
        ' whose PrevisaoPlan record type is 'H'. The object filter reuses CondiçãoObjecto from its
        ' FROM onward under SELECT Objectos.CodObjeto, so CondiçãoObjecto must contain FROM;
        ' VerificarCondicao appends further conditions.
        Using DS As DataSet = Funcoes.BDSelect(Sql)
            ' With no rows, the bar is left alone and phase 1 adds nothing.
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    'Preparar JanelaEspera
                    Invoke(Sub() Me.PBAguardar.Minimum = 1)
                    ' The bar counts from 1, so Maximum equals the row count and each row steps
                    ' once, including rows that are skipped.
                    Invoke(Sub() Me.PBAguardar.Maximum = DS.Tables(0).Rows.Count)
                    Invoke(Sub() Me.PBAguardar.Step = 1)
                    Invoke(Sub() Me.PBAguardar.Value = 1)

                    'Preencher Lista de Dados
                    For Each R As DataRow In DS.Tables(0).Rows
                        ' Once cancellation is requested, each remaining row only sets e.Cancel;
                        ' the loop still walks to the end without adding anything.
                        If Not BWMaoObra.CancellationPending Then
                            If Not R.IsNull("DatFimClb") And Not R.IsNull("CodEspCld") Then
                                ' Rows without an end date or with an empty specialty add nothing
                                ' but still advance the bar.
                                If R.Item("CodEspCld") <> "" Then
                                    Dim Plano As New Plano With {.CodEspecialidade = CStr(R.Item("CodEspCld"))}
                                    ' CBMaoObra picks the period grain: index 0 gives a single
                                    ' period 0 for the whole year, index 1 the week from
                                    ' NumeroSemana, and index 2 the month, so an end date in March
                                    ' gives Periodo 3 under index 2.
                                    If Principal.ImpPlanoTrabalhos.CBMaoObra.SelectedIndex = 0 Then
                                        Plano.Periodo = 0
                                    ElseIf Principal.ImpPlanoTrabalhos.CBMaoObra.SelectedIndex = 1 Then
                                        Plano.Periodo = Me.NumeroSemana(CDate(R.Item("DatFimClb")))
                                    ElseIf Principal.ImpPlanoTrabalhos.CBMaoObra.SelectedIndex = 2 Then
                                        Plano.Periodo = CDate(R.Item("DatFimClb")).Month
                                    End If

                                    ' Null planned hours count as 0, so the row can still create
                                    ' an entry.
                                    Plano.TotalHH = If(Not R.IsNull("NroHorPrv"), CDbl(R.Item("NroHorPrv")), 0)

                                    'Verificar se já Existe
                                    Dim PlanoExistente As Plano = ListaDadosPlano.FirstOrDefault(Function(x) x.CodEspecialidade = Plano.CodEspecialidade And x.Periodo = Plano.Periodo)

                                    ' Rows for the same specialty and period add up: entries of
                                    ' 2.0 and 1.5 hours in period 5 end as one entry of 3.5, and
                                    ' the match uses both fields only.
                                    If PlanoExistente IsNot Nothing Then
                                        PlanoExistente.TotalHH += Plano.TotalHH
                                    Else
                                        ListaDadosPlano.Add(Plano)
                                    End If
                                End If
                            End If
                            Invoke(Sub() Me.PBAguardar.PerformStep())
                        Else
                            e.Cancel = True
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If
            DS.Clear()
        End Using
        ' Forces the bar to full even when rows were skipped or cancelled or the loop ended early,
        ' then pauses one second before phase 2.
        Invoke(Sub() Me.PBAguardar.Value = Me.PBAguardar.Maximum)
        System.Threading.Thread.Sleep(1000)

        '################################################################################
        '########################## APANHAR TRABALHOS GERADOS DE FICHAS DO PLANO
        '################################################################################
        Invoke(Sub() Me.LBFase.Text = "02 / 03")

        'Obter registos de calibrações
        Sql = "SELECT Calibra.CodTipTrb, Calibra.StaOrdClb, Calibra.CodFicha_, Calibra.CodObjeto, Calibra.DatProClb, Calibra.DatIniClb, TipTrabalho.FlgSistem, Calibra.DatProCld, Calibra.RegProClb, PrevisaoPlan.CodEspCld, PrevisaoPlan.NroHorPrv " &
        "FROM ((Calibra LEFT JOIN PrevisaoPlan ON Calibra.CodOrdClb = PrevisaoPlan.CodOrdClb) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " &
        "WHERE Calibra.CodObjeto IN (SELECT Objectos.CodObjeto " & CondiçãoObjecto.Substring(CondiçãoObjecto.IndexOf("FROM")) & ") AND ((Calibra.StaOrdClb = 'PR' AND Calibra.DatProClb <= " & Funcoes.FData(DataFimPeriodo) & ") OR (Calibra.StaOrdClb = 'EM' AND Calibra.DatIniClb <= " & Funcoes.FData(DataFimPeriodo) & ")) " & VerificarCondicao()
        ' Phase 2 query: orders with status PR due by the year's end (DatProClb) or status EM
        ' started by the year's end (DatIniClb), with specialty, planned hours and FlgSistem from
        ' TipTrabalho. There is no lower date bound and no CodTipReg filter here, so dates before
        ' the year are handled in code.
        Using DS As DataSet = Funcoes.BDSelect(Sql)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    'Preparar JanelaEspera
                    Invoke(Sub() Me.PBAguardar.Minimum = 1)
                    Invoke(Sub() Me.PBAguardar.Maximum = DS.Tables(0).Rows.Count)
                    Invoke(Sub() Me.PBAguardar.Step = 1)
                    Invoke(Sub() Me.PBAguardar.Value = 1)

                    'Preencher Lista de Dados
                    For Each R As DataRow In DS.Tables(0).Rows
                        If Not BWMaoObra.CancellationPending Then
                            'DETERMINAR DATA PROGRAMADA
                            If Not R.IsNull("StaOrdClb") AndAlso R.Item("StaOrdClb") = "PR" Then
                                ' The starting date depends on status: DatProClb for PR and
                                ' DatIniClb for EM. A null date or any other status gives
                                ' Date.MinValue, which the next test treats as no date, so the row
                                ' only advances the bar.
                                DataInicio = CDate(If(Not R.IsNull("DatProClb"), R.Item("DatProClb"), Date.MinValue))
                            ElseIf Not R.IsNull("StaOrdClb") AndAlso R.Item("StaOrdClb") = "EM" Then
                                DataInicio = CDate(If(Not R.IsNull("DatIniClb"), R.Item("DatIniClb"), Date.MinValue))
                            Else
                                DataInicio = Date.MinValue
                            End If

                            If DataInicio <> Date.MinValue Then
                                ' FlgSistem true marks repeating work: the first date is counted,
                                ' then CalcularProximaData is applied to Trabalho again and again
                                ' until the date passes the year's end.
                                If Not R.IsNull("FlgSistem") AndAlso CBool(R.Item("FlgSistem")) Then
                                    'TRABALHO DO SISTEMA - PREVENTIVA - CALCULAR DATA PROGRAMADA

                                    'PRIMEIRA DATA PROGRAMADA
                                    Trabalho.CodFicha = CStr(If(Not R.IsNull("CodFicha_"), R.Item("CodFicha_"), ""))
                                    ' These fields are set from the row before any call to
                                    ' CalcularProximaData; null codes become empty strings, a null
                                    ' calendar date becomes Date.MinValue, and a null RegProClb
                                    ' becomes -1.
                                    Trabalho.CodTipoTrabalho = CStr(If(Not R.IsNull("CodTipTrb"), R.Item("CodTipTrb"), ""))
                                    Trabalho.CoObjecto = CStr(If(Not R.IsNull("CodObjeto"), R.Item("CodObjeto"), ""))
                                    Trabalho.DataCalendario = CDate(If(Not R.IsNull("DatProCld"), R.Item("DatProCld"), Date.MinValue))
                                    Trabalho.RegProgramado = CDbl(If(Not R.IsNull("RegProClb"), R.Item("RegProClb"), -1))

                                    'VERIFICAR PRIMEIRA DATA PROGRAMADA
                                    If DataInicio >= DataInicioPeriodo Then
                                        'VERIFICAR SE JÁ EXISTE
                                        If Not R.IsNull("CodEspCld") Then
                                            ' The first date needs only the lower bound here,
                                            ' because the query already keeps it at or before the
                                            ' year's end; its hours come straight from NroHorPrv,
                                            ' as in phase 1.
                                            If R.Item("CodEspCld") <> "" Then
                                                Dim Plano As New Plano With {.CodEspecialidade = CStr(R.Item("CodEspCld"))}
                                                If Principal.ImpPlanoTrabalhos.CBMaoObra.SelectedIndex = 0 Then
                                                    Plano.Periodo = 0
                                                ElseIf Principal.ImpPlanoTrabalhos.CBMaoObra.SelectedIndex = 1 Then
                                                    Plano.Periodo = Me.NumeroSemana(CDate(DataInicio))
                                                ElseIf Principal.ImpPlanoTrabalhos.CBMaoObra.SelectedIndex = 2 Then
                                                    Plano.Periodo = CDate(DataInicio).Month
                                                End If

                                                Plano.TotalHH = If(Not R.IsNull("NroHorPrv"), CDbl(R.Item("NroHorPrv")), 0)

                                                'Verificar se já Existe
                                                Dim PlanoExistente As Plano = ListaDadosPlano.FirstOrDefault(Function(x) x.CodEspecialidade = Plano.CodEspecialidade And x.Periodo = Plano.Periodo)

                                                If PlanoExistente IsNot Nothing Then
                                                    PlanoExistente.TotalHH += Plano.TotalHH
                                                Else
                                                    ListaDadosPlano.Add(Plano)
                                                End If

                                                'CALCULO PRÓXIMA DATA PROGRAMADA
                                                CalcularProximaData(Trabalho)
                                                ' Steps past the first date so the loop below does
                                                ' not count it twice. When the first date is before
                                                ' the year, or the specialty is missing, this step
                                                ' is skipped and the loop starts from the first date
                                                ' itself, where the same tests keep it from being
                                                ' counted.
                                                DataInicio = Trabalho.DataProgramada
                                            End If
                                        End If
                                    End If

                                    'CALCULAR TODAS AS DATAS PROGRAMADAS ATÉ À DATA FINAL
                                    Do While DataInicio <= DataFimPeriodo
                                        'CALCULAR FICHAS
                                        If DataInicio >= DataInicioPeriodo Then
                                            'VERIFICAR SE JÁ EXISTE
                                            If Not R.IsNull("CodObjeto") And Not String.IsNullOrEmpty(Trabalho.CodFicha) And Not R.IsNull("CodEspCld") Then
                                                ' Inside the loop, each date within the year adds
                                                ' one entry, while dates before the year only
                                                ' advance. This path also needs CodObjeto and a
                                                ' non-empty CodFicha, and it fills the entry with
                                                ' those codes.
                                                If R.Item("CodEspCld") <> "" Then
                                                    Dim Plano As New Plano With {.CodObjecto = CStr(R.Item("CodObjeto")), .CodFicha = Trabalho.CodFicha, .CodEspecialidade = CStr(R.Item("CodEspCld"))}
                                                    If Principal.ImpPlanoTrabalhos.CBMaoObra.SelectedIndex = 0 Then
                                                        Plano.Periodo = 0
                                                    ElseIf Principal.ImpPlanoTrabalhos.CBMaoObra.SelectedIndex = 1 Then
                                                        Plano.Periodo = Me.NumeroSemana(CDate(DataInicio))
                                                    ElseIf Principal.ImpPlanoTrabalhos.CBMaoObra.SelectedIndex = 2 Then
                                                        Plano.Periodo = CDate(DataInicio).Month
                                                    End If

                                                    ' Hours here are not read from NroHorPrv: whatever
                                                    ' CarregarFMPPrev leaves in Plano.TotalHH for record
                                                    ' type 'H' is what gets merged.
                                                    CarregarFMPPrev(Plano, "H")

                                                    'Verificar se já Existe
                                                    Dim PlanoExistente As Plano = ListaDadosPlano.FirstOrDefault(Function(x) x.CodEspecialidade = Plano.CodEspecialidade And x.Periodo = Plano.Periodo)

                                                    If PlanoExistente IsNot Nothing Then
                                                        PlanoExistente.TotalHH += Plano.TotalHH
                                                    Else
                                                        ListaDadosPlano.Add(Plano)
                                                    End If
                                                End If
                                            End If
                                        End If

                                        'CALCULO PRÓXIMA DATA PROGRAMADA
                                        CalcularProximaData(Trabalho)
                                        ' The loop ends only when CalcularProximaData moves
                                        ' DataProgramada past DataFimPeriodo, so each call must
                                        ' move the date forward.
                                        DataInicio = Trabalho.DataProgramada
                                    Loop
                                Else
                                    'ANOMALIAS GERADAS - SUB
                                    If DataInicioPeriodo <= DataInicio And DataInicio <= DataFimPeriodo Then
                                        ' Non-system rows count once, and only when their date
                                        ' lies within both year bounds; their hours also come from
                                        ' CarregarFMPPrev.
                                        If Not R.IsNull("CodEspCld") Then
                                            If R.Item("CodEspCld") <> "" Then
                                                Dim Plano As New Plano With {.CodEspecialidade = CStr(R.Item("CodEspCld"))}
                                                If Principal.ImpPlanoTrabalhos.CBMaoObra.SelectedIndex = 0 Then
                                                    Plano.Periodo = 0
                                                ElseIf Principal.ImpPlanoTrabalhos.CBMaoObra.SelectedIndex = 1 Then
                                                    Plano.Periodo = Me.NumeroSemana(CDate(DataInicio))
                                                ElseIf Principal.ImpPlanoTrabalhos.CBMaoObra.SelectedIndex = 2 Then
                                                    Plano.Periodo = CDate(DataInicio).Month
                                                End If

                                                CarregarFMPPrev(Plano, "H")

                                                'Verificar se já Existe
                                                Dim PlanoExistente As Plano = ListaDadosPlano.FirstOrDefault(Function(x) x.CodEspecialidade = Plano.CodEspecialidade And x.Periodo = Plano.Periodo)

                                                If PlanoExistente IsNot Nothing Then
                                                    PlanoExistente.TotalHH += Plano.TotalHH
                                                Else
                                                    ListaDadosPlano.Add(Plano)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            ' The bar steps once per row, whichever branch handled it.
                            Invoke(Sub() Me.PBAguardar.PerformStep())
                        Else
                            e.Cancel = True
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If
            DS.Clear()
        End Using

        ' Same full bar and one-second pause as after phase 1.
        Invoke(Sub() Me.PBAguardar.Value = Me.PBAguardar.Maximum)
        System.Threading.Thread.Sleep(1000)

        '############## INSERIR DADOS NA BD
        Invoke(Sub() Me.LBFase.Text = "03 / 03")

        ' With an empty list nothing is written and Resultado stays False.
        If ListaDadosPlano.Count <> 0 Then
            'PREPARAR JANELA DE ESPERA
            Invoke(Sub() Me.PBAguardar.Minimum = 1)
            Invoke(Sub() Me.PBAguardar.Maximum = ListaDadosPlano.Count)
            Invoke(Sub() Me.PBAguardar.Step = 1)
            Invoke(Sub() Me.PBAguardar.Value = 1)

            'VERIFICAR PERIODO FINAL
            If Principal.ImpPlanoTrabalhos.CBMaoObra.SelectedIndex = 0 Then
                ' Periodo becomes the last period of the year for the chosen grain: 0 for a single
                ' total, which means no padding, the week number of the year's last moment, or 12
                ' months.
                Periodo = 0
            ElseIf Principal.ImpPlanoTrabalhos.CBMaoObra.SelectedIndex = 1 Then
                Periodo = Me.NumeroSemana(DataFimPeriodo)
            ElseIf Principal.ImpPlanoTrabalhos.CBMaoObra.SelectedIndex = 2 Then
                Periodo = 12
            End If

            'CALCULAR CÓDIGO INTERNO DO PLANO
            CodIntPlano = Funcoes.CalcularCódigoPlanoTrabalhos()

            ' CodIntPlano, computed just above, tags every row of this run as UltPlnTrb;
            ' Propriedades.MotorBD chooses between one insert per row and a single bulk copy.
            If Propriedades.MotorBD = "JET" Then
                'ADICIONAR À BD EM JET
                Dim Parametro(4) As Functions.Param
                ' One parameter array is reused for every insert: the plan code and year stay
                ' fixed, while period, specialty and hours are overwritten before each BDInserir.
                Parametro(0).Campo = "UltPlnTrb" : Parametro(0).Tipo = DbType.Double : Parametro(0).Valor = CodIntPlano
                Parametro(1).Campo = "AnoPlnTrb" : Parametro(1).Tipo = DbType.Double : Parametro(1).Valor = ImpPlanoTrabalhos.Ano.Text
                Parametro(2).Campo = "PrdPlnTrb" : Parametro(2).Tipo = DbType.Double
                Parametro(3).Campo = "CodEspCld" : Parametro(3).Tipo = DbType.String
                Parametro(4).Campo = "TotHorMab" : Parametro(4).Tipo = DbType.Double

                ' Sorting by specialty and then period keeps each specialty's entries together and
                ' ascending, which the padding depends on. With 12 months and entries A/3 and A/7:
                ' periods 1-2 get zero rows, 3 gets its hours, 4-6 get zero, 7 gets its hours, and
                ' 8-12 get zero when the next specialty or the end arrives.
                For Each X As Plano In ListaDadosPlano.OrderBy(Function(P) P.CodEspecialidade).ThenBy(Function(P) P.Periodo)
                    If Not BWMaoObra.CancellationPending Then
                        ' Period 0, one total per year, skips all padding, so each specialty gets
                        ' a single row.
                        If X.Periodo <> 0 Then
                            'REGISTAR ESPECIALIDADES Sem Planeamento
                            If UltimoPlanoTrab <> "" And UltimoPlanoTrab <> X.CodEspecialidade Then
                                Do While UltimoPeriodo <= Periodo
                                    Parametro(2).Valor = UltimoPeriodo
                                    Parametro(3).Valor = UltimoPlanoTrab
                                    Parametro(4).Valor = 0

                                    ' UltimoPeriodo advances after each insert attempt, so a
                                    ' failed insert leaves that period without a row.
                                    Funcoes.BDInserir("PlanoTrab", Parametro)
                                    UltimoPeriodo += 1
                                Loop
                                ' The new specialty starts its padding from period 1.
                                UltimoPeriodo = 1
                            End If

                            'REGISTAR PERIODOS Sem Planeamento
                            Do While UltimoPeriodo < X.Periodo
                                Parametro(2).Valor = UltimoPeriodo
                                Parametro(3).Valor = X.CodEspecialidade
                                Parametro(4).Valor = 0

                                Funcoes.BDInserir("PlanoTrab", Parametro)
                                UltimoPeriodo += 1
                            Loop
                        End If

                        'REGISTAR CALCULO DE TEMPO
                        Parametro(2).Valor = X.Periodo
                        Parametro(3).Valor = X.CodEspecialidade
                        Parametro(4).Valor = X.TotalHH

                        ' The cursor moves past this period only when the insert succeeds;
                        ' otherwise the next entry's padding starts from the earlier position.
                        If Funcoes.BDInserir("PlanoTrab", Parametro) Then
                            UltimoPlanoTrab = X.CodEspecialidade
                            UltimoPeriodo = X.Periodo + 1
                        End If
                        Invoke(Sub() Me.PBAguardar.PerformStep())
                    Else
                        ' Cancellation skips the remaining entries and, through e.Cancel, the
                        ' final padding.
                        e.Cancel = True
                    End If
                Next
                'REGISTAR ÚLTIMA ESPECIALIDADE Sem Planeamento
                If Not e.Cancel AndAlso Periodo <> 0 AndAlso UltimoPlanoTrab <> "" Then
                    Do While UltimoPeriodo <= Periodo
                        Parametro(2).Valor = UltimoPeriodo
                        Parametro(3).Valor = UltimoPlanoTrab
                        Parametro(4).Valor = 0
                        Funcoes.BDInserir("PlanoTrab", Parametro)
                        UltimoPeriodo += 1
                    Loop
                End If
            ElseIf Propriedades.MotorBD = "SQL" Then
                ' The SQL path buffers every row in a DataTable whose column names match PlanoTrab
                ' and sends them all in one SqlBulkCopy call.
                Dim DT As New DataTable("PlanoTrab")
                Dim Bulk As SqlBulkCopy = New SqlBulkCopy(Propriedades.Conexão)
                With Bulk
                    ' Mapping by name keeps the copy independent of the column order in PlanoTrab.
                    .ColumnMappings.Add("UltPlnTrb", "UltPlnTrb")
                    .ColumnMappings.Add("AnoPlnTrb", "AnoPlnTrb")
                    .ColumnMappings.Add("PrdPlnTrb", "PrdPlnTrb")
                    .ColumnMappings.Add("CodEspCld", "CodEspCld")
                    .ColumnMappings.Add("TotHorMab", "TotHorMab")
                End With

                With DT
                    .Columns.Add("UltPlnTrb", GetType(Double))
                    .Columns.Add("AnoPlnTrb", GetType(Double))
                    .Columns.Add("PrdPlnTrb", GetType(Double))
                    .Columns.Add("CodEspCld", GetType(String))
                    .Columns.Add("TotHorMab", GetType(Double))
                End With

                ' Same sorting and padding rules as the JET path, producing the same sequence of
                ' rows.
                For Each X As Plano In ListaDadosPlano.OrderBy(Function(P) P.CodEspecialidade).ThenBy(Function(P) P.Periodo)
                    If Not BWMaoObra.CancellationPending Then
                        Dim RelationshipRow As DataRow

                        If X.Periodo <> 0 Then
                            'REGISTAR ESPECIALIDADES Sem Planeamento
                            If UltimoPlanoTrab <> "" And UltimoPlanoTrab <> X.CodEspecialidade Then
                                Do While UltimoPeriodo <= Periodo
                                    RelationshipRow = DT.NewRow()
                                    RelationshipRow("UltPlnTrb") = CodIntPlano
                                    RelationshipRow("AnoPlnTrb") = ImpPlanoTrabalhos.Ano.Text
                                    RelationshipRow("PrdPlnTrb") = UltimoPeriodo
                                    RelationshipRow("CodEspCld") = UltimoPlanoTrab
                                    RelationshipRow("TotHorMab") = 0
                                    DT.Rows.Add(RelationshipRow)

                                    ' Rows here are only buffered, so the period always
                                    ' advances. Nothing reaches the database until
                                    ' WriteToServer below.
                                    UltimoPeriodo += 1
                                Loop
                                UltimoPeriodo = 1
                            End If

                            'REGISTAR PERIODOS Sem Planeamento
                            Do While UltimoPeriodo < X.Periodo
                                RelationshipRow = DT.NewRow()
                                RelationshipRow("UltPlnTrb") = CodIntPlano
                                RelationshipRow("AnoPlnTrb") = ImpPlanoTrabalhos.Ano.Text
                                RelationshipRow("PrdPlnTrb") = UltimoPeriodo
                                RelationshipRow("CodEspCld") = X.CodEspecialidade
                                RelationshipRow("TotHorMab") = 0
                                DT.Rows.Add(RelationshipRow)

                                UltimoPeriodo += 1
                            Loop
                        End If

                        'REGISTAR CALCULO DE TEMPO
                        RelationshipRow = DT.NewRow()
                        RelationshipRow("UltPlnTrb") = CodIntPlano
                        RelationshipRow("AnoPlnTrb") = ImpPlanoTrabalhos.Ano.Text
                        RelationshipRow("PrdPlnTrb") = X.Periodo
                        RelationshipRow("CodEspCld") = X.CodEspecialidade
                        RelationshipRow("TotHorMab") = X.TotalHH
                        DT.Rows.Add(RelationshipRow)
                        ' The cursor advances unconditionally here, unlike the JET path, which
                        ' checks what BDInserir returns.
                        UltimoPlanoTrab = X.CodEspecialidade
                        UltimoPeriodo = X.Periodo + 1
                        Invoke(Sub() Me.PBAguardar.PerformStep())
                    Else
                        e.Cancel = True
                    End If
                Next
                'REGISTAR ÚLTIMA ESPECIALIDADE Sem Planeamento
                If Not e.Cancel AndAlso Periodo <> 0 AndAlso UltimoPlanoTrab <> "" Then
                    ' Pads the last specialty up to Periodo, as in the JET path.
                    Do While UltimoPeriodo <= Periodo
                        Dim UltimaRow As DataRow = DT.NewRow()
                        UltimaRow("UltPlnTrb") = CodIntPlano
                        UltimaRow("AnoPlnTrb") = ImpPlanoTrabalhos.Ano.Text
                        UltimaRow("PrdPlnTrb") = UltimoPeriodo
                        UltimaRow("CodEspCld") = UltimoPlanoTrab
                        UltimaRow("TotHorMab") = 0
                        DT.Rows.Add(UltimaRow)
                        UltimoPeriodo += 1
                    Loop
                End If
                ' A cancelled run sends nothing; a failed copy leaves the method before Resultado
                ' is set, and Finally closes the bulk copier either way.
                Try
                    Bulk.DestinationTableName = "PlanoTrab"
                    If Not e.Cancel Then Bulk.WriteToServer(DT)
                Catch
                    Exit Sub
                Finally
                    Bulk.Close()
                End Try
            End If

            ' Shows the bar full for three seconds before marking the run as successful.
            Invoke(Sub() Me.PBAguardar.Value = Me.PBAguardar.Maximum)
            System.Threading.Thread.Sleep(3000)
            Me.Resultado = True
        End If
    End Sub

    ''' <summary>
    ''' Same handling as the BWCustosPlaneados handler; e.Cancelled reflects the e.Cancel set in
    ''' BWMaoObra_DoWork.
    ''' </summary>
    Private Sub BWMaoObra_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BWMaoObra.RunWorkerCompleted

        DSFMP.Clear()
        DSFMPPrev.Clear()

        If e.Cancelled Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

End Class
