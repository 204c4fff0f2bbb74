' Prints or previews four Crystal Reports documents from the printing form: a work-type listing
' and three stock-value listings. Each method loads a named report template through
' Main.CarregarRelatorio. The stock methods then append the form's Condição to the record
' selection formula. Each method fills the report's formula fields with quoted label text and form
' values. It then sends the report to the viewer dialog, the printer or both, following the
' ParaEcrã and ParaImpressora check boxes. Errors are shown in an ObsaRen.Erro dialog and not
' passed on, and the report and viewer form are released in a Finally block once output ends.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the work-type report. Unlike the stock reports, it adds no record selection condition
    ''' and no filter text, so it sets only labels, the company name, Descritivo and the language
    ''' value.
    ''' </summary>
    Public Sub ImprimirTiposTrabalho()
        Dim FormImprimir As New ImpRel
        Dim Relatório As New ReportDocument

        ' The template is chosen by the name passed here, and the report object is then tested for
        ' Nothing before any use. All later steps rely on the load having left a usable document.
        Main.CarregarRelatorio("TipTrabalho", Relatório)

        ' When the reference is Nothing, the method does nothing further: there is no output and
        ' no error dialog.
        If Not Relatório Is Nothing Then
            Try
                ' Formula fields are matched by exact name. A field in the template whose name is
                ' not listed below keeps the text it was designed with, and a listed name that the
                ' template lacks is simply never matched.
                Dim FormFields As FormulaFieldDefinitions = Relatório.DataDefinition.FormulaFields
                For Each Campo As FormulaFieldDefinition In FormFields
                    If Campo.Name = "res_tit" Then
                        ' Each formula field's text is itself a Crystal formula, so values are
                        ' wrapped in single quotes to make them string literals; a loaded label
                        ' Abc becomes the formula 'Abc'.
                        Campo.Text = "'" & Funções.LoadImpString("F0246") & "'"
                    ElseIf Campo.Name = "ExiRodEmp" Then
                        ' Values from properties and form text go through Funções.FixString before
                        ' quoting, while labels from LoadImpString are quoted as they are
                        ' returned.
                        Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf Campo.Name = "res_texto" Then
                        ' The colon sits inside the quotes, so it prints as part of the label
                        ' text.
                        Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf Campo.Name = "res_textoimp" Then
                        Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf Campo.Name = "idioma" Then
                        ' Idioma is converted with CStr, so the language value reaches the report
                        ' as a quoted string literal and not as a number.
                        Campo.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"

                    ElseIf Campo.Name = "res_tiptrabalho" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0245") & "'"
                    ElseIf Campo.Name = "plan" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0303") & "'"
                    ElseIf Campo.Name = "sist" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0304") & "'"
                    ElseIf Campo.Name = "nplan" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0305") & "'"
                    ElseIf Campo.Name = "nsist" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0306") & "'"
                    ElseIf Campo.Name = "res_ntk" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next

                ' Screen and printer output are tested separately. With both boxes checked, the
                ' report is previewed first and printed after the viewer closes; with neither
                ' checked, it is prepared and then discarded.
                If ParaEcrã.Checked = True Then
                    With FormImprimir
                        .CRViewer.ReportSource = Relatório
                        .Text = Funções.LoadString("F0245")
                        ' ShowDialog blocks until the viewer is closed, which keeps the report
                        ' alive while it is on screen; the Finally block disposes it only after
                        ' that.
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    ' Printing is handed to ImprimirRelatório with the document already filled, so
                    ' the field values set above apply to both outputs.
                    ImprimirRelatório(Relatório)
                End If
            Catch ex As Exception
                ' Any exception from filling fields, previewing or printing is caught here and its
                ' message shown in the error dialog. It is not rethrown, so the caller sees a
                ' normal return.
                Dim FormErro As New ObsaRen.Erro
                With FormErro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Close and Dispose run on both the success and failure paths. Both statements
                ' belong to the single-line If, so Dispose runs only when the report is set.
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
                ' The viewer form is disposed even when it was never shown.
                FormImprimir.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds a stock-value report from the ArtVlrStk template. It shares the load, label, output
    ''' and cleanup steps of the other methods and adds the selection condition and a printed filter
    ''' description.
    ''' </summary>
    Public Sub ImprimirValoresStock()
        Dim strFiltro As String = String.Empty

        Dim FormImprimir As New ImpRel
        Dim Relatório As New ReportDocument

        ' A template that lacks one of the listed formula fields raises no error, because fields
        ' are set only when the loop finds them.
        Main.CarregarRelatorio("ArtVlrStk", Relatório)

        If Not Relatório Is Nothing Then
            Try
                With Relatório
                    ' Condição is concatenated onto whatever selection formula the template
                    ' already has, with no separator added, so its text must join validly onto
                    ' that formula. An empty Condição leaves the template's selection unchanged.
                    .RecordSelectionFormula += Condição

                    strFiltro = Funções.FixString(Filtro)
                    ' Carriage returns become Crystal line breaks. Because the whole string is
                    ' later wrapped in quotes, each CR closes the literal, adds Chr(10) and
                    ' reopens it. Filter text A, CR, LF, B becomes A' + Chr(10) + 'B, so the field
                    ' text is 'A' + Chr(10) + 'B'.
                    strFiltro = Replace(strFiltro, Chr(13), "' + Chr(10) + '")
                    ' Remaining LF characters are then removed, since the CR replacement already
                    ' produces the line break. A line ended by LF alone therefore runs into the
                    ' next line in the printed filter.
                    strFiltro = Replace(strFiltro, Chr(10), "")

                    Dim FormFields As FormulaFieldDefinitions = .DataDefinition.FormulaFields
                    For Each Campo As FormulaFieldDefinition In FormFields
                        If Campo.Name = "res_tit" Then
                            Campo.Text = "'" & Funções.LoadImpString("F2176") & "'"
                        ElseIf Campo.Name = "ExiRodEmp" Then
                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Campo.Name = "res_filtro" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0180") & ":'"
                        ElseIf Campo.Name = "res_filtroimp" Then
                            ' strFiltro is not passed through FixString here because it was
                            ' already processed above, before the CR conversion.
                            Campo.Text = "'" & strFiltro & "'"
                        ElseIf Campo.Name = "res_texto" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Campo.Name = "res_textoimp" Then
                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Campo.Name = "idioma" Then
                            Campo.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"

                        ElseIf Campo.Name = "res_cod" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf Campo.Name = "res_dsc" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf Campo.Name = "res_local" Then
                            Campo.Text = "'" & Funções.LoadImpString("F2018") & "'"
                        ElseIf Campo.Name = "res_exist" Then
                            Campo.Text = "'" & Funções.LoadImpString("F1951") & "'"
                        ElseIf Campo.Name = "res_und" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf Campo.Name = "res_cstunit" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0118") & "'"
                        ElseIf Campo.Name = "res_valor" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf Campo.Name = "res_subtot" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Campo.Name = "res_total" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Campo.Name = "res_ntk" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                ' The viewer title is loaded with LoadString, while the labels inside the report
                ' come from LoadImpString.
                If ParaEcrã.Checked = True Then
                    With FormImprimir
                        .CRViewer.ReportSource = Relatório
                        .Text = Funções.LoadString("F2176")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Relatório)
                End If
            Catch ex As Exception
                Dim FormErro As New ObsaRen.Erro
                With FormErro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
                FormImprimir.Dispose()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Follows the same flow and label set as ImprimirValoresStock but loads the VlrStk template.
    ''' The idioma case sits later in the If chain, which does not change the result because each
    ''' field name matches at most one branch.
    ''' </summary>
    Public Sub ImprimirValoresStockData()
        Dim strFiltro As String = String.Empty

        Dim FormImprimir As New ImpRel
        Dim Relatório As New ReportDocument

        Main.CarregarRelatorio("VlrStk", Relatório)

        If Not Relatório Is Nothing Then
            Try
                With Relatório
                    ' Appended the same way as in ImprimirValoresStock, so the same rule applies:
                    ' the text must join onto the template's existing formula without a separator.
                    .RecordSelectionFormula += Condição

                    strFiltro = Funções.FixString(Filtro)
                    ' Each of the three stock methods carries its own copy of this CR-to-Chr(10)
                    ' conversion, so a change takes effect only in the copy that is edited.
                    strFiltro = Replace(strFiltro, Chr(13), "' + Chr(10) + '")
                    strFiltro = Replace(strFiltro, Chr(10), "")

                    Dim FormFields As FormulaFieldDefinitions = .DataDefinition.FormulaFields
                    For Each Campo As FormulaFieldDefinition In FormFields
                        If Campo.Name = "res_tit" Then
                            Campo.Text = "'" & Funções.LoadImpString("F2176") & "'"
                        ElseIf Campo.Name = "ExiRodEmp" Then
                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Campo.Name = "res_filtro" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0180") & ":'"
                        ElseIf Campo.Name = "res_filtroimp" Then
                            Campo.Text = "'" & strFiltro & "'"
                        ElseIf Campo.Name = "res_texto" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Campo.Name = "res_textoimp" Then
                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"

                        ElseIf Campo.Name = "res_cod" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf Campo.Name = "res_dsc" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf Campo.Name = "idioma" Then
                            Campo.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"

                        ElseIf Campo.Name = "res_local" Then
                            Campo.Text = "'" & Funções.LoadImpString("F2018") & "'"
                        ElseIf Campo.Name = "res_exist" Then
                            Campo.Text = "'" & Funções.LoadImpString("F1951") & "'"
                        ElseIf Campo.Name = "res_und" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf Campo.Name = "res_cstunit" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0118") & "'"
                        ElseIf Campo.Name = "res_valor" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf Campo.Name = "res_subtot" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Campo.Name = "res_total" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Campo.Name = "res_ntk" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                If ParaEcrã.Checked = True Then
                    With FormImprimir
                        .CRViewer.ReportSource = Relatório
                        .Text = Funções.LoadString("F2176")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Relatório)
                End If
            Catch ex As Exception
                Dim FormErro As New ObsaRen.Erro
                With FormErro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
                FormImprimir.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Variant that loads ArtVlrStkA. It labels the code column with a different string key and has
    ''' no res_dsc case, so a description field in that template keeps its designed text.
    ''' </summary>
    Public Sub ImprimirValoresStockTodos()
        Dim strFiltro As String = String.Empty

        Dim FormImprimir As New ImpRel
        Dim Relatório As New ReportDocument

        Main.CarregarRelatorio("ArtVlrStkA", Relatório)

        If Not Relatório Is Nothing Then
            Try
                With Relatório
                    ' Condição is shared with the other stock methods, so one condition string
                    ' must suit this template's fields as well.
                    .RecordSelectionFormula += Condição

                    strFiltro = Funções.FixString(Filtro)
                    strFiltro = Replace(strFiltro, Chr(13), "' + Chr(10) + '")
                    strFiltro = Replace(strFiltro, Chr(10), "")

                    Dim FormFields As FormulaFieldDefinitions = .DataDefinition.FormulaFields
                    For Each Campo As FormulaFieldDefinition In FormFields
                        If Campo.Name = "res_tit" Then
                            Campo.Text = "'" & Funções.LoadImpString("F2176") & "'"
                        ElseIf Campo.Name = "ExiRodEmp" Then
                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Campo.Name = "res_filtro" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0180") & ":'"
                        ElseIf Campo.Name = "res_filtroimp" Then
                            Campo.Text = "'" & strFiltro & "'"
                        ElseIf Campo.Name = "res_texto" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Campo.Name = "res_textoimp" Then
                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Campo.Name = "idioma" Then
                            Campo.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"

                        ElseIf Campo.Name = "res_cod" Then
                            ' This label key differs from the one the other two stock reports use
                            ' for the same res_cod field.
                            Campo.Text = "'" & Funções.LoadImpString("F1943") & "'"
                        ElseIf Campo.Name = "res_local" Then
                            Campo.Text = "'" & Funções.LoadImpString("F2018") & "'"
                        ElseIf Campo.Name = "res_exist" Then
                            Campo.Text = "'" & Funções.LoadImpString("F1951") & "'"
                        ElseIf Campo.Name = "res_und" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf Campo.Name = "res_cstunit" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0118") & "'"
                        ElseIf Campo.Name = "res_valor" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf Campo.Name = "res_subtot" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Campo.Name = "res_total" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Campo.Name = "res_ntk" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                If ParaEcrã.Checked = True Then
                    With FormImprimir
                        .CRViewer.ReportSource = Relatório
                        .Text = Funções.LoadString("F2176")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(Relatório)
                End If
            Catch ex As Exception
                Dim FormErro As New ObsaRen.Erro
                With FormErro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Cleanup matches the other methods: the report is closed and disposed, then the
                ' viewer form, whether or not output succeeded.
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
                FormImprimir.Dispose()
            End Try
        End If
    End Sub

End Class
