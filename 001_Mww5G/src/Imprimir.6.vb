' Three routines on the Imprimir form each load a named Crystal Reports template through
' Main.CarregarRelatorio and filter it with the form's Condição selection text. They then fill its
' formula fields with localized captions and values written as quoted Crystal string literals.
' Finally they preview it in an ImpRel dialog, send it to the printer, or both, depending on the
' ParaEcrã and ParaImpressora check boxes. All of them read shared form and application state
' (Condição, Descritivo, Propriedades), and only the first also uses OrdImprimir to override
' sorting. Any exception is shown in an ObsaRen.Erro dialog, and the report document is closed and
' disposed in Finally on every path past loading.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

#Region "Impressão HSI"

    
    ''' <summary>
    ''' Uses template "ACorrect2". Unlike the two routines below, it appends to the template's
    ''' selection formula instead of replacing it, may override the first sort field, and also
    ''' labels five named subreports.
    ''' </summary>
    Public Sub ImprimirAccoesCorrectivas()
        Dim ImpressãoRelatório As New ImpRel
        Dim Relatório As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Call Main.CarregarRelatorio("ACorrect2", Relatório)
        ' Leaves early, releasing the viewer form, when loading left the report variable as
        ' Nothing; the Try/Finally below is never entered on this path.
        If Relatório Is Nothing Then
            ImpressãoRelatório.Dispose()
            Exit Sub
        End If
        Try
            With Relatório
                ' Plain string concatenation with no separator: template formula "{a} = 1" plus
                ' Condição " and {b} > 2" gives "{a} = 1 and {b} > 2". Condição must therefore
                ' carry its own joining operator when the template already has a formula.
                .RecordSelectionFormula &= Condição
                ' Only sort field 0 is replaced, and only if the template defines at least one;
                ' otherwise the OrdImprimir choice is silently ignored. OrdImprimir.Tabela and
                ' Campo must name a table and field in the report's database, or the indexer
                ' throws and the Catch reports it.
                If .DataDefinition.SortFields.Count >= 1 Then
                    .DataDefinition.SortFields(0).Field = Relatório.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                End If
                ' Formulas are matched by exact name, and any formula not listed keeps its
                ' design-time text. Values go inside single quotes so Crystal treats them as
                ' string literals. Data-derived values pass through FixString first, while
                ' resource strings from LoadImpString are inserted unchanged.
                For Each FF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If FF.Name = "res_tit" Then
                        ' The title joins two resource strings with " - "; the viewer caption
                        ' below builds the same pair through LoadString, so both places must be
                        ' changed together.
                        FF.Text = "'" & Funções.LoadImpString("F2868") & " - " & Funções.LoadImpString("F2870") & "'"
                    ElseIf FF.Name = "ExiRodEmp" Then
                        FF.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf FF.Name = "res_texto" Then
                        FF.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf FF.Name = "res_textoimp" Then
                        FF.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf FF.Name = "idioma" Then
                        ' Idioma is converted with CStr and quoted, so the report formula receives
                        ' the language as text rather than as a number.
                        FF.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                    ElseIf FF.Name = "res_tipoobj" Then
                        FF.Text = "'" & Funções.LoadImpString("F0551") & ":'"
                    ElseIf FF.Name = "res_orgao" Then
                        FF.Text = "'" & Funções.LoadImpString("F1639") & ":'"
                    ElseIf FF.Name = "res_sintom" Then
                        FF.Text = "'" & Funções.LoadImpString("F1632") & ":'"
                    ElseIf FF.Name = "res_causa" Then
                        FF.Text = "'" & Funções.LoadImpString("F1624") & ":'"
                    ElseIf FF.Name = "res_tipoprep" Then
                        FF.Text = "'" & Funções.LoadImpString("F2508") & ":'"
                    ElseIf FF.Name = "res_criticidade" Then
                        FF.Text = "'" & Funções.LoadImpString("F2521") & ":'"
                    ElseIf FF.Name = "res_muitocritico" Then
                        FF.Text = "'" & Funções.LoadImpString("F2522") & "'"
                    ElseIf FF.Name = "res_critico" Then
                        FF.Text = "'" & Funções.LoadImpString("F2523") & "'"
                    ElseIf FF.Name = "res_normal" Then
                        FF.Text = "'" & Funções.LoadImpString("F1653") & "'"
                    ElseIf FF.Name = "res_baixo" Then
                        FF.Text = "'" & Funções.LoadImpString("F2524") & "'"
                    ElseIf FF.Name = "res_prevtdm" Then
                        FF.Text = "'" & Funções.LoadImpString("F0277") & ":'"
                    ElseIf FF.Name = "res_tarefas" Then
                        FF.Text = "'" & Funções.LoadImpString("F0284") & "'"
                    ElseIf FF.Name = "res_ntk" Then
                        FF.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
                ' Subreports have their own formula collections, so shared names such as
                ' res_rubrica, res_custo and res_total have to be set separately in each one. A
                ' subreport whose name is not listed here keeps its design-time captions.
                For Each Sr As ReportDocument In Relatório.Subreports
                    If Sr.Name = "PrevHH" Then
                        For Each FF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Sr.DataDefinition.FormulaFields
                            If FF.Name = "res_prevh" Then
                                FF.Text = "'" & Funções.LoadImpString("F0285") & "'"
                            ElseIf FF.Name = "res_especialidade" Then
                                FF.Text = "'" & Funções.LoadImpString("F0273") & "'"
                            ElseIf FF.Name = "res_rubrica" Then
                                FF.Text = "'" & Funções.LoadImpString("F0054") & "'"
                            ElseIf FF.Name = "res_hh" Then
                                FF.Text = "'" & Funções.LoadImpString("F0286") & "'"
                            ElseIf FF.Name = "res_custo" Then
                                FF.Text = "'" & Funções.LoadImpString("F0128") & "'"
                            ElseIf FF.Name = "res_total" Then
                                FF.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            End If
                        Next
                    ElseIf Sr.Name = "PrevAA" Then
                        For Each FF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Sr.DataDefinition.FormulaFields
                            If FF.Name = "res_preva" Then
                                FF.Text = "'" & Funções.LoadImpString("F0287") & "'"
                            ElseIf FF.Name = "res_artigo" Then
                                FF.Text = "'" & Funções.LoadImpString("F0045") & "'"
                            ElseIf FF.Name = "res_rubrica" Then
                                FF.Text = "'" & Funções.LoadImpString("F0054") & "'"
                            ElseIf FF.Name = "res_quant" Then
                                FF.Text = "'" & Funções.LoadImpString("F0117") & "'"
                            ElseIf FF.Name = "res_custo" Then
                                FF.Text = "'" & Funções.LoadImpString("F0128") & "'"
                            ElseIf FF.Name = "res_total" Then
                                FF.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            End If
                        Next
                    ElseIf Sr.Name = "PrevOO" Then
                        For Each FF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Sr.DataDefinition.FormulaFields
                            If FF.Name = "res_prevo" Then
                                FF.Text = "'" & Funções.LoadImpString("F0288") & "'"
                            ElseIf FF.Name = "res_des" Then
                                FF.Text = "'" & Funções.LoadImpString("F0137") & "'"
                            ElseIf FF.Name = "res_fornecedor" Then
                                FF.Text = "'" & Funções.LoadImpString("F0013") & "'"
                            ElseIf FF.Name = "res_rubrica" Then
                                FF.Text = "'" & Funções.LoadImpString("F0054") & "'"
                            ElseIf FF.Name = "res_custo" Then
                                FF.Text = "'" & Funções.LoadImpString("F0128") & "'"
                            ElseIf FF.Name = "res_total" Then
                                FF.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            End If
                        Next
                    ElseIf Sr.Name = "TotalPrev" Then
                        For Each FF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Sr.DataDefinition.FormulaFields
                            If FF.Name = "res_total" Then
                                FF.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            End If
                        Next
                    ElseIf Sr.Name = "PrevDoc" Then
                        For Each FF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Sr.DataDefinition.FormulaFields
                            If FF.Name = "res_prevdoc" Then
                                FF.Text = "'" & Funções.LoadImpString("F0224") & "'"
                            ElseIf FF.Name = "res_doc" Then
                                FF.Text = "'" & Funções.LoadImpString("F0659") & "'"
                            End If
                        Next
                    End If
                Next
            End With
            ' The two check boxes are independent. ShowDialog blocks, so when both are checked the
            ' same configured document is printed only after the preview closes. When neither is
            ' checked, the report is built and then discarded.
            If ParaEcrã.Checked Then
                With ImpressãoRelatório
                    .CRViewer.ReportSource = Relatório
                    .Text = Funções.LoadString("F2868") & " - " & Funções.LoadString("F2870")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Call Main.ImprimirRelatório(Relatório)
            End If
        Catch Except As Exception
            ' Any failure while setting formulas, sorting, previewing or printing is caught here
            ' and not rethrown. Its message is shown in an error dialog tagged with
            ' Principal.Produto, and the caller continues as if the call had completed.
            With New ObsaRen.Erro
                .Produto = Principal.Produto
                .CodErro.Text = Except.Message
                .ShowDialog()
            End With
        Finally
            ' A single-line If applies to every colon-separated statement after Then, so both
            ' Close and Dispose run only when the report exists. Finally runs after the Catch as
            ' well, so the document is released on both success and failure.
            If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
            ImpressãoRelatório.Dispose()
        End Try
    End Sub
#End Region
#Region "Artigos"
    ''' <summary>
    ''' Uses template "AnlArt1" and follows the same load, label and output sequence as above, but
    ''' without a sort override or subreports.
    ''' </summary>
    Public Sub ImprimirAnaliseABCArtCustoUnitario()
        Dim ImpressãoRelatório As New ImpRel
        Dim Relatório As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Call Main.CarregarRelatorio("AnlArt1", Relatório)
        If Relatório Is Nothing Then

            Exit Sub
        End If
        Try
            With Relatório
                ' Assignment replaces any selection formula saved in the template, so Condição
                ' alone decides which records appear.
                .RecordSelectionFormula = Condição
                For Each FF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If FF.Name = "res_tit" Then
                        ' The title suffix and the res_analise column caption both use resource
                        ' F0200 here. In the stock-value routine below, F0200 instead labels the
                        ' unit-cost column.
                        FF.Text = "'" & Funções.LoadImpString("F3822") & " - " & Funções.LoadImpString("F0200") & "'"
                    ElseIf FF.Name = "ExiRodEmp" Then
                        FF.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf FF.Name = "res_texto" Then
                        FF.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf FF.Name = "res_textoimp" Then
                        FF.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf FF.Name = "idioma" Then
                        FF.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                    ElseIf FF.Name = "res_artigo" Then
                        FF.Text = "'" & Funções.LoadImpString("F0045") & "'"
                    ElseIf FF.Name = "res_analise" Then
                        FF.Text = "'" & Funções.LoadImpString("F0200") & "'"
                    ElseIf FF.Name = "res_classea" Then
                        FF.Text = "'" & Funções.LoadImpString("F3827") & "'"
                    ElseIf FF.Name = "res_classeb" Then
                        FF.Text = "'" & Funções.LoadImpString("F3828") & "'"
                    ElseIf FF.Name = "res_classec" Then
                        FF.Text = "'" & Funções.LoadImpString("F3829") & "'"
                    ElseIf FF.Name = "res_subtotal" Then
                        FF.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                    ElseIf FF.Name = "res_total" Then
                        FF.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf FF.Name = "res_ntk" Then
                        FF.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
            End With
            ' The preview caption repeats the F3822/F0200 pair used for res_tit, but loaded with
            ' LoadString rather than LoadImpString.
            If ParaEcrã.Checked Then
                With ImpressãoRelatório
                    .CRViewer.ReportSource = Relatório
                    .Text = Funções.LoadString("F3822") & " - " & Funções.LoadString("F0200")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Call Main.ImprimirRelatório(Relatório)
            End If
        Catch Except As Exception
            ' Error handling matches the other routines: the message is displayed, and execution
            ' falls through to Finally.
            With New ObsaRen.Erro
                .Produto = Principal.Produto
                .CodErro.Text = Except.Message
                .ShowDialog()
            End With
        Finally
            If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Uses template "AnlArt2", with the same flow as the unit-cost routine. It differs only in the
    ''' template name, the title suffix F2176, the analysis caption, and three extra column captions
    ''' for existence, unit and unit cost.
    ''' </summary>
    Public Sub ImprimirAnaliseABCArtValoresStock()
        Dim ImpressãoRelatório As New ImpRel
        Dim Relatório As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Call Main.CarregarRelatorio("AnlArt2", Relatório)
        If Relatório Is Nothing Then

            Exit Sub
        End If
        Try
            With Relatório
                ' Like the unit-cost routine, this overwrites the template's own selection formula
                ' instead of appending to it.
                .RecordSelectionFormula = Condição
                For Each FF As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If FF.Name = "res_tit" Then
                        FF.Text = "'" & Funções.LoadImpString("F3822") & " - " & Funções.LoadImpString("F2176") & "'"
                    ElseIf FF.Name = "ExiRodEmp" Then
                        FF.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf FF.Name = "res_texto" Then
                        FF.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf FF.Name = "res_textoimp" Then
                        FF.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf FF.Name = "idioma" Then
                        FF.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                    ElseIf FF.Name = "res_artigo" Then
                        FF.Text = "'" & Funções.LoadImpString("F0045") & "'"
                    ElseIf FF.Name = "res_exist" Then
                        FF.Text = "'" & Funções.LoadImpString("F1951") & "'"
                    ElseIf FF.Name = "res_und" Then
                        FF.Text = "'" & Funções.LoadImpString("F0166") & "'"
                    ElseIf FF.Name = "res_cstunit" Then
                        ' F0200 is used here for the unit-cost column, while res_analise below
                        ' takes F3857. Swapping them would mislabel the analysis column.
                        FF.Text = "'" & Funções.LoadImpString("F0200") & "'"
                    ElseIf FF.Name = "res_analise" Then
                        FF.Text = "'" & Funções.LoadImpString("F3857") & "'"
                    ElseIf FF.Name = "res_classea" Then
                        FF.Text = "'" & Funções.LoadImpString("F3827") & "'"
                    ElseIf FF.Name = "res_classeb" Then
                        FF.Text = "'" & Funções.LoadImpString("F3828") & "'"
                    ElseIf FF.Name = "res_classec" Then
                        FF.Text = "'" & Funções.LoadImpString("F3829") & "'"
                    ElseIf FF.Name = "res_subtotal" Then
                        FF.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                    ElseIf FF.Name = "res_total" Then
                        FF.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf FF.Name = "res_ntk" Then
                        FF.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
            End With
            ' The caption must stay in step with the res_tit pair (F3822 and F2176) set above, so
            ' the window and the printed title match.
            If ParaEcrã.Checked Then
                With ImpressãoRelatório
                    .CRViewer.ReportSource = Relatório
                    .Text = Funções.LoadString("F3822") & " - " & Funções.LoadString("F2176")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Call Main.ImprimirRelatório(Relatório)
            End If
        Catch Except As Exception
            With New ObsaRen.Erro
                .Produto = Principal.Produto
                .CodErro.Text = Except.Message
                .ShowDialog()
            End With
        Finally
            ' The same single-line If guards both Close and Dispose. It runs after the Catch as
            ' well, so the report is released even when previewing or printing failed.
            If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
        End Try
    End Sub
#End Region

End Class
