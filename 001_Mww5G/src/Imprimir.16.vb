' Builds and outputs five Crystal Reports from the form's current selection. Every method follows
' the same path. It creates a viewer form and a ReportDocument, loads a named report through
' Main.CarregarRelatorio, appends the prepared selection condition, may rewrite the second sort
' field, and fills formula fields with quoted localized labels and filter text. Output goes to a
' modal viewer, to Main.ImprimirRelatório, or to both, depending on ParaEcrã and ParaImpressora.
' Condição, Condição1, Filtro, Filtro1, Descritivo and OrdImprimir must be set before a method is
' called. Whenever the loaded document is present, each method closes and disposes it and its
' viewer in a Finally block.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

#Region "Crystal Reports"

    ''' <summary>
    ''' Loads the "FCencusto" report, narrows it with Condição and sets its label formulas. Unlike
    ''' the other methods, it changes no sort field and writes no filter text.
    ''' </summary>
    Public Sub ImprimirFiltroCentrosCusto()
        ' The viewer form is created up front so the Finally block can dispose it whether or not
        ' it was ever shown.
        Dim ImpRel As New ImpRel
        Dim rd As New ReportDocument

        Call Main.CarregarRelatorio("FCencusto", rd)

        ' Everything below runs only when rd still refers to a document after loading. Otherwise
        ' the method returns quietly, without any error dialog.
        If rd IsNot Nothing Then
            Try
                With rd
                    ' Condição is appended with no separator, so it must already hold any operator
                    ' needed to join the report's designed formula. An empty Condição leaves the
                    ' formula unchanged.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição
                    ' Each formula field is matched by exact, case-sensitive name, and fields not
                    ' listed keep their designed text. Every value is wrapped in single quotes so
                    ' Crystal reads it as a string literal.
                    For Each objFormulaFieldDefinition As FormulaFieldDefinition In rd.DataDefinition.FormulaFields
                        If objFormulaFieldDefinition.Name = "res_tit" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0220") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "ExiRodEmp" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_texto" Then
                            ' The colon sits inside the quotes, so the label prints as its text
                            ' followed by a colon.
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf objFormulaFieldDefinition.Name = "res_textoimp" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf objFormulaFieldDefinition.Name = "idioma" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_cod" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0220") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_ntk" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next objFormulaFieldDefinition

                    ' The two checks are independent. With both boxes ticked, the modal viewer is
                    ' shown first and printing starts only after it closes. With neither ticked,
                    ' the report is prepared and then discarded.
                    If ParaEcrã.Checked Then
                        With ImpRel
                            .CRViewer.ReportSource = rd
                            .Text = Funções.LoadString("F0220")
                            .ShowDialog()
                        End With
                    End If
                    ' Printing receives the fully configured document before the Finally block
                    ' closes it.
                    If ParaImpressora.Checked Then
                        Call Main.ImprimirRelatório(rd)
                    End If
                End With
            Catch ex As Exception
                ' Any failure while configuring, showing or printing is shown here with the
                ' exception message and then swallowed, so the caller is never told that output
                ' failed.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' On a single-line If, the colon keeps both Close and Dispose under the condition.
                ' This runs after success and after the error dialog alike.
                If rd IsNot Nothing Then rd.Close() : rd.Dispose()
                ' The viewer is disposed even when it was never shown.
                ImpRel.Dispose()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Loads the "ForArt" report, applies Condição and the chosen ordering, and fills the label
    ''' formulas, including a printable copy of Filtro.
    ''' </summary>
    Public Sub ImprimirFornecedoresArtigo()
        Dim TextoFiltro As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim rd As New ReportDocument

        Call Main.CarregarRelatorio("ForArt", rd)

        If rd IsNot Nothing Then
            Try
                With rd
                    With .DataDefinition
                        ' Inside the nested With, this line reads and writes the data definition's
                        ' selection formula rather than the document's own property.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condição
                        ' SortFields(1) is the second sort field, so ordering is changed only when
                        ' the report defines at least two. With fewer, OrdImprimir is ignored.
                        If .SortFields.Count >= 2 Then
                            ' When the chosen column is CodArtigo, the designed second sort field
                            ' is kept and only its direction changes. Any other column is looked
                            ' up by name, so OrdImprimir.Tabela and Campo must name a table and
                            ' field present in the report's database.
                            If OrdImprimir.Campo <> "CodArtigo" Then
                                .SortFields(1).Field = rd.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                            End If
                            .SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    ' This loop runs after the sort setup, though neither step depends on the
                    ' other.
                    For Each objFormulaFieldDefinition As FormulaFieldDefinition In rd.DataDefinition.FormulaFields
                        If objFormulaFieldDefinition.Name = "res_tit" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2182") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "ExiRodEmp" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_filtro" Then
                            ' The filter text is built here but written only by the res_filtroimp
                            ' branch below. It reaches the report only if res_filtro comes before
                            ' res_filtroimp in the field list; otherwise res_filtroimp receives an
                            ' empty quoted string.
                            TextoFiltro = Funções.FixString(Filtro)
                            ' Turns line breaks into Crystal concatenation. A Filtro of A, CR LF,
                            ' B becomes A' + Chr(10) + 'B, and once wrapped in the outer quotes
                            ' the formula 'A' + Chr(10) + 'B' prints two lines. A bare LF with no
                            ' CR is simply removed, joining its lines.
                            TextoFiltro = Replace(TextoFiltro, Chr(13), "' + Chr(10) + '")
                            TextoFiltro = Replace(TextoFiltro, Chr(10), "")
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_filtroimp" Then
                            objFormulaFieldDefinition.Text = "'" & TextoFiltro & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_texto" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf objFormulaFieldDefinition.Name = "res_textoimp" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf objFormulaFieldDefinition.Name = "idioma" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_armazem" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F1943") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_cod" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_dsc" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0294") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_codart" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2183") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_ultcompra" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2184") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_ultpreco" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2185") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_prazo" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2186") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_ntk" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next objFormulaFieldDefinition
                End With

                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = rd
                        .Text = Funções.LoadString("F2182")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    Call Main.ImprimirRelatório(rd)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If rd IsNot Nothing Then rd.Close() : rd.Dispose()
                ImpRel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads the "Leituras1" report. It applies Condição to the main report and Condição1 to its
    ''' "Leituras" subreport, then sets the record-count formula inside that subreport.
    ''' </summary>
    Public Sub ImprimirGraficoLeiturasIndividual()
        Dim TextoFiltro As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim rd As New ReportDocument

        Call Main.CarregarRelatorio("Leituras1", rd)

        If rd IsNot Nothing Then
            Try
                With rd
                    ' Condição filters the main report only; Condição1 is kept for the subreport
                    ' handled below.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição

                    ' Same ordering rule as the "ForArt" report, except that CodObjeto is the
                    ' column that keeps the designed sort field.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo <> "CodObjeto" Then
                            .DataDefinition.SortFields(1).Field = rd.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If

                    For Each objFormulaFieldDefinition As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If objFormulaFieldDefinition.Name = "res_tit" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2410") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "ExiRodEmp" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_filtro" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_filtroimp" Then
                            ' Filtro and Filtro1 are joined with Environment.NewLine before
                            ' conversion, so the CR LF between them becomes a printed line break.
                            ' Because the text is computed and written in the same branch, field
                            ' order does not matter here.
                            TextoFiltro = Funções.FixString(Filtro & System.Environment.NewLine & Filtro1)
                            TextoFiltro = Replace(TextoFiltro, Chr(13), "' + Chr(10) + '")
                            TextoFiltro = Replace(TextoFiltro, Chr(10), "")
                            objFormulaFieldDefinition.Text = "'" & TextoFiltro & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_texto" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf objFormulaFieldDefinition.Name = "res_textoimp" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_vlrleitur" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2445") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_datleitur" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2446") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_min" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2406") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_refalm01" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F5096") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_dataprev" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2364") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_refalm02" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F5097") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_max" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2407") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_ntk" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next objFormulaFieldDefinition

                    ' Only a subreport named exactly "Leituras" is changed, and in this method
                    ' Condição1 never reaches the main report.
                    For Each rptDoc2 As ReportDocument In .Subreports
                        If rptDoc2.Name = "Leituras" Then
                            rptDoc2.RecordSelectionFormula = rptDoc2.RecordSelectionFormula & Condição1
                            For Each objFormulaFieldDefinition As FormulaFieldDefinition In rptDoc2.DataDefinition.FormulaFields
                                If objFormulaFieldDefinition.Name = "nreg" Then
                                    ' nreg receives the quoted text '2' when
                                    ' PontosLeitura.NRegistos is Nothing or empty, and '10' for
                                    ' any other value such as "5". It is a string literal, not a
                                    ' number.
                                    objFormulaFieldDefinition.Text = If(String.IsNullOrEmpty(PontosLeitura.NRegistos), "'2'", "'10'")
                                End If
                            Next
                        End If
                    Next rptDoc2
                End With

                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = rd
                        .Text = Funções.LoadString("F2410")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    Call Main.ImprimirRelatório(rd)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If rd IsNot Nothing Then rd.Close() : rd.Dispose()
                ImpRel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads the shared "Leituras2" report grouped by CodObjeto. It differs from
    ''' ImprimirGraficoLeiturasParametro only in the title suffix and the grupo value.
    ''' </summary>
    Public Sub ImprimirGraficoLeiturasObjecto()
        Dim TextoFiltro As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim rd As New ReportDocument

        Call Main.CarregarRelatorio("Leituras2", rd)

        If rd IsNot Nothing Then
            Try
                With rd
                    ' Both conditions go on the main report, concatenated directly, so Condição1
                    ' must begin with whatever joins it to Condição.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição & Condição1
                    For Each objFormulaFieldDefinition As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If objFormulaFieldDefinition.Name = "res_tit" Then
                            ' The title suffix key depends on the product: "F0617" when
                            ' Principal.Produto is "AWW" or "AWWE", and "F0051" otherwise. The
                            ' viewer caption repeats the same choice through LoadString.
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2410") & " - " & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf objFormulaFieldDefinition.Name = "ExiRodEmp" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_filtro" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_filtroimp" Then
                            TextoFiltro = Funções.FixString(Filtro & System.Environment.NewLine & Filtro1)
                            TextoFiltro = Replace(TextoFiltro, Chr(13), "' + Chr(10) + '")
                            TextoFiltro = Replace(TextoFiltro, Chr(10), "")
                            objFormulaFieldDefinition.Text = "'" & TextoFiltro & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_texto" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf objFormulaFieldDefinition.Name = "res_textoimp" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf objFormulaFieldDefinition.Name = "grupo" Then
                            ' grupo holds a field name as the string literal 'CodObjeto', the only
                            ' difference in data setup from the parameter variant.
                            objFormulaFieldDefinition.Text = "'" & "CodObjeto" & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_ntk" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "nreg" Then
                            ' Here nreg is set among the main report's formulas, using the same
                            ' '2' or '10' rule that ImprimirGraficoLeiturasIndividual applies
                            ' inside its subreport.
                            objFormulaFieldDefinition.Text = If(String.IsNullOrEmpty(PontosLeitura.NRegistos), "'2'", "'10'")
                        End If
                    Next objFormulaFieldDefinition
                End With

                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = rd
                        .Text = Funções.LoadString("F2410") & " - " & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    Call Main.ImprimirRelatório(rd)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If rd IsNot Nothing Then rd.Close() : rd.Dispose()
                ImpRel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow as ImprimirGraficoLeiturasObjecto on the same "Leituras2" report, with a fixed
    ''' "F1234" title suffix and grupo set to CodPonto_.
    ''' </summary>
    Public Sub ImprimirGraficoLeiturasParametro()
        Dim TextoFiltro As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim rd As New ReportDocument

        Call Main.CarregarRelatorio("Leituras2", rd)

        If rd IsNot Nothing Then
            Try
                With rd
                    ' Same direct concatenation of Condição and Condição1 as the object variant,
                    ' so the same joining rule applies.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição & Condição1

                    For Each objFormulaFieldDefinition As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If objFormulaFieldDefinition.Name = "res_tit" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2410") & " - " & Funções.LoadImpString("F1234") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "ExiRodEmp" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_filtro" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_filtroimp" Then
                            TextoFiltro = Funções.FixString(Filtro & System.Environment.NewLine & Filtro1)
                            TextoFiltro = Replace(TextoFiltro, Chr(13), "' + Chr(10) + '")
                            TextoFiltro = Replace(TextoFiltro, Chr(10), "")
                            objFormulaFieldDefinition.Text = "'" & TextoFiltro & "'"
                        ElseIf objFormulaFieldDefinition.Name = "res_texto" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf objFormulaFieldDefinition.Name = "res_textoimp" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf objFormulaFieldDefinition.Name = "grupo" Then
                            ' The value is the literal 'CodPonto_', trailing underscore included.
                            ' Changing it changes what the report's grupo formula returns.
                            objFormulaFieldDefinition.Text = "'CodPonto_'"
                        ElseIf objFormulaFieldDefinition.Name = "res_ntk" Then
                            objFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        ElseIf objFormulaFieldDefinition.Name = "nreg" Then
                            objFormulaFieldDefinition.Text = If(String.IsNullOrEmpty(PontosLeitura.NRegistos), "'2'", "'10'")
                        End If
                    Next objFormulaFieldDefinition
                End With

                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = rd
                        ' The caption uses LoadString while the printed title uses LoadImpString
                        ' with the same keys, so the two texts come through different functions.
                        .Text = Funções.LoadString("F2410") & " - " & Funções.LoadString("F1234")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    Call Main.ImprimirRelatório(rd)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If rd IsNot Nothing Then rd.Close() : rd.Dispose()
                ImpRel.Dispose()
            End Try
        End If
    End Sub
#End Region
End Class
