' Loads one year's automatic indicator parameters from the Indicadores table into the LVParametros
' list view, with one row per indicator code holding twelve monthly values and a total. Before it
' queries, it checks the background workers on Principal.FAguardarIndicadores and shows a warning
' in LBAviso when a relevant calculation is running. Each row is labelled through
' Indicadores.ConverterParamAutoIndicador plus a localized description, and its values come from
' local-currency or base columns. The items are added in one batch. Then the CSParametros sorter
' is reapplied, the first row is selected, the status count is updated and
' VerificarImpParamAutomatico is called.
Partial Public Class RegParametros
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Condicao is pasted into the SQL straight after the table name and is followed directly by
    ''' "AND AnoIndCal = ...". It must therefore be a WHERE clause ending in a space, for example
    ''' "WHERE Col = 1 ", which gives "WHERE Col = 1 AND AnoIndCal = &lt;year&gt; ". The year comes
    ''' from CBAno.Text through CInt, both here and in the warning checks, outside the Try, so that
    ''' combo must hold a whole number.
    ''' </summary>
    Sub CarregarParametrosAutomatico(ByVal Condicao As String)
        Dim Query As String = String.Empty
        ' The language is read once and reused for every label built in the loop.
        Dim Idioma As Integer = Propriedades.Idioma
        ' Items are collected here first and reach the list view in a single AddRange. Keeping
        ' them here also lets a later row for the same code replace an earlier one before anything
        ' is shown.
        Dim ParamAutoLIST As New List(Of ListViewItem)
        'informação da observação
        Me.Cursor = Cursors.WaitCursor
        ' Only the first busy worker in this ElseIf order is examined. If, say, BWIndCustos is
        ' busy but has no input for the chosen year, the OT and PT workers are not checked at all.
        With Principal.FAguardarIndicadores
            ' The availability-time worker counts only when this form's Tag is one of the four
            ' system or object modes, and it is not filtered by year.
            If .BWCalcTempos.IsBusy And
               (Tag = "Sistemas" Or Tag = "SistemasInd" Or Tag = "Objectos" Or Tag = "ObjectosInd") Then
                Texto = Funções.LoadString("F2938") 'Estão a ser calculados indicadores de disponibilidades.
            ElseIf .BWIndCustos.IsBusy Then
                ' A warning is raised only if the busy worker was queued with an input whose Ano
                ' equals the year selected in CBAno.
                If .InputIndCustos.FirstOrDefault(Function(X) X.Ano = CInt(CBAno.Text)) IsNot Nothing Then
                    Texto = Funções.LoadString("F2938") 'Estão a ser calculados indicadores de disponibilidades.
                End If
            ElseIf .BWIndIndisponibilidades.IsBusy Then
                If .InputIndIndisponibilidades.FirstOrDefault(Function(X) X.Ano = CInt(CBAno.Text)) IsNot Nothing Then
                    Texto = Funções.LoadString("F2938") 'Estão a ser calculados indicadores de disponibilidades.
                End If
            ElseIf .BWIndOT.IsBusy Then
                If .InputIndOTS.FirstOrDefault(Function(X) X.Ano = CInt(CBAno.Text)) IsNot Nothing Then
                    Texto = Funções.LoadString("F2938") 'Estão a ser calculados indicadores de disponibilidades.
                End If
            ElseIf .BWIndPT.IsBusy Then
                If .InputIndPTS.FirstOrDefault(Function(X) X.Ano = CInt(CBAno.Text)) IsNot Nothing Then
                    Texto = Funções.LoadString("F2938") 'Estão a ser calculados indicadores de disponibilidades.
                End If
            End If
        End With

        ' Texto is assigned above only when a matching calculation is found. In every other case
        ' the label shows whatever value Texto already held.
        LBAviso.Text = Texto
        LVParametros.Items.Clear()
        ' The sorter is removed while the list is cleared and refilled, so items are not sorted as
        ' they are inserted. It is put back and applied once after loading.
        LVParametros.ListViewItemSorter = Nothing
        StatusLabel.Text = ""
        ' DoEvents lets the warning, the empty list and the cleared status repaint before the
        ' database call blocks the UI thread.
        Application.DoEvents()

        ' WITH(NOLOCK) is a SQL Server table hint, so it is added only when MotorBD is "SQL". The
        ' year is formatted with the invariant culture so no culture-specific formatting enters
        ' the SQL text. Ordering by CodTipInd and then UltTipInd puts all rows of one code
        ' together, with the highest UltTipInd last.
        Query = "SELECT CodTipInd, JanIndCal, JanIndCalLoc, FevIndCal, FevIndCalLoc, MarIndCal, MarIndCalLoc, " &
                "AbrIndCal, AbrIndCalLoc, MaiIndCal, MaiIndCalLoc, JunIndCal, JunIndCalLoc, JulIndCal, JulIndCalLoc, " &
                "AgoIndCal, AgoIndCalLoc, SetIndCal, SetIndCalLoc, OutIndCal, OutIndCalLoc, NovIndCal, NovIndCalLoc, " &
                "DezIndCal, DezIndCalLoc, TotIndCal, TotIndCalLoc " &
                "FROM Indicadores " & If(Propriedades.MotorBD = "SQL", "WITH(NOLOCK) ", "") & Condicao & "AND AnoIndCal = " & CInt(CBAno.Text).ToString(Globalization.CultureInfo.InvariantCulture) & " " &
                "ORDER BY CodTipInd, UltTipInd"

        Using Dataset As DataSet = Funções.BDSelect(Query)
            ' A nonzero table count converts to True. With no tables, nothing is loaded, but the
            ' sort, status and cursor steps below still run.
            If Dataset.Tables.Count Then
                Try
                    ' Each row becomes at most one list item, keyed by its upper-cased CodTipInd.
                    For Each Registo As DataRow In Dataset.Tables(0).Rows
                        With Registo
                            ' Rows with a null or empty code are skipped entirely and produce no
                            ' item.
                            If Not .IsNull("CodTipInd") AndAlso .Item("CodTipInd") <> "" Then
                                ' Codes are compared upper-cased, so "cm" and "CM" are treated as
                                ' the same code. Because rows come ordered by UltTipInd, the item
                                ' from a later row replaces the earlier one. For example, CM rows
                                ' with UltTipInd 1 and 2 leave only the item built from the row
                                ' with UltTipInd 2.
                                If ParamAutoLIST.FirstOrDefault(Function(X) X.Tag.ToString = .Item("CodTipInd").ToString.ToUpper) IsNot Nothing Then
                                    ParamAutoLIST.Remove(ParamAutoLIST.FirstOrDefault(Function(X) X.Tag.ToString = .Item("CodTipInd").ToString.ToUpper))
                                End If
                                ' Tag holds the normalized code used for duplicate detection and
                                ' for the branches below. Text starts empty and is filled only if
                                ' the code matches one of the known codes.
                                Dim ListItem As New ListViewItem With {.Checked = False, .Tag = Registo.Item("CodTipInd").ToString.ToUpper, .Text = ""}

                                ' The label is the converted code for the current language, " - ",
                                ' and a localized description. A code not listed here keeps an
                                ' empty Text but still gets its values and is added to the list.
                                If ListItem.Tag = "CM" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1281")
                                ElseIf ListItem.Tag = "CMP" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1326")
                                ElseIf ListItem.Tag = "CMCD" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F2921")
                                ElseIf ListItem.Tag = "CMC" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1324")
                                ElseIf ListItem.Tag = "CPI" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1318")
                                ElseIf ListItem.Tag = "CLM" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1320")
                                ElseIf ListItem.Tag = "CSE" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1322")
                                ElseIf ListItem.Tag = "NOT" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1443")
                                ElseIf ListItem.Tag = "NOTP" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1445")
                                ElseIf ListItem.Tag = "NOTCD" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F2923")
                                ElseIf ListItem.Tag = "NAV" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1342")
                                ElseIf ListItem.Tag = "NOTR" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F2367")
                                ElseIf ListItem.Tag = "NOTRP" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F2925")
                                ElseIf ListItem.Tag = "NOTRN" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F2927")
                                ElseIf ListItem.Tag = "NOTRC" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F2929")
                                ElseIf ListItem.Tag = "NPT" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1447")
                                ElseIf ListItem.Tag = "NPA" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F2931")
                                ElseIf ListItem.Tag = "NPR" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F2933")
                                ElseIf ListItem.Tag = "RF" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F0582")
                                ElseIf ListItem.Tag = "TRQ" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1457")
                                ElseIf ListItem.Tag = "TF" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1336")
                                ElseIf ListItem.Tag = "TIA" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1340")
                                ElseIf ListItem.Tag = "TIM" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1338")
                                ElseIf ListItem.Tag = "TDE" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F2934")
                                ElseIf ListItem.Tag = "PDI" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F2935")
                                ElseIf ListItem.Tag = "TDM" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F2936")
                                ElseIf ListItem.Tag = "TDM-T" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F5262")
                                ElseIf ListItem.Tag = "TDR" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F2937")
                                ElseIf ListItem.Tag = "TDR-T" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F5263")
                                ElseIf ListItem.Tag = "HHT" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1334")
                                ElseIf ListItem.Tag = "HHMP" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1330")
                                ElseIf ListItem.Tag = "HHMN" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1332")
                                ElseIf ListItem.Tag = "HHMC" Then : ListItem.Text = Indicadores.ConverterParamAutoIndicador(ListItem.Tag, Idioma) & " - " & Funções.LoadString("F1328")
                                End If
                                ' Codes beginning with "C" (CM, CMP, CMCD, CMC, CPI, CLM, CSE)
                                ' read the *Loc column only when a local currency is set and
                                ' differs from the global one. For example, with local "A" and
                                ' global "B", CMP shows JanIndCalLoc; with both "B", or local
                                ' empty, it shows JanIndCal. All other codes always read the base
                                ' column.
                                If ListItem.Tag.ToString.StartsWith("C") AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    ' A null column is shown as 0. The twelve months and the total
                                    ' are added in this fixed order, so the subitem positions must
                                    ' match the list view's column order.
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("JanIndCalLoc"), .Item("JanIndCalLoc"), 0)).ToDecimal)
                                Else
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("JanIndCal"), .Item("JanIndCal"), 0)).ToDecimal)
                                End If
                                If ListItem.Tag.ToString.StartsWith("C") AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("FevIndCalLoc"), .Item("FevIndCalLoc"), 0)).ToDecimal)
                                Else
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("FevIndCal"), .Item("FevIndCal"), 0)).ToDecimal)
                                End If
                                If ListItem.Tag.ToString.StartsWith("C") AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("MarIndCalLoc"), .Item("MarIndCalLoc"), 0)).ToDecimal)
                                Else
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("MarIndCal"), .Item("MarIndCal"), 0)).ToDecimal)
                                End If
                                If ListItem.Tag.ToString.StartsWith("C") AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("AbrIndCalLoc"), .Item("AbrIndCalLoc"), 0)).ToDecimal)
                                Else
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("AbrIndCal"), .Item("AbrIndCal"), 0)).ToDecimal)
                                End If
                                If ListItem.Tag.ToString.StartsWith("C") AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("MaiIndCalLoc"), .Item("MaiIndCalLoc"), 0)).ToDecimal)
                                Else
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("MaiIndCal"), .Item("MaiIndCal"), 0)).ToDecimal)
                                End If
                                If ListItem.Tag.ToString.StartsWith("C") AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("JunIndCalLoc"), .Item("JunIndCalLoc"), 0)).ToDecimal)
                                Else
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("JunIndCal"), .Item("JunIndCal"), 0)).ToDecimal)
                                End If
                                If ListItem.Tag.ToString.StartsWith("C") AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("JulIndCalLoc"), .Item("JulIndCalLoc"), 0)).ToDecimal)
                                Else
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("JulIndCal"), .Item("JulIndCal"), 0)).ToDecimal)
                                End If
                                If ListItem.Tag.ToString.StartsWith("C") AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("AgoIndCalLoc"), .Item("AgoIndCalLoc"), 0)).ToDecimal)
                                Else
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("AgoIndCal"), .Item("AgoIndCal"), 0)).ToDecimal)
                                End If
                                If ListItem.Tag.ToString.StartsWith("C") AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("SetIndCalLoc"), .Item("SetIndCalLoc"), 0)).ToDecimal)
                                Else
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("SetIndCal"), .Item("SetIndCal"), 0)).ToDecimal)
                                End If
                                If ListItem.Tag.ToString.StartsWith("C") AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("OutIndCalLoc"), .Item("OutIndCalLoc"), 0)).ToDecimal)
                                Else
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("OutIndCal"), .Item("OutIndCal"), 0)).ToDecimal)
                                End If
                                If ListItem.Tag.ToString.StartsWith("C") AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("NovIndCalLoc"), .Item("NovIndCalLoc"), 0)).ToDecimal)
                                Else
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("NovIndCal"), .Item("NovIndCal"), 0)).ToDecimal)
                                End If
                                If ListItem.Tag.ToString.StartsWith("C") AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("DezIndCalLoc"), .Item("DezIndCalLoc"), 0)).ToDecimal)
                                Else
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("DezIndCal"), .Item("DezIndCal"), 0)).ToDecimal)
                                End If
                                ' The total uses the same currency rule and null-to-zero default
                                ' as the months. It is taken from TotIndCal or TotIndCalLoc as
                                ' stored, not summed here.
                                If ListItem.Tag.ToString.StartsWith("C") AndAlso Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("TotIndCalLoc"), .Item("TotIndCalLoc"), 0)).ToDecimal)
                                Else
                                    ListItem.SubItems.Add(CDbl(If(Not .IsNull("TotIndCal"), .Item("TotIndCal"), 0)).ToDecimal)
                                End If
                                ' The finished item has thirteen subitems after its Text: January
                                ' to December, then the total.
                                ParamAutoLIST.Add(ListItem)
                            End If
                        End With
                    Next
                    ' This is reached only if every row was read without error. An exception in
                    ' the loop skips it, so the list stays empty rather than partly filled.
                    LVParametros.Items.AddRange(ParamAutoLIST.ToArray)
                Catch ex As Exception
                    ' The error is reported in a modal dialog with the exception message.
                    ' Execution then continues, so the list is still sorted and the status and
                    ' cursor are restored.
                    With New ObsaRen.Erro : .Produto = Principal.Produto : .CodErro.Text = ex.Message : .ShowDialog() : End With
                End Try
            End If
            ' The rows are cleared before the Using block disposes the dataset.
            Dataset.Clear()
        End Using

        With LVParametros
            ' Restoring CSParametros and calling Sort orders the whole list once, instead of
            ' sorting on each insert.
            .ListViewItemSorter = CSParametros
            .Sort()
            ' The first item is selected and focused only when the list has rows, so an empty
            ' result leaves nothing selected.
            If .Items.Count Then
                .Items(0).Selected = True : .Items(0).Focused = True
            End If
            ' The status shows the item count followed by a localized word, or stays empty when
            ' there are no items.
            StatusLabel.Text = If(.Items.Count, .Items.Count & " " & Funções.LoadString("F1223"), "")
            .Focus() : .Select()
        End With
        ' The list view is resized only after it holds its final, sorted items.
        Funções.RedimListView(LVParametros)
        ' This runs after loading, so it sees the items exactly as they are now displayed.
        VerificarImpParamAutomatico()
        ' The default cursor comes back only on the normal path. An exception outside the Try,
        ' such as from CInt or BDSelect, leaves the wait cursor in place.
        Me.Cursor = Cursors.Default
    End Sub
End Class
