' Builds a Crystal Reports work-order report from the "OTOT3" template and either shows it in a
' modal viewer, sends it to the printer, or both. Two variants share the same steps: load the
' template, extend its record selection according to the checked option button, retarget the
' second sort field, fill the named formula fields with localized captions and filter text, then
' output. They differ only in the second sort field, the grouping field and caption, and the title
' resource key. So each variant groups by one code and sorts by the other inside each group.
#Region "Option"
Imports System.Text.RegularExpressions
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
#End Region

Partial Public Class ImprimirOT
    Inherits Form

    ''' <summary>
    ''' Groups by CodOrdClb through the grupo1 formula and sorts second by PrevisaoPlan.CodEspCld.
    ''' The report document is closed and disposed in Finally on every path, including errors.
    ''' </summary>
    Sub ImprimirOTHH()
        Dim strFiltro As String = String.Empty
        ' The viewer form is created up front but is only used when on-screen output is selected.
        Dim newReport As New ImpRel
        Dim cryRpt As New ReportDocument
        ' The shared loader fills cryRpt from the template; the Nothing check below skips all work
        ' if no document is available.
        Main.CarregarRelatorio("OTOT3", cryRpt)
        If Not cryRpt Is Nothing Then
            Try
                With cryRpt
                    Dim cryDef As DataDefinition = .DataDefinition
                    If OpUm.Checked Then
                        With cryDef
                            ' The appended clause begins with AND, so it joins onto the selection
                            ' formula already stored in the template. The order code comes from
                            ' OpUm.Tag, while the visible caption comes from OpUm.Text.
                            .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                        End With
                        ' When the form's Tag is "Pedidos", the caller's Filtro text is shown as
                        ' the filter instead of the single order's caption.
                        If Me.Tag = "Pedidos" Then
                            strFiltro = Funções.FixString(Filtro)
                            ' Filter text is later placed inside a Crystal string literal, so line
                            ' breaks become formula concatenation. For example, "A" CR LF "B"
                            ' turns into A' + Chr(10) + 'B, which res_filtroimp wraps as 'A' +
                            ' Chr(10) + 'B'.
                            strFiltro = Replace(strFiltro, vbCr, "' + Chr(10) + '")
                            strFiltro = Replace(strFiltro, vbLf, "")
                        Else
                            ' Otherwise the filter text is the resource caption for key F0060
                            ' followed by the order's visible caption, with no line-break
                            ' handling.
                            strFiltro = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                        End If
                    ElseIf OpSel.Checked Then
                        With cryDef
                            ' The clause built by FiltroOTSeleccionadas is appended exactly as
                            ' returned, and the option's own caption becomes the filter text.
                            .RecordSelectionFormula &= FiltroOTSeleccionadas()
                        End With
                        strFiltro = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' Every "{Calibra.CodOrdClb} = '...'" test in Condição is wrapped so that
                        ' it also requires CodTipReg 'H'. For example, "{Calibra.CodOrdClb} = 'A1'
                        ' OR {Calibra.CodOrdClb} = 'B2'" becomes " ({Calibra.CodOrdClb} = 'A1' AND
                        ' {PrevisaoPlan.CodTipReg} = 'H') OR  ({Calibra.CodOrdClb} = 'B2' AND
                        ' {PrevisaoPlan.CodTipReg} = 'H')". The lazy .+? ends each match at the
                        ' first closing quote, and the rest of Condição passes through unchanged.
                        Dim newCondição As String = Condição
                        Dim rgxCond As New Regex("({Calibra\.CodOrdClb}\s*=\s*'.+?')", RegexOptions.IgnoreCase)
                        With cryDef
                            newCondição = rgxCond.Replace(newCondição, _
                                            Function(Match As Match) " (" + Match.Groups(1).Value + " AND {PrevisaoPlan.CodTipReg} = 'H')")
                            .RecordSelectionFormula &= newCondição
                        End With
                        ' The displayed filter comes from Filtro, not from the rewritten
                        ' condition, so the 'H' restriction does not appear in it.
                        strFiltro = Funções.FixString(Filtro)
                        strFiltro = Replace(strFiltro, vbCr, "' + Chr(10) + '")
                        strFiltro = Replace(strFiltro, vbLf, "")
                    End If
                    ' Only the second sort field is retargeted. The count check keeps Item(1) from
                    ' being used on a template with fewer than two sort fields; in that case the
                    ' template's sort stays as it is.
                    If cryDef.SortFields.Count >= 2 Then
                        cryDef.SortFields.Item(1).Field = cryRpt.Database.Tables.Item("PrevisaoPlan").Fields.Item("CodEspCld")
                        cryDef.SortFields.Item(1).SortDirection = SortDirection.AscendingOrder
                    End If

                    ' This clears only the local reference; the loop below reaches the formula
                    ' fields through cryRpt.DataDefinition again.
                    cryDef = Nothing

                    ' Each formula field is matched by name and given a Crystal string literal:
                    ' values are wrapped in single quotes and captions come from LoadImpString
                    ' resource keys. Fields with any other name keep their template text.
                    For Each DF As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If DF.Name = "res_tit" Then
                            DF.Text = "'" + Funções.LoadImpString("F0973") & ": " & Funções.LoadImpString("F1811") + "'"
                        ElseIf DF.Name = "ExiRodEmp" Then
                            DF.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf DF.Name = "res_filtro" Then
                            DF.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf DF.Name = "res_filtroimp" Then
                            DF.Text = "'" + strFiltro + "'"
                        ElseIf DF.Name = "res_texto" Then
                            DF.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf DF.Name = "res_textoimp" Then
                            DF.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf DF.Name = "idioma" Then
                            DF.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf DF.Name = "res_grupo" Then
                            DF.Text = "'" + Funções.LoadImpString("F0050") + "'"
                        ElseIf DF.Name = "grupo1" Then
                            ' The grouping formula receives a field name as a literal string,
                            ' CodOrdClb here, which is the reverse of the second sort field set
                            ' above.
                            DF.Text = "'CodOrdClb'"
                        ElseIf DF.Name = "res_ot" Then
                            DF.Text = "'" + Funções.LoadImpString("F0050") + "'"
                        ElseIf DF.Name = "res_func" Then
                            DF.Text = "'" + Funções.LoadImpString("F0273") + "'"
                        ElseIf DF.Name = "res_rub" Then
                            DF.Text = "'" + Funções.LoadImpString("F0054") + "'"
                        ElseIf DF.Name = "res_hh" Then
                            DF.Text = "'" + Funções.LoadImpString("F0286") + "'"
                        ElseIf DF.Name = "res_custo" Then
                            DF.Text = "'" + Funções.LoadImpString("F0128") + "'"
                        ElseIf DF.Name = "res_subtotal" Then
                            DF.Text = "'" + Funções.LoadImpString("F0142") + ":'"
                        ElseIf DF.Name = "res_total" Then
                            DF.Text = "'" + Funções.LoadImpString("F0100") + ":'"
                        ElseIf DF.Name = "res_ntk" Then
                            DF.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                ' Screen and printer are checked independently, so both outputs can happen. The
                ' viewer is modal, so printing starts only after it is closed. The window title
                ' uses LoadString with the same keys as res_tit, not LoadImpString.
                If ParaEcrã.Checked Then
                    With newReport
                        .CRViewer.ReportSource = cryRpt
                        .Text = Funções.LoadString("F0973") & ": " & Funções.LoadString("F1811")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then Main.ImprimirRelatório(cryRpt)
            Catch Ex As Exception
                ' Any failure while building or outputting the report is shown in the error dialog
                ' with the exception message and is not rethrown.
                Dim newErro As New ObsaRen.Erro
                With newErro
                    .Produto = Principal.Produto
                    .CodErro.Text = Ex.Message
                    .ShowDialog()
                End With 'newErro
            Finally
                ' In this single-line If, both Close and Dispose run only when cryRpt is not
                ' Nothing.
                If cryRpt IsNot Nothing Then cryRpt.Close() : cryRpt.Dispose()
            End Try 'Ex
        End If
    End Sub

    ''' <summary>
    ''' Same flow as ImprimirOTHH with the roles swapped. The second sort field becomes
    ''' PrevisaoPlan.CodOrdClb, grupo1 gets CodEspCld, and the title uses resource key F1812 in
    ''' place of F1811.
    ''' </summary>
    Sub ImprimirOTHHFunção()
        Dim strFiltro As String = String.Empty
        Dim newReport As New ImpRel
        Dim cryRpt As New ReportDocument
        Main.CarregarRelatorio("OTOT3", cryRpt)
        If Not cryRpt Is Nothing Then
            Try
                With cryRpt
                    Dim cryDef As DataDefinition = .DataDefinition
                    If OpUm.Checked Then
                        With cryDef
                            ' The single-order clause is identical to the first variant and is
                            ' joined to the template's existing formula by its leading AND.
                            .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                        End With
                        If Me.Tag = "Pedidos" Then
                            strFiltro = Funções.FixString(Filtro)
                            strFiltro = Replace(strFiltro, vbCr, "' + Chr(10) + '")
                            strFiltro = Replace(strFiltro, vbLf, "")
                        Else
                            strFiltro = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                        End If
                    ElseIf OpSel.Checked Then
                        With cryDef
                            .RecordSelectionFormula &= FiltroOTSeleccionadas()
                        End With
                        strFiltro = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' This applies the same 'H' rewrite of each order-code test as
                        ' ImprimirOTHH, so for the same inputs both variants select the same
                        ' records and differ only in ordering, grouping and captions.
                        Dim newCondição As String = Condição
                        Dim rgxCond As New Regex("({Calibra\.CodOrdClb}\s*=\s*'.+?')", RegexOptions.IgnoreCase)
                        With cryDef
                            newCondição = rgxCond.Replace(newCondição, _
                                            Function(Match As Match) " (" + Match.Groups(1).Value + " AND {PrevisaoPlan.CodTipReg} = 'H')")
                            .RecordSelectionFormula &= newCondição
                        End With
                        strFiltro = Funções.FixString(Filtro)
                        strFiltro = Replace(strFiltro, vbCr, "' + Chr(10) + '")
                        strFiltro = Replace(strFiltro, vbLf, "")
                    End If
                    If cryDef.SortFields.Count >= 2 Then
                        ' Sorts by order code inside each CodEspCld group, the inverse of the
                        ' first variant.
                        cryDef.SortFields.Item(1).Field = cryRpt.Database.Tables.Item("PrevisaoPlan").Fields.Item("CodOrdClb")
                        cryDef.SortFields.Item(1).SortDirection = SortDirection.AscendingOrder
                    End If

                    cryDef = Nothing

                    For Each DF As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If DF.Name = "res_tit" Then
                            ' Only the title key differs from the first variant here; res_grupo
                            ' and grupo1 below also change to match the CodEspCld grouping.
                            DF.Text = "'" + Funções.LoadImpString("F0973") & ": " & Funções.LoadImpString("F1812") + "'"
                        ElseIf DF.Name = "ExiRodEmp" Then
                            DF.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf DF.Name = "res_filtro" Then
                            DF.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf DF.Name = "res_filtroimp" Then
                            DF.Text = "'" + strFiltro + "'"
                        ElseIf DF.Name = "res_texto" Then
                            DF.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf DF.Name = "res_textoimp" Then
                            DF.Text = "'" + Funções.FixString(Descritivo) + "'"
                        ElseIf DF.Name = "idioma" Then
                            DF.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf DF.Name = "res_grupo" Then
                            ' The caption key here is F0273, the same one used for res_func,
                            ' because grouping is by CodEspCld.
                            DF.Text = "'" + Funções.LoadImpString("F0273") + "'"
                        ElseIf DF.Name = "grupo1" Then
                            DF.Text = "'CodEspCld'"
                        ElseIf DF.Name = "res_ot" Then
                            DF.Text = "'" + Funções.LoadImpString("F0050") + "'"
                        ElseIf DF.Name = "res_func" Then
                            DF.Text = "'" + Funções.LoadImpString("F0273") + "'"
                        ElseIf DF.Name = "res_rub" Then
                            DF.Text = "'" + Funções.LoadImpString("F0054") + "'"
                        ElseIf DF.Name = "res_hh" Then
                            DF.Text = "'" + Funções.LoadImpString("F0286") + "'"
                        ElseIf DF.Name = "res_custo" Then
                            DF.Text = "'" + Funções.LoadImpString("F0128") + "'"
                        ElseIf DF.Name = "res_subtotal" Then
                            DF.Text = "'" + Funções.LoadImpString("F0142") + ":'"
                        ElseIf DF.Name = "res_total" Then
                            DF.Text = "'" + Funções.LoadImpString("F0100") + ":'"
                        ElseIf DF.Name = "res_ntk" Then
                            DF.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                ' Output and cleanup follow the first variant: the modal viewer first, then
                ' optional printing, then Close and Dispose in Finally.
                If ParaEcrã.Checked Then
                    With newReport
                        .CRViewer.ReportSource = cryRpt
                        .Text = Funções.LoadString("F0973") & ": " & Funções.LoadString("F1812")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then Main.ImprimirRelatório(cryRpt)
            Catch Ex As Exception
                Dim newErro As New ObsaRen.Erro
                With newErro
                    .Produto = Principal.Produto
                    .CodErro.Text = Ex.Message
                    .ShowDialog()
                End With 'newErro
            Finally
                If cryRpt IsNot Nothing Then cryRpt.Close() : cryRpt.Dispose()
            End Try 'Ex
        End If
    End Sub

End Class
