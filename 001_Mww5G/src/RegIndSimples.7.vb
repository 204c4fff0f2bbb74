' Computes one formula-based indicator for each regular-font entity in the form's list over five
' consecutive years, adds a total and/or an average, and saves the row on a BackgroundWorker. The
' worker first pulls the QArt, PAuto, PMan and PRub codes out of the formula stored in
' Formula.Tag. For each entity it loads five yearly values per code through Indicadores and
' Funções, then puts each year's values into a fresh copy of the formula and evaluates it. List
' cells are changed inside NaJanela blocks, while the combo boxes and the saved cell Tags are read
' directly from the worker. Per-entity lists are emptied after each save, and
' ActualizarValoresListagem runs on the window thread once the loop ends, whether it finished or
' was cancelled.
Imports ObsaRen
Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs Acção on the window's thread, through Invoke, while the window has a handle; a dialog
    ''' closed during the calculation has none, and Acção then runs on the calling thread.
    ''' </summary>
    Private Sub NaJanela(Acção As MethodInvoker)
        If IsHandleCreated Then Invoke(Acção) Else Acção()
    End Sub

    ''' <summary>
    ''' Fills five consecutive years, a total and an average for each regular-font entity in the
    ''' list, and saves them as one analysis row per entity. Runs on the worker thread, which reads
    ''' the form's controls directly and changes them through NaJanela.
    ''' </summary>
    Private Sub BWInd5Anos_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BWInd5Anos.DoWork

        ' One reference-unit object serves every PMan lookup of every entity and year, so each of
        ' its input fields is set again before each call to CarregarUnidadeReferência.
        Dim Undref As New Functions.UndReferência
        ' Codes found in the formula, one list per token kind; each code appears once per list,
        ' because extracting a code removes all of its occurrences from the working copy.
        Dim QArt, PAuto, PMan, PRub As New List(Of String)
        ' Per-entity year values, one record per code with years 1 to 5 in the Jan to Mai fields;
        ' emptied after each entity is saved.
        Dim QArtAno1 As New List(Of RegIndicador)
        Dim PAutoAno1 As New List(Of RegIndicador)
        Dim PManAno1 As New List(Of RegIndicador)
        Dim PRubAno1 As New List(Of RegIndicador)
        Dim IniArtigo As Integer = 0
        ' Starts as the default Date, which the later "= Nothing" tests treat as no date, leaving
        ' every year cell empty.
        Dim DtaLimite As Date = CDate(Nothing)
        Dim IniVar As Integer = 0
        Dim Contador As Integer = 0
        Dim TotalColunas As Double = 0
        Dim Param(14) As Functions.Param
        Dim CodindAnt As String = String.Empty
        Dim Preenchido As Boolean = False
        Dim ValorTotal As Double = 0
        Dim FormulaTemp As String = String.Empty
        Dim TotLinha As Double = 0
        Dim MedLinha As Double = 0

        ' The handler reads the combo boxes, which stay disabled while it runs, from the worker
        ' thread. Without this, the debugger raises InvalidOperationException on the first read.
        Control.CheckForIllegalCrossThreadCalls = False


        ' Sets the number of progress units: item count minus 2 when both total and average
        ' columns are shown (index 0), minus 1 with one result column (1 or 2), and the full count
        ' with none (3). Any other index leaves it at 0.
        Select Case CBResultado.SelectedIndex
            Case 0
                Contador = LVIndicador.Items.Count - 2
            Case 1
                Contador = LVIndicador.Items.Count - 1
            Case 2
                Contador = LVIndicador.Items.Count - 1
            Case 3
                Contador = LVIndicador.Items.Count
        End Select

        ' Resets the progress bar before any item is processed.
        BWInd5Anos.ReportProgress(0)
        ' The formula text comes from Formula.Tag, not Formula.Text; this copy is consumed by the
        ' extraction loops and is read again from the Tag for each year.
        FormulaTemp = CStr(Formula.Tag)
        ' Each entity reports progress twice, so a step is 100 / (2 × Contador). Example: 10 items
        ' in mode 0 give Contador 8 and steps of 6.25.
        TotalColunas = 1 / Contador * 100 / 2

        ' Extracts each QArt code: the code runs from just after "QArt(" to the next ")". Example:
        ' "QArt(A1)+QArt(B2)/QArt(A1)" yields A1, and the Replace removes both "QArt(A1)" copies,
        ' leaving "+QArt(B2)/", which then yields B2. Each token needs a closing parenthesis;
        ' without one the length passed to Substring is negative.
        Do While FormulaTemp.Contains("QArt(")
            IniVar = FormulaTemp.IndexOf("QArt(")
            CodindAnt = FormulaTemp.Substring(IniVar + 5, FormulaTemp.IndexOf(")", IniVar) - IniVar - 5)
            QArt.Add(CodindAnt)
            FormulaTemp = FormulaTemp.Replace("QArt(" + CodindAnt + ")", "")
        Loop

        ' Same extraction for PAuto tokens, whose prefix is six characters long instead of five.
        Do While FormulaTemp.Contains("PAuto(")
            IniVar = FormulaTemp.IndexOf("PAuto(")
            CodindAnt = FormulaTemp.Substring(IniVar + 6, FormulaTemp.IndexOf(")", IniVar) - IniVar - 6)
            PAuto.Add(CodindAnt)
            FormulaTemp = FormulaTemp.Replace("PAuto(" + CodindAnt + ")", "")
        Loop

        ' Same extraction for PMan tokens.
        Do While FormulaTemp.Contains("PMan(")
            IniVar = FormulaTemp.IndexOf("PMan(")
            CodindAnt = FormulaTemp.Substring(IniVar + 5, FormulaTemp.IndexOf(")", IniVar) - IniVar - 5)
            PMan.Add(CodindAnt)
            FormulaTemp = FormulaTemp.Replace("PMan(" + CodindAnt + ")", "")
        Loop

        ' Same extraction for PRub tokens; once these four loops finish, FormulaTemp is no longer
        ' used until it is reloaded from Formula.Tag for year 1.
        Do While FormulaTemp.Contains("PRub(")
            IniVar = FormulaTemp.IndexOf("PRub(")
            CodindAnt = FormulaTemp.Substring(IniVar + 5, FormulaTemp.IndexOf(")", IniVar) - IniVar - 5)
            PRub.Add(CodindAnt)
            FormulaTemp = FormulaTemp.Replace("PRub(" + CodindAnt + ")", "")
        Loop

        ' Only regular-font items are evaluated. Other items keep their cells and get no analysis
        ' row. The items are listed on the window's thread and the loop goes through that list, so
        ' a sort by a column header during the run moves no item past the loop.
        Dim Itens As ListViewItem() = Nothing
        NaJanela(Sub() Itens = LVIndicador.Items.Cast(Of ListViewItem).ToArray())
        For Each Listitem As ListViewItem In Itens

            If Listitem.Font.Style = FontStyle.Regular Then

                NaJanela(Sub()
                ' Selects the item, scrolls it into view and blanks the five year cells. It also
                ' blanks the result columns the mode uses: mode 0 has the total in column 6 and
                ' the average in 7, modes 1 and 2 use column 6 only, and mode 3 uses neither.
                With Listitem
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
                    If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                        .SubItems(6).Tag = ""
                        .SubItems(6).Text = ""
                    End If
                    If CBResultado.SelectedIndex = 0 Then
                        .SubItems(7).Tag = ""
                        .SubItems(7).Text = ""
                    End If
                End With
                End Sub)

                ' Adds 100 ms per evaluated entity to the run; for example, 50 regular-font
                ' entities add five seconds.
                System.Threading.Thread.Sleep(100)

                For Each CodIndicador As String In QArt
                    Dim RegInd1 As New RegIndicador
                    Dim RegInd2 As New RegIndicador
                    ' Maps the selected entity kind (indices 0 to 6) to the type letter stored on
                    ' both records. Any other index leaves CodTipEntidade unset.
                    Select Case CBAplica.SelectedIndex
                        Case 0
                            RegInd1.CodTipEntidade = "P"
                            RegInd2.CodTipEntidade = "P"
                        Case 1
                            RegInd1.CodTipEntidade = "S"
                            RegInd2.CodTipEntidade = "S"
                        Case 2
                            RegInd1.CodTipEntidade = "O"
                            RegInd2.CodTipEntidade = "O"
                        Case 3
                            RegInd1.CodTipEntidade = "C"
                            RegInd2.CodTipEntidade = "C"
                        Case 4
                            RegInd1.CodTipEntidade = "E"
                            RegInd2.CodTipEntidade = "E"
                        Case 5
                            RegInd1.CodTipEntidade = "M"
                            RegInd2.CodTipEntidade = "M"
                        Case 6
                            RegInd1.CodTipEntidade = "T"
                            RegInd2.CodTipEntidade = "T"
                    End Select

                    RegInd1.CodEntidade = CStr(Listitem.Tag)
                    RegInd2.CodEntidade = CStr(Listitem.Tag)
                    ' RegInd1 collects the results and RegInd2 is the query record. Both carry the
                    ' code exactly as written in the formula, which is what the later substitution
                    ' searches for.
                    RegInd1.CodIndicador = CodIndicador
                    RegInd2.CodIndicador = CodIndicador
                    ' Offsets 0 to 4 give years 1 to 5 counted from the analysis date's year; for
                    ' year Y these are Y to Y+4. IniVar is the same variable used by the parsing
                    ' and summing code.
                    For IniVar = 0 To 4
                        RegInd2.AnoIndCal = DataPeriodoAnalise.AddYears(IniVar).Year
                        ' RegInd2 is replaced by the returned record, so the next year's AnoIndCal
                        ' is set on the object the loader returned.
                        RegInd2 = Indicadores.CarregarValoresArtigos(RegInd2)
                        ' Year offset 0 to 4 goes into the Jan, Fev, Mar, Abr and Mai fields; the
                        ' month-named fields hold years here, not months.
                        Select Case IniVar
                            Case 0
                                RegInd1.JanIndCal = RegInd2.TotIndCal
                            Case 1
                                RegInd1.FevIndCal = RegInd2.TotIndCal
                            Case 2
                                RegInd1.MarIndCal = RegInd2.TotIndCal
                            Case 3
                                RegInd1.AbrIndCal = RegInd2.TotIndCal
                            Case 4
                                RegInd1.MaiIndCal = RegInd2.TotIndCal
                        End Select
                        ' The same RegInd1 reference is added once per year, so five entries point
                        ' to one object. The lookup later takes the first, which holds all five
                        ' years by then.
                        QArtAno1.Add(RegInd1)
                    Next
                Next

                For Each CodIndicador As String In PAuto

                    Dim RegInd1 As New RegIndicador
                    Dim RegInd2 As New RegIndicador

                    Select Case CBAplica.SelectedIndex
                        Case 0
                            RegInd1.CodTipEntidade = "P"
                            RegInd2.CodTipEntidade = "P"
                        Case 1
                            RegInd1.CodTipEntidade = "S"
                            RegInd2.CodTipEntidade = "S"
                        Case 2
                            RegInd1.CodTipEntidade = "O"
                            RegInd2.CodTipEntidade = "O"
                        Case 3
                            RegInd1.CodTipEntidade = "C"
                            RegInd2.CodTipEntidade = "C"
                        Case 4
                            RegInd1.CodTipEntidade = "E"
                            RegInd2.CodTipEntidade = "E"
                        Case 5
                            RegInd1.CodTipEntidade = "M"
                            RegInd2.CodTipEntidade = "M"
                        Case 6
                            RegInd1.CodTipEntidade = "T"
                            RegInd2.CodTipEntidade = "T"
                    End Select

                    RegInd1.CodEntidade = CStr(Listitem.Tag)
                    RegInd2.CodEntidade = CStr(Listitem.Tag)
                    ' PAuto codes are converted with the formula's language before loading, so the
                    ' record is queried under the converted code.
                    RegInd1.CodIndicador = Indicadores.ConverterParamAutoIndicador(IdiomaFormula, CodIndicador)
                    RegInd2.CodIndicador = RegInd1.CodIndicador
                    For IniVar = 0 To 4
                        RegInd2.AnoIndCal = DataPeriodoAnalise.AddYears(IniVar).Year
                        RegInd2 = Indicadores.CarregarValoresParamAuto(RegInd2)
                        ' For converted codes starting with "C", the local-currency total replaces
                        ' TotIndCal when a local currency is set and differs from the global one.
                        ' If MoedaLocal is empty or equal to MoedaGlobal, TotIndCal is kept.
                        If RegInd1.CodIndicador.StartsWith("C") = True Then

                            If Principal.MoedaLocal <> "" Then

                                If Principal.MoedaLocal <> Principal.MoedaGlobal Then

                                    RegInd2.TotIndCal = RegInd2.TotIndCalLoc

                                End If

                            End If

                        End If
                        Select Case IniVar
                            Case 0
                                RegInd1.JanIndCal = RegInd2.TotIndCal
                            Case 1
                                RegInd1.FevIndCal = RegInd2.TotIndCal
                            Case 2
                                RegInd1.MarIndCal = RegInd2.TotIndCal
                            Case 3
                                RegInd1.AbrIndCal = RegInd2.TotIndCal
                            Case 4
                                RegInd1.MaiIndCal = RegInd2.TotIndCal
                        End Select

                        PAutoAno1.Add(RegInd1)
                    Next
                    ' Restores the code as written in the formula. The substitution lookup
                    ' searches PAutoAno1 by that code, so with the converted code left in place
                    ' the token would be replaced by "0".
                    RegInd1.CodIndicador = CodIndicador

                Next

                For Each CodIndicador As String In PMan

                    Dim RegInd1 As New RegIndicador

                    ' Each PMan code gets one record, whose type, entity and code fields are set
                    ' again on every year pass together with the shared reference-unit object.
                    For IniVar = 0 To 4
                        Undref.Ano = DataPeriodoAnalise.AddYears(IniVar).Year
                        Select Case CBAplica.SelectedIndex
                            Case 0
                                Undref.TipoEntidade = "P"
                                RegInd1.CodTipEntidade = "P"
                            Case 1
                                Undref.TipoEntidade = "S"
                                RegInd1.CodTipEntidade = "S"
                            Case 2
                                Undref.TipoEntidade = "O"
                                RegInd1.CodTipEntidade = "O"
                            Case 3
                                Undref.TipoEntidade = "C"
                                RegInd1.CodTipEntidade = "C"
                            Case 4
                                Undref.TipoEntidade = "E"
                                RegInd1.CodTipEntidade = "E"
                            Case 5
                                Undref.TipoEntidade = "M"
                                RegInd1.CodTipEntidade = "M"
                            Case 6
                                Undref.TipoEntidade = "T"
                                RegInd1.CodTipEntidade = "T"
                        End Select

                        RegInd1.CodEntidade = CStr(Listitem.Tag)
                        RegInd1.CodIndicador = CodIndicador


                        Undref.Entidade = CStr(Listitem.Tag)
                        ' CodUnidade is set again on each pass because the check below reads it
                        ' after the call; a value left by an earlier call must not carry over to
                        ' this lookup.
                        Undref.CodUnidade = CodIndicador

                        Funções.CarregarUnidadeReferência(Undref)

                        ' The year slot is filled only when CodUnidade is still non-empty after
                        ' the load; otherwise that slot is left as it was on the new record.
                        If Undref.CodUnidade <> "" Then
                            Select Case IniVar
                                Case 0
                                    RegInd1.JanIndCal = Undref.Total
                                Case 1
                                    RegInd1.FevIndCal = Undref.Total
                                Case 2
                                    RegInd1.MarIndCal = Undref.Total
                                Case 3
                                    RegInd1.AbrIndCal = Undref.Total
                                Case 4
                                    RegInd1.MaiIndCal = Undref.Total
                            End Select

                        End If

                        ' Same as for QArt: one object is added five times, and the first match
                        ' holds every year.
                        PManAno1.Add(RegInd1)

                    Next

                Next

                For Each CodIndicador As String In PRub

                    Dim RegInd1 As New RegIndicador
                    Dim RegInd2 As New RegIndicador
                    Select Case CBAplica.SelectedIndex
                        Case 0
                            RegInd1.CodTipEntidade = "P"
                            RegInd2.CodTipEntidade = "P"
                        Case 1
                            RegInd1.CodTipEntidade = "S"
                            RegInd2.CodTipEntidade = "S"
                        Case 2
                            RegInd1.CodTipEntidade = "O"
                            RegInd2.CodTipEntidade = "O"
                        Case 3
                            RegInd1.CodTipEntidade = "C"
                            RegInd2.CodTipEntidade = "C"
                        Case 4
                            RegInd1.CodTipEntidade = "E"
                            RegInd2.CodTipEntidade = "E"
                        Case 5
                            RegInd1.CodTipEntidade = "M"
                            RegInd2.CodTipEntidade = "M"
                        Case 6
                            RegInd1.CodTipEntidade = "T"
                            RegInd2.CodTipEntidade = "T"
                    End Select

                    RegInd1.CodEntidade = CStr(Listitem.Tag)
                    RegInd2.CodEntidade = CStr(Listitem.Tag)
                    RegInd1.CodIndicador = CodIndicador
                    RegInd2.CodIndicador = CodIndicador

                    For IniVar = 0 To 4
                        RegInd2.AnoIndCal = DataPeriodoAnalise.AddYears(IniVar).Year
                        RegInd2 = Indicadores.CarregarValoresRubricas(RegInd2)
                        ' Unlike PAuto, the local-currency total is used for every PRub code
                        ' whenever a local currency is set and differs from the global one,
                        ' whatever the code's first letter.
                        If Principal.MoedaLocal <> "" Then

                            If Principal.MoedaLocal <> Principal.MoedaGlobal Then

                                RegInd2.TotIndCal = RegInd2.TotIndCalLoc

                            End If

                        End If
                        Select Case IniVar
                            Case 0
                                RegInd1.JanIndCal = RegInd2.TotIndCal
                            Case 1
                                RegInd1.FevIndCal = RegInd2.TotIndCal
                            Case 2
                                RegInd1.MarIndCal = RegInd2.TotIndCal
                            Case 3
                                RegInd1.AbrIndCal = RegInd2.TotIndCal
                            Case 4
                                RegInd1.MaiIndCal = RegInd2.TotIndCal
                        End Select
                        ' Same single-object, five-entry pattern as the other lists.
                        PRubAno1.Add(RegInd1)
                    Next

                Next

                ' First progress step for this entity, (2·Index + 1) × step. Index is the item's
                ' current position in the list, counting non-regular items too. Example: step 6.25
                ' and Index 3 give 43.
                BWInd5Anos.ReportProgress(CInt(((Listitem.Index * 2) + 1) * TotalColunas))
                Application.DoEvents()

                ' The cutoff date for years: entity kinds 0, 1, 3 and 4 use the analysis date, and
                ' kind 2 uses the entity's own date from DataObjeto. Kinds 5 and 6 leave DtaLimite
                ' at its default date, so all five year cells stay empty for them.
                Select Case CBAplica.SelectedIndex
                    Case 0
                        DtaLimite = DataPeriodoAnalise
                    Case 1
                        DtaLimite = DataPeriodoAnalise
                    Case 2
                        DtaLimite = DataObjeto(CStr(Listitem.Tag))
                    Case 3
                        DtaLimite = DataPeriodoAnalise
                    Case 4
                        DtaLimite = DataPeriodoAnalise
                End Select

                IniArtigo = 0

                ' Everything from here to the result columns runs on the window thread, and the
                ' lambda writes the shared locals Preenchido, FormulaTemp and ValorTotal directly.
                NaJanela(Sub()
                'Verificar o Ano 1
                With Listitem
                    .SubItems(1).Tag = ""
                    .SubItems(1).Text = ""
                End With

                Preenchido = False

                ' A default date means "no date": year 1 stays blank and no formula is evaluated.
                If DtaLimite = Nothing Then
                Else
                    ' Year 1 is computed only when the cutoff falls on or before the end of the
                    ' analysis year. With kind 2 and an entity date in year Y+2, years 1 and 2
                    ' stay blank and years 3 to 5 are computed; with the analysis date itself, all
                    ' five are computed.
                    If DtaLimite <= New Date(DataPeriodoAnalise.AddYears(0).Year, 12, 31) Then
                        Preenchido = True
                    End If
                End If

                If Preenchido = True Then

                    IniArtigo += 1

                    ' A fresh copy of the formula is needed for each year because the
                    ' substitutions below consume its tokens.
                    FormulaTemp = CStr(Formula.Tag)

                    For Each QArtigo As String In QArt

                        'Mostrar na Opção QART(?)
                        '* Quantidade de Artigos Existente no Ano 1
                        If QArtAno1.FirstOrDefault(Function(A1 As RegIndicador) A1.CodIndicador = QArtigo) IsNot Nothing Then
                            ' Each token is replaced by the year-1 value of the first record whose
                            ' code matches; a code with no record becomes "0".
                            FormulaTemp = FormulaTemp.Replace("QArt(" + QArtigo + ")", CStr(QArtAno1.FirstOrDefault(Function(A1 As RegIndicador) A1.CodIndicador = QArtigo).JanIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("QArt(" + QArtigo + ")", "0")
                        End If

                    Next

                    For Each IndiAuto As String In PAuto

                        'Mostrar na Opção PAUTO(?)
                        '* Soma do Total de Indicadores Automáticos
                        If PAutoAno1.FirstOrDefault(Function(Artigo As RegIndicador) Artigo.CodIndicador = IndiAuto) IsNot Nothing Then
                            FormulaTemp = FormulaTemp.Replace("PAuto(" + IndiAuto + ")", CStr(PAutoAno1.FirstOrDefault(Function(Artigo As RegIndicador) Artigo.CodIndicador = IndiAuto).JanIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("PAuto(" + IndiAuto + ")", "0")
                        End If

                    Next

                    For Each IndiMan As String In PMan

                        'Mostrar na Opção PMANPMAN(?)
                        '* Soma do Total do Parametro Manual Correspondente ao Indicador Calculado
                        If PManAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan) IsNot Nothing Then
                            FormulaTemp = FormulaTemp.Replace("PMan(" + IndiMan + ")", CStr(PManAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan).JanIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("PMan(" + IndiMan + ")", "0")
                        End If

                    Next

                    For Each IndiMan As String In PRub

                        'Mostrar na Opção PRUBPRUB(?)
                        If PRubAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan) IsNot Nothing Then
                            FormulaTemp = FormulaTemp.Replace("PRub(" + IndiMan + ")", CStr(PRubAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan).JanIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("PRub(" + IndiMan + ")", "0")
                        End If

                    Next

                    ' The expanded formula now holds only numbers, and CalcularFormula evaluates
                    ' it for year 1.
                    ValorTotal = Indicadores.CalcularFormula(FormulaTemp)

                    ' Only positive infinity is rejected; the cell then keeps the empty Tag and
                    ' Text set above and counts as unfilled in the total and average.
                    If Not Double.IsPositiveInfinity(ValorTotal) Then

                        With Listitem
                            ' The Tag keeps the raw Double, which the total, the average and the
                            ' saved row read; the Text shows it through ToDecimal.
                            .SubItems(1).Tag = ValorTotal
                            .SubItems(1).Text = ValorTotal.ToDecimal
                        End With


                    End If

                End If

                'Verificar o Ano 2
                With Listitem
                    ' Year 2 repeats year 1 with the FevIndCal slot, and the cutoff moves to the
                    ' end of the following year.
                    .SubItems(2).Tag = ""
                    .SubItems(2).Text = ""
                End With

                Preenchido = False

                If DtaLimite = Nothing Then
                Else
                    ' The cutoff is the end of the analysis year plus one; a later cutoff leaves
                    ' year 2 blank.
                    If DtaLimite <= New Date(DataPeriodoAnalise.AddYears(1).Year, 12, 31) Then
                        Preenchido = True
                    End If
                End If


                If Preenchido = True Then

                    IniArtigo += 1

                    FormulaTemp = CStr(Formula.Tag)

                    For Each QArtigo As String In QArt

                        'Mostrar na Opção QART(?)
                        '* Quantidade de Artigos Existente no Ano 2
                        If QArtAno1.FirstOrDefault(Function(A1 As RegIndicador) A1.CodIndicador = QArtigo) IsNot Nothing Then
                            ' Uses the year-2 field of the same first-matching record as year 1.
                            FormulaTemp = FormulaTemp.Replace("QArt(" + QArtigo + ")", CStr(QArtAno1.FirstOrDefault(Function(A1 As RegIndicador) A1.CodIndicador = QArtigo).FevIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("QArt(" + QArtigo + ")", "0")
                        End If

                    Next

                    For Each IndiAuto As String In PAuto

                        'Mostrar na Opção PAUTO(?)
                        '* Soma do Total de Indicadores Automáticos
                        If PAutoAno1.FirstOrDefault(Function(Artigo As RegIndicador) Artigo.CodIndicador = IndiAuto) IsNot Nothing Then
                            FormulaTemp = FormulaTemp.Replace("PAuto(" + IndiAuto + ")", CStr(PAutoAno1.FirstOrDefault(Function(Artigo As RegIndicador) Artigo.CodIndicador = IndiAuto).FevIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("PAuto(" + IndiAuto + ")", "0")
                        End If

                    Next

                    For Each IndiMan As String In PMan

                        'Mostrar na Opção PMANPMAN(?)
                        '* Soma do Total do Parametro Manual Correspondente ao Indicador Calculado
                        If PManAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan) IsNot Nothing Then
                            FormulaTemp = FormulaTemp.Replace("PMan(" + IndiMan + ")", CStr(PManAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan).FevIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("PMan(" + IndiMan + ")", "0")
                        End If

                    Next

                    For Each IndiMan As String In PRub

                        'Mostrar na Opção PRUBPRUB(?)
                        If PRubAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan) IsNot Nothing Then
                            FormulaTemp = FormulaTemp.Replace("PRub(" + IndiMan + ")", CStr(PRubAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan).FevIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("PRub(" + IndiMan + ")", "0")
                        End If

                    Next

                    ' Same evaluation as year 1, now with year-2 values.
                    ValorTotal = Indicadores.CalcularFormula(FormulaTemp)

                    If Not Double.IsPositiveInfinity(ValorTotal) Then

                        With Listitem
                            .SubItems(2).Tag = ValorTotal
                            .SubItems(2).Text = ValorTotal.ToDecimal
                        End With

                    End If

                End If

                'Verificar o Ano 3
                With Listitem
                    ' Year 3 uses MarIndCal, and the cutoff is the end of the analysis year plus
                    ' two.
                    .SubItems(3).Tag = ""
                    .SubItems(3).Text = ""
                End With

                Preenchido = False

                If DtaLimite = Nothing Then
                Else
                    If DtaLimite <= New Date(DataPeriodoAnalise.AddYears(2).Year, 12, 31) Then
                        Preenchido = True
                    End If
                End If


                If Preenchido = True Then

                    IniArtigo += 1

                    FormulaTemp = CStr(Formula.Tag)

                    For Each QArtigo As String In QArt

                        'Mostrar na Opção QART(?)
                        '* Quantidade de Artigos Existente no Ano 3
                        If QArtAno1.FirstOrDefault(Function(A1 As RegIndicador) A1.CodIndicador = QArtigo) IsNot Nothing Then
                            ' Year-3 values come from the Mar fields of the records filled in the
                            ' loading loops.
                            FormulaTemp = FormulaTemp.Replace("QArt(" + QArtigo + ")", CStr(QArtAno1.FirstOrDefault(Function(A1 As RegIndicador) A1.CodIndicador = QArtigo).MarIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("QArt(" + QArtigo + ")", "0")
                        End If

                    Next

                    For Each IndiAuto As String In PAuto

                        'Mostrar na Opção PAUTO(?)
                        '* Soma do Total de Indicadores Automáticos
                        If PAutoAno1.FirstOrDefault(Function(Artigo As RegIndicador) Artigo.CodIndicador = IndiAuto) IsNot Nothing Then
                            FormulaTemp = FormulaTemp.Replace("PAuto(" + IndiAuto + ")", CStr(PAutoAno1.FirstOrDefault(Function(Artigo As RegIndicador) Artigo.CodIndicador = IndiAuto).MarIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("PAuto(" + IndiAuto + ")", "0")
                        End If

                    Next

                    For Each IndiMan As String In PMan

                        'Mostrar na Opção PMANPMAN(?)
                        '* Soma do Total do Parametro Manual Correspondente ao Indicador Calculado
                        If PManAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan) IsNot Nothing Then
                            FormulaTemp = FormulaTemp.Replace("PMan(" + IndiMan + ")", CStr(PManAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan).MarIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("PMan(" + IndiMan + ")", "0")
                        End If

                    Next

                    For Each IndiMan As String In PRub

                        'Mostrar na Opção PRUBPRUB(?)
                        If PRubAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan) IsNot Nothing Then
                            FormulaTemp = FormulaTemp.Replace("PRub(" + IndiMan + ")", CStr(PRubAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan).MarIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("PRub(" + IndiMan + ")", "0")
                        End If

                    Next

                    ' Same rule as before: a positive-infinity result leaves the year-3 cell
                    ' blank.
                    ValorTotal = Indicadores.CalcularFormula(FormulaTemp)

                    If Not Double.IsPositiveInfinity(ValorTotal) Then

                        With Listitem
                            .SubItems(3).Tag = ValorTotal
                            .SubItems(3).Text = ValorTotal.ToDecimal
                        End With

                    End If

                End If

                'Verificar o Ano 4
                With Listitem
                    ' Year 4 uses AbrIndCal, and the cutoff is the end of the analysis year plus
                    ' three.
                    .SubItems(4).Tag = ""
                    .SubItems(4).Text = ""
                End With

                Preenchido = False

                If DtaLimite = Nothing Then
                Else
                    If DtaLimite <= New Date(DataPeriodoAnalise.AddYears(3).Year, 12, 31) Then
                        Preenchido = True
                    End If
                End If


                If Preenchido = True Then

                    IniArtigo += 1

                    FormulaTemp = CStr(Formula.Tag)

                    For Each QArtigo As String In QArt

                        'Mostrar na Opção QART(?)
                        '* Quantidade de Artigos Existente no Ano 4
                        If QArtAno1.FirstOrDefault(Function(A1 As RegIndicador) A1.CodIndicador = QArtigo) IsNot Nothing Then
                            ' Year-4 values come from the Abr fields.
                            FormulaTemp = FormulaTemp.Replace("QArt(" + QArtigo + ")", CStr(QArtAno1.FirstOrDefault(Function(A1 As RegIndicador) A1.CodIndicador = QArtigo).AbrIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("QArt(" + QArtigo + ")", "0")
                        End If

                    Next

                    For Each IndiAuto As String In PAuto

                        'Mostrar na Opção PAUTO(?)
                        '* Soma do Total de Indicadores Automáticos
                        If PAutoAno1.FirstOrDefault(Function(Artigo As RegIndicador) Artigo.CodIndicador = IndiAuto) IsNot Nothing Then
                            FormulaTemp = FormulaTemp.Replace("PAuto(" + IndiAuto + ")", CStr(PAutoAno1.FirstOrDefault(Function(Artigo As RegIndicador) Artigo.CodIndicador = IndiAuto).AbrIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("PAuto(" + IndiAuto + ")", "0")
                        End If

                    Next

                    For Each IndiMan As String In PMan

                        'Mostrar na Opção PMANPMAN(?)
                        '* Soma do Total do Parametro Manual Correspondente ao Indicador Calculado
                        If PManAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan) IsNot Nothing Then
                            FormulaTemp = FormulaTemp.Replace("PMan(" + IndiMan + ")", CStr(PManAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan).AbrIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("PMan(" + IndiMan + ")", "0")
                        End If

                    Next

                    For Each IndiMan As String In PRub

                        'Mostrar na Opção PRUBPRUB(?)
                        If PRubAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan) IsNot Nothing Then
                            FormulaTemp = FormulaTemp.Replace("PRub(" + IndiMan + ")", CStr(PRubAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan).AbrIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("PRub(" + IndiMan + ")", "0")
                        End If

                    Next

                    ' A positive-infinity result leaves the year-4 cell blank.
                    ValorTotal = Indicadores.CalcularFormula(FormulaTemp)

                    If Not Double.IsPositiveInfinity(ValorTotal) Then

                        With Listitem
                            .SubItems(4).Tag = ValorTotal
                            .SubItems(4).Text = ValorTotal.ToDecimal
                        End With

                    End If

                End If

                'Verificar o Ano 5
                With Listitem
                    ' Year 5 uses MaiIndCal, and the cutoff is the end of the analysis year plus
                    ' four.
                    .SubItems(5).Tag = ""
                    .SubItems(5).Text = ""
                End With

                Preenchido = False

                If DtaLimite = Nothing Then
                Else
                    If DtaLimite <= New Date(DataPeriodoAnalise.AddYears(4).Year, 12, 31) Then
                        Preenchido = True
                    End If
                End If


                If Preenchido = True Then

                    IniArtigo += 1

                    FormulaTemp = CStr(Formula.Tag)

                    For Each QArtigo As String In QArt

                        'Mostrar na Opção QART(?)
                        '* Quantidade de Artigos Existente no Ano 5
                        If QArtAno1.FirstOrDefault(Function(A1 As RegIndicador) A1.CodIndicador = QArtigo) IsNot Nothing Then
                            ' Year-5 values come from the Mai fields.
                            FormulaTemp = FormulaTemp.Replace("QArt(" + QArtigo + ")", CStr(QArtAno1.FirstOrDefault(Function(A1 As RegIndicador) A1.CodIndicador = QArtigo).MaiIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("QArt(" + QArtigo + ")", "0")
                        End If

                    Next

                    For Each IndiAuto As String In PAuto

                        'Mostrar na Opção PAUTO(?)
                        '* Soma do Total de Indicadores Automáticos
                        If PAutoAno1.FirstOrDefault(Function(Artigo As RegIndicador) Artigo.CodIndicador = IndiAuto) IsNot Nothing Then
                            FormulaTemp = FormulaTemp.Replace("PAuto(" + IndiAuto + ")", CStr(PAutoAno1.FirstOrDefault(Function(Artigo As RegIndicador) Artigo.CodIndicador = IndiAuto).MaiIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("PAuto(" + IndiAuto + ")", "0")
                        End If

                    Next

                    For Each IndiMan As String In PMan

                        'Mostrar na Opção PMANPMAN(?)
                        '* Soma do Total do Parametro Manual Correspondente ao Indicador Calculado
                        If PManAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan) IsNot Nothing Then
                            FormulaTemp = FormulaTemp.Replace("PMan(" + IndiMan + ")", CStr(PManAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan).MaiIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("PMan(" + IndiMan + ")", "0")
                        End If

                    Next

                    For Each IndiMan As String In PRub

                        'Mostrar na Opção PRUBPRUB(?)
                        If PRubAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan) IsNot Nothing Then
                            FormulaTemp = FormulaTemp.Replace("PRub(" + IndiMan + ")", CStr(PRubAno1.FirstOrDefault(Function(Regis As RegIndicador) Regis.CodIndicador = IndiMan).MaiIndCal))
                        Else
                            FormulaTemp = FormulaTemp.Replace("PRub(" + IndiMan + ")", "0")
                        End If

                    Next

                    ' The last evaluation for this entity; next come the row total and the average
                    ' over the year cells just written.
                    ValorTotal = Indicadores.CalcularFormula(FormulaTemp)

                    If Not Double.IsPositiveInfinity(ValorTotal) Then

                        With Listitem
                            .SubItems(5).Tag = ValorTotal
                            .SubItems(5).Text = ValorTotal.ToDecimal
                        End With

                    End If

                End If

                ' Sums the numeric Tags of cells 1 to 5 and counts them; blank cells hold "" and
                ' are skipped. Example: 10, blank, 20, 30, blank give a total of 60 over 3 years
                ' and an average of 20.
                Preenchido = False
                TotLinha = 0
                MedLinha = 0
                IniVar = 1

                Do While IniVar <= 5
                    If IsNumeric(Listitem.SubItems(IniVar).Tag) Then
                        TotLinha += CDbl(Listitem.SubItems(IniVar).Tag)
                        MedLinha += 1
                    End If
                    IniVar += 1
                Loop


                ' Modes 0 and 1 write the total to column 6. A total of exactly zero is shown and
                ' stored as empty, even when years are filled, e.g. 5 and −5.
                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Then
                    With Listitem
                        .SubItems(6).Tag = If(TotLinha <> 0, CObj(TotLinha), "")
                        .SubItems(6).Text = If(TotLinha <> 0, TotLinha.ToDecimal, "")
                    End With
                End If

                ' Modes 0 and 2 write the average, to column 7 in mode 0 and column 6 in mode 2.
                ' With no filled year the cell is empty rather than 0/0; with 5 and −5 it shows 0.
                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then
                    With Listitem
                        .SubItems(If(CBResultado.SelectedIndex = 0, 7, 6)).Tag = If(MedLinha <> 0, CObj(TotLinha / MedLinha), "")
                        .SubItems(If(CBResultado.SelectedIndex = 0, 7, 6)).Text = If(MedLinha <> 0, (TotLinha / MedLinha).ToDecimal, "")
                    End With
                End If
                End Sub)

                ' Second progress step for this entity, (2·Index + 2) × step, reported after its
                ' cells are filled.
                BWInd5Anos.ReportProgress(CInt(((Listitem.Index * 2) + 2) * TotalColunas))
                Application.DoEvents()


                '--------------------------------------------------------------
                'Inserir Análise

                Param(0).Campo = "CodEntInd"
                ' The 15 parameters are set field by field for each entity, in the same slots each
                ' time: the entity, years 1 to 5 from the cell Tags, empty strings for the seven
                ' remaining month slots, then total and average.
                Param(0).Tipo = DbType.String
                Param(0).Valor = Listitem.Tag
                Param(1).Campo = "JanAnlInd"
                Param(1).Tipo = DbType.Double
                Param(1).Valor = Listitem.SubItems(1).Tag
                Param(2).Campo = "FevAnlInd"
                Param(2).Tipo = DbType.Double
                Param(2).Valor = Listitem.SubItems(2).Tag
                Param(3).Campo = "MarAnlInd"
                Param(3).Tipo = DbType.Double
                Param(3).Valor = Listitem.SubItems(3).Tag
                Param(4).Campo = "AbrAnlInd"
                Param(4).Tipo = DbType.Double
                Param(4).Valor = Listitem.SubItems(4).Tag
                Param(5).Campo = "MaiAnlInd"
                Param(5).Tipo = DbType.Double
                Param(5).Valor = Listitem.SubItems(5).Tag
                ' The Jun to Dez fields get no value in a five-year analysis and are sent as empty
                ' strings.
                Param(6).Campo = "JunAnlInd"
                Param(6).Tipo = DbType.Double
                Param(6).Valor = ""
                Param(7).Campo = "JulAnlInd"
                Param(7).Tipo = DbType.Double
                Param(7).Valor = ""
                Param(8).Campo = "AgoAnlInd"
                Param(8).Tipo = DbType.Double
                Param(8).Valor = ""
                Param(9).Campo = "SetAnlInd"
                Param(9).Tipo = DbType.Double
                Param(9).Valor = ""
                Param(10).Campo = "OutAnlInd"
                Param(10).Tipo = DbType.Double
                Param(10).Valor = ""
                Param(11).Campo = "NovAnlInd"
                Param(11).Tipo = DbType.Double
                Param(11).Valor = ""
                Param(12).Campo = "DezAnlInd"
                Param(12).Tipo = DbType.Double
                Param(12).Valor = ""
                Param(13).Campo = "TotAnlInd"
                Param(13).Tipo = DbType.Double
                ' The total comes from column 6 only in modes 0 and 1; in mode 2 that column holds
                ' the average, so the total is sent empty.
                Param(13).Valor = If(CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1, Listitem.SubItems(6).Tag, "")
                Param(14).Campo = "MedAnlInd"
                Param(14).Tipo = DbType.Double
                ' The average column follows the display layout: column 7 in mode 0, column 6 in
                ' mode 2, empty otherwise.
                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then
                    Param(14).Valor = Listitem.SubItems(If(CBResultado.SelectedIndex = 0, 7, 6)).Tag
                Else
                    Param(14).Valor = ""
                End If

                ' The condition selects the rows of analysis CodRegisto. For entity kinds other
                ' than index 0 it also matches CodEntInd, with the entity code passed through
                ' FixString before being quoted. With index 0 the condition names no entity, so
                ' every row of that analysis receives this entity's values.
                Funções.BDActualizar("AnalisesInd", Param, "UltAnlInd = " + CStr(CodRegisto) + If(CBAplica.SelectedIndex <> 0, " AND CodEntInd = '" + Funções.FixString(CStr(Listitem.Tag)) + "'", ""))

                ' The lookups take the first matching record, so these lists must be emptied here.
                ' Otherwise the next entity would be matched against this entity's records, which
                ' come first in the list.
                QArtAno1.Clear()
                PAutoAno1.Clear()
                PManAno1.Clear()
                PRubAno1.Clear()

                ' Cancellation is checked only after an evaluated entity has been saved, so the
                ' entity in progress always finishes and non-regular items never reach this check.
                If BWInd5Anos.CancellationPending Then
                    e.Cancel = True
                    Exit For
                End If

            End If
        Next

        ' Empties the code lists once the loop ends; this runs after a cancellation as well, since
        ' Exit For leads here.
        QArt.Clear()
        PAuto.Clear()
        PMan.Clear()
        PRub.Clear()

        ' Refreshes the listing on the window thread after the loop ends, whether it finished or
        ' was cancelled.
        NaJanela(AddressOf ActualizarValoresListagem)

    End Sub

End Class
