' Builds and outputs hours reports with Crystal Reports. Each of the four routines loads a report
' definition through CarregarRelatorio and limits its record selection to the run identified by
' CodIntRelHoras. It then walks the report's formula fields and fills each recognised one with a
' quoted Crystal string literal, built from localized strings, form state or a fixed
' grouping-field name. The routines differ only in report file, title keys, the field written to
' "grupo", the entity label and which formulas they fill. Afterwards the report goes to an ImpRel
' viewer dialog, to ImprimirRelatório, or both, as the ParaEcrã and ParaImpressora check boxes
' say; errors go to an error dialog and cleanup runs in Finally.
Imports CrystalDecisions.CrystalReports.Engine
Imports GalteTra.Database

Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hours report grouped by CodObjeto; the title, entity label and window caption pick different
    ''' string keys when Produto is "AWW" or "AWWE".
    ''' </summary>
    Public Sub RelHorasObjecto()
        ' Working copy of FiltroRel while its line breaks are rewritten for the res_filtroimp
        ' formula.
        Dim FiltroImpaux As String = String.Empty

        ' The viewer is created before the Try so the Finally block can dispose it even when the
        ' report is only printed or an error occurs.
        Dim FRelatorio As New ImpRel
        Dim ReportTrabalhos As New ReportDocument

        ' If the loader leaves ReportTrabalhos as Nothing, the check below returns before the Try,
        ' so the Finally cleanup does not run on that path.
        CarregarRelatorio("RelCadapHH", ReportTrabalhos)

        If ReportTrabalhos Is Nothing Then Exit Sub

        Try
            With ReportTrabalhos

                ' The condition starts with "AND", so it relies on the loaded report already
                ' having a selection formula to join onto. CodIntRelHoras is concatenated unquoted
                ' and so is compared as a number: a value of 57 appends "AND
                ' {RelCadapHH.UltRegTrb} = 57".
                .RecordSelectionFormula += "AND {RelCadapHH.UltRegTrb} = " & CodIntRelHoras

                ' Only formula fields whose names appear in this chain are overwritten; any other
                ' formula keeps the text stored in the report file. Every assigned text is a
                ' Crystal formula, so plain text must be wrapped in single quotes.
                For Each F As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If F.Name = "res_tit" Then
                        ' Or is not short-circuiting, so both Produto comparisons are evaluated;
                        ' the result only chooses between two resource keys for the third part of
                        ' the title.
                        F.Text = "'" & Funções.LoadImpString("F1654") & ": " & Funções.LoadImpString("F0082") & " " &
                            Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196")) & "'"

                    ElseIf F.Name = "ExiRodEmp" Then
                        ' Values taken from Propriedades and form state pass through FixString
                        ' before quoting, while text from LoadImpString is quoted as returned.
                        F.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                    ElseIf F.Name = "res_filtro" Then
                        F.Text = "'" & Funções.LoadImpString("F0085") & "'"

                    ElseIf F.Name = "res_filtroimp" Then
                        ' Turns multi-line filter text into a formula that rebuilds the line
                        ' breaks. For "A" CR LF "B", the first Replace gives "A' + Chr(10) + '" LF
                        ' "B"; the second removes the raw LF, giving the formula 'A' + Chr(10) +
                        ' 'B'. The inserted Chr(10) is literal text, not a character, so the
                        ' second Replace does not touch it. A bare LF with no CR is simply
                        ' dropped, joining those lines.
                        FiltroImpaux = Funções.FixString(FiltroRel)
                        FiltroImpaux = Replace(FiltroImpaux, Chr(13), "' + Chr(10) + '")
                        FiltroImpaux = Replace(FiltroImpaux, Chr(10), "")
                        F.Text = "'" & FiltroImpaux & "'"

                    ElseIf F.Name = "res_texto" Then
                        F.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                    ElseIf F.Name = "res_textoimp" Then
                        ' Descritivo is quoted the same way as the filter but keeps any line
                        ' breaks as they are.
                        F.Text = "'" & Funções.FixString(Descritivo) & "'"

                    ElseIf F.Name = "idioma" Then
                        F.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                    ElseIf F.Name = "grupo" Then
                        ' The grouping field is passed as a quoted string holding the field name,
                        ' not as a field reference.
                        F.Text = "'CodObjeto'"

                    ElseIf F.Name = "res_entidade" Then
                        ' The entity label follows the same product test as the title, so both
                        ' change together.
                        F.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"

                    ElseIf F.Name = "res_horpln" Then
                        ' res_horpln and res_horrel share the bracketed suffix from key F0995 and
                        ' differ only in their leading key.
                        F.Text = "'" & Funções.LoadImpString("F2274") & " (" & Funções.LoadImpString("F0995") & ")'"

                    ElseIf F.Name = "res_horrel" Then
                        F.Text = "'" & Funções.LoadImpString("F2275") & " (" & Funções.LoadImpString("F0995") & ")'"

                    ElseIf F.Name = "res_dif" Then
                        ' The "(%)" suffix is fixed text appended after the localized label.
                        F.Text = "'" & Funções.LoadImpString("F0998") & " (%)'"

                    ElseIf F.Name = "res_total" Then
                        F.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                    ElseIf F.Name = "res_graf1" Then
                        F.Text = "'" & Funções.LoadImpString("F2274") & "'"

                    ElseIf F.Name = "res_graf2" Then
                        F.Text = "'" & Funções.LoadImpString("F2275") & "'"

                    ElseIf F.Name = "grafico" Then
                        ' The chart switch is passed as the text 'True' or 'False', so the report
                        ' receives a string, not a Boolean.
                        F.Text = If(CBGrafico.Checked, "'True'", "'False'")

                    ElseIf F.Name = "res_ntk" Then
                        F.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next

                ' The screen and printer options are checked independently, so both can run.
                ' ShowDialog blocks until the viewer closes, so printing happens only after that.
                If ParaEcrã.Checked = True Then
                    With FRelatorio
                        .CRViewer.ReportSource = ReportTrabalhos
                        ' The caption repeats the title keys with LoadString, while the report
                        ' title uses LoadImpString.
                        .Text = Funções.LoadString("F1654") & ": " & Funções.LoadString("F0082") & " " &
                        Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196"))
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    ' The printer receives the same document whose formulas were set above.
                    ImprimirRelatório(ReportTrabalhos)
                End If
            End With
        Catch ex As Exception
            ' Any exception from formula setup, viewing or printing is shown with its message in
            ' an error dialog that is given the current Produto.
            With New ObsaRen.Erro
                .Produto = Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' The report is closed before it is disposed; the Nothing test protects only the
            ' report, since FRelatorio was created unconditionally.
            FRelatorio.Dispose()
            If ReportTrabalhos IsNot Nothing Then ReportTrabalhos.Close() : ReportTrabalhos.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Uses the RelObjHH definition but filters on the RelCadapHH table, so that report must expose
    ''' this table. It fills fewer formulas than the other routines: no idioma, entity, hour,
    ''' difference, total or second chart labels.
    ''' </summary>
    Public Sub RelHorasObjectoTipoTrabalho()
        Dim FiltroImpaux As String = String.Empty

        Dim FRelatorio As New ImpRel
        Dim ReportTrabalhos As New ReportDocument

        CarregarRelatorio("RelObjHH", ReportTrabalhos)

        If ReportTrabalhos Is Nothing Then Exit Sub

        Try
            With ReportTrabalhos

                ' Same run filter and "AND" precondition as the other routines.
                .RecordSelectionFormula += "AND {RelCadapHH.UltRegTrb} = " & CodIntRelHoras

                For Each F As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If F.Name = "res_tit" Then
                        ' The title adds " / " and the F0276 text, taken with LoadString rather
                        ' than LoadImpString.
                        F.Text = "'" & Funções.LoadImpString("F1654") & ": " & Funções.LoadImpString("F0082") & " " &
                            Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196")) & " / " &
                            Funções.LoadString("F0276") & "'"

                    ElseIf F.Name = "ExiRodEmp" Then
                        F.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                    ElseIf F.Name = "res_filtro" Then
                        F.Text = "'" & Funções.LoadImpString("F0085") & "'"

                    ElseIf F.Name = "res_filtroimp" Then
                        FiltroImpaux = Funções.FixString(FiltroRel)
                        FiltroImpaux = Replace(FiltroImpaux, Chr(13), "' + Chr(10) + '")
                        FiltroImpaux = Replace(FiltroImpaux, Chr(10), "")
                        F.Text = "'" & FiltroImpaux & "'"

                    ElseIf F.Name = "res_texto" Then
                        F.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                    ElseIf F.Name = "res_textoimp" Then
                        F.Text = "'" & Funções.FixString(Descritivo) & "'"

                    ElseIf F.Name = "grupo" Then
                        F.Text = "'CodObjeto'"

                    ElseIf F.Name = "res_graf1" Then
                        ' The single chart label reuses the product-dependent object key plus the
                        ' F0276 suffix, matching the end of the title.
                        F.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196")) & " / " &
                            Funções.LoadString("F0276") & "'"

                    ElseIf F.Name = "grafico" Then
                        F.Text = If(CBGrafico.Checked, "'True'", "'False'")

                    ElseIf F.Name = "res_ntk" Then
                        F.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next

                If ParaEcrã.Checked = True Then
                    With FRelatorio
                        .CRViewer.ReportSource = ReportTrabalhos
                        ' The caption mirrors the report title, again using LoadString for every
                        ' part.
                        .Text = Funções.LoadString("F1654") & ": " & Funções.LoadString("F0082") & " " &
                        Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196")) & " / " &
                        Funções.LoadString("F0276")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(ReportTrabalhos)
                End If
            End With
        Catch ex As Exception
            With New ObsaRen.Erro
                .Produto = Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            FRelatorio.Dispose()
            If ReportTrabalhos IsNot Nothing Then ReportTrabalhos.Close() : ReportTrabalhos.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as RelHorasObjecto but grouped by CodOrdClb, with fixed title and entity keys that
    ''' do not depend on Produto.
    ''' </summary>
    Public Sub RelHorasOT()
        Dim FiltroImpaux As String = String.Empty

        Dim FRelatorio As New ImpRel
        Dim ReportTrabalhos As New ReportDocument

        CarregarRelatorio("RelCadapHH", ReportTrabalhos)

        If ReportTrabalhos Is Nothing Then Exit Sub

        Try
            With ReportTrabalhos

                ' Filters the shared RelCadapHH report to the current run, as in RelHorasObjecto.
                .RecordSelectionFormula += "AND {RelCadapHH.UltRegTrb} = " & CodIntRelHoras

                For Each F As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If F.Name = "res_tit" Then
                        F.Text = "'" & Funções.LoadImpString("F1654") & ": " & Funções.LoadImpString("F0082") & " " &
                            Funções.LoadImpString("F0432") & "'"

                    ElseIf F.Name = "ExiRodEmp" Then
                        F.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                    ElseIf F.Name = "res_filtro" Then
                        F.Text = "'" & Funções.LoadImpString("F0085") & "'"

                    ElseIf F.Name = "res_filtroimp" Then
                        ' Same CR and LF rewriting as in the other routines, turning filter lines
                        ' into Crystal Chr(10) concatenations.
                        FiltroImpaux = Funções.FixString(FiltroRel)
                        FiltroImpaux = Replace(FiltroImpaux, Chr(13), "' + Chr(10) + '")
                        FiltroImpaux = Replace(FiltroImpaux, Chr(10), "")
                        F.Text = "'" & FiltroImpaux & "'"

                    ElseIf F.Name = "res_texto" Then
                        F.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                    ElseIf F.Name = "res_textoimp" Then
                        F.Text = "'" & Funções.FixString(Descritivo) & "'"

                    ElseIf F.Name = "idioma" Then
                        F.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                    ElseIf F.Name = "grupo" Then
                        ' Only this grouping value and the title and entity keys distinguish this
                        ' output from the other RelCadapHH reports.
                        F.Text = "'CodOrdClb'"

                    ElseIf F.Name = "res_entidade" Then
                        F.Text = "'" & Funções.LoadImpString("F0973") & "'"

                    ElseIf F.Name = "res_horpln" Then
                        F.Text = "'" & Funções.LoadImpString("F2274") & " (" & Funções.LoadImpString("F0995") & ")'"

                    ElseIf F.Name = "res_horrel" Then
                        F.Text = "'" & Funções.LoadImpString("F2275") & " (" & Funções.LoadImpString("F0995") & ")'"

                    ElseIf F.Name = "res_dif" Then
                        F.Text = "'" & Funções.LoadImpString("F0998") & " (%)'"

                    ElseIf F.Name = "res_total" Then
                        F.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                    ElseIf F.Name = "res_graf1" Then
                        F.Text = "'" & Funções.LoadImpString("F2274") & "'"

                    ElseIf F.Name = "res_graf2" Then
                        F.Text = "'" & Funções.LoadImpString("F2275") & "'"

                    ElseIf F.Name = "grafico" Then
                        F.Text = If(CBGrafico.Checked, "'True'", "'False'")

                    ElseIf F.Name = "res_ntk" Then
                        F.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next

                If ParaEcrã.Checked = True Then
                    With FRelatorio
                        .CRViewer.ReportSource = ReportTrabalhos
                        ' The caption uses key F0432, matching the report title's last part.
                        .Text = Funções.LoadString("F1654") & ": " & Funções.LoadString("F0082") & " " &
                        Funções.LoadString("F0432")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(ReportTrabalhos)
                End If
            End With
        Catch ex As Exception
            With New ObsaRen.Erro
                .Produto = Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            FRelatorio.Dispose()
            If ReportTrabalhos IsNot Nothing Then ReportTrabalhos.Close() : ReportTrabalhos.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same flow on RelCadapHH, grouped by CodConta_; the trailing underscore is part of the field
    ''' name passed to the report.
    ''' </summary>
    Public Sub RelHorasRubrica()
        Dim FiltroImpaux As String = String.Empty

        Dim FRelatorio As New ImpRel
        Dim ReportTrabalhos As New ReportDocument

        CarregarRelatorio("RelCadapHH", ReportTrabalhos)

        If ReportTrabalhos Is Nothing Then Exit Sub

        Try
            With ReportTrabalhos

                ' Same run filter as the other routines.
                .RecordSelectionFormula += "AND {RelCadapHH.UltRegTrb} = " & CodIntRelHoras

                For Each F As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If F.Name = "res_tit" Then
                        F.Text = "'" & Funções.LoadImpString("F1654") & ": " & Funções.LoadImpString("F0082") & " " &
                            Funções.LoadImpString("F0242") & "'"

                    ElseIf F.Name = "ExiRodEmp" Then
                        F.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                    ElseIf F.Name = "res_filtro" Then
                        F.Text = "'" & Funções.LoadImpString("F0085") & "'"

                    ElseIf F.Name = "res_filtroimp" Then
                        FiltroImpaux = Funções.FixString(FiltroRel)
                        FiltroImpaux = Replace(FiltroImpaux, Chr(13), "' + Chr(10) + '")
                        FiltroImpaux = Replace(FiltroImpaux, Chr(10), "")
                        F.Text = "'" & FiltroImpaux & "'"

                    ElseIf F.Name = "res_texto" Then
                        F.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                    ElseIf F.Name = "res_textoimp" Then
                        F.Text = "'" & Funções.FixString(Descritivo) & "'"

                    ElseIf F.Name = "idioma" Then
                        F.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                    ElseIf F.Name = "grupo" Then
                        ' Grouping value written as quoted text, as in the other routines.
                        F.Text = "'CodConta_'"

                    ElseIf F.Name = "res_entidade" Then
                        ' The entity label uses key F0054, the only part of the labels besides the
                        ' title that differs from RelHorasOT.
                        F.Text = "'" & Funções.LoadImpString("F0054") & "'"

                    ElseIf F.Name = "res_horpln" Then
                        F.Text = "'" & Funções.LoadImpString("F2274") & " (" & Funções.LoadImpString("F0995") & ")'"

                    ElseIf F.Name = "res_horrel" Then
                        F.Text = "'" & Funções.LoadImpString("F2275") & " (" & Funções.LoadImpString("F0995") & ")'"

                    ElseIf F.Name = "res_dif" Then
                        F.Text = "'" & Funções.LoadImpString("F0998") & " (%)'"

                    ElseIf F.Name = "res_total" Then
                        F.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                    ElseIf F.Name = "res_graf1" Then
                        F.Text = "'" & Funções.LoadImpString("F2274") & "'"

                    ElseIf F.Name = "res_graf2" Then
                        F.Text = "'" & Funções.LoadImpString("F2275") & "'"

                    ElseIf F.Name = "grafico" Then
                        F.Text = If(CBGrafico.Checked, "'True'", "'False'")

                    ElseIf F.Name = "res_ntk" Then
                        F.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next

                If ParaEcrã.Checked = True Then
                    With FRelatorio
                        .CRViewer.ReportSource = ReportTrabalhos
                        ' The caption uses key F0242, matching the report title's last part.
                        .Text = Funções.LoadString("F1654") & ": " & Funções.LoadString("F0082") & " " &
                        Funções.LoadString("F0242")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(ReportTrabalhos)
                End If
            End With
        Catch ex As Exception
            With New ObsaRen.Erro
                .Produto = Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' Same cleanup as above: viewer disposed, then report closed and disposed if present.
            FRelatorio.Dispose()
            If ReportTrabalhos IsNot Nothing Then ReportTrabalhos.Close() : ReportTrabalhos.Dispose()
        End Try
    End Sub

End Class
