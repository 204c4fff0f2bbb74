' Fills and outputs two Crystal Reports parameter reports from the form's state. Each routine
' loads a template through CarregarRelatorio and writes quoted string literals into its formula
' fields, built from localized resource strings and from form values such as Filtro, Descritivo,
' TipoEntidade, CodEntidade, DscEntidade and Ano. It then shows the report in a modal ImpRel
' viewer when ParaEcrã is checked, and sends it to ImprimirRelatório when ParaImpressora is
' checked. Exceptions raised while filling, viewing or printing are reported in an ObsaRen.Erro
' dialog. The Finally block closes and disposes the report and the viewer form.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class Imprimir
    Inherits Form

    ''' <summary>
    ''' Builds the automatic-parameters report ("Param1", title resource F1399), which also includes
    ''' a currency field and one caption per indicator.
    ''' </summary>
    Public Sub ImprimirParametrosAutomaticos()
        Dim FiltroImp As String = String.Empty
        Dim ImpRel As New ImpRel()
        ' The language is read once here and passed to every ConverterParamAutoIndicador call
        ' below, so all indicator captions in one report use the same language.
        Dim idioma As Integer = Propriedades.Idioma
        Dim report As New ReportDocument()

        Call CarregarRelatorio("Param1", report)
        ' If the loader leaves report as Nothing, the method returns before the Try, so nothing is
        ' shown or printed.
        If report Is Nothing Then Exit Sub

        Try
            With report
                ' Scans every formula field in the template and matches it by name. A field whose
                ' name is not in the chain keeps the text stored in the template, and a name in
                ' the chain that the template lacks is never matched, so no lookup can fail on a
                ' missing field.
                For Each f As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If f.Name = "res_tit" Then
                        ' Every value is wrapped in single quotes so Crystal evaluates the formula
                        ' as a string literal. Form values pass through Funções.FixString first,
                        ' while resource strings are quoted exactly as loaded.
                        f.Text = "'" & Funções.LoadImpString("F1399") & "'"
                    ElseIf f.Name = "ExiRodEmp" Then
                        f.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf f.Name = "res_filtro" Then
                        f.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf f.Name = "res_filtroimp" Then
                        ' Turns a multi-line filter into one Crystal string expression. Each CR
                        ' closes the literal, appends the formula text Chr(10) and reopens the
                        ' literal. The remaining LF characters are then removed. The inserted
                        ' "Chr(10)" is plain text, so the second Replace does not touch it.
                        FiltroImp = Funções.FixString(Filtro)
                        FiltroImp = Replace(FiltroImp, Chr(13), "' + Chr(10) + '")
                        ' Example: "A" CR LF "B" becomes A' + Chr(10) + ' LF B after the first
                        ' Replace and A' + Chr(10) + 'B after this one, giving the formula 'A' +
                        ' Chr(10) + 'B'. A lone LF with no CR is simply dropped, which joins the
                        ' two lines.
                        FiltroImp = Replace(FiltroImp, Chr(10), "")
                        f.Text = "'" & FiltroImp & "'"
                    ElseIf f.Name = "res_texto" Then
                        f.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf f.Name = "res_textoimp" Then
                        f.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf f.Name = "moeda" Then
                        ' Shows 'Local' only when MoedaLocal is non-empty and differs from
                        ' MoedaGlobal. An empty MoedaLocal, or one equal to MoedaGlobal, gives
                        ' 'Global'.
                        f.Text = If(MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal, "'Local'", "'Global'")
                    ElseIf f.Name = "res_tipo" Then
                        f.Text = "'" & Funções.FixString(TipoEntidade) & "'"
                    ElseIf f.Name = "res_codentidade" Then
                        f.Text = "'" & Funções.FixString(CodEntidade) & "'"
                    ElseIf f.Name = "res_dscentidade" Then
                        f.Text = "'" & Funções.FixString(DscEntidade) & "'"
                    ElseIf f.Name = "res_ano" Then
                        ' Ano is concatenated directly without going through FixString, unlike the
                        ' other form values.
                        f.Text = "'" & Ano & "'"
                    ElseIf f.Name = "res_titulo" Then
                        f.Text = "'" & Funções.LoadImpString("F1399") & "'"
                    ElseIf f.Name = "res_parametro" Then
                        f.Text = "'" & Funções.LoadImpString("F1399") & "'"
                    ElseIf f.Name = "res_cm" Then
                        ' Each indicator caption has the form "<code> - <description>". The code
                        ' comes from ConverterParamAutoIndicador for the given key in the current
                        ' language, and the description comes from the resource string. Note the
                        ' trailing space before the closing quote here and in res_cmc.
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("CM", idioma) & " - " & Funções.LoadImpString("F1281") & " '"
                    ElseIf f.Name = "res_cmp" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("CMP", idioma) & " - " & Funções.LoadImpString("F1326") & "'"
                    ElseIf f.Name = "res_cmcd" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("CMCD", idioma) & " - " & Funções.LoadImpString("F2921") & "'"
                    ElseIf f.Name = "res_cmc" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("CMC", idioma) & " - " & Funções.LoadImpString("F1324") & " '"
                    ElseIf f.Name = "res_cpi" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("CPI", idioma) & " - " & Funções.LoadImpString("F1318") & "'"
                    ElseIf f.Name = "res_clm" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("CLM", idioma) & " - " & Funções.LoadImpString("F1320") & "'"
                    ElseIf f.Name = "res_cse" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("CSE", idioma) & " - " & Funções.LoadImpString("F1322") & "'"
                    ElseIf f.Name = "res_not" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("NOT", idioma) & " - " & Funções.LoadImpString("F1443") & "'"
                    ElseIf f.Name = "res_notp" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("NOTP", idioma) & " - " & Funções.LoadImpString("F1445") & "'"
                    ElseIf f.Name = "res_notcd" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("NOTCD", idioma) & " - " & Funções.LoadImpString("F2923") & "'"
                    ElseIf f.Name = "res_nav" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("NAV", idioma) & " - " & Funções.LoadImpString("F1342") & "'"
                    ElseIf f.Name = "res_notr" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("NOTR", idioma) & " - " & Funções.LoadImpString("F2367") & "'"
                    ElseIf f.Name = "res_notrp" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("NOTRP", idioma) & " - " & Funções.LoadImpString("F2925") & "'"
                    ElseIf f.Name = "res_notrn" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("NOTRN", idioma) & " - " & Funções.LoadImpString("F2927") & "'"
                    ElseIf f.Name = "res_notrc" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("NOTRC", idioma) & " - " & Funções.LoadImpString("F2929") & "'"
                    ElseIf f.Name = "res_npt" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("NPT", idioma) & " - " & Funções.LoadImpString("F1447") & "'"
                    ElseIf f.Name = "res_npa" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("NPA", idioma) & " - " & Funções.LoadImpString("F2931") & "'"
                    ElseIf f.Name = "res_npr" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("NPR", idioma) & " - " & Funções.LoadImpString("F2933") & "'"
                    ElseIf f.Name = "res_rf" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("RF", idioma) & " - " & Funções.LoadImpString("F0582") & "'"
                    ElseIf f.Name = "res_trq" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("TRQ", idioma) & " - " & Funções.LoadImpString("F1457") & "'"
                    ElseIf f.Name = "res_tf" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("TF", idioma) & " - " & Funções.LoadImpString("F1336") & "'"
                    ElseIf f.Name = "res_tia" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("TIA", idioma) & " - " & Funções.LoadImpString("F1340") & "'"
                    ElseIf f.Name = "res_tim" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("TIM", idioma) & " - " & Funções.LoadImpString("F1338") & "'"
                    ElseIf f.Name = "res_tde" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("TDE", idioma) & " - " & Funções.LoadImpString("F2934") & "'"
                    ElseIf f.Name = "res_pdi" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("PDI", idioma) & " - " & Funções.LoadImpString("F2935") & "'"
                    ElseIf f.Name = "res_tdm" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("TDM", idioma) & " - " & Funções.LoadImpString("F2936") & "'"
                    ElseIf f.Name = "res_tdmt" Then
                        ' The key passed here is "TDM-T" with a hyphen, while the field name is
                        ' res_tdmt. The same applies to "TDR-T" and res_tdrt below.
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("TDM-T", idioma) & " - " & Funções.LoadImpString("F5262") & "'"
                    ElseIf f.Name = "res_tdr" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("TDR", idioma) & " - " & Funções.LoadImpString("F2937") & "'"
                    ElseIf f.Name = "res_tdrt" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("TDR-T", idioma) & " - " & Funções.LoadImpString("F5263") & "'"
                    ElseIf f.Name = "res_hht" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("HHT", idioma) & " - " & Funções.LoadImpString("F1334") & "'"
                    ElseIf f.Name = "res_hhmp" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("HHMP", idioma) & " - " & Funções.LoadImpString("F1330") & "'"
                    ElseIf f.Name = "res_hhmn" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("HHMN", idioma) & " - " & Funções.LoadImpString("F1332") & "'"
                    ElseIf f.Name = "res_hhmc" Then
                        f.Text = "'" & Indicadores.ConverterParamAutoIndicador("HHMC", idioma) & " - " & Funções.LoadImpString("F1328") & "'"
                    ElseIf f.Name = "res_jan" Then
                        ' Month headings use the consecutive resources F1208 to F1219, mapped
                        ' January to December, and are upper-cased after loading.
                        f.Text = "'" & Funções.LoadImpString("F1208").ToUpper & "'"
                    ElseIf f.Name = "res_fev" Then
                        f.Text = "'" & Funções.LoadImpString("F1209").ToUpper & "'"
                    ElseIf f.Name = "res_mar" Then
                        f.Text = "'" & Funções.LoadImpString("F1210").ToUpper & "'"
                    ElseIf f.Name = "res_abr" Then
                        f.Text = "'" & Funções.LoadImpString("F1211").ToUpper & "'"
                    ElseIf f.Name = "res_mai" Then
                        f.Text = "'" & Funções.LoadImpString("F1212").ToUpper & "'"
                    ElseIf f.Name = "res_jun" Then
                        f.Text = "'" & Funções.LoadImpString("F1213").ToUpper & "'"
                    ElseIf f.Name = "res_jul" Then
                        f.Text = "'" & Funções.LoadImpString("F1214").ToUpper & "'"
                    ElseIf f.Name = "res_ago" Then
                        f.Text = "'" & Funções.LoadImpString("F1215").ToUpper & "'"
                    ElseIf f.Name = "res_set" Then
                        f.Text = "'" & Funções.LoadImpString("F1216").ToUpper & "'"
                    ElseIf f.Name = "res_out" Then
                        f.Text = "'" & Funções.LoadImpString("F1217").ToUpper & "'"
                    ElseIf f.Name = "res_nov" Then
                        f.Text = "'" & Funções.LoadImpString("F1218").ToUpper & "'"
                    ElseIf f.Name = "res_dez" Then
                        f.Text = "'" & Funções.LoadImpString("F1219").ToUpper & "'"
                    ElseIf f.Name = "res_tot" Then
                        ' The total heading is upper-cased like the month headings. res_ntk, which
                        ' follows, is quoted as loaded.
                        f.Text = "'" & Funções.LoadImpString("F0100").ToUpper & "'"
                    ElseIf f.Name = "res_ntk" Then
                        f.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next f
            End With

            ' The screen and printer options are checked independently. When both are checked, the
            ' modal viewer runs first and printing starts only after it is closed.
            If ParaEcrã.Checked Then
                With ImpRel
                    ' The viewer is bound to the same ReportDocument. Because ShowDialog blocks,
                    ' the report is not closed in Finally while the viewer is still open.
                    .CRViewer.ReportSource = report
                    .Text = Funções.LoadString("F1399")
                    .ShowDialog()
                End With
            End If

            If ParaImpressora.Checked Then ImprimirRelatório(report)
        Catch ex As Exception
            ' The error is shown with only its message and is not rethrown, so the caller
            ' continues normally after the dialog closes.
            With New ObsaRen.Erro()
                .Produto = Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' The colon places Dispose under the same If as Close. Finally runs after both success
            ' and a handled exception.
            If report IsNot Nothing Then report.Close() : report.Dispose()
            ' The viewer form is disposed even when ParaEcrã was unchecked and it was never shown.
            ImpRel.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the manual-parameters report ("Param2", title resource F1400). It sets the shared
    ''' header, filter, entity and month fields, but no currency field or indicator captions.
    ''' </summary>
    Public Sub ImprimirParametrosManuais()
        Dim FiltroImp As String = String.Empty
        Dim ImpRel As New ImpRel()

        Dim Report As New ReportDocument()
        Call CarregarRelatorio("Param2", Report)
        ' Same early exit as the automatic version: a Nothing report skips the Try and the output
        ' steps.
        If Report Is Nothing Then Exit Sub

        Try
            ' Unlike the automatic version, this one addresses each field directly by name through
            ' Item instead of scanning the collection. The Param2 template therefore has to define
            ' every name used here.
            With Report.DataDefinition.FormulaFields
                .Item("res_tit").Text = "'" & Funções.LoadImpString("F1400") & "'"
                .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                ' Same CR-to-"' + Chr(10) + '" conversion and LF removal as in the automatic
                ' report, producing one multi-line Crystal string expression.
                FiltroImp = Funções.FixString(Filtro)
                FiltroImp = Replace(FiltroImp, Chr(13), "' + Chr(10) + '")
                FiltroImp = Replace(FiltroImp, Chr(10), "")
                .Item("res_filtroimp").Text = "'" & FiltroImp & "'"
                .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                .Item("res_tipo").Text = "'" & Funções.FixString(TipoEntidade) & "'"
                .Item("res_codentidade").Text = "'" & Funções.FixString(CodEntidade) & "'"
                .Item("res_dscentidade").Text = "'" & Funções.FixString(DscEntidade) & "'"
                ' Ano again goes into the literal without FixString.
                .Item("res_ano").Text = "'" & Ano & "'"
                .Item("res_titulo").Text = "'" & Funções.LoadImpString("F1400") & "'"
                ' res_tit, res_titulo and res_parametro all receive the same F1400 text, matching
                ' the use of F1399 in the automatic report.
                .Item("res_parametro").Text = "'" & Funções.LoadImpString("F1400") & "'"
                .Item("res_jan").Text = "'" & Funções.LoadImpString("F1208").ToUpper & "'"
                .Item("res_fev").Text = "'" & Funções.LoadImpString("F1209").ToUpper & "'"
                .Item("res_mar").Text = "'" & Funções.LoadImpString("F1210").ToUpper & "'"
                .Item("res_abr").Text = "'" & Funções.LoadImpString("F1211").ToUpper & "'"
                .Item("res_mai").Text = "'" & Funções.LoadImpString("F1212").ToUpper & "'"
                .Item("res_jun").Text = "'" & Funções.LoadImpString("F1213").ToUpper & "'"
                .Item("res_jul").Text = "'" & Funções.LoadImpString("F1214").ToUpper & "'"
                .Item("res_ago").Text = "'" & Funções.LoadImpString("F1215").ToUpper & "'"
                .Item("res_set").Text = "'" & Funções.LoadImpString("F1216").ToUpper & "'"
                .Item("res_out").Text = "'" & Funções.LoadImpString("F1217").ToUpper & "'"
                .Item("res_nov").Text = "'" & Funções.LoadImpString("F1218").ToUpper & "'"
                .Item("res_dez").Text = "'" & Funções.LoadImpString("F1219").ToUpper & "'"
                .Item("res_tot").Text = "'" & Funções.LoadImpString("F0100").ToUpper & "'"
                .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
            End With

            ' Screen output comes before printer output. Both run when both options are checked.
            If ParaEcrã.Checked Then
                With ImpRel
                    .CRViewer.ReportSource = Report
                    .Text = Funções.LoadString("F1400")
                    .ShowDialog()
                End With
            End If

            If ParaImpressora.Checked Then ImprimirRelatório(Report)
        Catch ex As Exception
            ' Any failure while setting fields, viewing or printing ends here, and the Finally
            ' block still releases the report and the viewer.
            With New ObsaRen.Erro()
                .Produto = Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' Closes and disposes the report after any viewing or printing has finished, whether
            ' the Try succeeded or failed.
            If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            ImpRel.Dispose()
        End Try
    End Sub

End Class
