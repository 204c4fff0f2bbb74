' Builds and outputs four Crystal Reports printouts (article movements, additional notes, applied
' objects and a simple budget) from the options set on this form. Each method follows the same
' path. It loads a report definition through Main.CarregarRelatorio and appends the form's
' Condição to the record selection. Some methods then point a sort field at the field and
' direction held in OrdImprimir. Each method fills the report's label formulas with localized
' strings and the form's Filtro and Descritivo text, then shows the report in an ImpRel viewer,
' sends it to the printer, or both. Errors are reported through an Erro dialog, and the report
' document is closed and disposed at the end.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class Imprimir
    Inherits Form

#Region "Objectos a imprimir"

#Region "ExportarMovimentosArtigo"

    ''' <summary>
    ''' Prints the article movements report. Rel is fully configured before any output happens,
    ''' because both the viewer and Main.ImprimirRelatório use the same ReportDocument instance.
    ''' </summary>
    Public Sub ImprimirMovimentosArtigo()
        Dim STR = String.Empty
        Dim RelVis As New ImpRel
        Dim Rel As New ReportDocument
        ' CarregarRelatorio receives Rel and fills it from the report definition registered as
        ' "MovArtigo".
        Main.CarregarRelatorio("MovArtigo", Rel)
        If Rel IsNot Nothing Then
            Try
                With Rel
                    ' Appends the form's selection condition to whatever record selection the
                    ' report definition already carries.
                    .RecordSelectionFormula &= Condição
                    ' Sorting is changed only when the report defines at least one sort field, so
                    ' that SortFields(0) exists.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' Descricao and TipoMovimento are computed formula fields in the report
                        ' rather than table columns, so they are bound as formula fields, but only
                        ' when the report actually defines a formula with that name.
                        If OrdImprimir.Campo = "Descricao" AndAlso .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X) X.Name = "Descricao") IsNot Nothing Then
                            .DataDefinition.SortFields(0).Field = .DataDefinition.FormulaFields("Descricao")
                        ElseIf OrdImprimir.Campo = "TipoMovimento" AndAlso .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X) X.Name = "TipoMovimento") IsNot Nothing Then
                            .DataDefinition.SortFields(0).Field = .DataDefinition.FormulaFields("TipoMovimento")
                        Else
                            ' Any other sort choice resolves to a database column by looking up
                            ' OrdImprimir.Tabela, then OrdImprimir.Campo, in the report's tables.
                            .DataDefinition.SortFields(0).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' The direction from OrdImprimir is applied to the first sort field
                        ' whichever branch chose it.
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    ' The filter text is prepared once, before the loop, and used only by
                    ' res_filtroimp.
                    STR = Funções.FixString(Filtro)
                    ' Converts line breaks into Crystal formula concatenation. For example, a
                    ' filter of "A=1" CR LF "B=2" becomes A=1' + Chr(10) + ' LF B=2, and after the
                    ' next line removes the LF and the text is wrapped in quotes, it evaluates as
                    ' 'A=1' + Chr(10) + 'B=2'.
                    STR = Replace(STR, vbCr, "' + Chr(10) + '")
                    ' Removing LF after CR has been handled means CR LF pairs yield a single
                    ' Chr(10). A bare LF with no CR is dropped, which joins those two lines.
                    STR = Replace(STR, vbLf, "")
                    ' Formula fields are matched by exact name. Fields the report does not define
                    ' are skipped silently, and formulas not listed here keep the text stored in
                    ' the report.
                    For Each Field As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Field.Name = "res_tit" Then
                            ' Every label is written as a single-quoted literal so that the
                            ' Crystal formula evaluates to that text. Strings from LoadImpString
                            ' are quoted as returned, while user and company values go through
                            ' Funções.FixString first.
                            Field.Text = "'" & Funções.LoadImpString("F2141") & "'"
                        ElseIf Field.Name = "ExiRodEmp" Then
                            Field.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Field.Name = "res_filtro" Then
                            Field.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Field.Name = "res_filtroimp" Then
                            Field.Text = "'" & STR & "'"
                        ElseIf Field.Name = "res_texto" Then
                            ' For this label the colon is placed inside the quoted literal, so it
                            ' prints right after the localized text.
                            Field.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Field.Name = "res_textoimp" Then
                            Field.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Field.Name = "idioma" Then
                            Field.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Field.Name = "res_data" Then
                            Field.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf Field.Name = "res_tipmov" Then
                            Field.Text = "'" & Funções.LoadImpString("F2133") & "'"
                        ElseIf Field.Name = "res_entradas" Then
                            Field.Text = "'" & Funções.LoadImpString("F1979") & "'"
                        ElseIf Field.Name = "res_devfor" Then
                            Field.Text = "'" & Funções.LoadImpString("F2135") & "'"
                        ElseIf Field.Name = "res_saidas" Then
                            Field.Text = "'" & Funções.LoadImpString("F1983") & "'"
                        ElseIf Field.Name = "res_devarmaze" Then
                            Field.Text = "'" & Funções.LoadImpString("F2134") & "'"
                        ElseIf Field.Name = "res_invent" Then
                            Field.Text = "'" & Funções.LoadImpString("F2045") & "'"
                        ElseIf Field.Name = "res_transfer" Then
                            Field.Text = "'" & Funções.LoadImpString("F2090") & "'"
                        ElseIf Field.Name = "res_dsc" Then
                            Field.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf Field.Name = "res_und" Then
                            Field.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf Field.Name = "res_quant" Then
                            Field.Text = "'" & Funções.LoadImpString("F0192") & "'"
                        ElseIf Field.Name = "res_cst1" Then
                            Field.Text = "'" & Funções.LoadImpString("F3207") & "'"
                        ElseIf Field.Name = "res_exist" Then
                            Field.Text = "'" & Funções.LoadImpString("F1951") & "'"
                        ElseIf Field.Name = "res_cst2" Then
                            Field.Text = "'" & Funções.LoadImpString("F3208") & "'"
                        ElseIf Field.Name = "res_ntk" Then
                            Field.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' Both destinations can be chosen. ShowDialog blocks, so printing starts only
                ' after the viewer is closed. If neither option is checked, the report is prepared
                ' but nothing is output.
                If ParaEcrã.Checked Then
                    With RelVis
                        .CRViewer.ReportSource = Rel
                        ' The viewer's window title uses LoadString with the same key that
                        ' LoadImpString uses for the printed title.
                        .Text = Funções.LoadString("F2141")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then Main.ImprimirRelatório(Rel)
            Catch ex As Exception
                ' Any exception raised while configuring, viewing or printing ends up here, and
                ' its message is shown in a modal Erro dialog tagged with the current product.
                Dim MsgErr As New Erro With {.Produto = Principal.Produto}
                MsgErr.CodErro.Text = ex.Message
                MsgErr.ShowDialog()
            Finally
                ' This runs after the modal viewer and any printing have returned, so the document
                ' is released only once both outputs are done.
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
    End Sub

#End Region

#Region "ImprimirNotasAdicionais"

    ''' <summary>
    ''' Prints the additional notes report. Unlike the other methods, it appends no selection
    ''' condition and sets no filter text.
    ''' </summary>
    Public Sub ImprimirNotasAdicionais()
        Dim RelVis As New ImpRel
        Dim Rel As New ReportDocument
        Main.CarregarRelatorio("NotasAdc", Rel)
        If Rel IsNot Nothing Then
            Try
                With Rel
                    ' Only the direction of the first sort field is changed. The sort field itself
                    ' stays as defined in the report, and this line expects that the report
                    ' defines at least one sort field.
                    .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    For Each Field As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Field.Name = "res_tit" Then
                            Field.Text = "'" & Funções.LoadImpString("F4251") & "'"
                        ElseIf Field.Name = "ExiRodEmp" Then
                            Field.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Field.Name = "res_texto" Then
                            Field.Text = "'" & Funções.LoadImpString("F0083") & "'"
                        ElseIf Field.Name = "res_textoimp" Then
                            Field.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Field.Name = "res_cod" Then
                            Field.Text = "'" & Funções.LoadImpString("F1663") & ":'"
                        ElseIf Field.Name = "res_dsc" Then
                            Field.Text = "'" & Funções.LoadImpString("F0137") & ":'"
                        ElseIf Field.Name = "res_ntk" Then
                            Field.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                If ParaEcrã.Checked Then
                    With RelVis
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F4251")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then Main.ImprimirRelatório(Rel)
            Catch ex As Exception
                Dim MsgErr As New Erro With {.Produto = Principal.Produto}
                MsgErr.CodErro.Text = ex.Message
                MsgErr.ShowDialog()
            Finally
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
    End Sub

#End Region

#Region "ObjectosAplicados"

    ''' <summary>
    ''' Prints the applied objects report. The report definition, title and code label all vary with
    ''' Principal.TipoMaterial and Principal.Produto.
    ''' </summary>
    Public Sub ImprimirObjectosAplicados()
        Dim STR = String.Empty
        Dim RelVis As New ImpRel
        Dim Rel As New ReportDocument
        ' "Armazem" loads ObjApl2 and "MestreArtigos" loads ObjApl1. For any other value,
        ' CarregarRelatorio is not called and the new, empty Rel goes on to the next steps.
        If Principal.TipoMaterial = "Armazem" Then
            Main.CarregarRelatorio("ObjApl2", Rel)
        ElseIf Principal.TipoMaterial = "MestreArtigos" Then
            Main.CarregarRelatorio("ObjApl1", Rel)
        End If
        If Rel IsNot Nothing Then
            Try
                With Rel
                    .RecordSelectionFormula &= Condição
                    ' Here the user's ordering goes into the second sort field. The first one
                    ' keeps whatever the report defines, and the guard requires at least two sort
                    ' fields.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' LocMontge is bound as a formula field. It is not looked up as a table
                        ' column.
                        If OrdImprimir.Campo = "LocMontge" Then
                            .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("LocMontge")
                        ElseIf OrdImprimir.Campo <> String.Empty Then
                            .DataDefinition.SortFields(1).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If
                    For Each Field As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Field.Name = "res_tit" Then
                            ' The title key depends on the product. AWW and AWWE use F1521, and
                            ' every other product uses F0185. The viewer title below makes the
                            ' same choice.
                            Field.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1521", "F0185")) & "'"
                        ElseIf Field.Name = "ExiRodEmp" Then
                            Field.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Field.Name = "res_filtro" Then
                            Field.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Field.Name = "res_filtroimp" Then
                            ' Here the filter text is built inside the loop, only when the report
                            ' has a res_filtroimp formula. The CR and LF handling is the same as
                            ' in ImprimirMovimentosArtigo.
                            STR = Funções.FixString(Filtro)
                            STR = Replace(STR, vbCr, "' + Chr(10) + '")
                            STR = Replace(STR, vbLf, "")
                            Field.Text = "'" & STR & "'"
                        ElseIf Field.Name = "res_texto" Then
                            Field.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Field.Name = "res_textoimp" Then
                            Field.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Field.Name = "idioma" Then
                            Field.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Field.Name = "res_cod" Then
                            ' The code label key follows the same product rule as the title.
                            Field.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf Field.Name = "res_dsc" Then
                            Field.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf Field.Name = "res_local" Then
                            Field.Text = "'" & Funções.LoadImpString("F0252") & "'"
                        ElseIf Field.Name = "res_quantidade" Then
                            Field.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf Field.Name = "res_und" Then
                            Field.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf Field.Name = "res_ntk" Then
                            Field.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                If ParaEcrã.Checked Then
                    With RelVis
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1521", "F0185"))
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then Main.ImprimirRelatório(Rel)
            Catch ex As Exception
                Dim MsgErr As New Erro With {.Produto = Principal.Produto}
                MsgErr.CodErro.Text = ex.Message
                MsgErr.ShowDialog()
            Finally
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
    End Sub

#End Region

#Region "ImprimirOrçamento"

    ''' <summary>
    ''' Prints the simple budget report from the "Orca2" definition. It fills labels in the main
    ''' report and in its "rubricas" subreport, and it changes no sorting.
    ''' </summary>
    Public Sub ImprimirOrcamentoSimples()
        Dim RelVis As New ImpRel
        Dim Rel As New ReportDocument
        Main.CarregarRelatorio("Orca2", Rel)
        If Rel IsNot Nothing Then
            Try
                With Rel
                    ' The selection condition is appended through
                    ' DataDefinition.RecordSelectionFormula.
                    .DataDefinition.RecordSelectionFormula &= Condição
                    For Each Field As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Field.Name = "res_tit" Then
                            Field.Text = "'" & Funções.LoadImpString("F2620") & "'"
                        ElseIf Field.Name = "ExiRodEmp" Then
                            Field.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Field.Name = "res_texto" Then
                            Field.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Field.Name = "res_textoimp" Then
                            Field.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Field.Name = "res_ntk" Then
                            Field.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                    ' Subreports keep their own formula fields, which the main report's loop does
                    ' not reach. Each subreport is checked, and only the one named "rubricas" gets
                    ' its labels filled.
                    For Each Rep As ReportDocument In .Subreports
                        If Rep.Name = "rubricas" Then
                            For Each Field As FormulaFieldDefinition In Rep.DataDefinition.FormulaFields
                                If Field.Name = "res_rubrica" Then
                                    Field.Text = "'" & Funções.LoadImpString("F0054") & "'"
                                ElseIf Field.Name = "res_orc" Then
                                    ' This subreport label reuses the same key as the main report
                                    ' title.
                                    Field.Text = "'" & Funções.LoadImpString("F2620") & "'"
                                ElseIf Field.Name = "res_total" Then
                                    Field.Text = "'" & Funções.LoadImpString("F2472") & ":'"
                                ElseIf Field.Name = "idioma" Then
                                    Field.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                                End If
                            Next
                        End If
                    Next
                End With
                If ParaEcrã.Checked Then
                    With RelVis
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F2620")
                        .ShowDialog()
                    End With
                End If
                ' The printer path receives the same document, subreport labels included.
                If ParaImpressora.Checked Then Main.ImprimirRelatório(Rel)
            Catch ex As Exception
                Dim MsgErr As New Erro With {.Produto = Principal.Produto}
                MsgErr.CodErro.Text = ex.Message
                MsgErr.ShowDialog()
            Finally
                If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
            End Try
        End If
    End Sub

#End Region

#End Region

End Class
