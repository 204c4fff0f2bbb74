' Builds and outputs four detailed usage-history reports that differ only in the field the history
' is grouped by and in their title text. Each method passes a grouping field and Condição1 to
' HistUtilizacao.CalcularHistorico. It stops with a message when that call returns -1. Otherwise
' it appends the code to CodIntHistorico, loads the HistObj1 report, limits it to that code, and
' fills its formula fields with loaded captions, the company name, Filtro and Descritivo. The
' report then goes to a modal viewer, the printer or both, as ParaEcrã and ParaImpressora say, and
' the viewer form and report are released at the end.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

#Region "Campos"

    'objecto que permite ter acesso às funções

    'objecto que permite ter acesso às propriedades do projecto

    'guarda os códigos internos do histórico

#End Region

    ''' <summary>
    ''' Detailed usage history grouped by CodFmlObj. The same string is passed to CalcularHistorico
    ''' and written into the grupo formula, so the two must be changed together. The other three
    ''' methods repeat these steps with CodLocObj, CodFunCnr and CodSistem.
    ''' </summary>
    Public Sub ImprimirHistUtilizacaoDetalhadaFamilia()

        ' -1 is the value tested below as the no-history result; it is overwritten by
        ' CalcularHistorico before it is read.
        Dim CodIntHist As Integer = -1
        ' Holds the filter text while it is rebuilt as a report-formula string for res_filtroimp.
        Dim FiltroImp As String = String.Empty

        ' Div and Rel are created before the history is calculated, so the cleanup at the end
        ' releases them on every path, including the -1 path where they are never used.
        Dim Div As New ImpRel
        Dim Rel As New ReportDocument

        'calcula o histórico
        CodIntHist = HistUtilizacao.CalcularHistorico("CodFmlObj", Condição1)

        ' No history: the user gets an informational message whose text key depends on whether
        ' Principal.Produto is AWW or AWWE. No report is loaded, but the cleanup below still runs.
        If CodIntHist = -1 Then

            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2279", "F2278")),
                   vbInformation, Funções.LoadString("F0020"))
        Else

            'guarda o código interno
            CodIntHistorico.Add(CodIntHist)

            ' The code is already in CodIntHistorico at this point, even if loading, viewing or
            ' printing fails afterwards.
            Main.CarregarRelatorio("HistObj1", Rel)

            ' The body runs only when Rel is still set after CarregarRelatorio. Exceptions from
            ' CalcularHistorico or CarregarRelatorio are raised before the Try, so they are not
            ' handled here.
            If Rel IsNot Nothing Then

                Try

                    'condição para selecção do registo
                    With Rel
                        ' Crystal selection formula that keeps only rows whose UltMovObj equals
                        ' the new code. For example, a code of 57 gives {RelMoviObj.UltMovObj} =
                        ' 57, with no quotes because the value is an integer.
                        .RecordSelectionFormula = "{RelMoviObj.UltMovObj} = " & CodIntHist

                        'manipula os campos de fórmulas
                        For Each item As FormulaFieldDefinition In .DataDefinition.FormulaFields

                            ' Each formula field holds a Crystal formula, so text values are
                            ' written as string literals between single quotes. Fields whose names
                            ' match none of these branches keep the formula stored in the report.
                            If item.Name = "res_tit" Then
                                item.Text = "'" & Funções.LoadImpString("F3150") & "'"

                            ElseIf item.Name = "ExiRodEmp" Then
                                ' The company name, Filtro and Descritivo go through FixString
                                ' before being wrapped in quotes; the loaded captions do not.
                                item.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                            ElseIf item.Name = "res_filtro" Then
                                item.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            ElseIf item.Name = "res_filtroimp" Then
                                ' Filtro may span several lines. Each carriage return closes the
                                ' literal, adds Chr(10) and opens a new literal, and line feeds
                                ' are dropped. So "A" CR LF "B" becomes 'A' + Chr(10) + 'B'. A
                                ' bare line feed with no carriage return is removed without a
                                ' break, which joins the two lines.
                                FiltroImp = Funções.FixString(Filtro)
                                FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                                FiltroImp = Replace(FiltroImp, vbLf, "")
                                item.Text = "'" & FiltroImp & "'"

                            ElseIf item.Name = "res_texto" Then
                                ' The colon sits inside the literal, so the caption prints as the
                                ' loaded text followed by ':'.
                                item.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            ElseIf item.Name = "res_textoimp" Then
                                item.Text = "'" & Funções.FixString(Descritivo) & "'"

                            ElseIf item.Name = "grupo" Then
                                ' Constant name of the grouping field, which must equal the field
                                ' passed to CalcularHistorico above.
                                item.Text = "'CodFmlObj'"

                            ElseIf item.Name = "res_obj" Then
                                ' The caption key switches on the same AWW/AWWE product test used
                                ' for the empty-history message.
                                item.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"

                            ElseIf item.Name = "res_inicio" Then
                                item.Text = "'" & Funções.LoadImpString("F0123") & "'"

                            ElseIf item.Name = "res_fim" Then
                                item.Text = "'" & Funções.LoadImpString("F0124") & "'"

                            ElseIf item.Name = "res_tempo" Then
                                ' Combines two loaded strings into one caption: texts T and U give
                                ' the formula 'T (U)'.
                                item.Text = "'" & Funções.LoadImpString("F0955") & " (" & Funções.LoadImpString("F0686") & ")'"

                            ElseIf item.Name = "res_reg" Then
                                item.Text = "'" & Funções.LoadImpString("F1619") & "'"

                            ElseIf item.Name = "res_dif" Then
                                item.Text = "'" & Funções.LoadImpString("F0832") & "'"

                            ElseIf item.Name = "res_ntk" Then
                                item.Text = "'" & Funções.LoadImpString("F0020") & "'"
                            End If
                        Next
                    End With

                    'mostra o relatório no ecrã
                    If ParaEcrã.Checked Then
                        ' ShowDialog blocks until the viewer closes. When both outputs are
                        ' checked, printing starts only after the user closes the window. When
                        ' neither is checked, the report is prepared and then discarded.
                        With Div
                            .CRViewer.ReportSource = Rel
                            ' The window title uses LoadString with the same key that res_tit
                            ' loads through LoadImpString.
                            .Text = Funções.LoadString("F3150")
                            .ShowDialog()
                        End With
                    End If

                    'imprimir para a impressora
                    If ParaImpressora.Checked = True Then Main.ImprimirRelatório(Rel)

                Catch Ex As Exception

                    ' Any failure while setting formulas, viewing or printing is shown in the Erro
                    ' form with the exception message. Execution then continues to the cleanup.
                    Dim Erro As New Erro With {
                        .Produto = Principal.Produto
                    }
                    Erro.CodErro.Text = Ex.Message
                    Erro.ShowDialog()
                End Try

            End If

        End If

        ' Div is disposed on every path that reaches here, including when it was never shown.
        Div.Dispose()
        ' In a single-line If the colon keeps both Close and Dispose under the condition, so
        ' neither runs when Rel is Nothing. Close runs first, so the loaded report is closed
        ' before the object is disposed.
        If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()

    End Sub

    ''' <summary>
    ''' Location-grouped variant: same steps as the family report, with CodLocObj as the grouping
    ''' field and F4479 as the title key for both the report and the viewer window.
    ''' </summary>
    Public Sub ImprimirHistUtilizacaoDetalhadaLocalizacao()

        Dim CodIntHist As Integer = -1
        Dim FiltroImp As String = String.Empty

        Dim Div As New ImpRel
        Dim Rel As New ReportDocument

        'calcula o histórico
        CodIntHist = HistUtilizacao.CalcularHistorico("CodLocObj", Condição1)

        ' The same -1 test and product-dependent message as the other variants; nothing is added
        ' to CodIntHistorico on this path.
        If CodIntHist = -1 Then

            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2279", "F2278")),
                   vbInformation, Funções.LoadString("F0020"))
        Else

            'guarda o código interno
            CodIntHistorico.Add(CodIntHist)

            Main.CarregarRelatorio("HistObj1", Rel)

            If Rel IsNot Nothing Then

                Try

                    'condição para selecção do registo
                    With Rel
                        ' Only rows whose UltMovObj equals the code returned by this CodLocObj
                        ' calculation reach the report.
                        .RecordSelectionFormula = "{RelMoviObj.UltMovObj} = " & CodIntHist

                        'manipula os campos de fórmulas
                        For Each item As FormulaFieldDefinition In .DataDefinition.FormulaFields

                            If item.Name = "res_tit" Then
                                item.Text = "'" & Funções.LoadImpString("F4479") & "'"

                            ElseIf item.Name = "ExiRodEmp" Then
                                item.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                            ElseIf item.Name = "res_filtro" Then
                                item.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            ElseIf item.Name = "res_filtroimp" Then
                                ' Each carriage return adds one Chr(10) break, so a Filtro of
                                ' three lines separated by CR LF yields three literals joined by
                                ' two breaks.
                                FiltroImp = Funções.FixString(Filtro)
                                FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                                FiltroImp = Replace(FiltroImp, vbLf, "")
                                item.Text = "'" & FiltroImp & "'"

                            ElseIf item.Name = "res_texto" Then
                                item.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            ElseIf item.Name = "res_textoimp" Then
                                item.Text = "'" & Funções.FixString(Descritivo) & "'"

                            ElseIf item.Name = "grupo" Then
                                ' Must stay equal to the CodLocObj passed to CalcularHistorico.
                                item.Text = "'CodLocObj'"

                            ElseIf item.Name = "res_obj" Then
                                item.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"

                            ElseIf item.Name = "res_inicio" Then
                                item.Text = "'" & Funções.LoadImpString("F0123") & "'"

                            ElseIf item.Name = "res_fim" Then
                                item.Text = "'" & Funções.LoadImpString("F0124") & "'"

                            ElseIf item.Name = "res_tempo" Then
                                item.Text = "'" & Funções.LoadImpString("F0955") & " (" & Funções.LoadImpString("F0686") & ")'"

                            ElseIf item.Name = "res_reg" Then
                                item.Text = "'" & Funções.LoadImpString("F1619") & "'"

                            ElseIf item.Name = "res_dif" Then
                                item.Text = "'" & Funções.LoadImpString("F0832") & "'"

                            ElseIf item.Name = "res_ntk" Then
                                item.Text = "'" & Funções.LoadImpString("F0020") & "'"
                            End If
                        Next
                    End With

                    'mostra o relatório no ecrã
                    If ParaEcrã.Checked Then
                        With Div
                            .CRViewer.ReportSource = Rel
                            ' Same key as the res_tit caption above, so the report title and the
                            ' window title match.
                            .Text = Funções.LoadString("F4479")
                            .ShowDialog()
                        End With
                    End If

                    'imprimir para a impressora
                    If ParaImpressora.Checked = True Then Main.ImprimirRelatório(Rel)

                Catch Ex As Exception

                    Dim Erro As New Erro With {
                        .Produto = Principal.Produto
                    }
                    Erro.CodErro.Text = Ex.Message
                    Erro.ShowDialog()
                End Try

            End If

        End If

        ' Released whether the report was shown, printed, failed or never loaded.
        Div.Dispose()
        If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()

    End Sub

    ''' <summary>
    ''' Operator-grouped variant using CodFunCnr. Unlike the other three, its title key also depends
    ''' on the AWW/AWWE product test, and the same choice is made for the report title and the
    ''' window title.
    ''' </summary>
    Public Sub ImprimirHistUtilizacaoDetalhadaOperador()

        Dim CodIntHist As Integer = -1
        Dim FiltroImp As String = String.Empty

        Dim Div As New ImpRel
        Dim Rel As New ReportDocument

        'calcula o histórico
        CodIntHist = HistUtilizacao.CalcularHistorico("CodFunCnr", Condição1)

        ' A -1 result ends the method after the message; Div and Rel are still disposed at the
        ' end.
        If CodIntHist = -1 Then

            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2279", "F2278")),
                   vbInformation, Funções.LoadString("F0020"))
        Else

            'guarda o código interno
            CodIntHistorico.Add(CodIntHist)

            Main.CarregarRelatorio("HistObj1", Rel)

            If Rel IsNot Nothing Then

                Try

                    'condição para selecção do registo
                    With Rel
                        ' The filter uses the code from the CodFunCnr calculation; the report
                        ' layout HistObj1 is the same one the other groupings load.
                        .RecordSelectionFormula = "{RelMoviObj.UltMovObj} = " & CodIntHist

                        'manipula os campos de fórmulas
                        For Each item As FormulaFieldDefinition In .DataDefinition.FormulaFields

                            If item.Name = "res_tit" Then
                                ' The window title below repeats this product test, so both titles
                                ' use the same key.
                                item.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3148", "F3149")) & "'"

                            ElseIf item.Name = "ExiRodEmp" Then
                                item.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                            ElseIf item.Name = "res_filtro" Then
                                item.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            ElseIf item.Name = "res_filtroimp" Then
                                FiltroImp = Funções.FixString(Filtro)
                                FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                                FiltroImp = Replace(FiltroImp, vbLf, "")
                                item.Text = "'" & FiltroImp & "'"

                            ElseIf item.Name = "res_texto" Then
                                item.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            ElseIf item.Name = "res_textoimp" Then
                                item.Text = "'" & Funções.FixString(Descritivo) & "'"

                            ElseIf item.Name = "grupo" Then
                                ' Grouping value written into the report; it must match CodFunCnr
                                ' above.
                                item.Text = "'CodFunCnr'"

                            ElseIf item.Name = "res_obj" Then
                                item.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"

                            ElseIf item.Name = "res_inicio" Then
                                item.Text = "'" & Funções.LoadImpString("F0123") & "'"

                            ElseIf item.Name = "res_fim" Then
                                item.Text = "'" & Funções.LoadImpString("F0124") & "'"

                            ElseIf item.Name = "res_tempo" Then
                                ' Like the other variants, the time caption is built from two
                                ' loaded strings joined as 'first (second)'.
                                item.Text = "'" & Funções.LoadImpString("F0955") & " (" & Funções.LoadImpString("F0686") & ")'"

                            ElseIf item.Name = "res_reg" Then
                                item.Text = "'" & Funções.LoadImpString("F1619") & "'"

                            ElseIf item.Name = "res_dif" Then
                                item.Text = "'" & Funções.LoadImpString("F0832") & "'"

                            ElseIf item.Name = "res_ntk" Then
                                item.Text = "'" & Funções.LoadImpString("F0020") & "'"
                            End If
                        Next
                    End With

                    'mostra o relatório no ecrã
                    If ParaEcrã.Checked Then
                        With Div
                            .CRViewer.ReportSource = Rel
                            ' Repeats the res_tit product test so the viewer title agrees with the
                            ' printed title.
                            .Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3148", "F3149"))
                            .ShowDialog()
                        End With
                    End If

                    'imprimir para a impressora
                    If ParaImpressora.Checked = True Then Main.ImprimirRelatório(Rel)

                Catch Ex As Exception

                    ' Erro receives Principal.Produto before it is shown, then the exception text
                    ' in CodErro.
                    Dim Erro As New Erro With {
                        .Produto = Principal.Produto
                    }
                    Erro.CodErro.Text = Ex.Message
                    Erro.ShowDialog()
                End Try

            End If

        End If

        ' Disposal follows the same order as in the other variants: viewer form first, then the
        ' report if it is set.
        Div.Dispose()
        If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()

    End Sub

    ''' <summary>
    ''' System-grouped variant using CodSistem, with F3145 as the title key for both the report and
    ''' the viewer.
    ''' </summary>
    Public Sub ImprimirHistUtilizacaoDetalhadaSistema()

        Dim CodIntHist As Integer = -1
        Dim FiltroImp As String = String.Empty

        Dim Div As New ImpRel
        Dim Rel As New ReportDocument

        'calcula o histórico
        CodIntHist = HistUtilizacao.CalcularHistorico("CodSistem", Condição1)

        ' Same no-history handling as the other groupings.
        If CodIntHist = -1 Then

            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2279", "F2278")),
                   vbInformation, Funções.LoadString("F0020"))
        Else

            'guarda o código interno
            CodIntHistorico.Add(CodIntHist)

            Main.CarregarRelatorio("HistObj1", Rel)

            If Rel IsNot Nothing Then

                Try

                    'condição para selecção do registo
                    With Rel
                        ' Selects only the rows of the history computed for CodSistem.
                        .RecordSelectionFormula = "{RelMoviObj.UltMovObj} = " & CodIntHist

                        'manipula os campos de fórmulas
                        For Each item As FormulaFieldDefinition In .DataDefinition.FormulaFields

                            If item.Name = "res_tit" Then
                                item.Text = "'" & Funções.LoadImpString("F3145") & "'"

                            ElseIf item.Name = "ExiRodEmp" Then
                                item.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                            ElseIf item.Name = "res_filtro" Then
                                item.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            ElseIf item.Name = "res_filtroimp" Then
                                ' Filtro is converted the same way as in the other variants; only
                                ' carriage returns produce line breaks in the printed filter.
                                FiltroImp = Funções.FixString(Filtro)
                                FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                                FiltroImp = Replace(FiltroImp, vbLf, "")
                                item.Text = "'" & FiltroImp & "'"

                            ElseIf item.Name = "res_texto" Then
                                item.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            ElseIf item.Name = "res_textoimp" Then
                                item.Text = "'" & Funções.FixString(Descritivo) & "'"

                            ElseIf item.Name = "grupo" Then
                                ' Must match the CodSistem string passed to CalcularHistorico.
                                item.Text = "'CodSistem'"

                            ElseIf item.Name = "res_obj" Then
                                item.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"

                            ElseIf item.Name = "res_inicio" Then
                                item.Text = "'" & Funções.LoadImpString("F0123") & "'"

                            ElseIf item.Name = "res_fim" Then
                                item.Text = "'" & Funções.LoadImpString("F0124") & "'"

                            ElseIf item.Name = "res_tempo" Then
                                item.Text = "'" & Funções.LoadImpString("F0955") & " (" & Funções.LoadImpString("F0686") & ")'"

                            ElseIf item.Name = "res_reg" Then
                                item.Text = "'" & Funções.LoadImpString("F1619") & "'"

                            ElseIf item.Name = "res_dif" Then
                                item.Text = "'" & Funções.LoadImpString("F0832") & "'"

                            ElseIf item.Name = "res_ntk" Then
                                item.Text = "'" & Funções.LoadImpString("F0020") & "'"
                            End If
                        Next
                    End With

                    'mostra o relatório no ecrã
                    If ParaEcrã.Checked Then
                        With Div
                            .CRViewer.ReportSource = Rel
                            ' Same key as res_tit for this report, loaded through LoadString
                            ' instead of LoadImpString.
                            .Text = Funções.LoadString("F3145")
                            .ShowDialog()
                        End With
                    End If

                    'imprimir para a impressora
                    If ParaImpressora.Checked = True Then Main.ImprimirRelatório(Rel)

                Catch Ex As Exception

                    ' Shows the exception message in Erro; the method then continues to the
                    ' cleanup below.
                    Dim Erro As New Erro With {
                        .Produto = Principal.Produto
                    }
                    Erro.CodErro.Text = Ex.Message
                    Erro.ShowDialog()
                End Try

            End If

        End If

        Div.Dispose()
        ' Both Close and Dispose are skipped when Rel is Nothing, because the colon keeps them
        ' under the same If.
        If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()

    End Sub

End Class
