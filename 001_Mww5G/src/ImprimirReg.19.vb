' Builds and outputs three detailed register listings, each grouped by a different column of the
' Cadap table: object (CodObjeto), OT (CodOrdClb) or rubric (CodConta_). Each method follows the
' same path: it loads the named report, appends a selection clause that drops rows with an empty
' group column, and adjusts sorting from OrdImprimir. It then fills the report's formula fields
' with quoted labels and form state such as Filtro, Descritivo and the currency mode. Finally it
' previews the report in an ImpRel dialog, prints it, or does both, depending on the ParaEcra and
' ParaImpressora check boxes. Any exception is shown in an Erro dialog, and the report document is
' always closed and disposed.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ObsaRen

Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

#Region "Impressões - Listagem Detalhada Registada"

    ''' <summary>
    ''' Produces the listing grouped by object code, using ReportName as the report to load. It
    ''' returns nothing, and its only effects are the preview dialog, printing or the error dialog.
    ''' </summary>
    Public Sub ImprimirListDetRegOutroObjecto(ByVal ReportName As String)
        Dim Str As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim RptDoc As New ReportDocument
        ' Main.CarregarRelatorio receives the new ReportDocument and prepares it from ReportName.
        ' Everything below works only when RptDoc is still not Nothing after that call.
        Main.CarregarRelatorio(ReportName, RptDoc)
        If Not RptDoc Is Nothing Then
            Try
                With RptDoc
                    With .DataDefinition
                        ' Appends form state Condição and then a clause that keeps only rows with
                        ' a non-null, non-empty CodObjeto. The clause begins with "AND", so it
                        ' joins correctly only if the existing formula plus Condição already form
                        ' a condition that AND can extend.
                        .RecordSelectionFormula += Condição & "AND (Not IsNull({Cadap.CodObjeto})) AND ({Cadap.CodObjeto} <> '') "
                        ' Sort field 0 is taken to be the grouping column and sort field 1 the
                        ' secondary order. When the user ordered by the group column itself, only
                        ' the group's direction changes. For any other column, sort field 1 is
                        ' redirected to it.
                        If OrdImprimir.Campo <> "CodObjeto" Then
                            ' For "Entidade", sort field 1 keeps the field designed in the report,
                            ' and only its direction is set. For any other choice, for example
                            ' Tabela "Cadap" and Campo "Data", sort field 1 becomes {Cadap.Data}.
                            ' That table and field must exist in the report's database, or the
                            ' lookup throws and the error dialog is shown.
                            If OrdImprimir.Campo <> "Entidade" Then
                                .SortFields(1).Field = RptDoc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                            End If
                            .SortFields(1).SortDirection = OrdImprimir.Ordem
                        Else
                            ' The direction comes straight from OrdImprimir.Ordem, so it must
                            ' already hold a Crystal sort direction value.
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With
                    ' Sets each formula field the report defines by name. Every value is wrapped
                    ' in single quotes, so Crystal evaluates it as a string literal. Fields whose
                    ' names are not listed keep the text designed in the report.
                    For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Campo.Name = "res_tit" Then
                            ' The title resource depends on the product code: "AWW" and "AWWE" use
                            ' F1568 and every other product uses F0748. The preview window title
                            ' further down uses the same choice.
                            If Produto = "AWW" Or Produto = "AWWE" Then
                                Campo.Text = "'" & Funções.LoadImpString("F1568") & "'"
                            Else
                                Campo.Text = "'" & Funções.LoadImpString("F0748") & "'"
                            End If
                        ElseIf Campo.Name = "ExiRodEmp" Then
                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Campo.Name = "res_filtro" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Campo.Name = "res_filtroimp" Then
                            ' The filter text is turned into a multi-line Crystal string. For
                            ' example, "A" + CR + LF + "B" becomes 'A' + Chr(10) + 'B'. Each CR
                            ' closes the literal, inserts a line feed and reopens it, and the
                            ' leftover LF characters are then removed.
                            Str = Funções.FixString(Filtro)
                            Str = Replace(Str, vbCr, "' + Chr(10) + '")
                            Str = Replace(Str, vbLf, "")
                            Campo.Text = "'" & Str & "'"
                        ElseIf Campo.Name = "res_texto" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Campo.Name = "res_textoimp" Then
                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Campo.Name = "moeda" Then
                            ' Chooses "Local" only when a local currency is set and it differs
                            ' from the global one. An empty MoedaLocal, or one equal to
                            ' MoedaGlobal, gives "Global".
                            If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                Campo.Text = "'Local'"
                            Else
                                Campo.Text = "'Global'"
                            End If
                        ElseIf Campo.Name = "res_grupo" Then
                            If Produto = "AWW" Or Produto = "AWWE" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0617") & "'"
                            Else
                                Campo.Text = "'" & Funções.LoadImpString("F0051") & "'"
                            End If
                        ElseIf Campo.Name = "grupo1" Then
                            ' Passes the name of the grouping column as text to the report,
                            ' matching the column that the selection clause above requires to be
                            ' non-empty.
                            Campo.Text = "'CodObjeto'"
                        ElseIf Campo.Name = "res_data" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf Campo.Name = "res_item" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf Campo.Name = "res_doccst" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf Campo.Name = "res_ot" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf Campo.Name = "res_objecto" Then
                            If Produto = "AWW" Or Produto = "AWWE" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0617") & "'"
                            Else
                                Campo.Text = "'" & Funções.LoadImpString("F0051") & "'"
                            End If
                        ElseIf Campo.Name = "res_cencusto" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Campo.Name = "res_rubrica" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf Campo.Name = "res_valor" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf Campo.Name = "res_total1" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Campo.Name = "res_total2" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Campo.Name = "res_ntk" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' Screen and printer output are independent checks. With both boxes checked, the
                ' printout starts only after the modal preview is closed. With neither checked,
                ' the report is prepared but never output.
                If ParaEcra.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = RptDoc
                        If Produto = "AWW" Or Produto = "AWWE" Then
                            .Text = Funções.LoadString("F1568")
                        Else
                            .Text = Funções.LoadString("F0748")
                        End If
                        .ShowDialog()
                    End With
                End If
                ' Main.ImprimirRelatório sends the already configured document to the printer, so
                ' every change to the formula fields and sorting above also appears on paper.
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(RptDoc)
                End If
            Catch ex As Exception
                ' Any failure while loading tables, setting fields, previewing or printing ends up
                ' here, and its message is shown in a modal Erro dialog tagged with the current
                ' product.
                Dim erro As New Erro
                erro.Produto = Produto
                erro.CodErro.Text = ex.Message
                erro.ShowDialog()
            Finally
                ' Runs after success or failure and releases the report document. Close comes
                ' before Dispose because both are written on one line.
                If RptDoc IsNot Nothing Then RptDoc.Close() : RptDoc.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Produces the listing grouped by OT code (CodOrdClb). The steps match the object listing, but
    ''' the title is fixed and does not depend on the product.
    ''' </summary>
    Public Sub ImprimirListDetRegOutroOT(ByVal ReportName As String)
        Dim Str As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim RptDoc As New ReportDocument
        Main.CarregarRelatorio(ReportName, RptDoc)
        If Not RptDoc Is Nothing Then
            Try
                With RptDoc
                    With .DataDefinition
                        ' Keeps only rows whose CodOrdClb is non-null and non-empty, so every row
                        ' falls into an OT group.
                        .RecordSelectionFormula += Condição & "AND (Not IsNull({Cadap.CodOrdClb})) AND ({Cadap.CodOrdClb} <> '') "
                        ' Same rule as in the object listing. Ordering by CodOrdClb only changes
                        ' the group's direction, and any other column except "Entidade" retargets
                        ' sort field 1.
                        If OrdImprimir.Campo <> "CodOrdClb" Then
                            If OrdImprimir.Campo <> "Entidade" Then
                                .SortFields(1).Field = RptDoc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                            End If
                            .SortFields(1).SortDirection = OrdImprimir.Ordem
                        Else
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With
                    For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Campo.Name = "res_tit" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0749") & "'"
                        ElseIf Campo.Name = "ExiRodEmp" Then
                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Campo.Name = "res_filtro" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Campo.Name = "res_filtroimp" Then
                            Str = Funções.FixString(Filtro)
                            Str = Replace(Str, vbCr, "' + Chr(10) + '")
                            Str = Replace(Str, vbLf, "")
                            Campo.Text = "'" & Str & "'"
                        ElseIf Campo.Name = "res_texto" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Campo.Name = "res_textoimp" Then
                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Campo.Name = "moeda" Then
                            If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                Campo.Text = "'Local'"
                            Else
                                Campo.Text = "'Global'"
                            End If
                        ElseIf Campo.Name = "res_grupo" Then
                            ' The group heading label here is the same resource (F0050) used for
                            ' the res_ot column label.
                            Campo.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf Campo.Name = "grupo1" Then
                            Campo.Text = "'CodOrdClb'"
                        ElseIf Campo.Name = "res_data" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf Campo.Name = "res_item" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf Campo.Name = "res_doccst" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf Campo.Name = "res_ot" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf Campo.Name = "res_objecto" Then
                            If Produto = "AWW" Or Produto = "AWWE" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0617") & "'"
                            Else
                                Campo.Text = "'" & Funções.LoadImpString("F0051") & "'"
                            End If
                        ElseIf Campo.Name = "res_cencusto" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Campo.Name = "res_rubrica" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf Campo.Name = "res_valor" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf Campo.Name = "res_total1" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Campo.Name = "res_total2" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Campo.Name = "res_ntk" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' The preview title uses resource F0749, the same one used for the res_tit
                ' formula, so the window and the report heading match.
                If ParaEcra.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = RptDoc
                        .Text = Funções.LoadString("F0749")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(RptDoc)
                End If
            Catch ex As Exception
                Dim erro As New Erro
                erro.Produto = Produto
                erro.CodErro.Text = ex.Message
                erro.ShowDialog()
            Finally
                ' The preview form is disposed here along with the report document, on both
                ' success and failure.
                ImpRel.Dispose()
                If RptDoc IsNot Nothing Then RptDoc.Close() : RptDoc.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Produces the listing grouped by rubric code (CodConta_). It also passes the language setting
    ''' to the report through an "idioma" formula field.
    ''' </summary>
    Public Sub ImprimirListDetRegOutroRubrica(ByVal ReportName As String)
        Dim Str As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim RptDoc As New ReportDocument
        Main.CarregarRelatorio(ReportName, RptDoc)
        If Not RptDoc Is Nothing Then
            Try
                With RptDoc
                    With .DataDefinition
                        ' Keeps only rows whose CodConta_ is non-null and non-empty.
                        .RecordSelectionFormula += Condição & "AND (Not IsNull({Cadap.CodConta_})) AND ({Cadap.CodConta_} <> '') "
                        ' Sorting is changed only when the report defines at least two sort
                        ' fields, so a report with zero or one sort field keeps its designed order
                        ' and never indexes SortFields(1).
                        If .SortFields.Count >= 2 Then
                            If OrdImprimir.Campo <> "CodConta_" Then
                                If OrdImprimir.Campo <> "Entidade" Then
                                    .SortFields(1).Field = RptDoc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                                End If
                                .SortFields(1).SortDirection = OrdImprimir.Ordem
                            Else
                                .SortFields(0).SortDirection = OrdImprimir.Ordem
                            End If
                        End If
                    End With
                    For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Campo.Name = "res_tit" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0750") & "'"
                        ElseIf Campo.Name = "ExiRodEmp" Then
                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Campo.Name = "res_filtro" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Campo.Name = "res_filtroimp" Then
                            Str = Funções.FixString(Filtro)
                            Str = Replace(Str, vbCr, "' + Chr(10) + '")
                            Str = Replace(Str, vbLf, "")
                            Campo.Text = "'" & Str & "'"
                        ElseIf Campo.Name = "res_texto" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Campo.Name = "res_textoimp" Then
                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Campo.Name = "idioma" Then
                            ' Propriedades.Idioma is converted with CStr and passed through
                            ' FixString, so the report receives the language as a quoted string
                            ' literal.
                            Campo.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf Campo.Name = "moeda" Then
                            If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
                                Campo.Text = "'Local'"
                            Else
                                Campo.Text = "'Global'"
                            End If
                        ElseIf Campo.Name = "res_grupo" Then
                            ' The rubric group heading and the res_rubrica column label both use
                            ' resource F0054.
                            Campo.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf Campo.Name = "grupo1" Then
                            Campo.Text = "'CodConta_'"
                        ElseIf Campo.Name = "res_data" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf Campo.Name = "res_item" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf Campo.Name = "res_doccst" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf Campo.Name = "res_ot" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf Campo.Name = "res_objecto" Then
                            ' The same product rule as in the other listings picks the object
                            ' label: F0617 for "AWW" or "AWWE" and F0051 otherwise.
                            Campo.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf Campo.Name = "res_cencusto" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Campo.Name = "res_rubrica" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf Campo.Name = "res_valor" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf Campo.Name = "res_total1" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Campo.Name = "res_total2" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Campo.Name = "res_ntk" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                If ParaEcra.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = RptDoc
                        ' The preview title uses resource F0750, matching the res_tit value set
                        ' above.
                        .Text = Funções.LoadString("F0750")
                        .ShowDialog()
                    End With
                End If
                ' Printing uses the same fully configured document as the preview. If the preview
                ' throws, the printout is skipped because control jumps to the Catch.
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(RptDoc)
                End If
            Catch ex As Exception
                ' Exceptions are shown to the user rather than passed on, so callers of this
                ' method never see a failure.
                Dim erro As New Erro
                erro.Produto = Produto
                erro.CodErro.Text = ex.Message
                erro.ShowDialog()
            Finally
                ' Disposes both the viewer form and the report document whatever the outcome,
                ' after the error dialog, if any, has been closed.
                ImpRel.Dispose()
                If RptDoc IsNot Nothing Then RptDoc.Close() : RptDoc.Dispose()
            End Try
        End If
    End Sub

#End Region

End Class
