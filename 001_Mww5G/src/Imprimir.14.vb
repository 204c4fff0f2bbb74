' Builds and outputs two Crystal Reports documents, a work-schedule sheet and a budget sheet, from
' the settings held on this print form. Each routine loads a report definition through
' Main.CarregarRelatorio, then fills its label formulas and, where the report has them, its
' subreports' formulas with localized text. The schedule report takes its sort order from
' OrdImprimir, while the budget report narrows its records with Condição and Condição1. The
' ParaEcrã and ParaImpressora options then decide whether the result is shown in an ImpRel viewer,
' sent to the printer, both or neither. Errors go to the Erro form, and the report objects are
' released in every case.
Imports ObsaRen
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

#Region "Variáveis Globais e Locais"
#End Region
#Region "Imprimir - Ficha Horários de Trabalho"
    Public Sub ImprimirFichaHorariosTrabalho()
        ' The viewer form is created here even when only printing is chosen, which is why the
        ' Finally block disposes it unconditionally.
        Dim relatório As New ImpRel, Rpt As New ReportDocument
        Main.CarregarRelatorio("HorTrb2", Rpt)
        If Rpt Is Nothing = False Then
            Try
                With Rpt
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' Only the first sort field is replaced, using the table and column named
                        ' by OrdImprimir; a report with no sort fields silently ignores the chosen
                        ' order.
                        .DataDefinition.SortFields(0).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    ' Each formula is matched by name and given a Crystal string literal, so the
                    ' text is wrapped in single quotes; formula names not listed keep the text
                    ' stored in the report.
                    For Each fd As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If fd.Name = "res_tit" Then
                            fd.Text = "'" & Funções.LoadImpString("F4498") & "'"
                        ElseIf fd.Name = "ExiRodEmp" Then
                            ' Free values such as the company name pass through Funções.FixString
                            ' before quoting, while loaded resource strings are quoted directly.
                            fd.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf fd.Name = "res_texto" Then
                            ' The colon sits inside the quotes, so a loaded label X becomes the
                            ' formula 'X:' and prints with a trailing colon.
                            fd.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf fd.Name = "res_textoimp" Then
                            fd.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf fd.Name = "res_dia" Then
                            fd.Text = "'" & Funções.LoadImpString("F1835") & "'"
                        ElseIf fd.Name = "res_seg" Then
                            fd.Text = "'" & Funções.LoadImpString("F1860") & "'"
                        ElseIf fd.Name = "res_ter" Then
                            fd.Text = "'" & Funções.LoadImpString("F1861") & "'"
                        ElseIf fd.Name = "res_qua" Then
                            fd.Text = "'" & Funções.LoadImpString("F1862") & "'"
                        ElseIf fd.Name = "res_qui" Then
                            fd.Text = "'" & Funções.LoadImpString("F1863") & "'"
                        ElseIf fd.Name = "res_sex" Then
                            fd.Text = "'" & Funções.LoadImpString("F1864") & "'"
                        ElseIf fd.Name = "res_sab" Then
                            fd.Text = "'" & Funções.LoadImpString("F1865") & "'"
                        ElseIf fd.Name = "res_dom" Then
                            fd.Text = "'" & Funções.LoadImpString("F1859") & "'"
                        ElseIf fd.Name = "res_inicio" Then
                            fd.Text = "'" & Funções.LoadImpString("F0123") & "'"
                        ElseIf fd.Name = "res_fim" Then
                            fd.Text = "'" & Funções.LoadImpString("F0124") & "'"
                        ElseIf fd.Name = "res_tempotrb" Then
                            fd.Text = "'" & Funções.LoadImpString("F3552") & "'"
                        ElseIf fd.Name = "res_tempoparagem" Then
                            fd.Text = "'" & Funções.LoadImpString("F4489") & "'"
                        ElseIf fd.Name = "res_ntk" Then
                            fd.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                    ' Only the subreport named "Func" gets its labels set; any other subreport is
                    ' left as designed.
                    For Each Rpt2 As ReportDocument In .Subreports
                        If Rpt2.Name = "Func" Then
                            For Each fd As FormulaFieldDefinition In Rpt2.DataDefinition.FormulaFields
                                If fd.Name = "res_funcionarios" Then
                                    fd.Text = "'" & Funções.LoadImpString("F0239") & "'"
                                ElseIf fd.Name = "res_cod" Then
                                    fd.Text = "'" & Funções.LoadImpString("F0181") & "'"
                                ElseIf fd.Name = "res_nome" Then
                                    fd.Text = "'" & Funções.LoadImpString("F0298") & "'"
                                ElseIf fd.Name = "res_funcao" Then
                                    fd.Text = "'" & Funções.LoadImpString("F0273") & "'"
                                End If
                            Next
                        End If
                    Next
                End With
                ' The two options are checked independently: with both ticked the preview is shown
                ' first and printing runs after the dialog closes, and with neither the report is
                ' prepared and then just released.
                If ParaEcrã.Checked = True Then
                    With relatório
                        .CRViewer.ReportSource = Rpt
                        ' The window title uses LoadString with the same key that the report title
                        ' uses through LoadImpString.
                        .Text = Funções.LoadString("F4498")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then Main.ImprimirRelatório(Rpt)
            Catch ex As Exception
                ' Any failure while loading fields, previewing or printing ends up here; the
                ' message is shown and the exception is not rethrown to the caller.
                Dim frmErro As New Erro
                frmErro.Produto = Principal.Produto
                frmErro.CodErro.Text = ex.Message
                frmErro.ShowDialog()
            Finally
                ' On a single-line If, both Close and Dispose run only when Rpt is set.
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
                relatório.Dispose()
            End Try
        End If
    End Sub
#End Region
#Region "Imprimir - Ficha Orçamento"
    Public Sub ImprimirFichaOrcamento()
        Dim relatório As New ImpRel, Rpt As New ReportDocument
        Main.CarregarRelatorio("Orca1", Rpt)
        If Rpt Is Nothing = False Then
            Try
                With Rpt
                    ' Condição is appended with no separator, so it must carry its own joining
                    ' operator, or be a whole formula when the stored selection is empty.
                    .DataDefinition.RecordSelectionFormula = .DataDefinition.RecordSelectionFormula & Condição
                    For Each fd As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If fd.Name = "res_tit" Then
                            fd.Text = "'" & Funções.LoadImpString("F0078") & "'"
                        ElseIf fd.Name = "ExiRodEmp" Then
                            fd.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf fd.Name = "res_texto" Then
                            fd.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf fd.Name = "res_textoimp" Then
                            fd.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf fd.Name = "res_ntk" Then
                            fd.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                    For Each Rpt2 As ReportDocument In .Subreports
                        ' Only the "cencusto" subreport is filtered, and it uses Condição1 rather
                        ' than the main report's Condição.
                        If Rpt2.Name = "cencusto" Then
                            Rpt2.DataDefinition.RecordSelectionFormula = Rpt2.DataDefinition.RecordSelectionFormula & Condição1
                            For Each fd As FormulaFieldDefinition In Rpt2.DataDefinition.FormulaFields
                                If fd.Name = "res_rubrica" Then
                                    fd.Text = "'" & Funções.LoadImpString("F0054") & "'"
                                ElseIf fd.Name = "res_orc" Then
                                    fd.Text = "'" & Funções.LoadImpString("F2620") & "'"
                                ElseIf fd.Name = "res_total" Then
                                    fd.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                                ElseIf fd.Name = "res_totalorc" Then
                                    fd.Text = "'" & Funções.LoadImpString("F2472") & ":'"
                                ElseIf fd.Name = "idioma" Then
                                    ' The numeric language setting is turned into text with CStr
                                    ' and passed to the subreport as a quoted string.
                                    fd.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                                End If
                            Next
                        End If
                    Next
                End With
                If ParaEcrã.Checked = True Then
                    With relatório
                        .CRViewer.ReportSource = Rpt
                        .Text = Funções.LoadString("F0078")
                        .ShowDialog()
                    End With
                End If
                ' Printing does not depend on the preview, so a report can be printed without ever
                ' being shown.
                If ParaImpressora.Checked = True Then Main.ImprimirRelatório(Rpt)
            Catch ex As Exception
                Dim frmErro As New Erro
                frmErro.Produto = Principal.Produto
                frmErro.CodErro.Text = ex.Message
                frmErro.ShowDialog()
            Finally
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
                relatório.Dispose()
            End Try
        End If
    End Sub
#End Region
End Class
