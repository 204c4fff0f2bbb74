' Builds three variants of one Crystal Reports detail listing from the same template. Each variant
' keeps only records that carry a given key: an item code, a cost document code, or an entity
' whose required field depends on a type flag. Every method follows the same sequence. It loads
' the template into a new ReportDocument, appends its own clause to the form's Condição, and
' adjusts the sort fields from OrdImprimir. It then fills the report's text formulas from resource
' keys and form state, and shows the report in a viewer, sends it to the printer, or both,
' depending on two check boxes. Condição, Filtro, Descritivo, OrdImprimir and the check boxes are
' read from the form, so they must be set before a call.
Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

    '========================================================================================         
    '================================== Listagem de Saídas Armazém ==================================
    '========================================================================================  
    Public Sub ImprimirListDetSaidasArmazemAbastecimentoArtigo()

        ' Holds the filter description after it has been turned into text that can sit inside a
        ' quoted formula literal.
        Dim filtrostr As String = String.Empty
        ' Created up front so the Finally block can dispose it whether or not screen output is
        ' chosen.
        Dim rel As New ImpRel
        Dim ra As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Loads the "RegSA2" template into ra. The three methods share this template and differ
        ' only in the selection clause, sort key, title, group label and grupo1 text set below.
        Call Main.CarregarRelatorio("RegSA2", ra)

        If Not ra Is Nothing Then
            Try
                With ra

                    ' Appends to the template's existing selection: Condição followed directly by
                    ' a clause that starts with AND, so Condição must leave the expression in a
                    ' state that AND can continue. Rows with a null or empty item code are
                    ' dropped.
                    .RecordSelectionFormula += Condição & "AND (Not IsNull({Cadap.CodArtigo})) AND ({Cadap.CodArtigo} <> '') "

                    'Ordem de Impressão
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' Sort field 0 is the group key and field 1 the secondary order. With
                        ' fewer than two sort fields the template order is kept. Unless the chosen
                        ' field is "Entidade", field 1 is replaced by the table and field named in
                        ' OrdImprimir.
                        If OrdImprimir.Campo <> "Entidade" Then
                            ' Tables and Fields are looked up by name, so a name the report lacks
                            ' raises an exception that ends up in the Catch below.
                            .DataDefinition.SortFields(1).Field = ra.Database.Tables(OrdImprimir.Tabela) _
                                                                                      .Fields(OrdImprimir.Campo)
                        End If
                        ' Ordem goes to field 0 when ordering by item code, otherwise to field 1.
                        ' Example: Campo = "CodArtigo" sets field 1 to the item code and applies
                        ' Ordem to field 0. Campo = "Entidade" leaves field 1's template field
                        ' alone and applies Ordem to field 1.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodArtigo", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If

                    'Filtro
                    filtrostr = Funções.FixString(Filtro)
                    ' The result ends up inside a single-quoted formula literal, so each CR closes
                    ' the literal, adds Chr(10) and reopens it. LF is then removed so a CRLF pair
                    ' gives a single break. Example: A, CR, LF, B becomes A' + Chr(10) + 'B, which
                    ' yields the formula 'A' + Chr(10) + 'B'.
                    filtrostr = Replace(filtrostr, vbCr, "' + Chr(10) + '")
                    filtrostr = Replace(filtrostr, vbLf, "")


                    'Textos
                    For Each fml As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Each formula field is matched by name and its text replaced with a
                        ' quoted string literal. Fields with any other name keep their template
                        ' text.
                        If fml.Name = "res_tit" Then
                            ' The same key is used again for the viewer window caption further
                            ' down.
                            fml.Text = "'" & Funções.LoadImpString("F2181") & "'"
                        ElseIf fml.Name = "ExiRodEmp" Then
                            fml.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf fml.Name = "res_filtro" Then
                            fml.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf fml.Name = "res_filtroimp" Then
                            ' The Chr(10) pieces built above only form a valid formula because of
                            ' this outer pair of quotes.
                            fml.Text = "'" & filtrostr & "'"
                        ElseIf fml.Name = "res_texto" Then
                            fml.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf fml.Name = "res_textoimp" Then
                            fml.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf fml.Name = "idioma" Then
                            ' Idioma is converted with CStr and quoted, so the report receives it
                            ' as text, not as a number.
                            fml.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf fml.Name = "res_grupo" Then
                            fml.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf fml.Name = "grupo1" Then
                            ' Receives the literal text CodArtigo, not a field reference.
                            fml.Text = "'CodArtigo'"

                            '--------------------------------------------------------------------------------

                        ElseIf fml.Name = "res_data" Then
                            fml.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf fml.Name = "res_func" Then
                            ' The key depends on Principal.Produto: "AWW" or "AWWE" selects F0115,
                            ' and any other value selects F0300.
                            fml.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300")) & "'"
                        ElseIf fml.Name = "res_item" Then
                            fml.Text = "'" & Funções.LoadImpString("F0116") & "'"
                        ElseIf fml.Name = "res_doccst" Then
                            fml.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf fml.Name = "res_objecto" Then
                            ' Same product test as res_func, choosing between F0617 and F0051.
                            fml.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf fml.Name = "res_cencusto" Then
                            fml.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf fml.Name = "res_rubrica" Then
                            fml.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf fml.Name = "res_quant" Then
                            fml.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf fml.Name = "res_und" Then
                            fml.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf fml.Name = "res_valor" Then
                            fml.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf fml.Name = "res_total1" Then
                            ' Total labels carry a trailing colon inside the quotes, as res_texto
                            ' does.
                            fml.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf fml.Name = "res_total2" Then
                            fml.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf fml.Name = "res_ntk" Then
                            fml.Text = "'" & Funções.LoadImpString("F0020") & "'"

                        End If
                    Next fml

                End With

                'Ecrã ou impressão
                If ParaEcra.Checked Then
                    ' ShowDialog is modal, so when both check boxes are ticked, printing starts
                    ' only after the viewer is closed.
                    With rel
                        .CRViewer.ReportSource = ra
                        .Text = Funções.LoadString("F2181")
                        .ShowDialog()
                    End With
                End If

                ' The two check boxes are independent. Both ticked gives screen then printer.
                ' Neither ticked gives no output, though the report is still built and then
                ' released.
                If ParaImpressora.Checked Then
                    Call Main.ImprimirRelatório(ra)
                End If


            Catch ex As Exception
                ' Any exception from the steps above is reported here with its message, including
                ' unknown table or field names during sort setup, and the method then returns
                ' normally.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Runs on success and on error; rel is disposed even if it was never shown.
                rel.Dispose()
                ' Closes the report document before disposing it.
                If ra IsNot Nothing Then ra.Close() : ra.Dispose()
            End Try
        End If

    End Sub

    '========================================================================================
    '================================ Saídas de Armazem ==================================
    '========================================================================================
    Public Sub ImprimirListDetSaidasArmazemAbastecimentoDocCusto()

        ' Same role as in the item-code listing: the filter text prepared for a quoted formula
        ' literal.
        Dim filtrostr As String = String.Empty
        Dim rel As New ImpRel
        Dim ra As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Same template as the item-code listing.
        Call Main.CarregarRelatorio("RegSA2", ra)

        If Not ra Is Nothing Then
            Try
                With ra

                    ' Keeps only rows with a non-null, non-empty cost document code.
                    .RecordSelectionFormula += Condição & "AND (Not IsNull({Cadap.CodDocCst})) AND ({Cadap.CodDocCst} <> '') "

                    'Ordem de Impressão
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' When ordering by "Entidade", field 1 keeps the field from the template.
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields(1).Field = ra.Database.Tables(OrdImprimir.Tabela) _
                                                                                      .Fields(OrdImprimir.Campo)
                        End If
                        ' Ordem goes to field 0 when ordering by CodDocCst, otherwise to field 1.
                        ' Example: Campo = "Entidade" keeps field 1's template field and applies
                        ' Ordem to it.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodDocCst", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If

                    'Filtro
                    filtrostr = Funções.FixString(Filtro)
                    ' Same CR/LF conversion as in the item-code listing, so multi-line filter text
                    ' shows as separate lines.
                    filtrostr = Replace(filtrostr, vbCr, "' + Chr(10) + '")
                    filtrostr = Replace(filtrostr, vbLf, "")


                    'Textos
                    For Each fml As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If fml.Name = "res_tit" Then
                            ' The title key differs from the other two methods and is reused for
                            ' the window caption below.
                            fml.Text = "'" & Funções.LoadImpString("F2026") & "'"
                        ElseIf fml.Name = "ExiRodEmp" Then
                            fml.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf fml.Name = "res_filtro" Then
                            fml.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf fml.Name = "res_filtroimp" Then
                            fml.Text = "'" & filtrostr & "'"
                        ElseIf fml.Name = "res_texto" Then
                            fml.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf fml.Name = "res_textoimp" Then
                            fml.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf fml.Name = "idioma" Then
                            fml.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf fml.Name = "res_grupo" Then
                            ' The group label key differs from the item-code listing, which uses
                            ' F0045.
                            fml.Text = "'" & Funções.LoadImpString("F0041") & "'"
                        ElseIf fml.Name = "grupo1" Then
                            fml.Text = "'CodGastos'"

                            '--------------------------------------------------------------------------------

                        ElseIf fml.Name = "res_data" Then
                            fml.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf fml.Name = "res_func" Then
                            ' Same product-dependent key choice as in the other methods.
                            fml.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300")) & "'"
                        ElseIf fml.Name = "res_item" Then
                            fml.Text = "'" & Funções.LoadImpString("F0116") & "'"
                        ElseIf fml.Name = "res_doccst" Then
                            fml.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf fml.Name = "res_objecto" Then
                            fml.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf fml.Name = "res_cencusto" Then
                            fml.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf fml.Name = "res_rubrica" Then
                            fml.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf fml.Name = "res_quant" Then
                            fml.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf fml.Name = "res_und" Then
                            fml.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf fml.Name = "res_valor" Then
                            fml.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf fml.Name = "res_total1" Then
                            fml.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf fml.Name = "res_total2" Then
                            fml.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf fml.Name = "res_ntk" Then
                            fml.Text = "'" & Funções.LoadImpString("F0020") & "'"

                        End If
                    Next fml

                End With

                'Ecrã ou impressão
                If ParaEcra.Checked Then
                    ' Modal viewer; printing, if also ticked, waits until it closes.
                    With rel
                        .CRViewer.ReportSource = ra
                        .Text = Funções.LoadString("F2026")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    Call Main.ImprimirRelatório(ra)
                End If


            Catch ex As Exception
                ' Errors from setup or output end here with the exception message.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Cleanup runs whether or not an error occurred.
                rel.Dispose()
                If ra IsNot Nothing Then ra.Close() : ra.Dispose()
            End Try
        End If

    End Sub

    '========================================================================================
    '================================ Listagem de Saídas Armazém ==================================
    '========================================================================================
    Public Sub ImprimirListDetSaidasArmazemAbastecimentoEntidade()

        Dim filtrostr As String = String.Empty
        Dim rel As New ImpRel
        Dim ra As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Same template as the other two listings.
        Call Main.CarregarRelatorio("RegSA2", ra)

        If Not ra Is Nothing Then
            Try
                With ra

                    ' Selection depends on FlgTipEnt: 'I' rows need a non-empty CodCenCst and 'E'
                    ' rows a non-empty CodCliNte. Rows with any other flag value fail both
                    ' branches and are dropped. Example: an 'E' row with CodCenCst filled but
                    ' CodCliNte empty is excluded.
                    .RecordSelectionFormula += Condição & "AND (({Cadap.FlgTipEnt} = 'I' AND (Not IsNull({Cadap.CodCenCst}) AND {Cadap.CodCenCst} <> '')) OR ({Cadap.FlgTipEnt} = 'E' AND (Not IsNull({Cadap.CodCliNte}) AND {Cadap.CodCliNte} <> ''))) "

                    'Ordem de Impressão
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' Choosing "Entidade" leaves field 1's template field unchanged; any other
                        ' choice replaces it with the OrdImprimir table and field.
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields(1).Field = ra.Database.Tables(OrdImprimir.Tabela) _
                                                                                      .Fields(OrdImprimir.Campo)
                        End If
                        ' Here Ordem goes to field 0 when Campo is "Entidade", the group key of
                        ' this listing. Any other Campo sets both the field and the direction of
                        ' field 1.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "Entidade", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If

                    'Filtro
                    filtrostr = Funções.FixString(Filtro)
                    ' Same CR/LF conversion as in the other listings.
                    filtrostr = Replace(filtrostr, vbCr, "' + Chr(10) + '")
                    filtrostr = Replace(filtrostr, vbLf, "")


                    'Textos
                    For Each fml As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If fml.Name = "res_tit" Then
                            fml.Text = "'" & Funções.LoadImpString("F2032") & "'"
                        ElseIf fml.Name = "ExiRodEmp" Then
                            fml.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf fml.Name = "res_filtro" Then
                            fml.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf fml.Name = "res_filtroimp" Then
                            fml.Text = "'" & filtrostr & "'"
                        ElseIf fml.Name = "res_texto" Then
                            fml.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf fml.Name = "res_textoimp" Then
                            fml.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf fml.Name = "idioma" Then
                            fml.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf fml.Name = "res_grupo" Then
                            ' The group label reuses F0105, the same key given to res_cencusto
                            ' below.
                            fml.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf fml.Name = "grupo1" Then
                            ' Receives the literal text Entidade, matching the Campo value tested
                            ' in the sort setup above.
                            fml.Text = "'Entidade'"

                            '--------------------------------------------------------------------------------

                        ElseIf fml.Name = "res_data" Then
                            fml.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf fml.Name = "res_func" Then
                            fml.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300")) & "'"
                        ElseIf fml.Name = "res_item" Then
                            fml.Text = "'" & Funções.LoadImpString("F0116") & "'"
                        ElseIf fml.Name = "res_doccst" Then
                            fml.Text = "'" & Funções.LoadImpString("F0069") & "'"
                        ElseIf fml.Name = "res_objecto" Then
                            fml.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf fml.Name = "res_cencusto" Then
                            fml.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf fml.Name = "res_rubrica" Then
                            fml.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf fml.Name = "res_quant" Then
                            fml.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf fml.Name = "res_und" Then
                            fml.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf fml.Name = "res_valor" Then
                            fml.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf fml.Name = "res_total1" Then
                            fml.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf fml.Name = "res_total2" Then
                            fml.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf fml.Name = "res_ntk" Then
                            fml.Text = "'" & Funções.LoadImpString("F0020") & "'"

                        End If
                    Next fml

                End With

                'Ecrã ou impressão
                If ParaEcra.Checked Then
                    With rel
                        .CRViewer.ReportSource = ra
                        ' The caption uses the same key as res_tit.
                        .Text = Funções.LoadString("F2032")
                        .ShowDialog()
                    End With
                End If

                ' Printer output is independent of the screen option above.
                If ParaImpressora.Checked Then
                    Call Main.ImprimirRelatório(ra)
                End If


            Catch ex As Exception
                ' Errors from setup or output are shown with their message, and the method then
                ' returns normally.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Both objects are released here after any outcome inside the Try.
                rel.Dispose()
                If ra IsNot Nothing Then ra.Close() : ra.Dispose()
            End Try
        End If

    End Sub

End Class
