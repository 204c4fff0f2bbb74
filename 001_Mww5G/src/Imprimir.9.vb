' Five routines on this print form build Crystal Reports output, and each follows the same steps.
' It loads a named report layout through CarregarRelatorio and adds the form's Condição to the
' record selection. It then fills the report's formula fields with quoted captions from Funções
' and with form or company values. Finally it shows the report in a modal ImpRel viewer when
' ParaEcrã is checked, then prints it through ImprimirRelatório when ParaImpressora is checked, in
' that order. Any exception goes to an ObsaRen.Erro dialog, and the Finally block always closes
' and disposes the report document.
Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

    Sub ImprimirCentrosCustoCaract()

        ' The viewer form is created up front even when only printing is requested; it is shown
        ' only in the ParaEcrã branch.
        Dim Relatório As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' CarregarRelatorio receives the new document and the layout name; everything after it
        ' runs only if Report is still set on return.
        CarregarRelatorio("CencustoCaract", Report)
        If Report Is Nothing = False Then
            Try

                ' This is plain string concatenation onto the layout's stored formula, so Condição
                ' must carry its own leading connector and spacing to combine with it.
                Report.RecordSelectionFormula = Report.RecordSelectionFormula & Condição

                ' Captions are matched by field name, so a layout without one of these fields is
                ' simply skipped rather than failing. Each value is wrapped in single quotes so
                ' Crystal reads it as a string literal.
                For Each FField As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Report.DataDefinition.FormulaFields
                    If FField.Name = "res_tit" Then
                        FField.Text = "'" & Funções.LoadImpString("F0220") &
                                      " - " & Funções.LoadImpString("F0623") & "'"
                    ElseIf FField.Name = "ExiRodEmp" Then
                        ' Free text such as the company name and the description goes through
                        ' FixString before being placed between the quotes; the fixed resource
                        ' captions do not.
                        FField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf FField.Name = "res_texto" Then
                        FField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf FField.Name = "res_textoimp" Then
                        FField.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf FField.Name = "idioma" Then
                        FField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf FField.Name = "res_cod" Then
                        FField.Text = "'" & Funções.LoadImpString("F0220") & "'"
                    ElseIf FField.Name = "res_ntk" Then
                        FField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next

                ' Only the subreport named "caract" gets its captions and language set; any other
                ' subreport keeps the texts stored in the layout.
                For Each ReportObject As CrystalDecisions.CrystalReports.Engine.ReportDocument In Report.Subreports
                    If ReportObject.Name = "caract" Then

                        For Each FField As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In ReportObject.DataDefinition.FormulaFields
                            If FField.Name = "res_caract" Then
                                FField.Text = "'" & Funções.LoadImpString("F2382") & "'"
                            ElseIf FField.Name = "res_dsc" Then
                                FField.Text = "'" & Funções.LoadImpString("F0137") & "'"
                            ElseIf FField.Name = "idioma" Then
                                FField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            End If
                        Next
                    End If
                Next

                ' Screen and printer are independent checkboxes, so both may run. ShowDialog is
                ' modal, so printing starts only after the preview window is closed.
                If ParaEcrã.Checked Then
                    With Relatório
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F0220") & " - " & Funções.LoadImpString("F0623")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ImprimirRelatório(Report)
                End If

            Catch Ex As Exception
                ' The exception is shown to the user and then swallowed, so the caller cannot tell
                ' that the report failed.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = Ex.Message
                    .ShowDialog()
                End With
            Finally
                ' This runs after the modal viewer has closed, so the document is no longer in use
                ' when it is disposed. Both Close and Dispose belong to the single-line If.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub

    Sub ImprimirClasses()

        Dim Relatório As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        CarregarRelatorio("Classes", Report)
        If Report Is Nothing = False Then
            ' Unlike the cost-centre report, the selection formula here is replaced rather than
            ' appended. Every case-sensitive occurrence of {ARQFunc.CodFunCnr} in Condição becomes
            ' {ARQ01Func.CodFunCnr}, and an empty Condição leaves the report with no selection
            ' formula at all.
            Try
                ' formula record
                Report.RecordSelectionFormula = If(Condição <> "", Replace(Condição, "{ARQFunc.CodFunCnr}", "{ARQ01Func.CodFunCnr}", 1, -1,
                                                                     Microsoft.VisualBasic.CompareMethod.Binary), "")

                ' The same name-matched caption filling is used here, with the code column
                ' captioned from F0181 instead of F0220.
                For Each FField As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Report.DataDefinition.FormulaFields
                    If FField.Name = "res_tit" Then
                        FField.Text = "'" & Funções.LoadImpString("F0253") & "'"
                    ElseIf FField.Name = "ExiRodEmp" Then
                        FField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf FField.Name = "res_texto" Then
                        FField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf FField.Name = "res_textoimp" Then
                        FField.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf FField.Name = "idioma" Then
                        FField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf FField.Name = "res_cod" Then
                        FField.Text = "'" & Funções.LoadImpString("F0181") & "'"
                    ElseIf FField.Name = "res_dsc" Then
                        FField.Text = "'" & Funções.LoadImpString("F0137") & "'"
                    ElseIf FField.Name = "res_ntk" Then
                        FField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next

                If ParaEcrã.Checked Then
                    With Relatório
                        .CRViewer.ReportSource = Report
                        ' The window title uses LoadString while the printed title uses
                        ' LoadImpString for the same key.
                        .Text = Funções.LoadString("F0253")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ImprimirRelatório(Report)
                End If

            Catch Ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = Ex.Message
                    .ShowDialog()
                End With
            Finally
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub

    Sub ImprimirCondicoesPagamento()

        Dim Relatório As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        CarregarRelatorio("CondPag", Report)
        If Report Is Nothing = False Then
            Try

                ' This report takes no record selection from Condição. Only its ordering comes
                ' from the form, through OrdImprimir.
                With Report
                    With .DataDefinition
                        ' The first sort field of the layout is re-pointed to the table and field
                        ' named in OrdImprimir. The layout must already define at least one sort
                        ' field, and those names must exist in its database; otherwise the error
                        ' ends in the Catch and nothing is shown or printed.
                        .SortFields(0).Field = Report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .SortFields(0).SortDirection = OrdImprimir.Ordem
                    End With

                    With .DataDefinition.FormulaFields
                        ' Fields are looked up with Item by name instead of being enumerated. If
                        ' the layout lacks any of these seven fields, the lookup throws and the
                        ' whole report is abandoned through the Catch.
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F2661") & "'"
                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                        .Item("res_cod").Text = "'" & Funções.LoadImpString("F0181") & "'"
                        .Item("res_dsc").Text = "'" & Funções.LoadImpString("F0137") & "'"
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End With
                End With


                If ParaEcrã.Checked Then
                    With Relatório
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F2661")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ImprimirRelatório(Report)
                End If

            Catch Ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = Ex.Message
                    .ShowDialog()
                End With
            Finally
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub

    Sub ImprimirControloOrcDetalhado()

        ' This is the holder for the filter description after its line breaks have been converted
        ' for a Crystal string literal.
        Dim TextoFiltro As String = String.Empty
        Dim Relatório As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        CarregarRelatorio("COrc2", Report)
        If Report Is Nothing = False Then
            Try

                With Report
                    With .DataDefinition
                        ' Condição is appended, followed by a fixed clause that keeps only rows
                        ' with ResOrca.FlgOrcImp False. The simple budget report below uses the
                        ' same clause with True, so the two reports split the rows between them.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condição & "AND {ResOrca.FlgOrcImp} = False"

                        For Each FField As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .FormulaFields
                            If FField.Name = "res_tit" Then
                                FField.Text = "'" & Funções.LoadImpString("F2484") & " - " &
                                              Funções.LoadImpString("F2503") & "'"

                            ElseIf FField.Name = "ExiRodEmp" Then
                                FField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                            ElseIf FField.Name = "res_filtro" Then
                                FField.Text = "'" & Funções.LoadImpString("F0085") & "'"

                            ElseIf FField.Name = "res_filtroimp" Then
                                ' Each carriage return closes the literal, inserts Chr(10) and
                                ' reopens it, and each line feed is then dropped. For example, "A"
                                ' & vbCrLf & "B" becomes 'A' + Chr(10) + 'B', which prints on two
                                ' lines.
                                TextoFiltro = Funções.FixString(Filtro)
                                TextoFiltro = Replace(TextoFiltro, vbCr, "' + Chr(10) + '", 1, -1, Microsoft.VisualBasic.CompareMethod.Binary)
                                TextoFiltro = Replace(TextoFiltro, vbLf, "", 1, -1, Microsoft.VisualBasic.CompareMethod.Binary)
                                FField.Text = "'" & TextoFiltro & "'"

                            ElseIf FField.Name = "res_texto" Then
                                FField.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                            ElseIf FField.Name = "res_textoimp" Then
                                FField.Text = "'" & Funções.FixString(Descritivo) & "'"

                            ElseIf FField.Name = "idioma" Then
                                FField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                            ElseIf FField.Name = "res_cencusto" Then
                                FField.Text = "'" & Funções.LoadImpString("F0141") & "'"

                            ElseIf FField.Name = "res_orcamentado" Then
                                FField.Text = "'" & Funções.LoadImpString("F2621") & "'"

                            ElseIf FField.Name = "res_executado" Then
                                FField.Text = "'" & Funções.LoadImpString("F2485") & "'"

                            ElseIf FField.Name = "res_execucao" Then
                                FField.Text = "'" & Funções.LoadImpString("F3000") & "'"

                            ElseIf FField.Name = "res_situacao" Then
                                FField.Text = "'" & Funções.LoadImpString("F3001") & "'"

                            ElseIf FField.Name = "res_pct" Then
                                ' This literal percent sign is the column caption and is not taken
                                ' from the resource strings.
                                FField.Text = "'%'"

                            ElseIf FField.Name = "res_ntk" Then
                                FField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                            End If
                        Next
                    End With
                End With

                If ParaEcrã.Checked Then
                    With Relatório
                        .CRViewer.ReportSource = Report
                        ' The window title joins two captions with " - ", matching the printed
                        ' res_tit but read through LoadString.
                        .Text = Funções.LoadString("F2484") & " - " & Funções.LoadString("F2503")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ImprimirRelatório(Report)
                End If

            Catch Ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = Ex.Message
                    .ShowDialog()
                End With
            Finally
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub

    Sub ImprimirControloOrcSimples()

        ' TextoFiltro is filled while handling res_filtro and read back when res_filtroimp is
        ' reached. It therefore depends on the layout enumerating res_filtro first; otherwise
        ' res_filtroimp receives the empty initial value.
        Dim TextoFiltro As String = String.Empty
        Dim Relatório As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' "COrc1" is the summary counterpart of "COrc2" above. Its labels are built the same way,
        ' with a line-item caption (res_rubrica) where the detailed report has a cost-centre
        ' caption.
        CarregarRelatorio("COrc1", Report)
        If Report Is Nothing = False Then
            Try

                With Report
                    With .DataDefinition
                        ' Only rows with ResOrca.FlgOrcImp True are kept here, complementing the
                        ' False filter of the detailed report.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condição & "AND {ResOrca.FlgOrcImp} = True"

                        For Each FField As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .FormulaFields
                            If FField.Name = "res_tit" Then
                                FField.Text = "'" & Funções.LoadImpString("F2484") & " - " &
                                              Funções.LoadImpString("F0079") & "'"

                            ElseIf FField.Name = "ExiRodEmp" Then
                                FField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                            ElseIf FField.Name = "res_filtro" Then
                                ' The same carriage-return to Chr(10) conversion as in the
                                ' detailed report is done here, for example "X" & vbCr & "Y"
                                ' becoming 'X' + Chr(10) + 'Y'. Its result is held for the next
                                ' field, while this field itself gets only the F0085 caption.
                                TextoFiltro = Funções.FixString(Filtro)
                                TextoFiltro = Replace(TextoFiltro, vbCr, "' + Chr(10) + '", 1, -1, Microsoft.VisualBasic.CompareMethod.Binary)
                                TextoFiltro = Replace(TextoFiltro, vbLf, "", 1, -1, Microsoft.VisualBasic.CompareMethod.Binary)
                                FField.Text = "'" & Funções.LoadImpString("F0085") & "'"

                            ElseIf FField.Name = "res_filtroimp" Then
                                ' This field receives the converted filter text computed when
                                ' res_filtro was handled.
                                FField.Text = "'" & TextoFiltro & "'"

                            ElseIf FField.Name = "res_texto" Then
                                FField.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                            ElseIf FField.Name = "res_textoimp" Then
                                FField.Text = "'" & Funções.FixString(Descritivo) & "'"

                            ElseIf FField.Name = "idioma" Then
                                FField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                            ElseIf FField.Name = "res_rubrica" Then
                                ' The detailed report labels this column with the cost-centre
                                ' caption (F0141); this one uses F0242.
                                FField.Text = "'" & Funções.LoadImpString("F0242") & "'"

                            ElseIf FField.Name = "res_orcamentado" Then
                                FField.Text = "'" & Funções.LoadImpString("F2621") & "'"

                            ElseIf FField.Name = "res_executado" Then
                                FField.Text = "'" & Funções.LoadImpString("F2485") & "'"

                            ElseIf FField.Name = "res_execucao" Then
                                FField.Text = "'" & Funções.LoadImpString("F3000") & "'"

                            ElseIf FField.Name = "res_situacao" Then
                                FField.Text = "'" & Funções.LoadImpString("F3001") & "'"

                            ElseIf FField.Name = "res_pct" Then
                                FField.Text = "'%'"

                            ElseIf FField.Name = "res_ntk" Then
                                FField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                            End If
                        Next
                    End With
                End With

                ' As in the other routines, the preview is modal and comes before printing when
                ' both checkboxes are ticked.
                If ParaEcrã.Checked Then
                    With Relatório
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F2484") & " - " & Funções.LoadString("F0079")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ImprimirRelatório(Report)
                End If

            Catch Ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = Ex.Message
                    .ShowDialog()
                End With
            Finally
                ' The document is released whether the report was previewed, printed, both, or
                ' failed inside the Try.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub


End Class
