' Builds and outputs a Crystal Reports summary of orders grouped by order type, using the "Enc3"
' report. The checked option button decides which extra record-selection text is appended to the
' report's formula and what filter description is printed. Every label formula field in the main
' report and in its "artigos", "outros" and "custos" subreports then receives a quoted, localized
' string. The finished report goes to a modal viewer, to the printer, or both, and is closed and
' disposed at the end whether or not an error occurred.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ObsaRen

Partial Public Class ImprimirEncomenda
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole pipeline in order: load report, add filter, set labels, output, release. Any
    ''' exception after loading is shown in the Erro dialog instead of being raised to the caller.
    ''' </summary>
    Public Sub ImprimirResumoTipoEncomenda()
        Dim Filtro As String = String.Empty
        Dim Imp As New ImpRel
        Dim Report As New ReportDocument

        CarregarRelatorio("Enc3", Report)

        If Report IsNot Nothing Then
            Try
                With Report
                    If OpUm.Checked Then
                        ' Appends to the loaded report's existing selection formula rather than
                        ' replacing it. Rows must have a non-null, non-empty type code and a
                        ' UltRqcEnc equal to OpUm.Tag, which is concatenated unquoted into the
                        ' formula text.
                        .RecordSelectionFormula = .RecordSelectionFormula & "AND (Not IsNull({ReqEnc.CodTipRqc})) AND ({ReqEnc.CodTipRqc} <> '') AND {ReqEnc.UltRqcEnc} = " & OpUm.Tag
                        Filtro = Funções.LoadImpString("F2819") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        ' With the selection option, both the appended condition and the printed
                        ' description come from other members of the class. If no option is
                        ' checked, the formula is left unchanged and Filtro stays empty.
                        .RecordSelectionFormula = .RecordSelectionFormula & FiltroEncomendasSeleccionadas()
                        Filtro = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' The "all" option adds the form's Condição text plus the same non-empty
                        ' type-code test used by the first option.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condição & "AND (Not IsNull({ReqEnc.CodTipRqc})) AND ({ReqEnc.CodTipRqc} <> '') "
                        Filtro = Funções.FixString(Me.Filtro)
                        ' Filtro ends up inside a single-quoted formula literal, so line breaks
                        ' are turned into formula concatenation. CR becomes "' + Chr(10) + '" and
                        ' LF is dropped, so each CRLF gives one break. For example, "A" CRLF "B"
                        ' turns into 'A' + Chr(10) + 'B'.
                        Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                        Filtro = Replace(Filtro, vbLf, "")
                    End If


                    ' Each matched field's text is replaced by a string literal wrapped in single
                    ' quotes, so the report shows it as fixed text. Fields whose names are not
                    ' listed keep the text they have in the report file.
                    For Each FormulaField As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case FormulaField.Name
                            Case "res_tit" : FormulaField.Text = "'" & Funções.LoadImpString("F2829") & "'"
                            Case "ExiRodEmp" : FormulaField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro" : FormulaField.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp" : FormulaField.Text = "'" & Filtro & "'"
                            Case "res_texto" : FormulaField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp" : FormulaField.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma" : FormulaField.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                                'Cabeçalho
                            Case "res_grupo" : FormulaField.Text = "'" & Funções.LoadImpString("F2663") & "'" 'Código tipo de encomenda.
                            ' Sets the group field to the literal name CodTipRqc. This is the same
                            ' column the first and "all" filters require to be non-empty.
                            Case "grupo1" : FormulaField.Text = "'CodTipRqc'"
                                'Core
                            Case "res_forneced" : FormulaField.Text = "'" & Funções.LoadImpString("F0013") & "'"
                            Case "res_responsavel" : FormulaField.Text = "'" & Funções.LoadImpString("F0908") & "'"
                            Case "res_estado" : FormulaField.Text = "'" & Funções.LoadImpString("F0095") & "'"
                            Case "res_drf" : FormulaField.Text = "'" & Funções.LoadImpString("F5125") & "'"
                            Case "res_enc" : FormulaField.Text = "'" & Funções.LoadImpString("F2699") & "'"
                            Case "res_emi" : FormulaField.Text = "'" & Funções.LoadImpString("F2700") & "'"
                            Case "res_par" : FormulaField.Text = "'" & Funções.LoadImpString("F2701") & "'"
                            Case "res_rec" : FormulaField.Text = "'" & Funções.LoadImpString("F2702") & "'"
                            Case "res_data" : FormulaField.Text = "'" & Funções.LoadImpString("F0104") & "'"
                            Case "res_moeda" : FormulaField.Text = "'" & Funções.LoadImpString("F1808") & "'"
                            Case "res_moedaglobal" : FormulaField.Text = "'" & Funções.FixString(Propriedades.MoedaGlobal) & "'"
                            Case "res_valor" : FormulaField.Text = "'" & Funções.LoadImpString("F0103") & "'"
                            Case "res_total" : FormulaField.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                                'Rodapé.
                            Case "res_subtotal" : FormulaField.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                            Case "res_ntk" : FormulaField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next

                    ' Subreports are matched by name, and each has its own formula field
                    ' collection. That is why "artigos" and "outros" set res_desc, res_totenc and
                    ' res_totrec separately, with the same strings.
                    For Each Subreport As ReportDocument In .Subreports
                        Select Case Subreport.Name
                            Case "artigos"
                                For Each FormulaField As FormulaFieldDefinition In Subreport.DataDefinition.FormulaFields
                                    Select Case FormulaField.Name
                                        Case "res_artigo" : FormulaField.Text = "'" & Funções.LoadImpString("F0045") & "'"
                                        Case "res_qtenc" : FormulaField.Text = "'" & Funções.LoadImpString("F2725") & "'"
                                        Case "res_qtrec" : FormulaField.Text = "'" & Funções.LoadImpString("F2726") & "'"
                                        Case "res_und" : FormulaField.Text = "'" & Funções.LoadImpString("F0166") & "'"
                                        Case "res_cstunit" : FormulaField.Text = "'" & Funções.LoadImpString("F0118") & "'"
                                        Case "res_desc" : FormulaField.Text = "'" & Funções.LoadImpString("F2715") & " %'"
                                        Case "res_totenc" : FormulaField.Text = "'" & Funções.LoadImpString("F2727") & "'"
                                        Case "res_totrec" : FormulaField.Text = "'" & Funções.LoadImpString("F2728") & "'"
                                    End Select
                                Next
                            Case "outros"
                                For Each FormulaField As FormulaFieldDefinition In Subreport.DataDefinition.FormulaFields
                                    Select Case FormulaField.Name
                                        Case "res_dscreg" : FormulaField.Text = "'" & Funções.LoadImpString("F0137") & "'"
                                        Case "res_custo" : FormulaField.Text = "'" & Funções.LoadImpString("F0128") & "'"
                                        Case "res_desc" : FormulaField.Text = "'" & Funções.LoadImpString("F2715") & " %'"
                                        Case "res_totenc" : FormulaField.Text = "'" & Funções.LoadImpString("F2727") & "'"
                                        Case "res_totrec" : FormulaField.Text = "'" & Funções.LoadImpString("F2728") & "'"
                                    End Select
                                Next
                            Case "custos"
                                For Each FormulaField As FormulaFieldDefinition In Subreport.DataDefinition.FormulaFields
                                    Select Case FormulaField.Name
                                        Case "res_dscreg" : FormulaField.Text = "'" & Funções.LoadImpString("F2747") & "'"
                                        Case "res_val" : FormulaField.Text = "'" & Funções.LoadImpString("F0128") & "'"
                                        ' The percentage column label is a fixed "%" rather than a
                                        ' localized string.
                                        Case "res_pct" : FormulaField.Text = "'%'"
                                    End Select
                                Next
                        End Select
                    Next
                End With

                ' Ecran.
                If ParaEcrã.Checked Then
                    With Imp
                        ' ShowDialog blocks until the viewer is closed. When both outputs are
                        ' checked, printing therefore starts only after the user closes the screen
                        ' preview, and it uses the same Report object.
                        .CRViewer.ReportSource = Report
                        ' The window title uses LoadString with the same key that the report title
                        ' above reads through LoadImpString.
                        .Text = Funções.LoadString("F2829")
                        .ShowDialog()
                    End With
                End If

                ' Impressora.
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Report)
                End If

            Catch ex As Exception
                ' Only the exception message is shown, together with Principal.Produto, and
                ' nothing is rethrown.
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' In this single-line If, both Close and Dispose depend on the condition. They run
                ' after the viewer and printer have finished, or after the error dialog has been
                ' shown.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
    End Sub

End Class
