' Builds and outputs two summary reports of orders from Crystal Reports templates: one grouped by
' responsible person (template Enc3) and one grouped by account (template Enc4). Both methods
' follow the same path. They load the template, append a record selection condition chosen by the
' form's scope options, and fill the template's named formula fields with localized captions and
' form values. They then show the report in a viewer, print it, or both, according to the output
' options. Errors go to an error dialog, and a loaded report document is closed and disposed in a
' Finally block.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ImprimirEncomenda
    Inherits System.Windows.Forms.Form

#Region "Declarações"

#End Region ' Fim Declarações

#Region "Imprimir Resumo"

    ''' <summary>
    ''' Prints the summary grouped by responsible person. In the one-order and all-orders scopes
    ''' only orders with a non-null, non-empty CodFunCnr are kept; the selected-orders scope relies
    ''' entirely on FiltroEncomendasSeleccionadas.
    ''' </summary>
    Public Sub ImprimirResumoResponsavel()

        Dim FiltroUtilizador As String = String.Empty
        ' The viewer form is created up front but is only shown when screen output is chosen.
        Dim NovoR As New ImpRel
        Dim Rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = New ReportDocument

        ' Loads template Enc3 into Rpt; every later step edits this document in place.
        Main.CarregarRelatorio("Enc3", Rpt)

        If Rpt IsNot Nothing Then
            Try
                With Rpt
                    ' If no scope option is checked, nothing is appended, so the template's own
                    ' selection formula is used and the filter caption stays empty.
                    If OpUm.Checked Then
                        ' The appended text begins with AND, so the template's selection formula
                        ' must already hold a condition for the combined formula to be valid.
                        ' OpUm.Tag is inserted as is, without quotes.
                        .RecordSelectionFormula &= "AND (Not IsNull({ReqEnc.CodFunCnr})) AND ({ReqEnc.CodFunCnr} <> '') AND {ReqEnc.UltRqcEnc} = " & OpUm.Tag
                        ' The caption for a single order is a loaded prefix text followed by the
                        ' option's label.
                        FiltroUtilizador = Funções.LoadImpString("F2819") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        .RecordSelectionFormula &= FiltroEncomendasSeleccionadas()
                        FiltroUtilizador = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' The general condition held in Condição comes first, and the
                        ' responsible-person test is joined after it with AND.
                        .RecordSelectionFormula &= Condição & "AND (Not IsNull({ReqEnc.CodFunCnr})) AND ({ReqEnc.CodFunCnr} <> '') "
                        FiltroUtilizador = Funções.FixString(Filtro)
                        ' Turns line breaks into Crystal string concatenation inside the quoted
                        ' literal. For example, "A" CR LF "B" first becomes A' + Chr(10) + ' LF B,
                        ' and removing the LF gives A' + Chr(10) + 'B, which prints as two lines.
                        FiltroUtilizador = Replace(FiltroUtilizador, Chr(13), "' + Chr(10) + '")
                        FiltroUtilizador = Replace(FiltroUtilizador, Chr(10), "")
                    End If

                    ' Each formula field of the main report is matched by name and given a Crystal
                    ' string literal, hence the surrounding single quotes. Template fields not
                    ' listed here keep their design-time text.
                    For Each f As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If f.Name = "res_tit" Then
                            ' Uses the same text key as the viewer window title set below.
                            f.Text = "'" & Funções.LoadImpString("F2828") & "'"
                        ElseIf f.Name = "ExiRodEmp" Then
                            f.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf f.Name = "res_filtro" Then
                            f.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf f.Name = "res_filtroimp" Then
                            ' Each scope branch above already passed the user-supplied text
                            ' through FixString, so it is inserted without further processing.
                            f.Text = "'" & FiltroUtilizador & "'"
                        ElseIf f.Name = "res_texto" Then
                            f.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf f.Name = "res_textoimp" Then
                            f.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf f.Name = "idioma" Then
                            f.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf f.Name = "res_grupo" Then
                            f.Text = "'" & Funções.LoadImpString("F0908") & "'"
                        ElseIf f.Name = "grupo1" Then
                            ' Unlike the other fields, grupo1 receives a column name rather than a
                            ' caption: CodFunCnr, the same column the selection requires to be
                            ' non-empty.
                            f.Text = "'CodFunCnr'"
                        ElseIf f.Name = "res_forneced" Then
                            f.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf f.Name = "res_responsavel" Then
                            ' Uses the same text key as res_grupo, so the group heading and the
                            ' column caption match.
                            f.Text = "'" & Funções.LoadImpString("F0908") & "'"
                        ElseIf f.Name = "res_estado" Then
                            f.Text = "'" & Funções.LoadImpString("F0095") & "'"
                        ElseIf f.Name = "res_drf" Then
                            f.Text = "'" & Funções.LoadImpString("F5125") & "'"
                        ElseIf f.Name = "res_enc" Then
                            f.Text = "'" & Funções.LoadImpString("F2699") & "'"
                        ElseIf f.Name = "res_emi" Then
                            f.Text = "'" & Funções.LoadImpString("F2700") & "'"
                        ElseIf f.Name = "res_par" Then
                            f.Text = "'" & Funções.LoadImpString("F2701") & "'"
                        ElseIf f.Name = "res_rec" Then
                            f.Text = "'" & Funções.LoadImpString("F2702") & "'"
                        ElseIf f.Name = "res_data" Then
                            f.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf f.Name = "res_moeda" Then
                            f.Text = "'" & Funções.LoadImpString("F1808") & "'"
                        ElseIf f.Name = "res_moedaglobal" Then
                            ' The global currency comes from Propriedades rather than from the
                            ' localized texts.
                            f.Text = "'" & Funções.FixString(Propriedades.MoedaGlobal) & "'"
                        ElseIf f.Name = "res_valor" Then
                            f.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf f.Name = "res_total" Then
                            f.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf f.Name = "res_subtotal" Then
                            f.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                        ElseIf f.Name = "res_ntk" Then
                            f.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                    ' Subreports are matched by name; artigos, outros and custos each get their
                    ' own captions, and any other subreport is left as designed. The same field
                    ' name can receive different text in different subreports: res_dscreg gets
                    ' F0137 in outros but F2747 in custos.
                    For Each sub_relatorio As ReportDocument In .Subreports
                        If sub_relatorio.Name = "artigos" Then
                            For Each f As FormulaFieldDefinition In sub_relatorio.DataDefinition.FormulaFields
                                If f.Name = "res_artigo" Then
                                    f.Text = "'" & Funções.LoadImpString("F0045") & "'"
                                ElseIf f.Name = "res_qtenc" Then
                                    f.Text = "'" & Funções.LoadImpString("F2725") & "'"
                                ElseIf f.Name = "res_qtrec" Then
                                    f.Text = "'" & Funções.LoadImpString("F2726") & "'"
                                ElseIf f.Name = "res_und" Then
                                    f.Text = "'" & Funções.LoadImpString("F0166") & "'"
                                ElseIf f.Name = "res_cstunit" Then
                                    f.Text = "'" & Funções.LoadImpString("F0118") & "'"
                                ElseIf f.Name = "res_desc" Then
                                    ' The loaded discount caption is followed by a space and a
                                    ' percent sign.
                                    f.Text = "'" & Funções.LoadImpString("F2715") & " %'"
                                ElseIf f.Name = "res_totenc" Then
                                    f.Text = "'" & Funções.LoadImpString("F2727") & "'"
                                ElseIf f.Name = "res_totrec" Then
                                    f.Text = "'" & Funções.LoadImpString("F2728") & "'"
                                End If
                            Next
                        ElseIf sub_relatorio.Name = "outros" Then
                            For Each f As FormulaFieldDefinition In sub_relatorio.DataDefinition.FormulaFields
                                If f.Name = "res_dscreg" Then
                                    f.Text = "'" & Funções.LoadImpString("F0137") & "'"
                                ElseIf f.Name = "res_custo" Then
                                    f.Text = "'" & Funções.LoadImpString("F0128") & "'"
                                ElseIf f.Name = "res_desc" Then
                                    f.Text = "'" & Funções.LoadImpString("F2715") & " %'"
                                ElseIf f.Name = "res_totenc" Then
                                    f.Text = "'" & Funções.LoadImpString("F2727") & "'"
                                ElseIf f.Name = "res_totrec" Then
                                    f.Text = "'" & Funções.LoadImpString("F2728") & "'"
                                End If
                            Next
                        ElseIf sub_relatorio.Name = "custos" Then
                            For Each f As FormulaFieldDefinition In sub_relatorio.DataDefinition.FormulaFields
                                If f.Name = "res_dscreg" Then
                                    f.Text = "'" & Funções.LoadImpString("F2747") & "'"
                                ElseIf f.Name = "res_val" Then
                                    f.Text = "'" & Funções.LoadImpString("F0128") & "'"
                                ElseIf f.Name = "res_pct" Then
                                    ' A literal percent sign, with no text lookup.
                                    f.Text = "'%'"
                                End If
                            Next
                        End If
                    Next

                End With
                ' The screen and printer checks are independent. With both checked, the report is
                ' shown modally first and printed only after the viewer closes; with neither, the
                ' report is filled and then discarded.
                If ParaEcrã.Checked = True Then
                    With NovoR
                        .CRViewer.ReportSource = Rpt
                        ' The window title uses LoadString, while the report captions use
                        ' LoadImpString.
                        .Text = Funções.LoadString("F2828")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(Rpt)
                End If

            Catch ex As Exception
                ' Any failure while filling, viewing or printing is shown in the error dialog
                ' instead of being rethrown, so the caller receives no exception.
                Dim NovoErro As New ObsaRen.Erro() With {.Produto = Principal.Produto}
                NovoErro.CodErro.Text = ex.Message : NovoErro.ShowDialog()
            Finally
                ' Runs after ShowDialog has returned, so the viewer is finished with Rpt before it
                ' is closed and disposed; the document cannot be reused afterwards.
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Prints the summary grouped by account from template Enc4. Its filters test
    ''' ReqEncItemConsul.CodConta_, its grouping column is CodConta_, and its item and cost captions
    ''' sit on the main report, so no subreport loop runs.
    ''' </summary>
    Public Sub ImprimirResumoRubrica()

        Dim FiltroUtilizador As String = String.Empty
        Dim NovoR As New ImpRel
        Dim Rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = New ReportDocument

        ' Loads template Enc4; the remaining steps mirror the responsible-person summary.
        Main.CarregarRelatorio("Enc4", Rpt)

        If Rpt IsNot Nothing Then
            Try
                With Rpt
                    If OpUm.Checked Then
                        ' Requires a non-empty account on ReqEncItemConsul in addition to matching
                        ' the chosen order through OpUm.Tag.
                        .RecordSelectionFormula &= "AND (Not IsNull({ReqEncItemConsul.CodConta_})) AND ({ReqEncItemConsul.CodConta_} <> '') AND {ReqEnc.UltRqcEnc} = " & OpUm.Tag
                        FiltroUtilizador = Funções.LoadImpString("F2819") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        .RecordSelectionFormula &= FiltroEncomendasSeleccionadas()
                        FiltroUtilizador = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' Condição is written against ReqEncItem, and Replace retargets every
                        ' occurrence, so {ReqEncItem.X} becomes {ReqEncItemConsul.X}. The general
                        ' filter then applies to the table this template reads, before the account
                        ' test is joined with AND.
                        .RecordSelectionFormula &= Condição.Replace("ReqEncItem", "ReqEncItemConsul") & "AND (Not IsNull({ReqEncItemConsul.CodConta_})) AND ({ReqEncItemConsul.CodConta_} <> '') "
                        FiltroUtilizador = Funções.FixString(Filtro)
                        ' The same CR-to-concatenation rewrite as in the responsible-person
                        ' summary keeps multi-line filter text valid inside the quoted literal.
                        FiltroUtilizador = Replace(FiltroUtilizador, Chr(13), "' + Chr(10) + '")
                        FiltroUtilizador = Replace(FiltroUtilizador, Chr(10), "")
                    End If

                    For Each f As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If f.Name = "res_tit" Then
                            ' The report title key F2997 is also used for the viewer window title
                            ' below.
                            f.Text = "'" & Funções.LoadImpString("F2997") & "'"
                        ElseIf f.Name = "ExiRodEmp" Then
                            f.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf f.Name = "res_filtro" Then
                            f.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf f.Name = "res_filtroimp" Then
                            f.Text = "'" & FiltroUtilizador & "'"
                        ElseIf f.Name = "res_texto" Then
                            f.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf f.Name = "res_textoimp" Then
                            f.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf f.Name = "idioma" Then
                            f.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf f.Name = "res_grupo" Then
                            ' The group heading uses the account caption instead of the
                            ' responsible-person caption.
                            f.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf f.Name = "grupo1" Then
                            ' Passes the grouping column name CodConta_, matching the column the
                            ' selection filters on.
                            f.Text = "'CodConta_'"
                        ElseIf f.Name = "res_enc" Then
                            ' The order caption here uses key F2688, unlike the F2699 used by the
                            ' responsible-person summary.
                            f.Text = "'" & Funções.LoadImpString("F2688") & "'"
                        ElseIf f.Name = "res_artigo" Then
                            f.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf f.Name = "res_qtd" Then
                            f.Text = "'" & Funções.LoadImpString("F2725") & "'"
                        ElseIf f.Name = "res_und" Then
                            f.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf f.Name = "res_cstunit" Then
                            f.Text = "'" & Funções.LoadImpString("F0118") & "'"
                        ElseIf f.Name = "res_desc" Then
                            f.Text = "'" & Funções.LoadImpString("F2715") & " %'"
                        ElseIf f.Name = "res_totenc" Then
                            f.Text = "'" & Funções.LoadImpString("F2727") & "'"
                        ElseIf f.Name = "res_moeda" Then
                            f.Text = "'" & Funções.LoadImpString("F1808") & "'"
                        ElseIf f.Name = "res_moedaglobal" Then
                            f.Text = "'" & Funções.FixString(Propriedades.MoedaGlobal) & "'"
                        ElseIf f.Name = "res_dscreg" Then
                            f.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf f.Name = "res_custo" Then
                            f.Text = "'" & Funções.LoadImpString("F0128") & "'"
                        ElseIf f.Name = "res_subtotal" Then
                            f.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                        ElseIf f.Name = "res_total" Then
                            f.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf f.Name = "res_ntk" Then
                            f.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With
                If ParaEcrã.Checked = True Then
                    With NovoR
                        .CRViewer.ReportSource = Rpt
                        ' The window title matches the res_tit caption through the shared key.
                        .Text = Funções.LoadString("F2997")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(Rpt)
                End If

            Catch ex As Exception
                Dim NovoErro As New ObsaRen.Erro() With {.Produto = Principal.Produto}
                NovoErro.CodErro.Text = ex.Message : NovoErro.ShowDialog()
            Finally
                ' Closes and disposes the document only after any viewer or print call has
                ' finished, whether it succeeded or failed.
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If

    End Sub

#End Region ' Fim Imprimir Resumos

End Class
