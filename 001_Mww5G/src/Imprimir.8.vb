' Builds and outputs a set of Crystal Reports documents from this form's settings: substitute
' articles, an FMEA tree, characteristics, characteristics by cost centre, causes and cost
' centres. Every public method follows the same path. It loads a named report into a new
' ReportDocument through CarregarRelatorio, applies the shared selection condition and sort choice
' where that report uses them, and fills its known formula fields with quoted text. It then shows
' the report in an ImpRel viewer when ParaEcrã is checked, and passes it to ImprimirRelatório when
' ParaImpressora is checked. The form's Condição, OrdImprimir, Filtro and Descritivo values are
' only read here, so the caller must set them first. Any exception shows an ObsaRen.Erro dialog,
' and the report and viewer are released afterwards either way.
Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

#Region "Funções Publicas"

    ''' <summary>
    ''' Substitute-articles report. It is the only method here that passes the filter text Filtro
    ''' into the report, and it redirects the second sort field rather than the first.
    ''' </summary>
    Public Sub ImprimirArtigosSubstitutos()           'Imprimir Relatório de Artigos Substitutos
        Dim FiltroImp As String = String.Empty
        ' The viewer is created before the load call, so it is disposed at the end even when it is
        ' never shown or the report fails to load.
        Dim ImpRel As New ImpRel
        Dim R As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Everything below uses R only when it is still not Nothing after this load call.
        Call CarregarRelatorio("ArtSubs", R)
        If Not (R Is Nothing) Then
            Try
                With R
                    ' Appends Condição to the selection formula already stored in the report file
                    ' rather than replacing it; ImprimirCausas assigns it instead.
                    .RecordSelectionFormula += Condição
                    ' At least two sort fields are required because index 1, the second field, is
                    ' the one changed; a report with fewer keeps its stored order.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' When the chosen column is CodArtigo, the stored second sort field is
                        ' kept and only its direction changes on the next line. Other columns are
                        ' looked up by the table and field names in OrdImprimir, so a name the
                        ' report's database lacks raises an exception that lands in the Catch.
                        If OrdImprimir.Campo <> "CodArtigo" Then .DataDefinition.SortFields(1).Field = R.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If

                    FiltroImp = Funções.FixString(Filtro)
                    ' Crystal formula strings here are single-quoted literals, so each carriage
                    ' return closes the literal, adds Chr(10) and reopens it. For example, a
                    ' filter of A, CR, LF, B becomes A' + Chr(10) + 'B, and once quoted below the
                    ' formula reads 'A' + Chr(10) + 'B', which prints on two lines.
                    FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                    ' Line feeds are removed only after carriage returns have become Chr(10), so a
                    ' CR LF pair yields one line break, while a lone LF is dropped and joins the
                    ' text on either side.
                    FiltroImp = Replace(FiltroImp, vbLf, "")
                    ' Formulas are matched by exact name. Formulas not named here keep the text
                    ' stored in the report, and names the report lacks are simply never reached.
                    For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            ' Resource text from LoadImpString is wrapped in quotes as returned,
                            ' while values taken from program state, such as the company name and
                            ' language, pass through FixString first.
                            Formula.Text = "'" + Funções.LoadImpString("F3159") + "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" + FiltroImp + "'"
                        ElseIf Formula.Name = "res_texto" Then
                            ' The colon sits inside the literal, so the label prints as text
                            ' followed by a colon ahead of the description that res_textoimp
                            ' carries.
                            Formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf Formula.Name = "res_artigo" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3161") + "'"
                        ElseIf Formula.Name = "res_restricoes" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3160") + "'"
                        End If
                    Next Formula
                End With

                'Se tiver selecionado para visualizar em ecrã
                If ParaEcrã.Checked Then
                    ' ShowDialog blocks until the viewer closes, so printing happens only
                    ' afterwards. With both boxes checked the user gets a preview and then a
                    ' print; with neither checked the report is prepared and then discarded.
                    With ImpRel
                        .CRViewer.ReportSource = R
                        ' The window caption uses LoadString with the same key that the title
                        ' formula reads through LoadImpString.
                        .Text = Funções.LoadString("F3159")
                        .ShowDialog()
                    End With
                End If

                'Se tiver selecionado para imprimir
                If ParaImpressora.Checked Then Call ImprimirRelatório(R)

            Catch ex As Exception
                ' Any exception raised while setting sorts or formulas, viewing or printing ends
                ' up here. Its message is shown in an error dialog tagged with the main product,
                ' and the method then goes on to release the report.
                Dim Er As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Er.CodErro.Text = ex.Message
                Er.ShowDialog()
            End Try
            ' In a single-line If, both colon-separated statements are conditional, so Close and
            ' Dispose run together only for a non-Nothing report. This line runs after the Try
            ' whether or not it failed.
            If R IsNot Nothing Then R.Close() : R.Dispose()
        End If
        ' Released on every path, including when the load left R as Nothing and nothing was shown.
        ImpRel.Dispose()
    End Sub

    ''' <summary>
    ''' FMEA tree report. It appends Condição like the substitutes report but leaves the stored sort
    ''' order untouched.
    ''' </summary>
    Public Sub ImprimirArvoreFMEA()                       'Imprimir Relatório da Arvore de Técnicas FMEA
        Dim ImpRel As New ImpRel
        Dim R As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Call CarregarRelatorio("ArvFmea", R)
        If Not (R Is Nothing) Then
            Try
                With R
                    .RecordSelectionFormula += Condição
                    For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            ' The title joins two resource strings with " - ", and the window
                            ' caption below repeats the same pair through LoadString.
                            Formula.Text = "'" + Funções.LoadImpString("F2868") + " - " + Funções.LoadImpString("F2869") + "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next Formula
                End With

                'Se tiver selecionado para visualizar em ecrã
                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = R
                        .Text = Funções.LoadString("F2868") + " - " + Funções.LoadString("F2869")
                        .ShowDialog()
                    End With
                End If

                'Se tiver selecionado para imprimir
                If ParaImpressora.Checked Then Call ImprimirRelatório(R)
            Catch ex As Exception
                Dim Er As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Er.CodErro.Text = ex.Message
                Er.ShowDialog()
            End Try
            ' The report is closed before disposal, after both viewing and printing have finished
            ' or an error has been shown.
            If R IsNot Nothing Then R.Close() : R.Dispose()
        End If
        ImpRel.Dispose()
    End Sub

    ''' <summary>
    ''' Characteristics report. It sets the sort but applies no record selection, so rows follow
    ''' whatever selection the report file holds.
    ''' </summary>
    Public Sub ImprimirCaracteristicas()                     'Imprimir relatórios das caracteristicas
        Dim ImpRel As New ImpRel
        Dim R As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Call CarregarRelatorio("FTCaract", R)
        If Not (R Is Nothing) Then
            Try
                With R
                    ' Only one sort field is needed because index 0 is the one replaced. There is
                    ' no CodArtigo exception here, so the OrdImprimir table and field always
                    ' replace the stored first sort field.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = R.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            ' The title is F0220 then F0623; the characteristics-by-cost-centre
                            ' report uses the same two keys in reverse order.
                            Formula.Text = "'" + Funções.LoadImpString("F0220") + " - " + Funções.LoadImpString("F0623") + "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf Formula.Name = "res_cod" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0181") + "'"
                        ElseIf Formula.Name = "res_dsc" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0137") + "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next Formula
                End With

                'Se tiver selecionado para visualizar em ecrã
                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = R
                        .Text = Funções.LoadString("F0220") + " - " + Funções.LoadString("F0623")
                        .ShowDialog()
                    End With
                End If

                'Se tiver selecionado para imprimir
                If ParaImpressora.Checked Then Call ImprimirRelatório(R)

            Catch ex As Exception
                ' Errors are reported the same way as in the other reports, and the cleanup after
                ' the Try still runs.
                Dim Er As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Er.CodErro.Text = ex.Message
                Er.ShowDialog()
            End Try
            If R IsNot Nothing Then R.Close() : R.Dispose()
        End If
        ImpRel.Dispose()
    End Sub

    ''' <summary>
    ''' Characteristics by cost centre report. Neither the selection nor the sort is changed, only
    ''' the formula fields, so it prints with the condition and order stored in the report.
    ''' </summary>
    Public Sub ImprimirCaracteristicasCentroCusto()  'Imprimir relat das caracteristicas X Centro de Custo
        Dim ImpRel As New ImpRel
        Dim R As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Call CarregarRelatorio("FTCencusto", R)
        If Not (R Is Nothing) Then
            Try
                ' Loops over the formulas on R directly instead of inside a With block; the name
                ' matching works the same way as in the other methods.
                For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In R.DataDefinition.FormulaFields
                    If Formula.Name = "res_tit" Then
                        Formula.Text = "'" + Funções.LoadImpString("F0623") + " - " + Funções.LoadImpString("F0220") + "'"
                    ElseIf Formula.Name = "ExiRodEmp" Then
                        Formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                    ElseIf Formula.Name = "res_texto" Then
                        Formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                    ElseIf Formula.Name = "res_textoimp" Then
                        Formula.Text = "'" + Funções.FixString(Descritivo) + "'"
                    ElseIf Formula.Name = "idioma" Then
                        Formula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                    ElseIf Formula.Name = "res_grupo" Then
                        Formula.Text = "'" + Funções.LoadImpString("F2382") + "'"
                    ElseIf Formula.Name = "res_cencusto" Then
                        Formula.Text = "'" + Funções.LoadImpString("F0141") + "'"
                    ElseIf Formula.Name = "res_dsc" Then
                        Formula.Text = "'" + Funções.LoadImpString("F0137") + "'"
                    ElseIf Formula.Name = "res_ntk" Then
                        Formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                    End If
                Next Formula


                'Se tiver selecionado para visualizar em ecrã
                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = R
                        ' Caption keys are in the same reversed order as the title formula above.
                        .Text = Funções.LoadString("F0623") + " - " + Funções.LoadString("F0220")
                        .ShowDialog()
                    End With
                End If

                'Se tiver selecionado para imprimir
                If ParaImpressora.Checked Then Call ImprimirRelatório(R)

            Catch ex As Exception
                Dim Er As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Er.CodErro.Text = ex.Message
                Er.ShowDialog()
            End Try
            If R IsNot Nothing Then R.Close() : R.Dispose()
        End If
        ImpRel.Dispose()
    End Sub

    ''' <summary>
    ''' Causes report. It is the only method here that replaces the selection formula outright
    ''' before setting the first sort field.
    ''' </summary>
    Public Sub ImprimirCausas() 'Imprimir relat das causas
        Dim ImpRel As New ImpRel
        Dim R As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Call CarregarRelatorio("Causas", R)
        If Not (R Is Nothing) Then
            Try
                With R
                    ' Assignment discards any selection formula stored in the report and keeps
                    ' only Condição, unlike the += used by the substitutes, FMEA and cost-centre
                    ' reports.
                    .RecordSelectionFormula = Condição

                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' Same first-field replacement as the characteristics report; a table or
                        ' field name the report lacks raises an exception caught below.
                        .DataDefinition.SortFields(0).Field = R.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1622") + "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf Formula.Name = "res_cod" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0181") + "'"
                        ElseIf Formula.Name = "res_dsc" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0137") + "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next Formula
                End With

                'Se tiver selecionado para visualizar em ecrã
                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = R
                        ' The caption reuses the title key F1622 through LoadString.
                        .Text = Funções.LoadString("F1622")
                        .ShowDialog()
                    End With
                End If

                'Se tiver selecionado para imprimir
                If ParaImpressora.Checked Then Call ImprimirRelatório(R)

            Catch ex As Exception
                Dim Er As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Er.CodErro.Text = ex.Message
                Er.ShowDialog()
            End Try
            If R IsNot Nothing Then R.Close() : R.Dispose()
        End If
        ImpRel.Dispose()
    End Sub

    ''' <summary>
    ''' Cost-centres report. It appends Condição to the stored selection and fills the formulas
    ''' without changing the sort.
    ''' </summary>
    Public Sub ImprimirCentrosCusto()      'Imprimir relat dos centros de custo
        Dim ImpRel As New ImpRel
        Dim R As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Call CarregarRelatorio("Cencusto", R)
        If Not (R Is Nothing) Then
            Try
                With R
                    .RecordSelectionFormula += Condição
                    For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0220") + "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf Formula.Name = "res_cod" Then
                            ' res_cod receives the same F0220 resource text as the title formula.
                            Formula.Text = "'" + Funções.LoadImpString("F0220") + "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With

                'Se tiver selecionado para visualizar em ecrã
                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = R
                        .Text = Funções.LoadString("F0220")
                        .ShowDialog()
                    End With
                End If

                'Se tiver selecionado para imprimir
                If ParaImpressora.Checked Then Call ImprimirRelatório(R)

            Catch ex As Exception
                Dim Er As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Er.CodErro.Text = ex.Message
                Er.ShowDialog()
            End Try
            ' Same conditional close and dispose as the other reports, run after the Try completes
            ' or fails.
            If R IsNot Nothing Then R.Close() : R.Dispose()
        End If
        ' The viewer is disposed last, after the report it displayed has been closed.
        ImpRel.Dispose()
    End Sub

#End Region

End Class
