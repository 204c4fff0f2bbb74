' Builds and outputs several Crystal Reports documents for the Imprimir form, one method per
' report. Each method loads a named template through CarregarRelatorio, narrows its records with
' the form's Condição text, may apply the column and direction held in OrdImprimir, and fills the
' template's formula fields with localized labels from Funções.LoadImpString plus the company
' name, Filtro and Descritivo. The finished document is shown in a modal ImpRel viewer when
' ParaEcrã is checked, then passed to ImprimirRelatório when ParaImpressora is checked. Exceptions
' go to an Erro dialog, and the document is closed and disposed on every path.
Imports ObsaRen
Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

#Region "Filtros"
#End Region

#Region "Ordenação"
#End Region

#Region "Imprimir Pontos Leitura"
    ''' <summary>
    ''' Prints the reading-points report from template "PLeitura". It appends Condição to the
    ''' template's selection formula, may override the second sort field, fills the labels and the
    ''' filter text into formula fields, then shows and/or prints the result.
    ''' </summary>
    Public Sub ImprimirPontosLeitura()

        Dim strFiltro As String = String.Empty

        ' The viewer form is created even when only printing is selected; in that case it is
        ' simply never shown.
        Dim Rel As New ImpRel
        ' CarregarRelatorio fills this document. The Finally block below always closes and
        ' disposes it, whether the preview, the print or an exception ends the work.
        Dim Rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        'Carrega tabela
        CarregarRelatorio("PLeitura", Rpt)
        If Not Rpt Is Nothing Then
            Try
                ' Condição is concatenated straight onto the template's existing selection
                ' formula. It therefore has to continue that formula validly, or form the whole
                ' formula when the template has none. A mismatch makes Crystal raise an error,
                ' which the Catch below shows.
                With Rpt
                    'Selection Formula
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição

                    'Sort Order
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' Sorting is only touched when the template has at least two sort fields.
                        ' Index 1 is the second one; the first stays as designed. When the chosen
                        ' column is CodObjeto, the template's own field is kept and only its
                        ' direction changes to OrdImprimir.Ordem.
                        If Not OrdImprimir.Campo = "CodObjeto" Then
                            ' The field is looked up by table and column name in the report's
                            ' database, so OrdImprimir.Tabela and OrdImprimir.Campo have to name a
                            ' table and column present in the template.
                            .DataDefinition.SortFields(1).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If

                    'Parametros
                    For Each FormulaField As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Each formula field is matched by name, so a template that lacks one of
                        ' these names is simply skipped instead of failing. Every value is wrapped
                        ' in single quotes so Crystal reads it as a string literal.
                        Select Case FormulaField.Name
                            Case "res_tit"
                                FormulaField.Text = "'" & Funções.LoadImpString("F2396") & "'"
                            Case "ExiRodEmp"
                                FormulaField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                ' Turns the multi-line filter description into a Crystal string
                                ' expression. Example, with FixString keeping line breaks: A, CR,
                                ' LF, B becomes A' + Chr(10) + '<LF>B after the first Replace,
                                ' then A' + Chr(10) + 'B once LF is removed. Wrapped in quotes it
                                ' reads 'A' + Chr(10) + 'B', which the report evaluates to two
                                ' lines. A lone LF is dropped with no break.
                                strFiltro = Funções.FixString(Filtro)
                                strFiltro = Replace(strFiltro, Chr(13), "' + Chr(10) + '")
                                strFiltro = Replace(strFiltro, Chr(10), "")
                                FormulaField.Text = "'" & strFiltro & "'"
                            Case "res_texto"
                                ' The colon sits inside the quotes so it prints directly after the
                                ' label text.
                                FormulaField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                FormulaField.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "res_param"
                                FormulaField.Text = "'" & Funções.LoadImpString("F1234") & "'"
                            Case "res_und"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0166") & "'"
                            Case "res_minimo"
                                FormulaField.Text = "'" & Funções.LoadImpString("F2406") & "'"
                            Case "res_maximo"
                                FormulaField.Text = "'" & Funções.LoadImpString("F2407") & "'"
                            Case "res_refalm01"
                                FormulaField.Text = "'" & Funções.LoadImpString("F5096") & "'"
                            Case "res_refalm02"
                                FormulaField.Text = "'" & Funções.LoadImpString("F5097") & "'"
                            Case "res_ntk"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With

                'Visualiza/Imprime
                If ParaEcrã.Checked = True Then
                    ' The viewer is modal, so ShowDialog returns only after the user closes it.
                    ' When both outputs are checked, the preview comes first and printing follows.
                    ' The caption uses LoadString, while the report's title formula uses
                    ' LoadImpString with the same code.
                    With Rel
                        .CRViewer.ReportSource = Rpt
                        .Text = Funções.LoadString("F2396")
                        .ShowDialog()
                    End With
                End If
                ' ImprimirRelatório receives the same configured document, so the printed output
                ' has the same selection, sort and labels as the preview.
                If ParaImpressora.Checked = True Then ImprimirRelatório(Rpt)
            Catch ex As Exception
                ' Any exception from the selection formula, sorting, formula fields or output is
                ' reported through the Erro dialog with its message, and the method then returns
                ' without rethrowing.
                With New Erro
                    .Produto = Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' This runs only after the modal viewer has closed and printing has finished, so
                ' releasing the report here cannot pull data away from an open preview.
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If
    End Sub
#End Region

#Region "Imprimir Registo de Alterações"
    ''' <summary>
    ''' Prints the change-log report from template "AuditLog". It sets the selection formula on
    ''' DataDefinition and replaces the first sort field whenever a sort column is chosen.
    ''' </summary>
    Public Sub ImprimirRegAlteracoes()

        'Rel
        Dim Rel As New ImpRel
        Dim Rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        'Carrega relatório
        CarregarRelatorio("AuditLog", Rpt)
        If Not Rpt Is Nothing Then
            Try
                With Rpt
                    'Selection Formula
                    With .DataDefinition
                        .RecordSelectionFormula = .RecordSelectionFormula & Condição

                        'Sort Order
                        If Not OrdImprimir.Campo = "" Then
                            ' Index 0 is used without checking SortFields.Count, so the AuditLog
                            ' template needs at least one sort field or the indexer throws into
                            ' the Catch. An empty OrdImprimir.Campo leaves the template's sort
                            ' untouched.
                            .SortFields(0).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    'Parametros
                    For Each FormulaField As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case FormulaField.Name
                            Case "res_tit"
                                FormulaField.Text = "'" & Funções.LoadImpString("F4300") & "'"
                            Case "ExiRodEmp"
                                FormulaField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_texto"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                FormulaField.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "res_data"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0104") & "'"
                            Case "res_item"
                                ' The item column label depends on which table Condição filters
                                ' by. The Objectos filter picks F0617 for products AWW and AWWE
                                ' and F0051 otherwise; the Calibra filter picks F0050. If Condição
                                ' names neither, the formula keeps the template's text. The match
                                ' is literal, so spacing and quoting in Condição must be exactly
                                ' as written here.
                                If Condição.Contains("{LogAudit.CodTabela} = 'Objectos'") Then
                                    FormulaField.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                                ElseIf Condição.Contains("{LogAudit.CodTabela} = 'Calibra'") Then
                                    FormulaField.Text = "'" & Funções.LoadImpString("F0050") & "'"
                                End If
                            Case "res_operacao"
                                FormulaField.Text = "'" & Funções.LoadImpString("F1315") & "'"
                            Case "res_func"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0122") & "'"
                            Case "res_comp"
                                FormulaField.Text = "'" & Funções.LoadImpString("F1433") & "'"
                            Case "res_ins"
                                FormulaField.Text = "'" & Funções.LoadImpString("F4303") & "'"
                            Case "res_upd"
                                FormulaField.Text = "'" & Funções.LoadImpString("F4304") & "'"
                            Case "res_del"
                                FormulaField.Text = "'" & Funções.LoadImpString("F4305") & "'"
                            Case "res_ntk"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With

                'Visualiza/Imprime
                If ParaEcrã.Checked = True Then
                    With Rel
                        .CRViewer.ReportSource = Rpt
                        .Text = Funções.LoadString("F4300")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then ImprimirRelatório(Rpt)
            Catch ex As Exception
                With New Erro
                    .Produto = Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If
    End Sub
#End Region

#Region "Imprimir Registo de Funcionamento"
    ''' <summary>
    ''' Prints the operation-log report from template "RegF". Unlike the loop used elsewhere, it
    ''' addresses the formula fields directly by name.
    ''' </summary>
    Public Sub ImprimirRegFuncionamento()
        Dim strFiltro As String = String.Empty
        Dim Rel As New ImpRel
        Dim Rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        'Carrega tabela
        CarregarRelatorio("RegF", Rpt)
        If Not Rpt Is Nothing Then
            Try
                With Rpt
                    'Selection Formula
                    With .DataDefinition
                        .RecordSelectionFormula = .RecordSelectionFormula & Condição
                        'Sort Order
                        If Not OrdImprimir.Campo = "" Then
                            ' Uses the second sort field without a count check, so the RegF
                            ' template must define at least two sort fields whenever a sort column
                            ' is chosen.
                            .SortFields(1).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                            .SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    'Parametros
                    With .DataDefinition.FormulaFields
                        ' Item(name) needs every listed formula field to exist in the RegF
                        ' template. A missing one throws and ends the method in the Catch, so
                        ' adding or renaming fields in the template has to be mirrored here.
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F0241") & "'"
                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ' Same filter conversion as in ImprimirPontosLeitura: CR becomes a Crystal
                        ' line-break concatenation and LF is dropped.
                        strFiltro = Funções.FixString(Filtro)
                        strFiltro = Replace(strFiltro, Chr(13), "' + Chr(10) + '")
                        strFiltro = Replace(strFiltro, Chr(10), "")
                        .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                        .Item("res_filtroimp").Text = "'" & strFiltro & "'"
                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                        .Item("res_data").Text = "'" & Funções.LoadImpString("F0104") & "'"
                        .Item("res_reg").Text = "'" & Funções.LoadImpString("F2462") & "'"
                        .Item("res_regpar").Text = "'" & Funções.LoadImpString("F2460") & "'"
                        .Item("res_und").Text = "'" & Funções.LoadImpString("F0299") & "'"
                        ' The operator column label is F0115 when viewing by vehicle
                        ' (ModoVisualizacao = "Viatura") or for products AWW and AWWE, and F0300
                        ' in every other case.
                        .Item("res_func").Text = "'" & Funções.LoadImpString(If(ModoVisualizacao = "Viatura" Or Produto = "AWW" Or Produto = "AWWE", "F0115", "F0300")) & "'"
                        .Item("res_fmd").Text = "'" & Funções.LoadImpString("F0794") & "'"
                        .Item("res_fmdr").Text = "'" & Funções.LoadImpString("F0789") & "'"
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End With
                End With

                'Visualiza/Imprime
                If ParaEcrã.Checked = True Then
                    With Rel
                        .CRViewer.ReportSource = Rpt
                        .Text = Funções.LoadString("F0241")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then ImprimirRelatório(Rpt)
            Catch ex As Exception
                With New Erro
                    .Produto = Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If
    End Sub
#End Region

#Region "Imprimir Rubricas"
    ''' <summary>
    ''' Prints the rubrics report from template "Rubricas". It leaves the selection formula and sort
    ''' order alone, so the template's own filter and ordering decide the output.
    ''' </summary>
    Public Sub ImprimirRubricas()

        'Rel
        Dim Rel As New ImpRel
        Dim Rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        'Carrega relatório
        CarregarRelatorio("Rubricas", Rpt)
        If Not Rpt Is Nothing Then
            ' Only formula fields are filled here. The idioma field passes Propriedades.Idioma
            ' into the report as a string, and res_cod gets the same text code as the title.
            Try
                'Parametros
                For Each FormulaField As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields
                    Select Case FormulaField.Name
                        Case "res_tit"
                            FormulaField.Text = "'" & Funções.LoadImpString("F0242") & "'"
                        Case "ExiRodEmp"
                            FormulaField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        Case "res_texto"
                            FormulaField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        Case "res_textoimp"
                            FormulaField.Text = "'" & Funções.FixString(Descritivo) & "'"
                        Case "idioma"
                            FormulaField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        Case "res_cod"
                            FormulaField.Text = "'" & Funções.LoadImpString("F0242") & "'"
                        Case "res_ntk"
                            FormulaField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End Select
                Next

                'Visualiza/Imprime
                If ParaEcrã.Checked = True Then
                    With Rel
                        .CRViewer.ReportSource = Rpt
                        .Text = Funções.LoadString("F0242")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then ImprimirRelatório(Rpt)
            Catch ex As Exception
                With New Erro
                    .Produto = Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If
    End Sub
#End Region

#Region "Imprimir Sectores de Actividade"
    ''' <summary>
    ''' Prints the activity-sectors report from template "Sectores". No selection formula is added;
    ''' only the sort order from OrdImprimir and the labels are applied.
    ''' </summary>
    Public Sub ImprimirSectoresActividade()

        'Rel
        Dim Rel As New ImpRel
        Dim Rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        'Carrega tabela
        CarregarRelatorio("Sectores", Rpt)
        If Not Rpt Is Nothing Then
            Try
                With Rpt
                    'Sort Order
                    With .DataDefinition
                        ' Applied unconditionally, so OrdImprimir.Tabela and OrdImprimir.Campo
                        ' must name an existing table and column, and the template must have a
                        ' sort field. Otherwise the lookup fails and the Catch reports it.
                        .SortFields(0).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .SortFields(0).SortDirection = OrdImprimir.Ordem
                    End With

                    'Parametros
                    With .DataDefinition.FormulaFields
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F0243") & "'"
                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                        .Item("res_cod").Text = "'" & Funções.LoadImpString("F0137") & "'"
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End With
                End With

                'Visualiza/Imprime
                If ParaEcrã.Checked = True Then
                    With Rel
                        .CRViewer.ReportSource = Rpt
                        .Text = Funções.LoadString("F0243")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then ImprimirRelatório(Rpt)
            Catch ex As Exception
                With New Erro
                    .Produto = Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If
    End Sub
#End Region

#Region "Imprimir Sintomas"
    ''' <summary>
    ''' Prints the symptoms report from template "Sintomas". It replaces the template's selection
    ''' formula instead of extending it.
    ''' </summary>
    Public Sub ImprimirSintomas()

        'Rel
        Dim Rel As New ImpRel
        Dim Rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        'Carrega tabela
        CarregarRelatorio("Sintomas", Rpt)
        If Not Rpt Is Nothing Then
            Try
                ' Assigning Condição to the selection formula discards whatever filter the
                ' template held, so Condição alone decides which records appear.
                With Rpt
                    'Selection Formula
                    .RecordSelectionFormula = Condição

                    'Sort Order
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' The first sort field is replaced only when the template defines one, so
                        ' a template without sort fields keeps its own order instead of failing.
                        .DataDefinition.SortFields(0).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    'Parametros
                    For Each FormulaField As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case FormulaField.Name
                            Case "res_tit"
                                FormulaField.Text = "'" & Funções.LoadImpString("F1630") & "'"
                            Case "ExiRodEmp"
                                FormulaField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_texto"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                FormulaField.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                FormulaField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "res_cod"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0181") & "'"
                            Case "res_dsc"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0137") & "'"
                            Case "res_ntk"
                                FormulaField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With

                'Visualiza/Imprime
                If ParaEcrã.Checked = True Then
                    With Rel
                        .CRViewer.ReportSource = Rpt
                        .Text = Funções.LoadString("F1630")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then ImprimirRelatório(Rpt)
            Catch ex As Exception
                With New Erro
                    .Produto = Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If
    End Sub
#End Region

#Region "Imprimir Sistemas"
    ''' <summary>
    ''' Prints the systems report from template "Sistemas". It extends the selection formula with
    ''' Condição, keeps the template's sort order, and fills the labels and the language code.
    ''' </summary>
    Public Sub ImprimirSistemas()

        'Rel
        Dim Rel As New ImpRel
        Dim Rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        'Carrega tabela
        CarregarRelatorio("Sistemas", Rpt)
        If Not Rpt Is Nothing Then
            ' As in the other reports, Condição is appended directly to the template's formula
            ' text, so it has to continue that formula validly.
            Try
                'Selection Formula
                Rpt.DataDefinition.RecordSelectionFormula = Rpt.DataDefinition.RecordSelectionFormula & Condição

                'Parametros
                For Each FormulaField As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields
                    Select Case FormulaField.Name
                        Case "res_tit"
                            FormulaField.Text = "'" & Funções.LoadImpString("F0301") & "'"
                        Case "ExiRodEmp"
                            FormulaField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        Case "res_texto"
                            FormulaField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        Case "res_textoimp"
                            FormulaField.Text = "'" & Funções.FixString(Descritivo) & "'"
                        Case "idioma"
                            FormulaField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        Case "res_cod"
                            FormulaField.Text = "'" & Funções.LoadImpString("F0236") & "'"
                        Case "res_ntk"
                            FormulaField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End Select
                Next

                'Visualiza/Imprime
                If ParaEcrã.Checked = True Then
                    With Rel
                        .CRViewer.ReportSource = Rpt
                        .Text = Funções.LoadString("F0301")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then ImprimirRelatório(Rpt)
            Catch ex As Exception
                With New Erro
                    .Produto = Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If
    End Sub
#End Region

End Class
