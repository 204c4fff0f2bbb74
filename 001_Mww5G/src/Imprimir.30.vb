' Builds and outputs the Crystal Reports listings this print form offers for required times,
' document types, order types, OT types, preparation types and project types. Each method loads a
' named report template through Main.CarregarRelatorio, points the first sort field at the table,
' field and direction held in OrdImprimir, and fills the report's formula fields with quoted text
' from resource keys, the company name, the language and Descritivo. The report goes to an ImpRel
' viewer dialog when ParaEcrã is checked and to Main.ImprimirRelatório when ParaImpressora is
' checked, in that order when both are. Exceptions are shown in an Erro dialog instead of
' propagating, and a Finally block closes and disposes the report.
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Imports GalteTra
Imports ObsaRen

Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

#Region "Declarações Globais"

#End Region

#Region "Imprimir Mapas de Base de Dados"

#Region "Imprimir Tempos Requeridos"

    ''' <summary>
    ''' Unlike the other methods, this one applies the form's Condição as the record selection and
    ''' prints the form's filter text, and both its title and entity labels change with Me.Tag and
    ''' with Principal.Produto.
    ''' </summary>
    Public Sub ImprimirTempoRequerido()
        ' This local shadows the form member, so the form's own filter text is read only through
        ' Me.Filtro below.
        Dim Filtro As String = String.Empty

        ' The viewer dialog is created up front but is only shown when output to screen is chosen.
        Dim Rel As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' The template is looked up by its name, "Tempo1", and loaded into Report. Report was just
        ' created with New, so the guard below fails only if the loader hands back Nothing through
        ' its argument.
        Main.CarregarRelatorio("Tempo1", Report)
        If Not Report Is Nothing Then
            Try
                With Report
                    ' Replaces whatever selection the template carried, so only records matching
                    ' the form's current condition appear.
                    .RecordSelectionFormula = Condição
                    ' define a ordenação do report comforme o combo box de ordenação
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' Only the first sort field is redirected; any further sort fields keep
                        ' their design settings. A table or field name the report lacks raises an
                        ' exception that lands in the Catch below.
                        .DataDefinition.SortFields(0).Field = Report.Database.Tables(Me.OrdImprimir.Tabela).Fields(Me.OrdImprimir.Campo)
                        ' The Count check above keeps templates with no sort field from failing
                        ' here; for them the user's ordering choice is ignored.
                        .DataDefinition.SortFields(0).SortDirection = Me.OrdImprimir.Ordem
                    End If
                    ' The filter text ends up inside a single-quoted Crystal formula string at
                    ' res_filtroimp, so line breaks have to be turned into formula concatenation.
                    Filtro = Funções.FixString(Me.Filtro)
                    ' Each carriage return closes the string, appends a Chr(10) line break and
                    ' reopens it. For example, A CR LF B becomes A' + Chr(10) + ' LF B here and A'
                    ' + Chr(10) + 'B after the next line, and the quotes added at res_filtroimp
                    ' make it 'A' + Chr(10) + 'B'.
                    Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '")
                    ' Drops the line feed left over from each CR LF pair; a bare line feed with no
                    ' carriage return is dropped as well, joining its two lines without a break.
                    Filtro = Replace(Filtro, Chr(10), "")
                    ' carrega as etiqutas nas fórmulas de report
                    Dim FF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition
                    ' Every formula value is wrapped in single quotes so Crystal evaluates it as a
                    ' string literal. Formula fields whose names are not matched below keep the
                    ' text they had in the template.
                    For Each FF In .DataDefinition.FormulaFields
                        Select Case FF.Name
                            Case "res_tit"
                                ' Only the tags "ObjectoReq" and "SistemaReq" set a title; with
                                ' any other tag res_tit keeps its template text.
                                If Me.Tag = "ObjectoReq" Then
                                    ' Products "AWW" and "AWWE" use a different resource key for
                                    ' the second part of the title than all other products.
                                    FF.Text = "'" & Funções.LoadImpString("F1466") & " - " & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                                ElseIf Me.Tag = "SistemaReq" Then
                                    FF.Text = "'" & Funções.LoadImpString("F1466") & " - " & Funções.LoadImpString("F0528") & "'"
                                End If
                            Case "res_entidade"
                                If Me.Tag = "ObjectoReq" Then
                                    ' Same product switch as the title: the entity column label
                                    ' uses one key for "AWW" and "AWWE" and another for every
                                    ' other product.
                                    FF.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")) & "'"
                                ElseIf Me.Tag = "SistemaReq" Then
                                    FF.Text = "'" & Funções.LoadImpString("F0236") & "'"
                                End If
                            ' Company name and Descritivo go through FixString before being
                            ' quoted, just as the filter text does, before being placed between
                            ' the quotes.
                            Case "ExiRodEmp" : FF.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro" : FF.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp" : FF.Text = "'" & Filtro & "'"
                            Case "res_texto" : FF.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp" : FF.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma" : FF.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "res_organizacao" : FF.Text = "'" & Funções.LoadImpString("F1454") & "'"
                            Case "res_data" : FF.Text = "'" & Funções.LoadImpString("F0104") & "'"
                            Case "res_tempo" : FF.Text = "'" & Funções.LoadImpString("F1249") & "'"
                            Case "res_ntk" : FF.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next FF
                End With
                ' ShowDialog blocks until the viewer is closed, so when both options are checked
                ' the printer output starts only afterwards, using the same Report.
                If Me.ParaEcrã.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Report
                        If Me.Tag = "ObjectoReq" Then
                            ' The window caption repeats the report title but is read with
                            ' LoadString, while the report's own labels come from LoadImpString.
                            .Text = Funções.LoadString("F1466") & " - " & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
                        ElseIf Me.Tag = "SistemaReq" Then
                            .Text = Funções.LoadString("F1466") & " - " & Funções.LoadString("F0528")
                        End If
                        .ShowDialog()
                    End With
                End If
                ' Nothing is output when neither option is checked; the report is still loaded and
                ' its formulas filled.
                If Me.ParaImpressora.Checked Then Main.ImprimirRelatório(Report)
            Catch ex As Exception
                ' The exception is not rethrown, so the caller returns normally after the user
                ' closes the error dialog.
                Dim erro2 As New Erro
                With erro2
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                End With
                erro2.ShowDialog()
            Finally
                ' In this single-line If both Close and Dispose run only when Report is not
                ' Nothing. It runs after both outputs or after the error dialog.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub

#End Region

#Region "Imprimir Tipos de Documentos"

    ''' <summary>
    ''' Same sequence as the required-times listing, but without a selection formula or filter text,
    ''' so the template's own record selection is used.
    ''' </summary>
    Public Sub ImprimirTiposDocumentos()
        Dim Rel As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' The "TipDoc" template is loaded into Report; the guard below skips everything if it
        ' comes back as Nothing.
        Call Main.CarregarRelatorio("TipDoc", Report)
        If Not Report Is Nothing Then
            Try
                With Report
                    ' define a ordenação do report comforme o combo box de ordenação
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' Same first-sort-field redirection as above, guarded by the Count check
                        ' on the previous line.
                        .DataDefinition.SortFields(0).Field = Report.Database.Tables(Me.OrdImprimir.Tabela).Fields(Me.OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = Me.OrdImprimir.Ordem
                    End If
                    ' carrega as etiqutas nas fórmulas de report
                    Dim FF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition
                    For Each FF In .DataDefinition.FormulaFields
                        Select Case FF.Name
                            Case "res_tit" : FF.Text = "'" & Funções.LoadImpString("F0244") & "'"
                            Case "ExiRodEmp" : FF.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_texto" : FF.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp" : FF.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma" : FF.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "res_cod" : FF.Text = "'" & Funções.LoadImpString("F0181") & "'"
                            Case "res_dsc" : FF.Text = "'" & Funções.LoadImpString("F0137") & "'"
                            Case "res_ntk" : FF.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next FF
                End With
                If Me.ParaEcrã.Checked Then
                    Rel.CRViewer.ReportSource = Report
                    ' Caption comes from LoadString whereas the report title above came from
                    ' LoadImpString, with the same key.
                    Rel.Text = Funções.LoadString("F0244")
                    Rel.ShowDialog()
                End If
                If Me.ParaImpressora.Checked Then Main.ImprimirRelatório(Report)
            Catch ex As Exception
                Dim erro2 As New Erro
                With erro2
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                End With
                erro2.ShowDialog()
            Finally
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub

#End Region

#Region "Imprimir Tipos de Encomendas"

    ''' <summary>
    ''' Order types listing; unlike the listings around it, no "idioma" formula is filled, so a
    ''' template formula with that name keeps its design text.
    ''' </summary>
    Public Sub ImprimirTiposEncomenda()
        Dim Rel As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' Loads the "TiposEnc" template by name; the rest of the flow matches the document-types
        ' listing.
        Call Main.CarregarRelatorio("TiposEnc", Report)
        If Not Report Is Nothing Then
            Try
                With Report
                    ' define a ordenação do report comforme o combo box de ordenação
                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = Report.Database.Tables(Me.OrdImprimir.Tabela).Fields(Me.OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = Me.OrdImprimir.Ordem
                    End If
                    ' carrega as etiqutas nas fórmulas de report
                    Dim FF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition
                    For Each FF In .DataDefinition.FormulaFields
                        Select Case FF.Name
                            Case "res_tit" : FF.Text = "'" & Funções.LoadImpString("F2659") & "'" ' Tipos de encomenda 
                            Case "ExiRodEmp" : FF.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_texto" : FF.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp" : FF.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "res_cod" : FF.Text = "'" & Funções.LoadImpString("F0181") & "'"
                            Case "res_dsc" : FF.Text = "'" & Funções.LoadImpString("F0137") & "'"
                            Case "res_ntk" : FF.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next FF
                End With
                If Me.ParaEcrã.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F2659")
                        .ShowDialog()
                    End With
                End If
                ' Runs after the viewer dialog has closed when both output options are checked.
                If Me.ParaImpressora.Checked Then Main.ImprimirRelatório(Report)
            Catch ex As Exception
                Dim erro2 As New Erro
                With erro2
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                End With
                erro2.ShowDialog()
            Finally
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub

#End Region

#Region "Imprimir Tipos de OT"

    ''' <summary>
    ''' OT types listing; like the order types listing it fills no "idioma" formula.
    ''' </summary>
    Public Sub ImprimirTiposOT()
        Dim Rel As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' Loads the "TipOt" template by name.
        Call Main.CarregarRelatorio("TipOt", Report)
        If Not Report Is Nothing Then
            Try
                With Report
                    ' define a ordenação do report comforme o combo box de ordenação
                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = Report.Database.Tables(Me.OrdImprimir.Tabela).Fields(Me.OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = Me.OrdImprimir.Ordem
                    End If
                    ' carrega as etiqutas nas fórmulas de report
                    Dim FF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition
                    For Each FF In .DataDefinition.FormulaFields
                        Select Case FF.Name
                            Case "res_tit" : FF.Text = "'" & Funções.LoadImpString("F3053") & "'"
                            Case "ExiRodEmp" : FF.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_texto" : FF.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp" : FF.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "res_cod" : FF.Text = "'" & Funções.LoadImpString("F0181") & "'"
                            Case "res_dsc" : FF.Text = "'" & Funções.LoadImpString("F0137") & "'"
                            Case "res_ntk" : FF.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next FF
                End With
                If Me.ParaEcrã.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F3053")
                        .ShowDialog()
                    End With
                End If
                If Me.ParaImpressora.Checked Then Main.ImprimirRelatório(Report)
            Catch ex As Exception
                Dim erro2 As New Erro
                With erro2
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                End With
                erro2.ShowDialog()
            Finally
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub

#End Region

#Region "Imprimir Tipo de Preparação"

    ''' <summary>
    ''' Preparation types listing; same flow as the document-types listing, with its own title key.
    ''' </summary>
    Public Sub ImprimirTiposPreparacao()
        Dim Rel As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' Loads the "TiposPrd" template by name.
        Call Main.CarregarRelatorio("TiposPrd", Report)
        If Not Report Is Nothing Then
            Try
                With Report
                    ' define a ordenação do report comforme o combo box de ordenação
                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = Report.Database.Tables(Me.OrdImprimir.Tabela).Fields(Me.OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = Me.OrdImprimir.Ordem
                    End If
                    ' carrega as etiqutas nas fórmulas de report
                    Dim FF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition
                    For Each FF In .DataDefinition.FormulaFields
                        Select Case FF.Name
                            Case "res_tit" : FF.Text = "'" & Funções.LoadImpString("F2506") & "'"
                            Case "ExiRodEmp" : FF.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_texto" : FF.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp" : FF.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma" : FF.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "res_cod" : FF.Text = "'" & Funções.LoadImpString("F0181") & "'"
                            Case "res_dsc" : FF.Text = "'" & Funções.LoadImpString("F0137") & "'"
                            Case "res_ntk" : FF.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next FF
                End With
                If Me.ParaEcrã.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F2506")
                        .ShowDialog()
                    End With
                End If
                If Me.ParaImpressora.Checked Then Main.ImprimirRelatório(Report)
            Catch ex As Exception
                Dim erro2 As New Erro
                With erro2
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                End With
                erro2.ShowDialog()
            Finally
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub
#End Region
#Region "Imprimir Tipos de Projectos "

    ''' <summary>
    ''' Project types listing; differs from the others in its sort handling and in filling extra
    ''' column labels.
    ''' </summary>
    Public Sub ImprimirTiposProjecto()
        Dim Rel As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' Loads the "TipProjecto" template by name.
        Call Main.CarregarRelatorio("TipProjecto", Report)
        If Not Report Is Nothing Then
            Try
                With Report
                    ' define a ordenação do report comforme o combo box de ordenação
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' When the chosen sort field is "TipoProjecto" the template's own sort
                        ' field is left in place and only the direction below is applied; any
                        ' other choice redirects the sort field as in the other listings.
                        If Me.OrdImprimir.Campo <> "TipoProjecto" Then
                            .DataDefinition.SortFields(0).Field = Report.Database.Tables(Me.OrdImprimir.Tabela).Fields(Me.OrdImprimir.Campo)
                        End If
                        ' The direction is applied in both branches, so even the "TipoProjecto"
                        ' choice honours ascending or descending.
                        .DataDefinition.SortFields(0).SortDirection = Me.OrdImprimir.Ordem
                    End If
                    ' carrega as etiqutas nas fórmulas de report
                    Dim FF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition
                    For Each FF In .DataDefinition.FormulaFields
                        Select Case FF.Name
                            Case "res_tit" : FF.Text = "'" & Funções.LoadImpString("F3697") & "'"
                            Case "ExiRodEmp" : FF.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_texto" : FF.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp" : FF.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma" : FF.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "res_cod" : FF.Text = "'" & Funções.LoadImpString("F0181") & "'"
                            Case "res_dsc" : FF.Text = "'" & Funções.LoadImpString("F0137") & "'"
                            Case "res_tipproj" : FF.Text = "'" & Funções.LoadImpString("F3699") & "'"
                            Case "res_tiptrab" : FF.Text = "'" & Funções.LoadImpString("F0276") & "'"
                            ' These three OT labels and the two type labels above are filled only
                            ' in this listing, so a template with these formula names must be the
                            ' one loaded here.
                            Case "otcriar" : FF.Text = "'" & Funções.LoadImpString("F3998") & "'"
                            Case "otgerir" : FF.Text = "'" & Funções.LoadImpString("F3999") & "'"
                            Case "otagrupar" : FF.Text = "'" & Funções.LoadImpString("F4000") & "'"
                            Case "res_ntk" : FF.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next FF
                End With
                If Me.ParaEcrã.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F3697")
                        .ShowDialog()
                    End With
                End If
                ' As in the other listings, printing follows the closed viewer when both options
                ' are checked, and the Finally block disposes the report afterwards.
                If Me.ParaImpressora.Checked Then Main.ImprimirRelatório(Report)
            Catch ex As Exception
                Dim erro2 As New Erro
                With erro2
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                End With
                erro2.ShowDialog()
            Finally
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub

#End Region

#End Region

End Class
