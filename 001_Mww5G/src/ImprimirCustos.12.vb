' Builds the cost-item list report from the "ItmCst1" template and sends it to the screen, the
' printer or both. The steps run in this order: the selection formula is extended with the filter
' chosen by an option button, then the sort formula and direction are set if the report defines
' them, then the caption formulas are filled with quoted labels. Two small property classes at the
' end carry cost-centre/object/rubric values and rubric-to-parent code pairs.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class ImprimirCustos
    Inherits System.Windows.Forms.Form

#Disable Warning IDE1006 ' Estilos de Nomenclatura
#Enable Warning IDE1006 ' Estilos de Nomenclatura


    Public Sub ImprimirListSimplesItemCusto()

        ' Holds the readable description of the active filter, which ends up in res_filtroimp. It
        ' stays empty if none of the three options is checked.
        Dim lisCli As String = String.Empty

        ' The viewer form is created even when output goes only to the printer. The Finally block
        ' disposes of it either way.
        Dim F As New ImpRel
        Dim rTmp As New ReportDocument

        Main.CarregarRelatorio("ItmCst1", rTmp)

        ' The whole body is skipped when rTmp is Nothing after loading.
        If Not rTmp Is Nothing Then
            Try
                With rTmp

                    ' Only the first checked option in this chain is applied. If none is checked,
                    ' the selection formula is left unchanged.
                    If OpUm.Checked = True Then
                        ' The clause starts with AND, so it relies on the loaded report already
                        ' having a selection formula. Substring(1) drops the first character of
                        ' the Tag, so a Tag of "X123" gives "= 123".
                        .RecordSelectionFormula += "AND {Cadap.UltAptReg} = " & OpUm.Tag.ToString.Substring(1)
                        lisCli = Funções.LoadImpString("F0108") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked = True Then
                        .RecordSelectionFormula += FiltroItensCustoSeleccionados()
                        lisCli = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked = True Then
                        .RecordSelectionFormula += Condição
                        lisCli = Funções.FixString(Filtro)

                        ' Turns line breaks into formula concatenation, because lisCli is later
                        ' placed inside a single-quoted literal. For example, "A" & vbCrLf & "B"
                        ' becomes "A' + Chr(10) + 'B", so the formula reads 'A' + Chr(10) + 'B'.
                        lisCli = Replace(lisCli, vbCr, "' + Chr(10) + '")
                        ' The LF is dropped after the CR is replaced, so a CRLF pair gives one
                        ' break, not two.
                        lisCli = Replace(lisCli, vbLf, "")
                    End If

                    ' SortFields(0) is indexed below, so at least one sort field must exist. If
                    ' none does, the report keeps its own order.
                    If .DataDefinition.SortFields.Count >= 1 Then

                        ' The "ordem" indexer is only used after this check confirms the formula
                        ' exists in the report.
                        If .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "ordem") IsNot Nothing Then
                            Select Case OrdImprimir.Campo
                                Case "Entidade"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"

                                Case "Item"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@item}"

                                Case Else
                                    ' Any other field is referenced directly as {Tabela.Campo}.
                                    .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                            End Select

                            ' Only the direction of the first sort field is changed. Any further
                            ' sort fields keep their report settings.
                            .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End If


                    ' A formula's Text is formula source, not a plain value, so each label is
                    ' wrapped in single quotes to make it a string literal.
                    For Each fTmp As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Each formula is matched by exact name. Formulas the report lacks are
                        ' simply never reached, and unmatched formulas keep their template text.
                        If fTmp.Name = "res_tit" Then
                            fTmp.Text = "'" & Funções.LoadImpString("F0151") & "'"
                        ElseIf fTmp.Name = "ExiRodEmp" Then
                            fTmp.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf fTmp.Name = "res_filtro" Then
                            fTmp.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf fTmp.Name = "res_filtroimp" Then
                            fTmp.Text = "'" & lisCli & "'"
                        ElseIf fTmp.Name = "res_texto" Then
                            fTmp.Text = "'" & Funções.LoadImpString("F0083") & "'"
                        ElseIf fTmp.Name = "res_textoimp" Then
                            fTmp.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf fTmp.Name = "idioma" Then
                            fTmp.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf fTmp.Name = "moeda" Then
                            ' "Local" is used only when a local currency is set and differs from
                            ' the global one. Otherwise the value is "Global".
                            fTmp.Text = "'" & If(Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal, "Local", "Global") & "'"

                        ElseIf fTmp.Name = "res_data" Then
                            fTmp.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf fTmp.Name = "res_refdoc" Then
                            fTmp.Text = "'" & Funções.LoadImpString("F0136") & "'"
                        ElseIf fTmp.Name = "res_item" Then
                            fTmp.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf fTmp.Name = "res_ot" Then
                            fTmp.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf fTmp.Name = "res_objecto" Then
                            ' Products "AWW" and "AWWE" use the label key F0617 here, and every
                            ' other product uses F0051.
                            fTmp.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf fTmp.Name = "res_cencusto" Then
                            fTmp.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf fTmp.Name = "res_rubrica" Then
                            fTmp.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf fTmp.Name = "res_valor" Then
                            fTmp.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf fTmp.Name = "res_iva" Then
                            fTmp.Text = "'" & Funções.LoadImpString("F0138") & "'"
                        ElseIf fTmp.Name = "res_tot" Then
                            fTmp.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        ElseIf fTmp.Name = "res_total" Then
                            ' res_tot and res_total get the same label key.
                            fTmp.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        ElseIf fTmp.Name = "res_ntk" Then
                            fTmp.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With


                ' The two output checks are independent. The viewer is shown first, then the
                ' report is printed, and with neither checked the report is built and discarded.
                If ParaEcra.Checked Then
                    With F
                        .CRViewer.ReportSource = rTmp
                        .Text = Funções.LoadString("F0151")
                        ' ShowDialog blocks, so the Finally cleanup runs only after the viewer is
                        ' closed.
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(rTmp)
                End If


            Catch err As Exception
                ' Any exception from the filtering, formulas or output is shown in the error
                ' dialog and not rethrown.
                With New Erro With {.Produto = Principal.Produto}
                    .CodErro.Text = err.Message
                    .ShowDialog()
                End With
            Finally
                ' In a single-line If, both colon-separated statements belong to the Then part, so
                ' Close and Dispose run only for a non-Nothing report.
                If rTmp IsNot Nothing Then rTmp.Close() : rTmp.Dispose()
                F.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Holds one Valor for a combination of cost centre, object and rubric codes.
    ''' </summary>
    Public Class ObjRubrica
        Public Property CodCenCst As String
        Public Property CodObjeto As String
        Public Property CodRubrica As String
        Public Property Valor As Double
    End Class

    ''' <summary>
    ''' Pairs a rubric code with the code held in CodRubricaPai.
    ''' </summary>
    Public Class Rubrica
        Public Property CodRubrica As String
        Public Property CodRubricaPai As String
    End Class
End Class
