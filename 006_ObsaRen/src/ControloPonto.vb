' Keeps per-employee time-clock summaries and hourly labour records in a database reached through
' the Functions helper, and picks JET or SQL syntax from Properties.MotorBD.
' ActualizarRegistoDiario rebuilds the daily CadapResPonto rows from three sources: CadapPonto
' punches, the Feriados table and existing Cadap 'H' rows. CalcularSaldoPrevisto adds event hours
' to an employee's current balance. For work orders, GravarRegistoTrabalho stamps an end time on
' an open TempMO row. CriarRegistoHH then cuts that row's span into schedule bands, writes one
' Cadap 'H' row per band and deletes the TempMO row, and VerificarEstaTrabalhar chains the two for
' open rows covered by a 'T' punch.
Option Explicit On

Imports System.Data.SqlClient

''' <summary>
''' Holds no state besides Produto: each public method creates its own Functions, Parametros and
''' Properties instances, so calls share data only through the database tables.
''' </summary>
Public Class ControloPonto
    ''' <summary>
    ''' Copied into the Produto of every helper object the methods create; while unset, those
    ''' helpers receive Nothing.
    ''' </summary>
    Public Produto As String

#Region "Estruturas"
    ''' <summary>
    ''' Cost-document codes read in CriarRegistoHH from the Gastos row linked to the employee; they
    ''' reach the Cadap row only when PusCORC is True, otherwise empty strings are written.
    ''' </summary>
    Public Structure RegDocCusto
        Dim CodDocCusto As String
        Dim CodFornecedor As String
        Dim CodGastos As String
        Dim CodRefererencia As String
        Dim CodTipoMovimento As String
    End Structure

    ''' <summary>
    ''' One instance per calendar day in ActualizarRegistoDiario; CodEvento and HorasEvento hold the
    ''' last 'E' punch matched to that day, and only days with non-zero HorasEvento become 'E'
    ''' summary rows.
    ''' </summary>
    Private Class RegEvento
        Property CodEvento As String
        Property Data As Date
        Property DiaDescanso As Boolean
        Property DiaSemana As String
        Property HorasEvento As Double
    End Class

    ''' <summary>
    ''' Per-day work totals. HorasEmpresa sums the ValTmpPnt of 'T' punches as stored, while the
    ''' five HorasTrabalho* fields accumulate whole minutes from Cadap 'H' rows and are divided by
    ''' 60 when written.
    ''' </summary>
    Private Class RegTrabalho
        Property Data As Date
        Property DiaDescanso As Boolean
        Property DiaSemana As String
        Property HorasEmpresa As Double
        Property HorasTrabalhoSemNormais As Double
        Property HorasTrabalhoSemPSuplementar As Double
        Property HorasTrabalhoSemRestantes As Double
        Property HorasTrabalhoSabado As Double
        Property HorasTrabalhoDomingo As Double
        Property IsencaoHorario As Boolean
    End Class

    Structure Registo
        Dim CodRegEvento As Integer
        Dim Data As Date
        Dim HorasEvento As Double
        Dim HorasEmpresa As Double
        Dim HorasTrabalho As Double
        Dim RegPonto As Boolean
        Dim RegTrabalho As Boolean
        Dim TipoEvento As String
    End Structure

    ''' <summary>
    ''' Immutable code and value pair; Percentagem decides whether ToString shows Valor as a
    ''' percentage or as a multiplier.
    ''' </summary>
    Public Class Factores
        Private _Codigo As String
        Private _Percentagem As Boolean
        Private _Valor As Double

        Public ReadOnly Property Codigo As String
            Get
                Return _Codigo
            End Get
        End Property

        Public ReadOnly Property Percentagem As Boolean
            Get
                Return _Percentagem
            End Get
        End Property

        Public ReadOnly Property Valor As Double
            Get
                Return _Valor
            End Get
        End Property

        Public Sub New(PCodigo As String, PValor As Double, PPercentagem As Boolean)
            _Codigo = PCodigo
            _Percentagem = PPercentagem
            _Valor = PValor
        End Sub

        Public Overrides Function ToString() As String
            ' With Percentagem True and Valor 50 this gives "A - 50%"; with it False, Valor 50
            ' becomes 1 + 50/100 = 1.5 and prints as "1.500", separators following the current
            ' culture.
            Return Codigo & " - " & If(Percentagem, Valor & "%", (1.0 + Valor / 100.0).ToString("#,##0.000"))
        End Function
    End Class

#End Region

#Region "Sub's"
    'Sub para actualizar o controlo de pontos
    Public Sub ActualizarRegistoDiario(CodFuncionario As String)
        ' Rebuilds the summary by building one event record and one work record per day from the
        ' window start to today, filling them from punches and Cadap rows, then deleting and
        ' re-inserting CadapResPonto rows from the window start onward.
        Dim AddFiltro As String = String.Empty
        ' Last second of today, so punches begun at any time today pass the DatIniPnt filter,
        ' while the day loop below counts whole days up to today's date.
        Dim DataFim As Date = Now.Date.AddHours(23).AddMinutes(59).AddSeconds(59)
        Dim DataInicio As Date = Date.MinValue
        Dim DataFuncionario As Date = Date.MinValue
        Dim dsFeriados As New DataSet
        Dim dsFuncionario As New DataSet
        Dim Functions As New ObsaRen.Functions With {.Produto = Produto}
        Dim HorarioTrabalho As Functions.PeriodoTrabalho = Nothing
        Dim Param As New Parametros With {.Produto = Produto}
        Dim Properties As New Properties With {.Produto = Produto}
        Dim RegFuncionario As New Parametros.Funcionario With {.CodFuncionario = CodFuncionario}
        Dim RestoResultados As Integer = 0
        Dim TimeSpan As TimeSpan = System.TimeSpan.Zero
        Dim Total As Integer = 0
        Dim Apagado As Boolean = False
        Dim RegDescanso As List(Of RegEvento) = New List(Of RegEvento)
        Dim RegTrabalho As List(Of RegTrabalho) = New List(Of RegTrabalho)

        ' The factor codes of this schedule are compared with each Cadap row's CodFacMao further
        ' down to sort minutes into the overtime, Saturday and Sunday buckets.
        HorarioTrabalho = Properties.HorárioTrabalho

        ' Loads the employee for the given code; DataAdmissao, IsencaoHorario and CodFuncionario
        ' are read from RegFuncionario after this call.
        Param.CarregarFuncionario(RegFuncionario, "", "")
        'Verificar a data de admissão colaborador
        DataFuncionario = RegFuncionario.DataAdmissao

        'Verificar a data de início de criação de registo no Ponto
        DataInicio = Properties.RegPontoDataInicio

        'Carregar a data a partir se deve utilizar para começar a pesquisar registos
        If DataFuncionario < DataInicio Then
            ' The window starts at the later of the admission date and the configured first date
            ' for time-clock records, so earlier days are never rebuilt.
            DataFuncionario = DataInicio
        End If

        ' The same filter is written in each engine's boolean syntax; when MotorBD is neither
        ' value AddFiltro stays empty and rows with any FlgTipReg are read.
        If Properties.MotorBD = "JET" Then
            AddFiltro = "AND (FlgTipReg IS NULL OR FlgTipReg = False) "
        ElseIf Properties.MotorBD = "SQL" Then
            AddFiltro = "AND (FlgTipReg IS NULL OR FlgTipReg = 0) "
        End If

        'Carregar dados
        Dim SQL As String = _
            "SELECT CodTipReg, CodEvento, " & _
            "DatIniPnt, ValTmpPnt " & _
            "FROM CadapPonto WHERE CodFunCnr = '" & Functions.FixString(RegFuncionario.CodFuncionario) & "' AND DatIniPnt <= " & Functions.FData(DataFim) & " " & _
            "AND DatFimPnt IS NOT NULL AND ValTmpPnt IS NOT NULL " & _
            AddFiltro & _
            "ORDER BY DatIniPnt"

        ' Only closed punches, with an end and a duration, up to today are read, oldest first;
        ' with none the method returns without touching CadapResPonto.
        Using ds As DataSet = Functions.BDSelect(SQL)
            'Foi encontrado um registo
            If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                'Continuar com a execução
            Else
                ' An exception before the old summary rows are deleted is swallowed and those rows
                ' are kept. An exception after the delete is passed on to the caller.
                Try
                    'Verificar a data do primeiro registo
                    If ds.Tables(0).Rows(0).IsNull("DatIniPnt") OrElse DataFuncionario >= CDate(ds.Tables(0).Rows(0).Item("DatIniPnt")) Then
                        'Usar a data do colaborador quando é maior que a data do primeiro registo nas horas 
                    Else
                        ' Because rows are ordered by DatIniPnt, row 0 is the earliest punch; the
                        ' window moves forward to it when it is later, so days before the first
                        ' punch are neither deleted nor rebuilt. A null first date keeps the
                        ' earlier start.
                        DataFuncionario = CDate(ds.Tables(0).Rows(0).Item("DatIniPnt"))
                    End If

                    '10/12/2018
                    'Obter tabela de feriados
                    SQL = "SELECT DatDiaFer FROM Feriados WHERE DatDiaFer >= " & Functions.FData(DataFuncionario.Date) & " AND DatDiaFer <= " & Functions.FData(DataFim.Date) & " ORDER BY DatDiaFer"
                    ' Holidays in the window are read once and checked per day with
                    ' DataTable.Select, avoiding a query for each day.
                    dsFeriados = Functions.BDSelect(SQL)

                    'Obter HH que já é realizada
                    SQL = "SELECT DatAptReg, TotMaobra, CodFacMao FROM Cadap WHERE CodTipReg = 'H' AND CodFunCnr = '" & Functions.FixString(RegFuncionario.CodFuncionario) & "' AND DatAptReg >= " & Functions.FData(DataFuncionario.Date) & " AND DatAptReg <= " & Functions.FData(DataFim.Date) & " ORDER BY DatAptReg"
                    ' Only Cadap rows of type 'H' in the window are read; their TotMaobra and
                    ' CodFacMao feed the per-band minute totals below.
                    dsFuncionario = Functions.BDSelect(SQL)

                    'Gerar registos de cada dia                    
                    TimeSpan = DataFim.Date - DataFuncionario.Date
                    ' Both ends are inclusive: a window starting three days before today yields
                    ' four days, today included. Each list gets one record per day, which the
                    ' later lookups by date rely on.
                    For Index As Integer = 0 To CInt(TimeSpan.TotalDays)
                        'Gerar os registos de cada dia
                        Dim RegEvento As New RegEvento() With {.Data = DataFuncionario.Date.AddDays(Index), .DiaDescanso = False}
                        Dim RegTrab As New RegTrabalho() With {.Data = DataFuncionario.Date.AddDays(Index), .DiaDescanso = False}

                        'Verificar se o dia é feriado
                        If dsFeriados.Tables.Count = 0 Then
                            'Continuar com a execução
                        ElseIf dsFeriados.Tables(0).Select("DatDiaFer = " & (DataFuncionario.Date.AddDays(Index)).ToDataFilter).Length = 0 Then
                            'Continuar com a execução
                        Else
                            ' A date found in Feriados is marked as a rest day on both records,
                            ' whatever weekday it falls on.
                            RegEvento.DiaDescanso = True
                            RegTrab.DiaDescanso = True
                        End If

                        'Verificar os dia da semana
                        Select Case (DataFuncionario.Date.AddDays(Index)).DayOfWeek
                            Case DayOfWeek.Friday
                                RegEvento.DiaSemana = Functions.LoadString("F1498")
                                RegTrab.DiaSemana = Functions.LoadString("F1498")

                            Case DayOfWeek.Monday
                                RegEvento.DiaSemana = Functions.LoadString("F1494")
                                RegTrab.DiaSemana = Functions.LoadString("F1494")

                            Case DayOfWeek.Saturday
                                RegEvento.DiaDescanso = True
                                RegEvento.DiaSemana = Functions.LoadString("F1499")
                                RegTrab.DiaDescanso = True
                                RegTrab.DiaSemana = Functions.LoadString("F1499")

                            Case DayOfWeek.Sunday
                                RegEvento.DiaDescanso = True
                                RegEvento.DiaSemana = Functions.LoadString("F1500")
                                RegTrab.DiaDescanso = True
                                RegTrab.DiaSemana = Functions.LoadString("F1500")

                            Case DayOfWeek.Thursday
                                RegEvento.DiaSemana = Functions.LoadString("F1497")
                                RegTrab.DiaSemana = Functions.LoadString("F1497")

                            Case DayOfWeek.Tuesday
                                RegEvento.DiaSemana = Functions.LoadString("F1495")
                                RegTrab.DiaSemana = Functions.LoadString("F1495")

                            Case DayOfWeek.Wednesday
                                RegEvento.DiaSemana = Functions.LoadString("F1496")
                                RegTrab.DiaSemana = Functions.LoadString("F1496")

                            Case Else
                                'Esta parte do codigo nunca será utilizada, porque nas linhas a cima já estão identificados todos os dias da semana
                        End Select

                        'Adicionar evento a lista
                        RegDescanso.Add(RegEvento)

                        'Adicionar trabalho a lista
                        RegTrab.IsencaoHorario = RegFuncionario.IsencaoHorario
                        ' IsencaoHorario is the employee-level flag, copied unchanged onto every
                        ' day.
                        RegTrabalho.Add(RegTrab)
                    Next


                    'Processar resultados
                    For Each Row As DataRow In ds.Tables(0).Rows
                        'Verificar se o registo é indicador de descanso
                        If (Not Row.IsNull("CodTipReg") AndAlso Row.Item("CodTipReg").ToString.ToUpper = "E") Then
                            'Verificar se tem hora de inicio
                            If Not Row.IsNull("DatIniPnt") Then
                                ' The punch is matched to its day by date alone; a later 'E' row
                                ' on the same day replaces the code and hours set by an earlier
                                ' one instead of adding to them.
                                Dim RegistoEvento = (From X As RegEvento In RegDescanso
                                                     Where X.Data = CDate(Row.Item("DatIniPnt")).Date).FirstOrDefault

                                'Carregar dados se existir um registo existente na lista
                                If RegistoEvento IsNot Nothing Then
                                    RegistoEvento.CodEvento = If(Not Row.IsNull("CodEvento"), CStr(Row.Item("CodEvento")), "")
                                    RegistoEvento.HorasEvento = If(Not Row.IsNull("ValTmpPnt"), CDbl(Row.Item("ValTmpPnt")), 0)
                                End If
                            End If
                        ElseIf (Not Row.IsNull("CodTipReg") AndAlso Row.Item("CodTipReg").ToString.ToUpper = "T") Then
                            'Verificar se tem hora de inicio
                            If Not Row.IsNull("DatIniPnt") Then
                                ' 'T' rows accumulate: punches of 4 and 3.5 on one day give
                                ' HorasEmpresa 7.5. Rows whose CodTipReg is neither 'E' nor 'T'
                                ' are ignored.
                                Dim RegistoTrabalho = (From X As RegTrabalho In RegTrabalho
                                                       Where X.Data = CDate(Row.Item("DatIniPnt")).Date).FirstOrDefault

                                'Carregar dados se existir um registo existente na lista
                                If RegistoTrabalho IsNot Nothing Then
                                    If Not Row.IsNull("ValTmpPnt") Then RegistoTrabalho.HorasEmpresa += Row.Item("ValTmpPnt")
                                End If
                            End If
                        End If
                    Next

                    ' Expects the Cadap query to have returned a table; each row with a date is
                    ' credited to the matching day in RegTrabalho.
                    For Each Row As DataRow In dsFuncionario.Tables(0).Rows
                        'Verificar se tem hora de inicio
                        If Not Row.IsNull("DatAptReg") Then

                            Dim RegistoTrabalho = (From X As RegTrabalho In RegTrabalho
                                                   Where X.Data = CDate(Row.Item("DatAptReg")).Date).FirstOrDefault

                            'Carregar dados se existir um registo existente na lista
                            If RegistoTrabalho IsNot Nothing Then

                                ' Cadap hours count only on days that already have 'T' punch time;
                                ' on a day whose HorasEmpresa is 0 they are dropped.
                                If RegistoTrabalho.HorasEmpresa <> 0 Then

                                    'Carregar as horas que o funcionário trabalhou
                                    Total = If(Not Row.IsNull("TotMaobra"), CInt(CDbl(Row.Item("TotMaobra")) * 60), 0)

                                    'Arredondar os minutos para o múltiplo de 15 inferior
                                    System.Math.DivRem(Total, 15, RestoResultados)
                                    ' TotMaobra 1.6 hours is 96 minutes; the loop steps down
                                    ' through remainders 6 to 1 and stops at 90, later written as
                                    ' 1.5 hours. A negative total also steps down, e.g. -7 becomes
                                    ' -15.
                                    While RestoResultados <> 0
                                        Total -= 1
                                        System.Math.DivRem(Total, 15, RestoResultados)
                                    End While

                                    ' The checks run in this order and the first matching factor
                                    ' code wins; a null or unmatched CodFacMao counts as normal
                                    ' time.
                                    If Not Row.IsNull("CodFacMao") AndAlso Row.Item("CodFacMao") = HorarioTrabalho.CodDiaTrabPriHora Then
                                        RegistoTrabalho.HorasTrabalhoSemPSuplementar += Total
                                    ElseIf Not Row.IsNull("CodFacMao") AndAlso Row.Item("CodFacMao") = HorarioTrabalho.CodDiaTrabRestHora Then
                                        RegistoTrabalho.HorasTrabalhoSemRestantes += Total
                                    ElseIf Not Row.IsNull("CodFacMao") AndAlso Row.Item("CodFacMao") = HorarioTrabalho.CodDiaSabado Then
                                        RegistoTrabalho.HorasTrabalhoSabado += Total
                                    ElseIf Not Row.IsNull("CodFacMao") AndAlso Row.Item("CodFacMao") = HorarioTrabalho.CodDiaDomingo Then
                                        RegistoTrabalho.HorasTrabalhoDomingo += Total
                                    Else
                                        RegistoTrabalho.HorasTrabalhoSemNormais += Total
                                    End If
                                End If
                            End If
                        End If
                    Next

                    '23/11/2018
                    'Actualizar os dados do Funcionário
                    SQL = "DELETE FROM CadapResPonto WHERE CodFunCnr = '" & Functions.FixString(RegFuncionario.CodFuncionario) & "' AND DatRegPnt >= " & Functions.FData(DataFuncionario.Date)
                    ' Rows from the window start onward are removed and rebuilt from the two
                    ' lists; when BDDelete returns False nothing is inserted.
                    If Functions.BDDelete(SQL) Then
                        Apagado = True
                        If Properties.MotorBD = "JET" Then
                            ' Thirteen slots, indices 0 to 12, are reused for every row; each
                            ' iteration rewrites all of them, so no value carries over from the
                            ' previous row.
                            Dim Params(12) As Functions.Param

                            ' Event rows are written only for days with non-zero event hours and
                            ' carry zeros in every time column.
                            For Each Evento In RegDescanso
                                If Evento.HorasEvento <> 0 Then
                                    Params(0).Campo = "CodFunCnr"
                                    Params(0).Tipo = DbType.String
                                    Params(0).Valor = RegFuncionario.CodFuncionario

                                    Params(1).Campo = "DatRegPnt"
                                    Params(1).Tipo = DbType.DateTime
                                    Params(1).Valor = Evento.Data

                                    Params(2).Campo = "CodDiaSem"
                                    Params(2).Tipo = DbType.String
                                    Params(2).Valor = Evento.DiaSemana

                                    Params(3).Campo = "FlgDiaDes"
                                    Params(3).Tipo = DbType.Boolean
                                    Params(3).Valor = Evento.DiaDescanso

                                    Params(4).Campo = "CodTipReg"
                                    Params(4).Tipo = DbType.String
                                    Params(4).Valor = "E"

                                    Params(5).Campo = "CodEvento"
                                    Params(5).Tipo = DbType.String
                                    Params(5).Valor = Evento.CodEvento

                                    Params(6).Campo = "ValEvento"
                                    Params(6).Tipo = DbType.Double
                                    Params(6).Valor = Evento.HorasEvento

                                    Params(7).Campo = "ValTmpEmp"
                                    Params(7).Tipo = DbType.Double
                                    Params(7).Valor = 0

                                    Params(8).Campo = "ValTmpPnt"
                                    Params(8).Tipo = DbType.Double
                                    Params(8).Valor = 0

                                    Params(9).Campo = "ValTmp50_"
                                    Params(9).Tipo = DbType.Double
                                    Params(9).Valor = 0

                                    Params(10).Campo = "ValTmp75_"
                                    Params(10).Tipo = DbType.Double
                                    Params(10).Valor = 0

                                    Params(11).Campo = "ValTmp100"
                                    Params(11).Tipo = DbType.Double
                                    Params(11).Valor = 0

                                    Params(12).Campo = "ValTmp125"
                                    Params(12).Tipo = DbType.Double
                                    Params(12).Valor = 0

                                    Functions.BDInserir("CadapResPonto", Params)
                                End If
                            Next
                            ' A 'T' row is written for every day in the window, even days with no
                            ' time. Minute totals become hours, e.g. 90 becomes 1.5; Sunday
                            ' minutes go to ValTmp100 and Saturday minutes to ValTmp125.
                            For Each Trabalho In RegTrabalho
                                Params(0).Campo = "CodFunCnr"
                                Params(0).Tipo = DbType.String
                                Params(0).Valor = RegFuncionario.CodFuncionario

                                Params(1).Campo = "DatRegPnt"
                                Params(1).Tipo = DbType.DateTime
                                Params(1).Valor = Trabalho.Data

                                Params(2).Campo = "CodDiaSem"
                                Params(2).Tipo = DbType.String
                                Params(2).Valor = Trabalho.DiaSemana

                                Params(3).Campo = "FlgDiaDes"
                                Params(3).Tipo = DbType.Boolean
                                Params(3).Valor = Trabalho.DiaDescanso

                                Params(4).Campo = "CodTipReg"
                                Params(4).Tipo = DbType.String
                                Params(4).Valor = "T"

                                Params(5).Campo = "CodEvento"
                                Params(5).Tipo = DbType.String
                                Params(5).Valor = ""

                                Params(6).Campo = "ValEvento"
                                Params(6).Tipo = DbType.Double
                                Params(6).Valor = 0

                                Params(7).Campo = "ValTmpEmp"
                                Params(7).Tipo = DbType.Double
                                Params(7).Valor = Trabalho.HorasEmpresa

                                Params(8).Campo = "ValTmpPnt"
                                Params(8).Tipo = DbType.Double
                                Params(8).Valor = Trabalho.HorasTrabalhoSemNormais / 60

                                Params(9).Campo = "ValTmp50_"
                                Params(9).Tipo = DbType.Double
                                Params(9).Valor = Trabalho.HorasTrabalhoSemPSuplementar / 60

                                Params(10).Campo = "ValTmp75_"
                                Params(10).Tipo = DbType.Double
                                Params(10).Valor = Trabalho.HorasTrabalhoSemRestantes / 60

                                Params(11).Campo = "ValTmp100"
                                Params(11).Tipo = DbType.Double
                                Params(11).Valor = Trabalho.HorasTrabalhoDomingo / 60

                                Params(12).Campo = "ValTmp125"
                                Params(12).Tipo = DbType.Double
                                Params(12).Valor = Trabalho.HorasTrabalhoSabado / 60

                                Functions.BDInserir("CadapResPonto", Params)
                            Next
                        ElseIf Properties.MotorBD = "SQL" Then
                            Dim dt As New DataTable
                            ' Mappings pair each DataTable column with the destination column by
                            ' name, so the column order of dt need not match the table.
                            Dim sqlBulkCopy As New SqlBulkCopy(Properties.Conexão)

                            With sqlBulkCopy
                                .ColumnMappings.Add("CodFunCnr", "CodFunCnr")
                                .ColumnMappings.Add("DatRegPnt", "DatRegPnt")
                                .ColumnMappings.Add("CodTipReg", "CodTipReg")
                                .ColumnMappings.Add("ValTmpPnt", "ValTmpPnt")
                                .ColumnMappings.Add("ValTmp50_", "ValTmp50_")
                                .ColumnMappings.Add("ValTmp75_", "ValTmp75_")
                                .ColumnMappings.Add("ValTmp100", "ValTmp100")
                                .ColumnMappings.Add("ValTmp125", "ValTmp125")
                                .ColumnMappings.Add("CodDiaSem", "CodDiaSem")
                                .ColumnMappings.Add("FlgDiaDes", "FlgDiaDes")
                                .ColumnMappings.Add("CodEvento", "CodEvento")
                                .ColumnMappings.Add("ValEvento", "ValEvento")
                                .ColumnMappings.Add("ValTmpEmp", "ValTmpEmp")
                            End With

                            With dt
                                .Columns.Add(New DataColumn("CodFunCnr", GetType(String)))
                                .Columns.Add(New DataColumn("DatRegPnt", GetType(DateTime)))
                                .Columns.Add(New DataColumn("CodTipReg", GetType(String)))
                                .Columns.Add(New DataColumn("ValTmpPnt", GetType(Double)))
                                .Columns.Add(New DataColumn("ValTmp50_", GetType(Double)))
                                .Columns.Add(New DataColumn("ValTmp75_", GetType(Double)))
                                .Columns.Add(New DataColumn("ValTmp100", GetType(Double)))
                                .Columns.Add(New DataColumn("ValTmp125", GetType(Double)))
                                .Columns.Add(New DataColumn("CodDiaSem", GetType(String)))
                                .Columns.Add(New DataColumn("FlgDiaDes", GetType(Boolean)))
                                .Columns.Add(New DataColumn("CodEvento", GetType(String)))
                                .Columns.Add(New DataColumn("ValEvento", GetType(Double)))
                                .Columns.Add(New DataColumn("ValTmpEmp", GetType(Double)))
                            End With

                            ' Same row selection and values as the JET branch, staged as DataTable
                            ' rows for one bulk write instead of individual inserts.
                            For Each Evento In RegDescanso
                                If Evento.HorasEvento <> 0 Then
                                    Dim Row As DataRow = dt.NewRow

                                    Row("CodFunCnr") = RegFuncionario.CodFuncionario
                                    Row("DatRegPnt") = Evento.Data
                                    Row("CodDiaSem") = Evento.DiaSemana
                                    Row("FlgDiaDes") = Evento.DiaDescanso
                                    Row("CodTipReg") = "E"
                                    Row("CodEvento") = Evento.CodEvento
                                    Row("ValEvento") = Evento.HorasEvento
                                    Row("ValTmpEmp") = 0
                                    Row("ValTmpPnt") = 0
                                    Row("ValTmp50_") = 0
                                    Row("ValTmp75_") = 0
                                    Row("ValTmp100") = 0
                                    Row("ValTmp125") = 0
                                    dt.Rows.Add(Row)
                                End If
                            Next
                            For Each Trabalho In RegTrabalho
                                Dim Row As DataRow = dt.NewRow

                                Row("CodFunCnr") = RegFuncionario.CodFuncionario
                                Row("DatRegPnt") = Trabalho.Data
                                Row("CodDiaSem") = Trabalho.DiaSemana
                                Row("FlgDiaDes") = Trabalho.DiaDescanso
                                Row("CodTipReg") = "T"
                                Row("CodEvento") = ""
                                Row("ValEvento") = 0
                                Row("ValTmpEmp") = Trabalho.HorasEmpresa
                                Row("ValTmpPnt") = Trabalho.HorasTrabalhoSemNormais / 60
                                Row("ValTmp50_") = Trabalho.HorasTrabalhoSemPSuplementar / 60
                                Row("ValTmp75_") = Trabalho.HorasTrabalhoSemRestantes / 60
                                Row("ValTmp100") = Trabalho.HorasTrabalhoDomingo / 60
                                Row("ValTmp125") = Trabalho.HorasTrabalhoSabado / 60
                                dt.Rows.Add(Row)
                            Next
                            sqlBulkCopy.DestinationTableName = "CadapResPonto"
                            ' Rows reach the server only here, after both lists have been staged.
                            sqlBulkCopy.WriteToServer(dt)
                        End If
                    End If
                Catch ex As Exception
                    If Apagado Then Throw
                End Try
            End If
            ds.Clear()
        End Using
        ' These two sets sit outside a Using block, so they are cleared here; when no punches were
        ' found they are still the empty sets created at the top.
        dsFeriados.Clear() '10/12/2018
        dsFuncionario.Clear() '16/01/2019
        Exit Sub
    End Sub

    'Calcular o saldo previsto do funcionário até à data indicada
    Public Function CalcularSaldoPrevisto(CodFuncionario As String, DataFim As Date) As Double
        Dim SQL As String = String.Empty
        Dim DataFuncionario As Date = Date.MinValue
        Dim DataInicio As Date = Date.MinValue
        Dim Functions As New Functions With {.Produto = Produto}
        Dim Param As New Parametros With {.Produto = Produto}
        Dim Properties As New Properties With {.Produto = Produto}
        Dim RegFuncionario As New Parametros.Funcionario With {.CodFuncionario = CodFuncionario}
        Dim Total As Double = 0

        ' An unknown code shows up as an empty CodFuncionario after loading, which returns 0
        ' without any query.
        Param.CarregarFuncionario(RegFuncionario, "", "")

        'Funcionário não encontrado
        If RegFuncionario.CodFuncionario = "" Then Return Total

        'Verificar a data de admissão colaborador
        DataFuncionario = RegFuncionario.DataAdmissao

        'Verificar a data de início de criação de registo no Ponto
        DataInicio = Properties.RegPontoDataInicio

        If DataFuncionario < DataInicio Then
            DataFuncionario = DataInicio
        End If

        ' SQL first holds only the FlgTipReg filter in the engine's syntax; the next statement
        ' appends it to the end of the query it builds.
        If Properties.MotorBD = "JET" Then
            SQL = "AND (FlgTipReg IS NULL OR FlgTipReg = False) "
        ElseIf Properties.MotorBD = "SQL" Then
            SQL = "AND (FlgTipReg IS NULL OR FlgTipReg = 0) "
        End If

        'Somar as horas dos eventos
        SQL = "SELECT SUM(ValTmpPnt) AS Total FROM CadapPonto WHERE CodTipReg = 'E' AND CodFunCnr = '" & Functions.FixString(RegFuncionario.CodFuncionario) & "' " &
            "AND (DatIniPnt >= " & Functions.FData(DataFuncionario) & " AND DatIniPnt <= " & Functions.FData(DataFim) & ") " & SQL

        ' SUM over no matching rows gives a null Total, read as 0; a conversion error is swallowed
        ' and also leaves Total at 0.
        Using ds As DataSet = Functions.BDSelect(SQL)
            If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                'Continuar com a execução
            Else
                Try
                    Total = CDbl(If(Not ds.Tables(0).Rows(0).IsNull("Total"), ds.Tables(0).Rows(0).Item("Total"), 0))
                Catch ex As Exception
                End Try
            End If
            ds.Clear()
        End Using

        ' The forecast is SaldoActual plus event hours from the window start to DataFim, e.g. 12.5
        ' plus 4 gives 16.5. Unlike ActualizarRegistoDiario, the window start is not moved to the
        ' first punch.
        Return RegFuncionario.SaldoActual + Total
    End Function

    'Actualizar um registo e inserir no registo de trabalho caso tenha registo em aberto
    Public Sub CriarRegistoHH(RegFuncionario As Parametros.Funcionario, CodOT As String)
        ' Turns the employee's TempMO row for CodOT into Cadap 'H' rows. The span from its start
        ' to its end is cut into bands by holiday, weekend and schedule, each band is priced at
        ' CustoHH times its factor, and the TempMO row is deleted afterwards.
        Dim CodFacMao As String = String.Empty
        Dim DataInicio As Date = Date.MinValue
        Dim DataFim As Date = Date.MinValue
        Dim DataNow As Date = Date.MinValue
        Dim Factor As Double = 0
        Dim Functions As New ObsaRen.Functions With {.Produto = Produto} '15/07/2019
        Dim License As New License With {.Produto = Produto}
        Dim Param As New Parametros With {.Produto = Produto}
        Dim Properties As New Properties With {.Produto = Produto}
        ' Becomes True only when Properties.TipoCusto is on, License.VerificarCORC passes for the
        ' employee and the employee has a cost document code; it gates the cost fields and the
        ' cost update after each insert.
        Dim PusCORC As Boolean = False
        Dim RegDocCusto As New RegDocCusto With {.CodGastos = "", .CodDocCusto = "", .CodTipoMovimento = "", .CodRefererencia = "", .CodFornecedor = ""}
        ' Defaults kept when the join finds no Calibra data or the read fails: TipoEntidade 'I'
        ' and empty codes.
        Dim RegOT As New Functions.OT1 With {.CodOT = CodOT, .CodObjecto = "", .CodSistema = "", .TipoEntidade = "I", .CodCenCusto = "", .CodCliente = ""}
        Dim SQL As String = String.Empty
        Dim Tipo As Integer = 0
        Dim TsTrabalho As TimeSpan = System.TimeSpan.Zero

        'Carregar o horário de trabalho
        Dim HorarioTrabalho As Functions.PeriodoTrabalho = Properties.HorárioTrabalho

        'Carregar os dados do funcionário
        Param.CarregarFuncionario(RegFuncionario, "", "")

        'Carregar o registo existente
        SQL = "SELECT TempMO.DatIniApt, TempMO.DatFimApt, " &
            "Funcionario.CodGastos, " &
            "Gastos.CodDocCst, Gastos.CodTipMov, Gastos.CodRefere, Gastos.CodForNcd, " &
            "Calibra.CodObjeto, Calibra.CodSistem, Calibra.FlgTipEnt, Calibra.CodCenCst, Calibra.CodCliNte " &
            "FROM (((TempMO " &
            "LEFT JOIN Funcionario ON TempMO.CodFunCnr = Funcionario.CodFunCnr) " &
            "LEFT JOIN Gastos ON Funcionario.CodGastos = Gastos.CodGastos) " &
            "LEFT JOIN Calibra ON TempMO.CodOrdClb = Calibra.CodOrdClb) " &
            "WHERE TempMO.CodFunCnr = '" & Functions.FixString(RegFuncionario.CodFuncionario) & "' " &
            "AND TempMO.CodOrdClb = '" & Functions.FixString(RegOT.CodOT) & "'"

        ' The LEFT JOINs keep the TempMO row even when employee, cost or work-order data is
        ' missing; only the first matching row is read, and any read error leaves the defaults in
        ' place.
        Using ds As DataSet = Functions.BDSelect(SQL)
            If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                'Continuar com a execução
            Else
                Try
                    With ds.Tables(0).Rows(0)
                        DataInicio = If(Not .IsNull("DatIniApt"), CDate(.Item("DatIniApt")), Date.MinValue)
                        DataFim = If(Not .IsNull("DatFimApt"), CDate(.Item("DatFimApt")), Date.MinValue)

                        RegDocCusto.CodGastos = If(Not .IsNull("CodGastos"), CStr(.Item("CodGastos")), "")
                        RegDocCusto.CodDocCusto = If(Not .IsNull("CodDocCst"), CStr(.Item("CodDocCst")), "")
                        RegDocCusto.CodTipoMovimento = If(Not .IsNull("CodTipMov"), CStr(.Item("CodTipMov")), "")
                        RegDocCusto.CodRefererencia = If(Not .IsNull("CodRefere"), CStr(.Item("CodRefere")), "")
                        RegDocCusto.CodFornecedor = If(Not .IsNull("CodForNcd"), CStr(.Item("CodForNcd")), "")

                        RegOT.CodObjecto = If(Not .IsNull("CodObjeto"), CStr(.Item("CodObjeto")), "")
                        RegOT.CodSistema = If(Not .IsNull("CodSistem"), CStr(.Item("CodSistem")), "")
                        RegOT.TipoEntidade = If(Not .IsNull("FlgTipEnt"), CStr(.Item("FlgTipEnt")), "I")
                        RegOT.CodCenCusto = If(Not .IsNull("CodCenCst"), CStr(.Item("CodCenCst")), "")
                        RegOT.CodCliente = If(Not .IsNull("CodCliNte"), CStr(.Item("CodCliNte")), "")
                    End With
                Catch
                End Try
            End If
            ds.Clear()
        End Using

        ' A TempMO row without both a start and an end produces nothing and is not deleted, so it
        ' stays for a later call.
        If DataInicio <> System.DateTime.MinValue And DataFim <> System.DateTime.MinValue Then
            'Inverter as datas, se foi seleccionada uma data invalida nos registos
            If DataInicio > DataFim Then
                Dim Data As Date = DataInicio

                DataInicio = DataFim
                ' Reversed dates are swapped, so a span stored end-first is still processed from
                ' the earlier time.
                DataFim = Data
            End If

            'Verificar se a função esta activa e os parametros necessários para criar documento de custo
            If Properties.TipoCusto AndAlso License.VerificarCORC(RegFuncionario, False) AndAlso RegFuncionario.CodDocCusto <> "" Then PusCORC = True

            ' Each pass cuts one band from DataInicio to the first of midnight, a schedule limit
            ' or DataFim. Example with InicioTrabalho 08:00, FimTrabalho 17:00, Tolerancia 0.25
            ' and TempoSuplementar 2, Monday 07:00 to 20:00: 07:00-08:00 CodDiaTrabRestHora,
            ' 08:00-17:15 normal, 17:15-19:15 CodDiaTrabPriHora, 19:15-20:00 CodDiaTrabRestHora.
            Do While DataInicio < DataFim

                'Inicializar as variáves
                CodFacMao = ""
                ' Reset for every band so the holiday and weekend checks start from Factor 0 and
                ' Tipo 0.
                Factor = 0
                Tipo = 0
                TsTrabalho = System.TimeSpan.Zero

                'Verificar se a data é feriado
                SQL = "SELECT UltDiaFer FROM Feriados WHERE DatDiaFer = " & Functions.FData(DataInicio.Date)
                Using ds As DataSet = Functions.BDSelect(SQL)
                    If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                        'Continuar com a execução
                    Else
                        ' A holiday takes the Sunday code and factor, with Tipo 3.
                        CodFacMao = HorarioTrabalho.CodDiaDomingo
                        Factor = HorarioTrabalho.ValDiaDomingo
                        Tipo = 3

                        ' This length is recomputed by the Tipo check further down, which applies
                        ' to holidays as well.
                        If DataFim > DataInicio.Date.AddDays(1) Then
                            TsTrabalho = DataInicio.Date.AddDays(1) - DataInicio
                        Else
                            TsTrabalho = DataFim - DataInicio
                        End If
                    End If
                    ds.Clear()
                End Using

                'Verificar os factores NÃO é um feriado
                If Factor = 0 And Tipo = 0 Then
                    'Verificar se o dia é um Sábado
                    If DataInicio.DayOfWeek = DayOfWeek.Saturday Then
                        ' Weekend checks run only when no holiday matched, so a holiday on a
                        ' Saturday keeps the Sunday factor.
                        CodFacMao = HorarioTrabalho.CodDiaSabado
                        Factor = HorarioTrabalho.ValDiaSabado
                        Tipo = 2
                    End If

                    'Verificar se o dia é um Domingo
                    If CInt(DataInicio.DayOfWeek) = 0 Then
                        ' DayOfWeek 0 is Sunday, tested here through its numeric value.
                        CodFacMao = HorarioTrabalho.CodDiaDomingo
                        Factor = HorarioTrabalho.ValDiaDomingo
                        Tipo = 3
                    End If
                End If

                'Calcular o total de horas caso o dia seja um feriado ou um fim de semana
                If Tipo <> 0 Then
                    ' Weekend and holiday bands run to midnight when the span crosses days,
                    ' otherwise to DataFim; Saturday 22:00 to Sunday 02:00 gives a 2-hour Saturday
                    ' band, then a Sunday band.
                    If DataInicio.Date <> DataFim.Date Then
                        TsTrabalho = DataInicio.Date.AddDays(1) - DataInicio
                    Else
                        TsTrabalho = DataFim - DataInicio
                    End If
                End If

                'Utilização do horário de trabalho para calculo de HH
                If Factor = 0 And Tipo = 0 Then
                    'Calculo HH Trabalho Restantes
                    Dim TimeTrabRest As Double = HorarioTrabalho.InicioTrabalho.Hour + HorarioTrabalho.InicioTrabalho.Minute / 60
                    ' Schedule times become fractional hours added to the band's midnight: 08:30
                    ' gives 8.5. Time before InicioTrabalho takes the remaining-hours factor.
                    If DataInicio < DataInicio.Date.AddHours(TimeTrabRest) Then
                        CodFacMao = HorarioTrabalho.CodDiaTrabRestHora
                        Factor = HorarioTrabalho.ValDiaTrabRestHora
                        Tipo = 2

                        If DataFim > DataInicio.Date.AddHours(TimeTrabRest) Then
                            TsTrabalho = DataInicio.Date.AddHours(TimeTrabRest) - DataInicio
                        Else
                            TsTrabalho = DataFim - DataInicio
                        End If
                    Else
                        'Calculo HH Trabalho Normais
                        TimeTrabRest = HorarioTrabalho.FimTrabalho.Hour + HorarioTrabalho.FimTrabalho.Minute / 60 + HorarioTrabalho.Tolerancia
                        ' The normal band reaches past FimTrabalho by Tolerancia hours and is
                        ' written with factor 1 and an empty CodFacMao.
                        If DataInicio < DataInicio.Date.AddHours(TimeTrabRest) Then
                            CodFacMao = ""
                            Factor = 1
                            Tipo = 1

                            If DataFim > DataInicio.Date.AddHours(TimeTrabRest) Then
                                TsTrabalho = DataInicio.Date.AddHours(TimeTrabRest) - DataInicio
                            Else
                                TsTrabalho = DataFim - DataInicio
                            End If
                        Else
                            'Calculo HH Trabalho Suplementares
                            TimeTrabRest = HorarioTrabalho.FimTrabalho.Hour + HorarioTrabalho.FimTrabalho.Minute / 60 + HorarioTrabalho.Tolerancia +
                                RegFuncionario.TempoSuplementar
                            ' Overtime covers TempoSuplementar hours after the tolerance; with
                            ' IsencaoHorario the band gets factor 1 and no code, yet Tipo stays 2.
                            If DataInicio < DataInicio.Date.AddHours(TimeTrabRest) Then
                                If RegFuncionario.IsencaoHorario Then
                                    'Se o funcionário tem isenção de horario, o tempo suplementar passa a ser HH Trabalho normais
                                    CodFacMao = ""
                                    Factor = 1
                                Else
                                    'HH trabalhados são suplementares
                                    CodFacMao = HorarioTrabalho.CodDiaTrabPriHora
                                    Factor = HorarioTrabalho.ValDiaTrabPriHora
                                End If
                                Tipo = 2

                                If DataFim > DataInicio.Date.AddHours(TimeTrabRest) Then
                                    TsTrabalho = DataInicio.Date.AddHours(TimeTrabRest) - DataInicio
                                Else
                                    TsTrabalho = DataFim - DataInicio
                                End If
                            Else
                                'Calculo HH Trabalho Restantes
                                CodFacMao = HorarioTrabalho.CodDiaTrabRestHora
                                Factor = HorarioTrabalho.ValDiaTrabRestHora
                                Tipo = 2

                                ' Beyond the overtime limit, the rest of the day up to midnight or
                                ' DataFim takes the remaining-hours factor.
                                If DataFim > DataInicio.Date.AddDays(1) Then
                                    TsTrabalho = DataInicio.Date.AddDays(1) - DataInicio
                                Else
                                    TsTrabalho = DataFim - DataInicio
                                End If
                            End If
                        End If
                    End If
                End If

                'Criar despesa e registo HH de datas anteriores
                If Factor <> 0 And Tipo <> 0 And TsTrabalho.TotalMinutes <> 0 Then
                    ' 31 slots, indices 0 to 30, one per Cadap column written.
                    Dim RegParams(30) As Functions.Param

                    RegParams(0).Campo = "UltAptReg"
                    RegParams(0).Tipo = DbType.Double
                    RegParams(0).Valor = Functions.CalcularCódigoRegisto

                    RegParams(1).Campo = "CodTipReg"
                    RegParams(1).Tipo = DbType.String
                    RegParams(1).Valor = "H"

                    RegParams(2).Campo = "CodGastos"
                    RegParams(2).Tipo = DbType.String
                    RegParams(2).Valor = If(PusCORC, RegDocCusto.CodGastos, "")

                    RegParams(3).Campo = "CodDocCst"
                    RegParams(3).Tipo = DbType.String
                    RegParams(3).Valor = If(PusCORC, RegDocCusto.CodDocCusto, "")

                    RegParams(4).Campo = "CodTipMov"
                    RegParams(4).Tipo = DbType.String
                    RegParams(4).Valor = If(PusCORC, RegDocCusto.CodTipoMovimento, "")

                    RegParams(5).Campo = "CodRefere"
                    RegParams(5).Tipo = DbType.String
                    RegParams(5).Valor = If(PusCORC, RegDocCusto.CodRefererencia, "")

                    RegParams(6).Campo = "CodForNcd"
                    RegParams(6).Tipo = DbType.String
                    RegParams(6).Valor = If(PusCORC, RegDocCusto.CodFornecedor, "")

                    RegParams(7).Campo = "CodFunCnr"
                    RegParams(7).Tipo = DbType.String
                    RegParams(7).Valor = RegFuncionario.CodFuncionario

                    RegParams(8).Campo = "CodEspCld"
                    RegParams(8).Tipo = DbType.String
                    RegParams(8).Valor = RegFuncionario.CodEspecialidade

                    RegParams(9).Campo = "DatAptReg"
                    RegParams(9).Tipo = DbType.DateTime
                    RegParams(9).Valor = DataInicio.Date

                    RegParams(10).Campo = "HorIniMab"
                    RegParams(10).Tipo = DbType.Double
                    RegParams(10).Valor = DataInicio.Hour

                    RegParams(11).Campo = "MinIniMab"
                    RegParams(11).Tipo = DbType.Double
                    RegParams(11).Valor = DataInicio.Minute

                    RegParams(12).Campo = "HorFimMab"
                    RegParams(12).Tipo = DbType.Double
                    ' End hour and minute come from adding the band length to its start; a
                    ' 60-minute band at 23:00 ends at hour 0.
                    RegParams(12).Valor = DataInicio.AddMinutes(TsTrabalho.TotalMinutes).Hour

                    RegParams(13).Campo = "MinFimMab"
                    RegParams(13).Tipo = DbType.Double
                    RegParams(13).Valor = DataInicio.AddMinutes(TsTrabalho.TotalMinutes).Minute

                    RegParams(14).Campo = "TotMaobra"
                    RegParams(14).Tipo = DbType.Double
                    ' Band length in hours; the normal band in the example above is 9.25.
                    RegParams(14).Valor = TsTrabalho.TotalHours

                    RegParams(15).Campo = "CodFacMao"
                    RegParams(15).Tipo = DbType.String
                    RegParams(15).Valor = CodFacMao

                    RegParams(16).Campo = "CodFactor"
                    RegParams(16).Tipo = DbType.Double
                    ' The factor is stored as a surcharge percentage: 1.5 becomes 50 and 1 becomes
                    ' 0.
                    RegParams(16).Valor = If(Factor <> 0, Factor * 100 - 100, Factor)

                    RegParams(17).Campo = "CstMaobra"
                    RegParams(17).Tipo = DbType.Double
                    RegParams(17).Valor = RegFuncionario.CustoHH

                    RegParams(18).Campo = "ValAptReg"
                    RegParams(18).Tipo = DbType.Double
                    ' Band value is hours times CustoHH times Factor: 2 hours at 10 with factor
                    ' 1.5 gives 30.
                    RegParams(18).Valor = (TsTrabalho.TotalHours * RegFuncionario.CustoHH) * Factor

                    RegParams(19).Campo = "CodTaxIva"
                    RegParams(19).Tipo = DbType.Double
                    RegParams(19).Valor = 0

                    RegParams(20).Campo = "ValIvaReg"
                    RegParams(20).Tipo = DbType.Double
                    RegParams(20).Valor = (TsTrabalho.TotalHours * RegFuncionario.CustoHH) * Factor

                    RegParams(21).Campo = "ValVliReg"
                    RegParams(21).Tipo = DbType.Double
                    RegParams(21).Valor = 0

                    RegParams(22).Campo = "FlgTipEnt"
                    RegParams(22).Tipo = DbType.String
                    RegParams(22).Valor = RegOT.TipoEntidade

                    RegParams(23).Campo = "CodOrdClb"
                    RegParams(23).Tipo = DbType.String
                    RegParams(23).Valor = RegOT.CodOT

                    RegParams(24).Campo = "CodObjeto"
                    RegParams(24).Tipo = DbType.String
                    RegParams(24).Valor = RegOT.CodObjecto

                    RegParams(25).Campo = "CodSistem"
                    RegParams(25).Tipo = DbType.String
                    RegParams(25).Valor = RegOT.CodSistema

                    RegParams(26).Campo = "CodCenCst"
                    RegParams(26).Tipo = DbType.String
                    RegParams(26).Valor = RegOT.CodCenCusto

                    RegParams(27).Campo = "CodCliNte"
                    RegParams(27).Tipo = DbType.String
                    RegParams(27).Valor = RegOT.CodCliente

                    RegParams(28).Campo = "CodConta_"
                    RegParams(28).Tipo = DbType.String
                    RegParams(28).Valor = RegFuncionario.CodRubrica

                    RegParams(29).Campo = "CodRegFun"
                    RegParams(29).Tipo = DbType.String
                    RegParams(29).Valor = RegFuncionario.CodFuncionario

                    RegParams(30).Campo = "DatRegFun"
                    RegParams(30).Tipo = DbType.DateTime
                    RegParams(30).Valor = Now

                    ' The cost document estimate is refreshed after each successful insert, so a
                    ' span cut into four bands refreshes it four times.
                    If Functions.BDInserir("Cadap", RegParams) Then
                        'Actualizar o valor estimado para o documento de custo
                        If PusCORC Then Functions.ActualizarValorDocumentoCusto(RegFuncionario.CodDocCusto)
                    End If

                End If

                ' DataInicio advances past every segment, including one with a zero factor,
                ' which writes nothing. Each segment has a non-zero length.
                DataInicio = DataInicio.AddMinutes(TsTrabalho.TotalMinutes)
            Loop

            'Apagar o registo a comprir
            SQL = "DELETE FROM TempMO WHERE CodFunCnr = '" & Functions.FixString(RegFuncionario.CodFuncionario) & "' AND CodOrdClb = '" & Functions.FixString(RegOT.CodOT) & "'"
            ' The delete does not depend on the insert results, so the same TempMO row is not
            ' turned into labour rows twice.
            Functions.BDDelete(SQL)
        End If

        Exit Sub
    End Sub

    'Gravar o registo de trabalho
    Public Sub GravarRegistoTrabalho(Funcionario As String, OT As String, Data As Date)
        ' Sets DatFimApt on the TempMO rows for this employee and work order; CriarRegistoHH acts
        ' only once both dates are set, which is why VerificarEstaTrabalhar calls this first.
        Dim Functions As New Functions With {.Produto = Produto}
        Dim Param(0) As Functions.Param

        Param(0).Campo = "DatFimApt"
        Param(0).Tipo = DbType.DateTime
        Param(0).Valor = Data

        Functions.BDActualizar("TempMO", Param, "CodFunCnr = '" & Functions.FixString(Funcionario) & "' AND CodOrdClb = '" & Functions.FixString(OT) & "'")

        Exit Sub
    End Sub
#End Region


    'Utilizado para verificar se o dia é dia-de-semana ou fim-de-semana e se é feriado ou não
    Public Function VerificarDiaDescanso(Data As Date) As Boolean
        ' Saturdays and Sundays return True without a query; any other day is a rest day only when
        ' Feriados has a row for that date.
        Dim SQL As String = String.Empty
        Dim Functions As New Functions With {.Produto = Produto} '16/01/2019

        If Data.DayOfWeek = DayOfWeek.Saturday Or Data.DayOfWeek = DayOfWeek.Sunday Then
            Return True
        Else
            'Verificar se a data é feriado
            SQL = "SELECT UltDiaFer FROM Feriados WHERE DatDiaFer = " & Functions.FData(Data.Date)
            Using ds As DataSet = Functions.BDSelect(SQL)
                If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                    'Continuar com a execução
                Else
                    ds.Clear()
                    Return True
                End If
                ds.Clear()
            End Using
        End If

        Return False
    End Function


    ''' <summary>
    ''' For each open TempMO row, looks for a 'T' punch that covers the row's start; when one is
    ''' found, the row is closed at that punch's end and turned into labour rows.
    ''' </summary>
    Public Sub VerificarEstaTrabalhar(Funcionario As String)
        Dim SQL As String = String.Empty
        Dim DataInicio As Date = Nothing
        Dim DataFim As Date = Nothing
        Dim ds As New DataSet
        Dim Functions As New Functions With {.Produto = Produto}

        'Seleccionar registo em aberto caso tenha Funcionário a Trabalhar nos registos em aberto
        SQL = "SELECT CodOrdClb, DatIniApt FROM TempMO " &
            "WHERE CodFunCnr = '" & Functions.FixString(Funcionario) & "' " &
            "AND DatIniApt IS NOT NULL AND DatFimApt IS NULL"
        ' Open means a start without an end; an empty result just skips the loop.
        Using ds1 As DataSet = Functions.BDSelect(SQL)
            If ds1.Tables.Count = 0 Then
                'Continuar com a execução
            Else
                ' An exception ends the loop and is swallowed; rows already processed stay closed
                ' and the rest stay open.
                Try
                    For Each Row As DataRow In ds1.Tables(0).Rows
                        If Not Row.IsNull("CodOrdClb") AndAlso Row.Item("CodOrdClb") <> "" Then

                            'Gravar o registo em Pessoal
                            DataInicio = CDate(Row.Item("DatIniApt"))
                            DataFim = Date.MinValue
                            ' Only the first covering punch is used, and its DatFimPnt becomes the
                            ' close time.
                            SQL = ("SELECT DatFimPnt FROM CadapPonto " &
                                    "WHERE CodTipReg = 'T' AND CodFunCnr = '" & Functions.FixString(Funcionario) & "' " &
                                    "AND DatIniPnt <= " & Functions.FData(DataInicio) & " " &
                                    "AND DatFimPnt >= " & Functions.FData(DataInicio)) & ""
                            ds = Functions.BDSelect(SQL)
                            If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                                'Continuar com a execução
                            Else
                                If Not ds.Tables(0).Rows(0).IsNull("DatFimPnt") Then DataFim = CDate(ds.Tables(0).Rows(0).Item("DatFimPnt"))
                            End If
                            ds.Clear()

                            'Gerar registo em Trabalho e HH
                            If DataFim <> Date.MinValue Then
                                ' Without a covering punch, or with a null end, DataFim stays
                                ' MinValue and the row is left open.
                                GravarRegistoTrabalho(Funcionario, CStr(Row.Item("CodOrdClb")), DataFim)
                                ' A new Funcionario holding only the code is passed, and
                                ' CriarRegistoHH loads the remaining fields itself.
                                CriarRegistoHH(New Parametros.Funcionario() With {.CodFuncionario = Funcionario}, CStr(Row.Item("CodOrdClb")))
                            End If
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            ds1.Clear()
        End Using
    End Sub

End Class
