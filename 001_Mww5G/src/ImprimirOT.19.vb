' Builds the OTOT5 Crystal report in two layouts, one grouped on CodOrdClb and one on CodForNcd,
' and sends it to a viewer, the printer or both. Each method first loads the template. It then
' appends a record-selection fragment chosen by the OpUm, OpSel or OpTodos option and re-points
' two sort fields. Next it fills named formula fields with resource captions and the filter
' caption. Output is decided by ParaEcrã and ParaImpressora. Any exception is shown in an
' ObsaRen.Erro dialog rather than propagated, and a Finally block closes and disposes the report
' and the viewer form.
Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Produces the CodOrdClb-grouped layout: sort fields 1 and 2 become service code then service
    ''' description, and the title and viewer caption use resource F1815.
    ''' </summary>
    Public Sub ImprimirOTOutros()
        Dim Filtro As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' The report is loaded into Report by Main.CarregarRelatorio; everything below runs only
        ' if Report is still set after that call.
        Main.CarregarRelatorio("OTOT5", Report)
        If Not Report Is Nothing Then
            Try
                With Report
                    With .DataDefinition

                        ' If none of the three options is checked, nothing is appended to the
                        ' formula and Filtro stays empty, so res_filtroimp prints an empty string.
                        If OpUm.Checked Then
                            ' The fragment begins with AND, so it is only valid when the loaded
                            ' selection formula already holds a condition; the single code is
                            ' taken from OpUm.Tag, not from its text.
                            .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                            ' With Tag "Pedidos" the printed filter caption comes from the form's
                            ' Filtro text instead of the option's own text.
                            If Me.Tag = "Pedidos" Then
                                Filtro = Funções.FixString(Me.Filtro)
                                ' Turns line breaks into Crystal string concatenation: "A" CR LF
                                ' "B" becomes "A' + Chr(10) + '" LF "B", then the LF is dropped,
                                ' leaving A' + Chr(10) + 'B, which the later quoting makes 'A' +
                                ' Chr(10) + 'B'. Replacing CR first keeps the break; a line ending
                                ' with LF alone is merged with the next line.
                                Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                                Filtro = Replace(Filtro, Chr(10), "")
                            Else
                                ' Otherwise the caption is the F0060 resource, a space, and the
                                ' OpUm text.
                                Filtro = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                            End If
                        ElseIf OpSel.Checked = True Then
                            ' FiltroOTSeleccionadas supplies the fragment for the chosen set;
                            ' neither this branch nor OpUm adds the CodTipReg restriction that
                            ' OpTodos adds.
                            .RecordSelectionFormula &= FiltroOTSeleccionadas()
                            Filtro = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked Then
                            ' The form's Condição text is used as the base fragment, with each
                            ' order-code test rewritten below.
                            Dim RegExp As String = Condição
                            ''condição para tipo de registo
                            With New System.Text.RegularExpressions.Regex("({Calibra\.CodOrdClb}\s*=\s*'.+?')", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                                ' Each {Calibra.CodOrdClb} = '…' test (any case, any spacing
                                ' around =) is wrapped with a record-type check. For example, "AND
                                ' {Calibra.CodOrdClb} = 'A1'" becomes "AND  ({Calibra.CodOrdClb} =
                                ' 'A1' AND {PrevisaoPlan.CodTipReg} = 'O')". The lazy .+? stops at
                                ' the first closing quote, and text outside the matches is kept as
                                ' is.
                                RegExp = .Replace(RegExp, Function(Match As System.Text.RegularExpressions.Match)
                                                              Dim Grupo As Object = Match.Groups(1).Value
                                                              Return " (" + Grupo + " AND {PrevisaoPlan.CodTipReg} = 'O')"
                                                          End Function)
                            End With
                            .RecordSelectionFormula &= RegExp
                            Filtro = Funções.FixString(Me.Filtro)
                            Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                            Filtro = Replace(Filtro, Chr(10), "")
                        End If

                        ' Indexes 1 and 2 are zero-based, so at least three sort fields must
                        ' exist; sort field 0 keeps whatever the template defines.
                        If .SortFields.Count >= 3 Then
                            .SortFields(2).Field = Report.Database.Tables("PrevisaoPlan").Fields("DscSrvico")
                            .SortFields(2).SortDirection = CrystalDecisions.Shared.SortDirection.AscendingOrder
                            .SortFields(1).Field = Report.Database.Tables("PrevisaoPlan").Fields("CodSrvico")
                            .SortFields(1).SortDirection = CrystalDecisions.Shared.SortDirection.AscendingOrder
                        End If

                    End With

                    ' Each formula field whose name is matched receives a single-quoted Crystal
                    ' string literal; fields with other names keep the template's text.
                    For Each FormulaField As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields

                        If FormulaField.Name = "res_tit" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0973") & ": " & Funções.LoadImpString("F1815") & "'"
                        ElseIf FormulaField.Name = "ExiRodEmp" Then
                            FormulaField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf FormulaField.Name = "res_filtro" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf FormulaField.Name = "res_filtroimp" Then
                            ' Filtro was already passed through FixString and line-break
                            ' conversion above, so it is inserted here unchanged.
                            FormulaField.Text = "'" & Filtro & "'"
                        ElseIf FormulaField.Name = "res_texto" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf FormulaField.Name = "res_textoimp" Then
                            FormulaField.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf FormulaField.Name = "idioma" Then
                            FormulaField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf FormulaField.Name = "res_grupo" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf FormulaField.Name = "grupo1" Then
                            ' grupo1 receives the literal column name CodOrdClb rather than a
                            ' resource text, paired with the F0050 caption in res_grupo.
                            FormulaField.Text = "'CodOrdClb'"
                        ElseIf FormulaField.Name = "res_ot" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf FormulaField.Name = "res_cod" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf FormulaField.Name = "res_forneced" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf FormulaField.Name = "res_dsc" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf FormulaField.Name = "res_rub" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf FormulaField.Name = "res_custo" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0128") & "'"
                        ElseIf FormulaField.Name = "res_subtotal" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf FormulaField.Name = "res_total" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf FormulaField.Name = "res_ntk" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With

                ''imprimir 
                If ParaEcrã.Checked = True Then
                    ' The viewer is modal, so when both outputs are chosen the printer job below
                    ' starts only after the viewer is closed.
                    With ImpRel
                        .CRViewer.ReportSource = Report
                        ' The window caption uses LoadString, while the texts placed inside the
                        ' report use LoadImpString.
                        .Text = Funções.LoadString("F0973") & ": " & Funções.LoadString("F1815")
                        .ShowDialog()
                    End With
                End If

                '''imprimir para impressora
                If ParaImpressora.Checked = True Then
                    ' Printing reuses the same Report object, with the formula and sort changes
                    ' already applied.
                    Main.ImprimirRelatório(Report)
                End If

            Catch ex As Exception
                ' Any failure from loading fields, showing or printing ends here; only the
                ' exception message is shown and the method returns normally.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' In a single-line If the statements after the colon are all conditional, so both
                ' Close and Dispose run only for a set Report; ImpRel is disposed even when it was
                ' never shown.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
                ImpRel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Produces the CodForNcd-grouped layout with the same filtering, output and cleanup as
    ''' ImprimirOTOutros; it differs in sort fields, grouping formulas and the F1816 title.
    ''' </summary>
    Public Sub ImprimirOTOutrosFornecedor()
        Dim Filtro As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Main.CarregarRelatorio("OTOT5", Report)
        If Not Report Is Nothing Then
            Try
                With Report
                    With .DataDefinition

                        If OpUm.Checked Then
                            .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                            ' The same "Pedidos" caption rule and line-break conversion apply here
                            ' as in ImprimirOTOutros.
                            If Me.Tag = "Pedidos" Then
                                Filtro = Funções.FixString(Me.Filtro)
                                Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                                Filtro = Replace(Filtro, Chr(10), "")
                            Else
                                Filtro = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                            End If
                        ElseIf OpSel.Checked = True Then
                            .RecordSelectionFormula &= FiltroOTSeleccionadas()
                            Filtro = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked Then
                            ' The record-type check is added only when OpTodos is chosen, exactly
                            ' as in the grouped-by-order layout.
                            Dim RegExp As String = Condição
                            ''condição para tipo de registo
                            With New System.Text.RegularExpressions.Regex("({Calibra\.CodOrdClb}\s*=\s*'.+?')", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                                RegExp = .Replace(RegExp, Function(Match As System.Text.RegularExpressions.Match)
                                                              Dim Grupo As Object = Match.Groups(1).Value
                                                              Return " (" + Grupo + " AND {PrevisaoPlan.CodTipReg} = 'O')"
                                                          End Function)
                            End With
                            .RecordSelectionFormula &= RegExp
                            Filtro = Funções.FixString(Me.Filtro)
                            Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                            Filtro = Replace(Filtro, Chr(10), "")
                        End If

                        ' Here sort field 1 is the order code and sort field 2 the service code,
                        ' both read from PrevisaoPlan, so rows are ordered by order and then
                        ' service.
                        If .SortFields.Count >= 3 Then
                            .SortFields(1).Field = Report.Database.Tables("PrevisaoPlan").Fields("CodOrdClb")
                            .SortFields(1).SortDirection = CrystalDecisions.Shared.SortDirection.AscendingOrder
                            .SortFields(2).Field = Report.Database.Tables("PrevisaoPlan").Fields("CodSrvico")
                            .SortFields(2).SortDirection = CrystalDecisions.Shared.SortDirection.AscendingOrder
                        End If

                    End With

                    For Each FormulaField As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields

                        If FormulaField.Name = "res_tit" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0973") & ": " & Funções.LoadImpString("F1816") & "'"
                        ElseIf FormulaField.Name = "ExiRodEmp" Then
                            FormulaField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf FormulaField.Name = "res_filtro" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf FormulaField.Name = "res_filtroimp" Then
                            FormulaField.Text = "'" & Filtro & "'"
                        ElseIf FormulaField.Name = "res_texto" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf FormulaField.Name = "res_textoimp" Then
                            FormulaField.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf FormulaField.Name = "idioma" Then
                            FormulaField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf FormulaField.Name = "res_grupo" Then
                            ' res_grupo takes F0013, the same resource used for res_forneced, to
                            ' match grouping on CodForNcd.
                            FormulaField.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf FormulaField.Name = "grupo1" Then
                            ' grupo1 is set to the literal column name CodForNcd.
                            FormulaField.Text = "'CodForNcd'"
                        ElseIf FormulaField.Name = "res_ot" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf FormulaField.Name = "res_cod" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0181") & "'"
                        ElseIf FormulaField.Name = "res_forneced" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf FormulaField.Name = "res_dsc" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf FormulaField.Name = "res_rub" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf FormulaField.Name = "res_custo" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0128") & "'"
                        ElseIf FormulaField.Name = "res_subtotal" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf FormulaField.Name = "res_total" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf FormulaField.Name = "res_ntk" Then
                            FormulaField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With

                ''imprimir 
                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = Report
                        ' The viewer caption uses F1816, matching res_tit above.
                        .Text = Funções.LoadString("F0973") & ": " & Funções.LoadString("F1816")
                        .ShowDialog()
                    End With
                End If

                '''imprimir para impressora
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(Report)
                End If

            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Both cleanup steps run whether or not the report was shown or printed and
                ' whether or not an exception occurred.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
                ImpRel.Dispose()
            End Try
        End If
    End Sub

End Class
