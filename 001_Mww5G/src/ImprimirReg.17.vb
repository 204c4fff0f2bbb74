' Builds and outputs three detail listings from Crystal Reports templates: one grouped by
' CodConta_, one grouped by CodTipTrb that requires CodOrdClb, and one grouped by CodCenCst for
' records with FlgTipEnt 'I'. Each method loads the named report and appends the shared Condição
' text plus its own required-field clause to the record selection formula. It then adjusts the
' sort fields from OrdImprimir and fills the formula fields with localized labels, the company
' name, the Filtro and Descritivo text and flags. Condição, Filtro, Descritivo, OrdImprimir,
' CBDetalhado, ParaEcra and ParaImpressora must all be set before a method runs. The report is
' then shown in a modal viewer, printed, or both, and is closed and disposed in a Finally block;
' exceptions are shown in an error dialog rather than rethrown.
Partial Public Class ImprimirReg
    Inherits Form
    ''' <summary>
    ''' Appended as-is to the report's record selection formula. The appended text starts with "AND"
    ''' and has no leading space, so Condição must end in a complete clause followed by whitespace.
    ''' </summary>
    ''' <summary>
    ''' Shown in the report header. Each CR/LF pair becomes a Crystal line break.
    ''' </summary>
    Public Filtro$

    ''' <summary>
    ''' Lists records grouped by CodConta_. The caller gets no result or exception back; any failure
    ''' after loading appears only in the error dialog.
    ''' </summary>
    Public Sub ImprimirListDetRegHHRubrica(ReportName$)
        ' ErrStg only holds the Filtro text while it is turned into a Crystal string expression.
        Dim ErrStg$ = String.Empty
        ' The viewer form is created before loading but is only shown when ParaEcra is checked.
        Dim x_ImpRelatório As New ImpRel
        Dim crxReportDocument As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Main.CarregarRelatorio(ReportName, crxReportDocument)
        ' If the report reference is Nothing after loading, the method ends silently, with no
        ' dialog and nothing to close.
        If crxReportDocument IsNot Nothing Then
            Try
                With crxReportDocument.DataDefinition
                    ' The template's own formula stays first and is extended, giving template text
                    ' + Condição + the clause that keeps only records whose CodConta_ is neither
                    ' null nor empty. The trailing space leaves room for further text.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição & "AND Not IsNull({Cadap.CodConta_}) AND {Cadap.CodConta_} <> '' "
                    ' Sorting is only adjusted when the template has at least two sort fields.
                    ' Item 0 is the one tied to CodConta_ here, and item 1 is the user-chosen
                    ' sort.
                    If .SortFields.Count >= 2 Then
                        ' Worked cases: Campo = "CodConta_" only sets the direction of item 0.
                        ' Campo = "Entidade" keeps item 1's designed field but applies Ordem to
                        ' it. Any other Campo replaces item 1's field with Tabela.Campo and then
                        ' sets its direction.
                        If OrdImprimir.Campo <> "CodConta_" Then
                            If OrdImprimir.Campo <> "Entidade" Then
                                ' The lookup is by table and field name; a name missing from the
                                ' report throws, and the exception lands in the error dialog
                                ' below.
                                .SortFields.Item(1).Field = CType(crxReportDocument.Database.Tables(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo), CrystalDecisions.CrystalReports.Engine.FieldDefinition)
                            End If

                            .SortFields.Item(1).SortDirection = OrdImprimir.Ordem
                        Else
                            .SortFields.Item(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End If
                End With

                With crxReportDocument
                    ' Only formula fields whose name matches a branch get new text; all others
                    ' keep their designed formula. Each value is wrapped in single quotes so the
                    ' formula evaluates to a Crystal string literal.
                    For Each fieldDef As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In crxReportDocument.DataDefinition.FormulaFields
                        If fieldDef.Name = "res_tit" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0744") + "'"
                        ElseIf fieldDef.Name = "ExiRodEmp" Then
                            fieldDef.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf fieldDef.Name = "res_filtro" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf fieldDef.Name = "res_filtroimp" Then
                            ' Worked example: FixString output "A" CR LF "B" becomes A' + Chr(10)
                            ' + 'B, then is wrapped to 'A' + Chr(10) + 'B', which is two literals
                            ' joined by a line feed. A LF with no preceding CR is simply removed.
                            ' The inserted "Chr(10)" is plain text, so the LF removal does not
                            ' touch it.
                            ErrStg = Funções.FixString(Filtro)
                            ErrStg = Replace(ErrStg, Chr(13), "' + Chr(10) + '")
                            ErrStg = Replace(ErrStg, Chr(10), "")
                            fieldDef.Text = "'" + ErrStg + "'"
                        ElseIf fieldDef.Name = "res_texto" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf fieldDef.Name = "res_textoimp" Then
                            fieldDef.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf fieldDef.Name = "idioma" Then
                            fieldDef.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf fieldDef.Name = "moeda" Then
                            ' 'Local' only when MoedaLocal is non-empty and differs from
                            ' MoedaGlobal; an empty MoedaLocal, or one equal to MoedaGlobal, gives
                            ' 'Global'.
                            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                fieldDef.Text = "'Local'"
                            Else
                                fieldDef.Text = "'Global'"
                            End If
                        ElseIf fieldDef.Name = "res_grupo" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0054") + "'"
                        ElseIf fieldDef.Name = "grupo1" Then
                            ' grupo1 receives the field name itself as text, the same CodConta_
                            ' that the selection clause requires.
                            fieldDef.Text = "'CodConta_'"
                        ElseIf fieldDef.Name = "res_data" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0104") + "'"
                        ElseIf fieldDef.Name = "res_inicio" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0123") + "'"
                        ElseIf fieldDef.Name = "res_fim" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0124") + "'"
                        ElseIf fieldDef.Name = "res_item" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0102") + "'"
                        ElseIf fieldDef.Name = "res_doccst" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0069") + "'"
                        ElseIf fieldDef.Name = "res_ot" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0050") + "'"
                        ElseIf fieldDef.Name = "res_objecto" Then
                            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                fieldDef.Text = "'" + Funções.LoadImpString("F0617") + "'"
                            Else
                                fieldDef.Text = "'" + Funções.LoadImpString("F0051") + "'"
                            End If
                        ElseIf fieldDef.Name = "res_cencusto" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0105") + "'"
                        ElseIf fieldDef.Name = "res_rubrica" Then
                            ' In this method res_rubrica and res_grupo use the same label key.
                            fieldDef.Text = "'" + Funções.LoadImpString("F0054") + "'"
                        ElseIf fieldDef.Name = "res_mob" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0125") + "'"
                        ElseIf fieldDef.Name = "res_valor" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0103") + "'"
                        ElseIf fieldDef.Name = "res_total1" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0142") + ":'"
                        ElseIf fieldDef.Name = "res_total2" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0100") + ":'"
                        ElseIf fieldDef.Name = "detalhe" Then
                            ' The flag is passed as the string '1' or '0', not as a number.
                            fieldDef.Text = If(CBDetalhado.Checked, "'1'", "'0'")
                        ElseIf fieldDef.Name = "res_ntk" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                ' The two checkboxes are independent: with both checked, the modal viewer is shown
                ' first and printing follows once it closes. With neither checked, the report is
                ' prepared and then discarded.
                If ParaEcra.Checked Then
                    With x_ImpRelatório
                        .CRViewer.ReportSource = crxReportDocument
                        ' The window caption uses LoadString with the same key that res_tit reads
                        ' through LoadImpString.
                        .Text = Funções.LoadString("F0744")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then Main.ImprimirRelatório(crxReportDocument)
            Catch ex As Exception
                Dim Y = New ObsaRen.Erro With {.Produto = Principal.Produto}
                ' Only the exception message is shown; the exception is not rethrown.
                Y.CodErro.Text = ex.Message
                Y.ShowDialog()
            Finally
                ' Runs after viewing, printing or an error. Because ShowDialog is modal, the
                ' viewer has closed before the document is closed and disposed.
                If crxReportDocument IsNot Nothing Then crxReportDocument.Close() : crxReportDocument.Dispose()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Same flow as the CodConta_ listing, but grouping is named as CodTipTrb while the selection
    ''' clause requires a non-empty CodOrdClb.
    ''' </summary>
    Public Sub ImprimirListDetRegHHTipoTrabalho(ReportName$)
        Dim ErrStg$ = String.Empty
        Dim x_ImpRelatório As New ImpRel
        Dim crxReportDocument As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Main.CarregarRelatorio(ReportName, crxReportDocument)
        If crxReportDocument IsNot Nothing Then
            Try
                With crxReportDocument.DataDefinition
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição & "AND Not IsNull({Cadap.CodOrdClb}) AND {Cadap.CodOrdClb} <> '' "
                    ' There is no SortFields count check here. The template must therefore have at
                    ' least two sort fields whenever Campo isn't CodTipTrb, otherwise Item(1)
                    ' throws and the error dialog is shown.
                    If OrdImprimir.Campo <> "CodTipTrb" Then
                        If OrdImprimir.Campo <> "Entidade" Then
                            .SortFields.Item(1).Field = CType(crxReportDocument.Database.Tables(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo), CrystalDecisions.CrystalReports.Engine.FieldDefinition)
                        End If

                        .SortFields.Item(1).SortDirection = OrdImprimir.Ordem
                    Else
                        ' With Campo = "CodTipTrb", only the direction of item 0 changes and item
                        ' 1 keeps its designed field and direction.
                        .SortFields.Item(0).SortDirection = OrdImprimir.Ordem
                    End If
                End With
                With crxReportDocument
                    For Each fieldDef As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In crxReportDocument.DataDefinition.FormulaFields
                        If fieldDef.Name = "res_tit" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F4478") + "'"
                        ElseIf fieldDef.Name = "ExiRodEmp" Then
                            fieldDef.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf fieldDef.Name = "res_filtro" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf fieldDef.Name = "res_filtroimp" Then
                            ErrStg = Funções.FixString(Filtro)
                            ErrStg = Replace(ErrStg, Chr(13), "' + Chr(10) + '")
                            ErrStg = Replace(ErrStg, Chr(10), "")
                            fieldDef.Text = "'" + ErrStg + "'"
                        ElseIf fieldDef.Name = "res_texto" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf fieldDef.Name = "res_textoimp" Then
                            fieldDef.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf fieldDef.Name = "idioma" Then
                            fieldDef.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf fieldDef.Name = "moeda" Then
                            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                fieldDef.Text = "'Local'"
                            Else
                                fieldDef.Text = "'Global'"
                            End If
                        ElseIf fieldDef.Name = "res_grupo" Then
                            ' The group label here uses F0276, while res_rubrica still reads
                            ' F0054.
                            fieldDef.Text = "'" + Funções.LoadImpString("F0276") + "'"
                        ElseIf fieldDef.Name = "grupo1" Then
                            ' grupo1 names CodTipTrb, not the CodOrdClb field tested in the
                            ' selection.
                            fieldDef.Text = "'CodTipTrb'"
                        ElseIf fieldDef.Name = "res_data" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0104") + "'"
                        ElseIf fieldDef.Name = "res_inicio" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0123") + "'"
                        ElseIf fieldDef.Name = "res_fim" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0124") + "'"
                        ElseIf fieldDef.Name = "res_item" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0102") + "'"
                        ElseIf fieldDef.Name = "res_doccst" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0069") + "'"
                        ElseIf fieldDef.Name = "res_ot" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0050") + "'"
                        ElseIf fieldDef.Name = "res_objecto" Then
                            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                fieldDef.Text = "'" + Funções.LoadImpString("F0617") + "'"
                            Else
                                fieldDef.Text = "'" + Funções.LoadImpString("F0051") + "'"
                            End If
                        ElseIf fieldDef.Name = "res_cencusto" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0105") + "'"
                        ElseIf fieldDef.Name = "res_rubrica" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0054") + "'"
                        ElseIf fieldDef.Name = "res_mob" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0125") + "'"
                        ElseIf fieldDef.Name = "res_valor" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0103") + "'"
                        ElseIf fieldDef.Name = "res_total1" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0142") + ":'"
                        ElseIf fieldDef.Name = "res_total2" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0100") + ":'"
                        ElseIf fieldDef.Name = "detalhe" Then
                            ' Gives the same '1' or '0' result as the If() expression in the
                            ' CodConta_ listing.
                            If CBDetalhado.Checked Then
                                fieldDef.Text = "'1'"
                            Else
                                fieldDef.Text = "'0'"
                            End If
                        ElseIf fieldDef.Name = "res_ntk" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                If ParaEcra.Checked Then
                    With x_ImpRelatório
                        .CRViewer.ReportSource = crxReportDocument
                        ' Caption and res_tit both come from F4478, by LoadString and
                        ' LoadImpString respectively.
                        .Text = Funções.LoadString("F4478")
                        .ShowDialog()
                    End With
                End If
                ' Printing happens after the viewer (if shown) has closed, using the same
                ' document.
                If ParaImpressora.Checked Then Main.ImprimirRelatório(crxReportDocument)
            Catch ex As Exception
                Dim Y = New ObsaRen.Erro With {.Produto = Principal.Produto}
                Y.CodErro.Text = ex.Message
                Y.ShowDialog()
            Finally
                If crxReportDocument IsNot Nothing Then crxReportDocument.Close() : crxReportDocument.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Cost-centre listing: the selection keeps only records with FlgTipEnt = 'I' and a non-null,
    ''' non-empty CodCenCst.
    ''' </summary>
    Public Sub ImprimirListDetRegOutroCenCusto(ReportName$)
        Dim ErrStg$ = String.Empty
        Dim x_ImpRelatório As New ImpRel
        Dim crxReportDocument As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Main.CarregarRelatorio(ReportName, crxReportDocument)
        If crxReportDocument IsNot Nothing Then
            Try
                With crxReportDocument.DataDefinition
                    ' Each condition is parenthesised, but all are joined by AND to whatever the
                    ' template formula and Condição already contain.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição & "AND ({Cadap.FlgTipEnt} = 'I') AND (Not IsNull({Cadap.CodCenCst})) AND ({Cadap.CodCenCst} <> '') "
                    If .SortFields.Count >= 2 Then
                        ' Same three cases as the CodConta_ listing, with CodCenCst as the field
                        ' that only changes item 0's direction.
                        If OrdImprimir.Campo <> "CodCenCst" Then
                            If OrdImprimir.Campo <> "Entidade" Then
                                .SortFields.Item(1).Field = CType(crxReportDocument.Database.Tables(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo), CrystalDecisions.CrystalReports.Engine.FieldDefinition)
                            End If

                            .SortFields.Item(1).SortDirection = OrdImprimir.Ordem
                        Else
                            .SortFields.Item(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End If
                End With
                With crxReportDocument
                    ' This chain has no res_inicio, res_fim, res_mob or detalhe branches, so any
                    ' such formula fields keep their designed text and CBDetalhado is never read.
                    For Each fieldDef As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In crxReportDocument.DataDefinition.FormulaFields
                        If fieldDef.Name = "res_tit" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0745") + "'"
                        ElseIf fieldDef.Name = "ExiRodEmp" Then
                            fieldDef.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf fieldDef.Name = "res_filtro" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf fieldDef.Name = "res_filtroimp" Then
                            ErrStg = Funções.FixString(Filtro)
                            ErrStg = Replace(ErrStg, Chr(13), "' + Chr(10) + '")
                            ErrStg = Replace(ErrStg, Chr(10), "")
                            fieldDef.Text = "'" + ErrStg + "'"
                        ElseIf fieldDef.Name = "res_texto" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf fieldDef.Name = "res_textoimp" Then
                            fieldDef.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf fieldDef.Name = "idioma" Then
                            fieldDef.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf fieldDef.Name = "moeda" Then
                            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                fieldDef.Text = "'Local'"
                            Else
                                fieldDef.Text = "'Global'"
                            End If
                        ElseIf fieldDef.Name = "res_grupo" Then
                            ' The group label key F0141 is used only by this listing.
                            fieldDef.Text = "'" + Funções.LoadImpString("F0141") + "'"
                        ElseIf fieldDef.Name = "grupo1" Then
                            fieldDef.Text = "'CodCenCst'"
                        ElseIf fieldDef.Name = "res_data" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0104") + "'"
                        ElseIf fieldDef.Name = "res_item" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0102") + "'"
                        ElseIf fieldDef.Name = "res_doccst" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0069") + "'"
                        ElseIf fieldDef.Name = "res_ot" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0050") + "'"
                        ElseIf fieldDef.Name = "res_objecto" Then
                            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                fieldDef.Text = "'" + Funções.LoadImpString("F0617") + "'"
                            Else
                                fieldDef.Text = "'" + Funções.LoadImpString("F0051") + "'"
                            End If
                        ElseIf fieldDef.Name = "res_cencusto" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0105") + "'"
                        ElseIf fieldDef.Name = "res_rubrica" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0054") + "'"
                        ElseIf fieldDef.Name = "res_valor" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0103") + "'"
                        ElseIf fieldDef.Name = "res_total1" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0142") + ":'"
                        ElseIf fieldDef.Name = "res_total2" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0100") + ":'"
                        ElseIf fieldDef.Name = "res_ntk" Then
                            fieldDef.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                If ParaEcra.Checked Then
                    With x_ImpRelatório
                        .CRViewer.ReportSource = crxReportDocument
                        ' Caption and res_tit share key F0745.
                        .Text = Funções.LoadString("F0745")
                        .ShowDialog()
                    End With
                End If
                ' Printing after a closed viewer reuses the same document, so the selection and
                ' formula changes above apply to both outputs.
                If ParaImpressora.Checked Then Main.ImprimirRelatório(crxReportDocument)
            Catch ex As Exception
                Dim Y = New ObsaRen.Erro With {.Produto = Principal.Produto}
                Y.CodErro.Text = ex.Message
                Y.ShowDialog()
            Finally
                ' Runs whether or not an exception was caught, so the document is released even
                ' after the error dialog.
                If crxReportDocument IsNot Nothing Then crxReportDocument.Close() : crxReportDocument.Dispose()
            End Try
        End If
    End Sub

End Class
