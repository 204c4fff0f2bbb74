' Builds and outputs a Crystal Reports billing-projection report from the one "OTProjFact"
' template, in three variants that differ only in the grouping column (CodCliNte, CodObjeto or
' CodSistem) that each record must have filled, and in some labels. Each method loads the template
' through CarregarRelatorio and appends a record-selection clause chosen by whichever of OpUm,
' OpSel or OpTodos is checked. The clause draws on form state: OpUm.Tag, FiltroOTSeleccionadas()
' or Condição. It then writes the filter description, Descritivo and localized labels into the
' template's formula fields, and previews the report in an ImpRel window, prints it through
' ImprimirRelatório, or both, according to ParaEcrã and ParaImpressora. Any exception is shown in
' an ObsaRen.Erro dialog and not rethrown, and the report and viewer are always released in
' Finally.
Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

    'variáveis para impressão


    Public Sub ImprimirProjFacturaCliente()
        ' CFLoc ends up in the res_filtroimp formula field; if none of the three option buttons is
        ' checked it stays empty and no selection clause is appended either.
        Dim CFLoc As String = String.Empty ' Variável que guarda a condição de Filtro

        ' The viewer is created before the Try so that Finally can dispose it on every path,
        ' including print-only runs where it is never shown.
        Dim Rel As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' CarregarRelatorio fills Report with the named template; every later step edits that
        ' loaded definition in place.
        Call CarregarRelatorio("OTProjFact", Report)


        If Not (Report Is Nothing) Then
            Try
                With Report

                    ' Definicoes is a reference to the report's own DataDefinition, so setting
                    ' RecordSelectionFormula through it changes the report itself.
                    Dim Definicoes As CrystalDecisions.CrystalReports.Engine.DataDefinition = .DataDefinition

                    If Me.OpUm.Checked Then
                        With Definicoes
                            ' The clause starts with "AND" and is concatenated straight onto the
                            ' template's existing formula, narrowing it to the order in OpUm.Tag,
                            ' to FlgTipEnt = 'E' and to rows with a non-null, non-empty client
                            ' code; the tag is passed through FixString before being placed
                            ' between single quotes.
                            .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' AND ({Calibra.FlgTipEnt} = 'E') AND (Not IsNull({Calibra.CodCliNte})) AND ({Calibra.CodCliNte} <> '') ")
                        End With

                        ' On a form tagged "Pedidos" the single-order case prints the general
                        ' Filtro text instead of a label built from OpUm.Text.
                        If Me.Tag = "Pedidos" Then
                            CFLoc = Funções.FixString(Filtro)
                            ' A CR becomes the text "' + Chr(10) + '" and the LF pass then drops
                            ' the remaining line feeds; for example "A" CR LF "B" becomes "A' +
                            ' Chr(10) + 'B", which, once res_filtroimp wraps it in quotes, is the
                            ' Crystal expression 'A' + Chr(10) + 'B' giving a line break. A lone
                            ' LF with no CR is removed, joining its lines.
                            CFLoc = Replace(CFLoc, Chr(13), "' + Chr(10) + '")
                            CFLoc = Replace(CFLoc, Chr(10), "")
                        Else
                            ' For an ordinary single order the description is a resource label
                            ' followed by the caption of OpUm.
                            CFLoc = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                        End If

                    ElseIf Me.OpSel.Checked Then
                        With Definicoes
                            ' FiltroOTSeleccionadas() supplies the clause for the chosen orders;
                            ' its text is followed directly by "AND", with no space added here.
                            .RecordSelectionFormula = .RecordSelectionFormula & FiltroOTSeleccionadas() & "AND ({Calibra.FlgTipEnt} = 'E') AND (Not IsNull({Calibra.CodCliNte})) AND ({Calibra.CodCliNte} <> '') "
                        End With

                        ' The caption of OpSel is used as the printed filter description.
                        CFLoc = Funções.FixString(OpSel.Text)

                    ElseIf Me.OpTodos.Checked Then
                        With Definicoes
                            ' Condição holds the form's current clause for all listed orders and
                            ' is followed by "AND" with no space added here; the filter text is
                            ' then prepared the same way as in the "Pedidos" case.
                            .RecordSelectionFormula = .RecordSelectionFormula & Me.Condição & "AND ({Calibra.FlgTipEnt} = 'E') AND (Not IsNull({Calibra.CodCliNte})) AND ({Calibra.CodCliNte} <> '') "
                        End With

                        CFLoc = Funções.FixString(Filtro)
                        CFLoc = Replace(CFLoc, Chr(13), "' + Chr(10) + '")
                        CFLoc = Replace(CFLoc, Chr(10), "")
                    End If


                    ' Only the local reference is cleared; the selection formula already written
                    ' stays on the report.
                    Definicoes = Nothing

                    Dim Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition
                    ' Every formula field in the template is visited, but only the names tested
                    ' below are overwritten; any other field keeps its template text. Each value
                    ' is wrapped in single quotes so Crystal reads it as a string literal.
                    For Each Campo In .DataDefinition.FormulaFields
                        If Campo.Name = "res_tit" Then
                            Campo.Text = "'" & Funções.LoadImpString("F3848") & "'"
                            'Ficha de Projeto de Factura ao Cliente
                        ElseIf Campo.Name = "ExiRodEmp" Then
                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Campo.Name = "res_filtro" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            'Filtro
                        ElseIf Campo.Name = "res_filtroimp" Then
                            Campo.Text = "'" & CFLoc & "'"
                            'Filtro a imprimir
                        ElseIf Campo.Name = "res_texto" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            'descritivo
                        ElseIf Campo.Name = "res_textoimp" Then
                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                            'texto de Filtro a imprimir
                        ElseIf Campo.Name = "idioma" Then
                            ' The language setting is converted with CStr and quoted, so the
                            ' report always receives it as text.
                            Campo.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf Campo.Name = "res_grupo" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0053") & "'"
                            'Clientes / Obras ?
                        ElseIf Campo.Name = "grupo1" Then
                            ' grupo1 gets the literal column name CodCliNte, the same column the
                            ' selection clause requires to be filled; the other two variants pass
                            ' CodObjeto and CodSistem here.
                            Campo.Text = "'CodCliNte'"
                        ElseIf Campo.Name = "res_ot" Then
                            ' Three labels are joined with " / "; the middle key is F0617 when
                            ' Principal.Produto is "AWW" or "AWWE", otherwise F0051.
                            Campo.Text = "'" & Funções.LoadImpString("F0050") & " / " & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & " / " & Funções.LoadImpString("F0124") & "'"
                            ' Ordens / Orçamentos / Serviço
                        ElseIf Campo.Name = "res_realiz" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0996") & "'"
                            ' realizações
                        ElseIf Campo.Name = "res_fact" Then
                            Campo.Text = "'" & Funções.LoadImpString("F3849") & "'"
                            ' facturada
                        ElseIf Campo.Name = "res_margem" Then
                            Campo.Text = "'" & Funções.LoadImpString("F2229") & "'"
                            ' Margem
                        ElseIf Campo.Name = "res_subtotal" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                            ' subtotal
                        ElseIf Campo.Name = "res_total" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            ' Total
                        ElseIf Campo.Name = "res_ntk" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                            'NTK
                        End If
                    Next
                End With

                ' Screen and printer output are independent checks: with both ticked the modal
                ' preview is shown first and printing starts only after it closes; with neither,
                ' the report is built and then discarded.
                If Me.ParaEcrã.Checked Then
                    With Rel
                        ' ShowDialog blocks, so the Finally block cannot close the document while
                        ' the viewer is still displaying it.
                        .CRViewer.ReportSource = Report

                        .Text = Funções.LoadString("F3848")
                        'Ficha de Projeto de Factura ao Cliente
                        .ShowDialog()
                    End With
                End If

                ' Printing uses the same document that the preview may already have shown.
                If Me.ParaImpressora.Checked Then Call ImprimirRelatório(Report)

            Catch ex As Exception
                ' Errors from loading fields, viewing or printing end here; only the exception
                ' message is shown and execution continues to Finally.
                Dim ObjErr As New ObsaRen.Erro With {.Produto = Principal.Produto}
                ObjErr.CodErro.Text = ex.Message
                ObjErr.ShowDialog()
            Finally
                ' In a single-line If the statements after the colon also belong to the condition,
                ' so Close and Dispose both run only when Report is set.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
                ' Rel is disposed whether or not it was ever shown.
                Rel.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Same flow as the client variant, but it groups by CodObjeto and does not restrict FlgTipEnt.
    ''' </summary>
    Public Sub ImprimirProjFacturaObjecto()
        Dim CFLoc As String = String.Empty ' Variável que guarda a condição de Filtro

        Dim Rel As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Call CarregarRelatorio("OTProjFact", Report)


        If Not (Report Is Nothing) Then
            Try
                With Report


                    Dim Definicoes As CrystalDecisions.CrystalReports.Engine.DataDefinition = .DataDefinition

                    If Me.OpUm.Checked Then
                        With Definicoes
                            ' Unlike the client variant there is no FlgTipEnt = 'E' test here, so
                            ' only the order code and a filled CodObjeto limit the records.
                            .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' AND (Not IsNull({Calibra.CodObjeto})) AND ({Calibra.CodObjeto} <> '') ")
                        End With

                        If Me.Tag = "Pedidos" Then
                            CFLoc = Funções.FixString(Filtro)
                            CFLoc = Replace(CFLoc, Chr(13), "' + Chr(10) + '")
                            CFLoc = Replace(CFLoc, Chr(10), "")
                        Else
                            CFLoc = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                        End If

                    ElseIf Me.OpSel.Checked Then
                        With Definicoes
                            ' As in the client variant, the selected-orders clause is followed
                            ' directly by "AND" with no space added.
                            .RecordSelectionFormula = .RecordSelectionFormula & FiltroOTSeleccionadas() & "AND (Not IsNull({Calibra.CodObjeto})) AND ({Calibra.CodObjeto} <> '') "
                        End With

                        CFLoc = Funções.FixString(OpSel.Text)

                    ElseIf Me.OpTodos.Checked Then
                        With Definicoes
                            ' Condição is reused unchanged; only the trailing CodObjeto
                            ' requirement differs from the other variants.
                            .RecordSelectionFormula = .RecordSelectionFormula & Me.Condição & "AND (Not IsNull({Calibra.CodObjeto})) AND ({Calibra.CodObjeto} <> '') "
                        End With

                        CFLoc = Funções.FixString(Filtro)
                        CFLoc = Replace(CFLoc, Chr(13), "' + Chr(10) + '")
                        CFLoc = Replace(CFLoc, Chr(10), "")
                    End If


                    Definicoes = Nothing

                    Dim Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition
                    For Each Campo In .DataDefinition.FormulaFields
                        If Campo.Name = "res_tit" Then
                            ' The title key depends on Principal.Produto: F3845 for "AWW" or
                            ' "AWWE", otherwise F3844. The window caption further down makes the
                            ' same choice, so the two must change together.
                            Campo.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3845", "F3844")) & "'"
                            'Ficha de Projeto de Factura ao Objeto

                        ElseIf Campo.Name = "ExiRodEmp" Then
                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Campo.Name = "res_filtro" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            'Filtro
                        ElseIf Campo.Name = "res_filtroimp" Then
                            Campo.Text = "'" & CFLoc & "'"
                            'Filtro a imprimir
                        ElseIf Campo.Name = "res_texto" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            'descritivo
                        ElseIf Campo.Name = "res_textoimp" Then
                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                            'texto de Filtro a imprimir
                        ElseIf Campo.Name = "idioma" Then
                            Campo.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf Campo.Name = "res_grupo" Then
                            ' The group heading uses the same product-dependent key as the middle
                            ' part of res_ot.
                            Campo.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                            ' Artigos
                        ElseIf Campo.Name = "grupo1" Then
                            ' Names the CodObjeto column, matching the column the selection clause
                            ' requires to be filled.
                            Campo.Text = "'CodObjeto'"
                        ElseIf Campo.Name = "res_ot" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0050") & " / " & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & " / " & Funções.LoadImpString("F0124") & "'"
                            ' Ordens / Orçamentos / Serviço
                        ElseIf Campo.Name = "res_realiz" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0996") & "'"
                            ' realizações
                        ElseIf Campo.Name = "res_fact" Then
                            Campo.Text = "'" & Funções.LoadImpString("F3849") & "'"
                            ' facturada
                        ElseIf Campo.Name = "res_margem" Then
                            Campo.Text = "'" & Funções.LoadImpString("F2229") & "'"
                            ' Margem
                        ElseIf Campo.Name = "res_subtotal" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                            ' subtotal
                        ElseIf Campo.Name = "res_total" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            ' Total
                        ElseIf Campo.Name = "res_ntk" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                            'NTK
                        End If
                    Next
                End With

                If Me.ParaEcrã.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Report

                        ' Uses LoadString rather than LoadImpString, with the same product-based
                        ' key choice as the res_tit field.
                        .Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3845", "F3844"))
                        'Ficha de Projeto de Factura ao Objeto
                        .ShowDialog()
                    End With
                End If

                If Me.ParaImpressora.Checked Then Call ImprimirRelatório(Report)

            Catch ex As Exception
                Dim ObjErr As New ObsaRen.Erro With {.Produto = Principal.Produto}
                ObjErr.CodErro.Text = ex.Message
                ObjErr.ShowDialog()
            Finally
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
                Rel.Dispose()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Same flow again, keyed on CodSistem; like the object variant it has no FlgTipEnt test.
    ''' </summary>
    Public Sub ImprimirProjFacturaSistema()
        Dim CFLoc As String = String.Empty ' Variável que guarda a condição de Filtro

        Dim Rel As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Call CarregarRelatorio("OTProjFact", Report)


        If Not (Report Is Nothing) Then
            Try
                With Report

                    Dim Definicoes As CrystalDecisions.CrystalReports.Engine.DataDefinition = .DataDefinition

                    If Me.OpUm.Checked Then
                        With Definicoes
                            ' Restricts the records to the single order and to rows with a
                            ' non-null, non-empty CodSistem.
                            .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' AND (Not IsNull({Calibra.CodSistem})) AND ({Calibra.CodSistem} <> '') ")
                        End With

                        If Me.Tag = "Pedidos" Then
                            CFLoc = Funções.FixString(Filtro)
                            CFLoc = Replace(CFLoc, Chr(13), "' + Chr(10) + '")
                            CFLoc = Replace(CFLoc, Chr(10), "")
                        Else
                            CFLoc = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                        End If

                    ElseIf Me.OpSel.Checked Then
                        With Definicoes
                            ' The selected-orders clause is again followed directly by "AND" with
                            ' no space added.
                            .RecordSelectionFormula = .RecordSelectionFormula & FiltroOTSeleccionadas() & "AND (Not IsNull({Calibra.CodSistem})) AND ({Calibra.CodSistem} <> '') "
                        End With

                        CFLoc = Funções.FixString(OpSel.Text)

                    ElseIf Me.OpTodos.Checked Then
                        With Definicoes
                            ' Condição is combined with the CodSistem requirement in the same way
                            ' as in the other two variants.
                            .RecordSelectionFormula = .RecordSelectionFormula & Me.Condição & "AND (Not IsNull({Calibra.CodSistem})) AND ({Calibra.CodSistem} <> '') "
                        End With

                        CFLoc = Funções.FixString(Filtro)
                        CFLoc = Replace(CFLoc, Chr(13), "' + Chr(10) + '")
                        CFLoc = Replace(CFLoc, Chr(10), "")
                    End If


                    Definicoes = Nothing

                    Dim Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition
                    For Each Campo In .DataDefinition.FormulaFields
                        If Campo.Name = "res_tit" Then
                            ' The title key here is fixed and does not depend on the product,
                            ' unlike in the object variant.
                            Campo.Text = "'" & Funções.LoadImpString("F3846") & "'"
                            'Ficha de Projeto de Factura ao Sistema
                        ElseIf Campo.Name = "ExiRodEmp" Then
                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Campo.Name = "res_filtro" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            'Filtro
                        ElseIf Campo.Name = "res_filtroimp" Then
                            Campo.Text = "'" & CFLoc & "'"
                            'Filtro a imprimir
                        ElseIf Campo.Name = "res_texto" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            'descritivo
                        ElseIf Campo.Name = "res_textoimp" Then
                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                            'texto de Filtro a imprimir
                        ElseIf Campo.Name = "idioma" Then
                            Campo.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf Campo.Name = "res_grupo" Then
                            ' The group heading comes from a fixed key; only res_ot below still
                            ' varies by product.
                            Campo.Text = "'" & Funções.LoadImpString("F0528") & "'"
                            ' sistemas
                        ElseIf Campo.Name = "grupo1" Then
                            ' Names the CodSistem column, matching the column the selection clause
                            ' requires to be filled.
                            Campo.Text = "'CodSistem'"
                        ElseIf Campo.Name = "res_ot" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0050") & " / " & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & " / " & Funções.LoadImpString("F0124") & "'"
                            ' Ordens / Orçamentos / Serviço
                        ElseIf Campo.Name = "res_realiz" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0996") & "'"
                            ' realizações
                        ElseIf Campo.Name = "res_fact" Then
                            Campo.Text = "'" & Funções.LoadImpString("F3849") & "'"
                            ' facturada
                        ElseIf Campo.Name = "res_margem" Then
                            Campo.Text = "'" & Funções.LoadImpString("F2229") & "'"
                            ' Margem
                        ElseIf Campo.Name = "res_subtotal" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                            ' subtotal
                        ElseIf Campo.Name = "res_total" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            ' Total
                        ElseIf Campo.Name = "res_ntk" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                            'NTK
                        End If
                    Next
                End With

                If Me.ParaEcrã.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Report

                        ' The window caption reads the same key as res_tit, through LoadString.
                        .Text = Funções.LoadString("F3846")
                        'Ficha de Projeto de Factura ao Sistema
                        .ShowDialog()
                    End With
                End If

                If Me.ParaImpressora.Checked Then Call ImprimirRelatório(Report)

            Catch ex As Exception
                Dim ObjErr As New ObsaRen.Erro With {.Produto = Principal.Produto}
                ObjErr.CodErro.Text = ex.Message
                ObjErr.ShowDialog()
            Finally
                ' As in the other variants, the report is closed and disposed only if it is set,
                ' and the viewer form is always disposed after it.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
                Rel.Dispose()
            End Try
        End If

    End Sub

End Class
