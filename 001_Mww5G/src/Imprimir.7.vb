' Builds and outputs Crystal Reports documents for an ABC analysis of objects (in two variants), a
' warehouse list, a list of applied articles and a list of articles per supplier. Each method
' follows the same path: it loads a named report template through Main.CarregarRelatorio, sets its
' record selection from Condição, may override a sort field from OrdImprimir, and then fills the
' report's formula fields with quoted text. That text comes from Funções.LoadImpString keys and
' from the shared form state Descritivo, Filtro and Propriedades. The result goes to a preview
' dialog when ParaEcrã is checked and to Main.ImprimirRelatório when ParaImpressora is checked.
' Any exception is shown in an Erro dialog, and the Finally block always disposes the viewer and
' closes the report.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ObsaRen

Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

#Region "Análise ABC"
    ''' <summary>
    ''' Prints the ABC analysis of objects in its first variant, using the "AnlObj" template with
    ''' the F3833 analysis label; it keeps the template's own sorting.
    ''' </summary>
    Public Sub ImprimirAnaliseABCObjAvarias()
        Dim ViewRelatório As New ImpRel
        Dim Relatório As New ReportDocument
        ' CarregarRelatorio fills the freshly created document from the template named "AnlObj";
        ' the check after it returns early, before the Try block is entered.
        Main.CarregarRelatorio("AnlObj", Relatório)
        If IsNothing(Relatório) Then Exit Sub
        Try
            With Relatório
                ' Plain assignment replaces any selection formula stored in the template, so
                ' Condição alone decides which records print.
                .RecordSelectionFormula = Condição
                ' Only formula fields whose names match a branch are changed; others keep the text
                ' defined in the template. Each value is wrapped in single quotes so Crystal reads
                ' it as a string literal.
                For Each f As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If f.Name = "res_tit" Then
                        ' The title joins two loaded strings with " - ", giving the formula text
                        ' 'title - analysis'; the same pair is used for the viewer caption below.
                        f.Text = "'" & Funções.LoadImpString("F3822") & " - " & Funções.LoadImpString("F3833") & "'"
                    ElseIf f.Name = "ExiRodEmp" Then
                        f.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf f.Name = "res_texto" Then
                        f.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf f.Name = "res_textoimp" Then
                        f.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf f.Name = "res_obj" Then
                        ' The object column label depends on the product: key F0617 when
                        ' Principal.Produto is "AWW" or "AWWE", otherwise F0051.
                        f.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                    ElseIf f.Name = "res_analise" Then
                        f.Text = "'" & Funções.LoadImpString("F3833") & "'"
                    ElseIf f.Name = "res_classea" Then
                        f.Text = "'" & Funções.LoadImpString("F3827") & "'"
                    ElseIf f.Name = "res_classeb" Then
                        f.Text = "'" & Funções.LoadImpString("F3828") & "'"
                    ElseIf f.Name = "res_classec" Then
                        f.Text = "'" & Funções.LoadImpString("F3829") & "'"
                    ElseIf f.Name = "res_subtotal" Then
                        f.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                    ElseIf f.Name = "res_total" Then
                        f.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf f.Name = "res_ntk" Then
                        f.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
            End With
            ' The two checkboxes are tested independently: with both checked the report is
            ' previewed first and printed after the dialog closes, and with neither checked
            ' nothing is output.
            If ParaEcrã.Checked Then
                With ViewRelatório
                    .CRViewer.ReportSource = Relatório
                    .Text = Funções.LoadString("F3822") & " - " & Funções.LoadString("F3833")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(Relatório)
            End If
        Catch Ex As Exception
            ' Errors are not rethrown; the exception message is shown in a modal Erro dialog and
            ' the method then runs its cleanup.
            Dim TelaErro As New Erro With {.Produto = Principal.Produto}
            TelaErro.CodErro.Text = Ex.Message
            TelaErro.ShowDialog()
        Finally
            ' Cleanup runs on both success and failure, so the viewer must be finished with the
            ' report before this point; ShowDialog blocks until then.
            ViewRelatório.Dispose()
            If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Same as the damage variant above, using the same "AnlObj" template; only the analysis label
    ''' differs, with key F3834 in place of F3833 in the title, the res_analise field and the
    ''' caption.
    ''' </summary>
    Public Sub ImprimirAnaliseABCObjCustos()
        Dim ViewRelatório As New ImpRel
        Dim Relatório As New ReportDocument
        Main.CarregarRelatorio("AnlObj", Relatório)
        If IsNothing(Relatório) Then Exit Sub
        Try
            With Relatório
                .RecordSelectionFormula = Condição
                For Each f As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If f.Name = "res_tit" Then
                        ' Title is built from F3822 and F3834, separated by " - ".
                        f.Text = "'" & Funções.LoadImpString("F3822") & " - " & Funções.LoadImpString("F3834") & "'"
                    ElseIf f.Name = "ExiRodEmp" Then
                        f.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf f.Name = "res_texto" Then
                        f.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf f.Name = "res_textoimp" Then
                        f.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf f.Name = "res_obj" Then
                        f.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                    ElseIf f.Name = "res_analise" Then
                        f.Text = "'" & Funções.LoadImpString("F3834") & "'"
                    ElseIf f.Name = "res_classea" Then
                        f.Text = "'" & Funções.LoadImpString("F3827") & "'"
                    ElseIf f.Name = "res_classeb" Then
                        f.Text = "'" & Funções.LoadImpString("F3828") & "'"
                    ElseIf f.Name = "res_classec" Then
                        f.Text = "'" & Funções.LoadImpString("F3829") & "'"
                    ElseIf f.Name = "res_subtotal" Then
                        f.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                    ElseIf f.Name = "res_total" Then
                        f.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf f.Name = "res_ntk" Then
                        f.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
            End With
            If ParaEcrã.Checked Then
                With ViewRelatório
                    .CRViewer.ReportSource = Relatório
                    .Text = Funções.LoadString("F3822") & " - " & Funções.LoadString("F3834")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(Relatório)
            End If
        Catch Ex As Exception
            Dim TelaErro As New Erro With {.Produto = Principal.Produto}
            TelaErro.CodErro.Text = Ex.Message
            TelaErro.ShowDialog()
        Finally
            ViewRelatório.Dispose()
            If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
        End Try
    End Sub
#End Region
#Region "Armazéns"
    ''' <summary>
    ''' Prints the warehouse list from the "Armazens" template, applying the user's chosen sort
    ''' order to the first sort field.
    ''' </summary>
    Public Sub ImprimirArmazens()
        Dim ViewRelatório As New ImpRel
        Dim Relatório As New ReportDocument
        Main.CarregarRelatorio("Armazens", Relatório)
        If IsNothing(Relatório) Then Exit Sub
        Try
            With Relatório
                .RecordSelectionFormula = Condição
                ' The override needs at least one sort field in the template; with none, the
                ' template order stands and OrdImprimir is ignored.
                If .DataDefinition.SortFields.Count >= 1 Then
                    ' OrdImprimir.Tabela and OrdImprimir.Campo must name a table and column that
                    ' exist in the report's database, otherwise the lookup throws and the error
                    ' dialog is shown.
                    .DataDefinition.SortFields(0).Field = Relatório.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                End If
                For Each f As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If f.Name = "res_tit" Then
                        f.Text = "'" & Funções.LoadImpString("F1941") & "'"
                    ElseIf f.Name = "ExiRodEmp" Then
                        f.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf f.Name = "res_texto" Then
                        f.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf f.Name = "res_textoimp" Then
                        f.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf f.Name = "res_cod" Then
                        f.Text = "'" & Funções.LoadImpString("F0181") & "'"
                    ElseIf f.Name = "res_dsc" Then
                        f.Text = "'" & Funções.LoadImpString("F0137") & "'"
                    ElseIf f.Name = "res_ntk" Then
                        f.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
            End With
            If ParaEcrã.Checked Then
                With ViewRelatório
                    .CRViewer.ReportSource = Relatório
                    .Text = Funções.LoadString("F1941")
                    .ShowDialog()
                End With
            End If
            ' Same printer step as the other methods, written on one line.
            If ParaImpressora.Checked Then Main.ImprimirRelatório(Relatório)
        Catch Ex As Exception
            Dim TelaErro As New Erro With {.Produto = Principal.Produto}
            TelaErro.CodErro.Text = Ex.Message
            TelaErro.ShowDialog()
        Finally
            ViewRelatório.Dispose()
            If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
        End Try
    End Sub
#End Region
#Region "Artigos Aplicados"
    ''' <summary>
    ''' Prints the applied-articles report from the "ArtApl" template, including the current filter
    ''' text and the interface language as formula values.
    ''' </summary>
    Public Sub ImprimirArtigosAplicados()
        Dim Filt As String = String.Empty
        Dim ViewRelatório As New ImpRel
        Dim Relatório As New ReportDocument
        Main.CarregarRelatorio("ArtApl", Relatório)
        If IsNothing(Relatório) Then Exit Sub
        Try
            With Relatório
                ' &= appends Condição to the selection formula already stored in the template
                ' rather than replacing it, so Condição must read correctly as a continuation of
                ' that text.
                .RecordSelectionFormula &= Condição
                ' Only the second sort field (index 1) is changed; the first keeps whatever the
                ' template defines. Templates with fewer than two sort fields are left as
                ' designed.
                If .DataDefinition.SortFields.Count >= 2 Then
                    ' "LocMontge" is sorted through the formula field of that name rather than a
                    ' table column. An empty Campo leaves the template's field in place and
                    ' changes only the direction.
                    If OrdImprimir.Campo = "LocMontge" Then
                        .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("LocMontge")
                    ElseIf OrdImprimir.Campo <> "" Then
                        .DataDefinition.SortFields(1).Field = Relatório.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    End If
                    .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                End If
                For Each f As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If f.Name = "res_tit" Then
                        f.Text = "'" & Funções.LoadImpString("F0219") & "'"
                    ElseIf f.Name = "ExiRodEmp" Then
                        f.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf f.Name = "res_filtro" Then
                        f.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf f.Name = "res_filtroimp" Then
                        ' Filt is built here and used only by this branch.
                        Filt = Funções.FixString(Filtro)
                        ' Line breaks become Crystal concatenation. For text that FixString passes
                        ' through unchanged, "A=1" CR LF "B=2" becomes A=1' + Chr(10) + 'B=2, and
                        ' with the outer quotes the formula is 'A=1' + Chr(10) + 'B=2'. The LF
                        ' pass then removes the now redundant LF, so CRLF yields exactly one
                        ' Chr(10).
                        Filt = Replace(Filt, vbCr, "' + Chr(10) + '")
                        Filt = Replace(Filt, vbLf, "")
                        f.Text = "'" & Filt & "'"
                    ElseIf f.Name = "res_texto" Then
                        f.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf f.Name = "res_textoimp" Then
                        f.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf f.Name = "idioma" Then
                        ' Propriedades.Idioma is converted with CStr and quoted, so the report
                        ' receives the language value as text.
                        f.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                    ElseIf f.Name = "res_cod" Then
                        f.Text = "'" & Funções.LoadImpString("F0181") & "'"
                    ElseIf f.Name = "res_dsc" Then
                        f.Text = "'" & Funções.LoadImpString("F0137") & "'"
                    ElseIf f.Name = "res_codfab" Then
                        f.Text = "'" & Funções.LoadImpString("F0182") & "'"
                    ElseIf f.Name = "res_local" Then
                        f.Text = "'" & Funções.LoadImpString("F0252") & "'"
                    ElseIf f.Name = "res_quantidade" Then
                        f.Text = "'" & Funções.LoadImpString("F0117") & "'"
                    ElseIf f.Name = "res_und" Then
                        f.Text = "'" & Funções.LoadImpString("F0166") & "'"
                    ElseIf f.Name = "res_ntk" Then
                        f.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
            End With
            If ParaEcrã.Checked Then
                With ViewRelatório
                    .CRViewer.ReportSource = Relatório
                    .Text = Funções.LoadString("F0219")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(Relatório)
            End If
        Catch Ex As Exception
            Dim TelaErro As New Erro With {.Produto = Principal.Produto}
            TelaErro.CodErro.Text = Ex.Message
            TelaErro.ShowDialog()
        Finally
            ViewRelatório.Dispose()
            If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
        End Try
    End Sub
#End Region
#Region "Artigos Fornecedor"
    ''' <summary>
    ''' Prints articles per supplier from the "ArtFor" template. Filter, description, language and
    ''' column labels are handled as in the applied-articles report.
    ''' </summary>
    Public Sub ImprimirArtigosFornecedor()
        Dim Filt As String = String.Empty
        Dim ViewRelatório As New ImpRel
        Dim Relatório As New ReportDocument
        Main.CarregarRelatorio("ArtFor", Relatório)
        If IsNothing(Relatório) Then Exit Sub
        Try
            With Relatório
                ' As in the applied-articles report, Condição is appended to the template's
                ' existing selection formula.
                .RecordSelectionFormula &= Condição
                If .DataDefinition.SortFields.Count >= 2 Then
                    ' When Campo is "CodForNcd" the template's second sort field is kept and only
                    ' the direction below is applied; any other Campo must exist as a column of
                    ' OrdImprimir.Tabela.
                    If OrdImprimir.Campo <> "CodForNcd" Then .DataDefinition.SortFields(1).Field = Relatório.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                End If
                For Each f As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If f.Name = "res_tit" Then
                        f.Text = "'" & Funções.LoadImpString("F2197") & "'"
                    ElseIf f.Name = "ExiRodEmp" Then
                        f.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf f.Name = "res_filtro" Then
                        ' Unlike the applied-articles report, Filt is prepared in the res_filtro
                        ' branch and read later by res_filtroimp. That branch therefore depends on
                        ' res_filtro being reached first in the FormulaFields enumeration;
                        ' otherwise it writes an empty string.
                        Filt = Funções.FixString(Filtro)
                        Filt = Replace(Filt, vbCr, "' + Chr(10) + '")
                        Filt = Replace(Filt, vbLf, "")
                        f.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf f.Name = "res_filtroimp" Then
                        ' Filt already holds the filter with each CR turned into a Chr(10)
                        ' concatenation, as in the applied-articles report.
                        f.Text = "'" & Filt & "'"
                    ElseIf f.Name = "res_texto" Then
                        f.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf f.Name = "res_textoimp" Then
                        f.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf f.Name = "idioma" Then
                        f.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                    ElseIf f.Name = "res_armazem" Then
                        f.Text = "'" & Funções.LoadImpString("F1943") & "'"
                    ElseIf f.Name = "res_artigo" Then
                        f.Text = "'" & Funções.LoadImpString("F0045") & "'"
                    ElseIf f.Name = "res_codart" Then
                        f.Text = "'" & Funções.LoadImpString("F2183") & "'"
                    ElseIf f.Name = "res_ultcompra" Then
                        f.Text = "'" & Funções.LoadImpString("F2184") & "'"
                    ElseIf f.Name = "res_ultpreco" Then
                        f.Text = "'" & Funções.LoadImpString("F2185") & "'"
                    ElseIf f.Name = "res_prazo" Then
                        f.Text = "'" & Funções.LoadImpString("F2186") & "'"
                    ElseIf f.Name = "res_ntk" Then
                        f.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
            End With
            If ParaEcrã.Checked Then
                With ViewRelatório
                    .CRViewer.ReportSource = Relatório
                    ' The caption uses LoadString with the same key that LoadImpString used for
                    ' the res_tit formula.
                    .Text = Funções.LoadString("F2197")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(Relatório)
            End If
        Catch Ex As Exception
            Dim TelaErro As New Erro With {.Produto = Principal.Produto}
            TelaErro.CodErro.Text = Ex.Message
            TelaErro.ShowDialog()
        Finally
            ' The viewer is disposed and the report closed here whether or not either output
            ' option ran.
            ViewRelatório.Dispose()
            If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
        End Try
    End Sub
#End Region
End Class
