' Runs on a background worker and recomputes, for each list item drawn in regular font, twelve
' monthly values of an indicator formula over a twelve-month window that starts at
' DataPeriodoAnalise. It also computes a total and an average, chosen by CBResultado, and passes
' each item's fifteen values to BDActualizar for the AnalisesInd table. First the formula in
' Me.Formula.Tag is scanned into four code lists, one per term kind: QArt, PAuto, PMan and PRub.
' For each item, every code's values are then loaded for year Y, and for year Y + 1 unless the
' window starts in January. They are shifted so that slots Jan to Dez hold window months 1 to 12.
' Each month then rebuilds the formula from the tag, replaces every term with its slot value and
' passes the text to CalcularFormula, but only when the item's reference date is on or before that
' month's end. The per-item value lists are filled before the cell-writing lambda runs and are
' emptied after each save, while the code lists last until the loop ends.
Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.Funções
Imports ObsaRen.Indicadores
Imports ObsaRen.Principal

Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles BWInd12Meses.DoWork, so it runs on the worker's thread once the worker is started.
    ''' It never sets e.Result. Its output is the Text and Tag of each processed item's subitems,
    ''' plus one database update per item. The only use of e is to set e.Cancel when
    ''' CancellationPending is found. That check runs only after an item has been fully saved, so a
    ''' cancelled run still leaves the item in progress written, and every item before it saved.
    ''' </summary>
    Private Sub BWInd12Meses_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BWInd12Meses.DoWork

        ' These lists hold the distinct codes of each term kind, in order of first appearance in
        ' the formula.
        Dim ListaQArt As New List(Of String)
        Dim ListaParamAuto As New List(Of String)
        Dim ListaParamMan As New List(Of String)
        Dim ListaRubricas As New List(Of String)

        ' These lists hold one record per code, for the current item only; they are emptied after
        ' each save.
        Dim ListaValQArt As New List(Of RegIndicador)
        ' Each per-item list receives exactly one RegIndicador per code in the matching code list,
        ' in the same order, because every pass of the code loops below ends with one Add.
        ' ListaValParamMan's records are filled from RegUnidade fields rather than from a load
        ' that hands back a record. They still have the same shape, so the month lookups treat all
        ' four lists alike.
        Dim ListaValParamAuto As New List(Of RegIndicador)
        Dim ListaValParamMan As New List(Of RegIndicador)
        Dim ListaValRubricas As New List(Of RegIndicador)

        ' RegUnidade is created once and reused for every manual parameter of every item.
        Dim RegUnidade As New UndReferência

        ' DataAux is the item's reference date for the month checks. Every check first compares it
        ' with Nothing, which for a Date is its default value. An item whose date stays at the
        ' default therefore leaves all twelve month cells and the total blank, though the average
        ' cell is still written as "".
        Dim DataAux As Date = Nothing
        ' Cont and Cont2 are reused for unrelated jobs. During parsing, Cont holds the index of
        ' the token being cut out. In the average step inside the cell lambda, Cont counts the
        ' numeric month cells and Cont2 walks column indexes 1 to 12. A VB lambda captures the
        ' variable itself, not a copy, so what the lambda leaves in them is visible to the method
        ' afterwards.
        Dim Cont As Integer = 0
        Dim Cont2 As Integer = 0
        Dim TotalLinhas As Integer = 0
        ' Media is the running sum of the current item's numeric month cells. It is reset to 0
        ' before each sum and then divided by Cont to give the average. Example: cells 10, blank
        ' and 20 leave Media at 30 and Cont at 2, so the average is 15.
        Dim Media As Double = 0
        ' DadosParam(14) declares 15 entries, indexes 0 to 14, one per saved field.
        Dim DadosParam(14) As Param
        ' CodRegAux receives each code cut out of the formula during parsing. It is then rebuilt
        ' into the full token, such as "PMan(" & code & ")", so that Replace removes exactly that
        ' token and nothing around it.
        Dim CodRegAux As String = String.Empty
        Dim DataOK As Boolean = False
        ' ValorCalc takes each result of CalcularFormula as a Double. It is checked against
        ' positive infinity before it is written. When the check fails, the cell keeps the "" it
        ' was given just before the month's test, so no value from the previous month can appear
        ' in it.
        Dim ValorCalc As Double = 0
        ' The local Formula hides the form's member of the same name, so the source text is always
        ' read as Me.Formula.Tag. The local is used up in two ways: the parsing loops strip tokens
        ' from it until none remain, and each month then reloads it from the tag before putting in
        ' values.
        Dim Formula As String = String.Empty
        Dim Percentagem As Double = 0
        ' PercentAux is half of one item's share of the progress bar. With TotalLinhas 8 it is 100
        ' / 8 / 2 = 6.25, so item index 2 reports 31.25 after loading its terms and 37.5 after its
        ' cells are written. ReportProgress takes an Integer, and VB's implicit conversion rounds
        ' halves to the even number. The two reports therefore arrive as 31 and 38.
        Dim PercentAux As Double = 0

        ' Setting the shared Control.CheckForIllegalCrossThreadCalls to False turns off the
        ' debugger check that raises an exception when a control is used from a thread other than
        ' the one that created it. The setting is process-wide and applies to every control.
        ' Nothing in this method sets it back, so it stays off after the run ends.
        Control.CheckForIllegalCrossThreadCalls = False
        '*********************************************************************************************************************************************************
        Select Case CBResultado.SelectedIndex
            ' TotalLinhas only sizes the progress steps; the items actually processed are chosen
            ' by the font test below. Mode 0 subtracts 2, modes 1 and 2 subtract 1, and mode 3
            ' subtracts none. This matches the number of summary results each mode shows: total
            ' and average, total only, average only, or none.
            Case 0 : TotalLinhas = LVIndicador.Items.Count - 2
            Case 1 : TotalLinhas = LVIndicador.Items.Count - 1
            Case 2 : TotalLinhas = LVIndicador.Items.Count - 1
            Case 3 : TotalLinhas = LVIndicador.Items.Count
        End Select
        ' Progress starts from 0 before any item is processed.
        BWInd12Meses.ReportProgress(0)
        '*********************************************************************************************************************************************************
        Formula = Me.Formula.Tag
        ' Each item reports progress twice, so one step is half of an item's share of 100.
        ' Example: 4 items give 100 / 4 / 2 = 12.5. Item index 3 then reports 87.5 and then 100.
        PercentAux = ((1 / TotalLinhas) * 100) / 2
        '*********************************************************************************************************************************************************
        Do While Formula.Contains("QArt(")
            ' IndexOf finds the first remaining QArt token. The Replace at the end of each pass
            ' removes every copy of that token, so the next pass finds the next distinct code. The
            ' loop ends once no "QArt(" text is left. Example: "QArt(A)+QArt(B)*QArt(A)" gives A
            ' on the first pass, leaving "+QArt(B)*", then B, and stops after two passes.
            Cont = Formula.IndexOf("QArt(")
            ' Example: in "QArt(A1)/2" the prefix is at 0 and the ")" at 7, so the length is 7 - 0
            ' - 5 = 2 and the code is "A1". A prefix with no ")" after it makes IndexOf return -1.
            ' The length then goes negative and Substring throws.
            CodRegAux = Formula.Substring(Cont + 5, (Formula.IndexOf(")", Cont)) - Cont - 5)
            ' The code is added with no duplicate check. None can arise, because a code is read
            ' only from text where every earlier copy of its token has already been removed.
            ListaQArt.Add(CodRegAux)
            ' Replace works on the working copy only, which is why Formula is reloaded from
            ' Me.Formula.Tag before each month is evaluated. Removing the token also makes each
            ' pass shorten the string, so the loop never meets the same text twice.
            Formula = Formula.Replace("QArt(" & CodRegAux & ")", "")
        Loop
        '*********************************************************************************************************************************************************
        Do While Formula.Contains("PAuto(")
            ' "PAuto(" is six characters, so the offset here is 6, where the other kinds use 5.
            ' Example: in "2*PAuto(K9)" the token starts at 2 and the ")" is at 10, so the length
            ' is 10 - 2 - 6 = 2 and the code is "K9".
            Cont = Formula.IndexOf("PAuto(")
            CodRegAux = Formula.Substring(Cont + 6, (Formula.IndexOf(")", Cont)) - Cont - 6)
            ' PAuto codes are stored exactly as written in the formula.
            ' ConverterParamAutoIndicador is applied later, and only to the CodIndicador of the
            ' records built from these codes.
            ListaParamAuto.Add(CodRegAux)
            Formula = Formula.Replace("PAuto(" & CodRegAux & ")", "")
        Loop
        '*********************************************************************************************************************************************************
        Do While Formula.Contains("PMan(")
            ' PMan tokens are scanned after the QArt and PAuto tokens have been stripped. The
            ' prefix length and the offset are both 5, as for QArt. Example: "PMan(U2)" at index 0
            ' with ")" at 7 gives 7 - 0 - 5 = 2 characters, so the code is "U2".
            Cont = Formula.IndexOf("PMan(")
            CodRegAux = Formula.Substring(Cont + 5, (Formula.IndexOf(")", Cont)) - Cont - 5)
            ' Each PMan code later becomes RegUnidade.CodUnidade for its load, so it is kept
            ' exactly as it appears between the parentheses.
            ListaParamMan.Add(CodRegAux)
            Formula = Formula.Replace("PMan(" & CodRegAux & ")", "")
        Loop
        '*********************************************************************************************************************************************************
        Do While Formula.Contains("PRub(")
            ' PRub tokens are the last kind scanned. After this loop the working copy holds only
            ' the formula text that is not one of the four token kinds. That leftover is not used
            ' again, since each month starts from Me.Formula.Tag.
            Cont = Formula.IndexOf("PRub(")
            CodRegAux = Formula.Substring(Cont + 5, (Formula.IndexOf(")", Cont)) - Cont - 5)
            ListaRubricas.Add(CodRegAux)
            Formula = Formula.Replace("PRub(" & CodRegAux & ")", "")
        Loop
        '*********************************************************************************************************************************************************
        ' The items are listed on the window's thread and the loop goes through that list, so a
        ' sort by a column header during the run moves no item past the loop.
        Dim Itens As ListViewItem() = Nothing
        ' The lambda passed to NaJanela fills the local Itens, and the For Each on the next line
        ' reads it, so that lambda must have run by then. ToArray copies the item references.
        ' Items added to or removed from the list during the run therefore do not change which
        ' items are visited.
        NaJanela(Sub() Itens = LVIndicador.Items.Cast(Of ListViewItem).ToArray())
        ' Registo is one item reference from the copied array. Its Tag supplies the entity code
        ' for the loads, the lookups, the save and, for objects, DataObjeto. Registo.Index is read
        ' later for progress, so the value used is the item's position in the list at that moment.
        For Each Registo As ListViewItem In Itens
            ' Only items whose font style is 0, which is FontStyle.Regular, are computed and
            ' saved. Items in any other style are left as they are.
            If Registo.Font.Style = 0 Then
                ' This first lambda only clears and shows the item. Its values are computed
                ' afterwards, outside any NaJanela call, and are written by the second lambda
                ' further down.
                NaJanela(Sub()
                With Registo
                    ' Selecting, focusing and scrolling to the item shows which entity is being
                    ' worked on.
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()

                    ' The item is blanked before its terms are loaded, so figures from an earlier
                    ' run are not on screen while it is being worked on. Each column is cleared
                    ' again just before it is recomputed.
                    .SubItems(1).Tag = "" : .SubItems(1).Text = ""
                    .SubItems(2).Tag = "" : .SubItems(2).Text = ""

                    ' Columns 1 to 12 are the window months in order. Column k holds window month
                    ' k, which is the calendar month of DataPeriodoAnalise.AddMonths(k - 1).
                    ' Example: a window starting in month 10 shows October of year Y in column 1
                    ' and September of year Y + 1 in column 12.
                    .SubItems(3).Tag = "" : .SubItems(3).Text = ""
                    .SubItems(4).Tag = "" : .SubItems(4).Text = ""
                    .SubItems(5).Tag = "" : .SubItems(5).Text = ""
                    .SubItems(6).Tag = "" : .SubItems(6).Text = ""
                    .SubItems(7).Tag = "" : .SubItems(7).Text = ""
                    .SubItems(8).Tag = "" : .SubItems(8).Text = ""
                    .SubItems(9).Tag = "" : .SubItems(9).Text = ""
                    .SubItems(10).Tag = "" : .SubItems(10).Text = ""
                    .SubItems(11).Tag = "" : .SubItems(11).Text = ""
                    .SubItems(12).Tag = "" : .SubItems(12).Text = ""

                    ' Column 13 exists in modes 0 to 2: it holds the total in modes 0 and 1 and
                    ' the average in mode 2. Column 14 exists only in mode 0, for the average.
                    ' This matches where the results are written further down.
                    If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Or CBResultado.SelectedIndex = 2 Then
                        .SubItems(13).Tag = "" : .SubItems(13).Text = ""
                    End If
                    If CBResultado.SelectedIndex = 0 Then
                        .SubItems(14).Tag = "" : .SubItems(14).Text = ""
                    End If
                End With
                End Sub)

                ' This adds 100 ms for each processed item, so 50 items add 5 seconds to the run.
                System.Threading.Thread.Sleep(100)
                '*********************************************************************************************************************************************************
                For Each Indicador In ListaQArt
                    ' Fresh records are created for every code, so nothing loaded for one code or
                    ' one item can reach another. RegistoAux is the record kept in ListaValQArt,
                    ' and it is added to the list at the end of this pass.
                    Dim RegistoAux As New RegIndicador
                    ' RegNext1Ano is only a loading buffer, used when the window crosses into the
                    ' next year. It is filled first for year Y and then for year Y + 1.
                    Dim RegNext1Ano As New RegIndicador

                    ' The combo index maps to an entity-type letter, so the order must match
                    ' CBAplica's items. The same mapping appears again for every term kind and for
                    ' DataAux. An index outside 0 to 6 leaves the type unset.
                    Select Case CBAplica.SelectedIndex
                        Case 0 'Produtos
                            RegistoAux.CodTipEntidade = "P"
                            RegNext1Ano.CodTipEntidade = "P"
                        Case 1 'Sub-Familias
                            RegistoAux.CodTipEntidade = "S"
                            RegNext1Ano.CodTipEntidade = "S"
                        Case 2 'Objectos
                            RegistoAux.CodTipEntidade = "O"
                            RegNext1Ano.CodTipEntidade = "O"
                        Case 3 'Matérias
                            RegistoAux.CodTipEntidade = "C"
                            RegNext1Ano.CodTipEntidade = "C"
                        Case 4 'Mobiliário
                            RegistoAux.CodTipEntidade = "E"
                            RegNext1Ano.CodTipEntidade = "E"
                        Case 5 'Maquinaria
                            RegistoAux.CodTipEntidade = "M"
                            RegNext1Ano.CodTipEntidade = "M"
                        Case 6 'TipoPessoas
                            RegistoAux.CodTipEntidade = "T"
                            RegNext1Ano.CodTipEntidade = "T"
                    End Select

                    ' The item's Tag supplies the entity code. Both records are built for the same
                    ' entity and indicator.
                    RegistoAux.CodEntidade = Registo.Tag
                    RegNext1Ano.CodEntidade = Registo.Tag

                    ' QArt records keep the code exactly as written in the formula, so the later
                    ' lookup by CodIndicador = Indicador compares like with like.
                    RegistoAux.CodIndicador = Indicador
                    RegNext1Ano.CodIndicador = Indicador

                    ' With a January start the window is exactly calendar year Y. One load fills
                    ' all 12 slots in place, and RegNext1Ano is not used.
                    If Me.DataPeriodoAnalise.Month = 1 Then
                        ' With a January start both records get year Y, but only RegistoAux is
                        ' passed to the load below.
                        RegistoAux.AnoIndCal = Me.DataPeriodoAnalise.Year
                        RegNext1Ano.AnoIndCal = Me.DataPeriodoAnalise.Year
                        ' The value CarregarValoresArtigos returns replaces RegistoAux. What it
                        ' returns is therefore what gets totalled and stored, and the fields set
                        ' above are the ones on the record passed in.
                        RegistoAux = CarregarValoresArtigos(RegistoAux)
                    Else
                        ' For any other start month RegistoAux is never loaded itself. Every slot
                        ' is copied from RegNext1Ano, which is loaded once for year Y and once for
                        ' year Y + 1.
                        RegistoAux.AnoIndCal = Me.DataPeriodoAnalise.Year
                        ' Only RegNext1Ano's year matters to the load on the next line. RegistoAux
                        ' is not passed to any load in this branch.
                        RegNext1Ano.AnoIndCal = Me.DataPeriodoAnalise.Year
                        RegNext1Ano = CarregarValoresArtigos(RegNext1Ano)

                        ' From here the Jan to Dez slots of RegistoAux stand for window months 1
                        ' to 12, not calendar months. The window starts at the month of
                        ' DataPeriodoAnalise and runs for 12 months. This first pass copies the
                        ' start month through December of year Y into the leading slots. For start
                        ' month 4, slots Jan to Set take April to December, which is 13 - 4 = 9
                        ' slots.
                        Select Case Me.DataPeriodoAnalise.Month
                            ' Start month 2: the window runs from February of Y to January of Y +
                            ' 1. This pass fills 13 - 2 = 11 slots, Jan to Nov, from the Fev to
                            ' Dez fields, and leaves only Dez for the second pass.
                            Case 2
                                RegistoAux.JanIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.DezIndCal
                            ' Start month 3: ten slots, Jan to Out, take March to December of year
                            ' Y. Nov and Dez are left for January and February of year Y + 1.
                            Case 3
                                RegistoAux.JanIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.DezIndCal
                            Case 4
                                RegistoAux.JanIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.DezIndCal
                            ' Start month 5: slots Jan to Ago take May to December, which is 8
                            ' slots. Set to Dez are left for January to April of the next year.
                            Case 5
                                RegistoAux.JanIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.DezIndCal
                            ' Start month 6: slots Jan to Jul take June to December, 7 slots. The
                            ' remaining 5, Ago to Dez, come from the second load.
                            Case 6
                                RegistoAux.JanIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.DezIndCal
                            ' Start month 7 splits the window evenly. Jan to Jun take July to
                            ' December of year Y, and Jul to Dez wait for January to June of year
                            ' Y + 1.
                            Case 7
                                RegistoAux.JanIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.DezIndCal
                            ' Start month 8: slots Jan to Mai take August to December, 5 slots.
                            ' Jun to Dez, 7 slots, are filled after the reload.
                            Case 8
                                RegistoAux.JanIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.DezIndCal
                            ' Start month 9: slots Jan to Abr take September to December, 4 slots.
                            ' The other 8 slots come from year Y + 1.
                            Case 9
                                RegistoAux.JanIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.DezIndCal
                            Case 10
                                RegistoAux.JanIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.DezIndCal
                            ' Start month 11: only Jan and Fev are filled here, from November and
                            ' December. The next ten slots come from the reload.
                            Case 11
                                RegistoAux.JanIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.DezIndCal
                            ' Start month 12: a single slot, Jan, comes from year Y. Every other
                            ' slot of the window lies in year Y + 1.
                            Case 12
                                RegistoAux.JanIndCal = RegNext1Ano.DezIndCal
                        End Select

                        ' From here the record carries year Y + 1, although most of its slots came
                        ' from year Y. RegistoAux's year is not read again in this method.
                        RegistoAux.AnoIndCal = Me.DataPeriodoAnalise.AddYears(1).Year
                        ' AddYears(1) on the period date gives Y + 1. Setting RegNext1Ano's year
                        ' before the reload is what makes the second load read the following year.
                        ' Without it, the load would read year Y again.
                        RegNext1Ano.AnoIndCal = Me.DataPeriodoAnalise.AddYears(1).Year

                        ' RegNext1Ano is reloaded here for year Y + 1, which replaces its year Y
                        ' values. The first Select above must therefore run before this line,
                        ' because it reads those year Y fields.
                        RegNext1Ano = CarregarValoresArtigos(RegNext1Ano)

                        ' This second pass fills the trailing slots with January up to the month
                        ' before the start, taken from year Y + 1. For start month 4, slots Out,
                        ' Nov and Dez take January, February and March, and with the 9 slots from
                        ' the first pass that makes 12. Both Select blocks must change together,
                        ' or some slots are left unfilled or written twice.
                        Select Case Me.DataPeriodoAnalise.Month
                            ' In general, a start month m takes 13 - m slots from year Y in the
                            ' first pass and m - 1 slots here, so the two passes always add up to
                            ' 12. Start month 2 gives 11 + 1.
                            Case 2
                                RegistoAux.DezIndCal = RegNext1Ano.JanIndCal
                            ' Start month 3: Nov and Dez take January and February of year Y + 1,
                            ' after the ten leading slots from year Y.
                            Case 3
                                RegistoAux.NovIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.FevIndCal
                            Case 4
                                RegistoAux.OutIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.MarIndCal
                            ' Start month 5: Set to Dez take January to April, so 8 + 4 slots make
                            ' the window.
                            Case 5
                                RegistoAux.SetIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.AbrIndCal
                            Case 6
                                RegistoAux.AgoIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.MaiIndCal
                            ' Start month 7: Jul to Dez take January to June of year Y + 1,
                            ' mirroring the first pass.
                            Case 7
                                RegistoAux.JulIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.JunIndCal
                            Case 8
                                RegistoAux.JunIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.JulIndCal
                            ' Start month 9: Mai to Dez take January to August of year Y + 1. With
                            ' the four leading slots that makes 4 + 8 = 12.
                            Case 9
                                RegistoAux.MaiIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.AgoIndCal
                            Case 10
                                RegistoAux.AbrIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.SetIndCal
                            ' Start month 11: Mar to Dez take January to October, ten slots, after
                            ' Jan and Fev from November and December of year Y.
                            Case 11
                                RegistoAux.MarIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.OutIndCal
                            ' Start month 12: Fev to Dez take January to November of year Y + 1,
                            ' eleven slots, after the single Jan slot from December of year Y.
                            Case 12
                                RegistoAux.FevIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.NovIndCal
                        End Select
                    End If

                    ' TotIndCal is recomputed from the 12 shifted slots, so it is the total of the
                    ' rolling window and not of a calendar year. Example: start month 11 covers
                    ' November and December of year Y plus January to October of year Y + 1.
                    RegistoAux.TotIndCal = RegistoAux.JanIndCal + RegistoAux.FevIndCal + RegistoAux.MarIndCal + RegistoAux.AbrIndCal + RegistoAux.MaiIndCal + RegistoAux.JunIndCal + RegistoAux.JulIndCal + RegistoAux.AgoIndCal + RegistoAux.SetIndCal + RegistoAux.OutIndCal + RegistoAux.NovIndCal + RegistoAux.DezIndCal

                    ' RegistoAux is added after its total is computed, so each stored record
                    ' carries both the twelve window slots and their sum. The month lambda reads
                    ' this list, and it is emptied after the save, so it only ever holds the
                    ' current item's records.
                    ListaValQArt.Add(RegistoAux)
                Next
                '*********************************************************************************************************************************************************
                For Each Indicador In ListaParamAuto
                    ' PAuto terms follow the same two-record, two-year pattern as QArt terms. The
                    ' differences are the code conversion and the local-currency swap.
                    Dim RegistoAux As New RegIndicador
                    Dim RegNext1Ano As New RegIndicador

                    Select Case CBAplica.SelectedIndex
                        Case 0 'Produtos
                            RegistoAux.CodTipEntidade = "P"
                            RegNext1Ano.CodTipEntidade = "P"
                        Case 1 'Sub-Familias
                            RegistoAux.CodTipEntidade = "S"
                            RegNext1Ano.CodTipEntidade = "S"
                        Case 2 'Objectos
                            RegistoAux.CodTipEntidade = "O"
                            RegNext1Ano.CodTipEntidade = "O"
                        Case 3 'Matérias
                            RegistoAux.CodTipEntidade = "C"
                            RegNext1Ano.CodTipEntidade = "C"
                        Case 4 'Mobiliário
                            RegistoAux.CodTipEntidade = "E"
                            RegNext1Ano.CodTipEntidade = "E"
                        Case 5 'Maquinaria
                            RegistoAux.CodTipEntidade = "M"
                            RegNext1Ano.CodTipEntidade = "M"
                        Case 6 'TipoPessoas
                            RegistoAux.CodTipEntidade = "T"
                            RegNext1Ano.CodTipEntidade = "T"
                    End Select

                    RegistoAux.CodEntidade = Registo.Tag
                    RegNext1Ano.CodEntidade = Registo.Tag

                    ' Parameter codes from the formula are converted with
                    ' ConverterParamAutoIndicador, using IdiomaFormula, before loading. Both
                    ' records get the same converted code.
                    RegistoAux.CodIndicador = ConverterParamAutoIndicador(IdiomaFormula, Indicador)
                    RegNext1Ano.CodIndicador = ConverterParamAutoIndicador(IdiomaFormula, Indicador)

                    If Me.DataPeriodoAnalise.Month = 1 Then
                        RegistoAux.AnoIndCal = Me.DataPeriodoAnalise.Year
                        RegNext1Ano.AnoIndCal = Me.DataPeriodoAnalise.Year
                        ' With a January start the record is loaded in place, so the currency swap
                        ' is applied to RegistoAux directly.
                        RegistoAux = CarregarValoresParamAuto(RegistoAux)
                        ' For indicator codes starting with "C", the local-currency fields replace
                        ' the main ones when a local currency is set and differs from the global
                        ' one. An empty MoedaLocal means no local currency, and the main values
                        ' are kept.
                        If RegistoAux.CodIndicador.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                            ' The swap replaces each of the twelve main month fields with its Loc
                            ' counterpart. TotIndCal is not swapped, because it is recomputed from
                            ' the slots after the If, so the total follows the chosen currency.
                            ' Example: a code "CX", with MoedaLocal set and different from
                            ' MoedaGlobal, uses the Loc fields, while a code "QX" keeps the main
                            ' ones.
                            RegistoAux.JanIndCal = RegistoAux.JanIndCalLoc
                            RegistoAux.FevIndCal = RegistoAux.FevIndCalLoc
                            RegistoAux.MarIndCal = RegistoAux.MarIndCalLoc
                            RegistoAux.AbrIndCal = RegistoAux.AbrIndCalLoc
                            RegistoAux.MaiIndCal = RegistoAux.MaiIndCalLoc
                            RegistoAux.JunIndCal = RegistoAux.JunIndCalLoc
                            RegistoAux.JulIndCal = RegistoAux.JulIndCalLoc
                            RegistoAux.AgoIndCal = RegistoAux.AgoIndCalLoc
                            RegistoAux.SetIndCal = RegistoAux.SetIndCalLoc
                            RegistoAux.OutIndCal = RegistoAux.OutIndCalLoc
                            RegistoAux.NovIndCal = RegistoAux.NovIndCalLoc
                            RegistoAux.DezIndCal = RegistoAux.DezIndCalLoc
                        End If
                    Else
                        ' For any other start, RegNext1Ano is loaded for year Y first. RegistoAux
                        ' again only receives copied slots and is never loaded itself.
                        RegistoAux.AnoIndCal = Me.DataPeriodoAnalise.Year
                        RegNext1Ano.AnoIndCal = Me.DataPeriodoAnalise.Year
                        RegNext1Ano = CarregarValoresParamAuto(RegNext1Ano)
                        ' The swap must come before the month shift below, because the shift
                        ' copies only the main fields. The condition tests RegistoAux's code,
                        ' which is the same converted code given to RegNext1Ano.
                        If RegistoAux.CodIndicador.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                            ' Only the twelve main month fields are overwritten. The Loc fields
                            ' keep their values, so a second swap on the same record gives the
                            ' same result.
                            RegNext1Ano.JanIndCal = RegNext1Ano.JanIndCalLoc
                            RegNext1Ano.FevIndCal = RegNext1Ano.FevIndCalLoc
                            RegNext1Ano.MarIndCal = RegNext1Ano.MarIndCalLoc
                            RegNext1Ano.AbrIndCal = RegNext1Ano.AbrIndCalLoc
                            RegNext1Ano.MaiIndCal = RegNext1Ano.MaiIndCalLoc
                            RegNext1Ano.JunIndCal = RegNext1Ano.JunIndCalLoc
                            RegNext1Ano.JulIndCal = RegNext1Ano.JulIndCalLoc
                            RegNext1Ano.AgoIndCal = RegNext1Ano.AgoIndCalLoc
                            RegNext1Ano.SetIndCal = RegNext1Ano.SetIndCalLoc
                            RegNext1Ano.OutIndCal = RegNext1Ano.OutIndCalLoc
                            RegNext1Ano.NovIndCal = RegNext1Ano.NovIndCalLoc
                            RegNext1Ano.DezIndCal = RegNext1Ano.DezIndCalLoc
                        End If

                        ' This is the same shift as for stock terms, applied after the currency
                        ' swap. For start month 2, slots Jan to Nov take February to December of
                        ' year Y, which is 11 slots, so only Dez is left for year Y + 1.
                        Select Case Me.DataPeriodoAnalise.Month
                            Case 2
                                RegistoAux.JanIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.DezIndCal
                            ' Start month 3: Jan to Out take March to December of year Y. These
                            ' values are already in the chosen currency, because the swap ran
                            ' before this Select.
                            Case 3
                                RegistoAux.JanIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.DezIndCal
                            Case 4
                                RegistoAux.JanIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.DezIndCal
                            Case 5
                                RegistoAux.JanIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.DezIndCal
                            Case 6
                                RegistoAux.JanIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.DezIndCal
                            ' Start month 7: Jan to Jun take July to December of year Y, with the
                            ' other six slots waiting for the reload.
                            Case 7
                                RegistoAux.JanIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.DezIndCal
                            Case 8
                                RegistoAux.JanIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.DezIndCal
                            Case 9
                                RegistoAux.JanIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.DezIndCal
                            Case 10
                                RegistoAux.JanIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.DezIndCal
                            Case 11
                                RegistoAux.JanIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.DezIndCal
                            Case 12
                                RegistoAux.JanIndCal = RegNext1Ano.DezIndCal
                        End Select

                        ' The reload two lines below reads year Y + 1 because of this assignment
                        ' to RegNext1Ano.
                        RegistoAux.AnoIndCal = Me.DataPeriodoAnalise.AddYears(1).Year
                        RegNext1Ano.AnoIndCal = Me.DataPeriodoAnalise.AddYears(1).Year

                        ' The reload gives RegNext1Ano fresh values for year Y + 1. The swapped
                        ' year Y values it held are no longer needed, since the first Select has
                        ' already copied them into RegistoAux.
                        RegNext1Ano = CarregarValoresParamAuto(RegNext1Ano)
                        ' The year Y + 1 load replaced the swapped values, so the swap is done
                        ' again before those months are copied into the trailing slots.
                        If RegistoAux.CodIndicador.StartsWith("C") AndAlso MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                            RegNext1Ano.JanIndCal = RegNext1Ano.JanIndCalLoc
                            RegNext1Ano.FevIndCal = RegNext1Ano.FevIndCalLoc
                            RegNext1Ano.MarIndCal = RegNext1Ano.MarIndCalLoc
                            RegNext1Ano.AbrIndCal = RegNext1Ano.AbrIndCalLoc
                            RegNext1Ano.MaiIndCal = RegNext1Ano.MaiIndCalLoc
                            RegNext1Ano.JunIndCal = RegNext1Ano.JunIndCalLoc
                            RegNext1Ano.JulIndCal = RegNext1Ano.JulIndCalLoc
                            RegNext1Ano.AgoIndCal = RegNext1Ano.AgoIndCalLoc
                            RegNext1Ano.SetIndCal = RegNext1Ano.SetIndCalLoc
                            RegNext1Ano.OutIndCal = RegNext1Ano.OutIndCalLoc
                            RegNext1Ano.NovIndCal = RegNext1Ano.NovIndCalLoc
                            RegNext1Ano.DezIndCal = RegNext1Ano.DezIndCalLoc
                        End If

                        ' For start month 2 only Dez is filled, from January of year Y + 1. For
                        ' start month 12, the 11 slots from Fev onward take January to November.
                        Select Case Me.DataPeriodoAnalise.Month
                            Case 2
                                RegistoAux.DezIndCal = RegNext1Ano.JanIndCal
                            Case 3
                                RegistoAux.NovIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.FevIndCal
                            ' Start month 4: Out, Nov and Dez take January to March of year Y + 1,
                            ' already swapped if the currency rule applies.
                            Case 4
                                RegistoAux.OutIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.MarIndCal
                            Case 5
                                RegistoAux.SetIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.AbrIndCal
                            Case 6
                                RegistoAux.AgoIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.MaiIndCal
                            Case 7
                                RegistoAux.JulIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.JunIndCal
                            Case 8
                                RegistoAux.JunIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.JulIndCal
                            Case 9
                                RegistoAux.MaiIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.AgoIndCal
                            Case 10
                                RegistoAux.AbrIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.SetIndCal
                            Case 11
                                RegistoAux.MarIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.OutIndCal
                            Case 12
                                RegistoAux.FevIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.NovIndCal
                        End Select
                    End If

                    ' The total is taken after the last shift, so it sums the swapped, shifted
                    ' slots. Example: twelve window slots of 5 each give 60, whichever calendar
                    ' months they came from.
                    RegistoAux.TotIndCal = RegistoAux.JanIndCal + RegistoAux.FevIndCal + RegistoAux.MarIndCal + RegistoAux.AbrIndCal + RegistoAux.MaiIndCal + RegistoAux.JunIndCal + RegistoAux.JulIndCal + RegistoAux.AgoIndCal + RegistoAux.SetIndCal + RegistoAux.OutIndCal + RegistoAux.NovIndCal + RegistoAux.DezIndCal

                    ' The record goes into ListaValParamAuto with the converted code, set above,
                    ' as its CodIndicador.
                    ListaValParamAuto.Add(RegistoAux)
                Next
                '*********************************************************************************************************************************************************
                For Each Indicador In ListaParamMan
                    ' Manual parameters need only one record. Their values are read straight from
                    ' RegUnidade after each load, so no second RegIndicador is needed as a buffer.
                    Dim RegistoAux As New RegIndicador

                    ' For manual parameters the entity type goes on RegUnidade, which the load
                    ' reads, and not on RegistoAux.
                    Select Case CBAplica.SelectedIndex
                        Case 0 'Produtos
                            RegUnidade.TipoEntidade = "P"
                        Case 1 'Sub-Familias
                            RegUnidade.TipoEntidade = "S"
                        Case 2 'Objectos
                            RegUnidade.TipoEntidade = "O"
                        Case 3 'Matérias
                            RegUnidade.TipoEntidade = "C"
                        Case 4 'Mobiliário
                            RegUnidade.TipoEntidade = "E"
                        Case 5 'Maquinaria
                            RegUnidade.TipoEntidade = "M"
                        Case 6 'TipoPessoas
                            RegUnidade.TipoEntidade = "T"
                    End Select

                    ' RegistoAux gets the entity and the unconverted code. Its type field is not
                    ' set, because the type goes on RegUnidade here.
                    RegistoAux.CodEntidade = Registo.Tag
                    RegistoAux.CodIndicador = Indicador
                    ' RegUnidade is one object shared by every item and every manual parameter.
                    ' The load's inputs are set again here each time, and its results are read
                    ' back from RegUnidade after each call.
                    RegUnidade.Entidade = Registo.Tag

                    ' Entidade, CodUnidade and TipoEntidade are all set on the shared RegUnidade
                    ' before the first load. Otherwise values left there by a previous item or
                    ' code would be passed in.
                    RegUnidade.CodUnidade = Indicador
                    ' With a January start, one load of year Y fills the twelve slots in calendar
                    ' order.
                    If Me.DataPeriodoAnalise.Month = 1 Then
                        ' RegUnidade.Ano is the year given to this load. For a January start only
                        ' year Y is loaded.
                        RegUnidade.Ano = Me.DataPeriodoAnalise.Year
                        ' An empty CodUnidade after the call is taken to mean nothing was loaded.
                        ' The slots for that year are then left as the new RegistoAux had them.
                        CarregarUnidadeReferência(RegUnidade)
                        If RegUnidade.CodUnidade <> "" Then

                            ' Months are copied one to one, Janeiro to slot Jan and so on, because
                            ' window month k is calendar month k when the window starts in
                            ' January.
                            RegistoAux.JanIndCal = RegUnidade.Janeiro
                            RegistoAux.FevIndCal = RegUnidade.Fevereiro
                            RegistoAux.MarIndCal = RegUnidade.Março
                            RegistoAux.AbrIndCal = RegUnidade.Abril
                            RegistoAux.MaiIndCal = RegUnidade.Maio
                            RegistoAux.JunIndCal = RegUnidade.Junho
                            RegistoAux.JulIndCal = RegUnidade.Julho
                            RegistoAux.AgoIndCal = RegUnidade.Agosto
                            RegistoAux.SetIndCal = RegUnidade.Setembro
                            RegistoAux.OutIndCal = RegUnidade.Outubro
                            RegistoAux.NovIndCal = RegUnidade.Novembro
                            RegistoAux.DezIndCal = RegUnidade.Dezembro
                            ' The sum after this If replaces TotIndCal for every manual parameter,
                            ' so this value is never the one kept.
                            RegistoAux.TotIndCal = RegUnidade.Total

                        End If
                    Else
                        ' For every other start, the first load gives year Y to RegUnidade and the
                        ' leading slots are copied from it.
                        RegUnidade.Ano = Me.DataPeriodoAnalise.Year
                        CarregarUnidadeReferência(RegUnidade)
                        ' If this load left CodUnidade empty, the leading slots stay as the new
                        ' record had them. The second load below still runs, with whatever
                        ' RegUnidade now holds.
                        If RegUnidade.CodUnidade <> "" Then
                            ' This is the same shift as for stock terms, read directly from
                            ' RegUnidade's month-named fields. For start month 7, slots Jan to Jun
                            ' take July to December of year Y.
                            Select Case Me.DataPeriodoAnalise.Month
                                ' Start month 2: slots Jan to Nov take Fevereiro to Dezembro of
                                ' year Y.
                                Case 2
                                    RegistoAux.JanIndCal = RegUnidade.Fevereiro
                                    RegistoAux.FevIndCal = RegUnidade.Março
                                    RegistoAux.MarIndCal = RegUnidade.Abril
                                    RegistoAux.AbrIndCal = RegUnidade.Maio
                                    RegistoAux.MaiIndCal = RegUnidade.Junho
                                    RegistoAux.JunIndCal = RegUnidade.Julho
                                    RegistoAux.JulIndCal = RegUnidade.Agosto
                                    RegistoAux.AgoIndCal = RegUnidade.Setembro
                                    RegistoAux.SetIndCal = RegUnidade.Outubro
                                    RegistoAux.OutIndCal = RegUnidade.Novembro
                                    RegistoAux.NovIndCal = RegUnidade.Dezembro
                                Case 3
                                    RegistoAux.JanIndCal = RegUnidade.Março
                                    RegistoAux.FevIndCal = RegUnidade.Abril
                                    RegistoAux.MarIndCal = RegUnidade.Maio
                                    RegistoAux.AbrIndCal = RegUnidade.Junho
                                    RegistoAux.MaiIndCal = RegUnidade.Julho
                                    RegistoAux.JunIndCal = RegUnidade.Agosto
                                    RegistoAux.JulIndCal = RegUnidade.Setembro
                                    RegistoAux.AgoIndCal = RegUnidade.Outubro
                                    RegistoAux.SetIndCal = RegUnidade.Novembro
                                    RegistoAux.OutIndCal = RegUnidade.Dezembro
                                Case 4
                                    RegistoAux.JanIndCal = RegUnidade.Abril
                                    RegistoAux.FevIndCal = RegUnidade.Maio
                                    RegistoAux.MarIndCal = RegUnidade.Junho
                                    RegistoAux.AbrIndCal = RegUnidade.Julho
                                    RegistoAux.MaiIndCal = RegUnidade.Agosto
                                    RegistoAux.JunIndCal = RegUnidade.Setembro
                                    RegistoAux.JulIndCal = RegUnidade.Outubro
                                    RegistoAux.AgoIndCal = RegUnidade.Novembro
                                    RegistoAux.SetIndCal = RegUnidade.Dezembro
                                ' Start month 5: slots Jan to Ago take Maio to Dezembro of year Y,
                                ' 8 slots.
                                Case 5
                                    RegistoAux.JanIndCal = RegUnidade.Maio
                                    RegistoAux.FevIndCal = RegUnidade.Junho
                                    RegistoAux.MarIndCal = RegUnidade.Julho
                                    RegistoAux.AbrIndCal = RegUnidade.Agosto
                                    RegistoAux.MaiIndCal = RegUnidade.Setembro
                                    RegistoAux.JunIndCal = RegUnidade.Outubro
                                    RegistoAux.JulIndCal = RegUnidade.Novembro
                                    RegistoAux.AgoIndCal = RegUnidade.Dezembro
                                Case 6
                                    RegistoAux.JanIndCal = RegUnidade.Junho
                                    RegistoAux.FevIndCal = RegUnidade.Julho
                                    RegistoAux.MarIndCal = RegUnidade.Agosto
                                    RegistoAux.AbrIndCal = RegUnidade.Setembro
                                    RegistoAux.MaiIndCal = RegUnidade.Outubro
                                    RegistoAux.JunIndCal = RegUnidade.Novembro
                                    RegistoAux.JulIndCal = RegUnidade.Dezembro
                                Case 7
                                    RegistoAux.JanIndCal = RegUnidade.Julho
                                    RegistoAux.FevIndCal = RegUnidade.Agosto
                                    RegistoAux.MarIndCal = RegUnidade.Setembro
                                    RegistoAux.AbrIndCal = RegUnidade.Outubro
                                    RegistoAux.MaiIndCal = RegUnidade.Novembro
                                    RegistoAux.JunIndCal = RegUnidade.Dezembro
                                Case 8
                                    RegistoAux.JanIndCal = RegUnidade.Agosto
                                    RegistoAux.FevIndCal = RegUnidade.Setembro
                                    RegistoAux.MarIndCal = RegUnidade.Outubro
                                    RegistoAux.AbrIndCal = RegUnidade.Novembro
                                    RegistoAux.MaiIndCal = RegUnidade.Dezembro
                                Case 9
                                    RegistoAux.JanIndCal = RegUnidade.Setembro
                                    RegistoAux.FevIndCal = RegUnidade.Outubro
                                    RegistoAux.MarIndCal = RegUnidade.Novembro
                                    RegistoAux.AbrIndCal = RegUnidade.Dezembro
                                Case 10
                                    RegistoAux.JanIndCal = RegUnidade.Outubro
                                    RegistoAux.FevIndCal = RegUnidade.Novembro
                                    RegistoAux.MarIndCal = RegUnidade.Dezembro
                                Case 11
                                    RegistoAux.JanIndCal = RegUnidade.Novembro
                                    RegistoAux.FevIndCal = RegUnidade.Dezembro
                                ' Start month 12: only slot Jan is filled here, from Dezembro of
                                ' year Y. The other eleven come from the second load.
                                Case 12
                                    RegistoAux.JanIndCal = RegUnidade.Dezembro
                            End Select
                        End If


                        ' Only Ano changes before the second call. The other fields, including
                        ' CodUnidade as the first call left it, are passed unchanged.
                        RegUnidade.Ano = Me.DataPeriodoAnalise.AddYears(1).Year
                        ' This second load reuses RegUnidade with Ano set to Y + 1. Its results
                        ' overwrite the year Y months, which have already been copied into the
                        ' leading slots.
                        CarregarUnidadeReferência(RegUnidade)
                        If RegUnidade.CodUnidade <> "" Then
                            ' These are the trailing slots from year Y + 1. For start month 7,
                            ' slots Jul to Dez take January to June.
                            Select Case Me.DataPeriodoAnalise.Month
                                ' Start month 2: only Dez is filled, from Janeiro of year Y + 1.
                                Case 2
                                    RegistoAux.DezIndCal = RegUnidade.Janeiro
                                Case 3
                                    RegistoAux.NovIndCal = RegUnidade.Janeiro
                                    RegistoAux.DezIndCal = RegUnidade.Fevereiro
                                Case 4
                                    RegistoAux.OutIndCal = RegUnidade.Janeiro
                                    RegistoAux.NovIndCal = RegUnidade.Fevereiro
                                    RegistoAux.DezIndCal = RegUnidade.Março
                                Case 5
                                    RegistoAux.SetIndCal = RegUnidade.Janeiro
                                    RegistoAux.OutIndCal = RegUnidade.Fevereiro
                                    RegistoAux.NovIndCal = RegUnidade.Março
                                    RegistoAux.DezIndCal = RegUnidade.Abril
                                Case 6
                                    RegistoAux.AgoIndCal = RegUnidade.Janeiro
                                    RegistoAux.SetIndCal = RegUnidade.Fevereiro
                                    RegistoAux.OutIndCal = RegUnidade.Março
                                    RegistoAux.NovIndCal = RegUnidade.Abril
                                    RegistoAux.DezIndCal = RegUnidade.Maio
                                Case 7
                                    RegistoAux.JulIndCal = RegUnidade.Janeiro
                                    RegistoAux.AgoIndCal = RegUnidade.Fevereiro
                                    RegistoAux.SetIndCal = RegUnidade.Março
                                    RegistoAux.OutIndCal = RegUnidade.Abril
                                    RegistoAux.NovIndCal = RegUnidade.Maio
                                    RegistoAux.DezIndCal = RegUnidade.Junho
                                ' Start month 8: Jun to Dez take Janeiro to Julho of year Y + 1,
                                ' after the five leading slots from year Y.
                                Case 8
                                    RegistoAux.JunIndCal = RegUnidade.Janeiro
                                    RegistoAux.JulIndCal = RegUnidade.Fevereiro
                                    RegistoAux.AgoIndCal = RegUnidade.Março
                                    RegistoAux.SetIndCal = RegUnidade.Abril
                                    RegistoAux.OutIndCal = RegUnidade.Maio
                                    RegistoAux.NovIndCal = RegUnidade.Junho
                                    RegistoAux.DezIndCal = RegUnidade.Julho
                                Case 9
                                    RegistoAux.MaiIndCal = RegUnidade.Janeiro
                                    RegistoAux.JunIndCal = RegUnidade.Fevereiro
                                    RegistoAux.JulIndCal = RegUnidade.Março
                                    RegistoAux.AgoIndCal = RegUnidade.Abril
                                    RegistoAux.SetIndCal = RegUnidade.Maio
                                    RegistoAux.OutIndCal = RegUnidade.Junho
                                    RegistoAux.NovIndCal = RegUnidade.Julho
                                    RegistoAux.DezIndCal = RegUnidade.Agosto
                                Case 10
                                    RegistoAux.AbrIndCal = RegUnidade.Janeiro
                                    RegistoAux.MaiIndCal = RegUnidade.Fevereiro
                                    RegistoAux.JunIndCal = RegUnidade.Março
                                    RegistoAux.JulIndCal = RegUnidade.Abril
                                    RegistoAux.AgoIndCal = RegUnidade.Maio
                                    RegistoAux.SetIndCal = RegUnidade.Junho
                                    RegistoAux.OutIndCal = RegUnidade.Julho
                                    RegistoAux.NovIndCal = RegUnidade.Agosto
                                    RegistoAux.DezIndCal = RegUnidade.Setembro
                                Case 11
                                    RegistoAux.MarIndCal = RegUnidade.Janeiro
                                    RegistoAux.AbrIndCal = RegUnidade.Fevereiro
                                    RegistoAux.MaiIndCal = RegUnidade.Março
                                    RegistoAux.JunIndCal = RegUnidade.Abril
                                    RegistoAux.JulIndCal = RegUnidade.Maio
                                    RegistoAux.AgoIndCal = RegUnidade.Junho
                                    RegistoAux.SetIndCal = RegUnidade.Julho
                                    RegistoAux.OutIndCal = RegUnidade.Agosto
                                    RegistoAux.NovIndCal = RegUnidade.Setembro
                                    RegistoAux.DezIndCal = RegUnidade.Outubro
                                ' Start month 12: Fev to Dez take Janeiro to Novembro, eleven
                                ' slots, after the single Jan slot from year Y.
                                Case 12
                                    RegistoAux.FevIndCal = RegUnidade.Janeiro
                                    RegistoAux.MarIndCal = RegUnidade.Fevereiro
                                    RegistoAux.AbrIndCal = RegUnidade.Março
                                    RegistoAux.MaiIndCal = RegUnidade.Abril
                                    RegistoAux.JunIndCal = RegUnidade.Maio
                                    RegistoAux.JulIndCal = RegUnidade.Junho
                                    RegistoAux.AgoIndCal = RegUnidade.Julho
                                    RegistoAux.SetIndCal = RegUnidade.Agosto
                                    RegistoAux.OutIndCal = RegUnidade.Setembro
                                    RegistoAux.NovIndCal = RegUnidade.Outubro
                                    RegistoAux.DezIndCal = RegUnidade.Novembro
                            End Select
                        End If


                    End If

                    ' As for the other kinds, this is the total of the rolling window. It also
                    ' overwrites RegUnidade.Total taken in the January branch.
                    RegistoAux.TotIndCal = RegistoAux.JanIndCal + RegistoAux.FevIndCal + RegistoAux.MarIndCal + RegistoAux.AbrIndCal + RegistoAux.MaiIndCal + RegistoAux.JunIndCal + RegistoAux.JulIndCal + RegistoAux.AgoIndCal + RegistoAux.SetIndCal + RegistoAux.OutIndCal + RegistoAux.NovIndCal + RegistoAux.DezIndCal

                    ' One record per PMan code is stored for this item even when both loads found
                    ' nothing. Its slots and total then stay as a new record had them, and the
                    ' month lookup still finds it by code and entity.
                    ListaValParamMan.Add(RegistoAux)
                Next
                '*********************************************************************************************************************************************************
                For Each Indicador In ListaRubricas
                    ' Rubric terms repeat the PAuto pattern, but use CarregarValoresRubricas and
                    ' keep the code as written in the formula.
                    Dim RegistoAux As New RegIndicador
                    Dim RegNext1Ano As New RegIndicador

                    Select Case CBAplica.SelectedIndex
                        Case 0 'Produtos
                            RegistoAux.CodTipEntidade = "P"
                            RegNext1Ano.CodTipEntidade = "P"
                        Case 1 'Sub-Familias
                            RegistoAux.CodTipEntidade = "S"
                            RegNext1Ano.CodTipEntidade = "S"
                        Case 2 'Objectos
                            RegistoAux.CodTipEntidade = "O"
                            RegNext1Ano.CodTipEntidade = "O"
                        Case 3 'Matérias
                            RegistoAux.CodTipEntidade = "C"
                            RegNext1Ano.CodTipEntidade = "C"
                        Case 4 'Mobiliário
                            RegistoAux.CodTipEntidade = "E"
                            RegNext1Ano.CodTipEntidade = "E"
                        Case 5 'Maquinaria
                            RegistoAux.CodTipEntidade = "M"
                            RegNext1Ano.CodTipEntidade = "M"
                        Case 6 'TipoPessoas
                            RegistoAux.CodTipEntidade = "T"
                            RegNext1Ano.CodTipEntidade = "T"
                    End Select

                    RegistoAux.CodEntidade = Registo.Tag
                    RegNext1Ano.CodEntidade = Registo.Tag

                    RegistoAux.CodIndicador = Indicador
                    RegNext1Ano.CodIndicador = Indicador

                    If Me.DataPeriodoAnalise.Month = 1 Then
                        RegistoAux.AnoIndCal = Me.DataPeriodoAnalise.Year
                        RegNext1Ano.AnoIndCal = Me.DataPeriodoAnalise.Year
                        ' With a January start, rubric values are loaded straight into RegistoAux.
                        RegistoAux = CarregarValoresRubricas(RegistoAux)
                        ' Rubric terms switch to local-currency values for every code. Parameter
                        ' terms switch only for codes starting with "C".
                        If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                            ' Swapping right after the load means the total computed after the If
                            ' is the sum of the local-currency slots.
                            RegistoAux.JanIndCal = RegistoAux.JanIndCalLoc
                            RegistoAux.FevIndCal = RegistoAux.FevIndCalLoc
                            RegistoAux.MarIndCal = RegistoAux.MarIndCalLoc
                            RegistoAux.AbrIndCal = RegistoAux.AbrIndCalLoc
                            RegistoAux.MaiIndCal = RegistoAux.MaiIndCalLoc
                            RegistoAux.JunIndCal = RegistoAux.JunIndCalLoc
                            RegistoAux.JulIndCal = RegistoAux.JulIndCalLoc
                            RegistoAux.AgoIndCal = RegistoAux.AgoIndCalLoc
                            RegistoAux.SetIndCal = RegistoAux.SetIndCalLoc
                            RegistoAux.OutIndCal = RegistoAux.OutIndCalLoc
                            RegistoAux.NovIndCal = RegistoAux.NovIndCalLoc
                            RegistoAux.DezIndCal = RegistoAux.DezIndCalLoc
                        End If
                    Else
                        RegistoAux.AnoIndCal = Me.DataPeriodoAnalise.Year
                        RegNext1Ano.AnoIndCal = Me.DataPeriodoAnalise.Year
                        ' Year Y rubric values are loaded into the buffer first, swapped if
                        ' needed, and only then shifted.
                        RegNext1Ano = CarregarValoresRubricas(RegNext1Ano)
                        If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                            RegNext1Ano.JanIndCal = RegNext1Ano.JanIndCalLoc
                            RegNext1Ano.FevIndCal = RegNext1Ano.FevIndCalLoc
                            RegNext1Ano.MarIndCal = RegNext1Ano.MarIndCalLoc
                            RegNext1Ano.AbrIndCal = RegNext1Ano.AbrIndCalLoc
                            RegNext1Ano.MaiIndCal = RegNext1Ano.MaiIndCalLoc
                            RegNext1Ano.JunIndCal = RegNext1Ano.JunIndCalLoc
                            RegNext1Ano.JulIndCal = RegNext1Ano.JulIndCalLoc
                            RegNext1Ano.AgoIndCal = RegNext1Ano.AgoIndCalLoc
                            RegNext1Ano.SetIndCal = RegNext1Ano.SetIndCalLoc
                            RegNext1Ano.OutIndCal = RegNext1Ano.OutIndCalLoc
                            RegNext1Ano.NovIndCal = RegNext1Ano.NovIndCalLoc
                            RegNext1Ano.DezIndCal = RegNext1Ano.DezIndCalLoc
                        End If
                        ' For start month 10, slots Jan to Mar take October to December of year Y.
                        Select Case Me.DataPeriodoAnalise.Month
                            ' Start month 2: eleven leading slots, Jan to Nov, come from year Y in
                            ' the chosen currency.
                            Case 2
                                RegistoAux.JanIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.DezIndCal
                            Case 3
                                RegistoAux.JanIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.DezIndCal
                            Case 4
                                RegistoAux.JanIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.DezIndCal
                            Case 5
                                RegistoAux.JanIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.DezIndCal
                            ' Start month 6: Jan to Jul take June to December of year Y. Ago to
                            ' Dez are left for the reload.
                            Case 6
                                RegistoAux.JanIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.DezIndCal
                            Case 7
                                RegistoAux.JanIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.DezIndCal
                            Case 8
                                RegistoAux.JanIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.DezIndCal
                            Case 9
                                RegistoAux.JanIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.DezIndCal
                            Case 10
                                RegistoAux.JanIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.DezIndCal
                            Case 11
                                RegistoAux.JanIndCal = RegNext1Ano.NovIndCal
                                RegistoAux.FevIndCal = RegNext1Ano.DezIndCal
                            Case 12
                                RegistoAux.JanIndCal = RegNext1Ano.DezIndCal
                        End Select

                        RegistoAux.AnoIndCal = Me.DataPeriodoAnalise.AddYears(1).Year
                        RegNext1Ano.AnoIndCal = Me.DataPeriodoAnalise.AddYears(1).Year

                        RegNext1Ano = CarregarValoresRubricas(RegNext1Ano)
                        ' The swap is repeated after the year Y + 1 reload, because that load
                        ' brought back the main-currency fields.
                        If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                            RegNext1Ano.JanIndCal = RegNext1Ano.JanIndCalLoc
                            RegNext1Ano.FevIndCal = RegNext1Ano.FevIndCalLoc
                            RegNext1Ano.MarIndCal = RegNext1Ano.MarIndCalLoc
                            RegNext1Ano.AbrIndCal = RegNext1Ano.AbrIndCalLoc
                            RegNext1Ano.MaiIndCal = RegNext1Ano.MaiIndCalLoc
                            RegNext1Ano.JunIndCal = RegNext1Ano.JunIndCalLoc
                            RegNext1Ano.JulIndCal = RegNext1Ano.JulIndCalLoc
                            RegNext1Ano.AgoIndCal = RegNext1Ano.AgoIndCalLoc
                            RegNext1Ano.SetIndCal = RegNext1Ano.SetIndCalLoc
                            RegNext1Ano.OutIndCal = RegNext1Ano.OutIndCalLoc
                            RegNext1Ano.NovIndCal = RegNext1Ano.NovIndCalLoc
                            RegNext1Ano.DezIndCal = RegNext1Ano.DezIndCalLoc
                        End If

                        ' For start month 10, slots Abr to Dez take January to September of year Y
                        ' + 1, and 3 + 9 makes 12.
                        Select Case Me.DataPeriodoAnalise.Month
                            ' Start month 2: the single trailing slot Dez takes January of year Y
                            ' + 1 in the chosen currency.
                            Case 2
                                RegistoAux.DezIndCal = RegNext1Ano.JanIndCal
                            Case 3
                                RegistoAux.NovIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.FevIndCal
                            Case 4
                                RegistoAux.OutIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.MarIndCal
                            Case 5
                                RegistoAux.SetIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.AbrIndCal
                            Case 6
                                RegistoAux.AgoIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.MaiIndCal
                            Case 7
                                RegistoAux.JulIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.JunIndCal
                            Case 8
                                RegistoAux.JunIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.JulIndCal
                            Case 9
                                RegistoAux.MaiIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.AgoIndCal
                            Case 10
                                RegistoAux.AbrIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.SetIndCal
                            Case 11
                                RegistoAux.MarIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.OutIndCal
                            ' Start month 12: Fev to Dez take January to November of year Y + 1,
                            ' eleven slots.
                            Case 12
                                RegistoAux.FevIndCal = RegNext1Ano.JanIndCal
                                RegistoAux.MarIndCal = RegNext1Ano.FevIndCal
                                RegistoAux.AbrIndCal = RegNext1Ano.MarIndCal
                                RegistoAux.MaiIndCal = RegNext1Ano.AbrIndCal
                                RegistoAux.JunIndCal = RegNext1Ano.MaiIndCal
                                RegistoAux.JulIndCal = RegNext1Ano.JunIndCal
                                RegistoAux.AgoIndCal = RegNext1Ano.JulIndCal
                                RegistoAux.SetIndCal = RegNext1Ano.AgoIndCal
                                RegistoAux.OutIndCal = RegNext1Ano.SetIndCal
                                RegistoAux.NovIndCal = RegNext1Ano.OutIndCal
                                RegistoAux.DezIndCal = RegNext1Ano.NovIndCal
                        End Select
                    End If


                    ' Rubric totals, like the others, are the sum of the twelve window slots after
                    ' both passes and both swaps.
                    RegistoAux.TotIndCal = RegistoAux.JanIndCal + RegistoAux.FevIndCal + RegistoAux.MarIndCal + RegistoAux.AbrIndCal + RegistoAux.MaiIndCal + RegistoAux.JunIndCal + RegistoAux.JulIndCal + RegistoAux.AgoIndCal + RegistoAux.SetIndCal + RegistoAux.OutIndCal + RegistoAux.NovIndCal + RegistoAux.DezIndCal

                    ' After this Add, all four per-item lists are complete for the item, and the
                    ' month lambda below can read them.
                    ListaValRubricas.Add(RegistoAux)
                Next
                '**************************************************************************************************************************************************************
                BWInd12Meses.ReportProgress(((Registo.Index * 2) + 1) * PercentAux)
                ' The first progress value for this item has just been reported, after its terms
                ' were loaded and before its cells are computed. It is (2 × Index + 1) ×
                ' PercentAux, so with PercentAux 12.5 item index 1 reports 37.5, which the Integer
                ' conversion rounds to 38. Index is the item's list position, so items passed over
                ' for their font still take up positions in this arithmetic.
                Application.DoEvents()

                ' Only objects (index 2) take their own date, from DataObjeto; every other type
                ' compares DataPeriodoAnalise against each month end. DataAux is declared outside
                ' the item loop. An index outside 0 to 6 therefore keeps the date of the previous
                ' item, or Nothing on the first one.
                Select Case CBAplica.SelectedIndex
                    Case 0 'Produtos
                        DataAux = DataPeriodoAnalise
                    Case 1 'Sub-Familias
                        DataAux = DataPeriodoAnalise
                    Case 2 'Objectos
                        DataAux = DataObjeto(Registo.Tag)
                    Case 3 'Matérias
                        DataAux = DataPeriodoAnalise
                    Case 4 'Mobiliário
                        DataAux = DataPeriodoAnalise
                    Case 5 'Maquinaria
                        DataAux = DataPeriodoAnalise
                    Case 6 'TipoPessoas
                        DataAux = DataPeriodoAnalise
                End Select

                ' This second lambda computes and writes every result cell of the item. It reads
                ' the four per-item lists filled above and assigns the method's locals Formula,
                ' ValorCalc, DataOK, Media, Cont and Cont2. VB captures those locals as variables,
                ' not copies.
                NaJanela(Sub()
                With Registo
                    ' The empty Tag set here is what the average loop and the save read for a
                    ' month that is not written below.
                    .SubItems(1).Tag = "" : .SubItems(1).Text = ""
                    ' DataOK is reset so that each month is decided by its own bound alone.
                    DataOK = False
                    ' Window month 1 is shown only if DataAux falls on or before the last day of
                    ' that month. Example: a window starting in month 4 and an object date in
                    ' month 5: month 4 fails, and month 5 and every later month pass, since each
                    ' bound is later than the one before. A DataAux equal to Nothing, the default
                    ' Date, leaves all twelve months blank. The bound has no time part, so it is
                    ' midnight at the start of the last day; a DataAux later that same day fails
                    ' for that month.
                    If DataAux <> Nothing Then If DataAux <= New Date(DataPeriodoAnalise.AddMonths(0).Year, DataPeriodoAnalise.AddMonths(0).Month, Date.DaysInMonth(DataPeriodoAnalise.AddMonths(0).Year, DataPeriodoAnalise.AddMonths(0).Month)) Then DataOK = True
                    ' When DataOK is False, the substitution and the CalcularFormula call are both
                    ' skipped, so no formula is evaluated for a month that ends before the item's
                    ' date.
                    If DataOK Then

                        ' The formula is reloaded from the Tag for each month, because the
                        ' replacements below consume its tokens.
                        Formula = Me.Formula.Tag

                        ' Terms are replaced kind by kind, in the same order they were parsed.
                        ' Each Replace swaps every copy of a token at once, so a code used twice
                        ' in the formula gets the same value in both places.
                        For Each Indicador In ListaQArt
                            ' The query is deferred, so each FirstOrDefault call runs it again
                            ' over the list. Both calls see the same list and return the same
                            ' record: the first whose code and entity match. The entity test
                            ' compares with the same Registo.Tag the records were built from.
                            Dim RegistoAux = From Registo1 In ListaValQArt Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                ' Slot Jan is window month 1 for every term kind. A term with no
                                ' record found is replaced by 0, so the expression can still be
                                ' evaluated. VB's implicit conversion turns the Double into text
                                ' using the current culture, so CalcularFormula receives that
                                ' culture's decimal separator.
                                Formula = Formula.Replace("QArt(" & Indicador & ")", RegistoAux.FirstOrDefault.JanIndCal)
                            Else
                                ' Passing the Integer 0 to Replace converts it to the text "0", so
                                ' a term with no matching record counts as zero in this month's
                                ' formula.
                                Formula = Formula.Replace("QArt(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamAuto
                            Dim RegistoAux = From Registo1 In ListaValParamAuto Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", RegistoAux.FirstOrDefault.JanIndCal)
                            Else
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", 0)
                            End If
                        Next
                        ' PMan records exist for every code, even when nothing was loaded. A term
                        ' here therefore gets the slot value of a new RegIndicador in that case,
                        ' rather than the literal 0 from the Else branch.
                        For Each Indicador In ListaParamMan
                            Dim RegistoAux = From Registo1 In ListaValParamMan Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PMan(" & Indicador & ")", RegistoAux.FirstOrDefault.JanIndCal)
                            Else
                                Formula = Formula.Replace("PMan(" & Indicador & ")", 0)
                            End If
                        Next
                        ' After this loop, every token found by the parsing step has had its value
                        ' put in, so CalcularFormula receives the formula with numbers in place of
                        ' terms.
                        For Each Indicador In ListaRubricas
                            Dim RegistoAux = From Registo1 In ListaValRubricas Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PRub(" & Indicador & ")", RegistoAux.FirstOrDefault.JanIndCal)
                            Else
                                Formula = Formula.Replace("PRub(" & Indicador & ")", 0)
                            End If
                        Next

                        ' CalcularFormula receives the substituted text, and its result is held as
                        ' a Double in ValorCalc. Example: "QArt(A)/PMan(U)" with Jan slots 30 and
                        ' 4 becomes "30/4" before the call.
                        ValorCalc = CalcularFormula(Formula)
                        ' Only positive infinity is kept out of the column; NaN and negative
                        ' infinity are written like any other value. When the value is filtered
                        ' out, Tag stays "". The month then counts as blank for the average and is
                        ' saved as "".
                        If Not Double.IsPositiveInfinity(ValorCalc) Then
                            ' Tag keeps the raw Double, for the average and the save; Text gets
                            ' the ToDecimal form for display.
                            .SubItems(1).Tag = ValorCalc
                            ' Text uses ToDecimal for display. The average and the saved values
                            ' are computed from the Tag, not from the displayed text.
                            .SubItems(1).Text = ValorCalc.ToDecimal
                        End If
                    End If

                    .SubItems(2).Tag = "" : .SubItems(2).Text = ""
                    DataOK = False
                    ' Window month 2 uses the Fev slots, and its bound is the end of
                    ' DataPeriodoAnalise.AddMonths(1). AddMonths crosses into the next year where
                    ' needed: a start in month 12 gives month 1 of the next year.
                    If DataAux <> Nothing Then If DataAux <= New Date(DataPeriodoAnalise.AddMonths(1).Year, DataPeriodoAnalise.AddMonths(1).Month, Date.DaysInMonth(DataPeriodoAnalise.AddMonths(1).Year, DataPeriodoAnalise.AddMonths(1).Month)) Then DataOK = True
                    ' Example: with a start in month 10 and an object date in February of the next
                    ' year, window months 1 to 4 fail their bounds and window month 5, February,
                    ' is the first one shown. Every later month is shown too.
                    If DataOK Then

                        ' Window month 2 reads the Fev slot. For a start in month 6 that slot
                        ' holds July of year Y.
                        Formula = Me.Formula.Tag

                        For Each Indicador In ListaQArt
                            Dim RegistoAux = From Registo1 In ListaValQArt Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("QArt(" & Indicador & ")", RegistoAux.FirstOrDefault.FevIndCal)
                            Else
                                Formula = Formula.Replace("QArt(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamAuto
                            Dim RegistoAux = From Registo1 In ListaValParamAuto Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", RegistoAux.FirstOrDefault.FevIndCal)
                            Else
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamMan
                            Dim RegistoAux = From Registo1 In ListaValParamMan Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PMan(" & Indicador & ")", RegistoAux.FirstOrDefault.FevIndCal)
                            Else
                                Formula = Formula.Replace("PMan(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaRubricas
                            Dim RegistoAux = From Registo1 In ListaValRubricas Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PRub(" & Indicador & ")", RegistoAux.FirstOrDefault.FevIndCal)
                            Else
                                Formula = Formula.Replace("PRub(" & Indicador & ")", 0)
                            End If
                        Next

                        ValorCalc = CalcularFormula(Formula)
                        If Not Double.IsPositiveInfinity(ValorCalc) Then
                            .SubItems(2).Tag = ValorCalc
                            .SubItems(2).Text = ValorCalc.ToDecimal
                        End If
                    End If

                    .SubItems(3).Tag = "" : .SubItems(3).Text = ""
                    DataOK = False
                    ' Window month 3 uses the Mar slots and the end of AddMonths(2). For a start
                    ' in month 11 this is month 1 of the next year.
                    If DataAux <> Nothing Then If DataAux <= New Date(DataPeriodoAnalise.AddMonths(2).Year, DataPeriodoAnalise.AddMonths(2).Month, Date.DaysInMonth(DataPeriodoAnalise.AddMonths(2).Year, DataPeriodoAnalise.AddMonths(2).Month)) Then DataOK = True
                    ' For a non-object item, DataAux equals DataPeriodoAnalise, which lies in
                    ' window month 1. That date is on or before every month end of the window, so
                    ' all twelve months pass whenever the date has no time of day.
                    If DataOK Then

                        ' Window month 3 reads the Mar slot. For a start in month 10 that slot
                        ' holds December of year Y.
                        Formula = Me.Formula.Tag

                        For Each Indicador In ListaQArt
                            Dim RegistoAux = From Registo1 In ListaValQArt Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("QArt(" & Indicador & ")", RegistoAux.FirstOrDefault.MarIndCal)
                            Else
                                Formula = Formula.Replace("QArt(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamAuto
                            Dim RegistoAux = From Registo1 In ListaValParamAuto Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", RegistoAux.FirstOrDefault.MarIndCal)
                            Else
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamMan
                            Dim RegistoAux = From Registo1 In ListaValParamMan Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PMan(" & Indicador & ")", RegistoAux.FirstOrDefault.MarIndCal)
                            Else
                                Formula = Formula.Replace("PMan(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaRubricas
                            Dim RegistoAux = From Registo1 In ListaValRubricas Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PRub(" & Indicador & ")", RegistoAux.FirstOrDefault.MarIndCal)
                            Else
                                Formula = Formula.Replace("PRub(" & Indicador & ")", 0)
                            End If
                        Next

                        ValorCalc = CalcularFormula(Formula)
                        If Not Double.IsPositiveInfinity(ValorCalc) Then
                            .SubItems(3).Tag = ValorCalc
                            .SubItems(3).Text = ValorCalc.ToDecimal
                        End If
                    End If

                    .SubItems(4).Tag = "" : .SubItems(4).Text = ""
                    DataOK = False
                    ' Window month 4 uses the Abr slots and the end of AddMonths(3).
                    ' Date.DaysInMonth gives 29 for February in a leap year, so the bound is
                    ' always the real last day.
                    If DataAux <> Nothing Then If DataAux <= New Date(DataPeriodoAnalise.AddMonths(3).Year, DataPeriodoAnalise.AddMonths(3).Month, Date.DaysInMonth(DataPeriodoAnalise.AddMonths(3).Year, DataPeriodoAnalise.AddMonths(3).Month)) Then DataOK = True
                    If DataOK Then

                        ' Window month 4 reads the Abr slot. For a start in month 9 it holds
                        ' December of year Y, and for a start in month 10 it holds January of year
                        ' Y + 1.
                        Formula = Me.Formula.Tag

                        For Each Indicador In ListaQArt
                            Dim RegistoAux = From Registo1 In ListaValQArt Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("QArt(" & Indicador & ")", RegistoAux.FirstOrDefault.AbrIndCal)
                            Else
                                Formula = Formula.Replace("QArt(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamAuto
                            Dim RegistoAux = From Registo1 In ListaValParamAuto Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", RegistoAux.FirstOrDefault.AbrIndCal)
                            Else
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamMan
                            Dim RegistoAux = From Registo1 In ListaValParamMan Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PMan(" & Indicador & ")", RegistoAux.FirstOrDefault.AbrIndCal)
                            Else
                                Formula = Formula.Replace("PMan(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaRubricas
                            Dim RegistoAux = From Registo1 In ListaValRubricas Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PRub(" & Indicador & ")", RegistoAux.FirstOrDefault.AbrIndCal)
                            Else
                                Formula = Formula.Replace("PRub(" & Indicador & ")", 0)
                            End If
                        Next

                        ValorCalc = CalcularFormula(Formula)
                        If Not Double.IsPositiveInfinity(ValorCalc) Then
                            .SubItems(4).Tag = ValorCalc
                            .SubItems(4).Text = ValorCalc.ToDecimal
                        End If
                    End If

                    .SubItems(5).Tag = "" : .SubItems(5).Text = ""
                    DataOK = False
                    ' Window month 5 uses the Mai slots and the end of AddMonths(4).
                    If DataAux <> Nothing Then If DataAux <= New Date(DataPeriodoAnalise.AddMonths(4).Year, DataPeriodoAnalise.AddMonths(4).Month, Date.DaysInMonth(DataPeriodoAnalise.AddMonths(4).Year, DataPeriodoAnalise.AddMonths(4).Month)) Then DataOK = True
                    If DataOK Then

                        ' Window month 5 reads the Mai slot. For a start in month 8 it holds
                        ' December of year Y, and for a start in month 2 it holds June of year Y.
                        Formula = Me.Formula.Tag

                        For Each Indicador In ListaQArt
                            Dim RegistoAux = From Registo1 In ListaValQArt Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("QArt(" & Indicador & ")", RegistoAux.FirstOrDefault.MaiIndCal)
                            Else
                                Formula = Formula.Replace("QArt(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamAuto
                            Dim RegistoAux = From Registo1 In ListaValParamAuto Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", RegistoAux.FirstOrDefault.MaiIndCal)
                            Else
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamMan
                            Dim RegistoAux = From Registo1 In ListaValParamMan Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PMan(" & Indicador & ")", RegistoAux.FirstOrDefault.MaiIndCal)
                            Else
                                Formula = Formula.Replace("PMan(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaRubricas
                            Dim RegistoAux = From Registo1 In ListaValRubricas Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PRub(" & Indicador & ")", RegistoAux.FirstOrDefault.MaiIndCal)
                            Else
                                Formula = Formula.Replace("PRub(" & Indicador & ")", 0)
                            End If
                        Next

                        ValorCalc = CalcularFormula(Formula)
                        If Not Double.IsPositiveInfinity(ValorCalc) Then
                            .SubItems(5).Tag = ValorCalc
                            .SubItems(5).Text = ValorCalc.ToDecimal
                        End If
                    End If
                    .SubItems(6).Tag = "" : .SubItems(6).Text = ""
                    DataOK = False
                    ' Window month 6 uses the Jun slots and the end of AddMonths(5). For a start
                    ' in month 9 this is month 2 of the next year.
                    If DataAux <> Nothing Then If DataAux <= New Date(DataPeriodoAnalise.AddMonths(5).Year, DataPeriodoAnalise.AddMonths(5).Month, Date.DaysInMonth(DataPeriodoAnalise.AddMonths(5).Year, DataPeriodoAnalise.AddMonths(5).Month)) Then DataOK = True
                    If DataOK Then

                        ' Window month 6 reads the Jun slot. For a start in month 7 it holds
                        ' December of year Y, so the slots after it come from year Y + 1.
                        Formula = Me.Formula.Tag

                        For Each Indicador In ListaQArt
                            Dim RegistoAux = From Registo1 In ListaValQArt Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("QArt(" & Indicador & ")", RegistoAux.FirstOrDefault.JunIndCal)
                            Else
                                Formula = Formula.Replace("QArt(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamAuto
                            Dim RegistoAux = From Registo1 In ListaValParamAuto Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", RegistoAux.FirstOrDefault.JunIndCal)
                            Else
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamMan
                            Dim RegistoAux = From Registo1 In ListaValParamMan Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PMan(" & Indicador & ")", RegistoAux.FirstOrDefault.JunIndCal)
                            Else
                                Formula = Formula.Replace("PMan(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaRubricas
                            Dim RegistoAux = From Registo1 In ListaValRubricas Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PRub(" & Indicador & ")", RegistoAux.FirstOrDefault.JunIndCal)
                            Else
                                Formula = Formula.Replace("PRub(" & Indicador & ")", 0)
                            End If
                        Next

                        ValorCalc = CalcularFormula(Formula)
                        If Not Double.IsPositiveInfinity(ValorCalc) Then
                            .SubItems(6).Tag = ValorCalc
                            .SubItems(6).Text = ValorCalc.ToDecimal
                        End If
                    End If

                    .SubItems(7).Tag = "" : .SubItems(7).Text = ""
                    DataOK = False
                    ' Window month 7 uses the Jul slots and the end of AddMonths(6).
                    If DataAux <> Nothing Then If DataAux <= New Date(DataPeriodoAnalise.AddMonths(6).Year, DataPeriodoAnalise.AddMonths(6).Month, Date.DaysInMonth(DataPeriodoAnalise.AddMonths(6).Year, DataPeriodoAnalise.AddMonths(6).Month)) Then DataOK = True
                    If DataOK Then

                        ' Window month 7 reads the Jul slot. For a start in month 6 it holds
                        ' December of year Y, and for a January start it is simply July.
                        Formula = Me.Formula.Tag

                        For Each Indicador In ListaQArt
                            Dim RegistoAux = From Registo1 In ListaValQArt Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("QArt(" & Indicador & ")", RegistoAux.FirstOrDefault.JulIndCal)
                            Else
                                Formula = Formula.Replace("QArt(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamAuto
                            Dim RegistoAux = From Registo1 In ListaValParamAuto Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", RegistoAux.FirstOrDefault.JulIndCal)
                            Else
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamMan
                            Dim RegistoAux = From Registo1 In ListaValParamMan Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PMan(" & Indicador & ")", RegistoAux.FirstOrDefault.JulIndCal)
                            Else
                                Formula = Formula.Replace("PMan(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaRubricas
                            Dim RegistoAux = From Registo1 In ListaValRubricas Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PRub(" & Indicador & ")", RegistoAux.FirstOrDefault.JulIndCal)
                            Else
                                Formula = Formula.Replace("PRub(" & Indicador & ")", 0)
                            End If
                        Next

                        ValorCalc = CalcularFormula(Formula)
                        If Not Double.IsPositiveInfinity(ValorCalc) Then
                            .SubItems(7).Tag = ValorCalc
                            .SubItems(7).Text = ValorCalc.ToDecimal
                        End If
                    End If

                    .SubItems(8).Tag = "" : .SubItems(8).Text = ""
                    DataOK = False
                    ' Window month 8 uses the Ago slots and the end of AddMonths(7).
                    If DataAux <> Nothing Then If DataAux <= New Date(DataPeriodoAnalise.AddMonths(7).Year, DataPeriodoAnalise.AddMonths(7).Month, Date.DaysInMonth(DataPeriodoAnalise.AddMonths(7).Year, DataPeriodoAnalise.AddMonths(7).Month)) Then DataOK = True
                    If DataOK Then

                        ' Window month 8 reads the Ago slot. For a start in month 5 it holds
                        ' December of year Y, and for a start in month 12 it holds July of year Y
                        ' + 1.
                        Formula = Me.Formula.Tag

                        For Each Indicador In ListaQArt
                            Dim RegistoAux = From Registo1 In ListaValQArt Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("QArt(" & Indicador & ")", RegistoAux.FirstOrDefault.AgoIndCal)
                            Else
                                Formula = Formula.Replace("QArt(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamAuto
                            Dim RegistoAux = From Registo1 In ListaValParamAuto Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", RegistoAux.FirstOrDefault.AgoIndCal)
                            Else
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamMan
                            Dim RegistoAux = From Registo1 In ListaValParamMan Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PMan(" & Indicador & ")", RegistoAux.FirstOrDefault.AgoIndCal)
                            Else
                                Formula = Formula.Replace("PMan(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaRubricas
                            Dim RegistoAux = From Registo1 In ListaValRubricas Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PRub(" & Indicador & ")", RegistoAux.FirstOrDefault.AgoIndCal)
                            Else
                                Formula = Formula.Replace("PRub(" & Indicador & ")", 0)
                            End If
                        Next

                        ValorCalc = CalcularFormula(Formula)
                        If Not Double.IsPositiveInfinity(ValorCalc) Then
                            .SubItems(8).Tag = ValorCalc
                            .SubItems(8).Text = ValorCalc.ToDecimal
                        End If
                    End If

                    .SubItems(9).Tag = "" : .SubItems(9).Text = ""
                    DataOK = False
                    ' Window month 9 uses the Set slots and the end of AddMonths(8).
                    If DataAux <> Nothing Then If DataAux <= New Date(DataPeriodoAnalise.AddMonths(8).Year, DataPeriodoAnalise.AddMonths(8).Month, Date.DaysInMonth(DataPeriodoAnalise.AddMonths(8).Year, DataPeriodoAnalise.AddMonths(8).Month)) Then DataOK = True
                    If DataOK Then

                        ' Window month 9 reads the Set slot. For a start in month 4 it holds
                        ' December of year Y, and for a start in month 3 it holds November of year
                        ' Y.
                        Formula = Me.Formula.Tag

                        For Each Indicador In ListaQArt
                            Dim RegistoAux = From Registo1 In ListaValQArt Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("QArt(" & Indicador & ")", RegistoAux.FirstOrDefault.SetIndCal)
                            Else
                                Formula = Formula.Replace("QArt(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamAuto
                            Dim RegistoAux = From Registo1 In ListaValParamAuto Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", RegistoAux.FirstOrDefault.SetIndCal)
                            Else
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamMan
                            Dim RegistoAux = From Registo1 In ListaValParamMan Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PMan(" & Indicador & ")", RegistoAux.FirstOrDefault.SetIndCal)
                            Else
                                Formula = Formula.Replace("PMan(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaRubricas
                            Dim RegistoAux = From Registo1 In ListaValRubricas Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PRub(" & Indicador & ")", RegistoAux.FirstOrDefault.SetIndCal)
                            Else
                                Formula = Formula.Replace("PRub(" & Indicador & ")", 0)
                            End If
                        Next

                        ValorCalc = CalcularFormula(Formula)
                        If Not Double.IsPositiveInfinity(ValorCalc) Then
                            .SubItems(9).Tag = ValorCalc
                            .SubItems(9).Text = ValorCalc.ToDecimal
                        End If
                    End If

                    .SubItems(10).Tag = "" : .SubItems(10).Text = ""
                    DataOK = False
                    ' Window month 10 uses the Out slots and the end of AddMonths(9).
                    If DataAux <> Nothing Then If DataAux <= New Date(DataPeriodoAnalise.AddMonths(9).Year, DataPeriodoAnalise.AddMonths(9).Month, Date.DaysInMonth(DataPeriodoAnalise.AddMonths(9).Year, DataPeriodoAnalise.AddMonths(9).Month)) Then DataOK = True
                    If DataOK Then

                        ' Window month 10 reads the Out slot. For a start in month 3 it holds
                        ' December of year Y, and for a start in month 4 it holds January of year
                        ' Y + 1.
                        Formula = Me.Formula.Tag

                        For Each Indicador In ListaQArt
                            Dim RegistoAux = From Registo1 In ListaValQArt Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("QArt(" & Indicador & ")", RegistoAux.FirstOrDefault.OutIndCal)
                            Else
                                Formula = Formula.Replace("QArt(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamAuto
                            Dim RegistoAux = From Registo1 In ListaValParamAuto Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", RegistoAux.FirstOrDefault.OutIndCal)
                            Else
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamMan
                            Dim RegistoAux = From Registo1 In ListaValParamMan Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PMan(" & Indicador & ")", RegistoAux.FirstOrDefault.OutIndCal)
                            Else
                                Formula = Formula.Replace("PMan(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaRubricas
                            Dim RegistoAux = From Registo1 In ListaValRubricas Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PRub(" & Indicador & ")", RegistoAux.FirstOrDefault.OutIndCal)
                            Else
                                Formula = Formula.Replace("PRub(" & Indicador & ")", 0)
                            End If
                        Next

                        ValorCalc = CalcularFormula(Formula)
                        If Not Double.IsPositiveInfinity(ValorCalc) Then
                            .SubItems(10).Tag = ValorCalc
                            .SubItems(10).Text = ValorCalc.ToDecimal
                        End If
                    End If

                    .SubItems(11).Tag = "" : .SubItems(11).Text = ""
                    DataOK = False
                    ' Window month 11 uses the Nov slots and the end of AddMonths(10).
                    If DataAux <> Nothing Then If DataAux <= New Date(DataPeriodoAnalise.AddMonths(10).Year, DataPeriodoAnalise.AddMonths(10).Month, Date.DaysInMonth(DataPeriodoAnalise.AddMonths(10).Year, DataPeriodoAnalise.AddMonths(10).Month)) Then DataOK = True
                    If DataOK Then

                        ' Window month 11 reads the Nov slot. For a start in month 2 it holds
                        ' December of year Y, and for a start in month 5 it holds March of year Y
                        ' + 1.
                        Formula = Me.Formula.Tag

                        For Each Indicador In ListaQArt
                            Dim RegistoAux = From Registo1 In ListaValQArt Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("QArt(" & Indicador & ")", RegistoAux.FirstOrDefault.NovIndCal)
                            Else
                                Formula = Formula.Replace("QArt(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamAuto
                            Dim RegistoAux = From Registo1 In ListaValParamAuto Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", RegistoAux.FirstOrDefault.NovIndCal)
                            Else
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamMan
                            Dim RegistoAux = From Registo1 In ListaValParamMan Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PMan(" & Indicador & ")", RegistoAux.FirstOrDefault.NovIndCal)
                            Else
                                Formula = Formula.Replace("PMan(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaRubricas
                            Dim RegistoAux = From Registo1 In ListaValRubricas Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PRub(" & Indicador & ")", RegistoAux.FirstOrDefault.NovIndCal)
                            Else
                                Formula = Formula.Replace("PRub(" & Indicador & ")", 0)
                            End If
                        Next

                        ValorCalc = CalcularFormula(Formula)
                        If Not Double.IsPositiveInfinity(ValorCalc) Then
                            .SubItems(11).Tag = ValorCalc
                            .SubItems(11).Text = ValorCalc.ToDecimal
                        End If
                    End If

                    .SubItems(12).Tag = "" : .SubItems(12).Text = ""
                    DataOK = False
                    ' Window month 12 uses the Dez slots and the end of AddMonths(11). Since this
                    ' is the latest bound, it passes whenever any earlier month passed.
                    If DataAux <> Nothing Then If DataAux <= New Date(DataPeriodoAnalise.AddMonths(11).Year, DataPeriodoAnalise.AddMonths(11).Month, Date.DaysInMonth(DataPeriodoAnalise.AddMonths(11).Year, DataPeriodoAnalise.AddMonths(11).Month)) Then DataOK = True
                    If DataOK Then

                        ' Window month 12 reads the Dez slot. For a January start that is December
                        ' of year Y, and for any other start month m it is month m - 1 of year Y +
                        ' 1.
                        Formula = Me.Formula.Tag

                        For Each Indicador In ListaQArt
                            Dim RegistoAux = From Registo1 In ListaValQArt Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("QArt(" & Indicador & ")", RegistoAux.FirstOrDefault.DezIndCal)
                            Else
                                Formula = Formula.Replace("QArt(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamAuto
                            Dim RegistoAux = From Registo1 In ListaValParamAuto Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", RegistoAux.FirstOrDefault.DezIndCal)
                            Else
                                Formula = Formula.Replace("PAuto(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaParamMan
                            Dim RegistoAux = From Registo1 In ListaValParamMan Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PMan(" & Indicador & ")", RegistoAux.FirstOrDefault.DezIndCal)
                            Else
                                Formula = Formula.Replace("PMan(" & Indicador & ")", 0)
                            End If
                        Next
                        For Each Indicador In ListaRubricas
                            Dim RegistoAux = From Registo1 In ListaValRubricas Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                            If RegistoAux.FirstOrDefault IsNot Nothing Then
                                Formula = Formula.Replace("PRub(" & Indicador & ")", RegistoAux.FirstOrDefault.DezIndCal)
                            Else
                                Formula = Formula.Replace("PRub(" & Indicador & ")", 0)
                            End If
                        Next

                        ValorCalc = CalcularFormula(Formula)
                        If Not Double.IsPositiveInfinity(ValorCalc) Then
                            .SubItems(12).Tag = ValorCalc
                            .SubItems(12).Text = ValorCalc.ToDecimal
                        End If
                    End If
                    '**************************************************************************************************************************************************************
                    DataOK = False : Media = 0 : Cont = 0 : Cont2 = 1
                    ' The average runs over columns 1 to 12 and counts only months that hold a
                    ' number. Months left blank by the date check, or by a positive-infinity
                    ' result, are neither added nor counted.
                    Do
                        ' A blank month's Tag is "", which IsNumeric rejects, so it is skipped. A
                        ' written month's Tag holds the Double from ValorCalc.
                        If IsNumeric(.SubItems(Cont2).Tag) Then
                            ' Tag is typed as Object, so += adds its value through late binding,
                            ' and Media receives the unformatted Double.
                            Media += .SubItems(Cont2).Tag
                            Cont += 1
                        End If
                        ' Cont2 starts at 1 and the loop stops once it passes 12, so exactly the
                        ' twelve month columns are visited and columns 13 and 14 are never read
                        ' here.
                        Cont2 += 1
                    Loop Until Cont2 > 12
                    '**************************************************************************************************************************************************************
                    If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Then
                        .SubItems(13).Tag = "" : .SubItems(13).Text = ""
                        DataOK = False
                        ' The total uses the same bound as window month 12, so it appears whenever
                        ' DataAux is on or before the window's last month end. Its terms still add
                        ' all 12 slots, including months that the date check left blank.
                        If DataAux <> Nothing Then If DataAux <= New Date(DataPeriodoAnalise.AddMonths(11).Year, DataPeriodoAnalise.AddMonths(11).Month, Date.DaysInMonth(DataPeriodoAnalise.AddMonths(11).Year, DataPeriodoAnalise.AddMonths(11).Month)) Then DataOK = True
                        ' When the bound fails, the total's cell keeps the "" set just above, and
                        ' that value is what the save sends as TotAnlInd.
                        If DataOK Then

                            Formula = Me.Formula.Tag

                            For Each Indicador In ListaQArt
                                Dim RegistoAux = From Registo1 In ListaValQArt Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                                If RegistoAux.FirstOrDefault IsNot Nothing Then
                                    ' The total applies the formula to each term's total rather
                                    ' than adding the twelve monthly results. Example: for
                                    ' QArt(A)/QArt(B), with A's months 10 and 20 and B's months 5
                                    ' and 20 and all other months 0, the total cell is 30/25 =
                                    ' 1.2. The two months' own results are 2 and 1, which add to
                                    ' 3.
                                    Formula = Formula.Replace("QArt(" & Indicador & ")", RegistoAux.FirstOrDefault.TotIndCal)
                                Else
                                    Formula = Formula.Replace("QArt(" & Indicador & ")", 0)
                                End If
                            Next
                            For Each Indicador In ListaParamAuto
                                Dim RegistoAux = From Registo1 In ListaValParamAuto Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                                If RegistoAux.FirstOrDefault IsNot Nothing Then
                                    Formula = Formula.Replace("PAuto(" & Indicador & ")", RegistoAux.FirstOrDefault.TotIndCal)
                                Else
                                    Formula = Formula.Replace("PAuto(" & Indicador & ")", 0)
                                End If
                            Next
                            For Each Indicador In ListaParamMan
                                Dim RegistoAux = From Registo1 In ListaValParamMan Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                                If RegistoAux.FirstOrDefault IsNot Nothing Then
                                    Formula = Formula.Replace("PMan(" & Indicador & ")", RegistoAux.FirstOrDefault.TotIndCal)
                                Else
                                    Formula = Formula.Replace("PMan(" & Indicador & ")", 0)
                                End If
                            Next
                            For Each Indicador In ListaRubricas
                                Dim RegistoAux = From Registo1 In ListaValRubricas Where Registo1.CodIndicador = Indicador And Registo1.CodEntidade = .Tag
                                If RegistoAux.FirstOrDefault IsNot Nothing Then
                                    Formula = Formula.Replace("PRub(" & Indicador & ")", RegistoAux.FirstOrDefault.TotIndCal)
                                Else
                                    Formula = Formula.Replace("PRub(" & Indicador & ")", 0)
                                End If
                            Next

                            ' The same positive-infinity test as for the months decides whether
                            ' the total is written.
                            ValorCalc = CalcularFormula(Formula)
                            If Not Double.IsPositiveInfinity(ValorCalc) Then
                                .SubItems(13).Tag = ValorCalc
                                .SubItems(13).Text = ValorCalc.ToDecimal
                            End If
                        End If
                    End If

                    ' In mode 0 the average goes in column 14, after the total. Mode 2 has no
                    ' total, so the average takes column 13.
                    If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then
                        ' If returns Object here, since its branches are a Double and a String.
                        ' The Tag therefore holds either the Double average or "". Example: Media
                        ' 30 and Cont 2 give 15. When no month was numeric, Cont is 0 and the
                        ' division is never done.
                        .SubItems(If(CBResultado.SelectedIndex = 0, 14, 13)).Tag = If(Cont <> 0, Media / Cont, "")
                        ' The same branch picks the Text: the ToDecimal form of the average, or ""
                        ' when no month was counted.
                        .SubItems(If(CBResultado.SelectedIndex = 0, 14, 13)).Text = If(Cont <> 0, (Media / Cont).ToDecimal, "")
                    End If
                End With
                End Sub)
                '**************************************************************************************************************************************************************
                BWInd12Meses.ReportProgress(((Registo.Index * 2) + 2) * PercentAux)
                ' The second report, (2 × Index + 2) × PercentAux, follows the cell lambda.
                ' Example: with PercentAux 6.25, item index 3 reports 50 here. An item at index
                ' TotalLinhas - 1 reports 2 × TotalLinhas × 100 / TotalLinhas / 2 = 100.
                Application.DoEvents()
                '**************************************************************************************************************************************************************
                DadosParam(0).Campo = "CodEntInd" : DadosParam(0).Tipo = DbType.String : DadosParam(0).Valor = Registo.Tag
                ' Each month entry takes the subitem's Tag as it stands: the Double written by the
                ' cell lambda, or "" for a month that was not written. DbType.Double is declared
                ' in both cases.
                DadosParam(1).Campo = "JanAnlInd" : DadosParam(1).Tipo = DbType.Double : DadosParam(1).Valor = Registo.SubItems(1).Tag
                DadosParam(2).Campo = "FevAnlInd" : DadosParam(2).Tipo = DbType.Double : DadosParam(2).Valor = Registo.SubItems(2).Tag
                DadosParam(3).Campo = "MarAnlInd" : DadosParam(3).Tipo = DbType.Double : DadosParam(3).Valor = Registo.SubItems(3).Tag
                DadosParam(4).Campo = "AbrAnlInd" : DadosParam(4).Tipo = DbType.Double : DadosParam(4).Valor = Registo.SubItems(4).Tag
                DadosParam(5).Campo = "MaiAnlInd" : DadosParam(5).Tipo = DbType.Double : DadosParam(5).Valor = Registo.SubItems(5).Tag
                DadosParam(6).Campo = "JunAnlInd" : DadosParam(6).Tipo = DbType.Double : DadosParam(6).Valor = Registo.SubItems(6).Tag
                DadosParam(7).Campo = "JulAnlInd" : DadosParam(7).Tipo = DbType.Double : DadosParam(7).Valor = Registo.SubItems(7).Tag
                DadosParam(8).Campo = "AgoAnlInd" : DadosParam(8).Tipo = DbType.Double : DadosParam(8).Valor = Registo.SubItems(8).Tag
                DadosParam(9).Campo = "SetAnlInd" : DadosParam(9).Tipo = DbType.Double : DadosParam(9).Valor = Registo.SubItems(9).Tag
                DadosParam(10).Campo = "OutAnlInd" : DadosParam(10).Tipo = DbType.Double : DadosParam(10).Valor = Registo.SubItems(10).Tag
                DadosParam(11).Campo = "NovAnlInd" : DadosParam(11).Tipo = DbType.Double : DadosParam(11).Valor = Registo.SubItems(11).Tag
                DadosParam(12).Campo = "DezAnlInd" : DadosParam(12).Tipo = DbType.Double : DadosParam(12).Valor = Registo.SubItems(12).Tag
                ' Total and average follow the display. Column 13 holds the total only in modes 0
                ' and 1. The average comes from column 14 in mode 0 and from column 13 in mode 2;
                ' other modes send "".
                DadosParam(13).Campo = "TotAnlInd" : DadosParam(13).Tipo = DbType.Double : DadosParam(13).Valor = If(CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1, Registo.SubItems(13).Tag, "")
                DadosParam(14).Campo = "MedAnlInd" : DadosParam(14).Tipo = DbType.Double
                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then DadosParam(14).Valor = Registo.SubItems(If(CBResultado.SelectedIndex = 0, 14, 13)).Tag Else DadosParam(14).Valor = ""
                '**************************************************************************************************************************************************************
                BDActualizar("AnalisesInd", DadosParam, "UltAnlInd = " & CodRegisto & If(CBAplica.SelectedIndex <> 0, " AND CodEntInd = '" & FixString(Registo.Tag) & "'", ""))
                '**************************************************************************************************************************************************************
                ListaValQArt.Clear()
                ListaValParamAuto.Clear()
                ListaValParamMan.Clear()
                ListaValRubricas.Clear()
                '**************************************************************************************************************************************************************
                If BWInd12Meses.CancellationPending Then
                    ' CancellationPending is read only here, after the item's save and the
                    ' clearing of its lists. A cancel request therefore takes effect between
                    ' items: an item in progress when the request arrives is still loaded, shown
                    ' and saved.
                    e.Cancel = True
                    ' Exit For leaves only the item loop. The code lists below are still cleared,
                    ' and ActualizarValoresListagem is still passed to NaJanela, after a
                    ' cancellation.
                    Exit For
                End If

            End If
        Next
        ' The code lists outlive the item loop because every item uses the same formula codes.
        ' They are cleared once here, whether the loop ended normally or by cancellation, just
        ' before the final NaJanela call.
        ListaQArt.Clear()
        ListaParamAuto.Clear()
        ListaParamMan.Clear()
        ListaRubricas.Clear()
        '*********************************************************************************************************************************************************
        NaJanela(AddressOf ActualizarValoresListagem)
    End Sub

End Class
