' Builds and outputs a supplier summary of orders from the report loaded under the name "Enc3".
' The method appends a record selection to the report's stored formula according to which of three
' option buttons is checked. It then sets the text of named formula fields in the main report and
' in the subreports artigos, outros and custos to quoted captions, company data and the filter
' description. The document goes to a modal viewer, to the printer, or to both, and is closed and
' disposed on every path once loading has passed.
Imports ObsaRen
Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ImprimirEncomenda
    Inherits System.Windows.Forms.Form

    ' Resumo de Encomendas
    Public Sub ImprimirResumoFornecedor()
        Dim FiltroImp As String = String.Empty
        ' The viewer form is created up front but is only shown when output to screen is checked.
        Dim Tela As New ImpRel
        Dim Rel As New ReportDocument, Sub1 As ReportDocument
        ' One formula-field variable is reused by the main loop and by each subreport loop.
        Dim FF As FormulaFieldDefinition

        Main.CarregarRelatorio("Enc3", Rel)
        ' Stops before any formula is touched when no report document is available, so the Finally
        ' block never runs on a missing report.
        If Rel Is Nothing Then Exit Sub
        Try
            With Rel

                ' Selecção de Registos
                If OpUm.Checked Then
                    ' Each selection text begins with AND, so it extends the formula already
                    ' stored in the report rather than replacing it. The tag value is concatenated
                    ' unquoted, so it must already be valid formula syntax for the compared field.
                    .RecordSelectionFormula &= "AND (Not IsNull({ReqEnc.CodForNcd})) AND ({ReqEnc.CodForNcd} <> '') AND {ReqEnc.UltRqcEnc} = " & OpUm.Tag
                    FiltroImp = Funções.LoadImpString("F2819") & " " & Funções.FixString(OpUm.Text)
                ElseIf OpSel.Checked Then
                    ' Exactly one branch runs. If no option is checked, the stored selection is
                    ' used unchanged and the printed filter stays empty.
                    .RecordSelectionFormula &= FiltroEncomendasSeleccionadas()
                    FiltroImp = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked Then
                    .RecordSelectionFormula &= Condição & "AND (Not IsNull({ReqEnc.CodForNcd})) AND ({ReqEnc.CodForNcd} <> '') "
                    FiltroImp = Funções.FixString(Filtro)
                    ' The filter is embedded later inside a single-quoted formula literal, so each
                    ' carriage return closes the literal and concatenates Chr(10). The leftover
                    ' line feeds are then removed. For example, "A" & vbCrLf & "B" becomes "A' +
                    ' Chr(10) + 'B", which prints as two lines.
                    FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                    FiltroImp = Replace(FiltroImp, ControlChars.Lf, "")
                End If

                ' Textos nas Fórmulas
                For Each FF In .DataDefinition.FormulaFields
                    If FF.Name = "res_tit" Then
                        ' Every assigned text is wrapped in single quotes, so the formula
                        ' evaluates to a string constant.
                        FF.Text = "'" & Funções.LoadImpString("F2827") & "'"
                    ElseIf FF.Name = "ExiRodEmp" Then
                        FF.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf FF.Name = "res_filtro" Then
                        FF.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf FF.Name = "res_filtroimp" Then
                        FF.Text = "'" & FiltroImp & "'"
                    ElseIf FF.Name = "res_texto" Then
                        FF.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf FF.Name = "res_textoimp" Then
                        FF.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf FF.Name = "idioma" Then
                        FF.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf FF.Name = "res_grupo" Then
                        FF.Text = "'" & Funções.LoadImpString("F0013") & "'"
                    ElseIf FF.Name = "grupo1" Then
                        ' The literal field name is passed as text, not as a field reference.
                        FF.Text = "'CodForNcd'"
                    ElseIf FF.Name = "res_forneced" Then
                        ' Uses the same caption code as res_grupo, so both headings show identical
                        ' text.
                        FF.Text = "'" & Funções.LoadImpString("F0013") & "'"
                    ElseIf FF.Name = "res_responsavel" Then
                        FF.Text = "'" & Funções.LoadImpString("F0908") & "'"
                    ElseIf FF.Name = "res_estado" Then
                        FF.Text = "'" & Funções.LoadImpString("F0095") & "'"
                    ElseIf FF.Name = "res_drf" Then
                        FF.Text = "'" & Funções.LoadImpString("F5125") & "'"
                    ElseIf FF.Name = "res_enc" Then
                        FF.Text = "'" & Funções.LoadImpString("F2699") & "'"
                    ElseIf FF.Name = "res_emi" Then
                        FF.Text = "'" & Funções.LoadImpString("F2700") & "'"
                    ElseIf FF.Name = "res_par" Then
                        FF.Text = "'" & Funções.LoadImpString("F2701") & "'"
                    ElseIf FF.Name = "res_rec" Then
                        FF.Text = "'" & Funções.LoadImpString("F2702") & "'"
                    ElseIf FF.Name = "res_data" Then
                        FF.Text = "'" & Funções.LoadImpString("F0104") & "'"
                    ElseIf FF.Name = "res_moeda" Then
                        FF.Text = "'" & Funções.LoadImpString("F1808") & "'"
                    ElseIf FF.Name = "res_moedaglobal" Then
                        FF.Text = "'" & Funções.FixString(Propriedades.MoedaGlobal) & "'"
                    ElseIf FF.Name = "res_valor" Then
                        FF.Text = "'" & Funções.LoadImpString("F0103") & "'"
                    ElseIf FF.Name = "res_total" Then
                        FF.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf FF.Name = "res_subtotal" Then
                        FF.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                    ElseIf FF.Name = "res_ntk" Then
                        FF.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next

                ' Textos nas Fórmulas dos Subrelatórios
                For Each Sub1 In .Subreports
                    If Sub1.Name = "artigos" Then
                        For Each FF In Sub1.DataDefinition.FormulaFields
                            If FF.Name = "res_artigo" Then
                                FF.Text = "'" & Funções.LoadImpString("F0045") & "'"
                            ElseIf FF.Name = "res_qtenc" Then
                                FF.Text = "'" & Funções.LoadImpString("F2725") & "'"
                            ElseIf FF.Name = "res_qtrec" Then
                                FF.Text = "'" & Funções.LoadImpString("F2726") & "'"
                            ElseIf FF.Name = "res_und" Then
                                FF.Text = "'" & Funções.LoadImpString("F0166") & "'"
                            ElseIf FF.Name = "res_cstunit" Then
                                FF.Text = "'" & Funções.LoadImpString("F0118") & "'"
                            ElseIf FF.Name = "res_desc" Then
                                FF.Text = "'" & Funções.LoadImpString("F2715") & " %'"
                            ElseIf FF.Name = "res_totenc" Then
                                FF.Text = "'" & Funções.LoadImpString("F2727") & "'"
                            ElseIf FF.Name = "res_totrec" Then
                                FF.Text = "'" & Funções.LoadImpString("F2728") & "'"
                            End If
                        Next
                    ElseIf Sub1.Name = "outros" Then
                        For Each FF In Sub1.DataDefinition.FormulaFields
                            If FF.Name = "res_dscreg" Then
                                FF.Text = "'" & Funções.LoadImpString("F0137") & "'"
                            ElseIf FF.Name = "res_custo" Then
                                FF.Text = "'" & Funções.LoadImpString("F0128") & "'"
                            ElseIf FF.Name = "res_desc" Then
                                FF.Text = "'" & Funções.LoadImpString("F2715") & " %'"
                            ElseIf FF.Name = "res_totenc" Then
                                FF.Text = "'" & Funções.LoadImpString("F2727") & "'"
                            ElseIf FF.Name = "res_totrec" Then
                                FF.Text = "'" & Funções.LoadImpString("F2728") & "'"
                            End If
                        Next
                    ElseIf Sub1.Name = "custos" Then
                        For Each FF In Sub1.DataDefinition.FormulaFields
                            If FF.Name = "res_dscreg" Then
                                FF.Text = "'" & Funções.LoadImpString("F2747") & "'"
                            ElseIf FF.Name = "res_val" Then
                                FF.Text = "'" & Funções.LoadImpString("F0128") & "'"
                            ElseIf FF.Name = "res_pct" Then
                                ' The percent column heading is a fixed symbol rather than a
                                ' loaded caption.
                                FF.Text = "'%'"
                            End If
                        Next
                    End If
                Next
            End With

            ' Screen and printer are independent checks. When both are checked, printing starts
            ' only after the modal viewer is closed. When neither is checked, the prepared report
            ' is discarded unseen.
            If ParaEcrã.Checked Then ' imprimir para o ecrã
                With Tela
                    .CRViewer.ReportSource = Rel
                    .Text = Funções.LoadString("F2827")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then Main.ImprimirRelatório(Rel)
        Catch ex As Exception
            Dim Err As New Erro
            Err.Produto = Principal.Produto
            Err.CodErro.Text = ex.Message
            Err.ShowDialog()
        Finally
            ' Runs after the modal dialog has returned, so the viewer no longer needs the document
            ' when it is closed and disposed.
            If Rel IsNot Nothing Then
                Rel.Close()
                Rel.Dispose()
            End If
        End Try

    End Sub


End Class
