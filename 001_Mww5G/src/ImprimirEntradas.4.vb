' Builds and outputs three variants of a detailed warehouse-entry listing, each loading the same
' Entrada3 Crystal Reports template and grouped by a different field: article, cost centre or
' client. Each method follows one fixed sequence. It loads the report, extends its record
' selection from the OpUm/OpTodos choice, adjusts sort fields from OrdImprimir, and fills named
' formula fields with localized labels and filter text. It then shows the report in an ImpRel
' viewer, sends it to the printer, or both. The form state these methods read (OpUm, OpTodos,
' Condicao, Filtro, Descritivo, OrdImprimir, ParaEcra, ParaImpressora) must be set before any of
' them is called, and any exception while configuring or outputting is shown in an Erro dialog
' before the viewer and report are released.
Partial Public Class ImprimirEntradas
    Inherits System.Windows.Forms.Form


    ' *** IMPRESSÃO DE ENTRADAS A ARMAZEM, LISTAGEM DE ARTIGOS DETALHADOS, PELO ARTIGO
    Public Sub ImprimirListDetEntradaArmazemArtigoArtigo()
        ' Article-grouped variant: the loaded template is configured and output in place and
        ' nothing is returned, so the only results are the viewer window, the print job or an
        ' error dialog.
        Dim Tema As String = String.Empty
        Dim Ecra As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim Impressora As String = ""
        Dim Formula As String = ""

        ' Loads the Entrada3 template into Rel; if Rel is Nothing afterwards, the configuration
        ' and output are skipped and only the cleanup at the end runs.
        Main.CarregarRelatorio("Entrada3", Rel)

        If Not Rel Is Nothing Then
            Try
                With Rel

                    ' OpUm limits the listing to one movement by appending a clause to the
                    ' selection formula the loaded template already holds, using OpUm.Tag as the
                    ' UltMovMto value, and the caption becomes a label plus the option text.
                    ' OpTodos instead appends Condicao and uses Filtro as the caption. If neither
                    ' is checked, the selection stays as loaded and Tema stays empty.
                    If OpUm.Checked = True Then
                        .RecordSelectionFormula &= "AND {Movimentos.UltMovMto} = " & OpUm.Tag
                        Tema = Funções.LoadImpString("F3924") + " " + Funções.FixString(OpUm.Text)
                    ElseIf OpTodos.Checked = True Then
                        .RecordSelectionFormula += Condicao
                        Tema = Funções.FixString(Filtro)
                        ' Turns caption line breaks into Crystal string concatenation, because
                        ' Tema is later wrapped in single quotes as formula text. For a Tema of A,
                        ' CR, LF, B, the first Replace gives A' + Chr(10) + ' followed by LF and
                        ' B. The second Replace drops the LF, so res_filtroimp becomes 'A' +
                        ' Chr(10) + 'B' and prints on two lines.
                        Tema = Replace(Tema, Chr(13), "' + Chr(10) + '")
                        Tema = Replace(Tema, Chr(10), "")
                    End If

                    ' *** ORDENAÇÃO.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo <> "CodArtigo" Then ' O primeiro campo vem sempre do SQL.
                            If OrdImprimir.Campo <> "ValMovMto" Then
                                ' Both the field and the direction of sort field 1 are set, so the
                                ' template's previous secondary sort is fully replaced, while the
                                ' primary key stays as loaded.
                                .DataDefinition.SortFields(1).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                                .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                            End If
                        Else
                            .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End If

                    ' *** CAMPOS DE PROPRIEDADES DE FILTRO
                    For Each Formul As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formul.Name = "res_tit" Then
                            Formul.Text = "'" + Funções.LoadImpString("F3887") + "'"
                        ElseIf Formul.Name = "ExiRodEmp" Then
                            Formul.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formul.Name = "res_filtro" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Formul.Name = "res_filtroimp" Then
                            ' Tema goes in without another FixString because it was prepared
                            ' above; its ' + Chr(10) + ' pieces close and reopen the literal to
                            ' insert line feeds.
                            Formul.Text = "'" + Tema + "'"
                        ElseIf Formul.Name = "res_texto" Then
                            ' The res_texto, res_total1 and res_total2 labels carry a trailing
                            ' colon inside the quoted literal.
                            Formul.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formul.Name = "res_textoimp" Then
                            Formul.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf Formul.Name = "idioma" Then
                            Formul.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf Formul.Name = "res_grupo" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0045") + "'"
                        ElseIf Formul.Name = "grupo1" Then
                            ' grupo1 receives the literal name CodArtigo, the same field the
                            ' ordering block treats as the first sort key coming from SQL; the
                            ' other two methods pass their own grouping field here.
                            Formul.Text = "'CodArtigo'"
                        ElseIf Formul.Name = "res_data" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0104") + "'"
                        ElseIf Formul.Name = "res_refdoc" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0136") + "'"
                        ElseIf Formul.Name = "res_encomenda" Then
                            Formul.Text = "'" + Funções.LoadImpString("F2688") + "'"
                        ElseIf Formul.Name = "res_fornc" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0013") + "'"
                        ElseIf Formul.Name = "res_artigo" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0045") + "'"
                        ElseIf Formul.Name = "res_lote" Then
                            Formul.Text = "'" + Funções.LoadImpString("F3373") + "'"
                        ElseIf Formul.Name = "res_quant" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0117") + "'"
                        ElseIf Formul.Name = "res_und" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0166") + "'"
                        ElseIf Formul.Name = "res_cstunit" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0118") + "'"
                        ElseIf Formul.Name = "res_valor" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0672") + "'"
                        ElseIf Formul.Name = "res_total1" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0142") + ":'"
                        ElseIf Formul.Name = "res_total2" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0100") + ":'"
                        ElseIf Formul.Name = "res_ntk" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next

                End With

                ' Screen and printer are independent checks. With both checked, the report is
                ' shown modally first and printed only after the viewer closes. With neither
                ' checked, the report is configured but nothing is output.
                If ParaEcra.Checked = True Then
                    With Ecra
                        .CRViewer.ReportSource = Rel
                        ' The viewer caption uses the same code F3887 as the res_tit formula, but
                        ' through LoadString rather than LoadImpString.
                        .Text = Funções.LoadString("F3887")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(Rel)
                End If

            Catch erro As Exception
                ' A failure in selection, sorting, formulas, viewing or printing lands here. The
                ' message is shown in a modal Erro dialog carrying Principal.Produto, and
                ' execution continues to the cleanup instead of rethrowing.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = erro.Message
                    .ShowDialog()
                End With
            End Try
        End If

        ' Ecra is created at the start and disposed here whether or not it was shown. Rel is
        ' closed before being disposed, and the Nothing check matches the guard after loading.
        Ecra.Dispose()
        If Not Rel Is Nothing Then
            Rel.Close()
            Rel.Dispose()
        End If

    End Sub

    ' *** IMPRESSÃO DE ENTRADAS A ARMAZEM, LISTAGEM DE ARTIGOS DETALHADOS, PELO CENTRO DE CUSTO
    Public Sub ImprimirListDetEntradaArmazemArtigoCentroCusto()

        ' Same sequence as the article listing, using the same Entrada3 template. Only the title
        ' code F4180, the res_grupo label F0141, the extra res_semenc label F4183 and the grouping
        ' field CodCenCst differ.
        Dim Tema As String = String.Empty
        Dim Ecra As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim Impressora As String = ""
        Dim Formula As String = ""

        Main.CarregarRelatorio("Entrada3", Rel)

        If Not Rel Is Nothing Then
            Try
                With Rel

                    If OpUm.Checked = True Then
                        ' As in the article listing, with OpUm checked, Condicao and Filtro are
                        ' not used at all, so the caption names only the chosen movement.
                        .RecordSelectionFormula &= "AND {Movimentos.UltMovMto} = " & OpUm.Tag
                        Tema = Funções.LoadImpString("F3924") + " " + Funções.FixString(OpUm.Text)
                    ElseIf OpTodos.Checked = True Then
                        .RecordSelectionFormula += Condicao
                        Tema = Funções.FixString(Filtro)
                        Tema = Replace(Tema, Chr(13), "' + Chr(10) + '")
                        Tema = Replace(Tema, Chr(10), "")
                    End If

                    ' *** ORDENAÇÃO.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo <> "CodArtigo" Then ' O primeiro campo vem sempre do SQL.
                            If OrdImprimir.Campo <> "ValMovMto" Then
                                .DataDefinition.SortFields(1).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                                .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                            End If
                        Else
                            .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End If

                    ' *** CAMPOS DE PROPRIEDADES DE FILTRO
                    For Each Formul As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formul.Name = "res_tit" Then
                            Formul.Text = "'" + Funções.LoadImpString("F4180") + "'"
                        ElseIf Formul.Name = "ExiRodEmp" Then
                            Formul.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formul.Name = "res_filtro" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Formul.Name = "res_filtroimp" Then
                            Formul.Text = "'" + Tema + "'"
                        ElseIf Formul.Name = "res_texto" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formul.Name = "res_textoimp" Then
                            Formul.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf Formul.Name = "idioma" Then
                            Formul.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf Formul.Name = "res_grupo" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0141") + "'"
                        ElseIf Formul.Name = "res_semenc" Then
                            ' res_semenc is set only by the cost-centre and client variants; in
                            ' the article listing, that formula keeps the template's own text.
                            Formul.Text = "'" + Funções.LoadImpString("F4183") + "'"
                        ElseIf Formul.Name = "grupo1" Then
                            ' CodCenCst is passed as a literal field name, replacing the CodArtigo
                            ' used by the article variant.
                            Formul.Text = "'CodCenCst'"
                        ElseIf Formul.Name = "res_data" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0104") + "'"
                        ElseIf Formul.Name = "res_refdoc" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0136") + "'"
                        ElseIf Formul.Name = "res_encomenda" Then
                            Formul.Text = "'" + Funções.LoadImpString("F2688") + "'"
                        ElseIf Formul.Name = "res_fornc" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0013") + "'"
                        ElseIf Formul.Name = "res_artigo" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0045") + "'"
                        ElseIf Formul.Name = "res_lote" Then
                            Formul.Text = "'" + Funções.LoadImpString("F3373") + "'"
                        ElseIf Formul.Name = "res_quant" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0117") + "'"
                        ElseIf Formul.Name = "res_und" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0166") + "'"
                        ElseIf Formul.Name = "res_cstunit" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0118") + "'"
                        ElseIf Formul.Name = "res_valor" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0672") + "'"
                        ElseIf Formul.Name = "res_total1" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0142") + ":'"
                        ElseIf Formul.Name = "res_total2" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0100") + ":'"
                        ElseIf Formul.Name = "res_ntk" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next

                End With

                ' The viewer title reuses F4180 so the window matches the res_tit heading; output
                ' order and error handling are the same as in the article listing.
                If ParaEcra.Checked = True Then
                    With Ecra
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F4180")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(Rel)
                End If

            Catch erro As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = erro.Message
                    .ShowDialog()
                End With
            End Try
        End If

        ' Cleanup runs after both the success path and the Catch block, so the viewer and report
        ' are released even when configuration failed.
        Ecra.Dispose()
        If Not Rel Is Nothing Then
            Rel.Close()
            Rel.Dispose()
        End If


    End Sub

    ' *** IMPRESSÃO DE ENTRADAS A ARMAZEM, LISTAGEM DE ARTIGOS DETALHADOS, PELO CLIENTE
    Public Sub ImprimirListDetEntradaArmazemArtigoCliente()

        ' Client variant of the same listing: title F4181, group label F0053, res_semenc label
        ' F4184 and grouping field CodCliNte. Everything else matches the two methods above,
        ' including the CodArtigo-based sort handling.
        Dim Tema As String = String.Empty
        Dim Ecra As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim Impressora As String = ""
        Dim Formula As String = ""

        Main.CarregarRelatorio("Entrada3", Rel)

        If Not Rel Is Nothing Then
            Try
                With Rel

                    If OpUm.Checked = True Then
                        .RecordSelectionFormula &= "AND {Movimentos.UltMovMto} = " & OpUm.Tag
                        Tema = Funções.LoadImpString("F3924") + " " + Funções.FixString(OpUm.Text)
                    ElseIf OpTodos.Checked = True Then
                        ' Condicao is appended directly to the template's selection formula, and
                        ' Filtro supplies the matching caption, so the two describe the same
                        ' record set only if the caller keeps them in step.
                        .RecordSelectionFormula += Condicao
                        Tema = Funções.FixString(Filtro)
                        Tema = Replace(Tema, Chr(13), "' + Chr(10) + '")
                        Tema = Replace(Tema, Chr(10), "")
                    End If

                    ' *** ORDENAÇÃO.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' If CodArtigo is chosen, the direction of field 0 changes. If ValMovMto
                        ' is chosen, the template's order stays as it is. Any other field replaces
                        ' sort key 1.
                        If OrdImprimir.Campo <> "CodArtigo" Then ' O primeiro campo vem sempre do SQL.
                            If OrdImprimir.Campo <> "ValMovMto" Then
                                .DataDefinition.SortFields(1).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                                .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                            End If
                        Else
                            .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End If

                    ' *** CAMPOS DE PROPRIEDADES DE FILTRO
                    For Each Formul As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formul.Name = "res_tit" Then
                            Formul.Text = "'" + Funções.LoadImpString("F4181") + "'"
                        ElseIf Formul.Name = "ExiRodEmp" Then
                            Formul.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formul.Name = "res_filtro" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Formul.Name = "res_filtroimp" Then
                            Formul.Text = "'" + Tema + "'"
                        ElseIf Formul.Name = "res_texto" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formul.Name = "res_textoimp" Then
                            Formul.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf Formul.Name = "idioma" Then
                            Formul.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf Formul.Name = "res_grupo" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0053") + "'"
                        ElseIf Formul.Name = "res_semenc" Then
                            Formul.Text = "'" + Funções.LoadImpString("F4184") + "'"
                        ElseIf Formul.Name = "grupo1" Then
                            ' CodCliNte is the literal grouping field name for this variant, in
                            ' the same formula the other two methods set to CodArtigo and
                            ' CodCenCst.
                            Formul.Text = "'CodCliNte'"
                        ElseIf Formul.Name = "res_data" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0104") + "'"
                        ElseIf Formul.Name = "res_refdoc" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0136") + "'"
                        ElseIf Formul.Name = "res_encomenda" Then
                            Formul.Text = "'" + Funções.LoadImpString("F2688") + "'"
                        ElseIf Formul.Name = "res_fornc" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0013") + "'"
                        ElseIf Formul.Name = "res_artigo" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0045") + "'"
                        ElseIf Formul.Name = "res_lote" Then
                            Formul.Text = "'" + Funções.LoadImpString("F3373") + "'"
                        ElseIf Formul.Name = "res_quant" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0117") + "'"
                        ElseIf Formul.Name = "res_und" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0166") + "'"
                        ElseIf Formul.Name = "res_cstunit" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0118") + "'"
                        ElseIf Formul.Name = "res_valor" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0672") + "'"
                        ElseIf Formul.Name = "res_total1" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0142") + ":'"
                        ElseIf Formul.Name = "res_total2" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0100") + ":'"
                        ElseIf Formul.Name = "res_ntk" Then
                            Formul.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next

                End With

                If ParaEcra.Checked = True Then
                    With Ecra
                        .CRViewer.ReportSource = Rel
                        ' The caption code F4181 again matches res_tit, so the viewer window and
                        ' printed heading show the same title.
                        .Text = Funções.LoadString("F4181")
                        .ShowDialog()
                    End With
                End If

                ' Printing is separate from the viewer check above; with both options checked, it
                ' starts only after the modal viewer is closed.
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(Rel)
                End If

            Catch erro As Exception
                ' Any exception from this method is reported through the same Erro dialog and is
                ' not passed to the caller.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = erro.Message
                    .ShowDialog()
                End With
            End Try
        End If

        ' Disposal happens once per call. The Nothing check is needed because Rel is only closed
        ' and disposed when loading left a report to release.
        Ecra.Dispose()
        If Not Rel Is Nothing Then
            Rel.Close()
            Rel.Dispose()
        End If

    End Sub


End Class
