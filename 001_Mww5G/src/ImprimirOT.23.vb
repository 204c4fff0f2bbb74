' Three report printers for this form share one flow. Each loads a Crystal Reports template,
' narrows its record selection to one order, the ticked orders or the general condition, and fills
' its named formula fields with translated labels and filter text. It then shows the report in a
' modal viewer, sends it to the printer, or does both. Any exception is shown in an error form and
' the report document is always closed and disposed. The cost and cost-by-account reports use the
' same template and differ only in title and grouping field; the hours report uses another
' template with extra labels.
Imports ObsaRen
Imports WinCtrl
Imports System.Text.RegularExpressions

Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the costs report grouped by order. The option buttons are tested in order OpUm,
    ''' OpSel, OpTodos, so only the first one checked adds a selection clause; if none is checked,
    ''' the selection stays as loaded and the printed filter text stays empty.
    ''' </summary>
    Public Sub ImprimirRelCustos()
        Dim FiltroImp As String = String.Empty
        Dim Frm As New ImpRel
        Dim rp As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' rp is created here and passed in to be filled. The Nothing test below only matters if
        ' the loader can clear that reference.
        Main.CarregarRelatorio("OTRel6", rp)
        If rp IsNot Nothing Then
            Try
                With rp
                    Dim dd As CrystalDecisions.CrystalReports.Engine.DataDefinition = rp.DataDefinition

                    ' The clause starts with AND, so it extends whatever selection formula the
                    ' loaded template already carries rather than replacing it.
                    If OpUm.Checked = True Then
                        With dd
                            .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                        End With
                        ' When the form's Tag is "Pedidos", the printed filter shows the general
                        ' filter text even though a single order is selected.
                        If Tag = "Pedidos" Then
                            FiltroImp = Funções.FixString(Filtro)
                            FiltroImp = Replace(FiltroImp, Chr(13), "' + Chr(10) + '")
                            FiltroImp = Replace(FiltroImp, Chr(10), "")
                        Else
                            FiltroImp = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                        End If
                    ElseIf OpSel.Checked Then
                        With dd
                            ' The clause for the ticked orders is built by FiltroOTSeleccionadas,
                            ' and the printed filter is simply the option's caption.
                            .RecordSelectionFormula &= FiltroOTSeleccionadas()
                        End With
                        FiltroImp = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        With dd
                            .RecordSelectionFormula &= Condição
                        End With
                        FiltroImp = Funções.FixString(Filtro)
                        FiltroImp = Replace(FiltroImp, Chr(13), "' + Chr(10) + '")
                        FiltroImp = Replace(FiltroImp, Chr(10), "")
                    End If

                    'Parâmetros

                    For Each fml As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In rp.DataDefinition.FormulaFields

                        If fml.Name = "res_tit" Then
                            fml.Text = "'" & Funções.LoadImpString("F1821") & ": " & Funções.LoadImpString("F1817") & "'"
                        ElseIf fml.Name = "ExiRodEmp" Then
                            fml.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf fml.Name = "res_filtro" Then
                            fml.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf fml.Name = "res_filtroimp" Then
                            fml.Text = "'" & FiltroImp & "'"
                        ElseIf fml.Name = "res_texto" Then
                            fml.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf fml.Name = "res_textoimp" Then
                            fml.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf fml.Name = "idioma" Then
                            fml.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf fml.Name = "res_grupo" Then
                            fml.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf fml.Name = "grupo1" Then
                            ' The literal field name is handed to the template, which presumably
                            ' groups by the field named here. That is why this report groups by
                            ' order and the by-account variant, using 'CodConta_', groups by
                            ' account.
                            fml.Text = "'CodOrdClb'"

                        ElseIf fml.Name = "res_ot" Then
                            fml.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf fml.Name = "res_data" Then
                            fml.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf fml.Name = "res_item" Then
                            fml.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf fml.Name = "res_doccusto" Then
                            fml.Text = "'" & Funções.LoadImpString("F0069") & "'"

                        ElseIf fml.Name = "res_rub" Then
                            fml.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf fml.Name = "res_custo" Then
                            fml.Text = "'" & Funções.LoadImpString("F0128") & "'"
                        ElseIf fml.Name = "res_subtotal" Then
                            fml.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf fml.Name = "res_total" Then
                            fml.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf fml.Name = "res_ntk" Then
                            fml.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If

                    Next

                End With

                ' The screen and printer checks are independent. With both ticked, the modal
                ' preview runs first and the report is printed after the viewer closes.
                If ParaEcrã.Checked = True Then
                    With Frm
                        .CRViewer.ReportSource = rp
                        .Text = Funções.LoadString("F1821") & ": " & Funções.LoadString("F1817")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(rp)
                End If
            Catch ex As Exception
                ' The exception message is shown in the Erro dialog and not rethrown, so callers
                ' never see a failure from this method.
                Dim Frm2 As New Erro
                With Frm2
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' ShowDialog is modal, so by the time this runs the viewer has released the
                ' report. Disposing here ties the document's lifetime to this method.
                If rp IsNot Nothing Then rp.Close() : rp.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow and same OTRel6 template as ImprimirRelCustos. Only the title resource, the group
    ''' label (F0054) and the grouping field (CodConta_) change, so edits to the shared steps must
    ''' be repeated in both methods.
    ''' </summary>
    Public Sub ImprimirRelCustosRubrica()
        Dim FiltroImp As String = String.Empty
        Dim Frm As New ImpRel
        Dim rp As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Main.CarregarRelatorio("OTRel6", rp)

        If rp IsNot Nothing Then
            Try
                With rp
                    Dim dd As CrystalDecisions.CrystalReports.Engine.DataDefinition = rp.DataDefinition

                    If OpUm.Checked = True Then
                        With dd
                            ' Selects the single order whose code is held in the option's Tag,
                            ' appended as an AND clause to the template's existing formula.
                            .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                        End With
                        If Tag = "Pedidos" Then
                            FiltroImp = Funções.FixString(Filtro)
                            ' Same CR-to-Chr(10) rewrite as in the other methods: CRs become
                            ' formula line breaks, then bare line feeds are removed.
                            FiltroImp = Replace(FiltroImp, Chr(13), "' + Chr(10) + '")
                            FiltroImp = Replace(FiltroImp, Chr(10), "")
                        Else
                            FiltroImp = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                        End If
                    ElseIf OpSel.Checked Then
                        With dd
                            .RecordSelectionFormula &= FiltroOTSeleccionadas()
                        End With
                        FiltroImp = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        With dd
                            .RecordSelectionFormula &= Condição
                        End With
                        FiltroImp = Funções.FixString(Filtro)
                        FiltroImp = Replace(FiltroImp, Chr(13), "' + Chr(10) + '")
                        FiltroImp = Replace(FiltroImp, Chr(10), "")
                    End If


                    'Parâmetros

                    For Each fml As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In rp.DataDefinition.FormulaFields

                        If fml.Name = "res_tit" Then
                            fml.Text = "'" & Funções.LoadImpString("F1821") & ": " & Funções.LoadImpString("F1818") & "'"
                        ElseIf fml.Name = "ExiRodEmp" Then
                            fml.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf fml.Name = "res_filtro" Then
                            fml.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf fml.Name = "res_filtroimp" Then
                            fml.Text = "'" & FiltroImp & "'"
                        ElseIf fml.Name = "res_texto" Then
                            fml.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf fml.Name = "res_textoimp" Then
                            fml.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf fml.Name = "idioma" Then
                            fml.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf fml.Name = "res_grupo" Then
                            ' The group heading uses the same resource as res_rub, matching the
                            ' account grouping set on the next field.
                            fml.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf fml.Name = "grupo1" Then
                            ' Groups this variant by account instead of by order, although the
                            ' rows selected are the same as in the order-grouped report.
                            fml.Text = "'CodConta_'"

                        ElseIf fml.Name = "res_ot" Then
                            fml.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf fml.Name = "res_data" Then
                            fml.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf fml.Name = "res_item" Then
                            fml.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf fml.Name = "res_doccusto" Then
                            fml.Text = "'" & Funções.LoadImpString("F0069") & "'"

                        ElseIf fml.Name = "res_rub" Then
                            fml.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf fml.Name = "res_custo" Then
                            fml.Text = "'" & Funções.LoadImpString("F0128") & "'"
                        ElseIf fml.Name = "res_subtotal" Then
                            fml.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf fml.Name = "res_total" Then
                            fml.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf fml.Name = "res_ntk" Then
                            fml.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If

                    Next

                End With

                If ParaEcrã.Checked = True Then
                    With Frm
                        .CRViewer.ReportSource = rp
                        ' The viewer caption is built with LoadString while the report labels use
                        ' LoadImpString, so the window title and the printed title can come from
                        ' different resource sets.
                        .Text = Funções.LoadString("F1821") & ": " & Funções.LoadString("F1818")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(rp)
                End If
            Catch ex As Exception
                Dim Frm2 As New Erro
                With Frm2
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Runs after any preview or print, and also after an error.
                If rp IsNot Nothing Then rp.Close() : rp.Dispose()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Prints the hours report from the OTRel3 template. The structure is the same as the cost
    ''' reports, plus labels for start, end, worker and hours.
    ''' </summary>
    Public Sub ImprimirRelHH()
        Dim FiltroImp As String = String.Empty
        Dim Frm As New ImpRel
        Dim rp As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Main.CarregarRelatorio("OTRel3", rp)

        If rp IsNot Nothing Then
            Try
                With rp
                    Dim dd As CrystalDecisions.CrystalReports.Engine.DataDefinition = rp.DataDefinition

                    If OpUm.Checked = True Then
                        With dd
                            ' The single-order and selected-order branches append their clauses
                            ' unchanged. Only the all-orders branch below adds the CodTipReg = 'H'
                            ' restriction.
                            .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                        End With
                        If Tag = "Pedidos" Then
                            FiltroImp = Funções.FixString(Filtro)
                            FiltroImp = Replace(FiltroImp, Chr(13), "' + Chr(10) + '")
                            FiltroImp = Replace(FiltroImp, Chr(10), "")
                        Else
                            FiltroImp = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                        End If
                    ElseIf OpSel.Checked Then
                        With dd
                            .RecordSelectionFormula &= FiltroOTSeleccionadas()
                        End With
                        FiltroImp = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then

                        Dim cond As String = Condição
                        ' Matches each {Calibra.CodOrdClb} = '...' comparison, ignoring case and
                        ' spacing around the equals sign. The lazy .+? stops at the first quote
                        ' after at least one character, so each order code becomes its own match.
                        Dim regex As New Regex("({Calibra\.CodOrdClb}\s*=\s*'.+?')", RegexOptions.IgnoreCase)
                        ' Wraps every matched comparison with a type filter. For example, "AND
                        ' {Calibra.CodOrdClb} = 'X1' OR {Calibra.CodOrdClb} = 'X2'" becomes "AND
                        ' ({Calibra.CodOrdClb} = 'X1' AND {Cadap.CodTipReg} = 'H') OR
                        ' ({Calibra.CodOrdClb} = 'X2' AND {Cadap.CodTipReg} = 'H')". If the
                        ' condition names no order code, it passes through unchanged.
                        cond = regex.Replace(cond, Function(Match) " (" & Match.Groups(1).Value + " AND {Cadap.CodTipReg} = 'H')")


                        With dd
                            ' Only the rewritten copy is appended; the shared Condição is left as
                            ' it was for other callers.
                            .RecordSelectionFormula &= cond
                        End With
                        ' The printed filter shows the user's filter text, not the added 'H'
                        ' restriction.
                        FiltroImp = Funções.FixString(Filtro)
                        FiltroImp = Replace(FiltroImp, Chr(13), "' + Chr(10) + '")
                        FiltroImp = Replace(FiltroImp, Chr(10), "")
                    End If


                    'Parâmetros

                    For Each fml As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In rp.DataDefinition.FormulaFields

                        If fml.Name = "res_tit" Then
                            fml.Text = "'" & Funções.LoadImpString("F1821") & ": " & Funções.LoadImpString("F1811") & "'"
                        ElseIf fml.Name = "ExiRodEmp" Then
                            fml.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf fml.Name = "res_filtro" Then
                            fml.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf fml.Name = "res_filtroimp" Then
                            fml.Text = "'" & FiltroImp & "'"
                        ElseIf fml.Name = "res_texto" Then
                            fml.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf fml.Name = "res_textoimp" Then
                            fml.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf fml.Name = "idioma" Then
                            fml.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf fml.Name = "res_grupo" Then
                            fml.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf fml.Name = "grupo1" Then
                            ' Groups by order like the first cost report, and the group label uses
                            ' the same order resource.
                            fml.Text = "'CodOrdClb'"

                        ElseIf fml.Name = "res_ot" Then
                            fml.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf fml.Name = "res_data" Then
                            fml.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf fml.Name = "res_ini" Then
                            ' res_ini, res_fim, res_func and res_hh exist only in this method.
                            ' They label columns the OTRel3 template adds to the cost layout.
                            fml.Text = "'" & Funções.LoadImpString("F0123") & "'"
                        ElseIf fml.Name = "res_fim" Then
                            fml.Text = "'" & Funções.LoadImpString("F0124") & "'"
                        ElseIf fml.Name = "res_func" Then
                            fml.Text = "'" & Funções.LoadImpString("F0122") & "'"

                        ElseIf fml.Name = "res_doccusto" Then
                            fml.Text = "'" & Funções.LoadImpString("F0069") & "'"

                        ElseIf fml.Name = "res_rub" Then
                            fml.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf fml.Name = "res_hh" Then
                            fml.Text = "'" & Funções.LoadImpString("F0286") & "'"
                        ElseIf fml.Name = "res_custo" Then
                            fml.Text = "'" & Funções.LoadImpString("F0128") & "'"
                        ElseIf fml.Name = "res_subtotal" Then
                            fml.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf fml.Name = "res_total" Then
                            fml.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf fml.Name = "res_ntk" Then
                            fml.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If

                    Next
                End With

                If ParaEcrã.Checked = True Then
                    With Frm
                        .CRViewer.ReportSource = rp
                        ' The caption pairs the report prefix F1821 with this report's own title
                        ' resource, F1811.
                        .Text = Funções.LoadString("F1821") & ": " & Funções.LoadString("F1811")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(rp)
                End If
            Catch ex As Exception
                ' Same error handling as the other two methods: the message is shown and the
                ' method returns normally.
                Dim Frm2 As New Erro
                With Frm2
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Close and Dispose run in the Finally block, so the template file is released
                ' whether the preview, the print or the setup failed.
                If rp IsNot Nothing Then rp.Close() : rp.Dispose()
            End Try
        End If
    End Sub

End Class
