' Builds three Crystal Reports listings and sends them to the screen or the printer, and each
' method follows the same steps. A method loads a report definition through Main.CarregarRelatorio
' and appends the form's Condição to the record selection formula. It then applies the OrdImprimir
' field and direction to the first sort field and writes localized captions and filter text into
' the report's formula fields. The finished ReportDocument goes to an ImpRel viewer when ParaEcra
' is checked and to Main.ImprimirRelatório when ParaImpressora is checked. Exceptions are shown in
' an Erro dialog, and the viewer and report are disposed after both success and error.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen
Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

#Region "Variaveis"

#End Region

#Region "Impressão - Listagem Simples - Registos Mobilidade"

    ''' <summary>
    ''' Fills and outputs the report named by ReportName under title key F0753, and sets res_mob in
    ''' addition to the fields that ImprimirListSimplesRegOutros sets.
    ''' </summary>
    Public Sub ImprimirListSimplesRegHH(ByVal ReportName As String)

        Dim LinhaDesc As String = String.Empty

        ' InfoRel is created before the report loads so the cleanup at the end can dispose it
        ' unconditionally, even when it is never shown.
        Dim InfoRel As New ImpRel

        Dim Rel As New ReportDocument

        Main.CarregarRelatorio(ReportName, Rel)

        If Not (Rel Is Nothing) Then

            Try

                With Rel

                    With .DataDefinition

                        ' Condição is appended, not assigned, so it must be formula text that
                        ' joins correctly onto the selection the report definition already holds;
                        ' an empty Condição leaves the design-time selection as it is.
                        .RecordSelectionFormula += Condição

                        ' When the chosen field is "Entidade" the report keeps its designed first
                        ' sort field and only the direction below changes. Otherwise the field is
                        ' looked up by OrdImprimir.Tabela and OrdImprimir.Campo, and a table or
                        ' field name the report lacks raises an exception that the Catch shows.
                        If OrdImprimir.Campo <> "Entidade" Then
                            .SortFields(0).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .SortFields(0).SortDirection = OrdImprimir.Ordem

                    End With

                    ' Each formula field is matched by name and given a Crystal string literal,
                    ' which is why every value is wrapped in single quotes; fields with no
                    ' matching branch keep the text from the report design.
                    For Each param As FormulaFieldDefinition In .DataDefinition.FormulaFields

                        If param.Name = "res_tit" Then
                            param.Text = "'" & Funções.LoadImpString("F0753") & "'"
                        ElseIf param.Name = "ExiRodEmp" Then
                            param.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf param.Name = "res_filtro" Then
                            param.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf param.Name = "res_filtroimp" Then

                            ' Turns the multi-line filter into one formula expression: each
                            ' carriage return closes the literal and inserts a Chr(10) call, then
                            ' the remaining line feeds are removed. Example: "A" & vbCrLf & "B"
                            ' becomes A' + Chr(10) + 'B, which the next assignment wraps as 'A' +
                            ' Chr(10) + 'B', printed as A and B on two lines. A lone line feed
                            ' with no carriage return simply joins its two lines.
                            LinhaDesc = Funções.FixString(Filtro)
                            LinhaDesc = Replace(LinhaDesc, Chr(13), "' + Chr(10) + '")
                            LinhaDesc = Replace(LinhaDesc, Chr(10), "")

                            param.Text = "'" & LinhaDesc & "'"
                        ElseIf param.Name = "res_texto" Then
                            param.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf param.Name = "res_textoimp" Then
                            param.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf param.Name = "moeda" Then
                            ' "Local" only when a local currency is set and differs from the
                            ' global one; an empty MoedaLocal, or one equal to MoedaGlobal, gives
                            ' "Global".
                            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                param.Text = "'Local'"
                            Else
                                param.Text = "'Global'"
                            End If
                        ElseIf param.Name = "res_refdoc" Then
                            param.Text = "'" & Funções.LoadImpString("F0136") & "'"
                        ElseIf param.Name = "res_item" Then
                            param.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf param.Name = "res_mob" Then
                            param.Text = "'" & Funções.LoadImpString("F0125") & "'"
                        ElseIf param.Name = "res_valor" Then
                            param.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf param.Name = "res_data" Then
                            param.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf param.Name = "res_ot" Then
                            param.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf param.Name = "res_objecto" Then
                            ' The object column label depends on the product: AWW and AWWE get key
                            ' F0617, every other product F0051.
                            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                param.Text = "'" & Funções.LoadImpString("F0617") & "'"
                            Else
                                param.Text = "'" & Funções.LoadImpString("F0051") & "'"
                            End If
                        ElseIf param.Name = "res_cencusto" Then
                            param.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf param.Name = "res_rubrica" Then
                            param.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf param.Name = "res_total" Then
                            param.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf param.Name = "res_ntk" Then
                            param.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If

                    Next

                End With

                ' The two destinations are independent: with both checked, the viewer opens
                ' modally first and printing starts only after it is closed; with neither checked,
                ' the report is prepared and then discarded.
                If ParaEcra.Checked = True Then
                    With InfoRel
                        .CRViewer.ReportSource = Rel
                        ' The window caption uses LoadString with the same key that LoadImpString
                        ' supplied for the report's res_tit.
                        .Text = Funções.LoadString("F0753")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(Rel)
                End If

            Catch ex As Exception
                ' Exceptions from the preparation or output steps are shown with their message in
                ' an Erro dialog instead of propagating, so the cleanup below still runs.
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try

        End If

        ' Cleanup sits outside the Try so it runs after both success and a displayed error; the
        ' report is closed before it is disposed.
        InfoRel.Dispose()
        If Not (Rel Is Nothing) Then
            Rel.Close()
            Rel.Dispose()
        End If

    End Sub

#End Region

#Region "Impressão - Listagem Simples - Registos Outros"

    ''' <summary>
    ''' Follows the same steps as ImprimirListSimplesRegHH, with title key F0754 and no res_mob
    ''' field; a change to the shared steps has to be repeated in each method.
    ''' </summary>
    Public Sub ImprimirListSimplesRegOutros(ByVal ReportName As String)

        Dim LinhaDesc As String = String.Empty

        Dim InfoRel As New ImpRel

        Dim Rel As New ReportDocument

        Main.CarregarRelatorio(ReportName, Rel)

        If Not (Rel Is Nothing) Then

            Try

                With Rel

                    With .DataDefinition

                        ' As in the method above, Condição is appended to the report's existing
                        ' selection formula.
                        .RecordSelectionFormula += Condição

                        If OrdImprimir.Campo <> "Entidade" Then
                            ' Same sorting rule as above: "Entidade" keeps the designed field, and
                            ' the direction is always applied to the first sort field.
                            .SortFields(0).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .SortFields(0).SortDirection = OrdImprimir.Ordem

                    End With

                    For Each param As FormulaFieldDefinition In .DataDefinition.FormulaFields

                        If param.Name = "res_tit" Then
                            param.Text = "'" & Funções.LoadImpString("F0754") & "'"
                        ElseIf param.Name = "ExiRodEmp" Then
                            param.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf param.Name = "res_filtro" Then
                            param.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf param.Name = "res_filtroimp" Then

                            ' Same carriage-return conversion as in ImprimirListSimplesRegHH, so a
                            ' multi-line filter prints on separate lines.
                            LinhaDesc = Funções.FixString(Filtro)
                            LinhaDesc = Replace(LinhaDesc, Chr(13), "' + Chr(10) + '")
                            LinhaDesc = Replace(LinhaDesc, Chr(10), "")

                            param.Text = "'" & LinhaDesc & "'"
                        ElseIf param.Name = "res_texto" Then
                            param.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf param.Name = "res_textoimp" Then
                            param.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf param.Name = "moeda" Then
                            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                param.Text = "'Local'"
                            Else
                                param.Text = "'Global'"
                            End If
                        ElseIf param.Name = "res_refdoc" Then
                            param.Text = "'" & Funções.LoadImpString("F0136") & "'"
                        ElseIf param.Name = "res_item" Then
                            param.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf param.Name = "res_valor" Then
                            param.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf param.Name = "res_data" Then
                            param.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf param.Name = "res_ot" Then
                            param.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf param.Name = "res_objecto" Then
                            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                param.Text = "'" & Funções.LoadImpString("F0617") & "'"
                            Else
                                param.Text = "'" & Funções.LoadImpString("F0051") & "'"
                            End If
                        ElseIf param.Name = "res_cencusto" Then
                            param.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf param.Name = "res_rubrica" Then
                            param.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf param.Name = "res_total" Then
                            param.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf param.Name = "res_ntk" Then
                            param.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If

                    Next

                End With

                ' The caption key F0754 matches the key this report's res_tit received.
                If ParaEcra.Checked = True Then
                    With InfoRel
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F0754")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(Rel)
                End If

            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try

        End If

        InfoRel.Dispose()
        If Not (Rel Is Nothing) Then
            Rel.Close()
            Rel.Dispose()
        End If

    End Sub

#End Region

#Region "Impressão - Listagem Simples - Saídas Armazém Abastecimento"

    ''' <summary>
    ''' Outputs the listing in the fixed report "RegSA1". Unlike the two methods above, it takes no
    ''' report name, checks for a sort field, prepares the filter text once before the loop and
    ''' fills extra fields for language, quantity and unit.
    ''' </summary>
    Public Sub ImprimirListSimplesSaidasArmazemAbastecimento()

        Dim LinhaDesc As String = String.Empty

        Dim InfoRel As New ImpRel

        Dim Rel As New ReportDocument

        Main.CarregarRelatorio("RegSA1", Rel)

        If Not (Rel Is Nothing) Then

            Try

                With Rel

                    ' Here the selection is appended through the ReportDocument's own
                    ' RecordSelectionFormula rather than through DataDefinition.
                    .RecordSelectionFormula += Condição

                    ' Sorting is applied only when the report defines at least one sort field, so
                    ' a design without sort fields keeps its own order.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        If OrdImprimir.Campo <> "Entidade" Then
                            .DataDefinition.SortFields(0).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    ' Converted once, outside the loop, with the same carriage-return rule as the
                    ' other methods: "X" & vbCrLf & "Y" ends up in the formula as 'X' + Chr(10) +
                    ' 'Y'.
                    LinhaDesc = Funções.FixString(Filtro)
                    LinhaDesc = Replace(LinhaDesc, Chr(13), "' + Chr(10) + '")
                    LinhaDesc = Replace(LinhaDesc, Chr(10), "")

                    ' Fields matched here overwrite their design text, and unmatched fields keep
                    ' it, exactly as in the two methods above.
                    For Each param As FormulaFieldDefinition In .DataDefinition.FormulaFields

                        If param.Name = "res_tit" Then
                            param.Text = "'" & Funções.LoadImpString("F2034") & "'"
                        ElseIf param.Name = "ExiRodEmp" Then
                            param.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf param.Name = "res_filtro" Then
                            param.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf param.Name = "res_filtroimp" Then
                            param.Text = "'" & LinhaDesc & "'"
                        ElseIf param.Name = "res_texto" Then
                            param.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf param.Name = "res_textoimp" Then
                            param.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf param.Name = "idioma" Then
                            ' The language setting is converted to text with CStr, passed through
                            ' FixString and given to the report as a quoted literal.
                            param.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf param.Name = "res_refdoc" Then
                            param.Text = "'" & Funções.LoadImpString("F0136") & "'"
                        ElseIf param.Name = "res_func" Then
                            ' If() picks the resource key before loading, so AWW and AWWE show
                            ' F0115 and other products F0300; res_objecto below uses the same
                            ' pattern with F0617 and F0051.
                            param.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300")) & "'"
                        ElseIf param.Name = "res_item" Then
                            ' This report's item label uses key F0116, not the F0102 used by the
                            ' other two listings.
                            param.Text = "'" & Funções.LoadImpString("F0116") & "'"
                        ElseIf param.Name = "res_valor" Then
                            param.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf param.Name = "res_data" Then
                            param.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf param.Name = "res_objecto" Then
                            param.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf param.Name = "res_cencusto" Then
                            param.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf param.Name = "res_rubrica" Then
                            param.Text = "'" & Funções.LoadImpString("F0054") & "'"
                        ElseIf param.Name = "res_quant" Then
                            param.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf param.Name = "res_und" Then
                            param.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf param.Name = "res_total" Then
                            param.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf param.Name = "res_ntk" Then
                            param.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If

                    Next

                End With

                ' The viewer and printer steps are the same as in the other methods, and the
                ' caption key F2034 matches this report's res_tit.
                If ParaEcra.Checked = True Then
                    With InfoRel
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F2034")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(Rel)
                End If

            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try

        End If

        ' Same cleanup as above, run after both successful output and a displayed error.
        InfoRel.Dispose()
        If Not (Rel Is Nothing) Then
            Rel.Close()
            Rel.Dispose()
        End If

    End Sub

#End Region

End Class
