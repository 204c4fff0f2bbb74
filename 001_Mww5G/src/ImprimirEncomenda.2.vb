' Builds and outputs three variants of the "Enc2" Crystal Reports order listing, grouped by
' payment condition, by state or by supplier. Each public method follows the same path.
' CarregarRelatorio loads the template into a ReportDocument, and the form's option buttons extend
' its record selection formula. OrdImprimir adjusts the second sort field, and every recognised
' formula field gets a quoted literal. The report then goes to the ImpRel viewer, the printer, or
' both. Errors are shown in an ObsaRen.Erro dialog, and the Finally block always closes and
' disposes the report and the viewer form.
Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ImprimirEncomenda
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists orders grouped by payment condition, keeping only rows whose CodCndPag is neither null
    ''' nor empty unless the selected-orders option is used. The title key is F2825.
    ''' </summary>
    Public Sub ImprimirListDetCondPagamento()
        Dim Filtroimp As String = String.Empty
        Dim impRel As New ImpRel
        Dim report As New ReportDocument
        ' CarregarRelatorio fills report from the "Enc2" template, so the selection formula and
        ' formula fields edited below are those of the loaded template.
        CarregarRelatorio("Enc2", report)
        ' Everything below runs only when report is still set after loading; otherwise the method
        ' does nothing and nothing is disposed.
        If report IsNot Nothing Then
            Try
                With report
                    If OpUm.Checked Then
                        ' The appended clause starts with AND, so it relies on the loaded formula
                        ' already holding a condition. OpUm.Tag is concatenated as the UltRqcEnc
                        ' value, which Option Strict Off allows for the Object-typed Tag.
                        .RecordSelectionFormula &= "AND (Not IsNull({ReqEnc.CodCndPag})) AND ({ReqEnc.CodCndPag} <> '') AND {ReqEnc.UltRqcEnc} = " & OpUm.Tag
                        Filtroimp = Funções.LoadImpString("F2819") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        'SELECIONADOS
                        .RecordSelectionFormula += FiltroEncomendasSeleccionadas()
                        ' With the selected-orders option, FiltroEncomendasSeleccionadas supplies
                        ' the whole extra clause, and no CodCndPag test is added here.
                        Filtroimp = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' Condição is put before the CodCndPag tests, so its text must end where
                        ' an AND clause can follow.
                        .RecordSelectionFormula += Condição & "AND (Not IsNull({ReqEnc.CodCndPag})) AND ({ReqEnc.CodCndPag} <> '') "
                        Filtroimp = Funções.FixString(Filtro)
                        ' Filtroimp is later wrapped in single quotes as a Crystal string literal,
                        ' so each carriage return becomes close-quote, Chr(10), reopen-quote.
                        ' Example: "A" CR LF "B" becomes A' + Chr(10) + 'B, and after the LF is
                        ' removed and the quotes are added the field reads 'A' + Chr(10) + 'B',
                        ' shown on two lines.
                        Filtroimp = Replace(Filtroimp, vbCr, "' + Chr(10) + '")
                        Filtroimp = Replace(Filtroimp, vbLf, "")
                    End If
                    'ORDENAR
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' SortFields(1) is the second sort field, which is why the template must
                        ' have at least two. When OrdImprimir.Campo is "Estado", the template's
                        ' own field stays, and only the direction below changes.
                        If OrdImprimir.Campo <> "Estado" Then .DataDefinition.SortFields(1).Field = report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        ' OrdImprimir.Ordem is assigned straight to SortDirection, relying on
                        ' Option Strict Off for any conversion.
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If
                    ' Each formula field is checked against every name. Fields the template lacks
                    ' are skipped, and fields not named here keep the template text. Every value
                    ' is wrapped in single quotes, so the formulas become string constants.
                    For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Campo.Name = "res_tit" Then Campo.Text = "'" & Funções.LoadImpString("F2825") & "'"
                        If Campo.Name = "ExiRodEmp" Then Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        If Campo.Name = "res_filtro" Then Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        If Campo.Name = "res_filtroimp" Then Campo.Text = "'" & Filtroimp & "'"

                        If Campo.Name = "res_texto" Then Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        If Campo.Name = "res_textoimp" Then Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                        If Campo.Name = "res_grupo" Then Campo.Text = "'" & Funções.LoadImpString("F2677") & "'"
                        ' grupo1 receives the column name as a string literal, not a field
                        ' reference. The Estado and Fornecedor variants change this value and the
                        ' res_grupo caption to regroup the same template.
                        If Campo.Name = "grupo1" Then Campo.Text = "'CodCndPag'"
                        If Campo.Name = "res_encomenda" Then Campo.Text = "'" & Funções.LoadImpString("F2688") & "'"
                        If Campo.Name = "res_forneced" Then Campo.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        If Campo.Name = "res_estado" Then Campo.Text = "'" & Funções.LoadImpString("F0095") & "'"
                        If Campo.Name = "res_drf" Then Campo.Text = "'" & Funções.LoadImpString("F5125") & "'"
                        If Campo.Name = "res_enc" Then Campo.Text = "'" & Funções.LoadImpString("F2699") & "'"
                        If Campo.Name = "res_emi" Then Campo.Text = "'" & Funções.LoadImpString("F2700") & "'"
                        If Campo.Name = "res_par" Then Campo.Text = "'" & Funções.LoadImpString("F2701") & "'"
                        If Campo.Name = "res_rec" Then Campo.Text = "'" & Funções.LoadImpString("F2702") & "'"
                        If Campo.Name = "res_data" Then Campo.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        If Campo.Name = "res_moeda" Then Campo.Text = "'" & Funções.LoadImpString("F1808") & "'"
                        If Campo.Name = "res_moedaglobal" Then Campo.Text = "'" & Funções.FixString(Propriedades.MoedaGlobal) & "'"
                        If Campo.Name = "res_valor" Then Campo.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        If Campo.Name = "res_total" Then Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        If Campo.Name = "res_subtotal" Then Campo.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                        If Campo.Name = "res_ntk" Then Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    Next
                    ' The screen and printer options are checked independently, so with both
                    ' checked the report is first viewed modally and then printed.
                    If ParaEcrã.Checked Then
                        With impRel
                            .CRViewer.ReportSource = report
                            .Text = Funções.LoadString("F2825")
                            .ShowDialog()
                        End With
                    End If
                    ' ImprimirRelatório runs inside the Try, so printing failures also reach the
                    ' error dialog below.
                    If ParaImpressora.Checked Then ImprimirRelatório(report)
                End With
            Catch ex As Exception
                'ERRO
                Dim f As New ObsaRen.Erro With {
                    .Produto = Principal.Produto
                }
                ' Only the exception message is passed to the error form; the report still gets
                ' closed in Finally after the dialog is dismissed.
                f.CodErro.Text = ex.Message
                f.ShowDialog()

            Finally
                ' The colon puts Dispose on the same If line, so it runs only when report is set.
                ' impRel is disposed in every case, even if it was never shown.
                If report IsNot Nothing Then report.Close() : report.Dispose()
                impRel.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same flow as ImprimirListDetCondPagamento, but rows are filtered and grouped by StaRqcEnc,
    ''' and the title uses F2820 for both the report and the window.
    ''' </summary>
    Public Sub ImprimirListDetEstado()
        Dim Filtroimp As String = String.Empty
        Dim impRel As New ImpRel
        Dim report As New ReportDocument
        CarregarRelatorio("Enc2", report)
        If report IsNot Nothing Then
            Try
                With report
                    If OpUm.Checked Then
                        ' The state test is added only in the single-order and all-orders
                        ' branches; the selected-orders branch uses FiltroEncomendasSeleccionadas
                        ' alone.
                        .RecordSelectionFormula &= "AND (Not IsNull({ReqEnc.StaRqcEnc})) AND ({ReqEnc.StaRqcEnc} <> '') AND {ReqEnc.UltRqcEnc} = " & OpUm.Tag
                        Filtroimp = Funções.LoadImpString("F2819") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        'SELECIONADOS
                        .RecordSelectionFormula += FiltroEncomendasSeleccionadas()
                        Filtroimp = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' As in the payment-condition variant, Condição comes first and the
                        ' StaRqcEnc tests are chained after it with AND.
                        .RecordSelectionFormula += Condição & "AND (Not IsNull({ReqEnc.StaRqcEnc})) AND ({ReqEnc.StaRqcEnc} <> '') "
                        Filtroimp = Funções.FixString(Filtro)
                        Filtroimp = Replace(Filtroimp, vbCr, "' + Chr(10) + '")
                        Filtroimp = Replace(Filtroimp, vbLf, "")
                    End If
                    'ORDENAR
                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo <> "Estado" Then .DataDefinition.SortFields(1).Field = report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If
                    For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Campo.Name = "res_tit" Then Campo.Text = "'" & Funções.LoadImpString("F2820") & "'"
                        If Campo.Name = "ExiRodEmp" Then Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        If Campo.Name = "res_filtro" Then Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        If Campo.Name = "res_filtroimp" Then Campo.Text = "'" & Filtroimp & "'"

                        If Campo.Name = "res_texto" Then Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        If Campo.Name = "res_textoimp" Then Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                        If Campo.Name = "res_grupo" Then Campo.Text = "'" & Funções.LoadImpString("F0095") & "'"
                        ' Grouping switches to the StaRqcEnc column, and res_grupo above reuses
                        ' F0095, the same caption as res_estado.
                        If Campo.Name = "grupo1" Then Campo.Text = "'StaRqcEnc'"
                        If Campo.Name = "res_encomenda" Then Campo.Text = "'" & Funções.LoadImpString("F2688") & "'"
                        If Campo.Name = "res_forneced" Then Campo.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        If Campo.Name = "res_estado" Then Campo.Text = "'" & Funções.LoadImpString("F0095") & "'"
                        If Campo.Name = "res_drf" Then Campo.Text = "'" & Funções.LoadImpString("F5125") & "'"
                        If Campo.Name = "res_enc" Then Campo.Text = "'" & Funções.LoadImpString("F2699") & "'"
                        If Campo.Name = "res_emi" Then Campo.Text = "'" & Funções.LoadImpString("F2700") & "'"
                        If Campo.Name = "res_par" Then Campo.Text = "'" & Funções.LoadImpString("F2701") & "'"
                        If Campo.Name = "res_rec" Then Campo.Text = "'" & Funções.LoadImpString("F2702") & "'"
                        If Campo.Name = "res_data" Then Campo.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        If Campo.Name = "res_moeda" Then Campo.Text = "'" & Funções.LoadImpString("F1808") & "'"
                        If Campo.Name = "res_moedaglobal" Then Campo.Text = "'" & Funções.FixString(Propriedades.MoedaGlobal) & "'"
                        If Campo.Name = "res_valor" Then Campo.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        If Campo.Name = "res_total" Then Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        If Campo.Name = "res_subtotal" Then Campo.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                        If Campo.Name = "res_ntk" Then Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    Next
                    If ParaEcrã.Checked Then
                        With impRel
                            .CRViewer.ReportSource = report
                            .Text = Funções.LoadString("F2820")
                            .ShowDialog()
                        End With
                    End If
                    If ParaImpressora.Checked Then ImprimirRelatório(report)
                End With
            Catch ex As Exception
                'ERRO
                Dim f As New ObsaRen.Erro With {
                    .Produto = Principal.Produto
                }
                f.CodErro.Text = ex.Message
                f.ShowDialog()

            Finally
                If report IsNot Nothing Then report.Close() : report.Dispose()
                impRel.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the other two methods, but grouped by supplier, with the title key F2821. No
    ''' null or empty test is added, so every order that matches the base filter is listed.
    ''' </summary>
    Public Sub ImprimirListDetFornecedor()
        Dim Filtroimp As String = String.Empty
        Dim impRel As New ImpRel
        Dim report As New ReportDocument
        CarregarRelatorio("Enc2", report)
        If report IsNot Nothing Then
            Try
                With report
                    If OpUm.Checked Then
                        ' The single-order clause compares only UltRqcEnc, and it still depends on
                        ' the loaded formula ending where AND can follow.
                        .RecordSelectionFormula &= "AND {ReqEnc.UltRqcEnc} = " & OpUm.Tag
                        Filtroimp = Funções.LoadImpString("F2819") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        'SELECIONADOS
                        .RecordSelectionFormula += FiltroEncomendasSeleccionadas()
                        Filtroimp = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' For all orders only Condição is appended, so its content alone narrows
                        ' the template's base formula.
                        .RecordSelectionFormula += Condição
                        Filtroimp = Funções.FixString(Filtro)
                        Filtroimp = Replace(Filtroimp, vbCr, "' + Chr(10) + '")
                        Filtroimp = Replace(Filtroimp, vbLf, "")
                    End If
                    'ORDENAR
                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo <> "Estado" Then .DataDefinition.SortFields(1).Field = report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If
                    For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Campo.Name = "res_tit" Then Campo.Text = "'" & Funções.LoadImpString("F2821") & "'"
                        If Campo.Name = "ExiRodEmp" Then Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        If Campo.Name = "res_filtro" Then Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        If Campo.Name = "res_filtroimp" Then Campo.Text = "'" & Filtroimp & "'"

                        If Campo.Name = "res_texto" Then Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        If Campo.Name = "res_textoimp" Then Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                        If Campo.Name = "res_grupo" Then Campo.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ' CodForNcd is the grouping column named as a literal for the template to
                        ' use.
                        If Campo.Name = "grupo1" Then Campo.Text = "'CodForNcd'"
                        ' Only this variant sets grupo2, filling it with the F2037 caption. In the
                        ' other variants the template keeps its own text for that field.
                        If Campo.Name = "grupo2" Then Campo.Text = "'" & Funções.LoadImpString("F2037") & "'"
                        If Campo.Name = "res_encomenda" Then Campo.Text = "'" & Funções.LoadImpString("F2688") & "'"
                        If Campo.Name = "res_forneced" Then Campo.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        If Campo.Name = "res_estado" Then Campo.Text = "'" & Funções.LoadImpString("F0095") & "'"
                        If Campo.Name = "res_drf" Then Campo.Text = "'" & Funções.LoadImpString("F5125") & "'"
                        If Campo.Name = "res_enc" Then Campo.Text = "'" & Funções.LoadImpString("F2699") & "'"
                        If Campo.Name = "res_emi" Then Campo.Text = "'" & Funções.LoadImpString("F2700") & "'"
                        If Campo.Name = "res_par" Then Campo.Text = "'" & Funções.LoadImpString("F2701") & "'"
                        If Campo.Name = "res_rec" Then Campo.Text = "'" & Funções.LoadImpString("F2702") & "'"
                        If Campo.Name = "res_data" Then Campo.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        If Campo.Name = "res_moeda" Then Campo.Text = "'" & Funções.LoadImpString("F1808") & "'"
                        If Campo.Name = "res_moedaglobal" Then Campo.Text = "'" & Funções.FixString(Propriedades.MoedaGlobal) & "'"
                        If Campo.Name = "res_valor" Then Campo.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        If Campo.Name = "res_total" Then Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        If Campo.Name = "res_subtotal" Then Campo.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                        If Campo.Name = "res_ntk" Then Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    Next
                    If ParaEcrã.Checked Then
                        With impRel
                            .CRViewer.ReportSource = report
                            .Text = Funções.LoadString("F2821")
                            .ShowDialog()
                        End With
                    End If
                    ' Printing happens after any viewer dialog closes, while the report is still
                    ' open; Finally closes it only afterwards.
                    If ParaImpressora.Checked Then ImprimirRelatório(report)
                End With
            Catch ex As Exception
                'ERRO
                Dim f As New ObsaRen.Erro With {
                    .Produto = Principal.Produto
                }
                f.CodErro.Text = ex.Message
                f.ShowDialog()

            Finally
                ' Closing before disposing frees the report's loaded data, whether the method
                ' ended normally or through the Catch block.
                If report IsNot Nothing Then report.Close() : report.Dispose()
                impRel.Dispose()
            End Try
        End If
    End Sub

End Class
