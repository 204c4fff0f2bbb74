' Builds and outputs several Crystal Reports listings from the Imprimir form, with one public
' method per report. Each method loads a named report template through Main.CarregarRelatorio and
' points the first sort field at the form's OrdImprimir table, field and direction (the users
' listing sets only the direction). Most of the methods also take their record selection from
' Condição. Each then fills the report's formula fields with single-quoted text from Funções
' lookups, the company name and Descritivo. The finished report goes to a modal ImpRel viewer when
' ParaEcrã is checked and to Main.ImprimirRelatório when ParaImpressora is checked. Exceptions end
' in the Erro dialog, and the Finally block closes and disposes the report.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class Imprimir

    Inherits System.Windows.Forms.Form

End Class

Partial Class Imprimir

    ''' <summary>
    ''' Produces the HorTrb1 listing. It sets no record selection formula, so Condição has no effect
    ''' here and the template's own selection applies.
    ''' </summary>
    Public Sub ImprimirListagemHorariosTrabalho()

        Dim RelatórioListagem As New ImpRel

        Dim RptDoc As New ReportDocument

        ' The template is chosen by name, and the rest of the method configures the ReportDocument
        ' it fills.
        Main.CarregarRelatorio("HorTrb1", RptDoc)

        ' Everything below runs only when RptDoc is not Nothing after the load call. Otherwise the
        ' method returns without showing, printing or reporting anything.
        If RptDoc IsNot Nothing Then

            Try

                With RptDoc

                    ' The Count check means a template without any sort field is accepted and
                    ' simply keeps its design order, instead of failing on index 0.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = RptDoc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    ' Formula fields are matched by name. A name the template lacks is skipped,
                    ' and a template formula not listed here keeps its designed text. Each value
                    ' is wrapped in single quotes so Crystal evaluates it as a string literal.
                    For Each d As FormulaFieldDefinition In RptDoc.DataDefinition.FormulaFields
                        If d.Name = "res_tit" Then
                            d.Text = "'" & Funções.LoadImpString("F4499") & "'"
                        ElseIf d.Name = "ExiRodEmp" Then
                            ' The company name goes through FixString before it is quoted, as do
                            ' Descritivo and the language value elsewhere.
                            d.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf d.Name = "res_texto" Then
                            ' The colon sits inside the quotes. If the lookup returns X, the
                            ' formula text becomes 'X:' and the label prints as X:.
                            d.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf d.Name = "res_textoimp" Then
                            d.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf d.Name = "res_cod" Then
                            d.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf d.Name = "res_dsc" Then
                            d.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf d.Name = "res_ntk" Then
                            d.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With

                ' ParaEcrã and ParaImpressora are checked independently. With both checked, the
                ' viewer opens first, and printing starts only after the modal dialog is closed.
                ' With neither checked, the report is configured and then discarded.
                If ParaEcrã.Checked Then
                    With RelatórioListagem
                        .CRViewer.ReportSource = RptDoc
                        ' The window title uses LoadString with the same code that the report
                        ' title passed to LoadImpString.
                        .Text = Funções.LoadString("F4499")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ' Printing is delegated with the same already-configured document, so the sort
                    ' and formula changes above also apply to the printed copy.
                    Main.ImprimirRelatório(RptDoc)
                End If

            Catch ex As Exception

                ' Any exception raised in the Try block lands here, from loading fields, sorting,
                ' viewing or printing. Its message is shown in the Erro dialog's CodErro control,
                ' tagged with Principal.Produto.
                Dim Erro As New Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()

            Finally

                ' Runs after both outputs and after any error dialog closes, so the document stays
                ' open for as long as the viewer or the print call uses it.
                If RptDoc IsNot Nothing Then RptDoc.Close() : RptDoc.Dispose()

            End Try

        End If

    End Sub

End Class

Partial Class Imprimir

    ''' <summary>
    ''' Produces the ParamLeitura listing, filtered by Condição and otherwise built like the hours
    ''' listing.
    ''' </summary>
    Public Sub ImprimirListagemParametrosLeitura()

        Dim RelatórioListagem As New ImpRel

        Dim RptDoc As New ReportDocument

        Main.CarregarRelatorio("ParamLeitura", RptDoc)

        If RptDoc IsNot Nothing Then

            Try

                With RptDoc

                    ' The assignment replaces any selection formula saved in the template, so the
                    ' printed records are exactly those that Condição selects.
                    .DataDefinition.RecordSelectionFormula = Condição

                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = RptDoc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    For Each d As FormulaFieldDefinition In RptDoc.DataDefinition.FormulaFields
                        If d.Name = "res_tit" Then
                            d.Text = "'" & Funções.LoadImpString("F2405") & "'"
                        ElseIf d.Name = "ExiRodEmp" Then
                            d.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf d.Name = "res_texto" Then
                            d.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf d.Name = "res_textoimp" Then
                            d.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf d.Name = "res_cod" Then
                            d.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf d.Name = "res_dsc" Then
                            d.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf d.Name = "res_und" Then
                            ' res_und is an extra column label this template expects. Because
                            ' lookup is by name, the same loop works whether or not the template
                            ' defines it.
                            d.Text = "'" & Funções.LoadImpString("F0860") & "'"
                        ElseIf d.Name = "res_ntk" Then
                            d.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With

                If ParaEcrã.Checked Then
                    With RelatórioListagem
                        .CRViewer.ReportSource = RptDoc
                        ' The title code matches the one given to res_tit, so the window title and
                        ' the report heading come from the same code.
                        .Text = Funções.LoadString("F2405")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(RptDoc)
                End If

            Catch ex As Exception

                Dim Erro As New Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()

            Finally
                If RptDoc IsNot Nothing Then RptDoc.Close() : RptDoc.Dispose()
            End Try

        End If

    End Sub

End Class

Partial Class Imprimir

    ''' <summary>
    ''' Produces the TipObj listing, filtered by Condição and with the session language passed into
    ''' the report.
    ''' </summary>
    Public Sub ImprimirListagemTiposObjectos()

        Dim RelatórioListagem As New ImpRel

        Dim RptDoc As New ReportDocument

        Main.CarregarRelatorio("TipObj", RptDoc)

        If RptDoc IsNot Nothing Then

            Try

                With RptDoc

                    ' This sets the selection on the ReportDocument itself rather than through
                    ' DataDefinition. It still replaces the template's formula with Condição.
                    .RecordSelectionFormula = Condição

                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = RptDoc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    For Each d As FormulaFieldDefinition In RptDoc.DataDefinition.FormulaFields
                        If d.Name = "res_tit" Then
                            d.Text = "'" & Funções.LoadImpString("F0248") & "'"
                        ElseIf d.Name = "ExiRodEmp" Then
                            d.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf d.Name = "res_texto" Then
                            d.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf d.Name = "res_textoimp" Then
                            d.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf d.Name = "idioma" Then
                            ' Propriedades.Idioma is converted with CStr and quoted, so the
                            ' template receives it as text. Any comparison inside the report has
                            ' to treat it as a string.
                            d.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf d.Name = "res_cod" Then
                            d.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf d.Name = "res_dsc" Then
                            d.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf d.Name = "res_ntk" Then
                            d.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With

                If ParaEcrã.Checked Then
                    With RelatórioListagem
                        .CRViewer.ReportSource = RptDoc
                        ' The viewer title and res_tit share the same code, as in the other
                        ' listings.
                        .Text = Funções.LoadString("F0248")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(RptDoc)
                End If

            Catch ex As Exception

                Dim Erro As New Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()

            Finally
                If RptDoc IsNot Nothing Then RptDoc.Close() : RptDoc.Dispose()
            End Try

        End If

    End Sub

End Class

Partial Class Imprimir

    ''' <summary>
    ''' Produces the UndRef1 listing. There is no record selection here, so the template's own
    ''' selection applies.
    ''' </summary>
    Public Sub ImprimirListagemUnidadesReferência()

        Dim RelatórioListagem As New ImpRel

        Dim RptDoc As New ReportDocument

        Main.CarregarRelatorio("UndRef1", RptDoc)

        If RptDoc IsNot Nothing Then

            Try

                With RptDoc

                    With .DataDefinition
                        ' This step has no Count guard, so the template must define at least one
                        ' sort field. Otherwise indexing 0 throws and the Catch below shows the
                        ' message.
                        .SortFields(0).Field = RptDoc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .SortFields(0).SortDirection = OrdImprimir.Ordem
                    End With

                    With .DataDefinition.FormulaFields
                        ' Unlike the name-matching loops, Item looks up each formula by name
                        ' directly, so this block depends on every one of these eight formulas
                        ' existing in the template.
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F1272") & "'"
                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                        .Item("res_cod").Text = "'" & Funções.LoadImpString("F0181") & "'"
                        .Item("res_dsc").Text = "'" & Funções.LoadImpString("F0137") & "'"
                        .Item("res_und").Text = "'" & Funções.LoadImpString("F0860") & "'"
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End With

                End With

                If ParaEcrã.Checked Then
                    With RelatórioListagem
                        .CRViewer.ReportSource = RptDoc
                        ' The title is shown only in the viewer. The printed copy carries it
                        ' through res_tit.
                        .Text = Funções.LoadString("F1272")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(RptDoc)
                End If

            Catch ex As Exception

                Dim Erro As New Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()

            Finally
                If RptDoc IsNot Nothing Then RptDoc.Close() : RptDoc.Dispose()
            End Try

        End If

    End Sub

End Class

Partial Class Imprimir

    ''' <summary>
    ''' Produces the Funcionarios listing. It is the only method that also prints the active filter
    ''' description, spread over several lines.
    ''' </summary>
    Public Sub ImprimirListagemUtilizadores()

        ' Filtros holds Filtro as it is turned into a Crystal string expression that can span
        ' several lines.
        Dim Filtros As String = String.Empty

        Dim RelatórioListagem As New ImpRel

        Dim RptDoc As New ReportDocument

        Main.CarregarRelatorio("Funcionarios", RptDoc)

        If RptDoc IsNot Nothing Then

            Try

                With RptDoc

                    With .DataDefinition
                        ' Condição is appended to the template's existing formula with no
                        ' separator. When that formula is not empty, Condição must begin with its
                        ' own operator so that the combined text stays valid.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condição
                        ' Only the direction changes. The field of sort 0 stays as designed in the
                        ' template, so OrdImprimir.Tabela and Campo are ignored here.
                        .SortFields(0).SortDirection = OrdImprimir.Ordem
                    End With

                    With .DataDefinition.FormulaFields
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F0251") & "'"
                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                        Filtros = Funções.FixString(Filtro)
                        ' Each carriage return becomes the text ' + Chr(10) + ', which closes the
                        ' quoted literal, appends a line feed in Crystal and reopens the literal.
                        Filtros = Replace(Filtros, Chr(13), "' + Chr(10) + '")
                        ' Real line-feed characters are then removed. This drops the second half
                        ' of each CRLF pair, while the Chr(10) text added above is untouched
                        ' because it is literal text, not a character. For example, A, CRLF, B
                        ' becomes A' + Chr(10) + 'B, and the quoting below makes 'A' + Chr(10) +
                        ' 'B'. A lone line feed without a carriage return is removed, which joins
                        ' its two lines.
                        Filtros = Replace(Filtros, Chr(10), "")
                        .Item("res_filtroimp").Text = "'" & Filtros & "'"
                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                        .Item("res_codigo").Text = "'" & Funções.LoadImpString("F0181") & "'"
                        .Item("res_nome").Text = "'" & Funções.LoadImpString("F0298") & "'"
                        .Item("res_func").Text = "'" & Funções.LoadImpString("F0273") & "'"
                        .Item("res_ent").Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ' The ent formula receives a looked-up string like the res_ labels, even
                        ' though its name lacks that prefix.
                        .Item("ent").Text = "'" & Funções.LoadImpString("F2318") & "'"
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End With

                End With

                If ParaEcrã.Checked Then
                    With RelatórioListagem
                        .CRViewer.ReportSource = RptDoc
                        .Text = Funções.LoadString("F0251")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(RptDoc)
                End If

            Catch ex As Exception

                Dim Erro As New Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()

            Finally
                If RptDoc IsNot Nothing Then RptDoc.Close() : RptDoc.Dispose()
            End Try

        End If

    End Sub

End Class

Partial Class Imprimir

    ''' <summary>
    ''' Produces the LocaisEnt listing, filtered by Condição and sorted by OrdImprimir.
    ''' </summary>
    Public Sub ImprimirLocaisEntrega()

        Dim RelatórioListagem As New ImpRel

        Dim RptDoc As New ReportDocument

        Main.CarregarRelatorio("LocaisEnt", RptDoc)

        If RptDoc IsNot Nothing Then

            Try

                With RptDoc

                    With .DataDefinition
                        ' Selection and sorting are set together. Sort 0 is indexed without a
                        ' Count check, so the template must define a sort field or the Catch
                        ' handles the failure.
                        .RecordSelectionFormula = Condição
                        .SortFields(0).Field = RptDoc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .SortFields(0).SortDirection = OrdImprimir.Ordem
                    End With

                    ' Labels are still matched by name, so the formula names the template lacks
                    ' are skipped rather than raising an error.
                    For Each d As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If d.Name = "res_tit" Then
                            d.Text = "'" & Funções.LoadImpString("F2660") & "'"
                        ElseIf d.Name = "ExiRodEmp" Then
                            d.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf d.Name = "res_texto" Then
                            d.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf d.Name = "res_textoimp" Then
                            d.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf d.Name = "res_cod" Then
                            d.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf d.Name = "res_dsc" Then
                            d.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf d.Name = "res_ntk" Then
                            d.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With

                If ParaEcrã.Checked Then
                    With RelatórioListagem
                        .CRViewer.ReportSource = RptDoc
                        ' The viewer title reuses the res_tit code.
                        .Text = Funções.LoadString("F2660")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(RptDoc)
                End If

            Catch ex As Exception

                Dim Erro As New Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()

            Finally
                If RptDoc IsNot Nothing Then RptDoc.Close() : RptDoc.Dispose()
            End Try

        End If

    End Sub

End Class

Partial Class Imprimir

    ''' <summary>
    ''' Produces the TipObjFT listing, whose template contains subreports. Each of those subreports
    ''' needs its own formula values in addition to the main report's.
    ''' </summary>
    Public Sub ImprimirListagemTiposObjectosFichaTecnica()

        Dim RelatórioListagem As New ImpRel

        Dim RptDoc As New ReportDocument

        Main.CarregarRelatorio("TipObjFT", RptDoc)

        If RptDoc IsNot Nothing Then

            Try

                With RptDoc

                    ' As in the TipObj listing, this replaces the template's selection with
                    ' Condição on the ReportDocument.
                    .RecordSelectionFormula = Condição

                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = RptDoc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    For Each d As FormulaFieldDefinition In RptDoc.DataDefinition.FormulaFields
                        If d.Name = "res_tit" Then
                            d.Text = "'" & Funções.LoadImpString("F0290") & "'"
                        ElseIf d.Name = "ExiRodEmp" Then
                            d.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf d.Name = "res_texto" Then
                            d.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf d.Name = "res_textoimp" Then
                            d.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf d.Name = "idioma" Then
                            ' The main report receives idioma here. The Caract subreport has its
                            ' own formula collection, so the same value is set again in the loop
                            ' below.
                            d.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf d.Name = "res_caract" Then
                            d.Text = "'" & Funções.LoadImpString("F0623") & "'"
                        ElseIf d.Name = "res_ntk" Then
                            d.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                    ' Subreports are matched by name. One with a name other than the four below
                    ' keeps its designed formulas, and any named subreport the template lacks is
                    ' simply never visited.
                    For Each SubRelatório As ReportDocument In RptDoc.Subreports
                        If SubRelatório.Name = "Caract" Then
                            For Each d As FormulaFieldDefinition In SubRelatório.DataDefinition.FormulaFields
                                If d.Name = "idioma" Then
                                    ' The same CStr-quoted language text as the main report, so
                                    ' both levels receive the same value.
                                    d.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                                End If
                            Next
                        ElseIf SubRelatório.Name = "Orgaos" Then
                            For Each d As FormulaFieldDefinition In SubRelatório.DataDefinition.FormulaFields
                                If d.Name = "res_orgao" Then
                                    ' Each of the other three subreports gets only its own column
                                    ' label, again matched by formula name.
                                    d.Text = "'" & Funções.LoadImpString("F1638") & "'"
                                End If
                            Next
                        ElseIf SubRelatório.Name = "Sintomas" Then
                            For Each d As FormulaFieldDefinition In SubRelatório.DataDefinition.FormulaFields
                                If d.Name = "res_sintoma" Then
                                    d.Text = "'" & Funções.LoadImpString("F1630") & "'"
                                End If
                            Next
                        ElseIf SubRelatório.Name = "Causas" Then
                            For Each d As FormulaFieldDefinition In SubRelatório.DataDefinition.FormulaFields
                                If d.Name = "res_causa" Then
                                    d.Text = "'" & Funções.LoadImpString("F1622") & "'"
                                End If
                            Next
                        End If
                    Next

                End With

                If ParaEcrã.Checked Then
                    With RelatórioListagem
                        .CRViewer.ReportSource = RptDoc
                        ' The viewer title reuses the res_tit code. The subreports print inside
                        ' the same document, so closing RptDoc below also covers them.
                        .Text = Funções.LoadString("F0290")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(RptDoc)
                End If

            Catch ex As Exception

                Dim Erro As New Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()

            Finally
                If RptDoc IsNot Nothing Then RptDoc.Close() : RptDoc.Dispose()
            End Try

        End If

    End Sub

End Class
