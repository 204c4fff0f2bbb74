' Builds and outputs three detailed register listings, each grouped by a different code: account
' item, article and cost centre. Each method loads a Crystal Reports document and narrows its
' record selection formula with the shared Condição plus a non-empty-code test. It then sets
' sorting from OrdImprimir and fills the report's formula fields with localized captions, the
' current filter and the description. The result goes to an ImpRel viewer, to ImprimirRelatório,
' or to both, depending on the ParaEcra and ParaImpressora check boxes. Form state such as
' Condição, Filtro, Descritivo, OrdImprimir and the currency fields must be set before a method is
' called.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient


Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

#Region "Constantes"

#End Region ' Constantes

#Region "Imprimir- ListDetRegAbastecimentoRubrica"

    ''' <summary>
    ''' Prints the listing grouped by CodConta_ from the fixed report RegA2; unlike the other two
    ''' methods, the report name is not a parameter.
    ''' </summary>
    Public Sub ImprimirListDetRegAbastecimentoRubrica()
        Dim cfl As String = String.Empty
        Dim f As New ImpRel
        Dim Rel As New ReportDocument

        ' CarregarRelatorio fills Rel from the named report; the Nothing check below skips all
        ' work, including the Finally cleanup, if Rel ends up Nothing.
        CarregarRelatorio("RegA2", Rel)

        If Not (Rel Is Nothing) Then

            Try

                With Rel

                    ' The added clause begins with AND, so it relies on Condição ending in a
                    ' complete condition it can join. The result keeps only Cadap rows whose
                    ' CodConta_ is neither null nor empty, on top of whatever selection the report
                    ' already carries.
                    .RecordSelectionFormula &= Condição & "AND (Not IsNull({Cadap.CodConta_})) AND ({Cadap.CodConta_} <> '') "

                    'Ordenação
                    If .DataDefinition.SortFields.Count >= 2 Then

                        ' The outer count check avoids indexing past reports with fewer than two
                        ' sort fields. Sort field 1 is replaced by the chosen column unless the
                        ' choice is Entidade, which keeps the report's own field 1. The direction
                        ' then goes to field 0 when the choice is CodConta_, otherwise to field 1.
                        ' Example: Campo = Nome_ with a descending Ordem makes field 1 Nome_
                        ' descending and leaves field 0 as designed. Campo = CodConta_ also
                        ' rewrites field 1, but the direction lands on field 0.
                        If OrdImprimir.Campo <> "Entidade" Then

                            ' Table and field are looked up by the names in OrdImprimir; any
                            ' exception from this lookup is handled by the Catch below, which
                            ' stops the output.
                            .DataDefinition.SortFields(1).Field = Rel.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)

                        End If

                        'Campo a ordenar: Nome_ ou código
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodConta_", 0, 1)).SortDirection = OrdImprimir.Ordem
                        'Ordem a aplicar: Ascendente , Descendente 

                    End If

                    ' FixString runs before the line-break rewrite, so the quotes that the rewrite
                    ' inserts are not passed through it.
                    cfl = Funções.FixString(Filtro)
                    ' The filter ends up inside a single-quoted Crystal string. Each carriage
                    ' return therefore becomes a closing quote, a concatenated Chr(10) and a
                    ' reopening quote, and line feeds are dropped so a CR-LF pair gives one break.
                    ' Example: A, CR, LF, B becomes A' + Chr(10) + 'B, which once wrapped reads
                    ' 'A' + Chr(10) + 'B'.
                    cfl = Replace(cfl, vbCr, "' + Chr(10) + '")
                    cfl = Replace(cfl, vbLf, "")

                    ' Each formula field whose name matches a branch gets a Crystal string literal
                    ' in single quotes; fields that match no branch keep the text designed in the
                    ' report. Captions come from LoadImpString by key, while company name,
                    ' description and language go through FixString before quoting.
                    For Each fld As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If fld.Name = "res_tit" Then
                            fld.Text = "'" & Funções.LoadImpString("F0732") & "'"
                        ElseIf fld.Name = "ExiRodEmp" Then
                            fld.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf fld.Name = "res_filtro" Then
                            fld.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf fld.Name = "res_filtroimp" Then
                            fld.Text = "'" & cfl & "'"
                        ElseIf fld.Name = "res_texto" Then
                            ' The colon sits inside the literal so the caption prints with a
                            ' trailing colon; the two total captions do the same.
                            fld.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf fld.Name = "res_textoimp" Then
                            fld.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf fld.Name = "idioma" Then
                            fld.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf fld.Name = "moeda" Then
                            ' Local is chosen only when MoedaLocal is non-empty and differs from
                            ' MoedaGlobal; an empty MoedaLocal, or one equal to MoedaGlobal, gives
                            ' Global.
                            fld.Text = "'" & If(MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"
                        ElseIf fld.Name = "res_grupo" Then
                            fld.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf fld.Name = "grupo1" Then
                            ' grupo1 receives the grouping field's name as text, not a value; it
                            ' matches the CodConta_ used in the selection clause and in the
                            ' sort-direction choice.
                            fld.Text = "'CodConta_'"

                        ElseIf fld.Name = "res_data" Then
                            fld.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf fld.Name = "res_item" Then
                            fld.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf fld.Name = "res_reg" Then
                            fld.Text = "'" & Funções.LoadImpString("F0112") & "'"

                        ElseIf fld.Name = "res_doccst" Then
                            fld.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf fld.Name = "res_objecto" Then
                            ' AWW and AWWE use a different caption key from every other Produto
                            ' value.
                            fld.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf fld.Name = "res_cencusto" Then
                            fld.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf fld.Name = "res_rubrica" Then
                            fld.Text = "'" & Funções.LoadImpString("F0054") & "'"

                        ElseIf fld.Name = "res_quant" Then
                            fld.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf fld.Name = "res_valor" Then
                            fld.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf fld.Name = "res_total1" Then
                            fld.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf fld.Name = "res_total2" Then
                            fld.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                        ElseIf fld.Name = "res_ntk" Then
                            fld.Text = "'" & Funções.LoadImpString("F0020") & "'"


                        End If

                    Next

                End With

                ' The two check boxes are independent. With both checked the viewer opens first,
                ' and because ShowDialog is modal, printing starts only after it is closed. With
                ' neither checked, the report is prepared but not output.
                If ParaEcra.Checked Then
                    With f
                        .CRViewer.ReportSource = Rel
                        ' The window title uses LoadString with the same key that LoadImpString
                        ' used for the report title.
                        .Text = Funções.LoadString("F0732")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then

                    'Direccionar o documento para a impressora
                    ImprimirRelatório(Rel)

                End If

            Catch ex As Exception
                ' Any failure while filtering, sorting, filling fields, viewing or printing is
                ' shown here with its exception message, and control then passes to Finally.
                With New ObsaRen.Erro
                    .Produto = Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' In a single-line If, both statements after the colon belong to the Then part, so
                ' Close and Dispose run together. This happens only after the modal viewer has
                ' closed and printing has returned.
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try

        End If

    End Sub

#End Region ' Imprimir-ListDetRegAbastecimentoRubrica

#Region "Imprimir- ListDetRegArtigoArtigo"

    ''' <summary>
    ''' Same flow as the account listing, but the caller supplies the report name, and rows are
    ''' filtered and grouped by CodArtigo. It also fills res_ot and leaves res_reg untouched.
    ''' </summary>
    Public Sub ImprimirListDetRegArtigoArtigo(ReportName As String)
        'ListDetRegA2, Todos, 03-09-2009

        Dim cfl As String = String.Empty
        Dim f As New ImpRel
        Dim Rel As New ReportDocument

        CarregarRelatorio(ReportName, Rel)
        If Not (Rel Is Nothing) Then

            Try

                With Rel

                    ' Keeps only rows with a non-null, non-empty CodArtigo, again joined to
                    ' Condição by a leading AND.
                    .RecordSelectionFormula &= Condição & "AND (Not IsNull({Cadap.CodArtigo})) AND ({Cadap.CodArtigo} <> '') "

                    'Ordenação
                    If .DataDefinition.SortFields.Count >= 2 Then

                        ' Field 1 is replaced by the chosen column unless that column is Entidade;
                        ' the direction goes to field 0 only when the chosen column is CodArtigo.
                        If OrdImprimir.Campo <> "Entidade" Then

                            .DataDefinition.SortFields(1).Field = Rel.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)

                        End If

                        'Campo a ordenar: Nome_ ou código
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodArtigo", 0, 1)).SortDirection = OrdImprimir.Ordem
                        'Ordem a aplicar: Ascendente , Descendente 

                    End If

                    ' Same conversion as in the account listing: CR becomes a concatenated Chr(10)
                    ' inside the quoted literal, and LF is removed.
                    cfl = Funções.FixString(Filtro)
                    cfl = Replace(cfl, vbCr, "' + Chr(10) + '")
                    cfl = Replace(cfl, vbLf, "")

                    For Each fld As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If fld.Name = "res_tit" Then
                            fld.Text = "'" & Funções.LoadImpString("F2986") & "'"
                        ElseIf fld.Name = "ExiRodEmp" Then
                            fld.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf fld.Name = "res_filtro" Then
                            fld.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf fld.Name = "res_filtroimp" Then
                            fld.Text = "'" & cfl & "'"
                        ElseIf fld.Name = "res_texto" Then
                            fld.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf fld.Name = "res_textoimp" Then
                            fld.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf fld.Name = "idioma" Then
                            fld.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf fld.Name = "moeda" Then
                            fld.Text = "'" & If(MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"
                        ElseIf fld.Name = "res_grupo" Then
                            fld.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf fld.Name = "grupo1" Then
                            ' Names CodArtigo as the grouping field, consistent with the selection
                            ' clause and the sort-direction test.
                            fld.Text = "'CodArtigo'"

                        ElseIf fld.Name = "res_data" Then
                            fld.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf fld.Name = "res_item" Then
                            fld.Text = "'" & Funções.LoadImpString("F0102") & "'"

                        ElseIf fld.Name = "res_doccst" Then
                            fld.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf fld.Name = "res_ot" Then
                            ' res_ot is set only in the article and cost-centre listings.
                            fld.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf fld.Name = "res_objecto" Then
                            fld.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf fld.Name = "res_cencusto" Then
                            fld.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf fld.Name = "res_rubrica" Then
                            fld.Text = "'" & Funções.LoadImpString("F0054") & "'"

                        ElseIf fld.Name = "res_quant" Then
                            fld.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf fld.Name = "res_valor" Then
                            fld.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf fld.Name = "res_total1" Then
                            fld.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf fld.Name = "res_total2" Then
                            fld.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                        ElseIf fld.Name = "res_ntk" Then
                            fld.Text = "'" & Funções.LoadImpString("F0020") & "'"


                        End If

                    Next

                End With

                ' Viewer first, then printer, if both are checked; the shared report stays open
                ' until Finally.
                If ParaEcra.Checked Then
                    With f
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F2986")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then

                    'Direccionar o documento para a impressora
                    ImprimirRelatório(Rel)

                End If

            Catch ex As Exception
                ' Errors are reported the same way as in the account listing, then Finally
                ' disposes the report.
                With New ObsaRen.Erro
                    .Produto = Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try

        End If

    End Sub

#End Region ' Imprimir-ListDetRegArtigoArtigo

#Region "Imprimir- ListDetRegArtigoCenCusto"

    Public Sub ImprimirListDetRegArtigoCenCusto(ReportName As String)
        'ListDetRegA2, Todos, 03-09-2009

        Dim cfl As String = String.Empty
        Dim f As New ImpRel
        Dim Rel As New ReportDocument

        CarregarRelatorio(ReportName, Rel)
        If Not (Rel Is Nothing) Then

            Try

                With Rel

                    'todos os acertos ( movimentos na caixa cenCusto com entidade)
                    .RecordSelectionFormula &= Condição & _
                                               "AND ({Cadap.FlgTipEnt} = 'I') " & _
                                               "AND (Not IsNull({Cadap.CodCenCst})) AND ({Cadap.CodCenCst} <> '') "

                    'Ordenação
                    If .DataDefinition.SortFields.Count >= 2 Then

                        ' Field 1 is replaced by the chosen column unless it is Entidade; the
                        ' direction goes to field 0 only when the chosen column is CodCenCst,
                        ' otherwise to field 1.
                        If OrdImprimir.Campo <> "Entidade" Then

                            .DataDefinition.SortFields(1).Field = Rel.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)

                        End If

                        'Campo a ordenar: Nome_ ou código
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodCenCst", 0, 1)).SortDirection = OrdImprimir.Ordem
                        'Ordem a aplicar: Ascendente , Descendente 

                    End If

                    ' Line breaks in Filtro are converted exactly as in the other two listings.
                    cfl = Funções.FixString(Filtro)
                    cfl = Replace(cfl, vbCr, "' + Chr(10) + '")
                    cfl = Replace(cfl, vbLf, "")

                    For Each fld As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If fld.Name = "res_tit" Then
                            fld.Text = "'" & Funções.LoadImpString("F0733") & "'"
                        ElseIf fld.Name = "ExiRodEmp" Then
                            fld.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf fld.Name = "res_filtro" Then
                            fld.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf fld.Name = "res_filtroimp" Then
                            fld.Text = "'" & cfl & "'"
                        ElseIf fld.Name = "res_texto" Then
                            fld.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf fld.Name = "res_textoimp" Then
                            fld.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf fld.Name = "idioma" Then
                            fld.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf fld.Name = "moeda" Then
                            fld.Text = "'" & If(MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"
                        ElseIf fld.Name = "res_grupo" Then
                            fld.Text = "'" & Funções.LoadImpString("F0141") & "'"
                        ElseIf fld.Name = "grupo1" Then
                            ' CodCenCst is passed as the grouping field name, matching the
                            ' selection clause.
                            fld.Text = "'CodCenCst'"

                        ElseIf fld.Name = "res_data" Then
                            fld.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf fld.Name = "res_item" Then
                            fld.Text = "'" & Funções.LoadImpString("F0102") & "'"

                        ElseIf fld.Name = "res_doccst" Then
                            fld.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf fld.Name = "res_ot" Then
                            fld.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf fld.Name = "res_objecto" Then
                            fld.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf fld.Name = "res_cencusto" Then
                            fld.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf fld.Name = "res_rubrica" Then
                            fld.Text = "'" & Funções.LoadImpString("F0054") & "'"

                        ElseIf fld.Name = "res_quant" Then
                            fld.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf fld.Name = "res_valor" Then
                            fld.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf fld.Name = "res_total1" Then
                            fld.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf fld.Name = "res_total2" Then
                            fld.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                        ElseIf fld.Name = "res_ntk" Then
                            fld.Text = "'" & Funções.LoadImpString("F0020") & "'"


                        End If

                    Next

                End With

                ' The viewer title and the report title come from the same key, through LoadString
                ' and LoadImpString respectively.
                If ParaEcra.Checked Then
                    With f
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F0733")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then

                    'Direccionar o documento para a impressora
                    ImprimirRelatório(Rel)

                End If

            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' The report is closed and disposed whether output succeeded or an error dialog
                ' was shown.
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try

        End If

    End Sub

#End Region ' Imprimir-ListDetRegArtigoCenCusto

End Class
