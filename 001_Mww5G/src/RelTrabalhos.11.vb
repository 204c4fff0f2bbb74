' Builds four cost reports on this form and sends each to the screen, the printer or both. Each
' method loads a Crystal Reports template through Main.CarregarRelatorio and narrows its record
' selection to the rows tagged with CodIntRelCustos. It then fills the template's formula fields
' with localized captions, the filter and description text, a grouping column name and the chart
' flag, and finally shows the report in an ImpRel viewer and/or prints it through
' Main.ImprimirRelatório. The methods share form state (CodIntRelCustos, FiltroRel, Descritivo,
' CBGrafico, ParaEcrã, ParaImpressora), so these must be set before a method is called.
Imports ObsaRen
Imports GalteTra
Imports CrystalDecisions.CrystalReports.Engine


Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cost report grouped by cost centre and work type, built from the RelCadapTipTrb template. It
    ''' sets fewer formulas than the methods using RelCadap (no idioma, column captions or second
    ''' chart title), and any formula it does not name keeps its template text.
    ''' </summary>
    Sub RelCustosCentroCustoTipoTrabalho()
        Dim TextoAux As String = String.Empty
        Dim ImpRel As New ImpRel
        ' When the reference is empty after loading, the whole Try block is skipped, so nothing is
        ' shown or printed and no error dialog appears, but ImpRel is still disposed at the end.
        Dim relatório As New ReportDocument

        Main.CarregarRelatorio("RelCadapTipTrb", relatório)

        If Not relatório Is Nothing Then
            Try
                ' The appended selection text starts with AND, so the template's existing
                ' selection formula must be non-empty for the combined formula to be valid.
                ' CodIntRelCustos is concatenated without quotes, so its text must form a value
                ' Crystal can compare with UltRegTrb.
                With relatório
                    'Formulas do report
                    .RecordSelectionFormula &= ("AND {RelCadap.UltRegTrb} = " & CodIntRelCustos)

                    ' Each formula field is matched by name, and every value assigned is written
                    ' as a Crystal string literal, which is why it is wrapped in single quotes.
                    For Each fmI As FormulaFieldDefinition In .DataDefinition.FormulaFields

                        Select Case fmI.Name
                            Case "res_tit"
                                fmI.Text = "'" & Funções.LoadImpString("F0577") & ": " & Funções.LoadImpString("F0082") & " " _
                                                           & Funções.LoadImpString("F0220") & " / " & Funções.LoadString("F0276") & "'"
                            Case "ExiRodEmp"
                                fmI.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                fmI.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                ' Line breaks in the filter text become Crystal concatenations.
                                ' For example, A CR LF B becomes A' + Chr(10) + ' LF B after the
                                ' first Replace, and A' + Chr(10) + 'B after the second. Wrapped
                                ' in quotes, this is a formula that yields A, a line feed, then B.
                                ' The inserted Chr(10) is literal text, so the second Replace does
                                ' not touch it, but a lone LF without a CR is simply dropped.
                                TextoAux = Funções.FixString(FiltroRel)
                                TextoAux = Replace(TextoAux, Chr(13), "' + Chr(10) + '")
                                TextoAux = Replace(TextoAux, Chr(10), "")
                                fmI.Text = "'" & TextoAux & "'"
                            Case "res_texto"
                                ' The colon is placed inside the closing quote, so it becomes part
                                ' of the caption.
                                fmI.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                fmI.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "grupo"
                                ' grupo receives the column name as text, not as a field
                                ' reference. This name is what distinguishes the grouping in each
                                ' method.
                                fmI.Text = "'CodCenCst'"
                            Case "res_graf1"
                                fmI.Text = "'" & Funções.LoadImpString("F0220") & " / " & Funções.LoadString("F0276") & "'"
                            Case "grafico"
                                ' grafico is the string 'True' or 'False', not a Crystal Boolean,
                                ' so the template has to compare it as text.
                                fmI.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                            Case "res_ntk"
                                fmI.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With

                ' The two output checkboxes are tested independently, so one run can both show and
                ' print. ShowDialog blocks until the viewer is closed, so printing happens only
                ' after that.
                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = relatório
                        ' The window caption uses LoadString with the same keys that the report
                        ' title loads through LoadImpString.
                        .Text = Funções.LoadString("F0577") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0220") & " / " & Funções.LoadString("F0276")
                        .ShowDialog()
                    End With
                End If

                ' If neither checkbox is checked, the formulas are still set, but the report is
                ' neither shown nor printed.
                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(relatório)
                End If

            Catch ex As Exception
                ' Any exception from setting formulas, viewing or printing is shown in an Erro
                ' dialog with its message and not rethrown, so the method still runs Finally and
                ' disposes ImpRel.
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With

            Finally
                ' A single-line If applies to every statement after Then, so Close and Dispose
                ' both run only when the document exists. This happens after the viewer dialog has
                ' closed.
                If relatório IsNot Nothing Then relatório.Close() : relatório.Dispose()
            End Try

        End If
        ' This is outside the Try, so the viewer form is disposed even when it was never shown or
        ' the document was empty.
        ImpRel.Dispose()
    End Sub

    ''' <summary>
    ''' Cost report grouped by client. It uses the shared RelCadap template and, unlike the
    ''' cost-centre report, also sets the language, the entity, material, article, service and total
    ''' column captions, and a second chart title.
    ''' </summary>
    Sub RelCustosCliente()
        Dim TextoAux As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim relatório As New ReportDocument

        ' The same RelCadap template serves the client, object and OT reports. Only the grupo
        ' value and the entity and title captions differ between them.
        Main.CarregarRelatorio("RelCadap", relatório)

        If Not relatório Is Nothing Then
            Try
                With relatório
                    'Formulas do report
                    .RecordSelectionFormula &= ("AND {RelCadap.UltRegTrb} = " & CodIntRelCustos)

                    For Each fmI As FormulaFieldDefinition In .DataDefinition.FormulaFields

                        Select Case fmI.Name
                            Case "res_tit"
                                fmI.Text = "'" & Funções.LoadImpString("F0577") & ": " & Funções.LoadImpString("F0082") & " " _
                                                           & Funções.LoadImpString("F0221") & "'"
                            Case "ExiRodEmp"
                                fmI.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                fmI.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                TextoAux = Funções.FixString(FiltroRel)
                                TextoAux = Replace(TextoAux, Chr(13), "' + Chr(10) + '")
                                TextoAux = Replace(TextoAux, Chr(10), "")
                                fmI.Text = "'" & TextoAux & "'"
                            Case "res_texto"
                                fmI.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                fmI.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                ' idioma passes Propriedades.Idioma to the template as text.
                                fmI.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "grupo"
                                ' CodCliNte is the grouping column for this report.
                                fmI.Text = "'CodCliNte'"
                            Case "res_entidade"
                                fmI.Text = "'" & Funções.LoadImpString("F0053") & "'"
                            Case "res_mab"
                                fmI.Text = "'" & Funções.LoadImpString("F0044") & "'"
                            Case "res_art"
                                fmI.Text = "'" & Funções.LoadImpString("F0431") & "'"
                            Case "res_srv"
                                fmI.Text = "'" & Funções.LoadImpString("F0674") & "'"
                            Case "res_total"
                                fmI.Text = "'" & Funções.LoadImpString("F0100") & "'"
                            Case "res_graf1"
                                ' The first chart title pairs key F0577 with the entity caption
                                ' F0053 used for res_entidade.
                                fmI.Text = "'" & Funções.LoadImpString("F0577") & " / " & Funções.LoadImpString("F0053") & "'"
                            Case "res_graf2"
                                fmI.Text = "'" & Funções.LoadImpString("F0577") & " / " & Funções.LoadImpString("F0044") & " - " _
                                                           & Funções.LoadString("F0431") & " - " & Funções.LoadImpString("F0674") & "'"
                            Case "grafico"
                                fmI.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                            Case "res_ntk"
                                fmI.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With

                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = relatório
                        .Text = Funções.LoadString("F0577") & ": " & Funções.LoadString("F0082") & " " _
                                            & Funções.LoadString("F0221")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(relatório)
                End If

            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With

            Finally
                If relatório IsNot Nothing Then relatório.Close() : relatório.Dispose()
            End Try

        End If
        ImpRel.Dispose()
    End Sub

    ''' <summary>
    ''' Cost report grouped by object. Three captions depend on the product: when Principal.Produto
    ''' is AWW or AWWE, the title key is F1520 and the entity key is F0617, and for any other
    ''' product they are F0196 and F0051. For example, with product AWWE the title is built from
    ''' F0577, F0082 and F1520.
    ''' </summary>
    Sub RelCustosObjecto()
        Dim TextoAux As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim relatório As New ReportDocument

        Main.CarregarRelatorio("RelCadap", relatório)

        If Not relatório Is Nothing Then
            Try
                With relatório
                    'Formulas do report
                    .RecordSelectionFormula &= ("AND {RelCadap.UltRegTrb} = " & CodIntRelCustos)

                    For Each fmI As FormulaFieldDefinition In .DataDefinition.FormulaFields

                        Select Case fmI.Name
                            Case "res_tit"
                                ' The product test here must match the one used for the window
                                ' caption and the entity captions below, or the title and columns
                                ' would name different entity kinds.
                                fmI.Text = "'" & Funções.LoadImpString("F0577") & ": " & Funções.LoadImpString("F0082") & " " _
                                                & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")) & "'"
                            Case "ExiRodEmp"
                                fmI.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                fmI.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                TextoAux = Funções.FixString(FiltroRel)
                                TextoAux = Replace(TextoAux, Chr(13), "' + Chr(10) + '")
                                TextoAux = Replace(TextoAux, Chr(10), "")
                                fmI.Text = "'" & TextoAux & "'"
                            Case "res_texto"
                                fmI.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                fmI.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                fmI.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "grupo"
                                ' CodObjeto is the grouping column for this report.
                                fmI.Text = "'CodObjeto'"
                            Case "res_entidade"
                                ' This uses the same product test as the title, so the entity
                                ' column and the first chart title always agree with each other.
                                fmI.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                            Case "res_mab"
                                fmI.Text = "'" & Funções.LoadImpString("F0044") & "'"
                            Case "res_art"
                                fmI.Text = "'" & Funções.LoadImpString("F0431") & "'"
                            Case "res_srv"
                                fmI.Text = "'" & Funções.LoadImpString("F0674") & "'"
                            Case "res_total"
                                fmI.Text = "'" & Funções.LoadImpString("F0100") & "'"
                            Case "res_graf1"
                                fmI.Text = "'" & Funções.LoadImpString("F0577") & " / " & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                            Case "res_graf2"
                                fmI.Text = "'" & Funções.LoadImpString("F0577") & " / " & Funções.LoadImpString("F0044") & " - " _
                                                           & Funções.LoadImpString("F0431") & " - " & Funções.LoadImpString("F0674") & "'"
                            Case "grafico"
                                fmI.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                            Case "res_ntk"
                                fmI.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With

                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = relatório
                        ' The window caption repeats the product choice of F1520 or F0196.
                        .Text = Funções.LoadString("F0577") & ": " & Funções.LoadString("F0082") & " " _
                                            & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196"))
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(relatório)
                End If

            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With

            Finally
                ' The document is released here as in the other reports, after any viewing and
                ' printing have finished.
                If relatório IsNot Nothing Then relatório.Close() : relatório.Dispose()
            End Try

        End If
        ImpRel.Dispose()
    End Sub

    ''' <summary>
    ''' Cost report grouped by OT (CodOrdClb), using RelCadap with the entity caption key F0973 for
    ''' both the entity column and the first chart title.
    ''' </summary>
    Sub RelCustosOT()
        Dim TextoAux As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim relatório As New ReportDocument

        ' The same RelCadap template and the same CodIntRelCustos selection are used as in the
        ' client and object reports.
        Main.CarregarRelatorio("RelCadap", relatório)

        If Not relatório Is Nothing Then
            Try
                With relatório
                    'Formulas do report
                    .RecordSelectionFormula &= ("AND {RelCadap.UltRegTrb} = " & CodIntRelCustos)

                    For Each fmI As FormulaFieldDefinition In .DataDefinition.FormulaFields

                        Select Case fmI.Name
                            Case "res_tit"
                                fmI.Text = "'" & Funções.LoadImpString("F0577") & ": " & Funções.LoadImpString("F0082") & " " _
                                                           & Funções.LoadImpString("F0432") & "'"
                            Case "ExiRodEmp"
                                fmI.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                fmI.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                TextoAux = Funções.FixString(FiltroRel)
                                TextoAux = Replace(TextoAux, Chr(13), "' + Chr(10) + '")
                                TextoAux = Replace(TextoAux, Chr(10), "")
                                fmI.Text = "'" & TextoAux & "'"
                            Case "res_texto"
                                fmI.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                fmI.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                fmI.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "grupo"
                                ' CodOrdClb is the grouping column for this report.
                                fmI.Text = "'CodOrdClb'"
                            Case "res_entidade"
                                ' F0973 is reused below in res_graf1, so the entity column and the
                                ' chart title stay consistent.
                                fmI.Text = "'" & Funções.LoadImpString("F0973") & "'"
                            Case "res_mab"
                                fmI.Text = "'" & Funções.LoadImpString("F0044") & "'"
                            Case "res_art"
                                fmI.Text = "'" & Funções.LoadImpString("F0431") & "'"
                            Case "res_srv"
                                fmI.Text = "'" & Funções.LoadImpString("F0674") & "'"
                            Case "res_total"
                                fmI.Text = "'" & Funções.LoadImpString("F0100") & "'"
                            Case "res_graf1"
                                fmI.Text = "'" & Funções.LoadImpString("F0577") & " / " & Funções.LoadImpString("F0973") & "'"
                            Case "res_graf2"
                                fmI.Text = "'" & Funções.LoadImpString("F0577") & " / " & Funções.LoadImpString("F0044") & " - " _
                                                           & Funções.LoadImpString("F0431") & " - " & Funções.LoadImpString("F0674") & "'"
                            Case "grafico"
                                fmI.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                            Case "res_ntk"
                                fmI.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With

                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = relatório
                        ' The window caption ends with key F0432, matching the report title set in
                        ' res_tit.
                        .Text = Funções.LoadString("F0577") & ": " & Funções.LoadString("F0082") & " " _
                                            & Funções.LoadString("F0432")
                        .ShowDialog()
                    End With
                End If

                ' Printing uses the already filled document, so it carries the same formulas as
                ' the viewer.
                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(relatório)
                End If

            Catch ex As Exception
                ' Error handling matches the other reports: the message is shown with the current
                ' product, and execution continues.
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With

            Finally
                ' Closing and disposing happen only once here, whether the output succeeded or
                ' raised an error.
                If relatório IsNot Nothing Then relatório.Close() : relatório.Dispose()
            End Try

        End If
        ' ImpRel is created for every call, even when only printing, and is disposed here in every
        ' case.
        ImpRel.Dispose()
    End Sub

End Class
