' Builds and outputs two variants of the "ItmCst2" Crystal Reports cost listing from the state of
' the ImprimirCustos form: one grouped by supplier code (CodForNcd) and one grouped by object code
' (CodObjeto). Each method loads the report template through Main.CarregarRelatorio and appends
' record selection conditions chosen by the OpUm, OpSel or OpTodos option. It then sets the
' "ordem" sort formula and the second sort field's direction from OrdImprimir, and fills the
' report's formula fields with localized captions and filter text. The finished report goes to an
' ImpRel viewer dialog, to the printer, or to both, and Finally disposes the viewer form and
' closes and disposes the report.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class ImprimirCustos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists cost items grouped by supplier, leaving out rows whose CodForNcd is null or empty in
    ''' every filter mode.
    ''' </summary>
    Public Sub ImprimirListDetalhadaItemFornecedor()

        ' Caption for the active filter; stays empty when none of the three options is checked,
        ' and in that case no condition is appended either.
        Dim TextoFiltro As String = String.Empty
        Dim Listagem As New ImpRel
        Dim RelatorioLis As New ReportDocument

        ' Fills RelatorioLis with the "ItmCst2" template; every later step edits this loaded
        ' document in place.
        Call Main.CarregarRelatorio("ItmCst2", RelatorioLis)

        If RelatorioLis IsNot Nothing Then

            Try

                With RelatorioLis

                    ' Aplica no RecordSelectionFormula as condições da
                    ' lista
                    If OpUm.Checked = True Then
                        ' The appended text begins with AND, so the template's selection formula
                        ' must already hold a condition for the result to parse. The tag's first
                        ' character is dropped and the rest is placed unquoted as the UltAptReg
                        ' value, e.g. a tag "x15" gives "{Cadap.UltAptReg} = 15"; a null or empty
                        ' tag throws and ends in the Catch dialog.
                        .RecordSelectionFormula += "AND Not IsNull({Cadap.CodForNcd}) AND {Cadap.CodForNcd} <> '' AND {Cadap.UltAptReg} = " & OpUm.Tag.ToString.Substring(1)
                        TextoFiltro = Funções.LoadImpString("F0108") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked = True Then
                        ' FiltroItensCustoSeleccionados is placed directly before "AND", so it
                        ' must be empty or end with whitespace to keep it from running into the
                        ' keyword.
                        .RecordSelectionFormula += Me.FiltroItensCustoSeleccionados & "AND Not IsNull({Cadap.CodForNcd}) AND {Cadap.CodForNcd} <> '' "
                        TextoFiltro = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked = True Then
                        ' Condição is concatenated straight before AND in the same way and must
                        ' likewise be empty or end with a space.
                        .RecordSelectionFormula += Condição & "AND Not IsNull({Cadap.CodForNcd}) AND {Cadap.CodForNcd} <> '' "
                        TextoFiltro = Funções.FixString(Filtro)
                        ' TextoFiltro is later placed inside a single-quoted formula literal, so
                        ' each carriage return closes the literal, adds Chr(10) and reopens it;
                        ' the next Replace removes line feeds, so a CRLF pair yields one line
                        ' break. Example: "A" & vbCrLf & "B" becomes A' + Chr(10) + 'B, which the
                        ' wrapping quotes turn into 'A' + Chr(10) + 'B'.
                        TextoFiltro = Replace(TextoFiltro, vbCr, "' + Chr(10) + '")
                        TextoFiltro = Replace(TextoFiltro, vbLf, "")
                    End If

                    ' Aplica ordem de classificação ao relatório
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' This runs only when the template has at least two sort fields, because
                        ' the direction is written to SortFields(1), the second entry of the
                        ' zero-based collection. Checking the name first means the named indexer
                        ' is used only on a template that has an "ordem" field.
                        Dim CampoExistente = (From X As FormulaFieldDefinition In .DataDefinition.FormulaFields() Where X.Name = "ordem").FirstOrDefault

                        If CampoExistente IsNot Nothing Then
                            ' "Entidade" and "Item" point at the report's own @entidade and @item
                            ' formulas; any other choice is taken as a database column written as
                            ' {Tabela.Campo}, e.g. Tabela "Cadap" with Campo "CodObjeto" gives
                            ' {Cadap.CodObjeto}.
                            Select Case OrdImprimir.Campo
                                Case "Entidade"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                                Case "Item"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@item}"
                                Case Else
                                    .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                            End Select
                            ' Only the second sort field's direction changes; the first sort field
                            ' keeps the template's setting.
                            .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If
                    End If

                    ' E no texto de apresentação
                    For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields()
                        ' Only formula fields whose names match a case are rewritten; any other
                        ' field keeps the text from the template. Each value is written as a
                        ' single-quoted formula string literal.
                        Select Case CType(Campo, FieldDefinition).Name
                            Case "res_tit" : Campo.Text = "'" & Funções.LoadImpString("F3151") & "'"
                            Case "ExiRodEmp" : Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro" : Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            ' No FixString here, because each branch already prepared TextoFiltro
                            ' and the All branch holds quote breaks that must survive.
                            Case "res_filtroimp" : Campo.Text = "'" & TextoFiltro & "'"
                            Case "res_texto" : Campo.Text = "'" & Funções.LoadImpString("F0083") & "'"
                            Case "res_textoimp" : Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma" : Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            ' Prints "Local" only when a local currency is set and differs from
                            ' the global one; an empty MoedaLocal, or one equal to MoedaGlobal,
                            ' gives "Global".
                            Case "moeda" : Campo.Text = "'" & If(Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, "Local", "Global") & "'"
                            Case "res_grupo" : Campo.Text = "'" & Funções.LoadImpString("F0013") & "'" ' Fornecedor
                            ' Names the grouping column as text, matching the field the selection
                            ' formula above requires to be non-empty.
                            Case "grupo1" : Campo.Text = "'CodForNcd'"
                            ' Passes the detail checkbox as the string '1' or '0' rather than as a
                            ' boolean.
                            Case "detalhe" : Campo.Text = If(CBDetalhado.Checked = True, "'1'", "'0'")
                            Case "res_data" : Campo.Text = "'" & Funções.LoadImpString("F0104") & "'"
                            Case "res_item" : Campo.Text = "'" & Funções.LoadImpString("F0102") & "'"
                            Case "res_doccst" : Campo.Text = "'" & Funções.LoadImpString("F0069") & "'"
                            Case "res_ot" : Campo.Text = "'" & Funções.LoadImpString("F0050") & "'"
                            ' The caption key switches on the product: "AWW" and "AWWE" use F0617,
                            ' and every other product uses F0051.
                            Case "res_objecto" : Campo.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                            Case "res_cencusto" : Campo.Text = "'" & Funções.LoadImpString("F0105") & "'"
                            Case "res_rubrica" : Campo.Text = "'" & Funções.LoadImpString("F0054") & "'"
                            Case "res_valor" : Campo.Text = "'" & Funções.LoadImpString("F0103") & "'"
                            Case "res_iva" : Campo.Text = "'" & Funções.LoadImpString("F0138") & "'"
                            Case "res_tot" : Campo.Text = "'" & Funções.LoadImpString("F0100") & "'"
                            Case "res_total1" : Campo.Text = "'" & Funções.LoadImpString("F0142") & "'"
                            Case "res_total2" : Campo.Text = "'" & Funções.LoadImpString("F0100") & "'"
                            Case "res_ntk" : Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"

                        End Select
                    Next

                End With

                ' Screen and printer are checked separately, so both, one or neither output can
                ' run. ShowDialog is modal, so when both are ticked printing starts only after the
                ' viewer closes. With neither ticked, the report is built and then discarded.
                If ParaEcra.Checked = True Then
                    With Listagem
                        .CRViewer.ReportSource = RelatorioLis
                        .Text = Funções.LoadImpString("F3151")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then Call Main.ImprimirRelatório(RelatorioLis)

            Catch Excepção As Exception
                ' Any exception raised inside the Try is reported through the ObsaRen.Erro dialog
                ' with its message and is not rethrown, so the caller never sees it.
                Dim E As New ObsaRen.Erro
                E.Produto = Principal.Produto
                E.CodErro.Text = Excepção.Message
                E.ShowDialog()
            Finally
                ' Runs on both success and failure: the viewer form is disposed even when it was
                ' never shown, and the report is closed before it is disposed.
                Listagem.Dispose()
                If RelatorioLis IsNot Nothing Then RelatorioLis.Close() : RelatorioLis.Dispose()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Same flow as the supplier listing, but it requires a non-empty CodObjeto, groups by it, and
    ''' picks the title and group caption by product.
    ''' </summary>
    Public Sub ImprimirListDetalhadaItemObjecto()

        Dim TextoFiltro As String = String.Empty
        Dim Listagem As New ImpRel
        Dim RelatorioLis As New ReportDocument

        Call Main.CarregarRelatorio("ItmCst2", RelatorioLis)

        If RelatorioLis IsNot Nothing Then

            Try

                With RelatorioLis

                    ' Aplica no RecordSelectionFormula as condições da
                    ' lista
                    If OpUm.Checked = True Then
                        ' Same AND-prefixed appending and Tag.Substring(1) value as the supplier
                        ' listing, with the null and empty check applied to CodObjeto instead of
                        ' CodForNcd.
                        .RecordSelectionFormula += "AND Not IsNull({Cadap.CodObjeto}) AND {Cadap.CodObjeto} <> '' AND {Cadap.UltAptReg} = " & OpUm.Tag.ToString.Substring(1)
                        TextoFiltro = Funções.LoadImpString("F0108") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked = True Then
                        .RecordSelectionFormula += Me.FiltroItensCustoSeleccionados & "AND Not IsNull({Cadap.CodObjeto}) AND {Cadap.CodObjeto} <> '' "
                        TextoFiltro = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked = True Then
                        .RecordSelectionFormula += Condição & "AND Not IsNull({Cadap.CodObjeto}) AND {Cadap.CodObjeto} <> '' "
                        TextoFiltro = Funções.FixString(Filtro)
                        ' Same quote-break conversion as in the supplier listing, needed because
                        ' res_filtroimp inserts TextoFiltro inside quotes without further
                        ' escaping.
                        TextoFiltro = Replace(TextoFiltro, vbCr, "' + Chr(10) + '")
                        TextoFiltro = Replace(TextoFiltro, vbLf, "")
                    End If

                    ' Aplica ordem de classificação ao relatório
                    If .DataDefinition.SortFields.Count >= 2 Then
                        Dim CampoExistente = (From X As FormulaFieldDefinition In .DataDefinition.FormulaFields() Where X.Name = "ordem").FirstOrDefault

                        If CampoExistente IsNot Nothing Then
                            Select Case OrdImprimir.Campo
                                Case "Entidade"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                                Case "Item"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@item}"
                                Case Else
                                    .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                            End Select
                            .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If
                    End If

                    ' E no texto de apresentação
                    For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case CType(Campo, FieldDefinition).Name
                            ' The title key depends on the product: F1535 for "AWW" and "AWWE",
                            ' F0145 otherwise; the viewer caption below makes the same choice.
                            Case "res_tit" : Campo.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1535", "F0145")) & "'"
                            Case "ExiRodEmp" : Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro" : Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp" : Campo.Text = "'" & TextoFiltro & "'"
                            Case "res_texto" : Campo.Text = "'" & Funções.LoadImpString("F0083") & "'"
                            Case "res_textoimp" : Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma" : Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "moeda" : Campo.Text = "'" & If(Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, "Local", "Global") & "'"
                            ' The group caption uses the same key expression as res_objecto, so
                            ' both fields always show the same text.
                            Case "res_grupo" : Campo.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'" ' Objeto
                            ' Grouping column name, kept in step with the CodObjeto conditions
                            ' added to the selection formula.
                            Case "grupo1" : Campo.Text = "'CodObjeto'"
                            Case "detalhe" : Campo.Text = If(CBDetalhado.Checked = True, "'1'", "'0'")
                            Case "res_data" : Campo.Text = "'" & Funções.LoadImpString("F0104") & "'"
                            Case "res_item" : Campo.Text = "'" & Funções.LoadImpString("F0102") & "'"
                            Case "res_doccst" : Campo.Text = "'" & Funções.LoadImpString("F0069") & "'"
                            Case "res_ot" : Campo.Text = "'" & Funções.LoadImpString("F0050") & "'"
                            Case "res_objecto" : Campo.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                            Case "res_cencusto" : Campo.Text = "'" & Funções.LoadImpString("F0105") & "'"
                            Case "res_rubrica" : Campo.Text = "'" & Funções.LoadImpString("F0054") & "'"
                            Case "res_valor" : Campo.Text = "'" & Funções.LoadImpString("F0103") & "'"
                            Case "res_iva" : Campo.Text = "'" & Funções.LoadImpString("F0138") & "'"
                            Case "res_tot" : Campo.Text = "'" & Funções.LoadImpString("F0100") & "'"
                            Case "res_total1" : Campo.Text = "'" & Funções.LoadImpString("F0142") & "'"
                            Case "res_total2" : Campo.Text = "'" & Funções.LoadImpString("F0100") & "'"
                            Case "res_ntk" : Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"

                        End Select
                    Next

                End With

                ' Output runs as in the supplier listing: the modal viewer first, then printing,
                ' each only when its box is ticked.
                If ParaEcra.Checked = True Then
                    With Listagem
                        .CRViewer.ReportSource = RelatorioLis
                        .Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1535", "F0145"))
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then Call Main.ImprimirRelatório(RelatorioLis)

            Catch Excepção As Exception
                Dim E As New ObsaRen.Erro
                E.Produto = Principal.Produto
                E.CodErro.Text = Excepção.Message
                E.ShowDialog()
            Finally
                Listagem.Dispose()
                ' Cleanup mirrors the supplier listing, freeing the viewer form and closing the
                ' report whether or not output succeeded.
                If RelatorioLis IsNot Nothing Then RelatorioLis.Close() : RelatorioLis.Dispose()
            End Try

        End If

    End Sub

End Class
