' Builds Crystal Reports documents from this form's state and sends each one to an on-screen
' viewer, the printer, or both. Every method follows the same path. CarregarRelatorio loads a
' named report, and the shared Condição is appended to its record selection. Some methods also
' apply the sort chosen in OrdImprimir. Formula fields are then filled with quoted, localized
' labels and values taken from Filtro, Descritivo and Propriedades. The ParaEcrã and
' ParaImpressora check boxes decide the output, and the report is always closed and disposed at
' the end, with any exception shown in an Erro dialog.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The report depends on TipoMaterial: "Armazem" loads DocsArt2 and "MestreArtigos" loads
    ''' DocsArt1, while any other value loads no report into Documentos.
    ''' </summary>
    Public Sub ImprimirDocumentosArtigo()
        Dim ParamFiltro As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim Documentos As New ReportDocument

        If TipoMaterial = "Armazem" Then
            CarregarRelatorio("DocsArt2", Documentos)

        ElseIf TipoMaterial = "MestreArtigos" Then
            CarregarRelatorio("DocsArt1", Documentos)
        End If

        ' Documentos starts as a new instance, so this check only matters if CarregarRelatorio
        ' leaves the reference as Nothing.
        If Not Documentos Is Nothing Then
            Try
                With Documentos
                    ' Condição is concatenated with no separator, so it must begin with whatever
                    ' operator joins it to the formula already stored in the report.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição

                    ' Filtro becomes a Crystal string literal. After escaping, each CR closes the
                    ' literal, adds a Chr(10) line break and reopens it, and LF is dropped so a
                    ' CRLF pair yields one break. Example: "A" CRLF "B" becomes 'A' + Chr(10) +
                    ' 'B' once wrapped in quotes below.
                    ParamFiltro = Funções.FixString(Filtro)
                    ParamFiltro = Replace(ParamFiltro, vbCr, "' + Chr(10) + '")
                    ParamFiltro = Replace(ParamFiltro, vbLf, "")

                    ' The sort is overridden only when a field was chosen and the report defines
                    ' at least two sort fields. Index 1 is the second sort field, so the first
                    ' keeps the report's own definition.
                    If OrdImprimir.Campo <> "" And .DataDefinition.SortFields.Count >= 2 Then
                        ' Tabela and Campo must name a table and field that exist in this report's
                        ' database, otherwise the lookup throws and control jumps to the Catch.
                        .DataDefinition.SortFields(1).Field = Documentos.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If

                    ' Matching by name while looping lets a report lack any of these fields
                    ' without error, and fields with other names are left as designed. Every value
                    ' is wrapped in single quotes so the formula evaluates as a string literal.
                    For Each F As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If F.Name = "res_tit" Then
                            ' The same key F0224 also titles the viewer window below, through
                            ' LoadString instead of LoadImpString.
                            F.Text = "'" & Funções.LoadImpString("F0224") & "'"
                        ElseIf F.Name = "ExiRodEmp" Then
                            F.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf F.Name = "res_filtro" Then
                            F.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf F.Name = "res_filtroimp" Then
                            F.Text = "'" & ParamFiltro & "'"
                        ElseIf F.Name = "res_texto" Then
                            ' The colon sits inside the quotes, so it prints as part of the label
                            ' text.
                            F.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf F.Name = "res_textoimp" Then
                            F.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf F.Name = "idioma" Then
                            ' The language setting is passed as text so that formulas in the
                            ' report can branch on it.
                            F.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf F.Name = "res_data" Then
                            F.Text = "'" & Funções.LoadImpString("F0254") & ":'"
                        ElseIf F.Name = "res_flgactivo" Then
                            F.Text = "'" & Funções.LoadImpString("F0255") & "'"
                        ElseIf F.Name = "res_obs" Then
                            F.Text = "'" & Funções.LoadImpString("F0134") & ":'"
                        ElseIf F.Name = "res_fich" Then
                            F.Text = "'" & Funções.LoadImpString("F0256") & ":'"
                        ElseIf F.Name = "res_ntk" Then
                            F.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                ' The two outputs are independent. With both boxes checked, the viewer is shown
                ' modally and printing starts only after it closes. With neither checked, nothing
                ' is output, but the report is still disposed.
                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = Documentos
                        .Text = Funções.LoadString("F0224")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Documentos)
                End If
            Catch EX As Exception
                Dim Erro As New Erro
                With Erro
                    .Produto = Produto
                    .CodErro.Text = EX.Message
                    .ShowDialog()
                End With
            Finally
                ' In a single-line If, both statements after the colon depend on the condition.
                ' Running them in Finally releases the report even after an error, and the modal
                ' ShowDialog has already returned by then.
                If Documentos IsNot Nothing Then Documentos.Close() : Documentos.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Always uses the "Docs" report, and addresses its fields directly instead of searching for
    ''' them.
    ''' </summary>
    Public Sub ImprimirDocumentosObjecto()
        Dim ParamFiltro As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim Documentos As New ReportDocument

        CarregarRelatorio("Docs", Documentos)

        If Not Documentos Is Nothing Then
            Try
                With Documentos
                    With .DataDefinition
                        ' The condition is appended through DataDefinition here, with the same
                        ' no-separator rule as the other methods.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condição

                        ' There is no check on the number of sort fields here, so the Docs report
                        ' must define at least two. Otherwise SortFields(1) throws and the error
                        ' dialog appears.
                        If OrdImprimir.Campo <> "" Then
                            .SortFields(1).Field = Documentos.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                            .SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    ' Item looks up each field by name, so every name below must exist in the
                    ' report. The first missing one throws, and the fields after it are left
                    ' unset.
                    With .DataDefinition.FormulaFields
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F0224") & "'"
                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                        ' Same escaping as in ImprimirDocumentosArtigo: each CR becomes a quoted
                        ' Chr(10) join, and LFs are removed.
                        ParamFiltro = Funções.FixString(Filtro)
                        ParamFiltro = Replace(ParamFiltro, vbCr, "' + Chr(10) + '")
                        ParamFiltro = Replace(ParamFiltro, vbLf, "")

                        .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                        .Item("res_filtroimp").Text = "'" & ParamFiltro & "'"

                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"

                        .Item("res_data").Text = "'" & Funções.LoadImpString("F0254") & ":'"
                        .Item("res_flgactivo").Text = "'" & Funções.LoadImpString("F0255") & "'"
                        .Item("res_obs").Text = "'" & Funções.LoadImpString("F0134") & ":'"
                        .Item("res_fich").Text = "'" & Funções.LoadImpString("F0256") & ":'"
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End With
                End With
                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = Documentos
                        .Text = Funções.LoadString("F0224")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Documentos)
                End If
            Catch EX As Exception
                Dim Erro As New Erro
                With Erro
                    .Produto = Produto
                    .CodErro.Text = EX.Message
                    .ShowDialog()
                End With
            Finally
                If Documentos IsNot Nothing Then Documentos.Close() : Documentos.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads the "EncC" report. The main report is filled with labels plus data about the company,
    ''' its address, tax number, phone, fax and web page, and the formulas of known subreports are
    ''' then filled separately.
    ''' </summary>
    Public Sub ImprimirEncConsulta()
        Dim ParamFiltro As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim Consulta As New ReportDocument
        Dim Moeda As String = String.Empty
        Dim Morada As String = String.Empty
        Dim DadosEmp As Functions.Empresa

        CarregarRelatorio("EncC", Consulta)

        If Not Consulta Is Nothing Then
            Try

                With Consulta
                    ' Only the record selection is extended here. No sort override is applied for
                    ' this report.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição


                    Moeda = Propriedades.UnidadeMonetária
                    ' The company data is read once into DadosEmp and reused by the billing fields
                    ' below.
                    DadosEmp = Propriedades.Empresa

                    ' The multi-line address gets the same treatment as the filter text, so each
                    ' CR prints as a line break inside the quoted formula.
                    Morada = Funções.FixString(DadosEmp.Morada)
                    Morada = Replace(Morada, vbCr, "' + Chr(10) + '")
                    Morada = Replace(Morada, vbLf, "")

                    For Each F As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If F.Name = "res_tit" Then
                            F.Text = "'" & Funções.LoadImpString("F2834") & "'"
                        ElseIf F.Name = "ExiRodEmp" Then
                            F.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf F.Name = "res_filtro" Then
                            F.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf F.Name = "res_texto" Then
                            F.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf F.Name = "res_textoimp" Then
                            F.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf F.Name = "idioma" Then
                            F.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf F.Name = "res_notaenc" Then
                            ' Upper-cased before quoting, so the heading prints in capitals
                            ' whatever case the resource uses.
                            F.Text = "'" & Funções.LoadImpString("F2816").ToString.ToUpper & "'"
                        ElseIf F.Name = "res_para" Then
                            F.Text = "'" & Funções.LoadImpString("F2830") & ":'"
                        ElseIf F.Name = "res_telfor" Then
                            F.Text = "'" & Funções.LoadImpString("F0261") & ":'"
                        ElseIf F.Name = "res_faxfor" Then
                            F.Text = "'" & Funções.LoadImpString("F0262") & ":'"
                        ElseIf F.Name = "res_niffor" Then
                            F.Text = "'" & Funções.LoadImpString("F0260") & ":'"
                        ElseIf F.Name = "res_localent" Then
                            F.Text = "'" & Funções.LoadImpString("F2670") & ":'"
                        ElseIf F.Name = "res_dataent" Then
                            F.Text = "'" & Funções.LoadImpString("F2831") & ":'"
                        ElseIf F.Name = "res_condpag" Then
                            F.Text = "'" & Funções.LoadImpString("F2661") & ":'"
                        ElseIf F.Name = "res_condesp" Then
                            F.Text = "'" & Funções.LoadImpString("F2707") & ":'"
                        ElseIf F.Name = "res_enc" Then
                            F.Text = "'" & Funções.LoadImpString("F2699") & "'"
                        ElseIf F.Name = "res_emi" Then
                            F.Text = "'" & Funções.LoadImpString("F2700") & "'"
                        ElseIf F.Name = "res_par" Then
                            F.Text = "'" & Funções.LoadImpString("F2701") & "'"
                        ElseIf F.Name = "res_rec" Then
                            F.Text = "'" & Funções.LoadImpString("F2702") & "'"
                        ElseIf F.Name = "res_subtotal" Then
                            F.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                        ElseIf F.Name = "res_desp" Then
                            F.Text = "'" & Funções.LoadImpString("F2711") & ":'"
                        ElseIf F.Name = "res_moeda" Then
                            ' An empty or Nothing currency produces the empty literal ''. Unlike
                            ' the other values, Moeda is not passed through FixString.
                            F.Text = "'" & If(Not String.IsNullOrEmpty(Moeda), Moeda, "") & "'"
                        ElseIf F.Name = "res_total" Then
                            F.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        ElseIf F.Name = "res_obs" Then
                            F.Text = "'" & Funções.LoadImpString("F0134") & ":'"
                        ElseIf F.Name = "res_autorizacao" Then
                            F.Text = "'" & Funções.LoadImpString("F2833") & ":'"
                        ElseIf F.Name = "res_fact" Then
                            F.Text = "'" & Funções.LoadImpString("F2832") & ":'"
                        ElseIf F.Name = "res_nomfact" Then
                            F.Text = "'" & Funções.FixString(DadosEmp.NomComercial) & "'"
                        ElseIf F.Name = "res_moradafact" Then
                            F.Text = "'" & Morada & "'"
                        ElseIf F.Name = "res_codpostalfact" Then
                            ' Postal code and locality are joined with one space before escaping.
                            ' Example: "1000" and "Town" become '1000 Town'.
                            F.Text = "'" & Funções.FixString(DadosEmp.CodPostal & " " & DadosEmp.Localidade) & "'"
                        ElseIf F.Name = "res_niffact" Then
                            ' Label and value share one field, giving for example 'label: value'
                            ' in a single literal.
                            F.Text = "'" & Funções.LoadImpString("F0260") & ": " & Funções.FixString(DadosEmp.NroContribuinte) & "'"
                        ElseIf F.Name = "res_telfact" Then
                            F.Text = "'" & Funções.LoadImpString("F0261") & ": " & Funções.FixString(DadosEmp.Telefone) & "'"
                        ElseIf F.Name = "res_faxfact" Then
                            F.Text = "'" & Funções.LoadImpString("F0262") & ": " & Funções.FixString(DadosEmp.Fax) & "'"
                        ElseIf F.Name = "res_contactofact" Then
                            F.Text = "'" & Funções.LoadImpString("F0272") & ":'"
                        ElseIf F.Name = "res_webfact" Then
                            F.Text = "'" & Funções.FixString(DadosEmp.PaginaWeb) & "'"
                        ElseIf F.Name = "res_ntk" Then
                            F.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                    ' Subreports have their own formula fields that the main loop does not reach.
                    ' Labels such as res_subtotal and res_desc are therefore set again inside each
                    ' subreport, and subreports with other names are left untouched.
                    For Each SubRel As ReportDocument In .Subreports
                        If SubRel.Name = "artigos" Then
                            For Each F As FormulaFieldDefinition In SubRel.DataDefinition.FormulaFields
                                If F.Name = "res_artigo" Then
                                    F.Text = "'" & Funções.LoadImpString("F0045") & "'"
                                ElseIf F.Name = "res_qtenc" Then
                                    F.Text = "'" & Funções.LoadImpString("F2725") & "'"
                                ElseIf F.Name = "res_und" Then
                                    F.Text = "'" & Funções.LoadImpString("F0166") & "'"
                                ElseIf F.Name = "res_cstunit" Then
                                    F.Text = "'" & Funções.LoadImpString("F0118") & "'"
                                ElseIf F.Name = "res_desc" Then
                                    ' The percent sign is appended inside the literal after the
                                    ' localized label.
                                    F.Text = "'" & Funções.LoadImpString("F2715") & " %'"
                                ElseIf F.Name = "res_totenc" Then
                                    F.Text = "'" & Funções.LoadImpString("F2727") & "'"
                                ElseIf F.Name = "res_subtotal" Then
                                    F.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                                End If
                            Next
                        ElseIf SubRel.Name = "outros" Then
                            For Each F As FormulaFieldDefinition In SubRel.DataDefinition.FormulaFields
                                If F.Name = "res_dscreg" Then
                                    F.Text = "'" & Funções.LoadImpString("F0137") & "'"
                                ElseIf F.Name = "res_custo" Then
                                    F.Text = "'" & Funções.LoadImpString("F0128") & "'"
                                ElseIf F.Name = "res_desc" Then
                                    F.Text = "'" & Funções.LoadImpString("F2715") & " %'"
                                ElseIf F.Name = "res_totenc" Then
                                    F.Text = "'" & Funções.LoadImpString("F2727") & "'"
                                ElseIf F.Name = "res_subtotal" Then
                                    F.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                                End If
                            Next
                        ElseIf SubRel.Name = "notas" Then
                            For Each F As FormulaFieldDefinition In SubRel.DataDefinition.FormulaFields
                                If F.Name = "res_nota" Then
                                    F.Text = "'" & Funções.LoadImpString("F4251") & "'"
                                End If
                            Next
                        End If
                    Next
                End With

                ' The viewer title uses key F2834, the same key as res_tit above.
                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = Consulta
                        .Text = Funções.LoadString("F2834")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Consulta)
                End If
            Catch EX As Exception
                Dim Erro As New Erro
                With Erro
                    .Produto = Produto
                    .CodErro.Text = EX.Message
                    .ShowDialog()
                End With
            Finally
                ' Runs on success and failure alike, so the report and its subreports are released
                ' before the method returns.
                If Consulta IsNot Nothing Then Consulta.Close() : Consulta.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads the "Especialidades" report. No Condição or sort is applied, so the records are those
    ''' selected by the report's own formula, and Filtro is not used.
    ''' </summary>
    Public Sub ImprimirEspecialidades()
        Dim ImpRel As New ImpRel
        Dim Documentos As New ReportDocument

        CarregarRelatorio("Especialidades", Documentos)

        If Not Documentos Is Nothing Then
            Try
                With Documentos
                    ' All six fields are set through Item, so the report must contain each of
                    ' them. A missing one throws into the Catch before any output occurs.
                    With .DataDefinition.FormulaFields
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F0237") & "'"
                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"

                        .Item("res_cod").Text = "'" & Funções.LoadImpString("F0238") & "'"
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End With
                End With

                ' The output checks are the same as in the other methods, titled with key F0237 to
                ' match res_tit.
                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = Documentos
                        .Text = Funções.LoadString("F0237")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Documentos)
                End If
            Catch EX As Exception
                Dim Erro As New Erro
                With Erro
                    .Produto = Produto
                    .CodErro.Text = EX.Message
                    .ShowDialog()
                End With
            Finally
                ' Always closed and disposed, matching the cleanup in the other methods of this
                ' form.
                If Documentos IsNot Nothing Then Documentos.Close() : Documentos.Dispose()
            End Try
        End If
    End Sub

End Class
