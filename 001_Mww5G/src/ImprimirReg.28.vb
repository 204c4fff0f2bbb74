' Fills a Crystal Reports inventory report with filter, sort order and translated captions, then
' shows it in a viewer form, sends it to the printer, or both. ImprimirRelInventario gets the
' report from Main.CarregarRelatorio and appends Condição to its record selection. It replaces the
' primary sort with OrdImprimir and writes quoted string literals into the named formula fields of
' the main report and of the "Artigos" subreport. The ParaEcra and ParaImpressora check boxes
' choose the output, and the viewer form and report are released at the end whatever happens.
Imports ObsaRen
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class ImprimirReg
    Inherits Form

    ' ------------------------------------------------------------------------------------------------------------------------
    ' DECLARAÇÕES LOCAIS
    ' ------------------------------------------------------------------------------------------------------------------------


    ' ------------------------------------------------------------------------------------------------------------------------
    ' IMPRIMIR O RELATÓRIO DE INVENTÁRIO
    ' ------------------------------------------------------------------------------------------------------------------------
    Public Sub ImprimirRelInventario()
        ' -----------------------------------------------------
        ' DECLARAÇÕES LOCais
        ' -----------------------------------------------------
        Dim ResTxtFlt As String = String.Empty
        ' The viewer form is created even when ParaEcra is unchecked, and it is disposed
        ' unconditionally at the end of the method.
        Dim VwImpinvRel As ImpRel = New ImpRel
        Dim RptImpinvRel As ReportDocument = New ReportDocument


        ' -----------------------------------------------------
        ' IMPRIMIR RELATÓRIO
        ' -----------------------------------------------------

        ' CARREGAR O RELATÓRIO
        Main.CarregarRelatorio("Invent3", RptImpinvRel)

        ' If no report object comes back, nothing is shown or printed and no error dialog appears,
        ' so the call fails silently.
        If Not (RptImpinvRel Is Nothing) Then
            Try
                With RptImpinvRel
                    ' EFECTUAR O FILTRO DOS DADOS A IMPRIMIR
                    .RecordSelectionFormula &= Condição

                    ' EFECTUAR A ORDENAÇÃO DOS DADOS A IMPRIMIR
                    If .DataDefinition.SortFields.Count() >= 1 Then
                        ' ORDEM PRIMÁRIA
                        .DataDefinition.SortFields(0).Field = RptImpinvRel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    ' DESCRIÇÃO DO FILTRO DE ÂMBITO
                    ResTxtFlt = Funções.FixString(Filtro)

                    ' SUBSTITUIR A QUEBRA DE LINHA NO CRYSTAL
                    ResTxtFlt = Replace(ResTxtFlt, vbCr, "' + Chr(10) + '")
                    ' Line feeds are removed after the CR step, so a bare LF without a preceding
                    ' CR produces no line break. FixString ran before these replacements, so the
                    ' quotes inserted here are not passed through it.
                    ResTxtFlt = Replace(ResTxtFlt, vbLf, "")

                    ' INTRODUZIR DADOS NAS FORMULAS DO  RELATÓRIO
                    For Each ForFrm As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        With ForFrm
                            ' Captions come from LoadImpString codes, while company name and
                            ' Descritivo pass through FixString before being quoted.
                            If .Name = "res_tit" Then
                                .Text = "'" & Funções.LoadImpString("F2078") & "'"    ' "INVENTÁRIO" 
                            ElseIf .Name = "ExiRodEmp" Then
                                .Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"    ' PROPRIEDADES.NomeEmpresa
                            ElseIf .Name = "res_filtro" Then
                                .Text = "'" & Funções.LoadImpString("F0085") & "'"               'FILTRO: 
                            ElseIf .Name = "res_filtroimp" Then
                                .Text = "'" & ResTxtFlt & "'"                                    'FILTRO:
                            ElseIf .Name = "res_texto" Then
                                .Text = "'" & Funções.LoadImpString("F0083") & ":'"              'DESCRIÇÃO:
                            ElseIf .Name = "res_textoimp" Then
                                .Text = "'" & Funções.FixString(Descritivo) & "'"                'DESCRIÇÃO:
                            ElseIf .Name = "res_armaze" Then
                                .Text = "'" & Funções.LoadImpString("F1943") & ":'"              ' Armazém
                            ElseIf .Name = "res_data" Then
                                .Text = "'" & Funções.LoadImpString("F0104") & ":'"              'DATA:
                            ElseIf .Name = "res_relz" Then
                                .Text = "'" & Funções.LoadImpString("F0996") & " %:'"           ' % Real
                            ElseIf .Name = "res_ntk" Then
                                .Text = "'" & Funções.LoadImpString("F0020") & "'"            'TorneLin
                            End If
                        End With
                    Next

                    ' Only the subreport named "Artigos" gets captions, and any other subreport is
                    ' left untouched.
                    For Each SubRpt As ReportDocument In .Subreports
                        If SubRpt.Name = "Artigos" Then
                            ' INTRODUZIR DADOS NAS FORMULAS DO  RELATÓRIO
                            For Each ForFrm As FormulaFieldDefinition In SubRpt.DataDefinition.FormulaFields
                                With ForFrm
                                    If .Name = "res_cod" Then
                                        .Text = "'" & Funções.LoadImpString("F0045") & "'"                 'COÓDIGO:
                                    ElseIf .Name = "res_dsc" Then
                                        .Text = "'" & Funções.LoadImpString("F3373") & "'"                 'DESIGNAÇÃO:
                                    ElseIf .Name = "res_quant" Then
                                        .Text = "'" & Funções.LoadImpString("F0117") & "'"                 'QUANTIDADE:
                                    ElseIf .Name = "res_custo" Then
                                        .Text = "'" & Funções.LoadImpString("F0128") & "'"                 'CUSTO:
                                    ElseIf .Name = "res_valor" Then
                                        .Text = "'" & Funções.LoadImpString("F0103") & "'"                 'VALOR:
                                    ElseIf .Name = "res_veref" Then
                                        .Text = "'" & Funções.LoadImpString("F2082") & "'"                 'Valor Referência:
                                    ElseIf .Name = "res_desvio" Then
                                        .Text = "'" & Funções.LoadImpString("F1822") & "'"                 'Desvio:
                                    ElseIf .Name = "res_total" Then
                                        .Text = "'" & Funções.LoadImpString("F0100") & ":'"                'TOTAIS:
                                    ElseIf .Name = "res_aprov" Then
                                        .Text = "'" & Funções.LoadImpString("F1669") & "'"                 'Aprovação
                                    ' res_data also exists in the main report, where the same
                                    ' caption gets a trailing colon; here it has none.
                                    ElseIf .Name = "res_data" Then
                                        .Text = "'" & Funções.LoadImpString("F0104") & "'"                 'Data
                                    ' The idioma formula receives the language from Propriedades
                                    ' rather than a caption, so the subreport can read it as data.
                                    ElseIf .Name = "idioma" Then
                                        .Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"                 ' Idioma
                                    End If
                                End With
                            Next
                        End If
                    Next
                End With

                ' VISUALIZAR ECRÃ OU IMPRIMIR O RELATÓRIO
                If ParaEcra.Checked Then
                    ' ShowDialog blocks until the user closes the viewer, so printing and disposal
                    ' happen only afterwards. If both check boxes are set, the report is previewed
                    ' first and printed next.
                    With VwImpinvRel
                        ' CRYSTAL REPORTS
                        .CRViewer.ReportSource = RptImpinvRel
                        ' The window title uses LoadString, while the report captions use
                        ' LoadImpString, even though both use code F2078.
                        .Text = Funções.LoadString("F2078")              ' seta o titutlo do novo form
                        ' APRESENTAR FORMULÁRIO DE IMPRESSÃO DO INVENTÁRIO
                        .ShowDialog()
                    End With
                End If

                ' IMPRIMIR RELATÓRIO
                If ParaImpressora.Checked Then
                    ' The printing step receives the same ReportDocument that may already have
                    ' been previewed, with all formulas and sorting still applied.
                    Main.ImprimirRelatório(RptImpinvRel)
                End If
            Catch Ex As Exception
                ' Any exception from filtering, sorting, formula assignment, viewing or printing
                ' is shown with its message in the error dialog, and execution then continues to
                ' the cleanup below.
                Dim VwErr As New ObsaRen.Erro With {
                    .Produto = Principal.Produto
                }
                VwErr.CodErro.Text = Ex.Message
                VwErr.ShowDialog()
            End Try
        End If

        ' LIBERTAR O FORMULÁRIO E O RELATÓRIO
        VwImpinvRel.Dispose()
        ' The report is closed before it is disposed, and both steps are skipped when no report
        ' was obtained.
        If Not (RptImpinvRel Is Nothing) Then
            RptImpinvRel.Close()
            RptImpinvRel.Dispose()
        End If
    End Sub

End Class
