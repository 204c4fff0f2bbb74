' Both methods produce cost-item listings from the same Crystal report template, "ItmCst2". The
' first groups rows by client and the second by cost document. Each method loads the template and
' then narrows its record selection formula according to whichever of OpUm, OpSel or OpTodos is
' checked. It then points the "ordem" sort formula at the field chosen in OrdImprimir and fills
' the label formula fields with localized text. Finally it shows the report on screen, prints it,
' or both. Any exception goes to an error dialog, and the report and viewer form are always
' disposed in Finally.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ImprimirCustos
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Lists costs grouped by client code (grupo1 is 'CodCliNte'). Only rows with FlgTipEnt 'E' and
    ''' a non-null, non-blank CodCliNte are kept, on top of the option-specific filter.
    ''' </summary>
    Public Sub ImprimirListDetalhadaItemCliente()
        Dim Rel As New ImpRel
        Dim Report As New ReportDocument
        Dim DefImp As String
        Dim Campo As String
        ' The template keeps its own base selection formula. Every clause added below starts with
        ' AND, so it extends that formula rather than replacing it.
        Main.CarregarRelatorio("ItmCst2", Report)

        ' If loading leaves Report as Nothing, the method ends here and nothing is shown or
        ' printed.
        If Report Is Nothing Then Exit Sub
        DefImp = String.Empty
        Try
            With Report
                If OpUm.Checked Then
                    ' The Tag holds a prefix character followed by the record value, and
                    ' Substring(1) drops the prefix. For example, a Tag of "R42" produces
                    ' "{Cadap.UltAptReg} = 42". The Tag must therefore be non-null and at least
                    ' one character long.
                    .RecordSelectionFormula += "AND " & _
                           "{Cadap.FlgTipEnt} = 'E' AND " & _
                                "Not IsNull({Cadap.CodCliNte}) AND " & _
                                "{Cadap.CodCliNte} <> '' AND " & _
                                "{Cadap.UltAptReg} = " & OpUm.Tag.ToString.Substring(1)
                    DefImp = (Funções.LoadImpString("F0108") & " " & Funções.FixString(OpUm.Text))
                ElseIf OpSel.Checked Then
                    ' The selected-items clause comes first. Its output is joined directly to the
                    ' "AND" that follows, so it must leave the formula well formed at that point.
                    .RecordSelectionFormula += FiltroItensCustoSeleccionados() & "AND " & _
                                    "{Cadap.FlgTipEnt} = 'E' AND " & _
                                "Not IsNull({Cadap.CodCliNte}) AND " & _
                                "{Cadap.CodCliNte} <> '' "
                    DefImp = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked Then
                    ' Condição carries the user's general filter. Filtro is its readable form, and
                    ' that is what appears in the report header.
                    .RecordSelectionFormula += Condição & "AND " & _
                        "{Cadap.FlgTipEnt} = 'E' AND " & _
                                "Not IsNull({Cadap.CodCliNte}) AND " & _
                                "{Cadap.CodCliNte} <> '' "
                    DefImp = Funções.FixString(Filtro)
                    ' DefImp is later placed inside single quotes as a formula string literal. A
                    ' raw line break cannot stay inside it, so each CR becomes a closing quote, a
                    ' Chr(10) concatenation and a reopening quote. LF is then removed so that a
                    ' CRLF pair yields one break: "A" CR LF "B" becomes 'A' + Chr(10) + 'B'. If no
                    ' option is checked, DefImp stays empty and the formula is left as loaded.
                    DefImp = Replace(DefImp, vbCr, "' + Chr(10) + '")
                    DefImp = Replace(DefImp, vbLf, "")

                End If

                ' Sorting is only redirected when the template has at least two sort fields and a
                ' formula named "ordem". This guard keeps SortFields(1) and FormulaFields("ordem")
                ' from failing on a template that lacks them.
                If .DataDefinition.SortFields.Count >= 2 Then
                    If .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "ordem") IsNot Nothing Then
                        Campo = OrdImprimir.Campo
                        Select Case Campo
                            Case "Entidade"
                                .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                            Case "Item"
                                .DataDefinition.FormulaFields("ordem").Text = "{@item}"
                            Case Else

                                ' Any other choice becomes a direct field reference. For example,
                                ' Tabela "Cadap" and Campo "CodDocCst" give "{Cadap.CodDocCst}".
                                .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                        End Select
                        ' Index 1 is the second sort field, the one driven by "ordem". Its
                        ' direction follows the ascending or descending choice held in
                        ' OrdImprimir.
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If
                End If

                ' Formula fields are matched by name. Names not listed here keep the text they
                ' have in the template, and names missing from the template are simply never hit.
                For Each field As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    Select Case field.Name
                        Case "res_tit"
                            field.Text = "'" & Funções.LoadImpString("F0143") & "'"
                        Case "ExiRodEmp"
                            field.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        Case "res_filtro"
                            field.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        Case "res_filtroimp"
                            field.Text = "'" & DefImp & "'"
                        Case "res_texto"
                            field.Text = "'" & Funções.LoadImpString("F0083") & "'"
                        Case "res_textoimp"
                            field.Text = "'" & Funções.FixString(Descritivo) & "'"
                        Case "idioma"
                            field.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        Case "moeda"
                            ' 'Local' is chosen only when a local currency is set and differs from
                            ' the global one. An empty MoedaLocal, or one equal to MoedaGlobal,
                            ' gives 'Global'.
                            field.Text = "'" & If(MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"
                        Case "res_grupo"
                            field.Text = "'" & Funções.LoadImpString("F0053") & "'"
                        Case "grupo1"
                            field.Text = "'CodCliNte'"
                        Case "detalhe"
                            ' The template reads '1' as a request for detail lines and '0' as a
                            ' request for summary only.
                            field.Text = If(CBDetalhado.Checked, "'1'", "'0'")
                        Case "res_data"
                            field.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        Case "res_item"
                            field.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        Case "res_doccst"
                            field.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        Case "res_ot"
                            field.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        Case "res_objecto"
                            ' The object label uses a different string for the products "AWW" and
                            ' "AWWE" than for every other product.
                            field.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                        Case "res_cencusto"
                            field.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        Case "res_rubrica"
                            field.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        Case "res_valor"
                            field.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        Case "res_iva"
                            field.Text = "'" & Funções.LoadImpString("F0138") & "'"
                        Case "res_tot"
                            field.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        Case "res_total1"
                            field.Text = "'" & Funções.LoadImpString("F0142") & "'"
                        Case "res_total2"
                            field.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        Case "res_ntk"
                            field.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End Select
                Next

            End With

            ' Screen and printer are independent checks. With both ticked, the modal viewer
            ' appears first and printing starts once it is closed.
            If ParaEcra.Checked Then
                With Rel
                    .CRViewer.ReportSource = Report
                    .Text = Funções.LoadString("F0143")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(Report)
            End If

        Catch ex As Exception
            ' Any failure in loading, filtering, viewing or printing ends here. The exception
            ' message is shown in the product's error dialog and nothing is rethrown.
            With New ObsaRen.Erro With {.Produto = Produto}
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' This runs after the modal viewer has closed, so the report is never released while
            ' it is still on screen.
            If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            Rel.Dispose()
        End Try


    End Sub

    ''' <summary>
    ''' Lists costs grouped by cost document (grupo1 is 'CodGastos'). Rows must have a non-null,
    ''' non-blank CodDocCst. Unlike the client listing, there is no FlgTipEnt condition, so rows of
    ''' every entity type are included.
    ''' </summary>
    Public Sub ImprimirListDetalhadaItemDocCusto()
        Dim Rel As New ImpRel
        Dim Report As New ReportDocument
        Dim DefImp As String
        Dim Campo As String
        ' This uses the same template as the client listing, and the grouping field and titles set
        ' below are what tell the two apart.
        Main.CarregarRelatorio("ItmCst2", Report)

        If Report Is Nothing Then Exit Sub
        DefImp = String.Empty
        Try
            With Report
                If OpUm.Checked Then
                    ' As in the client listing, the Tag value after its first character is
                    ' compared with UltAptReg.
                    .RecordSelectionFormula += "AND " & _
                                "Not IsNull({Cadap.CodDocCst}) AND " & _
                                "{Cadap.CodDocCst} <> '' AND " & _
                                "{Cadap.UltAptReg} = " & OpUm.Tag.ToString.Substring(1)
                    DefImp = (Funções.LoadImpString("F0108") & " " & Funções.FixString(OpUm.Text))
                ElseIf OpSel.Checked Then
                    .RecordSelectionFormula += FiltroItensCustoSeleccionados() & "AND " & _
                                "Not IsNull({Cadap.CodDocCst}) AND " & _
                                "{Cadap.CodDocCst} <> '' "
                    DefImp = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked Then
                    ' Condição is followed only by the cost-document clauses, with no filter on
                    ' entity type.
                    .RecordSelectionFormula += Condição & "AND " & _
                                "Not IsNull({Cadap.CodDocCst}) AND " & _
                                "{Cadap.CodDocCst} <> '' "
                    DefImp = Funções.FixString(Filtro)
                    DefImp = Replace(DefImp, vbCr, "' + Chr(10) + '")
                    DefImp = Replace(DefImp, vbLf, "")

                End If

                ' The same sort redirection as the client listing applies, guarded by the same
                ' checks on sort fields and the "ordem" formula.
                If .DataDefinition.SortFields.Count >= 2 Then
                    If .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "ordem") IsNot Nothing Then
                        Campo = OrdImprimir.Campo
                        Select Case Campo
                            Case "Entidade"
                                .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                            Case "Item"
                                .DataDefinition.FormulaFields("ordem").Text = "{@item}"
                            Case Else

                                .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                        End Select
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If
                End If

                For Each field As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    Select Case field.Name
                        Case "res_tit"
                            field.Text = "'" & Funções.LoadImpString("F0144") & "'"
                        Case "ExiRodEmp"
                            field.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        Case "res_filtro"
                            field.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        Case "res_filtroimp"
                            field.Text = "'" & DefImp & "'"
                        Case "res_texto"
                            field.Text = "'" & Funções.LoadImpString("F0083") & "'"
                        Case "res_textoimp"
                            field.Text = "'" & Funções.FixString(Descritivo) & "'"
                        Case "idioma"
                            field.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        Case "moeda"
                            field.Text = "'" & If(MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global") & "'"
                        Case "res_grupo"
                            field.Text = "'" & Funções.LoadImpString("F0041") & "'"
                        Case "grupo1"
                            ' The template groups by the field named in this formula, which here
                            ' is the cost code instead of the client code.
                            field.Text = "'CodGastos'"
                        Case "detalhe"
                            field.Text = If(CBDetalhado.Checked, "'1'", "'0'")
                        Case "res_data"
                            field.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        Case "res_item"
                            field.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        Case "res_doccst"
                            field.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        Case "res_ot"
                            field.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        Case "res_objecto"
                            field.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & "'"
                        Case "res_cencusto"
                            field.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        Case "res_rubrica"
                            field.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        Case "res_valor"
                            field.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        Case "res_iva"
                            field.Text = "'" & Funções.LoadImpString("F0138") & "'"
                        Case "res_tot"
                            field.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        Case "res_total1"
                            field.Text = "'" & Funções.LoadImpString("F0142") & "'"
                        Case "res_total2"
                            field.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        Case "res_ntk"
                            field.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End Select
                Next

            End With

            ' The viewer window title uses the same string as the res_tit formula, so the window
            ' and report headings match.
            If ParaEcra.Checked Then
                With Rel
                    .CRViewer.ReportSource = Report
                    .Text = Funções.LoadImpString("F0144")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(Report)
            End If

        Catch ex As Exception
            With New ObsaRen.Erro With {.Produto = Produto}
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' The report and viewer form are released whether the method finished normally or went
            ' through the error dialog.
            If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            Rel.Dispose()
        End Try


    End Sub

End Class
