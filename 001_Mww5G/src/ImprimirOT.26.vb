' Builds and outputs two material-cost reports for work orders from the Crystal Reports template
' OTRel4. Each method loads the template and appends a record selection clause, chosen by which of
' OpUm, OpSel or OpTodos is checked. Alongside that clause it builds a filter description, then
' fills the template's formula fields with quoted text. The two methods differ only in the title
' code and in what they write into res_grupo and grupo1. The finished ReportDocument goes to a
' modal viewer, the printer or both, and is closed and disposed in a Finally block.
Imports ObsaRen
Imports System.Windows
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

#Region "OTRel4"
    ''' <summary>
    ''' Produces the materials report grouped by work order: grupo1 receives the field name
    ''' CodOrdClb and the title uses code F1813.
    ''' </summary>
    Public Sub ImprimirRelMateriais()
        ' Filter description for res_filtroimp; it stays empty when no option is checked, so that
        ' field then becomes an empty quoted string.
        Dim STRFiltro As String = String.Empty
        Dim ImpRel As New ImpRel : Dim RPT As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' CarregarRelatorio receives the new document; the test below reads as (RPT Is Nothing) =
        ' False, so nothing runs if RPT ends up Nothing.
        CarregarRelatorio("OTRel4", RPT)
        If RPT Is Nothing = False Then
            Try
                With RPT
                    With .DataDefinition
                        If OpUm.Checked Then
                            ' Single quotes in the tag are doubled so the value stays one Crystal
                            ' string literal, e.g. a tag O'K becomes 'O''K'. The clause begins
                            ' with AND, so it joins onto the condition the formula already holds.
                            .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Replace(CStr(OpUm.Tag), "'", "''") & "' "
                            ' With the form tagged "Pedidos", the description comes from Filtro
                            ' instead of the option text.
                            If Me.Tag = "Pedidos" Then
                                STRFiltro = Funções.FixString(Filtro)
                                ' Each carriage return becomes a break out of the literal that
                                ' later wraps this text: A, CR, LF, B turns into A' + Chr(10) +
                                ' 'B, which res_filtroimp quotes as 'A' + Chr(10) + 'B', a
                                ' two-line string in the report.
                                STRFiltro = Replace(STRFiltro, vbCr, "' + Chr(10) + '")
                                ' Line feeds are dropped because the preceding CR already produced
                                ' the break; a lone LF is removed without a break.
                                STRFiltro = Replace(STRFiltro, vbLf, "")
                            Else
                                ' Otherwise the description is the F0060 string, a space, then the
                                ' option's text.
                                STRFiltro = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                            End If
                        ElseIf OpSel.Checked Then
                            ' The clause from FiltroOTSeleccionadas is appended exactly as
                            ' returned.
                            .RecordSelectionFormula += FiltroOTSeleccionadas()
                            STRFiltro = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked Then
                            ' Condição is rewritten before use so that each work-order equality in
                            ' it also requires {Cadap.CodTipReg} = 'M'.
                            Dim NewSelectionFormula As String = Condição
                            Dim RX As New Text.RegularExpressions.Regex("({Calibra\.CodOrdClb}\s*=\s*'.+?')", System.Text.RegularExpressions.RegexOptions.IgnoreCase) 'Expressão que pesquisa toda a condição {Calibra.CodOrdClb} = 'valor'
                            ' Example: AND {Calibra.CodOrdClb} = 'A1' becomes AND
                            ' ({Calibra.CodOrdClb} = 'A1' AND {Cadap.CodTipReg} = 'M'). The lazy
                            ' .+? ends each match at the first quote after at least one value
                            ' character, and IgnoreCase lets the field name match in any letter
                            ' case.
                            NewSelectionFormula = RX.Replace(NewSelectionFormula, New Text.RegularExpressions.MatchEvaluator(Function(Match As Text.RegularExpressions.Match)
                                                                                                                                  Dim STR1 = Match.Groups(1).Value
                                                                                                                                  Return " (" + STR1 + " AND {Cadap.CodTipReg} = 'M')"
                                                                                                                              End Function)) 'Etiqueta cada cadeia pesquisada para que possa ser testada no método MatchEvaluator(Match As Text.RegularExpressions.Match)
                            .RecordSelectionFormula += NewSelectionFormula
                            ' Same CR and LF treatment as in the Pedidos branch.
                            STRFiltro = Funções.FixString(Filtro)
                            STRFiltro = Replace(STRFiltro, vbCr, "' + Chr(10) + '")
                            STRFiltro = Replace(STRFiltro, vbLf, "")
                        End If
                    End With
                    ' Each formula field in the template is matched by name; fields not named here
                    ' keep the text stored in the template. Every value is wrapped in single
                    ' quotes so Crystal evaluates it as a string literal.
                    For Each Field As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Field.Name = "res_tit" Then
                            Field.Text = "'" & Funções.LoadImpString("F1821") & ": " & Funções.LoadImpString("F1813") & "'"
                        ElseIf Field.Name = "ExiRodEmp" Then
                            Field.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Field.Name = "res_filtro" Then
                            Field.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Field.Name = "res_filtroimp" Then
                            ' STRFiltro is inserted as built above, so its ' + Chr(10) + ' pieces
                            ' become concatenations inside this formula.
                            Field.Text = "'" & STRFiltro & "'"
                        ElseIf Field.Name = "res_texto" Then
                            Field.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Field.Name = "res_textoimp" Then
                            Field.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Field.Name = "idioma" Then
                            Field.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Field.Name = "res_grupo" Then
                            ' res_grupo and res_ot share code F0050 here because the grouping is
                            ' by work order.
                            Field.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf Field.Name = "grupo1" Then
                            ' grupo1 receives a field name rather than display text; the article
                            ' report writes CodArtigo here.
                            Field.Text = "'CodOrdClb'"
                        ElseIf Field.Name = "res_ot" Then
                            Field.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf Field.Name = "res_data" Then
                            Field.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf Field.Name = "res_art" Then
                            Field.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf Field.Name = "res_doccusto" Then
                            Field.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf Field.Name = "res_rub" Then
                            Field.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf Field.Name = "res_quant" Then
                            Field.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf Field.Name = "res_und" Then
                            Field.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf Field.Name = "res_custo" Then
                            Field.Text = "'" & Funções.LoadImpString("F0128") & "'"
                        ElseIf Field.Name = "res_subtotal" Then
                            Field.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Field.Name = "res_total" Then
                            Field.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Field.Name = "res_ntk" Then
                            Field.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' Screen and printer are checked independently; with both checked, the modal
                ' viewer must be closed before printing starts, and both use the same RPT.
                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = RPT
                        ' The window title uses LoadString with the same codes that res_tit reads
                        ' through LoadImpString.
                        .Text = Funções.LoadString("F1821") & ": " & Funções.LoadString("F1813")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then ImprimirRelatório(RPT)
            Catch Excepção As Exception
                ' Any failure while loading formulas, viewing or printing is shown in an Erro
                ' dialog with the exception message instead of reaching the caller.
                Dim Erro As New Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = Excepção.Message
                Erro.ShowDialog()
            Finally
                ' In a single-line If both statements after Then are conditional, so Close and
                ' Dispose run together for a non-null RPT, on success or failure.
                If RPT IsNot Nothing Then RPT.Close() : RPT.Dispose()
                ' ImpRel is disposed here even when the screen option was not used.
                ImpRel.Dispose()
            End Try
        End If
    End Sub
#End Region

#Region "OTRel5"
    ''' <summary>
    ''' Produces the same materials report grouped by article: it loads the same OTRel4 template and
    ''' runs the same selection logic, differing only in title code F1814, res_grupo text F0045 and
    ''' grupo1 set to CodArtigo.
    ''' </summary>
    Public Sub ImprimirRelMateriaisArtigo()
        Dim STRFiltro As String = String.Empty
        Dim ImpRel As New ImpRel : Dim RPT As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        CarregarRelatorio("OTRel4", RPT)
        If RPT Is Nothing = False Then
            Try
                With RPT
                    With .DataDefinition
                        If OpUm.Checked Then
                            ' Doubled single quotes keep the tag inside one Crystal literal, as in
                            ' the work-order report.
                            .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Replace(CStr(OpUm.Tag), "'", "''") & "' "
                            If Me.Tag = "Pedidos" Then
                                STRFiltro = Funções.FixString(Filtro)
                                STRFiltro = Replace(STRFiltro, vbCr, "' + Chr(10) + '")
                                STRFiltro = Replace(STRFiltro, vbLf, "")
                            Else
                                STRFiltro = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                            End If
                        ElseIf OpSel.Checked Then
                            .RecordSelectionFormula += FiltroOTSeleccionadas()
                            STRFiltro = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked Then
                            Dim NewSelectionFormula As String = Condição
                            ' Wraps each {Calibra.CodOrdClb} = 'value' comparison with an extra
                            ' {Cadap.CodTipReg} = 'M' condition, exactly as in the work-order
                            ' report.
                            Dim RX As New Text.RegularExpressions.Regex("({Calibra\.CodOrdClb}\s*=\s*'.+?')", System.Text.RegularExpressions.RegexOptions.IgnoreCase) 'Expressão que pesquisa toda a condição {Calibra.CodOrdClb} = 'valor'
                            NewSelectionFormula = RX.Replace(NewSelectionFormula, New Text.RegularExpressions.MatchEvaluator(Function(Match As Text.RegularExpressions.Match)
                                                                                                                                  Dim STR1 = Match.Groups(1).Value
                                                                                                                                  Return " (" + STR1 + " AND {Cadap.CodTipReg} = 'M')"
                                                                                                                              End Function)) 'Etiqueta cada cadeia pesquisada para que possa ser testada no método MatchEvaluator(Match As Text.RegularExpressions.Match)
                            .RecordSelectionFormula += NewSelectionFormula
                            ' CR becomes ' + Chr(10) + ' and LF is removed, so the filter prints
                            ' on several lines once quoted in res_filtroimp.
                            STRFiltro = Funções.FixString(Filtro)
                            STRFiltro = Replace(STRFiltro, vbCr, "' + Chr(10) + '")
                            STRFiltro = Replace(STRFiltro, vbLf, "")
                        End If
                    End With
                    ' Same field-by-field fill as the work-order report; unlisted fields keep
                    ' their template text.
                    For Each Field As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Field.Name = "res_tit" Then
                            Field.Text = "'" & Funções.LoadImpString("F1821") & ": " & Funções.LoadImpString("F1814") & "'"
                        ElseIf Field.Name = "ExiRodEmp" Then
                            Field.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Field.Name = "res_filtro" Then
                            Field.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Field.Name = "res_filtroimp" Then
                            Field.Text = "'" & STRFiltro & "'"
                        ElseIf Field.Name = "res_texto" Then
                            Field.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Field.Name = "res_textoimp" Then
                            Field.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Field.Name = "idioma" Then
                            Field.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Field.Name = "res_grupo" Then
                            ' The group label uses F0045, the same code as res_art, matching the
                            ' grouping by article.
                            Field.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf Field.Name = "grupo1" Then
                            ' grupo1 receives the field name CodArtigo where the work-order report
                            ' writes CodOrdClb.
                            Field.Text = "'CodArtigo'"
                        ElseIf Field.Name = "res_ot" Then
                            Field.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf Field.Name = "res_data" Then
                            Field.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf Field.Name = "res_art" Then
                            Field.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf Field.Name = "res_doccusto" Then
                            Field.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf Field.Name = "res_rub" Then
                            Field.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf Field.Name = "res_quant" Then
                            Field.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf Field.Name = "res_und" Then
                            Field.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf Field.Name = "res_custo" Then
                            Field.Text = "'" & Funções.LoadImpString("F0128") & "'"
                        ElseIf Field.Name = "res_subtotal" Then
                            Field.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Field.Name = "res_total" Then
                            Field.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Field.Name = "res_ntk" Then
                            Field.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' Viewer and printer run in sequence on the same document, viewer first.
                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = RPT
                        ' Title pairs F1821 with F1814, matching res_tit above.
                        .Text = Funções.LoadString("F1821") & ": " & Funções.LoadString("F1814")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then ImprimirRelatório(RPT)
            Catch Excepção As Exception
                ' Errors are reported in the Erro dialog rather than rethrown.
                Dim Erro As New Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = Excepção.Message
                Erro.ShowDialog()
            Finally
                ' Close and Dispose both sit under the single-line If, so they run only for a
                ' non-null RPT.
                If RPT IsNot Nothing Then RPT.Close() : RPT.Dispose()
                ImpRel.Dispose()
            End Try
        End If
    End Sub
#End Region
End Class
