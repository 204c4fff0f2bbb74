' Builds and outputs three variants of one Crystal Reports detailed register listing, grouped by
' CodObjeto, CodOrdClb or CodConta_ respectively. Each method loads the named report through
' Main.CarregarRelatorio and appends this form's Condição plus a clause dropping rows whose
' grouping column is null or empty. It then adjusts sorting from OrdImprimir and fills the
' report's formula fields with localized captions, the filter text and the description. Finally it
' sends the report to the ImpRel viewer, the printer, or both, according to the ParaEcra and
' ParaImpressora check boxes. The ReportDocument is closed and disposed in every path, and any
' exception is shown in an Erro form rather than propagated.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles

    ''' <summary>
    ''' Lists register lines grouped by the Cadap.CodObjeto column. ReportName is passed unchanged
    ''' to Main.CarregarRelatorio, which fills Rptdoc. The report's selection, sorting and formula
    ''' fields are changed in memory before output. The loaded document is discarded at the end, so
    ''' each call reloads from ReportName.
    ''' </summary>
    Public Sub ImprimirListDetRegArtigoObjecto(ReportName As String)
        Dim res_filtroimp As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim Rptdoc As ReportDocument
        Rptdoc = New ReportDocument
        ' Later steps read SortFields, Database.Tables and FormulaFields from this document, so it
        ' must already hold a loaded report definition.
        Main.CarregarRelatorio(ReportName, Rptdoc)
        If Not Rptdoc Is Nothing Then
            Try
                With Rptdoc
                    ' The formula is extended, never replaced, so the report's own criteria still
                    ' apply. The added text starts directly with "AND", so whatever the report
                    ' formula plus Condição produce must end where an AND can follow. Rows with a
                    ' null or empty CodObjeto are excluded because they could not be placed in a
                    ' group.
                    .RecordSelectionFormula += Me.Condição & "AND (Not IsNull({Cadap.CodObjeto})) AND ({Cadap.CodObjeto} <> '') "
                    ' Reports with fewer than two sort fields keep their designed ordering, and
                    ' OrdImprimir is then ignored entirely.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' For "Entidade" the second sort field keeps its designed column and only
                        ' its direction changes. For any other value, OrdImprimir.Tabela and
                        ' OrdImprimir.Campo must name an existing table and field in the report.
                        ' Otherwise the lookup throws, and the Catch block reports the error.
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields.Item(1).Field = CType(Rptdoc.Database.Tables.Item(OrdImprimir.Tabela).Fields(OrdImprimir.Campo), CrystalDecisions.CrystalReports.Engine.FieldDefinition)
                        End If
                        ' The direction goes to sort field 0 when the chosen field is the grouping
                        ' column, and to sort field 1 otherwise. For example, Campo = "CodObjeto"
                        ' sets the direction of index 0, while Campo = "Entidade" sets the
                        ' direction of index 1 and leaves its column unchanged.
                        .DataDefinition.SortFields.Item(If(OrdImprimir.Campo = "CodObjeto", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    ' The filter text is later placed inside a single-quoted Crystal string
                    ' literal. Each carriage return therefore closes the literal, concatenates
                    ' Chr(10) and reopens it, and line feeds are dropped so a CRLF pair yields one
                    ' break. For example, "A", CR, LF, "B" becomes A' + Chr(10) + 'B, which the
                    ' formula wraps as 'A' + Chr(10) + 'B'.
                    res_filtroimp = Funções.FixString(Filtro)
                    res_filtroimp = Replace(res_filtroimp, vbCr, "' + Chr(10) + '")
                    res_filtroimp = Replace(res_filtroimp, vbLf, "")
                    ' Only formula fields whose names match a Case are overwritten. Formulas of
                    ' any other name keep their designed text, and a Case name the report lacks is
                    ' simply never hit. Each value is written as a quoted string literal.
                    For Each formulas As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case formulas.Name
                            Case "res_tit"
                                ' Products "AWW" and "AWWE" get a different title key from all
                                ' other products. The dialog caption at the ShowDialog step uses
                                ' the same choice, so the report title and window caption stay
                                ' paired.
                                formulas.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1566", "F0736")) & "'"
                            Case "ExiRodEmp"
                                formulas.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                formulas.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                formulas.Text = "'" & res_filtroimp & "'"
                            Case "res_texto"
                                formulas.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                formulas.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                formulas.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                            Case "moeda"
                                ' "Local" is written only when MoedaLocal is non-empty and differs
                                ' from MoedaGlobal. For example, MoedaLocal = "" or MoedaLocal
                                ' equal to MoedaGlobal both give "Global".
                                formulas.Text = "'" & If(MoedaLocal <> String.Empty AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"
                            Case "res_grupo"
                                formulas.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                            Case "grupo1"
                                ' The report receives the grouping column's name as text; it
                                ' matches the column used in the selection clause.
                                formulas.Text = "'CodObjeto'"
                            Case "res_data"
                                formulas.Text = "'" & Funções.LoadImpString("F0104") & "'"
                            Case "res_item"
                                formulas.Text = "'" & Funções.LoadImpString("F0102") & "'"
                            Case "res_doccst"
                                formulas.Text = "'" & Funções.LoadImpString("F0069") & "'"
                            Case "res_ot"
                                formulas.Text = "'" & Funções.LoadImpString("F0050") & "'"
                            Case "res_objecto"
                                formulas.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                            Case "res_cencusto"
                                formulas.Text = "'" & Funções.LoadImpString("F0105") & "'"
                            Case "res_rubrica"
                                formulas.Text = "'" & Funções.LoadImpString("F0054") & "'"
                            Case "res_valor"
                                formulas.Text = "'" & Funções.LoadImpString("F0103") & "'"
                            Case "res_quant"
                                formulas.Text = "'" & Funções.LoadImpString("F0117") & "'"
                            Case "res_total1"
                                formulas.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                            Case "res_total2"
                                formulas.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            Case "res_ntk"
                                formulas.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With
                ' The screen and printer options are independent. With both checked, the report is
                ' shown modally and then printed; with neither checked, nothing is output. The
                ' ImpRel form is created at the start whether or not it is shown.
                If Me.ParaEcra.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = Rptdoc
                        .Text = Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1566", "F0736"))
                        .ShowDialog()
                    End With
                End If
                ' Printing runs after the viewer dialog has closed, using the same configured
                ' document.
                If Me.ParaImpressora.Checked Then
                    Main.ImprimirRelatório(Rptdoc)
                End If
            Catch ex As Exception
                ' Any failure in configuring, showing or printing ends up here. The message is
                ' shown modally and the method returns normally, so callers never see the
                ' exception.
                Dim f As New Erro
                f.Produto = Produto
                f.CodErro.Text = ex.Message
                f.ShowDialog()
            Finally
                ' Runs after the viewer's modal dialog has returned, so the viewer no longer uses
                ' the document when it is closed and disposed.
                If Rptdoc IsNot Nothing Then Rptdoc.Close() : Rptdoc.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the CodObjeto listing, but grouped by Cadap.CodOrdClb, with one fixed title key
    ''' for all products and a group caption that does not depend on Produto.
    ''' </summary>
    Public Sub ImprimirListDetRegArtigoOT(ReportName As String)
        Dim res_filtroimp As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim Rptdoc As ReportDocument
        Rptdoc = New ReportDocument
        Main.CarregarRelatorio(ReportName, Rptdoc)
        If Not Rptdoc Is Nothing Then
            Try
                With Rptdoc
                    ' Keeps only rows with a non-null, non-empty CodOrdClb, matching the grouping
                    ' set in the "grupo1" formula below.
                    .RecordSelectionFormula += Me.Condição & "AND (Not IsNull({Cadap.CodOrdClb})) AND ({Cadap.CodOrdClb} <> '') "
                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields.Item(1).Field = CType(Rptdoc.Database.Tables.Item(OrdImprimir.Tabela).Fields(OrdImprimir.Campo), CrystalDecisions.CrystalReports.Engine.FieldDefinition)
                        End If
                        ' Sort field 0 takes the direction when ordering by CodOrdClb itself; any
                        ' other field sets sort field 1.
                        .DataDefinition.SortFields.Item(If(OrdImprimir.Campo = "CodOrdClb", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    res_filtroimp = Funções.FixString(Filtro)
                    res_filtroimp = Replace(res_filtroimp, vbCr, "' + Chr(10) + '")
                    res_filtroimp = Replace(res_filtroimp, vbLf, "")
                    For Each formulas As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case formulas.Name
                            Case "res_tit"
                                ' Unlike the CodObjeto variant, the title key does not vary with
                                ' Produto, and the window caption below uses the same key.
                                formulas.Text = "'" & Funções.LoadImpString("F0737") & "'"
                            Case "ExiRodEmp"
                                formulas.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                formulas.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                formulas.Text = "'" & res_filtroimp & "'"
                            Case "res_texto"
                                formulas.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                formulas.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                formulas.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                            Case "moeda"
                                formulas.Text = "'" & If(MoedaLocal <> String.Empty AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"
                            Case "res_grupo"
                                ' The group caption uses the same key as "res_ot", so the group
                                ' header and that column label read alike.
                                formulas.Text = "'" & Funções.LoadImpString("F0050") & "'"
                            Case "grupo1"
                                formulas.Text = "'CodOrdClb'"
                            Case "res_data"
                                formulas.Text = "'" & Funções.LoadImpString("F0104") & "'"
                            Case "res_item"
                                formulas.Text = "'" & Funções.LoadImpString("F0102") & "'"
                            Case "res_doccst"
                                formulas.Text = "'" & Funções.LoadImpString("F0069") & "'"
                            Case "res_ot"
                                formulas.Text = "'" & Funções.LoadImpString("F0050") & "'"
                            Case "res_objecto"
                                formulas.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                            Case "res_cencusto"
                                formulas.Text = "'" & Funções.LoadImpString("F0105") & "'"
                            Case "res_rubrica"
                                formulas.Text = "'" & Funções.LoadImpString("F0054") & "'"
                            Case "res_quant"
                                formulas.Text = "'" & Funções.LoadImpString("F0117") & "'"
                            Case "res_valor"
                                formulas.Text = "'" & Funções.LoadImpString("F0103") & "'"
                            Case "res_total1"
                                formulas.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                            Case "res_total2"
                                formulas.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            Case "res_ntk"
                                formulas.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With
                If Me.ParaEcra.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = Rptdoc
                        ' LoadString is used for the window caption, while the report's formula
                        ' fields use LoadImpString.
                        .Text = Funções.LoadString("F0737")
                        .ShowDialog()
                    End With
                End If
                If Me.ParaImpressora.Checked Then
                    Main.ImprimirRelatório(Rptdoc)
                End If
            Catch ex As Exception
                Dim f As New Erro
                f.Produto = Produto
                f.CodErro.Text = ex.Message
                f.ShowDialog()
            Finally
                ' Cleanup matches the other variants, so the document is released even when
                ' configuration or printing threw.
                If Rptdoc IsNot Nothing Then Rptdoc.Close() : Rptdoc.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow again, grouped by Cadap.CodConta_, with its own fixed title key.
    ''' </summary>
    Public Sub ImprimirListDetRegArtigoRubrica(ReportName As String)
        Dim res_filtroimp As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim Rptdoc As ReportDocument
        Rptdoc = New ReportDocument
        Main.CarregarRelatorio(ReportName, Rptdoc)
        If Not Rptdoc Is Nothing Then
            Try
                With Rptdoc
                    ' Excludes rows whose CodConta_ is null or empty before grouping on that
                    ' column.
                    .RecordSelectionFormula += Me.Condição & "AND (Not IsNull({Cadap.CodConta_})) AND ({Cadap.CodConta_} <> '') "
                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields.Item(1).Field = CType(Rptdoc.Database.Tables.Item(OrdImprimir.Tabela).Fields(OrdImprimir.Campo), CrystalDecisions.CrystalReports.Engine.FieldDefinition)
                        End If
                        ' The direction lands on sort field 0 when Campo is "CodConta_", and on
                        ' sort field 1 for any other field.
                        .DataDefinition.SortFields.Item(If(OrdImprimir.Campo = "CodConta_", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    res_filtroimp = Funções.FixString(Filtro)
                    res_filtroimp = Replace(res_filtroimp, vbCr, "' + Chr(10) + '")
                    res_filtroimp = Replace(res_filtroimp, vbLf, "")
                    For Each formulas As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case formulas.Name
                            Case "res_tit"
                                formulas.Text = "'" & Funções.LoadImpString("F0738") & "'"
                            Case "ExiRodEmp"
                                formulas.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                formulas.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                formulas.Text = "'" & res_filtroimp & "'"
                            Case "res_texto"
                                formulas.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                formulas.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                formulas.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                            Case "moeda"
                                formulas.Text = "'" & If(MoedaLocal <> String.Empty AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"
                            Case "res_grupo"
                                ' The group caption reuses the "res_rubrica" key, so the group
                                ' header and that column label match.
                                formulas.Text = "'" & Funções.LoadImpString("F0054") & "'"
                            Case "grupo1"
                                formulas.Text = "'CodConta_'"
                            Case "res_data"
                                formulas.Text = "'" & Funções.LoadImpString("F0104") & "'"
                            Case "res_item"
                                formulas.Text = "'" & Funções.LoadImpString("F0102") & "'"
                            Case "res_doccst"
                                formulas.Text = "'" & Funções.LoadImpString("F0069") & "'"
                            Case "res_ot"
                                formulas.Text = "'" & Funções.LoadImpString("F0050") & "'"
                            Case "res_objecto"
                                formulas.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                            Case "res_cencusto"
                                formulas.Text = "'" & Funções.LoadImpString("F0105") & "'"
                            Case "res_rubrica"
                                formulas.Text = "'" & Funções.LoadImpString("F0054") & "'"
                            Case "res_quant"
                                formulas.Text = "'" & Funções.LoadImpString("F0117") & "'"
                            Case "res_valor"
                                formulas.Text = "'" & Funções.LoadImpString("F0103") & "'"
                            Case "res_total1"
                                formulas.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                            Case "res_total2"
                                formulas.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            Case "res_ntk"
                                formulas.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With
                If Me.ParaEcra.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = Rptdoc
                        ' The caption key matches the "res_tit" formula above.
                        .Text = Funções.LoadString("F0738")
                        .ShowDialog()
                    End With
                End If
                If Me.ParaImpressora.Checked Then
                    Main.ImprimirRelatório(Rptdoc)
                End If
            Catch ex As Exception
                Dim f As New Erro
                f.Produto = Produto
                f.CodErro.Text = ex.Message
                f.ShowDialog()
            Finally
                ' Close and Dispose run on every exit path, including after the error dialog.
                If Rptdoc IsNot Nothing Then Rptdoc.Close() : Rptdoc.Dispose()
            End Try
        End If
    End Sub

End Class
