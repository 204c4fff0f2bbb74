' Builds and outputs four Crystal Reports hour summaries, and each public method follows the same
' sequence on its own ReportDocument. CarregarRelatorio is called first with a report name and the
' document. The record selection is then narrowed to CodIntRelHoras, and named formula fields are
' overwritten with quoted text built from Funções strings, the form's FiltroRel and Descritivo,
' and the CBGrafico checkbox. The finished document goes to the ImpRel viewer when ParaEcrã is
' checked and to ImprimirRelatório when ParaImpressora is checked. Errors are shown in an
' ObsaRen.Erro form, and once the Try is entered the document is closed and disposed whatever the
' outcome.
Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Groups by CodCenCst and rewrites fewer formulas than the other three methods: idioma,
    ''' res_entidade, res_horpln, res_horrel, res_dif, res_total and res_graf2 are not handled here,
    ''' so those formulas keep whatever text the loaded report defines.
    ''' </summary>
    Public Sub RelHorasCentroCustoTipoTrabalho()
        Dim Texto1 As String = String.Empty

        ' The viewer form is created up front even when only printing is chosen, and it is
        ' disposed at the end of the method, after the Try block.
        Dim VisImpRel As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        '1. Carrega ficheiro
        CarregarRelatorio("RelObjHH", Rel)

        ' Tests Rel as it stands after CarregarRelatorio. When it is Nothing, no formulas are set,
        ' nothing is shown or printed, and only the viewer is disposed.
        If Not Rel Is Nothing Then
            Try
                '4. Formulas extra réport
                With Rel
                    ' Appends a clause to whatever selection formula the loaded report already
                    ' carries, so only rows whose RelCadapHH.UltRegTrb equals CodIntRelHoras are
                    ' read. The report loaded as RelObjHH must therefore expose a RelCadapHH
                    ' table. CodIntRelHoras is concatenated as it is, so its text must be a value
                    ' the formula language accepts.
                    .RecordSelectionFormula = .RecordSelectionFormula & "AND {RelCadapHH.UltRegTrb} = " & CodIntRelHoras
                    ' Only the formula names matched below are rewritten, and every other formula
                    ' keeps its designed text. A case here whose name is absent from the report is
                    ' simply never reached.
                    For Each FORMULA As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case FORMULA.Name
                            Case "res_tit"
                                ' Each value is wrapped in single quotes so the formula becomes a
                                ' constant string literal. The title joins four text keys, and
                                ' F0276 goes through LoadString while the rest use LoadImpString.
                                FORMULA.Text = "'" & Funções.LoadImpString("F1654") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0220") & " / " & Funções.LoadString("F0276") & "'"

                            Case "ExiRodEmp"
                                FORMULA.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                            Case "res_filtro"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0085") & "'"

                            Case "res_filtroimp"
                                ' Turns the multi-line filter text into one formula. Each CR
                                ' closes the literal, appends Chr(10) and reopens it, and the LFs
                                ' are then dropped so that a CRLF pair yields a single break. For
                                ' example, A CRLF B becomes 'A' + Chr(10) + 'B'. A bare LF is
                                ' removed with no break in its place.
                                Texto1 = Funções.FixString(FiltroRel)
                                Texto1 = Replace(Texto1, vbCr, "' + Chr(10) + '")
                                Texto1 = Replace(Texto1, vbLf, "")
                                FORMULA.Text = "'" & Texto1 & "'"

                            Case "res_texto"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                            Case "res_textoimp"
                                FORMULA.Text = "'" & Funções.FixString(Descritivo) & "'"

                            Case "grupo"
                                ' The grouping key is passed as the text of a field name. This
                                ' constant is what sets each of the four reports' grouping apart.
                                FORMULA.Text = "'CodCenCst'"

                            Case "res_graf1"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0220") & " / " & Funções.LoadString("F0276") & "'"

                            Case "grafico"
                                ' The checkbox is sent as the string 'True' or 'False', not as a
                                ' Boolean, so the report must compare it as text.
                                FORMULA.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"

                            Case "res_ntk"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With


                '5. Imprimir directamente impressora
                If ParaEcrã.Checked = True Then
                    ' The screen and printer checks are independent, so both can run. Because
                    ' ShowDialog is modal, printing starts only after the viewer closes. With
                    ' neither box checked, the formulas are set but nothing is output.
                    With VisImpRel
                        .CRViewer.ReportSource = Rel
                        ' The window caption repeats the title keys through LoadString, whereas
                        ' res_tit resolved most of them with LoadImpString.
                        .Text = Funções.LoadString("F1654") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0220") & " / " & Funções.LoadString("F0276")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Rel)
                End If
            Catch EXP As Exception
                ' Any exception from formula setup, viewing or printing lands here. Its message is
                ' shown and it is not rethrown, so the caller sees a normal return.
                Dim TelaErro As New ObsaRen.Erro With {
                    .Produto = Principal.Produto
                }
                TelaErro.CodErro.Text = EXP.Message
                TelaErro.ShowDialog()
            Finally
                ' Runs after success or error, closing the report before disposing it.
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
        ' Reached after both normal and failed runs, because the Catch does not rethrow.
        VisImpRel.Dispose()
    End Sub

    ''' <summary>
    ''' Loads RelCadapHH and groups by CodCliNte. Unlike the cost-centre method, it also sets
    ''' idioma, res_entidade, res_horpln, res_horrel, res_dif, res_total and a second chart caption,
    ''' res_graf2.
    ''' </summary>
    Public Sub RelHorasCliente()
        Dim Texto1 As String = String.Empty

        Dim VisImpRel As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        '1. Carrega ficheiro
        CarregarRelatorio("RelCadapHH", Rel)

        If Not Rel Is Nothing Then
            Try
                '4. Formulas extra réport
                With Rel
                    ' Same narrowing as the first method. Here the clause's table matches the name
                    ' of the report that was loaded.
                    .RecordSelectionFormula = .RecordSelectionFormula & "AND {RelCadapHH.UltRegTrb} = " & CodIntRelHoras
                    For Each FORMULA As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case FORMULA.Name
                            Case "res_tit"
                                FORMULA.Text = "'" & Funções.LoadImpString("F1654") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0221") & "'"

                            Case "ExiRodEmp"
                                FORMULA.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                            Case "res_filtro"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0085") & "'"

                            Case "res_filtroimp"
                                ' Same CR/LF handling as above: each CR becomes a Chr(10) break
                                ' inside the formula, and each LF is removed.
                                Texto1 = Funções.FixString(FiltroRel)
                                Texto1 = Replace(Texto1, vbCr, "' + Chr(10) + '")
                                Texto1 = Replace(Texto1, vbLf, "")
                                FORMULA.Text = "'" & Texto1 & "'"

                            Case "res_texto"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                            Case "res_textoimp"
                                FORMULA.Text = "'" & Funções.FixString(Descritivo) & "'"

                            Case "idioma"
                                ' Hands Propriedades.Idioma to the report as a quoted string,
                                ' through FixString like the other free-text values.
                                FORMULA.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                            Case "grupo"
                                ' Groups this report by CodCliNte, and res_entidade below is set
                                ' to the F0053 caption to go with it.
                                FORMULA.Text = "'CodCliNte'"

                            Case "res_entidade"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0053") & "'"

                            Case "res_horpln"
                                ' res_horpln and res_horrel both append the F0995 text in
                                ' parentheses, and res_dif appends a literal (%), so these
                                ' headings carry their suffix inside the formula text.
                                FORMULA.Text = "'" & Funções.LoadImpString("F2274") & " (" & Funções.LoadImpString("F0995") & ")'"

                            Case "res_horrel"
                                FORMULA.Text = "'" & Funções.LoadImpString("F2275") & " (" & Funções.LoadImpString("F0995") & ")'"

                            Case "res_dif"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0998") & " (%)'"

                            Case "res_total"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                            Case "res_graf1"
                                ' The two chart captions reuse the F2274 and F2275 keys from the
                                ' res_horpln and res_horrel headings, without the parenthesised
                                ' suffix.
                                FORMULA.Text = "'" & Funções.LoadImpString("F2274") & "'"

                            Case "res_graf2"
                                FORMULA.Text = "'" & Funções.LoadImpString("F2275") & "'"

                            Case "grafico"
                                FORMULA.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"

                            Case "res_ntk"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With


                '5. Imprimir directamente impressora
                If ParaEcrã.Checked = True Then
                    ' Same viewer and printer sequence as the cost-centre report. Only the final
                    ' caption key, F0221, differs.
                    With VisImpRel
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F1654") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0221")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Rel)
                End If
            Catch EXP As Exception
                ' Errors are reported the same way as in the first method and are not rethrown.
                Dim TelaErro As New ObsaRen.Erro With {
                    .Produto = Principal.Produto
                }
                TelaErro.CodErro.Text = EXP.Message
                TelaErro.ShowDialog()
            Finally
                ' Frees the report on both the success and the error path, before the viewer is
                ' disposed below.
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
        VisImpRel.Dispose()
    End Sub

    ''' <summary>
    ''' Same steps as RelHorasCliente. Only the grouping field CodEspCld, the res_entidade key F0273
    ''' and the title key F0238 differ.
    ''' </summary>
    Public Sub RelHorasEspecialidade()
        Dim Texto1 As String = String.Empty

        Dim VisImpRel As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        '1. Carrega ficheiro
        CarregarRelatorio("RelCadapHH", Rel)

        If Not Rel Is Nothing Then
            Try
                '4. Formulas extra réport
                With Rel
                    ' Same selection clause, keyed on CodIntRelHoras, appended to the loaded
                    ' RelCadapHH report.
                    .RecordSelectionFormula = .RecordSelectionFormula & "AND {RelCadapHH.UltRegTrb} = " & CodIntRelHoras
                    For Each FORMULA As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case FORMULA.Name
                            Case "res_tit"
                                FORMULA.Text = "'" & Funções.LoadImpString("F1654") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0238") & "'"

                            Case "ExiRodEmp"
                                FORMULA.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                            Case "res_filtro"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0085") & "'"

                            Case "res_filtroimp"
                                Texto1 = Funções.FixString(FiltroRel)
                                Texto1 = Replace(Texto1, vbCr, "' + Chr(10) + '")
                                Texto1 = Replace(Texto1, vbLf, "")
                                FORMULA.Text = "'" & Texto1 & "'"

                            Case "res_texto"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                            Case "res_textoimp"
                                FORMULA.Text = "'" & Funções.FixString(Descritivo) & "'"

                            Case "idioma"
                                FORMULA.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                            Case "grupo"
                                ' CodEspCld is the only grouping difference from the client
                                ' report. The report's layout decides how the field name is used.
                                FORMULA.Text = "'CodEspCld'"

                            Case "res_entidade"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0273") & "'"

                            Case "res_horpln"
                                FORMULA.Text = "'" & Funções.LoadImpString("F2274") & " (" & Funções.LoadImpString("F0995") & ")'"

                            Case "res_horrel"
                                FORMULA.Text = "'" & Funções.LoadImpString("F2275") & " (" & Funções.LoadImpString("F0995") & ")'"

                            Case "res_dif"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0998") & " (%)'"

                            Case "res_total"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                            Case "res_graf1"
                                FORMULA.Text = "'" & Funções.LoadImpString("F2274") & "'"

                            Case "res_graf2"
                                FORMULA.Text = "'" & Funções.LoadImpString("F2275") & "'"

                            Case "grafico"
                                FORMULA.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"

                            Case "res_ntk"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With


                '5. Imprimir directamente impressora
                If ParaEcrã.Checked = True Then
                    With VisImpRel
                        .CRViewer.ReportSource = Rel
                        ' The caption's last key, F0238, matches the one used in res_tit above.
                        .Text = Funções.LoadString("F1654") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0238")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Rel)
                End If
            Catch EXP As Exception
                Dim TelaErro As New ObsaRen.Erro With {
                    .Produto = Principal.Produto
                }
                TelaErro.CodErro.Text = EXP.Message
                TelaErro.ShowDialog()
            Finally
                ' Closes and disposes the report whether or not an error was shown.
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
        ' Disposed after the Try block, as in the other methods.
        VisImpRel.Dispose()
    End Sub

    ''' <summary>
    ''' Same steps as RelHorasCliente. Only the grouping field CodFunCnr, the res_entidade key F0122
    ''' and the title key F0239 differ.
    ''' </summary>
    Public Sub RelHorasFuncionario()
        Dim Texto1 As String = String.Empty

        Dim VisImpRel As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        '1. Carrega ficheiro
        CarregarRelatorio("RelCadapHH", Rel)

        If Not Rel Is Nothing Then
            Try
                '4. Formulas extra réport
                With Rel
                    ' Same CodIntRelHoras filter, appended to the loaded report's existing
                    ' selection formula.
                    .RecordSelectionFormula = .RecordSelectionFormula & "AND {RelCadapHH.UltRegTrb} = " & CodIntRelHoras
                    For Each FORMULA As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case FORMULA.Name
                            Case "res_tit"
                                FORMULA.Text = "'" & Funções.LoadImpString("F1654") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0239") & "'"

                            Case "ExiRodEmp"
                                FORMULA.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                            Case "res_filtro"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0085") & "'"

                            Case "res_filtroimp"
                                Texto1 = Funções.FixString(FiltroRel)
                                Texto1 = Replace(Texto1, vbCr, "' + Chr(10) + '")
                                Texto1 = Replace(Texto1, vbLf, "")
                                FORMULA.Text = "'" & Texto1 & "'"

                            Case "res_texto"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                            Case "res_textoimp"
                                FORMULA.Text = "'" & Funções.FixString(Descritivo) & "'"

                            Case "idioma"
                                FORMULA.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                            Case "grupo"
                                ' Groups by CodFunCnr. The rest of the formula set matches the
                                ' client and speciality reports.
                                FORMULA.Text = "'CodFunCnr'"

                            Case "res_entidade"
                                ' The entity caption key F0122 is paired with the CodFunCnr
                                ' grouping.
                                FORMULA.Text = "'" & Funções.LoadImpString("F0122") & "'"

                            Case "res_horpln"
                                FORMULA.Text = "'" & Funções.LoadImpString("F2274") & " (" & Funções.LoadImpString("F0995") & ")'"

                            Case "res_horrel"
                                FORMULA.Text = "'" & Funções.LoadImpString("F2275") & " (" & Funções.LoadImpString("F0995") & ")'"

                            Case "res_dif"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0998") & " (%)'"

                            Case "res_total"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                            Case "res_graf1"
                                FORMULA.Text = "'" & Funções.LoadImpString("F2274") & "'"

                            Case "res_graf2"
                                FORMULA.Text = "'" & Funções.LoadImpString("F2275") & "'"

                            Case "grafico"
                                FORMULA.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"

                            Case "res_ntk"
                                FORMULA.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With


                '5. Imprimir directamente impressora
                If ParaEcrã.Checked = True Then
                    With VisImpRel
                        .CRViewer.ReportSource = Rel
                        ' The caption's last key, F0239, matches the one used in res_tit.
                        .Text = Funções.LoadString("F1654") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0239")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Rel)
                End If
            Catch EXP As Exception
                ' The error form receives Principal.Produto before it is shown, as in every method
                ' here.
                Dim TelaErro As New ObsaRen.Erro With {
                    .Produto = Principal.Produto
                }
                TelaErro.CodErro.Text = EXP.Message
                TelaErro.ShowDialog()
            Finally
                ' Releases the report on every path once the Try has been entered.
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
        ' The viewer is disposed even if it was never shown.
        VisImpRel.Dispose()
    End Sub

End Class
