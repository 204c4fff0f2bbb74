' Produces four work reports on this form. Each one loads a Crystal Reports template through
' CarregarRelatorio, narrows its record selection to one run code, and fills its formula fields
' with quoted text. It then shows the report in an ImpRel viewer, prints it through
' ImprimirRelatório, or both, depending on the ParaEcrã and ParaImpressora checkboxes. The two
' hour reports share the RelCadapHH template and CodIntRelHoras, and the two RelOT reports share
' the RelOT template and CodIntRelOT; within each pair only the grupo text and the title keys
' differ. All four read the same form state (FiltroRel, Descritivo, CBGrafico and the Propriedades
' values), so that state must be set before any of them is called, and each method makes its own
' document and viewer and disposes both before returning normally.
Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hour report grouped by the literal text CodSistem. It differs from RelHorasTipoTrabalho only
    ''' in that grupo value and in the third key of the title (F0236 here, F0245 there) and of the
    ''' res_entidade label.
    ''' </summary>
    Sub RelHorasSistema()
        'Tabela de horas de trabalho
        Dim Txt As String = String.Empty
        ' The viewer is created even when only printing is chosen, because it is disposed
        ' unconditionally at the end of the method.
        Dim Imprel As ImpRel = New ImpRel
        Dim TmRel As CrystalDecisions.CrystalReports.Engine.ReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' CarregarRelatorio is given the template name and the document to load it into; the rest
        ' of the method works on whatever it leaves in TmRel.
        CarregarRelatorio("RelCadapHH", TmRel)

        ' Formulas, display and printing are attempted only if TmRel still refers to a document;
        ' otherwise only the viewer is disposed.
        If TmRel Is Nothing = False Then
            Try

                With TmRel
                    ' The appended text starts with AND, so it forms a valid Crystal selection
                    ' only when the template's formula already holds a condition; it then keeps
                    ' just the records whose UltRegTrb equals CodIntRelHoras.
                    .RecordSelectionFormula += "AND {RelCadapHH.UltRegTrb} = " & CodIntRelHoras
                    ' Every formula field of the template is visited and matched by exact name.
                    ' Fields not named below keep their designed text, and names the template
                    ' lacks are simply never set. Each value is written as a Crystal string
                    ' literal in single quotes.
                    For Each Formulas As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formulas.Name = "res_tit" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F1654") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0236") & "'"
                        ElseIf Formulas.Name = "ExiRodEmp" Then
                            Formulas.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formulas.Name = "res_filtro" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formulas.Name = "res_filtroimp" Then
                            ' The filter text is split into Crystal concatenations at line breaks.
                            ' For example, A, CR, LF, B first becomes A' + Chr(10) + 'B, the
                            ' leftover LF is dropped, and wrapping it gives 'A' + Chr(10) + 'B'. A
                            ' bare LF with no CR is removed without a break.
                            Txt = Funções.FixString(FiltroRel)
                            Txt = Replace(Txt, Chr(13), "' + Chr(10) + '")
                            Txt = Replace(Txt, Chr(10), "")
                            Formulas.Text = "'" & Txt & "'"
                        ElseIf Formulas.Name = "res_texto" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formulas.Name = "res_textoimp" Then
                            Formulas.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formulas.Name = "idioma" Then
                            Formulas.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formulas.Name = "grupo" Then
                            ' grupo receives a fixed field name as text, not a translated label,
                            ' so it must match what the template expects character for character.
                            Formulas.Text = "'CodSistem'"
                        ElseIf Formulas.Name = "res_entidade" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0528") & "'"
                        ElseIf Formulas.Name = "res_horpln" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F2274") & " (" & Funções.LoadImpString("F0995") & ")'"
                        ElseIf Formulas.Name = "res_horrel" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F2275") & " (" & Funções.LoadImpString("F0995") & ")'"
                        ElseIf Formulas.Name = "res_dif" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0998") & " (%)'"
                        ElseIf Formulas.Name = "res_total" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Formulas.Name = "res_graf1" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F2274") & "'"
                        ElseIf Formulas.Name = "res_graf2" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F2275") & "'"

                        ElseIf Formulas.Name = "grafico" Then
                            ' The template receives the text 'True' or 'False', not a Boolean, so
                            ' any test inside the report has to compare strings.
                            If CBGrafico.Checked = True Then
                                Formulas.Text = "'" & "True" & "'"
                            Else
                                Formulas.Text = "'" & "False" & "'"
                            End If

                        ElseIf Formulas.Name = "res_ntk" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If

                    Next
                End With

                ' The viewer dialog is modal, so the report is fully viewed and closed before the
                ' printer branch runs. If both boxes are checked, the report is shown and then
                ' printed; if neither is, the formulas are filled but nothing is output.
                If ParaEcrã.Checked = True Then '//Janela

                    With Imprel
                        .CRViewer.ReportSource = TmRel
                        ' The window title repeats the report title keys through LoadString, while
                        ' the report itself uses LoadImpString for the same keys.
                        .Text = Funções.LoadString("F1654") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0236")
                        .ShowDialog()
                    End With
                End If

                ' Printing reuses the same loaded and formatted document, so it carries the same
                ' selection and formula text as the on-screen view.
                If ParaImpressora.Checked = True Then ImprimirRelatório(TmRel)


            Catch ex As Exception : With New ObsaRen.Erro : .Produto = Principal.Produto : .CodErro.Text = ex.Message : .ShowDialog() : End With
            Finally
                ' Runs after success or after the error dialog, so the document is closed and
                ' disposed even when formula setting, display or printing throws. The exception is
                ' not rethrown, and callers see a normal return.
                If TmRel IsNot Nothing Then TmRel.Close() : TmRel.Dispose()
            End Try

        End If
        ' Lies outside the Try, so the viewer is disposed whether or not a document was loaded or
        ' an error was shown.
        Imprel.Dispose()
    End Sub

    ''' <summary>
    ''' Hour report on the same RelCadapHH template and CodIntRelHoras selection as RelHorasSistema,
    ''' grouped instead by the text CodTipTrb. Its title and res_entidade label use keys F0245 and
    ''' F0276.
    ''' </summary>
    Sub RelHorasTipoTrabalho()
        'Relatório de trabalhos executados por tipo de trabalho
        Dim Txt As String = String.Empty
        Dim Imprel As ImpRel = New ImpRel
        Dim TmRel As CrystalDecisions.CrystalReports.Engine.ReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument

        CarregarRelatorio("RelCadapHH", TmRel)

        If TmRel Is Nothing = False Then
            Try

                With TmRel
                    ' Same appended AND condition as the other hour report, so both depend on the
                    ' template already carrying a selection condition.
                    .RecordSelectionFormula += "AND {RelCadapHH.UltRegTrb} = " & CodIntRelHoras
                    For Each Formulas As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formulas.Name = "res_tit" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F1654") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0245") & "'"
                        ElseIf Formulas.Name = "ExiRodEmp" Then
                            Formulas.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formulas.Name = "res_filtro" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formulas.Name = "res_filtroimp" Then
                            ' Same line-break conversion as in RelHorasSistema: each CR becomes a
                            ' closing quote, + Chr(10) +, and a reopening quote, and stray LFs are
                            ' removed.
                            Txt = Funções.FixString(FiltroRel)
                            Txt = Replace(Txt, Chr(13), "' + Chr(10) + '")
                            Txt = Replace(Txt, Chr(10), "")
                            Formulas.Text = "'" & Txt & "'"
                        ElseIf Formulas.Name = "res_texto" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formulas.Name = "res_textoimp" Then
                            Formulas.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formulas.Name = "idioma" Then
                            Formulas.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formulas.Name = "grupo" Then
                            ' Only this grupo text and the title keys separate this report's
                            ' output from RelHorasSistema.
                            Formulas.Text = "'CodTipTrb'"
                        ElseIf Formulas.Name = "res_entidade" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0276") & "'"
                        ElseIf Formulas.Name = "res_horpln" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F2274") & " (" & Funções.LoadImpString("F0995") & ")'"
                        ElseIf Formulas.Name = "res_horrel" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F2275") & " (" & Funções.LoadImpString("F0995") & ")'"
                        ElseIf Formulas.Name = "res_dif" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0998") & " (%)'"
                        ElseIf Formulas.Name = "res_total" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Formulas.Name = "res_graf1" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F2274") & "'"
                        ElseIf Formulas.Name = "res_graf2" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F2275") & "'"

                        ElseIf Formulas.Name = "grafico" Then
                            If CBGrafico.Checked = True Then
                                Formulas.Text = "'" & "True" & "'"
                            Else
                                Formulas.Text = "'" & "False" & "'"
                            End If

                        ElseIf Formulas.Name = "res_ntk" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If

                    Next
                End With

                ' Screen and printer outputs are independent checks, as in the other reports.
                If ParaEcrã.Checked = True Then '//Janela

                    With Imprel
                        .CRViewer.ReportSource = TmRel
                        .Text = Funções.LoadString("F1654") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0245")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then ImprimirRelatório(TmRel)

            Catch ex As Exception : With New ObsaRen.Erro : .Produto = Principal.Produto : .CodErro.Text = ex.Message : .ShowDialog() : End With
            Finally
                ' Releases the document on every path through the Try, including after the error
                ' dialog.
                If TmRel IsNot Nothing Then TmRel.Close() : TmRel.Dispose()
            End Try

        End If
        Imprel.Dispose()
    End Sub
    ''' <summary>
    ''' Report on the RelOT template grouped by the text CodCausa_. Unlike the hour reports, it sets
    ''' no res_horpln, res_horrel, res_dif, res_total or res_entidade fields, so those keep whatever
    ''' text the template defines.
    ''' </summary>
    Sub RelOTCausa()
        'Relatório de trabalhos executados por causa
        Dim Txt As String = String.Empty
        Dim Imprel As ImpRel = New ImpRel
        Dim TmRel As CrystalDecisions.CrystalReports.Engine.ReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Loads the RelOT template; selection and formula handling then follow the same pattern as
        ' the hour reports.
        CarregarRelatorio("RelOT", TmRel)

        If TmRel Is Nothing = False Then
            Try

                With TmRel
                    ' The condition filters on the UltRegTrb field of RelCalibra using CodIntRelOT
                    ' rather than CodIntRelHoras, so the OT code must be set before this report is
                    ' built.
                    .RecordSelectionFormula += "AND {RelCalibra.UltRegTrb} = " & CodIntRelOT
                    For Each Formulas As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formulas.Name = "res_tit" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0432") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F1624") & "'"
                        ElseIf Formulas.Name = "ExiRodEmp" Then
                            Formulas.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formulas.Name = "res_filtro" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formulas.Name = "res_filtroimp" Then
                            ' Filter text goes through the same CR-to-Chr(10) conversion as the
                            ' hour reports before being quoted.
                            Txt = Funções.FixString(FiltroRel)
                            Txt = Replace(Txt, Chr(13), "' + Chr(10) + '")
                            Txt = Replace(Txt, Chr(10), "")
                            Formulas.Text = "'" & Txt & "'"
                        ElseIf Formulas.Name = "res_texto" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formulas.Name = "res_textoimp" Then
                            Formulas.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formulas.Name = "idioma" Then
                            Formulas.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formulas.Name = "grupo" Then
                            ' The trailing underscore is part of the text passed to the template
                            ' and must be kept as written.
                            Formulas.Text = "'CodCausa_'"
                        ElseIf Formulas.Name = "res_graf1" Then
                            ' Both chart captions start with the F0432 text; only the second key
                            ' after the slash (F0276 here, F1624 below) tells the two captions
                            ' apart.
                            Formulas.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F0276") & "'"
                        ElseIf Formulas.Name = "res_graf2" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F1624") & "'"

                        ElseIf Formulas.Name = "grafico" Then
                            If CBGrafico.Checked = True Then
                                Formulas.Text = "'" & "True" & "'"
                            Else
                                Formulas.Text = "'" & "False" & "'"
                            End If

                        ElseIf Formulas.Name = "res_ntk" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If

                    Next
                End With

                ' Title keys in the window (F0432, F0082, F1624) match the ones written into
                ' res_tit above.
                If ParaEcrã.Checked = True Then '//Janela

                    With Imprel
                        .CRViewer.ReportSource = TmRel
                        .Text = Funções.LoadString("F0432") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F1624")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then ImprimirRelatório(TmRel)

            Catch ex As Exception : With New ObsaRen.Erro : .Produto = Principal.Produto : .CodErro.Text = ex.Message : .ShowDialog() : End With
            Finally
                ' Closes and disposes the document whether the Try finished or the error dialog
                ' was shown.
                If TmRel IsNot Nothing Then TmRel.Close() : TmRel.Dispose()
            End Try

        End If
        Imprel.Dispose()
    End Sub
    ''' <summary>
    ''' Cost-centre variant of RelOTCausa, using the same template and selection. It differs only in
    ''' the grupo text CodCenCst and in the key F0220 or F0141 used in the title and second chart
    ''' caption.
    ''' </summary>
    Sub RelOTCentroCusto()
        'Relatório de trabalhos executados por Centro de Custo
        Dim Txt As String = String.Empty
        Dim Imprel As ImpRel = New ImpRel
        Dim TmRel As CrystalDecisions.CrystalReports.Engine.ReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument

        CarregarRelatorio("RelOT", TmRel)

        If TmRel Is Nothing = False Then
            Try

                With TmRel
                    ' The OT selection is appended in the same way as in RelOTCausa, so it depends
                    ' on CodIntRelOT and on an existing condition in the template.
                    .RecordSelectionFormula += "AND {RelCalibra.UltRegTrb} = " & CodIntRelOT
                    For Each Formulas As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formulas.Name = "res_tit" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0432") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0220") & "'"
                        ElseIf Formulas.Name = "ExiRodEmp" Then
                            Formulas.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formulas.Name = "res_filtro" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formulas.Name = "res_filtroimp" Then
                            Txt = Funções.FixString(FiltroRel)
                            Txt = Replace(Txt, Chr(13), "' + Chr(10) + '")
                            Txt = Replace(Txt, Chr(10), "")
                            Formulas.Text = "'" & Txt & "'"
                        ElseIf Formulas.Name = "res_texto" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formulas.Name = "res_textoimp" Then
                            Formulas.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formulas.Name = "idioma" Then
                            Formulas.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formulas.Name = "grupo" Then
                            ' Fixed field-name text for the template's grouping, not looked up
                            ' through the string functions.
                            Formulas.Text = "'CodCenCst'"
                        ElseIf Formulas.Name = "res_graf1" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F0276") & "'"
                        ElseIf Formulas.Name = "res_graf2" Then
                            ' The second chart caption pairs F0432 with F0141, where the cause
                            ' report uses F1624.
                            Formulas.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F0141") & "'"

                        ElseIf Formulas.Name = "grafico" Then
                            If CBGrafico.Checked = True Then
                                Formulas.Text = "'" & "True" & "'"
                            Else
                                Formulas.Text = "'" & "False" & "'"
                            End If

                        ElseIf Formulas.Name = "res_ntk" Then
                            Formulas.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If

                    Next
                End With

                ' The viewer shows the report modally before any printing below takes place.
                If ParaEcrã.Checked = True Then '//Janela

                    With Imprel
                        .CRViewer.ReportSource = TmRel
                        .Text = Funções.LoadString("F0432") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0220")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then ImprimirRelatório(TmRel)

            Catch ex As Exception : With New ObsaRen.Erro : .Produto = Principal.Produto : .CodErro.Text = ex.Message : .ShowDialog() : End With
            Finally
                ' Releases the loaded report after output or after an error has been shown.
                If TmRel IsNot Nothing Then TmRel.Close() : TmRel.Dispose()
            End Try

        End If
        ' Disposes the viewer created at the start whether or not it was ever shown.
        Imprel.Dispose()
    End Sub
End Class
