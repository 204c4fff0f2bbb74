' Builds three variants of one detailed movement listing from the Crystal Reports template
' "RegSM2", grouped by CodFunCnr, by CodObjeto or by CodOrdClb. Each method loads the template,
' appends the shared Condição and a clause dropping rows whose grouping column is null or empty to
' the record selection, and re-targets sort fields from OrdImprimir. It then fills the template's
' formula fields with localized captions plus the user's filter and description text. Finally it
' shows the report in an ImpRel viewer and/or passes it to ImprimirRelatório, depending on
' ParaEcra and ParaImpressora. Condição, Filtro, Descritivo and OrdImprimir are read from form
' state, so they must be set before any of these methods is called.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports GalteTra
Imports ObsaRen

Partial Public Class ImprimirReg
    Inherits Form

#Region " Windows Form Designer generated code "
#End Region


    ''' <summary>
    ''' Produces the listing grouped by CodFunCnr; it returns nothing, and its only results are the
    ''' viewer dialog, the print job or an error dialog.
    ''' </summary>
    Public Sub ImprimirListDetSaidasArmazemArtigoFuncionario()

        Dim TextoFiltro As String = String.Empty
        ' The viewer form is created even when only printing is selected; it is disposed at the
        ' end of the method in every path.
        Dim Report1 As New ImpRel
        Dim Rel As New ReportDocument

        ' CarregarRelatorio fills Rel from the "RegSM2" template; all three methods share this
        ' template and differ only in selection, sorting, group field and captions.
        CarregarRelatorio("RegSM2", Rel)

        ' When Rel is Nothing after loading, nothing is configured, shown or printed, and only the
        ' viewer is disposed.
        If Rel Is Nothing = False Then
            Try
                With Rel

                    ' The template's own formula is kept and extended; the added clause keeps only
                    ' rows with a non-null, non-empty CodFunCnr, and its trailing space leaves
                    ' room for further text.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição & "AND (Not IsNull({Movimentos.CodFunCnr})) AND ({Movimentos.CodFunCnr} <> '') "

                    ' Sort fields 0 and 1 are both addressed below, so the block is skipped when
                    ' the template defines fewer than two.
                    If .DataDefinition.SortFields.Count() >= 2 Then
                        ' With "Entidade" the template's design-time field in slot 1 is kept; any
                        ' other choice replaces it with the field named by OrdImprimir.Tabela and
                        ' OrdImprimir.Campo.
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields(1).Field = Rel.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                        End If
                        ' Slot 0 holds the grouping sort, so the direction goes there only when
                        ' ordering by the group column itself. E.g. Campo = "CodFunCnr": slot 1 is
                        ' also set to CodFunCnr above, but the direction is applied to slot 0.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodFunCnr", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If

                    TextoFiltro = Funções.FixString(Filtro)
                    ' Each CR becomes quote, plus Chr(10), plus quote, closing and reopening the
                    ' Crystal string literal around a line feed; the following line then removes
                    ' the real LF characters. E.g. "A" CR LF "B" becomes A' + Chr(10) + 'B, and
                    ' once wrapped below it reads 'A' + Chr(10) + 'B'. A lone LF without CR is
                    ' simply dropped and gives no line break.
                    TextoFiltro = Replace(TextoFiltro, Chr(13), "' + Chr(10) + '")
                    TextoFiltro = Replace(TextoFiltro, Chr(10), "")

                    ' Only formula fields whose names match a branch are changed; any other
                    ' formula keeps its design-time text. Every value is wrapped in single quotes
                    ' so Crystal sees a string literal.
                    For Each Fórmulas As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Fórmulas.Name = "res_tit" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F2027") & "'"
                        ElseIf Fórmulas.Name = "ExiRodEmp" Then
                            Fórmulas.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Fórmulas.Name = "res_filtro" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Fórmulas.Name = "res_filtroimp" Then
                            ' TextoFiltro is already escaped and split into lines above, so it is
                            ' inserted without further processing.
                            Fórmulas.Text = "'" & TextoFiltro & "'"
                        ElseIf Fórmulas.Name = "res_texto" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Fórmulas.Name = "res_textoimp" Then
                            ' Free text from the form and from Propriedades goes through FixString
                            ' before quoting, whereas the captions from LoadImpString are inserted
                            ' as returned.
                            Fórmulas.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Fórmulas.Name = "idioma" Then
                            Fórmulas.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Fórmulas.Name = "res_grupo" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F2006") & "'"
                        ElseIf Fórmulas.Name = "grupo1" Then
                            ' grupo1 receives the literal column name of the grouping field,
                            ' matching the column filtered in the selection formula.
                            Fórmulas.Text = "'" & "CodFunCnr" & "'"
                        ElseIf Fórmulas.Name = "res_data" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf Fórmulas.Name = "res_func" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F2006") & "'"
                        ElseIf Fórmulas.Name = "res_item" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf Fórmulas.Name = "res_doccst" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf Fórmulas.Name = "res_ot" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf Fórmulas.Name = "res_objecto" Then
                            ' The caption key depends on the product: "AWW" or "AWWE" take one key
                            ' and every other product takes the other; the same choice recurs in
                            ' the other two methods.
                            Fórmulas.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf Fórmulas.Name = "res_cencusto" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Fórmulas.Name = "res_rubrica" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf Fórmulas.Name = "res_quant" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf Fórmulas.Name = "res_und" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf Fórmulas.Name = "res_valor" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf Fórmulas.Name = "res_total1" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Fórmulas.Name = "res_total2" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Fórmulas.Name = "res_ntk" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With


                ' Screen and printer output are independent, so both can run; the viewer is modal,
                ' so printing starts only after it is closed.
                If ParaEcra.Checked Then
                    With Report1
                        .CRViewer.ReportSource = Rel
                        ' The window title uses LoadString, while the formula captions above use
                        ' LoadImpString, even though the key is the same.
                        .Text = Funções.LoadString("F2027")
                        .ShowDialog()
                    End With
                End If

                ' ImprimirRelatório receives the same configured document that the viewer may
                ' already have shown.
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rel)
                End If
            Catch ex As Exception
                ' Any failure while configuring, showing or printing ends up here; the message is
                ' shown in an Erro dialog and the exception is not rethrown, so callers cannot
                ' tell that it failed.
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' In a single-line If, both statements after the colon depend on the condition, so
                ' Close and Dispose run together on success or failure.
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
        ' Report1 is disposed outside the Try, so this line runs even when Rel was Nothing and the
        ' Try was skipped.
        Report1.Dispose()


    End Sub

    ''' <summary>
    ''' Same flow as the CodFunCnr listing, but grouped by Cadap.CodObjeto; its title and group
    ''' caption depend on the product.
    ''' </summary>
    Public Sub ImprimirListDetSaidasArmazemArtigoObjecto()

        Dim TextoFiltro As String = String.Empty
        Dim Report1 As New ImpRel
        Dim Rel As New ReportDocument

        CarregarRelatorio("RegSM2", Rel)

        If Rel Is Nothing = False Then
            Try
                With Rel

                    ' Only rows with a non-null, non-empty Cadap.CodObjeto remain; the clause is
                    ' appended after Condição just as in the other variants.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição & "AND (Not IsNull({Cadap.CodObjeto})) AND ({Cadap.CodObjeto} <> '') "

                    If .DataDefinition.SortFields.Count() >= 2 Then
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields(1).Field = Rel.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                        End If
                        ' The direction goes to slot 0 only when OrdImprimir.Campo equals the
                        ' grouping column CodObjeto; otherwise it goes to slot 1.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodObjeto", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If

                    TextoFiltro = Funções.FixString(Filtro)
                    TextoFiltro = Replace(TextoFiltro, Chr(13), "' + Chr(10) + '")
                    TextoFiltro = Replace(TextoFiltro, Chr(10), "")

                    For Each Fórmulas As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Fórmulas.Name = "res_tit" Then
                            ' The title key is chosen by product: "AWW" and "AWWE" use one key,
                            ' all other products the other.
                            Fórmulas.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2031", "F2030")) & "'"
                        ElseIf Fórmulas.Name = "ExiRodEmp" Then
                            Fórmulas.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Fórmulas.Name = "res_filtro" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Fórmulas.Name = "res_filtroimp" Then
                            Fórmulas.Text = "'" & TextoFiltro & "'"
                        ElseIf Fórmulas.Name = "res_texto" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Fórmulas.Name = "res_textoimp" Then
                            Fórmulas.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Fórmulas.Name = "idioma" Then
                            Fórmulas.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Fórmulas.Name = "res_grupo" Then
                            ' The group caption uses the same product-dependent key as
                            ' res_objecto, since this variant groups by that column.
                            Fórmulas.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf Fórmulas.Name = "grupo1" Then
                            ' The literal column name must match the field tested in the selection
                            ' formula above.
                            Fórmulas.Text = "'" & "CodObjeto" & "'"
                        ElseIf Fórmulas.Name = "res_data" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf Fórmulas.Name = "res_func" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F2006") & "'"
                        ElseIf Fórmulas.Name = "res_item" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf Fórmulas.Name = "res_doccst" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf Fórmulas.Name = "res_ot" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf Fórmulas.Name = "res_objecto" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf Fórmulas.Name = "res_cencusto" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Fórmulas.Name = "res_rubrica" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf Fórmulas.Name = "res_quant" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf Fórmulas.Name = "res_und" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf Fórmulas.Name = "res_valor" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf Fórmulas.Name = "res_total1" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Fórmulas.Name = "res_total2" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Fórmulas.Name = "res_ntk" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With


                If ParaEcra.Checked Then
                    With Report1
                        .CRViewer.ReportSource = Rel
                        ' The window title repeats the product-based choice made for res_tit, so
                        ' the title and the report heading use the same key.
                        .Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2031", "F2030"))
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rel)
                End If
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' The document is closed and disposed here after showing or printing, so it cannot
                ' be reused after this method returns.
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
        Report1.Dispose()


    End Sub

    ''' <summary>
    ''' Same flow again, grouped by Cadap.CodOrdClb, with fixed title and group caption keys.
    ''' </summary>
    Public Sub ImprimirListDetSaidasArmazemArtigoOT()

        Dim TextoFiltro As String = String.Empty
        Dim Report1 As New ImpRel
        Dim Rel As New ReportDocument

        CarregarRelatorio("RegSM2", Rel)

        If Rel Is Nothing = False Then
            Try
                With Rel

                    ' Only rows with a non-null, non-empty Cadap.CodOrdClb are kept, on top of the
                    ' template formula and Condição.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição & "AND (Not IsNull({Cadap.CodOrdClb})) AND ({Cadap.CodOrdClb} <> '') "

                    If .DataDefinition.SortFields.Count() >= 2 Then
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields(1).Field = Rel.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                        End If
                        ' Ordering by CodOrdClb puts the chosen direction on slot 0, the grouping
                        ' sort; any other field puts it on slot 1.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodOrdClb", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If

                    TextoFiltro = Funções.FixString(Filtro)
                    TextoFiltro = Replace(TextoFiltro, Chr(13), "' + Chr(10) + '")
                    TextoFiltro = Replace(TextoFiltro, Chr(10), "")

                    For Each Fórmulas As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Fórmulas.Name = "res_tit" Then
                            ' Unlike the CodObjeto variant, this title key does not depend on the
                            ' product.
                            Fórmulas.Text = "'" & Funções.LoadImpString("F2029") & "'"
                        ElseIf Fórmulas.Name = "ExiRodEmp" Then
                            Fórmulas.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Fórmulas.Name = "res_filtro" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Fórmulas.Name = "res_filtroimp" Then
                            Fórmulas.Text = "'" & TextoFiltro & "'"
                        ElseIf Fórmulas.Name = "res_texto" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Fórmulas.Name = "res_textoimp" Then
                            Fórmulas.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Fórmulas.Name = "idioma" Then
                            Fórmulas.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Fórmulas.Name = "res_grupo" Then
                            ' The group caption reuses the key given to res_ot, so the group
                            ' header and that column label share one text.
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf Fórmulas.Name = "grupo1" Then
                            ' Keeps grupo1 in step with the CodOrdClb column used in the selection
                            ' formula.
                            Fórmulas.Text = "'" & "CodOrdClb" & "'"
                        ElseIf Fórmulas.Name = "res_data" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf Fórmulas.Name = "res_func" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F2006") & "'"
                        ElseIf Fórmulas.Name = "res_item" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf Fórmulas.Name = "res_doccst" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf Fórmulas.Name = "res_ot" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf Fórmulas.Name = "res_objecto" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf Fórmulas.Name = "res_cencusto" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Fórmulas.Name = "res_rubrica" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf Fórmulas.Name = "res_quant" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf Fórmulas.Name = "res_und" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf Fórmulas.Name = "res_valor" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf Fórmulas.Name = "res_total1" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Fórmulas.Name = "res_total2" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Fórmulas.Name = "res_ntk" Then
                            Fórmulas.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With


                If ParaEcra.Checked Then
                    With Report1
                        .CRViewer.ReportSource = Rel
                        ' The title key matches res_tit, so the viewer window and the report
                        ' heading show the same text.
                        .Text = Funções.LoadString("F2029")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rel)
                End If
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
        ' Disposal happens whether or not the report was shown or printed and whether or not an
        ' error was caught.
        Report1.Dispose()


    End Sub


End Class
