' Builds six detailed listing reports on Crystal Reports templates and sends each to an on-screen
' viewer, the printer, or both. Each routine runs the same steps. It loads a template, appends the
' form's current Condição to the record selection formula, and fills the template's formula fields
' with localized captions and the current filter and description text. It then routes the document
' according to the ParaEcrã and ParaImpressora check boxes. Both supplier routines use "Forneced3"
' and set two sort fields by position. The four employee and user routines use "Func1" and match
' formula fields by name. The form's Condição, Filtro, Descritivo and OrdImprimir must be set
' before any routine is called.
Imports ObsaRen

#Region "Espaço de Nomes"
#End Region

Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

#Region "Controlos"

#End Region

#Region "Variáveis Privadas"

#End Region

#Region "Variáveis Públicas"

#End Region

#Region "Imprimir Listagem Detalhada Fornecedor Páis"

    ''' <summary>
    ''' Supplier listing grouped by the PasForNcd column. Inside each group, records are ordered by
    ''' the column and direction the user chose in OrdImprimir.
    ''' </summary>
    Public Sub ImprimirListagemDetalhadaFornecedorPais()

        ' Receives the filter text after it has been rewritten as a Crystal formula string literal
        ' that can span several lines.
        Dim Filtro1 As String = String.Empty
        ' Viewer dialog. It is used only when ParaEcrã is checked.
        Dim Rel As New ImpRel
        Dim Doc As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Loads the template into Doc before anything else. Every later step reads the template's
        ' tables, sort fields and formula fields.
        CarregarRelatorio("Forneced3", Doc)

        If Doc IsNot Nothing Then

            Try

                With Doc.DataDefinition

                    ' Appends to whatever selection formula the template already holds rather than
                    ' replacing it. Condição must therefore be text that continues that formula
                    ' correctly.
                    .RecordSelectionFormula &= Condição

                    ' Sort field 0 is the grouping key, so records reach their groups in ascending
                    ' PasForNcd order. The template must define at least two sort fields, or the
                    ' indexing throws and the Catch below handles it.
                    .SortFields(0).Field = Doc.Database.Tables(OrdImprimir.Tabela).Fields("PasForNcd")
                    .SortFields(0).SortDirection = CrystalDecisions.Shared.SortDirection.AscendingOrder
                    ' Sort field 1 orders records within each group by the user's chosen column.
                    ' OrdImprimir.Tabela must name a table in the report's database.
                    .SortFields(1).Field = Doc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .SortFields(1).SortDirection = OrdImprimir.Ordem

                End With

                ' Sets formulas through Item by name, so every name used below must exist in the
                ' "Forneced3" template.
                With Doc.DataDefinition.FormulaFields

                    ' Each value is wrapped in single quotes so Crystal evaluates the formula as a
                    ' string literal rather than as an expression.
                    .Item("res_tit").Text = "'" & Funções.LoadImpString("F1795") & "'"

                    .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                    ' FixString runs before the line-break rewrite, so the quote characters added
                    ' by the rewrite are not passed through it.
                    Filtro1 = Funções.FixString(Filtro)
                    ' Each carriage return closes the literal, concatenates a Chr(10) and opens a
                    ' new literal. For example, "A" CR LF "B" becomes A' + Chr(10) + 'B, which the
                    ' surrounding quotes turn into 'A' + Chr(10) + 'B', a two-line string.
                    Filtro1 = Replace(Filtro1, Chr(13), "' + Chr(10) + '", , , CompareMethod.Binary)
                    ' Removes the line feeds left over from CR LF pairs, so each pair yields
                    ' exactly one break. A lone line feed without a carriage return is dropped and
                    ' produces no break.
                    Filtro1 = Replace(Filtro1, Chr(10), "", , , CompareMethod.Binary)

                    .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                    .Item("res_filtroimp").Text = "'" & Filtro1 & "'"

                    ' The colon sits inside the quotes, so it prints as part of the caption.
                    .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"

                    .Item("res_grupo").Text = "'" & Funções.LoadImpString("F0268") & "'"
                    .Item("res_grp").Text = "'" & Funções.LoadImpString("F1798") & "'"
                    ' Passes the grouping column name to the template as plain text. It matches
                    ' the column used for sort field 0.
                    .Item("grupo1").Text = "'PasForNcd'"

                    .Item("res_ent").Text = "'" & Funções.LoadImpString("F0053") & "'"
                    .Item("res_contacto").Text = "'" & Funções.LoadImpString("F0272") & "'"
                    .Item("res_telef").Text = "'" & Funções.LoadImpString("F0261") & "'"
                    .Item("res_local").Text = "'" & Funções.LoadImpString("F0266") & "'"
                    ' Uses the same resource key as res_grupo above, so the group caption and the
                    ' country column caption show the same text.
                    .Item("res_pais").Text = "'" & Funções.LoadImpString("F0268") & "'"
                    .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"

                End With

                ' The viewer is modal. When both boxes are checked, printing starts only after the
                ' user closes the viewer. When neither is checked, the report is prepared but not
                ' output.
                If ParaEcrã.Checked = True Then
                    With Rel
                        .CRViewer.ReportSource = Doc
                        .Text = Funções.LoadString("F1795")
                        .ShowDialog()
                    End With
                End If

                ' Printing reuses the same configured Doc, so the printed output has the same
                ' selection, sorting and captions as the screen view.
                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Doc)
                End If

            Catch Excepção As Exception
                ' Any failure inside the Try is reported through the ObsaRen error dialog, tagged
                ' with the form's Produto. Examples include a missing sort field, table or formula
                ' name, or a viewer or printer error. The routine then ends normally.
                With New ObsaRen.Erro
                    .Produto = Produto
                    .CodErro.Text = Excepção.Message
                    .ShowDialog()
                End With
            Finally
                ' Closes and disposes the document on both the success path and the error path.
                ' Doc must not be used after this point.
                If Doc IsNot Nothing Then Doc.Close() : Doc.Dispose()
            End Try

        End If

    End Sub

#End Region

#Region "Imprimir Listagem Detalhada Fornecedor Secção"

    ''' <summary>
    ''' Identical to the country routine except for the grouping key, CodSector, and its titles and
    ''' captions. Changes to one usually need the same change in the other.
    ''' </summary>
    Public Sub ImprimirListagemDetalhadaFornecedorSector()

        Dim Filtro1 As String = String.Empty
        Dim Rel As New ImpRel
        Dim Doc As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        CarregarRelatorio("Forneced3", Doc)

        If Doc IsNot Nothing Then

            Try

                With Doc.DataDefinition

                    .RecordSelectionFormula &= Condição

                    ' Groups by CodSector in ascending order. Sort field 1 again carries the
                    ' user's within-group ordering from OrdImprimir.
                    .SortFields(0).Field = Doc.Database.Tables(OrdImprimir.Tabela).Fields("CodSector")
                    .SortFields(0).SortDirection = CrystalDecisions.Shared.SortDirection.AscendingOrder
                    .SortFields(1).Field = Doc.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .SortFields(1).SortDirection = OrdImprimir.Ordem

                End With

                With Doc.DataDefinition.FormulaFields

                    ' The title resource F1796 is also used below for the viewer caption, so both
                    ' stay in step.
                    .Item("res_tit").Text = "'" & Funções.LoadImpString("F1796") & "'"

                    .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                    ' Same literal-building rewrite as in the country routine: a CR becomes a
                    ' Crystal Chr(10) concatenation and leftover LFs are removed.
                    Filtro1 = Funções.FixString(Filtro)
                    Filtro1 = Replace(Filtro1, Chr(13), "' + Chr(10) + '", , , CompareMethod.Binary)
                    Filtro1 = Replace(Filtro1, Chr(10), "", , , CompareMethod.Binary)

                    .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                    .Item("res_filtroimp").Text = "'" & Filtro1 & "'"

                    .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"

                    ' The group caption key differs from the country routine, but res_pais still
                    ' uses F0268, so the country column caption is unchanged.
                    .Item("res_grupo").Text = "'" & Funções.LoadImpString("F0434") & "'"
                    .Item("res_grp").Text = "'" & Funções.LoadImpString("F1799") & "'"
                    ' Names the sector column as the grouping key for the template, matching sort
                    ' field 0.
                    .Item("grupo1").Text = "'CodSector'"

                    .Item("res_ent").Text = "'" & Funções.LoadImpString("F0053") & "'"
                    .Item("res_contacto").Text = "'" & Funções.LoadImpString("F0272") & "'"
                    .Item("res_telef").Text = "'" & Funções.LoadImpString("F0261") & "'"
                    .Item("res_local").Text = "'" & Funções.LoadImpString("F0266") & "'"
                    .Item("res_pais").Text = "'" & Funções.LoadImpString("F0268") & "'"
                    .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"

                End With

                If ParaEcrã.Checked = True Then
                    With Rel
                        .CRViewer.ReportSource = Doc
                        .Text = Funções.LoadString("F1796")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Doc)
                End If

            Catch Excepção As Exception
                With New ObsaRen.Erro
                    .Produto = Produto
                    .CodErro.Text = Excepção.Message
                    .ShowDialog()
                End With
            Finally
                ' Releases the report engine resources whether the output succeeded or not.
                If Doc IsNot Nothing Then Doc.Close() : Doc.Dispose()
            End Try

        End If

    End Sub

#End Region

#Region "Imprimir Listagem Detalhada Funcionário Entidade"

    ''' <summary>
    ''' Employee listing grouped by entity on the "Func1" template. It takes the template's own sort
    ''' order and sets no sort fields here.
    ''' </summary>
    Public Sub ImprimirListagemDetalhadaFuncionarioEntidade()

        Dim Filtro1 As String = String.Empty
        Dim Rel As New ImpRel
        Dim Doc As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Same "Func1" template as the function, rubric and user listings. Only the selection
        ' clause, titles and grouping text differ between them.
        CarregarRelatorio("Func1", Doc)

        If Doc IsNot Nothing Then

            Try

                With Doc

                    ' With Doc refers to the ReportDocument, so this sets the document-level
                    ' selection formula rather than DataDefinition's. It still appends to the
                    ' template's existing text.
                    .RecordSelectionFormula &= Condição

                    Filtro1 = Funções.FixString(Filtro)
                    Filtro1 = Replace(Filtro1, Chr(13), "' + Chr(10) + '", , , CompareMethod.Binary)
                    Filtro1 = Replace(Filtro1, Chr(10), "", , , CompareMethod.Binary)

                    ' Assigns formulas by looping and comparing names instead of using Item. Names
                    ' missing from the template are skipped without error, and formulas not listed
                    ' keep their template text.
                    For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields

                        If Campo.Name = "res_tit" Then

                            Campo.Text = "'" & Funções.LoadImpString("F2325") & "'"

                        ElseIf Campo.Name = "ExiRodEmp" Then

                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                        ElseIf Campo.Name = "res_filtro" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"

                        ElseIf Campo.Name = "res_filtroimp" Then

                            Campo.Text = "'" & Filtro1 & "'"

                        ElseIf Campo.Name = "res_texto" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                        ElseIf Campo.Name = "res_textoimp" Then

                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"

                        ElseIf Campo.Name = "idioma" Then

                            ' Passes the current language code to the template as a string
                            ' literal, presumably for formulas that vary text by language.
                            Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                        ElseIf Campo.Name = "res_grupo" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0105") & "'"

                        ElseIf Campo.Name = "grupo1" Then

                            ' Grouping column name as text. Only the entity listings also set the
                            ' "ent" caption below.
                            Campo.Text = "'entidade'"

                        ElseIf Campo.Name = "ent" Then

                            Campo.Text = "'" & Funções.LoadImpString("F2318") & "'"

                        ElseIf Campo.Name = "res_codigo" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0181") & "'"

                        ElseIf Campo.Name = "res_nome" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0298") & "'"

                        ElseIf Campo.Name = "res_ntk" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"

                        End If

                    Next Campo

                End With

                If ParaEcrã.Checked = True Then
                    With Rel
                        .CRViewer.ReportSource = Doc
                        ' Uses LoadString for the window caption but LoadImpString for the printed
                        ' title. Both read key F2325.
                        .Text = Funções.LoadString("F2325")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Doc)
                End If

            Catch Excepção As Exception
                With New ObsaRen.Erro
                    .Produto = Produto
                    .CodErro.Text = Excepção.Message
                    .ShowDialog()
                End With
            Finally
                ' Disposal happens here, so the viewer dialog must already be closed. ShowDialog
                ' above blocks until it is.
                If Doc IsNot Nothing Then Doc.Close() : Doc.Dispose()
            End Try

        End If

    End Sub

#End Region

#Region "Imprimir Listagem Detalhada Funcionário Função"

    ''' <summary>
    ''' Employee listing grouped by CodEspCld. Only employees with a non-empty value in that column
    ''' are included.
    ''' </summary>
    Public Sub ImprimirListagemDetalhadaFuncionarioFunção()

        Dim Filtro1 As String = String.Empty
        Dim Rel As New ImpRel
        Dim Doc As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        CarregarRelatorio("Func1", Doc)

        If Doc IsNot Nothing Then

            Try

                With Doc

                    ' The extra clause starts with AND and has no leading space. Condição must
                    ' therefore already hold a condition, ending so that the clause joins it
                    ' correctly. The IsNull test comes first so the empty-string comparison never
                    ' runs on a null value.
                    .RecordSelectionFormula &= Condição & "AND (Not IsNull({Funcionario.CodEspCld})) AND ({Funcionario.CodEspCld} <> '') "

                    ' The filter text is converted for the report in the same way as in the other
                    ' routines, before the formula loop reads Filtro1.
                    Filtro1 = Funções.FixString(Filtro)
                    Filtro1 = Replace(Filtro1, Chr(13), "' + Chr(10) + '", , , CompareMethod.Binary)
                    Filtro1 = Replace(Filtro1, Chr(10), "", , , CompareMethod.Binary)

                    For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields

                        If Campo.Name = "res_tit" Then

                            Campo.Text = "'" & Funções.LoadImpString("F1731") & "'"

                        ElseIf Campo.Name = "ExiRodEmp" Then

                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                        ElseIf Campo.Name = "res_filtro" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"

                        ElseIf Campo.Name = "res_filtroimp" Then

                            Campo.Text = "'" & Filtro1 & "'"

                        ElseIf Campo.Name = "res_texto" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                        ElseIf Campo.Name = "res_textoimp" Then

                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"

                        ElseIf Campo.Name = "idioma" Then

                            Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                        ElseIf Campo.Name = "res_grupo" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0273") & "'"

                        ElseIf Campo.Name = "grupo1" Then

                            ' Groups on the same column that the selection clause above requires
                            ' to be non-empty, so no group appears with a blank key.
                            Campo.Text = "'CodEspCld'"

                        ElseIf Campo.Name = "res_codigo" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0181") & "'"

                        ElseIf Campo.Name = "res_nome" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0298") & "'"

                        ElseIf Campo.Name = "res_ntk" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"

                        End If

                    Next Campo

                End With

                If ParaEcrã.Checked = True Then
                    With Rel
                        .CRViewer.ReportSource = Doc
                        ' Window caption from F1731, the same key as the printed title.
                        .Text = Funções.LoadString("F1731")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Doc)
                End If

            Catch Excepção As Exception
                With New ObsaRen.Erro
                    .Produto = Produto
                    .CodErro.Text = Excepção.Message
                    .ShowDialog()
                End With
            Finally
                If Doc IsNot Nothing Then Doc.Close() : Doc.Dispose()
            End Try

        End If

    End Sub

#End Region

#Region "Imprimir Listagem Detalhada Funcionário Rúbrica"

    ''' <summary>
    ''' Employee listing grouped by CodConta_. Employees with a null or empty CodConta_ are left
    ''' out.
    ''' </summary>
    Public Sub ImprimirListagemDetalhadaFuncionarioRubrica()

        Dim Filtro1 As String = String.Empty
        Dim Rel As New ImpRel
        Dim Doc As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        CarregarRelatorio("Func1", Doc)

        If Doc IsNot Nothing Then

            Try

                With Doc

                    ' The appended clause follows the same pattern as the function listing:
                    ' Condição, then AND, then a null check and an empty-string check on the
                    ' grouping column.
                    .RecordSelectionFormula &= Condição & "AND (Not IsNull({Funcionario.CodConta_})) AND ({Funcionario.CodConta_} <> '') "

                    ' The rewrite turns each CR into a Crystal line-break concatenation inside the
                    ' literal and strips the remaining LFs.
                    Filtro1 = Funções.FixString(Filtro)
                    Filtro1 = Replace(Filtro1, Chr(13), "' + Chr(10) + '", , , CompareMethod.Binary)
                    Filtro1 = Replace(Filtro1, Chr(10), "", , , CompareMethod.Binary)

                    For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields

                        If Campo.Name = "res_tit" Then

                            Campo.Text = "'" & Funções.LoadImpString("F1732") & "'"

                        ElseIf Campo.Name = "ExiRodEmp" Then

                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                        ElseIf Campo.Name = "res_filtro" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"

                        ElseIf Campo.Name = "res_filtroimp" Then

                            Campo.Text = "'" & Filtro1 & "'"

                        ElseIf Campo.Name = "res_texto" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                        ElseIf Campo.Name = "res_textoimp" Then

                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"

                        ElseIf Campo.Name = "idioma" Then

                            Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                        ElseIf Campo.Name = "res_grupo" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0054") & "'"

                        ElseIf Campo.Name = "grupo1" Then

                            ' The grouping text must match the column filtered above. Changing one
                            ' without the other would produce an empty group or leave records out.
                            Campo.Text = "'CodConta_'"

                        ElseIf Campo.Name = "res_codigo" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0181") & "'"

                        ElseIf Campo.Name = "res_nome" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0298") & "'"

                        ElseIf Campo.Name = "res_ntk" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"

                        End If

                    Next Campo

                End With

                If ParaEcrã.Checked = True Then
                    With Rel
                        .CRViewer.ReportSource = Doc
                        ' Window caption uses F1732, the same key as the report title.
                        .Text = Funções.LoadString("F1732")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Doc)
                End If

            Catch Excepção As Exception
                With New ObsaRen.Erro
                    .Produto = Produto
                    .CodErro.Text = Excepção.Message
                    .ShowDialog()
                End With
            Finally
                ' Disposes the document after it has been viewed or printed, or after an error.
                If Doc IsNot Nothing Then Doc.Close() : Doc.Dispose()
            End Try

        End If

    End Sub

#End Region

#Region "Imprimir Listagem Detalhada Utilizador Entidade"

    ''' <summary>
    ''' User listing grouped by entity. Apart from the title key F2326, every formula and the
    ''' selection handling match the employee-by-entity routine.
    ''' </summary>
    Public Sub ImprimirListagemDetalhadaUtilizadorEntidade()

        Dim Filtro1 As String = String.Empty
        Dim Rel As New ImpRel
        Dim Doc As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Uses the employee template "Func1", so users and employees share the same layout and
        ' formula names.
        CarregarRelatorio("Func1", Doc)

        If Doc IsNot Nothing Then

            Try

                With Doc

                    ' No extra clause is added. The records are limited only by the template's
                    ' formula and Condição.
                    .RecordSelectionFormula &= Condição

                    Filtro1 = Funções.FixString(Filtro)
                    Filtro1 = Replace(Filtro1, Chr(13), "' + Chr(10) + '", , , CompareMethod.Binary)
                    Filtro1 = Replace(Filtro1, Chr(10), "", , , CompareMethod.Binary)

                    For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields

                        If Campo.Name = "res_tit" Then

                            Campo.Text = "'" & Funções.LoadImpString("F2326") & "'"

                        ElseIf Campo.Name = "ExiRodEmp" Then

                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                        ElseIf Campo.Name = "res_filtro" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"

                        ElseIf Campo.Name = "res_filtroimp" Then

                            Campo.Text = "'" & Filtro1 & "'"

                        ElseIf Campo.Name = "res_texto" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                        ElseIf Campo.Name = "res_textoimp" Then

                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"

                        ElseIf Campo.Name = "idioma" Then

                            Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                        ElseIf Campo.Name = "res_grupo" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0105") & "'"

                        ElseIf Campo.Name = "grupo1" Then

                            ' Groups on the entity column, as in the employee-by-entity listing.
                            ' The "ent" caption below is set only in the entity variants.
                            Campo.Text = "'entidade'"

                        ElseIf Campo.Name = "ent" Then

                            Campo.Text = "'" & Funções.LoadImpString("F2318") & "'"

                        ElseIf Campo.Name = "res_codigo" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0181") & "'"

                        ElseIf Campo.Name = "res_nome" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0298") & "'"

                        ElseIf Campo.Name = "res_ntk" Then

                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"

                        End If

                    Next Campo

                End With

                ' Only the checked destinations are used: a modal viewer first, then the printer
                ' once the viewer has closed.
                If ParaEcrã.Checked = True Then
                    With Rel
                        .CRViewer.ReportSource = Doc
                        .Text = Funções.LoadString("F2326")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Doc)
                End If

            Catch Excepção As Exception
                ' Shows the exception message in the product's error dialog instead of letting it
                ' leave the form.
                With New ObsaRen.Erro
                    .Produto = Produto
                    .CodErro.Text = Excepção.Message
                    .ShowDialog()
                End With
            Finally
                ' Close comes before Dispose, matching the cleanup order used in every routine in
                ' this class.
                If Doc IsNot Nothing Then Doc.Close() : Doc.Dispose()
            End Try

        End If

    End Sub

#End Region

End Class

#Region "Fim do Espaço de Nomes"
#End Region
