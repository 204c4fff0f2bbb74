' Builds and outputs three Crystal Reports documents from the Imprimir form: a transport guide and
' two detailed usage-history reports, one grouped by cost centre and one by customer. Each method
' loads a template into a ReportDocument through Main.CarregarRelatorio, sets a record selection
' formula, fills formula fields with quoted captions or values, then shows it in an ImpRel viewer
' and/or prints it, according to the ParaEcrã and ParaImpressora check boxes. The history reports
' first call HistUtilizacao.CalcularHistorico and filter on the number it returns. All three
' report errors in an ObsaRen.Erro dialog and close the document in a Finally block.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints the transport guide, filtering the "GTran" template with the form's Condição text.
    ''' </summary>
    Public Sub ImprimirGuiaTransporte()

        ' The viewer form is created up front and disposed at the end of the method, whether or
        ' not it was shown.
        Dim FormImpressão As New ImpRel

        '*** Determina Report a utilizar
        Dim R As New ReportDocument

        ' The template is loaded into R; the Nothing check that follows skips all work if R is
        ' Nothing after loading.
        Call Main.CarregarRelatorio("GTran", R)

        ' Only the code inside this block is covered by the Try, so a failure in the load call
        ' above is not caught here.
        If R IsNot Nothing Then
            Try


                With R

                    ' Condição is joined straight onto the template's own selection formula, so it
                    ' must read as a valid continuation of that formula text.
                    .RecordSelectionFormula = .RecordSelectionFormula + Condição

                    ' Each formula field the template defines is matched by name; fields not
                    ' listed keep their template definition. Values are wrapped in single quotes
                    ' so Crystal evaluates each formula as constant text.
                    For Each CS As FormulaFieldDefinition In .DataDefinition.FormulaFields

                        Select Case CS.Name

                            Case "res_tit"
                                ' Resource captions are quoted as returned, while data values such
                                ' as the company name below go through Funções.FixString first.
                                CS.Text = "'" + Funções.LoadImpString("F4268") + "'"

                            Case "ExiRodEmp"
                                CS.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"

                            Case "res_texto"
                                CS.Text = "'" + Funções.LoadImpString("F0083") + "'"

                            Case "res_textoimp"
                                CS.Text = "'" + Funções.FixString(Descritivo) + "'"

                            Case "idioma"
                                CS.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"

                            ' Label captions from here on get a colon inside the quotes, so
                            ' resource text X becomes the formula 'X:'.
                            Case "res_nroguia"
                                CS.Text = "'" + Funções.LoadImpString("F4264") + ":'"

                            Case "res_data"
                                CS.Text = "'" + Funções.LoadImpString("F0984") + ":'"

                            Case "res_ref1"
                                CS.Text = "'" + Funções.LoadImpString("F0544") + ":'"

                            Case "res_ref2"
                                CS.Text = "'" + Funções.LoadImpString("F0545") + ":'"

                            Case "res_matricula"
                                CS.Text = "'" + Funções.LoadImpString("F0709") + ":'"

                            Case "res_carga"
                                CS.Text = "'" + Funções.LoadImpString("F4266") + ":'"

                            Case "res_descarga"
                                CS.Text = "'" + Funções.LoadImpString("F4267") + ":'"

                            Case "res_obs"
                                CS.Text = "'" + Funções.LoadImpString("F0134") + ":'"

                            Case "res_elab"
                                CS.Text = "'" + Funções.LoadImpString("F1824") + ":'"

                            Case "res_aprv"
                                CS.Text = "'" + Funções.LoadImpString("F1669") + ":'"

                            Case "res_ntk"
                                CS.Text = "'" + Funções.LoadImpString("F0020") + "'"


                        End Select

                    Next

                    ' The main report's FormulaFields do not include subreport fields, so each
                    ' known subreport is filled separately; subreports with other names are left
                    ' as they are.
                    For Each SubReport As ReportDocument In .Subreports

                        If SubReport.Name = "Objectos" Then

                            For Each CS As FormulaFieldDefinition In SubReport.DataDefinition.FormulaFields

                                Select Case CS.Name

                                    Case "res_objeto"
                                        ' The caption key depends on the product: "AWW" or "AWWE"
                                        ' use F1520, any other product uses F0196.
                                        CS.Text = "'" + Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196")) + "'"

                                    Case "res_cod"
                                        CS.Text = "'" + Funções.LoadImpString("F0181") + "'"

                                    Case "res_dsc"
                                        CS.Text = "'" + Funções.LoadImpString("F0137") + "'"

                                    Case "res_quant"
                                        CS.Text = "'" + Funções.LoadImpString("F0192") + "'"

                                End Select

                            Next

                            ' Skips the "Artigos" test, since a subreport already matched as
                            ' "Objectos" cannot match it.
                            Continue For

                        End If

                        If SubReport.Name = "Artigos" Then

                            For Each CS As FormulaFieldDefinition In SubReport.DataDefinition.FormulaFields

                                Select Case CS.Name

                                    Case "res_artigo"
                                        CS.Text = "'" + Funções.LoadImpString("F0431") + "'"

                                    Case "res_cod"
                                        CS.Text = "'" + Funções.LoadImpString("F0181") + "'"

                                    Case "res_dsc"
                                        CS.Text = "'" + Funções.LoadImpString("F0137") + "'"

                                    Case "res_quant"
                                        CS.Text = "'" + Funções.LoadImpString("F0192") + "'"

                                End Select

                            Next

                        End If

                    Next

                End With

                '*** Envia para impressão
                If ParaEcrã.Checked Then
                    ' ShowDialog is modal, so when both check boxes are set, printing starts only
                    ' after the preview is closed; with neither set, the report is built but not
                    ' output.
                    With FormImpressão
                        .CRViewer.ReportSource = R
                        .Text = Funções.LoadString("F4268")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ' Printing is left entirely to Main.ImprimirRelatório.
                    Call Main.ImprimirRelatório(R)
                End If

            Catch ex As Exception
                ' Any exception from filling fields, previewing or printing ends up here; its
                ' message is shown and the method continues to clean up rather than rethrowing.
                With New ObsaRen.Erro
                    .Produto = Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Runs after both success and failure, so the report's resources are released once
                ' output is done.
                If R IsNot Nothing Then R.Close() : R.Dispose()
            End Try

        End If

        FormImpressão.Dispose()

    End Sub

    ''' <summary>
    ''' Builds the usage-history report grouped by cost centre: the history is calculated first, and
    ''' the report is loaded only if that produced a result.
    ''' </summary>
    Public Sub ImprimirHistUtilizacaoDetalhadaCentroCusto()

        '*** Calcula Histórico de Utilização para a Selecção
        Dim intUltMovObj As Integer = -1
        ' Working copy of Filtro, escaped and reshaped into a multi-line Crystal string
        ' expression.
        Dim Filtro2 As String = String.Empty
        Dim FormImpressão As New ImpRel

        '*** Determina Report a utilizar
        Dim R As New ReportDocument

        '*** Faz o cálculo do histórico de todos os objectos
        intUltMovObj = HistUtilizacao.CalcularHistorico("CodCenCst", Condição1)

        ' CalcularHistorico returns -1 when there is nothing to report; that case skips the report
        ' and shows the message in the Else branch.
        If intUltMovObj <> -1 Then

            ' The calculated number is recorded before the report is loaded, so it stays in
            ' CodIntHistorico even if loading or output fails afterwards.
            CodIntHistorico.Add(intUltMovObj)

            Call Main.CarregarRelatorio("HistObj1", R)

            If R IsNot Nothing Then
                Try

                    With R

                        ' Replaces any selection formula from the template, so only rows of this
                        ' calculation are read; for a result of 57 the formula is
                        ' {RelMoviObj.UltMovObj} = 57.
                        .RecordSelectionFormula = "{RelMoviObj.UltMovObj} = " & intUltMovObj

                        For Each CS As FormulaFieldDefinition In .DataDefinition.FormulaFields

                            Select Case CS.Name

                                Case "res_tit"
                                    CS.Text = "'" & Funções.LoadImpString("F3146") + "'"

                                Case "ExiRodEmp"
                                    CS.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                                Case "res_filtro"
                                    CS.Text = "'" & Funções.LoadImpString("F0085") + "'"

                                Case "res_filtroimp"

                                    ' Turns a multi-line filter into a Crystal expression: "A" CR
                                    ' LF "B" becomes 'A' + Chr(10) + 'B' once wrapped below, which
                                    ' renders as two lines. The inserted text contains the letters
                                    ' Chr(10), not a line-feed character, so the LF removal that
                                    ' follows leaves it alone; a lone LF without CR is simply
                                    ' dropped, joining its lines.
                                    Filtro2 = Funções.FixString(Filtro)
                                    Filtro2 = Replace(Filtro2, Chr(13), "' + Chr(10) + '")
                                    Filtro2 = Replace(Filtro2, Chr(10), "")
                                    CS.Text = "'" & Filtro2 + "'"

                                Case "res_texto"
                                    CS.Text = "'" & Funções.LoadImpString("F0083") + ":'"

                                Case "res_textoimp"
                                    CS.Text = "'" & Funções.FixString(Descritivo) + "'"

                                Case "grupo"
                                    ' Same column name that was passed to CalcularHistorico for
                                    ' this report.
                                    CS.Text = "'CodCenCst'"

                                Case "res_obj"
                                    ' Product "AWW" or "AWWE" selects caption F0617; other
                                    ' products use F0051.
                                    CS.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"

                                Case "res_inicio"
                                    CS.Text = "'" & Funções.LoadImpString("F0123") + "'"

                                Case "res_fim"
                                    CS.Text = "'" & Funções.LoadImpString("F0124") + "'"

                                Case "res_tempo"
                                    ' Combines two captions into one label of the form 'A (B)'.
                                    CS.Text = "'" & Funções.LoadImpString("F0955") & " (" & Funções.LoadImpString("F0686") & ")'"

                                Case "res_reg"
                                    CS.Text = "'" & Funções.LoadImpString("F1619") + "'"

                                Case "res_dif"
                                    CS.Text = "'" & Funções.LoadImpString("F0832") + "'"

                                Case "res_ntk"
                                    CS.Text = "'" & Funções.LoadImpString("F0020") + "'"

                            End Select

                        Next

                    End With

                    '*** Envia para impressão
                    If ParaEcrã.Checked Then
                        ' Same preview-then-print order as the transport guide: preview is modal
                        ' and printing follows once it closes.
                        With FormImpressão
                            .CRViewer.ReportSource = R
                            .Text = Funções.LoadString("F3146")
                            .ShowDialog()
                        End With
                    End If

                    If ParaImpressora.Checked Then
                        Call Main.ImprimirRelatório(R)
                    End If

                Catch ex As Exception
                    ' Errors from field filling or output are shown with their message; nothing is
                    ' rethrown.
                    With New ObsaRen.Erro
                        .Produto = Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                Finally
                    ' Closes and disposes the report after success or failure.
                    If R IsNot Nothing Then R.Close() : R.Dispose()
                End Try

            End If

        Else

            ' Shown only when CalcularHistorico returned -1; the message key depends on the
            ' product ("AWW" or "AWWE" use F2279, others F2278), and no report is loaded.
            MsgBox(Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2279", "F2278")), MsgBoxStyle.Information, Funções.LoadString("F0020"))

        End If

    End Sub

    ''' <summary>
    ''' Same flow as the cost-centre version, but the history is calculated and grouped by the
    ''' CodCliNte column, and the title uses F3147.
    ''' </summary>
    Public Sub ImprimirHistUtilizacaoDetalhadaCliente()

        '*** Calcula Histórico de Utilização para a Selecção
        Dim intUltMovObj As Integer = -1
        Dim Filtro2 As String = String.Empty
        Dim FormImpressão As New ImpRel

        '*** Determina Report a utilizar
        Dim R As New ReportDocument

        '*** Faz o cálculo do histórico de todos os objectos
        intUltMovObj = HistUtilizacao.CalcularHistorico("CodCliNte", Condição1)

        ' A result of -1 means no history was produced; the Else branch then shows the
        ' product-specific message instead.
        If intUltMovObj <> -1 Then

            ' Stored before the report is loaded, so it is recorded regardless of how output goes.
            CodIntHistorico.Add(intUltMovObj)

            Call Main.CarregarRelatorio("HistObj1", R)

            If R IsNot Nothing Then
                Try

                    With R

                        ' Overrides the template's own selection, limiting rows to this
                        ' calculation's number.
                        .RecordSelectionFormula = "{RelMoviObj.UltMovObj} = " & intUltMovObj

                        For Each CS As FormulaFieldDefinition In .DataDefinition.FormulaFields

                            Select Case CS.Name

                                Case "res_tit"
                                    CS.Text = "'" & Funções.LoadImpString("F3147") + "'"

                                Case "ExiRodEmp"
                                    CS.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                                Case "res_filtro"
                                    CS.Text = "'" & Funções.LoadImpString("F0085") + "'"

                                Case "res_filtroimp"

                                    ' CR becomes a closing quote, + Chr(10) + and a reopening
                                    ' quote; leftover LF characters are then removed, so the
                                    ' filter prints on separate lines.
                                    Filtro2 = Funções.FixString(Filtro)
                                    Filtro2 = Replace(Filtro2, Chr(13), "' + Chr(10) + '")
                                    Filtro2 = Replace(Filtro2, Chr(10), "")
                                    CS.Text = "'" & Filtro2 + "'"

                                Case "res_texto"
                                    CS.Text = "'" & Funções.LoadImpString("F0083") + ":'"

                                Case "res_textoimp"
                                    CS.Text = "'" & Funções.FixString(Descritivo) + "'"

                                Case "grupo"
                                    ' Must match the column passed to CalcularHistorico above.
                                    CS.Text = "'CodCliNte'"

                                Case "res_obj"
                                    CS.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"

                                Case "res_inicio"
                                    CS.Text = "'" & Funções.LoadImpString("F0123") + "'"

                                Case "res_fim"
                                    CS.Text = "'" & Funções.LoadImpString("F0124") + "'"

                                Case "res_tempo"
                                    CS.Text = "'" & Funções.LoadImpString("F0955") & " (" & Funções.LoadImpString("F0686") & ")'"

                                Case "res_reg"
                                    CS.Text = "'" & Funções.LoadImpString("F1619") + "'"

                                Case "res_dif"
                                    CS.Text = "'" & Funções.LoadImpString("F0832") + "'"

                                Case "res_ntk"
                                    CS.Text = "'" & Funções.LoadImpString("F0020") + "'"

                            End Select

                        Next

                    End With

                    '*** Envia para impressão
                    If ParaEcrã.Checked Then
                        ' Preview is modal; when printing is also selected it starts after this
                        ' dialog is closed.
                        With FormImpressão
                            .CRViewer.ReportSource = R
                            .Text = Funções.LoadString("F3147")
                            .ShowDialog()
                        End With
                    End If

                    If ParaImpressora.Checked Then
                        Call Main.ImprimirRelatório(R)
                    End If

                Catch ex As Exception
                    ' Any exception shows its message here and the method goes on to the Finally
                    ' cleanup.
                    With New ObsaRen.Erro
                        .Produto = Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                Finally
                    ' Report resources are released whether output succeeded or failed.
                    If R IsNot Nothing Then R.Close() : R.Dispose()
                End Try

            End If

        Else

            ' Reached only when no history was calculated; the message key depends on whether
            ' Produto is "AWW" or "AWWE".
            MsgBox(Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2279", "F2278")), MsgBoxStyle.Information, Funções.LoadString("F0020"))

        End If

    End Sub

End Class
