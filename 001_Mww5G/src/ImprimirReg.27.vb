' Prints one of three warehouse and consumption listings through Crystal Reports, all built the
' same way. Each method loads a named report template with Main.CarregarRelatorio and appends the
' form's Condição to its record selection. It then sets the sort from OrdImprimir or a fixed
' field, escapes the Filtro text, and fills caption formula fields with localized strings. Where
' ParaEcra and ParaImpressora are checked, the report goes to an ImpRel viewer dialog, then to the
' printer. Any exception is shown in an ObsaRen.Erro dialog, and the report document is always
' closed and disposed at the end.
Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the simple listing of warehouse outputs per article from the "RegSM1" template. Its
    ''' sort rule differs from the transfers listing: a "Entidade" sort keeps the template's own
    ''' first sort field.
    ''' </summary>
    Public Sub ImprimirListSimplesSaidasArmazemArtigo()
        Dim Arf As String = String.Empty
        Dim NomeReport As String
        Dim Rel As New ImpRel

        NomeReport = "RegSM1"

        Dim R As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' The template is loaded into R by name; everything after this works on that loaded
        ' document.
        Call Main.CarregarRelatorio(NomeReport, R)
        ' The whole build and output runs only when R still refers to a document after loading.
        If R IsNot Nothing Then
            Try
                With R
                    ' Condição is joined as plain text onto whatever selection formula the
                    ' template already holds, so it must read as a valid continuation of that
                    ' formula.
                    .RecordSelectionFormula += Condição
                    ' Sorting is changed only when the template defines at least one sort field,
                    ' so a template without one prints in its designed order instead of failing on
                    ' index 0.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' When the chosen sort column is "Entidade", the template's first sort
                        ' field is left in place. Only the direction below is applied, so the
                        ' column is never looked up in OrdImprimir.Tabela.
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields(0).Field = R.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If

                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    ' Turns the filter text into the body of a Crystal string literal that keeps
                    ' its line breaks. Example: "A" CR LF "B" becomes "A' + Chr(10) + 'B". Wrapped
                    ' in quotes, this is the formula 'A' + Chr(10) + 'B', which prints on two
                    ' lines.
                    Arf = Funções.FixString(Filtro)
                    Arf = Replace(Arf, Chr(13), "' + Chr(10) + '")
                    ' This only strips real line-feed characters. The "Chr(10)" inserted above is
                    ' ordinary text and survives, but a lone LF with no CR before it is dropped
                    ' and its two lines run together.
                    Arf = Replace(Arf, Chr(10), "")


                    ' Each formula field is matched by exact name and given a quoted string
                    ' literal. Fields the template has but this list does not name keep their
                    ' designed text.
                    For Each C As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields

                        If C.Name = "res_tit" Then
                            ' This caption key is the same one used for the viewer window title
                            ' further down.
                            C.Text = "'" & Funções.LoadImpString("F2034") & "'"

                        ElseIf C.Name = "ExiRodEmp" Then
                            C.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                        ElseIf C.Name = "res_filtro" Then
                            C.Text = "'" & Funções.LoadImpString("F0085") & "'"

                        ElseIf C.Name = "res_filtroimp" Then
                            C.Text = "'" & Arf & "'"

                        ElseIf C.Name = "res_texto" Then
                            ' The colon sits inside the literal, so the report shows the caption
                            ' followed by ":".
                            C.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                        ElseIf C.Name = "res_textoimp" Then
                            C.Text = "'" & Funções.FixString(Descritivo) & "'"

                        ElseIf C.Name = "idioma" Then
                            C.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                        ElseIf C.Name = "res_refdoc" Then
                            C.Text = "'" & Funções.LoadImpString("F0136") & "'"

                        ElseIf C.Name = "res_func" Then
                            C.Text = "'" & Funções.LoadImpString("F2006") & "'"

                        ElseIf C.Name = "res_item" Then
                            C.Text = "'" & Funções.LoadImpString("F0102") & "'"

                        ElseIf C.Name = "res_valor" Then
                            C.Text = "'" & Funções.LoadImpString("F0103") & "'"

                        ElseIf C.Name = "res_data" Then
                            C.Text = "'" & Funções.LoadImpString("F0104") & "'"

                        ElseIf C.Name = "res_ot" Then
                            C.Text = "'" & Funções.LoadImpString("F0050") & "'"

                        ElseIf C.Name = "res_objecto" Then
                            ' The caption key depends on the product: "AWW" and "AWWE" get F0617,
                            ' and every other product gets F0051.
                            C.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"

                        ElseIf C.Name = "res_cencusto" Then
                            C.Text = "'" & Funções.LoadImpString("F0105") & "'"

                        ElseIf C.Name = "res_rubrica" Then
                            C.Text = "'" & Funções.LoadImpString("F0054") & "'"

                        ElseIf C.Name = "res_quant" Then
                            C.Text = "'" & Funções.LoadImpString("F0117") & "'"

                        ElseIf C.Name = "res_und" Then
                            C.Text = "'" & Funções.LoadImpString("F0166") & "'"

                        ElseIf C.Name = "res_total" Then
                            C.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                        ElseIf C.Name = "res_ntk" Then
                            C.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If

                    Next
                End With

                ' The screen and printer options are independent. If both are checked, ShowDialog
                ' blocks until the viewer is closed, and only then is the report printed. If
                ' neither is checked, nothing is output.
                If ParaEcra.Checked = True Then
                    With Rel
                        .CRViewer.ReportSource = R
                        .Text = Funções.LoadString("F2034")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    Call Main.ImprimirRelatório(R)
                End If

            Catch ex As Exception
                ' The exception is swallowed after showing its message, so the caller never sees a
                ' failure from this method.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Runs on success and on error alike, releasing the report engine's document only
                ' after both the viewer and the printer are done with it.
                If R IsNot Nothing Then R.Close() : R.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the simple listing of warehouse transfers from the "Transfer1" template. The flow is
    ''' the same as the outputs listing, but with a different caption set and unconditional sorting.
    ''' </summary>
    Public Sub ImprimirListSimplesTransferenciasArmazem()
        Dim Arf As String = String.Empty
        Dim NomeReport As String
        Dim Rel As New ImpRel

        NomeReport = "Transfer1"

        Dim R As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Call Main.CarregarRelatorio(NomeReport, R)
        If R IsNot Nothing Then
            Try
                With R
                    .RecordSelectionFormula += Condição
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' Unlike the outputs listing, the first sort field is always replaced.
                        ' OrdImprimir.Tabela and OrdImprimir.Campo must therefore name a table and
                        ' field that exist in this template, or the lookup throws and the error
                        ' dialog is shown.
                        .DataDefinition.SortFields(0).Field = R.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    ' Same escaping as the outputs listing: each CR becomes a Crystal line break
                    ' inside the literal, and bare LFs are removed.
                    Arf = Funções.FixString(Filtro)
                    Arf = Replace(Arf, Chr(13), "' + Chr(10) + '")
                    Arf = Replace(Arf, Chr(10), "")


                    For Each C As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields

                        If C.Name = "res_tit" Then
                            C.Text = "'" & Funções.LoadImpString("F2110") & "'"

                        ElseIf C.Name = "ExiRodEmp" Then
                            C.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                        ElseIf C.Name = "res_filtro" Then
                            C.Text = "'" & Funções.LoadImpString("F0085") & "'"

                        ElseIf C.Name = "res_filtroimp" Then
                            C.Text = "'" & Arf & "'"

                        ElseIf C.Name = "res_texto" Then
                            C.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                        ElseIf C.Name = "res_textoimp" Then
                            C.Text = "'" & Funções.FixString(Descritivo) & "'"

                        ElseIf C.Name = "res_refdoc" Then
                            C.Text = "'" & Funções.LoadImpString("F0136") & "'"

                        ElseIf C.Name = "res_data" Then
                            C.Text = "'" & Funções.LoadImpString("F0104") & "'"

                        ElseIf C.Name = "res_armaze" Then
                            C.Text = "'" & Funções.LoadImpString("F2113") & "'"

                        ElseIf C.Name = "res_func" Then
                            ' res_func here uses key F0908, not the F2006 used by the outputs
                            ' listing, so the two reports label this column differently.
                            C.Text = "'" & Funções.LoadImpString("F0908") & "'"

                        ElseIf C.Name = "res_dsc" Then
                            C.Text = "'" & Funções.LoadImpString("F0137") & "'"

                        ElseIf C.Name = "res_ntk" Then
                            C.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If

                    Next
                End With

                ' Same output order: viewer first, and printing only after the dialog is closed.
                If ParaEcra.Checked = True Then
                    With Rel
                        .CRViewer.ReportSource = R
                        .Text = Funções.LoadString("F2110")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    Call Main.ImprimirRelatório(R)
                End If

            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Always releases the document, whether the report was shown, printed or failed.
                If R IsNot Nothing Then R.Close() : R.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the consumption report from the "RegA3" template. It ignores OrdImprimir and instead
    ''' forces a secondary date sort.
    ''' </summary>
    Public Sub ImprimirRelConsumos()
        Dim Arf As String = String.Empty
        Dim NomeReport As String

        Dim Rel As New ImpRel
        NomeReport = "RegA3"

        Dim R As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Call Main.CarregarRelatorio(NomeReport, R)
        If R IsNot Nothing Then
            Try
                With R
                    .RecordSelectionFormula += Condição
                    ' The template's first sort field is left untouched. When at least two exist,
                    ' the second is forced to Cadap.DatAptReg ascending, so rows within each
                    ' first-level group come out oldest date first.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        .DataDefinition.SortFields(1).Field = R.Database.Tables("Cadap").Fields("DatAptReg")
                        .DataDefinition.SortFields(1).SortDirection = CrystalDecisions.Shared.SortDirection.AscendingOrder
                    End If

                    Arf = Funções.FixString(Filtro)
                    Arf = Replace(Arf, Chr(13), "' + Chr(10) + '")
                    Arf = Replace(Arf, Chr(10), "")

                    For Each C As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields

                        If C.Name = "res_tit" Then
                            C.Text = "'" & Funções.LoadImpString("F1867") & "'"

                        ElseIf C.Name = "ExiRodEmp" Then
                            C.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                        ElseIf C.Name = "res_filtro" Then
                            C.Text = "'" & Funções.LoadImpString("F0085") & "'"

                        ElseIf C.Name = "res_filtroimp" Then
                            C.Text = "'" & Arf & "'"

                        ElseIf C.Name = "res_texto" Then
                            C.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                        ElseIf C.Name = "res_textoimp" Then
                            C.Text = "'" & Funções.FixString(Descritivo) & "'"

                        ElseIf C.Name = "idioma" Then
                            C.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                        ElseIf C.Name = "res_data" Then
                            C.Text = "'" & Funções.LoadImpString("F0104") & "'"

                        ElseIf C.Name = "res_operador" Then
                            ' The operator caption key depends on the product: "AWW" and "AWWE"
                            ' get F0115, and every other product gets F0300.
                            C.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300")) & "'"

                        ElseIf C.Name = "res_item" Then
                            C.Text = "'" & Funções.LoadImpString("F0116") & "'"

                        ElseIf C.Name = "res_tot" Then
                            C.Text = "'" & Funções.LoadImpString("F1868") & "'"

                        ElseIf C.Name = "res_par" Then
                            C.Text = "'" & Funções.LoadImpString("F1869") & "'"

                        ElseIf C.Name = "res_quant" Then
                            C.Text = "'" & Funções.LoadImpString("F0117") & "'"

                        ElseIf C.Name = "res_ntk" Then
                            C.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If

                    Next

                End With

                ' Viewer and printer run in that order, as in the other two listings, and the
                ' window title reuses the report title key.
                If ParaEcra.Checked = True Then
                    With Rel
                        .CRViewer.ReportSource = R
                        .Text = Funções.LoadString("F1867")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    Call Main.ImprimirRelatório(R)
                End If

            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Closes and disposes the document on every path through the Try block.
                If R IsNot Nothing Then R.Close() : R.Dispose()
            End Try
        End If
    End Sub

End Class
