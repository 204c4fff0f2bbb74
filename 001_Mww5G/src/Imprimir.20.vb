' Builds Crystal Reports listings from report templates and sends each one to a preview window, to
' the printer, or both. Every method follows the same steps. It loads a named template through
' Main.CarregarRelatorio and appends the form's Condição to the record selection formula. It then
' points sort fields at the column named by OrdImprimir and writes localized labels and form text
' into the template's formula fields as quoted string literals. The ParaEcrã and ParaImpressora
' checkboxes decide the output. Errors are shown in an ObsaRen.Erro dialog, and the report and
' viewer are released in Finally.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class Imprimir
    Inherits Form

#Region "Imprimir Accões Correctivas"
    ''' <summary>
    ''' Corrective-actions listing from the "ACorrect1" template. The user's ordering goes into the
    ''' fifth sort level, so the template's first four sort levels stay in force and decide the
    ''' outer order.
    ''' </summary>
    Public Sub ImprimirListagemAccoesCorrectivas()

        ' The viewer is created before the report is loaded so that the Finally block can dispose
        ' it whether or not it was ever shown.
        Dim viewer As New ImpRel()
        Dim relatório As New ReportDocument()

        ' The template is loaded into relatório by name. The check below leaves the method without
        ' output when the reference comes back as Nothing.
        Main.CarregarRelatorio("ACorrect1", relatório)

        If relatório Is Nothing Then Exit Sub

        Try
            With relatório

                ' Condição is appended with no separator or parentheses, so it must be written to
                ' form a valid formula when joined to the template's own text. An empty Condição
                ' leaves the template's selection unchanged.
                .RecordSelectionFormula &= Condição

                ' Index 4 exists only when there are at least five sort fields. With fewer, the
                ' user's ordering is silently not applied and the template's order is used.
                If .DataDefinition.SortFields.Count >= 5 Then
                    ' Table and field are looked up by the names held in OrdImprimir. A name
                    ' missing from the template's database throws, and the error dialog below
                    ' shows it instead of the report.
                    .DataDefinition.SortFields(4).Field = relatório.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .DataDefinition.SortFields(4).SortDirection = OrdImprimir.Ordem
                End If

                ' Matching by name inside the loop means a formula field listed here but absent
                ' from the template is skipped without error. Template fields not listed keep
                ' their design-time text.
                For Each fld As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If fld.Name = "res_tit" Then
                        ' The single quotes make each value a Crystal string literal. The title
                        ' joins two localized strings with " - ", and the same two keys are used
                        ' for the viewer caption below.
                        fld.Text = "'" & Funções.LoadImpString("F2868") & " - " & Funções.LoadImpString("F2877") & "'"
                    ElseIf fld.Name = "ExiRodEmp" Then
                        ' Company name, description and language go through Funções.FixString
                        ' before being quoted, while the localized labels are inserted as
                        ' returned.
                        fld.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf fld.Name = "res_texto" Then
                        fld.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf fld.Name = "res_textoimp" Then
                        fld.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf fld.Name = "idioma" Then
                        fld.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf fld.Name = "res_nro" Then
                        fld.Text = "'" & Funções.LoadImpString("F0926") & "'"
                    ElseIf fld.Name = "res_cod" Then
                        fld.Text = "'" & Funções.LoadImpString("F0181") & "'"
                    ElseIf fld.Name = "res_dsc" Then
                        fld.Text = "'" & Funções.LoadImpString("F0137") & "'"
                    ElseIf fld.Name = "res_tdm" Then
                        fld.Text = "'" & Funções.LoadImpString("F0296") & "'"
                    ElseIf fld.Name = "res_hh" Then
                        fld.Text = "'" & Funções.LoadImpString("F0286") & "'"
                    ElseIf fld.Name = "res_custo" Then
                        fld.Text = "'" & Funções.LoadImpString("F0128") & "'"
                    ElseIf fld.Name = "res_total" Then
                        fld.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf fld.Name = "res_ntk" Then
                        fld.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If

                Next

            End With

            ' The two checkboxes are independent. If both are checked, the modal preview runs
            ' first and printing starts only after it closes. If neither is checked, the report is
            ' configured and then simply disposed.
            If ParaEcrã.Checked Then
                With viewer
                    .CRViewer.ReportSource = relatório
                    ' The caption uses LoadString rather than LoadImpString with the same keys as
                    ' the printed title.
                    .Text = Funções.LoadString("F2868") & " - " & Funções.LoadString("F2877")
                    .ShowDialog()
                End With
            End If
            ' Printing uses the same configured document, so the selection, sort and labels match
            ' the preview.
            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(relatório)
            End If
        Catch ex As Exception
            ' Any exception from loading fields, sorting, preview or printing ends up here. Only
            ' ex.Message is shown and the method returns normally, so callers cannot tell that the
            ' report failed.
            Dim Erro As New ObsaRen.Erro
            Erro.Produto = Principal.Produto
            Erro.CodErro.Text = ex.Message
            Erro.ShowDialog()
        Finally
            ' In a single-line If, every statement after Then, including those after the colon,
            ' runs only when the condition holds. Close and Dispose are therefore both skipped for
            ' a Nothing reference.
            If relatório IsNot Nothing Then relatório.Close() : relatório.Dispose()
            viewer.Dispose()
        End Try
    End Sub
#End Region
#Region "Imprimir Biblioteca de Planos de Manutenção"
    ''' <summary>
    ''' Maintenance-plan library listing from "PManut1". The user's ordering becomes the second sort
    ''' level, after the template's first, and only when at least two sort fields exist.
    ''' </summary>
    Public Sub ImprimirListagemBiblioPlanManut()

        ' Filled only when the template has a "res_filtroimp" formula field. Otherwise it stays
        ' empty and is unused.
        Dim TextoFiltro As String = String.Empty

        Dim viewer As New ImpRel()
        Dim relatório As New ReportDocument()

        Main.CarregarRelatorio("PManut1", relatório)

        If relatório Is Nothing Then Exit Sub

        Try
            With relatório

                .RecordSelectionFormula &= Condição

                If .DataDefinition.SortFields.Count >= 2 Then
                    .DataDefinition.SortFields(1).Field = relatório.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                End If

                For Each fld As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If fld.Name = "res_tit" Then
                        fld.Text = "'" & Funções.LoadImpString("F2564") & "'"
                    ElseIf fld.Name = "ExiRodEmp" Then
                        fld.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf fld.Name = "res_filtro" Then
                        fld.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf fld.Name = "res_filtroimp" Then
                        ' The filter text can span several lines, and a Crystal string literal
                        ' cannot hold a raw line break, so each break is turned into a literal
                        ' join around Chr(10).
                        TextoFiltro = Funções.FixString(Filtro)
                        ' Each CR closes the current literal, adds Chr(10) and reopens one. For
                        ' example, "A" CR LF "B" becomes A' + Chr(10) + ' LF B here, then A' +
                        ' Chr(10) + 'B after the next line, and 'A' + Chr(10) + 'B' once wrapped.
                        TextoFiltro = Replace(TextoFiltro, vbCr, "' + Chr(10) + '")
                        ' Removing LF after CR turns a CRLF pair into one break. A lone LF with no
                        ' CR is dropped, so its two lines are joined. The inserted text contains
                        ' no LF, so this order does not damage it.
                        TextoFiltro = Replace(TextoFiltro, vbLf, "")
                        fld.Text = "'" & TextoFiltro & "'"
                    ElseIf fld.Name = "res_texto" Then
                        fld.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf fld.Name = "res_textoimp" Then
                        fld.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf fld.Name = "idioma" Then
                        fld.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf fld.Name = "res_cod" Then
                        fld.Text = "'" & Funções.LoadImpString("F0181") & "'"
                    ElseIf fld.Name = "res_dsc" Then
                        fld.Text = "'" & Funções.LoadImpString("F0137") & "'"
                    ElseIf fld.Name = "res_tipoprep" Then
                        fld.Text = "'" & Funções.LoadImpString("F2508") & "'"
                    ElseIf fld.Name = "res_semtipoobj" Then
                        fld.Text = "'" & Funções.LoadImpString("F2580") & "'"
                    ElseIf fld.Name = "res_ntk" Then
                        fld.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If

                Next

            End With

            If ParaEcrã.Checked Then
                With viewer
                    .CRViewer.ReportSource = relatório
                    ' The caption uses the same key as the printed title, F2564.
                    .Text = Funções.LoadString("F2564")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(relatório)
            End If
        Catch ex As Exception
            Dim Erro As New ObsaRen.Erro
            Erro.Produto = Principal.Produto
            Erro.CodErro.Text = ex.Message
            Erro.ShowDialog()
        Finally
            If relatório IsNot Nothing Then relatório.Close() : relatório.Dispose()
            viewer.Dispose()
        End Try
    End Sub
#End Region
#Region "Imprimir Listagem de Clientes"
    ''' <summary>
    ''' Client listing from "Clientes1". Unlike the two methods above, formula fields are reached
    ''' with Item by name and sort field 0 is set without a count check. The template must therefore
    ''' have at least one sort field and every formula field named here, or the Catch block shows
    ''' the error and nothing is output.
    ''' </summary>
    Public Sub ImprimirListagemClientes()

        Dim TextoFiltro As String = String.Empty

        Dim viewer As New ImpRel()
        Dim relatório As New ReportDocument()

        Main.CarregarRelatorio("Clientes1", relatório)

        If relatório Is Nothing Then Exit Sub

        Try
            With relatório

                With .DataDefinition
                    ' RecordSelectionFormula is reached through DataDefinition here, but it is the
                    ' same selection formula appended to directly in the methods above.
                    .RecordSelectionFormula &= Condição

                    ' The user's ordering replaces the template's first sort level, so it becomes
                    ' the main order of the whole listing.
                    .SortFields(0).Field = relatório.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .SortFields(0).SortDirection = OrdImprimir.Ordem
                End With

                With .DataDefinition.FormulaFields

                    .Item("res_tit").Text = "'" & Funções.LoadImpString("F0222") & "'"
                    .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                    ' The filter is converted the same way as in the maintenance-plan listing:
                    ' each CR becomes a literal join around Chr(10) and LF characters are removed.
                    TextoFiltro = Funções.FixString(Filtro)
                    TextoFiltro = Replace(TextoFiltro, vbCr, "' + Chr(10) + '")
                    TextoFiltro = Replace(TextoFiltro, vbLf, "")
                    .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                    .Item("res_filtroimp").Text = "'" & TextoFiltro & "'"

                    .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"

                    .Item("res_cod").Text = "'" & Funções.LoadImpString("F0181") & "'"
                    ' Each column heading gets its own localized key. res_local and res_pais use
                    ' F0266 and F0268, the keys reused later as group labels for location and
                    ' country.
                    .Item("res_fant").Text = "'" & Funções.LoadImpString("F0294") & "'"
                    .Item("res_contacto").Text = "'" & Funções.LoadImpString("F0272") & "'"
                    .Item("res_telef").Text = "'" & Funções.LoadImpString("F0261") & "'"
                    .Item("res_local").Text = "'" & Funções.LoadImpString("F0266") & "'"
                    .Item("res_pais").Text = "'" & Funções.LoadImpString("F0268") & "'"

                    .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"

                End With

            End With

            If ParaEcrã.Checked Then
                With viewer
                    .CRViewer.ReportSource = relatório
                    .Text = Funções.LoadString("F0222")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(relatório)
            End If
        Catch ex As Exception
            Dim Erro As New ObsaRen.Erro
            Erro.Produto = Principal.Produto
            Erro.CodErro.Text = ex.Message
            Erro.ShowDialog()
        Finally
            If relatório IsNot Nothing Then relatório.Close() : relatório.Dispose()
            viewer.Dispose()
        End Try
    End Sub
#End Region
#Region "Imprimir Listagem Detalhada de Clientes por Local"
    ''' <summary>
    ''' Detailed client listing grouped by the LclForNcd column, using the "Clientes3" template. The
    ''' country and sector methods below share this template and differ only in the grouping column,
    ''' title key and group label keys. Two sort fields are required.
    ''' </summary>
    Public Sub ImprimirListagemDetalhadaClienteLocal()

        Dim TextoFiltro As String = String.Empty

        Dim viewer As New ImpRel()
        Dim relatório As New ReportDocument()

        Main.CarregarRelatorio("Clientes3", relatório)

        If relatório Is Nothing Then Exit Sub

        Try
            With relatório

                With .DataDefinition
                    .RecordSelectionFormula &= Condição

                    ' Sorting first and always ascending on the grouping column keeps each group's
                    ' records together. The grouping column is looked up in OrdImprimir.Tabela, so
                    ' the user's chosen table must also contain LclForNcd.
                    .SortFields(0).Field = relatório.Database.Tables(OrdImprimir.Tabela).Fields("LclForNcd")
                    .SortFields(0).SortDirection = SortDirection.AscendingOrder
                    ' The user's ordering is the second sort level and orders records only within
                    ' each group.
                    .SortFields(1).Field = relatório.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .SortFields(1).SortDirection = OrdImprimir.Ordem
                End With

                With .DataDefinition.FormulaFields

                    .Item("res_tit").Text = "'" & Funções.LoadImpString("F1791") & "'"
                    .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                    TextoFiltro = Funções.FixString(Filtro)
                    TextoFiltro = Replace(TextoFiltro, vbCr, "' + Chr(10) + '")
                    TextoFiltro = Replace(TextoFiltro, vbLf, "")
                    .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                    .Item("res_filtroimp").Text = "'" & TextoFiltro & "'"

                    .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"

                    ' res_grupo reuses the same location label key (F0266) as the res_local column
                    ' heading, and res_grp takes a separate key (F1797).
                    .Item("res_grupo").Text = "'" & Funções.LoadImpString("F0266") & "'"
                    .Item("res_grp").Text = "'" & Funções.LoadImpString("F1797") & "'"
                    ' grupo1 receives the column name as a text literal, not a field reference. It
                    ' has to stay the same as the column used in sort field 0, or the sort order
                    ' and this value no longer agree.
                    .Item("grupo1").Text = "'LclForNcd'"

                    .Item("res_ent").Text = "'" & Funções.LoadImpString("F0053") & "'"
                    .Item("res_contacto").Text = "'" & Funções.LoadImpString("F0272") & "'"
                    .Item("res_telef").Text = "'" & Funções.LoadImpString("F0261") & "'"
                    .Item("res_local").Text = "'" & Funções.LoadImpString("F0266") & "'"
                    .Item("res_pais").Text = "'" & Funções.LoadImpString("F0268") & "'"

                    .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"

                End With

            End With

            If ParaEcrã.Checked Then
                With viewer
                    .CRViewer.ReportSource = relatório
                    .Text = Funções.LoadString("F1791")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(relatório)
            End If
        Catch ex As Exception
            Dim Erro As New ObsaRen.Erro
            Erro.Produto = Principal.Produto
            Erro.CodErro.Text = ex.Message
            Erro.ShowDialog()
        Finally
            If relatório IsNot Nothing Then relatório.Close() : relatório.Dispose()
            viewer.Dispose()
        End Try
    End Sub
#End Region
#Region "Imprimir Listagem Detalhada de Clientes por Pais"
    ''' <summary>
    ''' Same steps as the location variant on the same "Clientes3" template, but grouped by
    ''' PasForNcd, with title F1792 and group label keys F0268 and F1798.
    ''' </summary>
    Public Sub ImprimirListagemDetalhadaClientePais()

        Dim TextoFiltro As String = String.Empty

        Dim viewer As New ImpRel()
        Dim relatório As New ReportDocument()

        Main.CarregarRelatorio("Clientes3", relatório)

        If relatório Is Nothing Then Exit Sub

        Try
            With relatório

                With .DataDefinition
                    .RecordSelectionFormula &= Condição

                    ' The country column is taken from the table named in OrdImprimir.Tabela, the
                    ' same table used for the user's sort field, so that table must contain
                    ' PasForNcd.
                    .SortFields(0).Field = relatório.Database.Tables(OrdImprimir.Tabela).Fields("PasForNcd")
                    .SortFields(0).SortDirection = SortDirection.AscendingOrder
                    .SortFields(1).Field = relatório.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .SortFields(1).SortDirection = OrdImprimir.Ordem
                End With

                With .DataDefinition.FormulaFields

                    .Item("res_tit").Text = "'" & Funções.LoadImpString("F1792") & "'"
                    .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                    TextoFiltro = Funções.FixString(Filtro)
                    TextoFiltro = Replace(TextoFiltro, vbCr, "' + Chr(10) + '")
                    TextoFiltro = Replace(TextoFiltro, vbLf, "")
                    .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                    .Item("res_filtroimp").Text = "'" & TextoFiltro & "'"

                    .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"

                    ' The group label reuses the country key (F0268) that also heads the res_pais
                    ' column.
                    .Item("res_grupo").Text = "'" & Funções.LoadImpString("F0268") & "'"
                    .Item("res_grp").Text = "'" & Funções.LoadImpString("F1798") & "'"
                    ' It must match the column in sort field 0 above, PasForNcd.
                    .Item("grupo1").Text = "'PasForNcd'"

                    .Item("res_ent").Text = "'" & Funções.LoadImpString("F0053") & "'"
                    .Item("res_contacto").Text = "'" & Funções.LoadImpString("F0272") & "'"
                    .Item("res_telef").Text = "'" & Funções.LoadImpString("F0261") & "'"
                    .Item("res_local").Text = "'" & Funções.LoadImpString("F0266") & "'"
                    .Item("res_pais").Text = "'" & Funções.LoadImpString("F0268") & "'"

                    .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"

                End With

            End With

            If ParaEcrã.Checked Then
                With viewer
                    .CRViewer.ReportSource = relatório
                    .Text = Funções.LoadString("F1792")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(relatório)
            End If
        Catch ex As Exception
            Dim Erro As New ObsaRen.Erro
            Erro.Produto = Principal.Produto
            Erro.CodErro.Text = ex.Message
            Erro.ShowDialog()
        Finally
            If relatório IsNot Nothing Then relatório.Close() : relatório.Dispose()
            viewer.Dispose()
        End Try
    End Sub
#End Region
#Region "Imprimir Listagem Detalhada de Clientes por Setor"
    ''' <summary>
    ''' Same steps again on "Clientes3", grouped by CodSector, with title F1793 and group label keys
    ''' F0434 and F1799.
    ''' </summary>
    Public Sub ImprimirListagemDetalhadaClienteSector()

        Dim TextoFiltro As String = String.Empty

        Dim viewer As New ImpRel()
        Dim relatório As New ReportDocument()

        Main.CarregarRelatorio("Clientes3", relatório)

        If relatório Is Nothing Then Exit Sub

        Try
            With relatório

                With .DataDefinition
                    .RecordSelectionFormula &= Condição

                    ' Sector codes sort ascending as the outer level, so each sector's clients
                    ' appear together regardless of the user's chosen direction.
                    .SortFields(0).Field = relatório.Database.Tables(OrdImprimir.Tabela).Fields("CodSector")
                    .SortFields(0).SortDirection = SortDirection.AscendingOrder
                    .SortFields(1).Field = relatório.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .SortFields(1).SortDirection = OrdImprimir.Ordem
                End With

                With .DataDefinition.FormulaFields

                    .Item("res_tit").Text = "'" & Funções.LoadImpString("F1793") & "'"
                    .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                    TextoFiltro = Funções.FixString(Filtro)
                    TextoFiltro = Replace(TextoFiltro, vbCr, "' + Chr(10) + '")
                    TextoFiltro = Replace(TextoFiltro, vbLf, "")
                    .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                    .Item("res_filtroimp").Text = "'" & TextoFiltro & "'"

                    .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"

                    .Item("res_grupo").Text = "'" & Funções.LoadImpString("F0434") & "'"
                    .Item("res_grp").Text = "'" & Funções.LoadImpString("F1799") & "'"
                    ' It must match the CodSector column in sort field 0 above.
                    .Item("grupo1").Text = "'CodSector'"

                    .Item("res_ent").Text = "'" & Funções.LoadImpString("F0053") & "'"
                    .Item("res_contacto").Text = "'" & Funções.LoadImpString("F0272") & "'"
                    .Item("res_telef").Text = "'" & Funções.LoadImpString("F0261") & "'"
                    .Item("res_local").Text = "'" & Funções.LoadImpString("F0266") & "'"
                    .Item("res_pais").Text = "'" & Funções.LoadImpString("F0268") & "'"

                    .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"

                End With

            End With

            If ParaEcrã.Checked Then
                With viewer
                    .CRViewer.ReportSource = relatório
                    .Text = Funções.LoadString("F1793")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(relatório)
            End If
        Catch ex As Exception
            Dim Erro As New ObsaRen.Erro
            Erro.Produto = Principal.Produto
            Erro.CodErro.Text = ex.Message
            Erro.ShowDialog()
        Finally
            If relatório IsNot Nothing Then relatório.Close() : relatório.Dispose()
            viewer.Dispose()
        End Try
    End Sub
#End Region
#Region "Imprimir Listagem Detalhada de Fornecedores por Local"
    ''' <summary>
    ''' Supplier listing from the "Forneced3" template. It repeats the client-by-location steps,
    ''' with the same LclForNcd grouping and the same F0266/F1797 group labels; only the template
    ''' and the title key F1794 differ.
    ''' </summary>
    Public Sub ImprimirListagemDetalhadaFornecedorLocal()

        Dim TextoFiltro As String = String.Empty

        Dim viewer As New ImpRel()
        Dim relatório As New ReportDocument()

        Main.CarregarRelatorio("Forneced3", relatório)

        If relatório Is Nothing Then Exit Sub

        Try
            With relatório

                With .DataDefinition
                    .RecordSelectionFormula &= Condição

                    ' Sort field 0 is the supplier template's grouping column, always ascending.
                    ' The user's ordering fills sort field 1, so the template needs at least two
                    ' sort fields.
                    .SortFields(0).Field = relatório.Database.Tables(OrdImprimir.Tabela).Fields("LclForNcd")
                    .SortFields(0).SortDirection = SortDirection.AscendingOrder
                    .SortFields(1).Field = relatório.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .SortFields(1).SortDirection = OrdImprimir.Ordem
                End With

                With .DataDefinition.FormulaFields

                    .Item("res_tit").Text = "'" & Funções.LoadImpString("F1794") & "'"
                    .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                    TextoFiltro = Funções.FixString(Filtro)
                    TextoFiltro = Replace(TextoFiltro, vbCr, "' + Chr(10) + '")
                    TextoFiltro = Replace(TextoFiltro, vbLf, "")
                    .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                    .Item("res_filtroimp").Text = "'" & TextoFiltro & "'"

                    .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"

                    .Item("res_grupo").Text = "'" & Funções.LoadImpString("F0266") & "'"
                    .Item("res_grp").Text = "'" & Funções.LoadImpString("F1797") & "'"
                    ' It must match the LclForNcd column in sort field 0 above.
                    .Item("grupo1").Text = "'LclForNcd'"

                    .Item("res_ent").Text = "'" & Funções.LoadImpString("F0053") & "'"
                    .Item("res_contacto").Text = "'" & Funções.LoadImpString("F0272") & "'"
                    .Item("res_telef").Text = "'" & Funções.LoadImpString("F0261") & "'"
                    .Item("res_local").Text = "'" & Funções.LoadImpString("F0266") & "'"
                    .Item("res_pais").Text = "'" & Funções.LoadImpString("F0268") & "'"

                    .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"

                End With

            End With

            If ParaEcrã.Checked Then
                With viewer
                    .CRViewer.ReportSource = relatório
                    ' The caption uses the same key as the printed title, F1794, through
                    ' LoadString.
                    .Text = Funções.LoadString("F1794")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(relatório)
            End If
        Catch ex As Exception
            Dim Erro As New ObsaRen.Erro
            Erro.Produto = Principal.Produto
            Erro.CodErro.Text = ex.Message
            Erro.ShowDialog()
        Finally
            If relatório IsNot Nothing Then relatório.Close() : relatório.Dispose()
            viewer.Dispose()
        End Try
    End Sub
#End Region
End Class
