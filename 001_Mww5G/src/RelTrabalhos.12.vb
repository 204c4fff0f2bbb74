' Builds and outputs four Crystal Reports reports: three on costs, grouped three different ways,
' and one on hours. Every routine follows the same fixed sequence. It loads a report definition
' through Main.CarregarRelatorio and narrows the record selection with a code held by the form. It
' then fills the report's formula fields with localized labels and form state, and finally shows
' the report in a modal viewer, sends it to the printer, or both, depending on two check boxes.
' Failures go to an error dialog, and the Finally block always releases the report document and
' the viewer form.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cost report that groups by the "CodConta_" column and labels the grouping entity with string
    ''' F0577/F0054. RelCustosSistema and RelCustosTipoTrabalho are copies that change only the
    ''' title key, the grouping column and the entity label, so a change to the shared steps must be
    ''' repeated in all three.
    ''' </summary>
    Public Sub RelCustosRubrica()
        Dim LinhaImp As String = String.Empty
        ' The viewer form is created up front even when only printing is selected, which is why
        ' the Finally block disposes it unconditionally.
        Dim FRel As ImpRel = New ImpRel
        Dim RelDoc As ReportDocument = New ReportDocument()

        ' Abre o report

        Call Main.CarregarRelatorio("RelCadap", RelDoc)

        ' Check if we loaded properly
        If RelDoc IsNot Nothing Then
            Try
                ' Setar propriedades do relatório
                With RelDoc
                    ' The clause is appended to whatever selection formula the loaded "RelCadap"
                    ' report already carries, so the leading AND joins it to that existing
                    ' condition. CodIntRelCustos is concatenated as raw text, so its string form
                    ' must be a value the Crystal formula language accepts for UltRegTrb.
                    .RecordSelectionFormula &= "AND {RelCadap.UltRegTrb} = " & CodIntRelCustos

                    ' Each formula field is matched by name, and fields with names not listed
                    ' below keep the text stored in the report. Every value is wrapped in single
                    ' quotes so the report evaluates it as a string literal.
                    For Each FField As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If FField.Name = "res_tit" Then
                            FField.Text = "'" & Funções.LoadImpString("F0577") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0242") & "'"
                        ElseIf FField.Name = "ExiRodEmp" Then
                            ' FixString is applied to free text from outside the resource tables
                            ' (company name, filter text, description, language). The localized
                            ' labels from LoadImpString are inserted without it.
                            FField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf FField.Name = "res_filtro" Then
                            FField.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf FField.Name = "res_filtroimp" Then
                            LinhaImp = Funções.FixString(FiltroRel)
                            ' Each CR closes the current literal, adds a Crystal line break and
                            ' reopens a literal. The following line drops LF, so a CRLF pair
                            ' yields one break. For example, A CRLF B becomes A' + Chr(10) + 'B,
                            ' and after wrapping this gives 'A' + Chr(10) + 'B'.
                            LinhaImp = Replace(LinhaImp, vbCr, "' + Chr(10) + '")
                            LinhaImp = Replace(LinhaImp, vbLf, "")

                            FField.Text = "'" & LinhaImp & "'"
                        ElseIf FField.Name = "res_texto" Then
                            FField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf FField.Name = "res_textoimp" Then
                            FField.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf FField.Name = "idioma" Then
                            FField.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf FField.Name = "grupo" Then
                            ' The grouping is passed to the report as the column name in text
                            ' form. It is the main difference between the three cost routines:
                            ' "CodConta_" here, "CodSistem" and "CodTipTrb" in the others.
                            FField.Text = "'CodConta_'"
                        ElseIf FField.Name = "res_entidade" Then
                            FField.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf FField.Name = "res_mab" Then
                            FField.Text = "'" & Funções.LoadImpString("F0044") & "'"
                        ElseIf FField.Name = "res_art" Then
                            FField.Text = "'" & Funções.LoadImpString("F0431") & "'"
                        ElseIf FField.Name = "res_srv" Then
                            FField.Text = "'" & Funções.LoadImpString("F0674") & "'"
                        ElseIf FField.Name = "res_total" Then
                            FField.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        ElseIf FField.Name = "res_graf1" Then
                            FField.Text = "'" & Funções.LoadImpString("F0577") & " / " & Funções.LoadImpString("F0054") & "'"
                        ElseIf FField.Name = "res_graf2" Then
                            FField.Text = "'" & Funções.LoadImpString("F0577") & " / " & Funções.LoadImpString("F0044") & " - " & Funções.LoadImpString("F0431") & " - " & Funções.LoadImpString("F0674") & "'"
                        ElseIf FField.Name = "grafico" Then
                            ' The chart flag is sent as the text 'True' or 'False', not as a
                            ' Boolean, so report formulas must compare it as a string.
                            FField.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                        ElseIf FField.Name = "res_ntk" Then
                            FField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                ' Screen and printer are independent checks. If both are set, the modal viewer
                ' blocks until closed and printing follows. If neither is set, nothing is output,
                ' but the Finally block still releases everything.
                If ParaEcrã.Checked Then
                    With FRel
                        .CRViewer.ReportSource = RelDoc
                        ' The window title repeats the keys used for res_tit but goes through
                        ' LoadString instead of LoadImpString, so a change to the title keys has
                        ' to be made in both places.
                        .Text = Funções.LoadString("F0577") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0242")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ' Runs after the viewer is closed because ShowDialog blocks. An exception from
                    ' either output path skips the remaining output and goes to the Catch.
                    Call Main.ImprimirRelatório(RelDoc)
                End If

            Catch ex As Exception
                ' Show the exception's message.
                Dim ErroFrm As New ObsaRen.Erro With {
                        .Produto = Principal.Produto
                    }
                ' Any failure while setting formulas, viewing or printing ends here, and only the
                ' exception message is shown to the user.
                ErroFrm.CodErro.Text = ex.Message
                ErroFrm.ShowDialog()
            Finally
                ' In this single-line If, Close and Dispose both depend on the condition. The
                ' document is released before the viewer form that may still reference it.
                If RelDoc IsNot Nothing Then RelDoc.Close() : RelDoc.Dispose()
                FRel.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same flow as RelCustosRubrica, but the title uses key F0236, the grouping column is
    ''' "CodSistem" and the entity label is F0528.
    ''' </summary>
    Public Sub RelCustosSistema()
        Dim LinhaImp As String = String.Empty
        Dim FRel As ImpRel = New ImpRel
        Dim RelDoc As ReportDocument = New ReportDocument()

        ' Abre o report

        Call Main.CarregarRelatorio("RelCadap", RelDoc)

        ' Check if we loaded properly
        If RelDoc IsNot Nothing Then

            Try
                ' Setar propriedades do relatório
                With RelDoc
                    ' Uses the same "RelCadap" report and CodIntRelCustos as the other cost
                    ' routines, so only the grouping and labels make this report differ.
                    .RecordSelectionFormula &= "AND {RelCadap.UltRegTrb} = " & CodIntRelCustos

                    For Each FField As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If FField.Name = "res_tit" Then
                            FField.Text = "'" & Funções.LoadImpString("F0577") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0236") & "'"
                        ElseIf FField.Name = "ExiRodEmp" Then
                            FField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf FField.Name = "res_filtro" Then
                            FField.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf FField.Name = "res_filtroimp" Then
                            LinhaImp = Funções.FixString(FiltroRel)
                            LinhaImp = Replace(LinhaImp, vbCr, "' + Chr(10) + '")
                            LinhaImp = Replace(LinhaImp, vbLf, "")

                            FField.Text = "'" & LinhaImp & "'"
                        ElseIf FField.Name = "res_texto" Then
                            FField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf FField.Name = "res_textoimp" Then
                            FField.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf FField.Name = "idioma" Then
                            FField.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf FField.Name = "grupo" Then
                            ' Grouping column for this variant, passed to the report as text.
                            FField.Text = "'CodSistem'"
                        ElseIf FField.Name = "res_entidade" Then
                            FField.Text = "'" & Funções.LoadImpString("F0528") & "'"
                        ElseIf FField.Name = "res_mab" Then
                            FField.Text = "'" & Funções.LoadImpString("F0044") & "'"
                        ElseIf FField.Name = "res_art" Then
                            FField.Text = "'" & Funções.LoadImpString("F0431") & "'"
                        ElseIf FField.Name = "res_srv" Then
                            FField.Text = "'" & Funções.LoadImpString("F0674") & "'"
                        ElseIf FField.Name = "res_total" Then
                            FField.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        ElseIf FField.Name = "res_graf1" Then
                            ' The first chart title pairs F0577 with the same entity label used in
                            ' res_entidade, keeping the chart caption consistent with the
                            ' grouping.
                            FField.Text = "'" & Funções.LoadImpString("F0577") & " / " & Funções.LoadImpString("F0528") & "'"
                        ElseIf FField.Name = "res_graf2" Then
                            FField.Text = "'" & Funções.LoadImpString("F0577") & " / " & Funções.LoadImpString("F0044") & " - " & Funções.LoadImpString("F0431") & " - " & Funções.LoadImpString("F0674") & "'"
                        ElseIf FField.Name = "grafico" Then
                            FField.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                        ElseIf FField.Name = "res_ntk" Then
                            FField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                If ParaEcrã.Checked Then
                    With FRel
                        .CRViewer.ReportSource = RelDoc
                        ' Title keys must match res_tit above: F0577, F0082, F0236.
                        .Text = Funções.LoadString("F0577") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0236")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    Call Main.ImprimirRelatório(RelDoc)
                End If

            Catch ex As Exception
                ' Show the exception's message.
                Dim ErroFrm As New ObsaRen.Erro With {
                        .Produto = Principal.Produto
                    }
                ErroFrm.CodErro.Text = ex.Message
                ErroFrm.ShowDialog()
            Finally
                If RelDoc IsNot Nothing Then RelDoc.Close() : RelDoc.Dispose()
                FRel.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same flow as RelCustosRubrica, but the title uses key F0245, the grouping column is
    ''' "CodTipTrb" and the entity label is F0276.
    ''' </summary>
    Public Sub RelCustosTipoTrabalho()
        Dim LinhaImp As String = String.Empty
        Dim FRel As ImpRel = New ImpRel
        Dim RelDoc As ReportDocument = New ReportDocument()

        ' Abre o report

        Call Main.CarregarRelatorio("RelCadap", RelDoc)

        ' Check if we loaded properly
        If RelDoc IsNot Nothing Then
            Try
                ' Setar propriedades do relatório
                With RelDoc
                    ' Appended to the report's existing selection formula, as in the other cost
                    ' routines, and filtered on the same CodIntRelCustos value.
                    .RecordSelectionFormula &= "AND {RelCadap.UltRegTrb} = " & CodIntRelCustos

                    For Each FField As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If FField.Name = "res_tit" Then
                            FField.Text = "'" & Funções.LoadImpString("F0577") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0245") & "'"
                        ElseIf FField.Name = "ExiRodEmp" Then
                            FField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf FField.Name = "res_filtro" Then
                            FField.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf FField.Name = "res_filtroimp" Then
                            LinhaImp = Funções.FixString(FiltroRel)
                            LinhaImp = Replace(LinhaImp, vbCr, "' + Chr(10) + '")
                            LinhaImp = Replace(LinhaImp, vbLf, "")

                            FField.Text = "'" & LinhaImp & "'"
                        ElseIf FField.Name = "res_texto" Then
                            FField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf FField.Name = "res_textoimp" Then
                            FField.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf FField.Name = "idioma" Then
                            FField.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf FField.Name = "grupo" Then
                            ' Grouping column for this variant, passed to the report as text.
                            FField.Text = "'CodTipTrb'"
                        ElseIf FField.Name = "res_entidade" Then
                            FField.Text = "'" & Funções.LoadImpString("F0276") & "'"
                        ElseIf FField.Name = "res_mab" Then
                            FField.Text = "'" & Funções.LoadImpString("F0044") & "'"
                        ElseIf FField.Name = "res_art" Then
                            FField.Text = "'" & Funções.LoadImpString("F0431") & "'"
                        ElseIf FField.Name = "res_srv" Then
                            FField.Text = "'" & Funções.LoadImpString("F0674") & "'"
                        ElseIf FField.Name = "res_total" Then
                            FField.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        ElseIf FField.Name = "res_graf1" Then
                            ' The first chart caption pairs F0577 with the entity label F0276,
                            ' matching res_entidade.
                            FField.Text = "'" & Funções.LoadImpString("F0577") & " / " & Funções.LoadImpString("F0276") & "'"
                        ElseIf FField.Name = "res_graf2" Then
                            FField.Text = "'" & Funções.LoadImpString("F0577") & " / " & Funções.LoadImpString("F0044") & " - " & Funções.LoadImpString("F0431") & " - " & Funções.LoadImpString("F0674") & "'"
                        ElseIf FField.Name = "grafico" Then
                            FField.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                        ElseIf FField.Name = "res_ntk" Then
                            FField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                If ParaEcrã.Checked Then
                    With FRel
                        .CRViewer.ReportSource = RelDoc
                        ' Title keys must match res_tit above: F0577, F0082, F0245.
                        .Text = Funções.LoadString("F0577") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0245")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    Call Main.ImprimirRelatório(RelDoc)
                End If

            Catch ex As Exception
                ' Show the exception's message.
                Dim ErroFrm As New ObsaRen.Erro With {
                        .Produto = Principal.Produto
                    }
                ErroFrm.CodErro.Text = ex.Message
                ErroFrm.ShowDialog()
            Finally
                If RelDoc IsNot Nothing Then RelDoc.Close() : RelDoc.Dispose()
                FRel.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Hours report. It loads "RelCadapHH" instead of "RelCadap", filters on CodIntRelHoras, groups
    ''' by "CodCenCst" and fills a different set of formula fields: planned hours, actual hours and
    ''' difference replace the res_mab, res_art and res_srv labels of the cost reports.
    ''' </summary>
    Public Sub RelHorasCentroCusto()
        Dim LinhaImp As String = String.Empty
        Dim FRel As ImpRel = New ImpRel
        Dim RelDoc As ReportDocument = New ReportDocument()

        ' Abre o report
        Call Main.CarregarRelatorio("RelCadapHH", RelDoc)

        ' Check if we loaded properly
        If RelDoc IsNot Nothing Then
            Try
                ' Setar propriedades do relatório
                With RelDoc
                    ' The table name in the clause must match the report loaded above. Using
                    ' "RelCadap" here would reference a table this report definition does not
                    ' contain.
                    .RecordSelectionFormula &= "AND {RelCadapHH.UltRegTrb} = " & CodIntRelHoras

                    For Each FField As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If FField.Name = "res_tit" Then
                            FField.Text = "'" & Funções.LoadImpString("F1654") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0220") & "'"
                        ElseIf FField.Name = "ExiRodEmp" Then
                            FField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf FField.Name = "res_filtro" Then
                            FField.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf FField.Name = "res_filtroimp" Then
                            LinhaImp = Funções.FixString(FiltroRel)
                            LinhaImp = Replace(LinhaImp, vbCr, "' + Chr(10) + '")
                            LinhaImp = Replace(LinhaImp, vbLf, "")

                            FField.Text = "'" & LinhaImp & "'"
                        ElseIf FField.Name = "res_texto" Then
                            FField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf FField.Name = "res_textoimp" Then
                            FField.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf FField.Name = "idioma" Then
                            FField.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf FField.Name = "grupo" Then
                            FField.Text = "'CodCenCst'"
                        ElseIf FField.Name = "res_entidade" Then
                            FField.Text = "'" & Funções.LoadImpString("F0141") & "'"
                        ElseIf FField.Name = "res_horpln" Then
                            ' The two hour columns share the same unit label, F0995, shown in
                            ' parentheses after each heading.
                            FField.Text = "'" & Funções.LoadImpString("F2274") & " (" & Funções.LoadImpString("F0995") & ")'"
                        ElseIf FField.Name = "res_horrel" Then
                            FField.Text = "'" & Funções.LoadImpString("F2275") & " (" & Funções.LoadImpString("F0995") & ")'"
                        ElseIf FField.Name = "res_dif" Then
                            ' The difference column carries a literal "(%)" suffix rather than a
                            ' localized unit.
                            FField.Text = "'" & Funções.LoadImpString("F0998") & " (%)'"
                        ElseIf FField.Name = "res_total" Then
                            ' Unlike the cost reports, this total label ends with a colon inside
                            ' the literal.
                            FField.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf FField.Name = "res_graf1" Then
                            ' The chart captions reuse the planned and actual hour labels (F2274,
                            ' F2275) without the unit suffix.
                            FField.Text = "'" & Funções.LoadImpString("F2274") & "'"
                        ElseIf FField.Name = "res_graf2" Then
                            FField.Text = "'" & Funções.LoadImpString("F2275") & "'"
                        ElseIf FField.Name = "grafico" Then
                            FField.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                        ElseIf FField.Name = "res_ntk" Then
                            FField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                If ParaEcrã.Checked Then
                    With FRel
                        .CRViewer.ReportSource = RelDoc
                        ' Title keys must match res_tit above: F1654, F0082, F0220.
                        .Text = Funções.LoadString("F1654") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0220")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ' As in the cost routines, printing happens only after any viewer window has
                    ' been closed.
                    Call Main.ImprimirRelatório(RelDoc)
                End If

            Catch ex As Exception
                ' Show the exception's message.
                Dim ErroFrm As New ObsaRen.Erro With {
                        .Produto = Principal.Produto
                    }
                ErroFrm.CodErro.Text = ex.Message
                ErroFrm.ShowDialog()
            Finally
                If RelDoc IsNot Nothing Then RelDoc.Close() : RelDoc.Dispose()
                ' The viewer form is disposed even if it was never shown, mirroring the other
                ' routines.
                FRel.Dispose()
            End Try
        End If
    End Sub

End Class
