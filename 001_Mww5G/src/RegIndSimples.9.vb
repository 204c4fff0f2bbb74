' Computes a monthly series of values for each Regular-styled row of LVIndicador by putting loaded
' data into a formula and evaluating it, then writes each row's results with Funções.BDActualizar
' against the AnalisesInd table. The formula text in Formula.Tag is scanned once for QArt, PAuto,
' PMan and PRub tokens. For each row, the records those tokens name are loaded for the year in Ano
' and the entity in the row's Tag. The formula is then rebuilt once per month from those records,
' passed to Indicadores.CalcularFormula, and the result is stored in the row's month cell.
' CBAplica chooses the entity type letter and the cut-off date source, and CBResultado chooses
' whether a total, an average, both or neither follow the twelve months. Progress is reported
' twice per row, cancellation is checked between rows, and ActualizarValoresListagem is handed to
' NaJanela once the loop ends.
Imports ObsaRen
Imports ObsaRen.Functions
Imports System.ComponentModel
Imports System.Threading

Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

#Region "Background worker de cálculo das analises (por ano)"
    ''' <summary>
    ''' Runs each time BWIndAno starts, in three stages. First, the formula's token codes are
    ''' collected. Second, each Regular row is cleared, its records are loaded, its months and
    ''' summary columns are computed and it is written with one BDActualizar call. Third,
    ''' ActualizarValoresListagem is queued through NaJanela. e.Result is not set here; a stop on
    ''' request is signalled only through e.Cancel.
    ''' </summary>
    Private Sub BWIndAno_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BWIndAno.DoWork
        ' One instance serves every manual item of every row. Ano, TipoEntidade, Entidade and
        ' CodUnidade are overwritten before each load, and any field the load does not refill
        ' keeps whatever the previous item left in it.
        Dim UR As New UndReferência
        ' These four lists hold the distinct codes found inside QArt(...), PAuto(...), PMan(...)
        ' and PRub(...) in the formula. They are filled once before the row loop and read for
        ' every row and every month.
        Dim ListIndInfQ As New List(Of String)
        Dim ListIndInfAutom As New List(Of String)
        Dim ListIndInfManual As New List(Of String)
        Dim ListIndInfRubrica As New List(Of String)
        ' Records loaded for the current row only, one per code in the matching code list. They
        ' are emptied after each row, so a lookup never finds a record loaded for another entity.
        Dim ListIndArtQ As New List(Of RegIndicador)
        Dim ListIndArtAut As New List(Of RegIndicador)
        Dim ListIndArtMan As New List(Of RegIndicador)
        Dim ListIndArtRub As New List(Of RegIndicador)
        ' Declared outside the loop. When CBAplica's index is outside 0 to 6, a row keeps the
        ' previous row's cut-off date, or the default date for the first row, and the default date
        ' makes every month skip.
        Dim DataIndicador As New DateTime
        ' PosParam is the start of the token being extracted; UltItemTotal is the number of rows
        ' the progress percentage is spread over.
        Dim PosParam, UltItemTotal As Integer
        ' Sum and count of the month cells that hold a number. Both are rebuilt for each row just
        ' before the average is written.
        Dim TotalAno As Double = 0
        Dim NumValores As Double = 0
        ' Shared by every month's checks. Each month sets it to False first and the date and year
        ' checks then decide it, so no value carries from one month into the next.
        Dim CalculoOk As Boolean
        Dim ResultadoFormula, AuxProgr As Double
        ' During extraction AuxFormula is the formula with already-found tokens stripped out.
        ' During calculation it is reset from Formula.Tag for each month and then has its tokens
        ' replaced by numbers.
        Dim AuxItem, AuxFormula As String
        ' Fifteen slots, indices 0 to 14: the row key, twelve months, the total and the average.
        ' The same array is refilled for every row before its update.
        Dim Parametros(14) As Param

        ' This handler runs on the worker thread yet reads CBResultado, CBAplica, Ano, Formula and
        ' LVIndicador directly, and changes LVIndicador's rows through NaJanela. Turning the check
        ' off keeps those reads from raising InvalidOperationException while a debugger is attached.
        Control.CheckForIllegalCrossThreadCalls = False

        ' Sets how many rows the progress steps are spread over. Only indices 0 to 3 are handled;
        ' any other index, such as -1 when nothing is selected, leaves UltItemTotal at 0.
        Select Case CBResultado.SelectedIndex
            Case 0
                ' Example: with 12 rows in LVIndicador, index 0 gives 10, indices 1 and 2 give 11,
                ' and index 3 gives 12.
                UltItemTotal = LVIndicador.Items.Count - 2
            Case 1
                UltItemTotal = LVIndicador.Items.Count - 1
            Case 2
                UltItemTotal = LVIndicador.Items.Count - 1
            Case 3
                UltItemTotal = LVIndicador.Items.Count
        End Select

        'foi enviado um report inicial para atribuir o BackColor (minimo), visto que caso contrário só possui esta informação depois da primeira atualização
        Me.BWIndAno.ReportProgress(0)
        ' The raw formula comes from the control's Tag; the text the control shows is not read
        ' anywhere in this handler.
        AuxFormula = CStr(Formula.Tag)
        ' VB's / works in Double, so nothing is truncated: with UltItemTotal 10 this is 0.1 × 100
        ' / 2 = 5, the share of one half-row. With UltItemTotal 0 the result is positive infinity,
        ' and CInt in the later ReportProgress calls throws OverflowException.
        AuxProgr = (1 / UltItemTotal) * 100 / 2

        ' Example: for "QArt(A1)+QArt(B2)*QArt(A1)", the first pass lists A1 and strips both A1
        ' tokens, leaving "+QArt(B2)*". The second pass lists B2, and the loop ends with A1 and B2
        ' in the list. Contains is case-sensitive, so a prefix written in other letter case is not
        ' collected.
        While AuxFormula.Contains("QArt(")
            PosParam = AuxFormula.IndexOf("QArt(")
            ' PosParam + 5 skips the five characters of the prefix. The length runs to the first
            ' ')' after the prefix, so a code ends at the first closing parenthesis. If no ')'
            ' follows, IndexOf returns -1, the length is negative and Substring throws
            ' ArgumentOutOfRangeException.
            AuxItem = AuxFormula.Substring(PosParam + 5, AuxFormula.IndexOf(")", PosParam) - PosParam - 5)
            ListIndInfQ.Add(AuxItem)
            ' Replace removes every copy of the same token, so each code is listed once. Because
            ' the token just found is removed, the string shrinks on every pass and the loop ends;
            ' without this, Contains would stay true forever.
            AuxFormula = AuxFormula.Replace("QArt(" & AuxItem & ")", "")
        End While

        ' Same scan with the six-character prefix "PAuto(", hence the offset of 6 instead of 5.
        While AuxFormula.Contains("PAuto(")
            PosParam = AuxFormula.IndexOf("PAuto(")
            AuxItem = AuxFormula.Substring(PosParam + 6, AuxFormula.IndexOf(")", PosParam) - PosParam - 6)
            ListIndInfAutom.Add(AuxItem)
            AuxFormula = AuxFormula.Replace("PAuto(" & AuxItem & ")", "")
        End While

        ' Same scan for PMan tokens; a code that appears several times in the formula is listed
        ' once.
        While AuxFormula.Contains("PMan(")
            PosParam = AuxFormula.IndexOf("PMan(")
            AuxItem = AuxFormula.Substring(PosParam + 5, AuxFormula.IndexOf(")", PosParam) - PosParam - 5)
            ListIndInfManual.Add(AuxItem)
            AuxFormula = AuxFormula.Replace("PMan(" & AuxItem & ")", "")
        End While

        ' Last of the four scans. What remains in AuxFormula afterwards is not used, because the
        ' month calculations below start again from Formula.Tag.
        While AuxFormula.Contains("PRub(")
            PosParam = AuxFormula.IndexOf("PRub(")
            AuxItem = AuxFormula.Substring(PosParam + 5, AuxFormula.IndexOf(")", PosParam) - PosParam - 5)
            ListIndInfRubrica.Add(AuxItem)
            AuxFormula = AuxFormula.Replace("PRub(" & AuxItem & ")", "")
        End While

        ' Only rows whose font style is exactly Regular are calculated and saved. A row with any
        ' other style, bold for instance, is left as it is, though the per-row lists are still
        ' cleared and cancellation is still checked for it. The rows are listed on the window's
        ' thread and the loop goes through that list, so a sort by a column header during the run
        ' moves no row past the loop.
        Dim Linhas As ListViewItem() = Nothing
        NaJanela(Sub() Linhas = LVIndicador.Items.Cast(Of ListViewItem).ToArray())
        For Each Linha As ListViewItem In Linhas
            If Linha.Font.Style = FontStyle.Regular Then
                NaJanela(Sub()
                With Linha
                    ' Selecting, focusing and EnsureVisible bring the row being worked on into
                    ' view. The cells are blanked first, so a month that later fails its checks
                    ' shows empty rather than a value from an earlier run.
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()

                    .SubItems(1).Tag = ""
                    .SubItems(1).Text = ""
                    .SubItems(2).Tag = ""
                    .SubItems(2).Text = ""
                    .SubItems(3).Tag = ""
                    .SubItems(3).Text = ""
                    .SubItems(4).Tag = ""
                    .SubItems(4).Text = ""
                    .SubItems(5).Tag = ""
                    .SubItems(5).Text = ""
                    .SubItems(6).Tag = ""
                    .SubItems(6).Text = ""
                    .SubItems(7).Tag = ""
                    .SubItems(7).Text = ""
                    .SubItems(8).Tag = ""
                    .SubItems(8).Text = ""
                    .SubItems(9).Tag = ""
                    .SubItems(9).Text = ""
                    .SubItems(10).Tag = ""
                    .SubItems(10).Text = ""
                    .SubItems(11).Tag = ""
                    .SubItems(11).Text = ""
                    .SubItems(12).Tag = ""
                    .SubItems(12).Text = ""
                    ' Column 13 is filled when the CBResultado index is 0, 1 or 2 (total or
                    ' average), and column 14 only when it is 0, so only those are blanked. With
                    ' index 3 neither column is touched.
                    If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                        .SubItems(13).Tag = ""
                        .SubItems(13).Text = ""
                    End If

                    If CBResultado.SelectedIndex = 0 Then
                        .SubItems(14).Tag = ""
                        .SubItems(14).Text = ""
                    End If
                End With
                End Sub)

                ' Pauses the worker for 100 ms on each Regular row before any loading; with 50
                ' such rows this adds 5 seconds to the run.
                Thread.Sleep(100)

                ' Loads one record per QArt code for this row's entity and year. The record
                ' returned by CarregarValoresArtigos replaces the one built here, so the fields
                ' set below act only as the request.
                For Each Item As String In ListIndInfQ
                    Dim DadosInf As New RegIndicador
                    ' CInt(Ano.Text) is evaluated for every item of every row. Text that does not
                    ' convert throws InvalidCastException, which ends the DoWork handler.
                    DadosInf.AnoIndCal = CInt(Ano.Text)
                    ' CBAplica indices 0 to 6 map to the letters P, S, O, C, E, M and T. Any other
                    ' index leaves CodTipEntidade as a new RegIndicador has it.
                    Select Case CBAplica.SelectedIndex
                        Case 0
                            DadosInf.CodTipEntidade = "P"
                        Case 1
                            DadosInf.CodTipEntidade = "S"
                        Case 2
                            DadosInf.CodTipEntidade = "O"
                        Case 3
                            DadosInf.CodTipEntidade = "C"
                        Case 4
                            DadosInf.CodTipEntidade = "E"
                        Case 5
                            DadosInf.CodTipEntidade = "M"
                        Case 6
                            DadosInf.CodTipEntidade = "T"
                    End Select
                    ' The row's Tag holds the entity code; the same value later keys the database
                    ' update.
                    DadosInf.CodEntidade = CStr(Linha.Tag)
                    DadosInf.CodIndicador = Item
                    ' Unlike the PAuto path, the code is not set back after loading. The record is
                    ' found later only if the load returns it with the same CodIndicador;
                    ' otherwise the token is replaced by 0.
                    DadosInf = Indicadores.CarregarValoresArtigos(DadosInf)
                    ListIndArtQ.Add(DadosInf)
                Next

                ' PAuto codes go through the same per-row load with two extra steps: the code is
                ' converted before loading, and local-currency values may replace the main ones.
                For Each Item As String In ListIndInfAutom
                    Dim DadosInf As New RegIndicador
                    DadosInf.AnoIndCal = CInt(Ano.Text)
                    Select Case CBAplica.SelectedIndex
                        Case 0
                            DadosInf.CodTipEntidade = "P"
                        Case 1
                            DadosInf.CodTipEntidade = "S"
                        Case 2
                            DadosInf.CodTipEntidade = "O"
                        Case 3
                            DadosInf.CodTipEntidade = "C"
                        Case 4
                            DadosInf.CodTipEntidade = "E"
                        Case 5
                            DadosInf.CodTipEntidade = "M"
                        Case 6
                            DadosInf.CodTipEntidade = "T"
                    End Select
                    DadosInf.CodEntidade = CStr(Linha.Tag)
                    ' The formula code is converted with IdiomaFormula before
                    ' CarregarValoresParamAuto sees it, so the loaded record carries the converted
                    ' code until it is set back below.
                    DadosInf.CodIndicador = Indicadores.ConverterParamAutoIndicador(IdiomaFormula, Item)
                    DadosInf = Indicadores.CarregarValoresParamAuto(DadosInf)

                    'Se foi definida uma moeda local e é diferente da global, e que se esteja a tratar de um parâmetro automático, 
                    'utiliza os valores que dizem respeito à moeda local (e não global)
                    If DadosInf.CodIndicador.StartsWith("C") Then
                        ' Both conditions are needed: an empty MoedaLocal, or one equal to
                        ' MoedaGlobal, keeps the main values. When the switch applies, all twelve
                        ' months and the total are taken from the Loc fields together, so one
                        ' record never mixes the two sets.
                        If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                            DadosInf.JanIndCal = DadosInf.JanIndCalLoc
                            DadosInf.FevIndCal = DadosInf.FevIndCalLoc
                            DadosInf.MarIndCal = DadosInf.MarIndCalLoc
                            DadosInf.AbrIndCal = DadosInf.AbrIndCalLoc
                            DadosInf.MaiIndCal = DadosInf.MaiIndCalLoc
                            DadosInf.JunIndCal = DadosInf.JunIndCalLoc
                            DadosInf.JulIndCal = DadosInf.JulIndCalLoc
                            DadosInf.AgoIndCal = DadosInf.AgoIndCalLoc
                            DadosInf.SetIndCal = DadosInf.SetIndCalLoc
                            DadosInf.OutIndCal = DadosInf.OutIndCalLoc
                            DadosInf.NovIndCal = DadosInf.NovIndCalLoc
                            DadosInf.DezIndCal = DadosInf.DezIndCalLoc
                            DadosInf.TotIndCal = DadosInf.TotIndCalLoc
                        End If
                    End If

                    ' Resets the code to the formula token, because every later lookup matches
                    ' X.CodIndicador against Item. Without this reset the record would not be
                    ' found and the token would become 0.
                    DadosInf.CodIndicador = Item
                    ListIndArtAut.Add(DadosInf)
                Next

                ' Manual codes are loaded into UR through CarregarUnidadeReferência. Its month
                ' fields are then copied into a new RegIndicador, so the same lookup and
                ' substitution code serves all four token kinds.
                For Each Item As String In ListIndInfManual
                    Dim UA As New RegIndicador
                    ' Only UR gets the year and the entity type. UA keeps its defaults for
                    ' AnoIndCal and CodTipEntidade, which the substitution below never reads.
                    UR.Ano = CInt(Ano.Text)
                    Select Case CBAplica.SelectedIndex
                        Case 0
                            UR.TipoEntidade = "P"
                        Case 1
                            UR.TipoEntidade = "S"
                        Case 2
                            UR.TipoEntidade = "O"
                        Case 3
                            UR.TipoEntidade = "C"
                        Case 4
                            UR.TipoEntidade = "E"
                        Case 5
                            UR.TipoEntidade = "M"
                        Case 6
                            UR.TipoEntidade = "T"
                    End Select
                    UA.CodEntidade = CStr(Linha.Tag)
                    UA.CodIndicador = Item
                    ' CodUnidade is set to the code before the call, so the test that follows
                    ' depends on what CarregarUnidadeReferência leaves in that field.
                    UR.Entidade = CStr(Linha.Tag)
                    UR.CodUnidade = Item
                    Funções.CarregarUnidadeReferência(UR)
                    ' When CodUnidade comes back empty, the months are not copied and UA keeps the
                    ' values a new RegIndicador has. It is still added to the list, so the formula
                    ' uses those values instead of the 0 used for a code with no record.
                    If UR.CodUnidade <> "" Then
                        ' Janeiro to Dezembro map one to one onto JanIndCal to DezIndCal, and
                        ' Total onto TotIndCal.
                        UA.JanIndCal = UR.Janeiro
                        UA.FevIndCal = UR.Fevereiro
                        UA.MarIndCal = UR.Março
                        UA.AbrIndCal = UR.Abril
                        UA.MaiIndCal = UR.Maio
                        UA.JunIndCal = UR.Junho
                        UA.JulIndCal = UR.Julho
                        UA.AgoIndCal = UR.Agosto
                        UA.SetIndCal = UR.Setembro
                        UA.OutIndCal = UR.Outubro
                        UA.NovIndCal = UR.Novembro
                        UA.DezIndCal = UR.Dezembro
                        UA.TotIndCal = UR.Total
                    End If
                    ListIndArtMan.Add(UA)
                Next

                ' Rubric codes are loaded through CarregarValoresRubricas without conversion. As
                ' with QArt, the returned record is found later only if it keeps the code it was
                ' given; otherwise the token becomes 0.
                For Each Item As String In ListIndInfRubrica
                    Dim DadosInf As New RegIndicador
                    DadosInf.AnoIndCal = CInt(Ano.Text)
                    Select Case CBAplica.SelectedIndex
                        Case 0
                            DadosInf.CodTipEntidade = "P"
                        Case 1
                            DadosInf.CodTipEntidade = "S"
                        Case 2
                            DadosInf.CodTipEntidade = "O"
                        Case 3
                            DadosInf.CodTipEntidade = "C"
                        Case 4
                            DadosInf.CodTipEntidade = "E"
                        Case 5
                            DadosInf.CodTipEntidade = "M"
                        Case 6
                            DadosInf.CodTipEntidade = "T"
                    End Select
                    DadosInf.CodEntidade = CStr(Linha.Tag)
                    DadosInf.CodIndicador = Item
                    DadosInf = Indicadores.CarregarValoresRubricas(DadosInf)

                    'Se foi definida uma moeda local e é diferente da global, 
                    'utiliza os valores que dizem respeito à moeda local (e não global)
                    If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                        DadosInf.JanIndCal = DadosInf.JanIndCalLoc
                        DadosInf.FevIndCal = DadosInf.FevIndCalLoc
                        DadosInf.MarIndCal = DadosInf.MarIndCalLoc
                        DadosInf.AbrIndCal = DadosInf.AbrIndCalLoc
                        DadosInf.MaiIndCal = DadosInf.MaiIndCalLoc
                        DadosInf.JunIndCal = DadosInf.JunIndCalLoc
                        DadosInf.JulIndCal = DadosInf.JulIndCalLoc
                        DadosInf.AgoIndCal = DadosInf.AgoIndCalLoc
                        DadosInf.SetIndCal = DadosInf.SetIndCalLoc
                        DadosInf.OutIndCal = DadosInf.OutIndCalLoc
                        DadosInf.NovIndCal = DadosInf.NovIndCalLoc
                        DadosInf.DezIndCal = DadosInf.DezIndCalLoc
                        DadosInf.TotIndCal = DadosInf.TotIndCalLoc
                    End If

                    ListIndArtRub.Add(DadosInf)
                Next

                'Faz o report de 50% do progresso nesta linha
                Me.BWIndAno.ReportProgress(CInt((Linha.Index * 2 + 1) * AuxProgr))
                Application.DoEvents()

                'verifica qual campo de data usar nas verificações seguintes
                Select Case CBAplica.SelectedIndex
                    Case 0
                        DataIndicador = DataPeriodoAnalise
                    Case 1
                        DataIndicador = DataPeriodoAnalise
                    Case 2
                        DataIndicador = DataObjeto(CStr(Linha.Tag))
                    Case 3
                        DataIndicador = DataPeriodoAnalise
                    Case 4
                        DataIndicador = DataPeriodoAnalise
                    Case 5
                        DataIndicador = DataPeriodoAnalise
                    Case 6
                        DataIndicador = DataPeriodoAnalise
                End Select

                ' The month and summary cells are all computed inside this one NaJanela call. The
                ' lambda writes the captured locals CalculoOk, AuxFormula, ResultadoFormula,
                ' TotalAno and NumValores, so after it returns they hold the values from the last
                ' step it ran.
                NaJanela(Sub()
                ' January goes to column 1 and reads JanIndCal. Each month repeats the same three
                ' steps (date check, year check, then substitution and evaluation), and only the
                ' month number and the field read change.
                With Linha.SubItems(1)
                    .Tag = ""
                    .Text = ""

                    CalculoOk = False
                    ' Comparing a DateTime with Nothing compares it with the default DateTime. A
                    ' cut-off date that was never set therefore skips every month of the row.
                    If DataIndicador <> Nothing Then
                        'Verifica a data a que se refere o indicador, e só faz a avaliação se a data é igual ou anterior à data de fim do mês
                        If DataIndicador <= New Date(CInt(Ano.Text), 1, Date.DaysInMonth(CInt(Ano.Text), 1)) Then
                            CalculoOk = True
                        End If
                    End If

                    If CalculoOk Then
                        'verificação de possibilidade de calcular consoante a data do ano actual e o mês 
                        'por exemplo para não calcular resultados para o mês de fevereiro e seguintes no ano de 2013 se hoje for 14/11/2011
                        If CInt(Ano.Text) < Now.Year Then
                            CalculoOk = True
                        ElseIf CInt(Ano.Text) = Now.Year Then
                            If Now.Month >= 1 Then
                                CalculoOk = True
                            Else
                                CalculoOk = False
                            End If
                        ElseIf CInt(Ano.Text) > Now.Year Then
                            CalculoOk = False
                        End If
                    End If

                    If CalculoOk Then
                        ' The formula is rebuilt from Formula.Tag so numbers put in for another
                        ' month do not carry over. Each token becomes CStr of JanIndCal from the
                        ' record with the same code, or 0 when no record has that code.
                        AuxFormula = CStr(Formula.Tag)

                        For Each Item As String In ListIndInfQ
                            ' FirstOrDefault runs twice per token, once to test and once to read.
                            ' It takes the first record with the code, so when records repeat a
                            ' code, the one added first is used.
                            If ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item).JanIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfAutom
                            If ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item).JanIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfManual
                            If ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item).JanIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfRubrica
                            If ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item).JanIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(0))
                            End If
                        Next

                        ' CalcularFormula receives the formula with a number in place of every
                        ' collected token; any text outside the four token kinds is passed on
                        ' exactly as written.
                        ResultadoFormula = Indicadores.CalcularFormula(AuxFormula)

                        ' Only positive infinity is held back, which leaves the cell blank; NaN
                        ' and negative infinity are stored in Tag and shown.
                        If Not Double.IsPositiveInfinity(ResultadoFormula) Then
                            .Tag = ResultadoFormula
                            ' Tag keeps the Double for the average and the database update, and
                            ' Text holds the formatted form from ToDecimal.
                            .Text = ResultadoFormula.ToDecimal
                        End If
                    End If
                End With

                ' February is written without a With block but follows the same steps on
                ' SubItems(2), reading FevIndCal.
                Linha.SubItems(2).Tag = ""
                Linha.SubItems(2).Text = ""
                CalculoOk = False
                If DataIndicador <> Nothing Then
                    'Verifica a data a que se refere o indicador, e só faz a avaliação se a data é igual ou anterior à data de fim do mês
                    If DataIndicador <= New Date(CInt(Ano.Text), 2, Date.DaysInMonth(CInt(Ano.Text), 2)) Then
                        CalculoOk = True
                    End If
                End If

                If CalculoOk Then
                    'verificação de possibilidade de calcular consoante a data do ano actual e o mês 
                    'por exemplo para não calcular resultados para o mês de fevereiro e seguintes no ano de 2013 se hoje for 14/11/2011
                    If CInt(Ano.Text) < Now.Year Then
                        CalculoOk = True
                    ElseIf CInt(Ano.Text) = Now.Year Then
                        ' In the current year, February is computed only once Now.Month reaches 2;
                        ' while today is in January, its cell stays blank.
                        If Now.Month >= 2 Then
                            CalculoOk = True
                        Else
                            CalculoOk = False
                        End If
                    ElseIf CInt(Ano.Text) > Now.Year Then
                        CalculoOk = False
                    End If
                End If

                If CalculoOk Then
                    AuxFormula = CStr(Formula.Tag)

                    For Each Item As String In ListIndInfQ
                        If ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                            ' FevIndCal is read here. For PAuto and PRub records it may already
                            ' hold the local-currency value copied during loading.
                            AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item).FevIndCal))
                        Else
                            AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(0))
                        End If
                    Next

                    For Each Item As String In ListIndInfAutom
                        If ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                            AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item).FevIndCal))
                        Else
                            AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(0))
                        End If
                    Next

                    For Each Item As String In ListIndInfManual
                        If ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                            AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item).FevIndCal))
                        Else
                            AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(0))
                        End If
                    Next

                    For Each Item As String In ListIndInfRubrica
                        If ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                            AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item).FevIndCal))
                        Else
                            AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(0))
                        End If
                    Next

                    ResultadoFormula = Indicadores.CalcularFormula(AuxFormula)

                    If Not Double.IsPositiveInfinity(ResultadoFormula) Then
                        ' The stored value is the same Double that the average and the database
                        ' update read later.
                        Linha.SubItems(2).Tag = ResultadoFormula
                        Linha.SubItems(2).Text = ResultadoFormula.ToDecimal
                    End If
                End If

                ' March goes to column 3 and reads MarIndCal.
                With Linha.SubItems(3)
                    .Tag = ""
                    .Text = ""

                    CalculoOk = False
                    If DataIndicador <> Nothing Then
                        'Verifica a data a que se refere o indicador, e só faz a avaliação se a data é igual ou anterior à data de fim do mês
                        If DataIndicador <= New Date(CInt(Ano.Text), 3, Date.DaysInMonth(CInt(Ano.Text), 3)) Then
                            CalculoOk = True
                        End If
                    End If

                    If CalculoOk Then
                        'verificação de possibilidade de calcular consoante a data do ano actual e o mês 
                        'por exemplo para não calcular resultados para o mês de fevereiro e seguintes no ano de 2013 se hoje for 14/11/2011
                        If CInt(Ano.Text) < Now.Year Then
                            CalculoOk = True
                        ElseIf CInt(Ano.Text) = Now.Year Then
                            ' Current year: with today in February, January and February are
                            ' computed, while March and every later month stay blank.
                            If Now.Month >= 3 Then
                                CalculoOk = True
                            Else
                                CalculoOk = False
                            End If
                        ElseIf CInt(Ano.Text) > Now.Year Then
                            CalculoOk = False
                        End If
                    End If

                    If CalculoOk Then
                        AuxFormula = CStr(Formula.Tag)

                        For Each Item As String In ListIndInfQ
                            If ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                ' MarIndCal replaces every copy of this QArt token at once, since
                                ' Replace acts on all occurrences.
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item).MarIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfAutom
                            If ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item).MarIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfManual
                            If ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item).MarIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfRubrica
                            If ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item).MarIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(0))
                            End If
                        Next

                        ResultadoFormula = Indicadores.CalcularFormula(AuxFormula)

                        If Not Double.IsPositiveInfinity(ResultadoFormula) Then
                            .Tag = ResultadoFormula
                            .Text = ResultadoFormula.ToDecimal
                        End If
                    End If
                End With

                ' April goes to column 4 and reads AbrIndCal.
                With Linha.SubItems(4)
                    .Tag = ""
                    .Text = ""

                    CalculoOk = False
                    If DataIndicador <> Nothing Then
                        'Verifica a data a que se refere o indicador, e só faz a avaliação se a data é igual ou anterior à data de fim do mês
                        If DataIndicador <= New Date(CInt(Ano.Text), 4, Date.DaysInMonth(CInt(Ano.Text), 4)) Then
                            CalculoOk = True
                        End If
                    End If

                    If CalculoOk Then
                        'verificação de possibilidade de calcular consoante a data do ano actual e o mês 
                        'por exemplo para não calcular resultados para o mês de fevereiro e seguintes no ano de 2013 se hoje for 14/11/2011
                        If CInt(Ano.Text) < Now.Year Then
                            CalculoOk = True
                        ElseIf CInt(Ano.Text) = Now.Year Then
                            ' Example: when Ano is the current year and today is in April, January
                            ' to April are filled and May onward stays blank.
                            If Now.Month >= 4 Then
                                CalculoOk = True
                            Else
                                CalculoOk = False
                            End If
                        ElseIf CInt(Ano.Text) > Now.Year Then
                            CalculoOk = False
                        End If
                    End If

                    If CalculoOk Then
                        AuxFormula = CStr(Formula.Tag)

                        For Each Item As String In ListIndInfQ
                            If ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                ' AbrIndCal is the April value from the loaded record; a code with
                                ' no record gives 0.
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item).AbrIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfAutom
                            If ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item).AbrIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfManual
                            If ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item).AbrIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfRubrica
                            If ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item).AbrIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(0))
                            End If
                        Next

                        ResultadoFormula = Indicadores.CalcularFormula(AuxFormula)

                        If Not Double.IsPositiveInfinity(ResultadoFormula) Then
                            .Tag = ResultadoFormula
                            .Text = ResultadoFormula.ToDecimal
                        End If
                    End If
                End With

                ' May goes to column 5 and reads MaiIndCal.
                With Linha.SubItems(5)
                    .Tag = ""
                    .Text = ""

                    CalculoOk = False
                    If DataIndicador <> Nothing Then
                        'Verifica a data a que se refere o indicador, e só faz a avaliação se a data é igual ou anterior à data de fim do mês
                        If DataIndicador <= New Date(CInt(Ano.Text), 5, Date.DaysInMonth(CInt(Ano.Text), 5)) Then
                            CalculoOk = True
                        End If
                    End If

                    If CalculoOk Then
                        'verificação de possibilidade de calcular consoante a data do ano actual e o mês 
                        'por exemplo para não calcular resultados para o mês de fevereiro e seguintes no ano de 2013 se hoje for 14/11/2011
                        If CInt(Ano.Text) < Now.Year Then
                            CalculoOk = True
                        ElseIf CInt(Ano.Text) = Now.Year Then
                            ' When Ano is a past year, every month passes the year check whatever
                            ' today's month is; only the cut-off date can still leave May blank.
                            If Now.Month >= 5 Then
                                CalculoOk = True
                            Else
                                CalculoOk = False
                            End If
                        ElseIf CInt(Ano.Text) > Now.Year Then
                            CalculoOk = False
                        End If
                    End If

                    If CalculoOk Then
                        AuxFormula = CStr(Formula.Tag)

                        For Each Item As String In ListIndInfQ
                            If ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                ' The QArt tokens are replaced first, then PAuto, PMan and PRub,
                                ' each with its own record list.
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item).MaiIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfAutom
                            If ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item).MaiIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfManual
                            If ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item).MaiIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfRubrica
                            If ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item).MaiIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(0))
                            End If
                        Next

                        ' The evaluated May result overwrites ResultadoFormula from April; nothing
                        ' of April's value remains in use.
                        ResultadoFormula = Indicadores.CalcularFormula(AuxFormula)

                        If Not Double.IsPositiveInfinity(ResultadoFormula) Then
                            .Tag = ResultadoFormula
                            .Text = ResultadoFormula.ToDecimal
                        End If
                    End If
                End With

                ' June goes to column 6 and reads JunIndCal.
                With Linha.SubItems(6)
                    .Tag = ""
                    .Text = ""

                    CalculoOk = False
                    If DataIndicador <> Nothing Then
                        'Verifica a data a que se refere o indicador, e só faz a avaliação se a data é igual ou anterior à data de fim do mês
                        If DataIndicador <= New Date(CInt(Ano.Text), 6, Date.DaysInMonth(CInt(Ano.Text), 6)) Then
                            CalculoOk = True
                        End If
                    End If

                    If CalculoOk Then
                        'verificação de possibilidade de calcular consoante a data do ano actual e o mês 
                        'por exemplo para não calcular resultados para o mês de fevereiro e seguintes no ano de 2013 se hoje for 14/11/2011
                        If CInt(Ano.Text) < Now.Year Then
                            CalculoOk = True
                        ElseIf CInt(Ano.Text) = Now.Year Then
                            ' With today in June of the current year, June is the last month that
                            ' passes, and July to December are left blank.
                            If Now.Month >= 6 Then
                                CalculoOk = True
                            Else
                                CalculoOk = False
                            End If
                        ElseIf CInt(Ano.Text) > Now.Year Then
                            CalculoOk = False
                        End If
                    End If

                    If CalculoOk Then
                        AuxFormula = CStr(Formula.Tag)

                        For Each Item As String In ListIndInfQ
                            If ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                ' JunIndCal of the loaded record replaces the token; the record
                                ' list was filled for this row alone.
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item).JunIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfAutom
                            If ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item).JunIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfManual
                            If ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item).JunIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfRubrica
                            If ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item).JunIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(0))
                            End If
                        Next

                        ResultadoFormula = Indicadores.CalcularFormula(AuxFormula)

                        If Not Double.IsPositiveInfinity(ResultadoFormula) Then
                            .Tag = ResultadoFormula
                            .Text = ResultadoFormula.ToDecimal
                        End If
                    End If
                End With

                ' July goes to column 7 and reads JulIndCal.
                With Linha.SubItems(7)
                    .Tag = ""
                    .Text = ""

                    CalculoOk = False
                    If DataIndicador <> Nothing Then
                        'Verifica a data a que se refere o indicador, e só faz a avaliação se a data é igual ou anterior à data de fim do mês
                        If DataIndicador <= New Date(CInt(Ano.Text), 7, Date.DaysInMonth(CInt(Ano.Text), 7)) Then
                            CalculoOk = True
                        End If
                    End If

                    If CalculoOk Then
                        'verificação de possibilidade de calcular consoante a data do ano actual e o mês 
                        'por exemplo para não calcular resultados para o mês de fevereiro e seguintes no ano de 2013 se hoje for 14/11/2011
                        If CInt(Ano.Text) < Now.Year Then
                            CalculoOk = True
                        ElseIf CInt(Ano.Text) = Now.Year Then
                            ' When today is in June of Ano, July to December stay blank even
                            ' though the cut-off date would allow them.
                            If Now.Month >= 7 Then
                                CalculoOk = True
                            Else
                                CalculoOk = False
                            End If
                        ElseIf CInt(Ano.Text) > Now.Year Then
                            CalculoOk = False
                        End If
                    End If

                    If CalculoOk Then
                        AuxFormula = CStr(Formula.Tag)

                        For Each Item As String In ListIndInfQ
                            If ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                ' JulIndCal is read from the first record with this code, as for
                                ' every other month.
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item).JulIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfAutom
                            If ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item).JulIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfManual
                            If ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item).JulIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfRubrica
                            If ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item).JulIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(0))
                            End If
                        Next

                        ' ResultadoFormula is overwritten for each month, and only the
                        ' positive-infinity test stands between it and the cell.
                        ResultadoFormula = Indicadores.CalcularFormula(AuxFormula)

                        If Not Double.IsPositiveInfinity(ResultadoFormula) Then
                            .Tag = ResultadoFormula
                            .Text = ResultadoFormula.ToDecimal
                        End If
                    End If
                End With

                ' August goes to column 8 and reads AgoIndCal.
                With Linha.SubItems(8)
                    .Tag = ""
                    .Text = ""

                    CalculoOk = False
                    If DataIndicador <> Nothing Then
                        'Verifica a data a que se refere o indicador, e só faz a avaliação se a data é igual ou anterior à data de fim do mês
                        If DataIndicador <= New Date(CInt(Ano.Text), 8, Date.DaysInMonth(CInt(Ano.Text), 8)) Then
                            CalculoOk = True
                        End If
                    End If

                    If CalculoOk Then
                        'verificação de possibilidade de calcular consoante a data do ano actual e o mês 
                        'por exemplo para não calcular resultados para o mês de fevereiro e seguintes no ano de 2013 se hoje for 14/11/2011
                        If CInt(Ano.Text) < Now.Year Then
                            CalculoOk = True
                        ElseIf CInt(Ano.Text) = Now.Year Then
                            ' In the current year, August is computed from August onward. From
                            ' January to July, its cell stays blank.
                            If Now.Month >= 8 Then
                                CalculoOk = True
                            Else
                                CalculoOk = False
                            End If
                        ElseIf CInt(Ano.Text) > Now.Year Then
                            CalculoOk = False
                        End If
                    End If

                    If CalculoOk Then
                        AuxFormula = CStr(Formula.Tag)

                        For Each Item As String In ListIndInfQ
                            If ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                ' AgoIndCal of the loaded record is used, or 0 for a code with no
                                ' record.
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item).AgoIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfAutom
                            If ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item).AgoIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfManual
                            If ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item).AgoIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfRubrica
                            If ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item).AgoIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(0))
                            End If
                        Next

                        ResultadoFormula = Indicadores.CalcularFormula(AuxFormula)

                        If Not Double.IsPositiveInfinity(ResultadoFormula) Then
                            .Tag = ResultadoFormula
                            .Text = ResultadoFormula.ToDecimal
                        End If
                    End If
                End With

                ' September goes to column 9 and reads SetIndCal.
                With Linha.SubItems(9)
                    .Tag = ""
                    .Text = ""

                    CalculoOk = False
                    If DataIndicador <> Nothing Then
                        'Verifica a data a que se refere o indicador, e só faz a avaliação se a data é igual ou anterior à data de fim do mês
                        If DataIndicador <= New Date(CInt(Ano.Text), 9, Date.DaysInMonth(CInt(Ano.Text), 9)) Then
                            CalculoOk = True
                        End If
                    End If

                    If CalculoOk Then
                        'verificação de possibilidade de calcular consoante a data do ano actual e o mês 
                        'por exemplo para não calcular resultados para o mês de fevereiro e seguintes no ano de 2013 se hoje for 14/11/2011
                        If CInt(Ano.Text) < Now.Year Then
                            CalculoOk = True
                        ElseIf CInt(Ano.Text) = Now.Year Then
                            ' With today in September of Ano, January to September are filled and
                            ' October to December stay blank.
                            If Now.Month >= 9 Then
                                CalculoOk = True
                            Else
                                CalculoOk = False
                            End If
                        ElseIf CInt(Ano.Text) > Now.Year Then
                            CalculoOk = False
                        End If
                    End If

                    If CalculoOk Then
                        AuxFormula = CStr(Formula.Tag)

                        For Each Item As String In ListIndInfQ
                            If ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                ' SetIndCal is read here. For PAuto and PRub records it may hold
                                ' the local-currency value.
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item).SetIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfAutom
                            If ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item).SetIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfManual
                            If ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item).SetIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfRubrica
                            If ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item).SetIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(0))
                            End If
                        Next

                        ResultadoFormula = Indicadores.CalcularFormula(AuxFormula)

                        If Not Double.IsPositiveInfinity(ResultadoFormula) Then
                            .Tag = ResultadoFormula
                            .Text = ResultadoFormula.ToDecimal
                        End If
                    End If
                End With

                ' October goes to column 10 and reads OutIndCal.
                With Linha.SubItems(10)
                    .Tag = ""
                    .Text = ""

                    CalculoOk = False
                    If DataIndicador <> Nothing Then
                        'Verifica a data a que se refere o indicador, e só faz a avaliação se a data é igual ou anterior à data de fim do mês
                        If DataIndicador <= New Date(CInt(Ano.Text), 10, Date.DaysInMonth(CInt(Ano.Text), 10)) Then
                            CalculoOk = True
                        End If
                    End If

                    If CalculoOk Then
                        'verificação de possibilidade de calcular consoante a data do ano actual e o mês 
                        'por exemplo para não calcular resultados para o mês de fevereiro e seguintes no ano de 2013 se hoje for 14/11/2011
                        If CInt(Ano.Text) < Now.Year Then
                            CalculoOk = True
                        ElseIf CInt(Ano.Text) = Now.Year Then
                            ' In the current year, October is computed only when today is in
                            ' October, November or December.
                            If Now.Month >= 10 Then
                                CalculoOk = True
                            Else
                                CalculoOk = False
                            End If
                        ElseIf CInt(Ano.Text) > Now.Year Then
                            CalculoOk = False
                        End If
                    End If

                    If CalculoOk Then
                        AuxFormula = CStr(Formula.Tag)

                        For Each Item As String In ListIndInfQ
                            If ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                ' OutIndCal of the loaded record replaces the token.
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item).OutIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfAutom
                            If ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item).OutIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfManual
                            If ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item).OutIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfRubrica
                            If ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item).OutIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(0))
                            End If
                        Next

                        ' The October result is evaluated from text rebuilt just for this month.
                        ResultadoFormula = Indicadores.CalcularFormula(AuxFormula)

                        If Not Double.IsPositiveInfinity(ResultadoFormula) Then
                            .Tag = ResultadoFormula
                            .Text = ResultadoFormula.ToDecimal
                        End If
                    End If
                End With

                ' November goes to column 11 and reads NovIndCal.
                With Linha.SubItems(11)
                    .Tag = ""
                    .Text = ""

                    CalculoOk = False
                    If DataIndicador <> Nothing Then
                        'Verifica a data a que se refere o indicador, e só faz a avaliação se a data é igual ou anterior à data de fim do mês
                        If DataIndicador <= New Date(CInt(Ano.Text), 11, Date.DaysInMonth(CInt(Ano.Text), 11)) Then
                            CalculoOk = True
                        End If
                    End If

                    If CalculoOk Then
                        'verificação de possibilidade de calcular consoante a data do ano actual e o mês 
                        'por exemplo para não calcular resultados para o mês de fevereiro e seguintes no ano de 2013 se hoje for 14/11/2011
                        If CInt(Ano.Text) < Now.Year Then
                            CalculoOk = True
                        ElseIf CInt(Ano.Text) = Now.Year Then
                            ' With today in November of Ano, November passes and December stays
                            ' blank.
                            If Now.Month >= 11 Then
                                CalculoOk = True
                            Else
                                CalculoOk = False
                            End If
                        ElseIf CInt(Ano.Text) > Now.Year Then
                            CalculoOk = False
                        End If
                    End If

                    If CalculoOk Then
                        AuxFormula = CStr(Formula.Tag)

                        For Each Item As String In ListIndInfQ
                            If ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                ' NovIndCal is read from the first record with this code.
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item).NovIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfAutom
                            If ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item).NovIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfManual
                            If ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item).NovIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfRubrica
                            If ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item).NovIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(0))
                            End If
                        Next

                        ' Only a result other than positive infinity reaches the November cell.
                        ResultadoFormula = Indicadores.CalcularFormula(AuxFormula)

                        If Not Double.IsPositiveInfinity(ResultadoFormula) Then
                            .Tag = ResultadoFormula
                            .Text = ResultadoFormula.ToDecimal
                        End If
                    End If
                End With

                ' December goes to column 12 and reads DezIndCal.
                With Linha.SubItems(12)
                    .Tag = ""
                    .Text = ""

                    CalculoOk = False
                    If DataIndicador <> Nothing Then
                        'Verifica a data a que se refere o indicador, e só faz a avaliação se a data é igual ou anterior à data de fim do mês
                        If DataIndicador <= New Date(CInt(Ano.Text), 12, Date.DaysInMonth(CInt(Ano.Text), 12)) Then
                            CalculoOk = True
                        End If
                    End If

                    If CalculoOk Then
                        'verificação de possibilidade de calcular consoante a data do ano actual e o mês 
                        'por exemplo para não calcular resultados para o mês de fevereiro e seguintes no ano de 2013 se hoje for 14/11/2011
                        If CInt(Ano.Text) < Now.Year Then
                            CalculoOk = True
                        ElseIf CInt(Ano.Text) = Now.Year Then
                            ' December of the current year is computed only when today is in
                            ' December.
                            If Now.Month >= 12 Then
                                CalculoOk = True
                            Else
                                CalculoOk = False
                            End If
                        ElseIf CInt(Ano.Text) > Now.Year Then
                            CalculoOk = False
                        End If
                    End If

                    If CalculoOk Then
                        AuxFormula = CStr(Formula.Tag)

                        For Each Item As String In ListIndInfQ
                            If ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                ' DezIndCal of the loaded record replaces the token, or 0 for a
                                ' code with no record.
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item).DezIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfAutom
                            If ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item).DezIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfManual
                            If ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item).DezIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(0))
                            End If
                        Next

                        For Each Item As String In ListIndInfRubrica
                            If ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item).DezIndCal))
                            Else
                                AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(0))
                            End If
                        Next

                        ResultadoFormula = Indicadores.CalcularFormula(AuxFormula)

                        If Not Double.IsPositiveInfinity(ResultadoFormula) Then
                            .Tag = ResultadoFormula
                            .Text = ResultadoFormula.ToDecimal
                        End If
                    End If
                End With

                ' The summary step rebuilds TotalAno and NumValores from the twelve month Tags
                ' just written, so blank months are left out. Example: only January to March
                ' filled with 10, 20 and 30 gives TotalAno 60 and NumValores 3.
                CalculoOk = False
                TotalAno = 0
                NumValores = 0
                For i = 1 To 12
                    ' A blank cell holds "" in Tag, which IsNumeric rejects; a Double result is
                    ' accepted.
                    If IsNumeric(Linha.SubItems(i).Tag) Then
                        TotalAno += CDbl(Linha.SubItems(i).Tag)
                        NumValores += 1
                    End If
                Next

                ' CBResultado indices 0 and 1 have a total in column 13. Its formula uses the
                ' TotIndCal fields and does not add up the month cells.
                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Then
                    With Linha.SubItems(13)
                        .Tag = ""
                        .Text = ""

                        CalculoOk = False
                        If DataIndicador <> Nothing Then
                            'Verifica a data a que se refere o indicador, e só faz a avaliação se a data é igual ou anterior à data de fim do mês
                            If DataIndicador <= New Date(CInt(Ano.Text), 12, Date.DaysInMonth(CInt(Ano.Text), 12)) Then
                                CalculoOk = True
                            End If
                        End If

                        If CalculoOk Then
                            AuxFormula = CStr(Formula.Tag)

                            For Each Item As String In ListIndInfQ
                                If ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                    ' TotIndCal is used here; for PAuto and PRub records it may
                                    ' hold TotIndCalLoc.
                                    AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(ListIndArtQ.FirstOrDefault(Function(X) X.CodIndicador = Item).TotIndCal))
                                Else
                                    AuxFormula = AuxFormula.Replace("QArt(" & Item & ")", CStr(0))
                                End If
                            Next

                            For Each Item As String In ListIndInfAutom
                                If ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                    AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(ListIndArtAut.FirstOrDefault(Function(X) X.CodIndicador = Item).TotIndCal))
                                Else
                                    AuxFormula = AuxFormula.Replace("PAuto(" & Item & ")", CStr(0))
                                End If
                            Next

                            For Each Item As String In ListIndInfManual
                                If ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                    AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(ListIndArtMan.FirstOrDefault(Function(X) X.CodIndicador = Item).TotIndCal))
                                Else
                                    AuxFormula = AuxFormula.Replace("PMan(" & Item & ")", CStr(0))
                                End If
                            Next

                            For Each Item As String In ListIndInfRubrica
                                If ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item) IsNot Nothing Then
                                    AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(ListIndArtRub.FirstOrDefault(Function(X) X.CodIndicador = Item).TotIndCal))
                                Else
                                    AuxFormula = AuxFormula.Replace("PRub(" & Item & ")", CStr(0))
                                End If
                            Next

                            ResultadoFormula = Indicadores.CalcularFormula(AuxFormula)

                            If Not Double.IsPositiveInfinity(ResultadoFormula) Then
                                .Tag = ResultadoFormula
                                .Text = ResultadoFormula.ToDecimal
                            End If
                        End If
                    End With
                End If

                ' The average goes to column 14 when the CBResultado index is 0, after the total,
                ' and to column 13 when it is 2, where there is no total. With the example above
                ' it is 60 / 3 = 20.
                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then
                    With Linha.SubItems(If(CBResultado.SelectedIndex = 0, 14, 13))
                        ' If needs one result type, so the Double is boxed with CObj to stand
                        ' beside "". With no numeric month, both Tag and Text are "".
                        .Tag = If(NumValores <> 0, CObj(TotalAno / NumValores), "")
                        .Text = If(NumValores <> 0, (TotalAno / NumValores).ToDecimal, "")
                    End With
                End If
                End Sub)

                ' Second progress step for the row, reported after its cells are set and before
                ' the database update.
                Me.BWIndAno.ReportProgress(CInt((Linha.Index * 2 + 2) * AuxProgr))
                Application.DoEvents()

                'Faz o update do indicador à BD
                Parametros(0).Campo = "CodEntInd" : Parametros(0).Tipo = DbType.String : Parametros(0).Valor = Linha.Tag
                Parametros(1).Campo = "JanAnlInd" : Parametros(1).Tipo = DbType.Double : Parametros(1).Valor = Linha.SubItems(1).Tag
                Parametros(2).Campo = "FevAnlInd" : Parametros(2).Tipo = DbType.Double : Parametros(2).Valor = Linha.SubItems(2).Tag
                Parametros(3).Campo = "MarAnlInd" : Parametros(3).Tipo = DbType.Double : Parametros(3).Valor = Linha.SubItems(3).Tag
                Parametros(4).Campo = "AbrAnlInd" : Parametros(4).Tipo = DbType.Double : Parametros(4).Valor = Linha.SubItems(4).Tag
                Parametros(5).Campo = "MaiAnlInd" : Parametros(5).Tipo = DbType.Double : Parametros(5).Valor = Linha.SubItems(5).Tag
                Parametros(6).Campo = "JunAnlInd" : Parametros(6).Tipo = DbType.Double : Parametros(6).Valor = Linha.SubItems(6).Tag
                Parametros(7).Campo = "JulAnlInd" : Parametros(7).Tipo = DbType.Double : Parametros(7).Valor = Linha.SubItems(7).Tag
                Parametros(8).Campo = "AgoAnlInd" : Parametros(8).Tipo = DbType.Double : Parametros(8).Valor = Linha.SubItems(8).Tag
                Parametros(9).Campo = "SetAnlInd" : Parametros(9).Tipo = DbType.Double : Parametros(9).Valor = Linha.SubItems(9).Tag
                Parametros(10).Campo = "OutAnlInd" : Parametros(10).Tipo = DbType.Double : Parametros(10).Valor = Linha.SubItems(10).Tag
                Parametros(11).Campo = "NovAnlInd" : Parametros(11).Tipo = DbType.Double : Parametros(11).Valor = Linha.SubItems(11).Tag
                Parametros(12).Campo = "DezAnlInd" : Parametros(12).Tipo = DbType.Double : Parametros(12).Valor = Linha.SubItems(12).Tag
                ' The total comes from column 13 only for CBResultado indices 0 and 1. For indices
                ' 2 and 3 it is "", since column 13 then holds the average or is not used.
                Parametros(13).Campo = "TotAnlInd" : Parametros(13).Tipo = DbType.Double : Parametros(13).Valor = If(CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1, Linha.SubItems(13).Tag, "")
                Parametros(14).Campo = "MedAnlInd" : Parametros(14).Tipo = DbType.Double
                ' The average's column depends on the CBResultado index as when it was written: 14
                ' for index 0, 13 for index 2, and "" otherwise.
                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then
                    Parametros(14).Valor = Linha.SubItems(If(CBResultado.SelectedIndex = 0, 14, 13)).Tag
                Else
                    Parametros(14).Valor = ""
                End If
                ' The update matches rows whose UltAnlInd equals CodRegisto. With CBAplica index 0
                ' no entity filter is added, so every row of that register receives this row's
                ' values. Other indices add CodEntInd equal to the row's Tag passed through
                ' Funções.FixString.
                Funções.BDActualizar("AnalisesInd", Parametros, "UltAnlInd = " & CodRegisto & If(CBAplica.SelectedIndex <> 0, " AND CodEntInd = '" & Funções.FixString(CStr(Linha.Tag)) & "'", ""))
            End If

            ' These per-row lists are emptied for every row, Regular or not, so the next row
            ' starts with no records.
            ListIndArtQ.Clear()
            ListIndArtAut.Clear()
            ListIndArtMan.Clear()
            ListIndArtRub.Clear()

            ' Cancellation is seen only here, after a row is finished, so a cancel request takes
            ' effect between rows. Updates already written for earlier rows are not undone.
            If Me.BWIndAno.CancellationPending Then
                e.Cancel = True
                Exit For
            End If

        Next

        ' The code lists are emptied once the loop ends, whether every row was done or the run was
        ' cancelled.
        ListIndInfQ.Clear()
        ListIndInfAutom.Clear()
        ListIndInfManual.Clear()
        ListIndInfRubrica.Clear()

        ' This runs on the window's thread once the loop ends, whether every row was done or the
        ' run was cancelled.
        NaJanela(AddressOf ActualizarValoresListagem)
    End Sub

#End Region


End Class
