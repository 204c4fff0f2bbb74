' Three public procedures build Crystal Reports listings on this form, each following the same
' sequence. Each loads a named template through CarregarRelatorio and appends the form's Condição
' to its record selection formula. It then retargets sort fields from OrdImprimir and fills named
' formula fields with captions, the company name, the filter text and the description. Finally it
' shows the report in an ImpRel viewer dialog and/or prints it, depending on the ParaEcra and
' ParaImpressora check boxes. Condição, Filtro, Descritivo and OrdImprimir are only read here, so
' they must already hold the current selection when a procedure is called. Both transfer listings
' use the "Transfer2" template and differ only in grouping field, sort key and captions.
Imports ObsaRen

Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the "RegSM2" listing grouped by CodConta_, and keeps only records whose
    ''' Cadap.CodConta_ has a value.
    ''' </summary>
    Public Sub ImprimirListDetSaidasArmazemArtigoRubrica()

        ' Receives the filter description converted into the body of a Crystal single-quoted
        ' string literal.
        Dim StrLstFiltro As String = String.Empty

        ' The viewer is created before the Try so the Finally block can dispose it whether or not
        ' it was shown.
        Dim ImpRel As New ImpRel
        Dim RelSMDoc As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' CarregarRelatorio fills RelSMDoc from the template name, and all further work is guarded
        ' by the Nothing check that follows.
        CarregarRelatorio("RegSM2", RelSMDoc)
        If RelSMDoc IsNot Nothing Then
            Try
                With RelSMDoc
                    ' Besides the form's condition, records whose CodConta_ is null or an empty
                    ' string are filtered out, so every printed row belongs to some CodConta_
                    ' group.
                    .RecordSelectionFormula += Condição & "AND (Not IsNull({Cadap.CodConta_})) AND ({Cadap.CodConta_} <> '') "
                    ' Sort fields are only touched when the template defines at least two. The
                    ' code treats index 0 as the CodConta_ sort and index 1 as the configurable
                    ' secondary sort.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        '2015.06.09 Em vez de ordenar por ccusto1_, passa a ordenar pca campos Tabela e Campo a partir da Configuração
                        If OrdImprimir.Campo <> "Entidade" AndAlso OrdImprimir.Campo <> "CodConta_" Then _
                            .DataDefinition.SortFields(1).Field = RelSMDoc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        ' Case by case: Campo "CodConta_" only flips the direction of index 0.
                        ' Campo "Entidade" keeps the template's field at index 1 and sets only its
                        ' direction. Any other Campo first replaces index 1's field with
                        ' OrdImprimir.Tabela/Campo and then sets its direction. A table or field
                        ' name missing from the report makes the lookup throw, which lands in the
                        ' Catch below.
                        RelSMDoc.DataDefinition.SortFields(If(OrdImprimir.Campo = "CodConta_", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If

                    '---------- FORMATAÇÃO --------------------------------------------------
                    StrLstFiltro = Funções.FixString(Filtro)
                    ' Each carriage return closes the literal, concatenates Chr(10) and reopens
                    ' it. For example, "A"+CR+LF+"B" becomes A' + Chr(10) + 'B, which after
                    ' wrapping in quotes is the formula 'A' + Chr(10) + 'B'.
                    StrLstFiltro = Replace(StrLstFiltro, vbCr, "' + Chr(10) + '")
                    ' Line feeds are dropped after the CR replacement, so a CR LF pair yields a
                    ' single Chr(10) and no raw line break is left inside the literal.
                    StrLstFiltro = Replace(StrLstFiltro, vbLf, "")

                    ' Formula fields are matched by exact name. Names not listed keep the
                    ' template's text, and listed names absent from the template are simply never
                    ' reached. Every assigned value is wrapped in single quotes so Crystal
                    ' evaluates it as constant text.
                    For Each FormF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If FormF.Name = "res_tit" Then
                            ' The title caption uses the same code that LoadString receives below
                            ' for the viewer window title.
                            FormF.Text = "'" & Funções.LoadImpString("F2033") & "'"
                        ElseIf FormF.Name = "ExiRodEmp" Then
                            ' The company name goes through FixString like the other free-text
                            ' values before being quoted.
                            FormF.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf FormF.Name = "res_filtro" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf FormF.Name = "res_filtroimp" Then
                            FormF.Text = "'" & StrLstFiltro & "'"
                        ElseIf FormF.Name = "res_texto" Then
                            ' The colon is placed inside the quotes, so the label prints with a
                            ' trailing colon; the two total labels do the same.
                            FormF.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf FormF.Name = "res_textoimp" Then
                            FormF.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf FormF.Name = "idioma" Then
                            ' Idioma is converted to a string and passed to the report as text.
                            FormF.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf FormF.Name = "res_grupo" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf FormF.Name = "grupo1" Then
                            ' grupo1 receives the grouping field's own name as literal text, not a
                            ' translated caption.
                            FormF.Text = "'CodConta_'"
                        ElseIf FormF.Name = "res_data" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf FormF.Name = "res_func" Then
                            FormF.Text = "'" & Funções.LoadImpString("F2006") & "'"
                        ElseIf FormF.Name = "res_item" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf FormF.Name = "res_doccst" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf FormF.Name = "res_ot" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf FormF.Name = "res_objecto" Then
                            ' The object column caption depends on the product: "AWW" or "AWWE"
                            ' selects one caption code, any other product the other.
                            FormF.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf FormF.Name = "res_cencusto" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf FormF.Name = "res_rubrica" Then
                            ' Uses the same caption code as res_grupo, since this listing groups
                            ' by that same column.
                            FormF.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf FormF.Name = "res_quant" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf FormF.Name = "res_und" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf FormF.Name = "res_valor" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf FormF.Name = "res_total1" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf FormF.Name = "res_total2" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf FormF.Name = "res_ntk" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' The two check boxes are independent. With both checked, the viewer is shown
                ' modally and printing starts only after it is closed; with neither, the report is
                ' prepared and then discarded.
                If ParaEcra.Checked Then
                    ImpRel.CRViewer.ReportSource = RelSMDoc
                    ImpRel.Text = Funções.LoadString("F2033")
                    ImpRel.ShowDialog()
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(RelSMDoc)
                End If
            Catch ex As Exception
                ' Any exception from the selection, sort lookup, formula assignment, viewer or
                ' printing is reported through an Erro dialog with its message. Nothing is
                ' rethrown, so the caller continues normally.
                Dim Errs As New Erro
                Errs.Produto = Principal.Produto
                Errs.CodErro.Text = ex.Message
                Errs.ShowDialog()
            Finally
                ' Runs on success and on error: the viewer is disposed even if it was never shown,
                ' and the report is closed before being disposed.
                ImpRel.Dispose()
                If RelSMDoc IsNot Nothing Then RelSMDoc.Close() : RelSMDoc.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the "Transfer2" listing grouped by CodArz02_. Only the form's condition is appended,
    ''' and the "Artigos" subreport receives the language setting.
    ''' </summary>
    Public Sub ImprimirListDetTransferenciasArmazemArmazem()

        Dim StrLstFiltro As String = String.Empty

        Dim ImpRel As New ImpRel
        Dim RelTrasArmDoc As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        CarregarRelatorio("Transfer2", RelTrasArmDoc)
        If RelTrasArmDoc IsNot Nothing Then
            Try
                With RelTrasArmDoc
                    ' Unlike the first listing, no extra clause is added, so records are limited
                    ' only by Condição.
                    .RecordSelectionFormula += Condição
                    ' Sort fields are again only changed when the template defines at least two.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        '2015.06.09 Em vez de ordenar por ccusto1_, passa a ordenar pca campos Tabela e Campo a partir da Configuração
                        If OrdImprimir.Campo = "CodArz02_" Then
                            ' Campo "CodArz02_" changes only the direction of index 0. Any other
                            ' Campo, with no "Entidade" exception here, replaces index 1's field
                            ' and then sets its direction.
                            .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                        Else
                            .DataDefinition.SortFields(1).Field = RelTrasArmDoc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                            .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If
                    End If
                    '---------- FORMATAÇÃO --------------------------------------------------
                    StrLstFiltro = Funções.FixString(Filtro)
                    ' Same CR to Chr(10) conversion as the first listing, so multi-line filters
                    ' print as separate lines.
                    StrLstFiltro = Replace(StrLstFiltro, vbCr, "' + Chr(10) + '")
                    StrLstFiltro = Replace(StrLstFiltro, vbLf, "")

                    ' The main report has no idioma formula here; the language is passed only to
                    ' the subreport below.
                    For Each FormF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If FormF.Name = "res_tit" Then
                            FormF.Text = "'" & Funções.LoadImpString("F2111") & "'"
                        ElseIf FormF.Name = "ExiRodEmp" Then
                            FormF.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf FormF.Name = "res_filtro" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf FormF.Name = "res_filtroimp" Then
                            FormF.Text = "'" & StrLstFiltro & "'"
                        ElseIf FormF.Name = "res_texto" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf FormF.Name = "res_textoimp" Then
                            FormF.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf FormF.Name = "res_grupo" Then
                            FormF.Text = "'" & Funções.LoadImpString("F2113") & "'"
                        ElseIf FormF.Name = "grupo1" Then
                            ' Passes the grouping field's name as literal text, matching the
                            ' primary sort key handled above.
                            FormF.Text = "'CodArz02_'"
                        ElseIf FormF.Name = "res_data" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf FormF.Name = "res_refdoc" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0136") & "'"
                        ElseIf FormF.Name = "res_codartigo" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf FormF.Name = "res_ldestino" Then
                            FormF.Text = "'" & Funções.LoadImpString("F3402") & "'"
                        ElseIf FormF.Name = "res_quant" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf FormF.Name = "res_und" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf FormF.Name = "res_cstunit" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0118") & "'"
                        ElseIf FormF.Name = "res_valor" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf FormF.Name = "res_ntk" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                    '-------------------------------------- SUBRELATÓRIO --------------------------------------
                    For Each SubR As CrystalDecisions.CrystalReports.Engine.ReportDocument In .Subreports
                        ' Only the subreport named "Artigos" is changed, and within it only the
                        ' idioma formula. Other subreports and formulas keep the template's text.
                        If SubR.Name = "Artigos" Then
                            For Each FormFSR As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In _
                                SubR.DataDefinition.FormulaFields
                                If FormFSR.Name = "idioma" Then
                                    FormFSR.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                                End If
                            Next
                        End If
                    Next
                End With
                If ParaEcra.Checked Then
                    ImpRel.CRViewer.ReportSource = RelTrasArmDoc
                    ' Uses the same caption code as the res_tit formula, so the window title
                    ' matches the printed title.
                    ImpRel.Text = Funções.LoadString("F2111")
                    ImpRel.ShowDialog()
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(RelTrasArmDoc)
                End If
            Catch ex As Exception
                Dim Errs As New Erro
                Errs.Produto = Principal.Produto
                Errs.CodErro.Text = ex.Message
                Errs.ShowDialog()
            Finally
                ' Same cleanup as the other listings: the viewer is disposed, and the report is
                ' closed then disposed, even after an error.
                ImpRel.Dispose()
                If RelTrasArmDoc IsNot Nothing Then RelTrasArmDoc.Close() : RelTrasArmDoc.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Uses the same "Transfer2" template as the warehouse-to-warehouse listing but groups by
    ''' CodFunCnr, with its own title, group caption and code-column caption.
    ''' </summary>
    Public Sub ImprimirListDetTransferenciasArmazemFuncionario()

        Dim StrLstFiltro As String = String.Empty

        Dim ImpRel As New ImpRel
        Dim RelTrasArmDoc As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Loads its own copy of the shared template, so a change to "Transfer2" affects both
        ' transfer listings.
        CarregarRelatorio("Transfer2", RelTrasArmDoc)
        If RelTrasArmDoc IsNot Nothing Then
            Try
                With RelTrasArmDoc
                    .RecordSelectionFormula += Condição
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' For example, Campo "CodFunCnr" flips only index 0's direction. A Campo
                        ' such as a date column replaces index 1 with that field from
                        ' OrdImprimir.Tabela and then applies the direction.
                        If OrdImprimir.Campo = "CodFunCnr" Then
                            .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                        Else
                            .DataDefinition.SortFields(1).Field = RelTrasArmDoc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                            .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If
                    End If

                    '---------- FORMATAÇÃO --------------------------------------------------
                    StrLstFiltro = Funções.FixString(Filtro)
                    StrLstFiltro = Replace(StrLstFiltro, vbCr, "' + Chr(10) + '")
                    StrLstFiltro = Replace(StrLstFiltro, vbLf, "")

                    For Each FormF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If FormF.Name = "res_tit" Then
                            FormF.Text = "'" & Funções.LoadImpString("F2112") & "'"
                        ElseIf FormF.Name = "ExiRodEmp" Then
                            FormF.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf FormF.Name = "res_filtro" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf FormF.Name = "res_filtroimp" Then
                            FormF.Text = "'" & StrLstFiltro & "'"
                        ElseIf FormF.Name = "res_texto" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf FormF.Name = "res_textoimp" Then
                            FormF.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf FormF.Name = "res_grupo" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0908") & "'"
                        ElseIf FormF.Name = "grupo1" Then
                            ' The literal field name is written into grupo1 so the template knows
                            ' which column the group is built on.
                            FormF.Text = "'CodFunCnr'"
                        ElseIf FormF.Name = "res_data" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf FormF.Name = "res_refdoc" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0136") & "'"
                        ElseIf FormF.Name = "res_codartigo" Then
                            ' This caption code differs from the warehouse variant's
                            ' res_codartigo, because the code column in this listing carries a
                            ' different label.
                            FormF.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf FormF.Name = "res_ldestino" Then
                            FormF.Text = "'" & Funções.LoadImpString("F3402") & "'"
                        ElseIf FormF.Name = "res_quant" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf FormF.Name = "res_und" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf FormF.Name = "res_cstunit" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0118") & "'"
                        ElseIf FormF.Name = "res_valor" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf FormF.Name = "res_ntk" Then
                            FormF.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                    '-------------------------------------- SUBRELATÓRIO --------------------------------------
                    For Each SubR As CrystalDecisions.CrystalReports.Engine.ReportDocument In .Subreports
                        ' Same subreport handling as the warehouse listing: only "Artigos"
                        ' receives idioma.
                        If SubR.Name = "Artigos" Then
                            For Each FormFSR As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In _
                                SubR.DataDefinition.FormulaFields
                                If FormFSR.Name = "idioma" Then
                                    FormFSR.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                                End If
                            Next
                        End If
                    Next
                End With
                ' As in the other listings, the viewer is shown first and the printer is used
                ' afterwards when both options are checked.
                If ParaEcra.Checked Then
                    ImpRel.CRViewer.ReportSource = RelTrasArmDoc
                    ImpRel.Text = Funções.LoadString("F2112")
                    ImpRel.ShowDialog()
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(RelTrasArmDoc)
                End If
            Catch ex As Exception
                ' Errors go to the same Erro dialog, tagged with the current product.
                Dim Errs As New Erro
                Errs.Produto = Principal.Produto
                Errs.CodErro.Text = ex.Message
                Errs.ShowDialog()
            Finally
                ImpRel.Dispose()
                If RelTrasArmDoc IsNot Nothing Then RelTrasArmDoc.Close() : RelTrasArmDoc.Dispose()
            End Try
        End If
    End Sub

End Class
