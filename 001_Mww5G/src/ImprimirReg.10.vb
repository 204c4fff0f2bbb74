' Builds and outputs three variants of the same "RegA2" Crystal report, each keeping only Cadap
' records whose document-cost, object or operator code is filled in. Each method loads a fresh
' ReportDocument through CarregarRelatorio, extends its record selection with the form's Condição
' plus a not-null, not-empty test, adjusts sorting from OrdImprimir, and fills the layout's
' formula fields with quoted labels, the filter summary, company name, language and currency mode.
' The form state read here (Condição, Filtro, Descritivo, OrdImprimir, Produto, MoedaLocal,
' MoedaGlobal and the ParaEcra and ParaImpressora check boxes) has to be set before a method is
' called. Once the Try block is entered, the report is previewed, printed or both, errors go to an
' error dialog, and the document is closed and disposed in the Finally block.
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

#Region "Regular Abastecimentos"
    ''' <summary>
    ''' Lists Cadap records carrying a document-cost code, with grupo1 set to CodGastos; sort
    ''' direction goes to index 0 only when ordering by CodDocCst.
    ''' </summary>
    Public Sub ImprimirListDetRegAbastecimentoDocCusto()
        Dim ImpFiltro As String = String.Empty
        ' The viewer form is created up front but only shown when ParaEcra is checked.
        Dim Report As New ImpRel
        Dim RepLocal As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' When CarregarRelatorio leaves RepLocal as Nothing, the method returns before the Try, so
        ' no error dialog appears and nothing is disposed here.
        CarregarRelatorio("RegA2", RepLocal)
        If RepLocal Is Nothing Then Exit Sub

        Try
            ' The selection formula is appended to, not replaced, so a formula stored in the
            ' layout stays in force; Condição is joined directly to "AND" with no separator, so it
            ' must end in a space or closing bracket for the combined text to parse.
            With RepLocal
                'Colocar os valores do Documento
                ' Tabela Principal -> Cadap
                .RecordSelectionFormula &= Condição & "AND (Not IsNull({Cadap.CodDocCst})) AND ({Cadap.CodDocCst} <> '') "
                ' The sort rewrite needs at least two sort fields in the layout; with fewer, the
                ' stored order is used and OrdImprimir is ignored.
                If .DataDefinition.SortFields.Count >= 2 Then
                    'Ordem de impressão
                    If OrdImprimir.Campo <> "Entidade" Then
                        ' Replaces the field at index 1 with the one OrdImprimir names in the
                        ' table it names; ordering by "Entidade" keeps the layout's own field at
                        ' index 1 and only changes its direction.
                        .DataDefinition.SortFields.Item(1).Field = RepLocal.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                    End If
                    ' Campo "CodDocCst" puts the direction on index 0, while index 1, just
                    ' rewritten to that same field, keeps its stored direction; any other Campo
                    ' gets the direction on index 1, the field it was assigned.
                    .DataDefinition.SortFields.Item(If(OrdImprimir.Campo = "CodDocCst", 0, 1)).SortDirection = OrdImprimir.Ordem
                End If

                'Resumo do filtro
                ImpFiltro = Funções.FixString(Filtro)
                ' The summary ends up inside a single-quoted formula literal, so each carriage
                ' return becomes "' + Chr(10) + '", which closes the literal, adds a line feed and
                ' reopens it; "A" & vbCrLf & "B" becomes 'A' + Chr(10) + 'B' once wrapped below.
                ImpFiltro = Replace(ImpFiltro, vbCr, "' + Chr(10) + '")
                ' Dropping line feeds after the CR step makes a CR LF pair yield one break, while
                ' a lone LF with no CR vanishes and joins its two lines.
                ImpFiltro = Replace(ImpFiltro, vbLf, "")

                'Titulo
                Dim crFormulaFieldDefinitions As FormulaFieldDefinitions = .DataDefinition.FormulaFields
                Dim crFormulaFieldDefinition As FormulaFieldDefinition
                ' Each formula field is matched by name and given a string literal; fields not
                ' listed keep the layout's own text, and a listed name the layout lacks is simply
                ' never matched.
                For Each crFormulaFieldDefinition In crFormulaFieldDefinitions
                    If crFormulaFieldDefinition.Name = "res_tit" Then
                        ' Labels come from LoadImpString by code; this variant uses one fixed
                        ' title code, while the other two pick theirs by Produto.
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0730") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "ExiRodEmp" Then
                        ' Company name and description pass through FixString before being wrapped
                        ' in quotes, like the filter summary.
                        crFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"  ' Nome da Empresa
                    ElseIf crFormulaFieldDefinition.Name = "res_filtro" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0085") & "'"  ' Filtro
                    ElseIf crFormulaFieldDefinition.Name = "res_filtroimp" Then
                        ' ImpFiltro already contains the quote breaks built above, so these outer
                        ' quotes complete the concatenated expression.
                        crFormulaFieldDefinition.Text = "'" & ImpFiltro & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_texto" Then
                        ' The colon sits inside the literal, so the label prints followed by ":";
                        ' the two total labels below follow the same pattern.
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf crFormulaFieldDefinition.Name = "res_textoimp" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "idioma" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "moeda" Then
                        ' "Local" only when a local currency is set and differs from the global
                        ' one; an empty MoedaLocal, or one equal to MoedaGlobal, gives "Global".
                        crFormulaFieldDefinition.Text = "'" & If(MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_grupo" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0041") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "grupo1" Then
                        ' Receives the field name CodGastos itself as text, not a translated label
                        ' as the res_ fields do.
                        crFormulaFieldDefinition.Text = "'" & "CodGastos" & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_data" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0104") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_item" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0102") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_reg" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0112") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_doccst" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0069") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_objecto" Then
                        ' Produto "AWW" or "AWWE" selects an alternative code for the object
                        ' heading; every other Produto gets the default code.
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_cencusto" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0105") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_rubrica" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0054") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_quant" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0117") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_valor" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0103") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_total1" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                    ElseIf crFormulaFieldDefinition.Name = "res_total2" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf crFormulaFieldDefinition.Name = "res_ntk" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
            End With

            ' Screen and printer are independent: with both checked the report is previewed first
            ' and printed after the modal viewer closes; with neither, it is built and disposed
            ' without output.
            If ParaEcra.Checked Then
                With Report
                    .CRViewer.ReportSource = RepLocal
                    ' The caption is looked up through LoadString, a separate lookup from the
                    ' LoadImpString used for the report formulas.
                    .Text = Funções.LoadString("F0730")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then ImprimirRelatório(RepLocal)
        Catch ex As Exception
            ' Any failure while filling or outputting the report is shown in the Erro dialog with
            ' the exception message, and the method then returns normally without rethrowing.
            Dim ErroRel As New ObsaRen.Erro With {
                .Produto = Produto
            }
            ErroRel.CodErro.Text = ex.Message
            ErroRel.ShowDialog()
        Finally
            ' Runs only after the modal viewer has closed, so the document is not disposed while
            ' displayed; Close and Dispose share the line and both depend on the Nothing check.
            If RepLocal IsNot Nothing Then RepLocal.Close() : RepLocal.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the document-cost variant, but keeps records with an object code, sets grupo1
    ''' to CodObjeto and chooses title and group labels by Produto.
    ''' </summary>
    Public Sub ImprimirListDetRegAbastecimentoObjecto()
        Dim ImpFiltro As String = String.Empty
        Dim Report As New ImpRel

        Dim RepLocal As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' Loads the same "RegA2" layout; only selection, sort and labels distinguish this listing.
        CarregarRelatorio("RegA2", RepLocal)
        If RepLocal Is Nothing Then Exit Sub

        Try
            With RepLocal
                'Colocar os valores do Documento
                ' Tabela Principal -> Cadap
                .RecordSelectionFormula &= Condição & "AND (Not IsNull({Cadap.CodObjeto})) AND ({Cadap.CodObjeto} <> '') "
                If .DataDefinition.SortFields.Count >= 2 Then
                    'Ordem de impressão
                    If OrdImprimir.Campo <> "Entidade" Then
                        .DataDefinition.SortFields.Item(1).Field = RepLocal.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                    End If
                    ' Campo "CodObjeto" sends the direction to index 0; any other Campo applies it
                    ' to index 1.
                    .DataDefinition.SortFields.Item(If(OrdImprimir.Campo = "CodObjeto", 0, 1)).SortDirection = OrdImprimir.Ordem
                End If

                'Resumo do filtro
                ImpFiltro = Funções.FixString(Filtro)
                ImpFiltro = Replace(ImpFiltro, vbCr, "' + Chr(10) + '")
                ImpFiltro = Replace(ImpFiltro, vbLf, "")

                'Titulo
                Dim crFormulaFieldDefinitions As FormulaFieldDefinitions = .DataDefinition.FormulaFields
                Dim crFormulaFieldDefinition As FormulaFieldDefinition
                For Each crFormulaFieldDefinition In crFormulaFieldDefinitions
                    If crFormulaFieldDefinition.Name = "res_tit" Then
                        ' The title uses the same Produto test and code pair as the viewer caption
                        ' below, so the report heading and window title follow the same choice.
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F1565", "F0731")) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "ExiRodEmp" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"  ' Nome da Empresa
                    ElseIf crFormulaFieldDefinition.Name = "res_filtro" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0085") & "'"  ' Filtro
                    ElseIf crFormulaFieldDefinition.Name = "res_filtroimp" Then
                        crFormulaFieldDefinition.Text = "'" & ImpFiltro & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_texto" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf crFormulaFieldDefinition.Name = "res_textoimp" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "idioma" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "moeda" Then
                        crFormulaFieldDefinition.Text = "'" & If(MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_grupo" Then
                        ' res_grupo and res_objecto resolve to the same Produto-dependent code
                        ' here, since the grouping field is the object code.
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "grupo1" Then
                        ' Matches the field required to be non-empty in the selection above.
                        crFormulaFieldDefinition.Text = "'" & "CodObjeto" & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_data" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0104") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_item" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0102") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_reg" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0112") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_doccst" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0069") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_objecto" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_cencusto" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0105") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_rubrica" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0054") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_quant" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0117") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_valor" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0103") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_total1" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                    ElseIf crFormulaFieldDefinition.Name = "res_total2" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf crFormulaFieldDefinition.Name = "res_ntk" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
            End With

            If ParaEcra.Checked Then
                With Report
                    .CRViewer.ReportSource = RepLocal
                    ' Same Produto test and codes as res_tit, read through LoadString instead.
                    .Text = Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1565", "F0731"))
                    .ShowDialog()
                End With
            End If
            ' Prints the same document just previewed, so both outputs share the selection and
            ' labels set above.
            If ParaImpressora.Checked Then ImprimirRelatório(RepLocal)
        Catch ex As Exception
            Dim ErroRel As New ObsaRen.Erro With {
                .Produto = Produto
            }
            ErroRel.CodErro.Text = ex.Message
            ErroRel.ShowDialog()
        Finally
            ' Releases the document after preview and printing have finished, whichever of them
            ' ran.
            If RepLocal IsNot Nothing Then RepLocal.Close() : RepLocal.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Operator variant: keeps records with a CodFunCnr code and sets grupo1 to it, but unlike the
    ''' other two always sends the sort direction to index 1, even when ordering by CodFunCnr.
    ''' </summary>
    Public Sub ImprimirListDetRegAbastecimentoOperador()
        Dim ImpFiltro As String = String.Empty
        Dim Report As New ImpRel

        Dim RepLocal As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' A fresh document is loaded on each call, so formula changes from an earlier listing do
        ' not carry over.
        CarregarRelatorio("RegA2", RepLocal)
        If RepLocal Is Nothing Then Exit Sub

        Try
            With RepLocal
                'Colocar os valores do Documento
                ' Tabela Principal -> Cadap
                .RecordSelectionFormula &= Condição & "AND (Not IsNull({Cadap.CodFunCnr})) AND ({Cadap.CodFunCnr} <> '') "
                If .DataDefinition.SortFields.Count >= 2 Then
                    'Ordem de impressão
                    If OrdImprimir.Campo <> "Entidade" Then
                        .DataDefinition.SortFields.Item(1).Field = RepLocal.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                    End If
                    ' With no index-0 case, ordering by CodFunCnr changes only index 1, and index
                    ' 0 keeps the direction stored in the layout.
                    .DataDefinition.SortFields.Item(1).SortDirection = OrdImprimir.Ordem
                End If

                'Resumo do filtro
                ImpFiltro = Funções.FixString(Filtro)
                ImpFiltro = Replace(ImpFiltro, vbCr, "' + Chr(10) + '")
                ImpFiltro = Replace(ImpFiltro, vbLf, "")

                'Titulo
                Dim crFormulaFieldDefinitions As FormulaFieldDefinitions = .DataDefinition.FormulaFields
                Dim crFormulaFieldDefinition As FormulaFieldDefinition
                For Each crFormulaFieldDefinition In crFormulaFieldDefinitions
                    If crFormulaFieldDefinition.Name = "res_tit" Then
                        ' Title code chosen by Produto, with the same pair reused for the viewer
                        ' caption further down.
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F2777", "F2778")) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "ExiRodEmp" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"  ' Nome da Empresa
                    ElseIf crFormulaFieldDefinition.Name = "res_filtro" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0085") & "'"  ' Filtro
                    ElseIf crFormulaFieldDefinition.Name = "res_filtroimp" Then
                        crFormulaFieldDefinition.Text = "'" & ImpFiltro & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_texto" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf crFormulaFieldDefinition.Name = "res_textoimp" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "idioma" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "moeda" Then
                        crFormulaFieldDefinition.Text = "'" & If(MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_grupo" Then
                        ' The group heading also depends on Produto, but with its own code pair,
                        ' separate from the one used for the object heading.
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0115", "F0300")) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "grupo1" Then
                        ' Matches the field the selection above requires to be filled in.
                        crFormulaFieldDefinition.Text = "'" & "CodFunCnr" & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_data" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0104") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_item" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0102") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_reg" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0112") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_doccst" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0069") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_objecto" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_cencusto" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0105") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_rubrica" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0054") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_quant" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0117") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_valor" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0103") & "'"
                    ElseIf crFormulaFieldDefinition.Name = "res_total1" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                    ElseIf crFormulaFieldDefinition.Name = "res_total2" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf crFormulaFieldDefinition.Name = "res_ntk" Then
                        crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
            End With

            ' Previewing blocks in ShowDialog until the user closes the viewer; only then does the
            ' printer step run.
            If ParaEcra.Checked Then
                With Report
                    .CRViewer.ReportSource = RepLocal
                    .Text = Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2777", "F2778"))
                    .ShowDialog()
                End With
            End If
            ' Sends the already configured document to ImprimirRelatório, so printed and previewed
            ' output match.
            If ParaImpressora.Checked Then ImprimirRelatório(RepLocal)
        Catch ex As Exception
            Dim ErroRel As New ObsaRen.Erro With {
                .Produto = Produto
            }
            ErroRel.CodErro.Text = ex.Message
            ErroRel.ShowDialog()
        Finally
            ' Disposal follows both outputs; an exception raised before this point still reaches
            ' the Finally after its dialog closes.
            If RepLocal IsNot Nothing Then RepLocal.Close() : RepLocal.Dispose()
        End Try
    End Sub
#End Region


End Class
