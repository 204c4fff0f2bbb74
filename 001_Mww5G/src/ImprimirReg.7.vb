' Builds and outputs two Crystal Reports record sheets from this form: a general record sheet
' whose report name the caller supplies, and a fixed warehouse-issue/supply sheet loaded as
' "RegSAF". Each method loads the report through CarregarRelatorio and appends the form's Condição
' to its record selection. It replaces the first sort field and direction from OrdImprimir, then
' fills the report's formula fields with localized captions, the company name, the filter text and
' the description. Depending on the ParaEcra and ParaImpressora check boxes, it shows the report
' in an ImpRel viewer dialog, sends it to ImprimirRelatório, or does both in that order. Any
' exception along the way is shown in an ObsaRen.Erro dialog, and the report document is always
' closed and disposed at the end.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

    'Invocação de objectos da class Main

    'Invocação de objectos da class Propriedades

    Public Sub ImprimirFichaRegOutros(ByVal ReportName As String)

        Dim EcraCrystal As ReportDocument
        Dim Filtro1 As String = String.Empty
        ' The viewer form is created even when only printing is requested; it is used only when
        ' ParaEcra is checked.
        Dim ImpCrystal As New ImpRel

        EcraCrystal = New ReportDocument()
        ' CarregarRelatorio fills EcraCrystal with the report named by ReportName; everything
        ' below works on the formulas, sort fields and tables that this loaded report defines.
        Call CarregarRelatorio(ReportName, EcraCrystal)
        ' Guards the rest of the work against a Nothing document; when it is Nothing, nothing is
        ' shown, printed or disposed.
        If Not EcraCrystal Is Nothing Then
            Try
                With EcraCrystal

                    With .DataDefinition
                        ' Condição is concatenated with no separator, so it must itself start with
                        ' whatever operator joins it to the report's existing selection formula,
                        ' or be a complete formula when the report has none.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condição
                        ' Only the first sort field is ever changed; a report with no sort fields
                        ' keeps its unsorted order and ignores OrdImprimir entirely.
                        If .SortFields.Count >= 1 Then
                            ' For "Entidade" the report keeps its own first sort field, but the
                            ' direction below is still applied to it.
                            If OrdImprimir.Campo <> "Entidade" Then
                                ' The field is looked up by table and column name in the loaded
                                ' report's database; an unknown table or column raises an
                                ' exception that ends in the error dialog of the Catch block, so
                                ' nothing is shown or printed.
                                .SortFields(0).Field = CType(EcraCrystal.Database.Tables(OrdImprimir.Tabela).Fields((OrdImprimir.Campo)), FieldDefinition)
                            End If
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    ' Each formula field is matched by exact name against the chain below; fields
                    ' with other names keep the text defined in the report, and names the report
                    ' lacks are simply never reached.
                    For Each CurrentField As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If CurrentField.Name = "res_tit" Then
                            ' Every value is wrapped in single quotes so that the formula text
                            ' becomes a Crystal string literal; the captions come from
                            ' LoadImpString by key, not from the report itself.
                            CurrentField.Text = "'" + Funções.LoadImpString("F0728") + "'"
                        ElseIf CurrentField.Name = "ExiRodEmp" Then
                            ' The company name from Propriedades is passed through FixString
                            ' before being placed inside the quotes, as are the other free-text
                            ' values below.
                            CurrentField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf CurrentField.Name = "res_filtro" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf CurrentField.Name = "res_filtroimp" Then
                            ' The filter text may span several lines, so it is rebuilt as a
                            ' concatenated Crystal expression instead of one literal.
                            Filtro1 = Funções.FixString(Filtro)
                            ' Each CR closes the literal, adds Chr(10) and reopens it; for "A" CR
                            ' LF "B" this step gives A' + Chr(10) + 'LF B.
                            Filtro1 = Replace(Filtro1, Chr(13), "' + Chr(10) + '")
                            ' The inserted text holds the word Chr(10), not a real LF character,
                            ' so only the leftover LFs are removed; the example becomes 'A' +
                            ' Chr(10) + 'B' once quoted. A line break made of a lone LF with no CR
                            ' is dropped, not kept.
                            Filtro1 = Replace(Filtro1, Chr(10), "")
                            CurrentField.Text = "'" & Filtro1 & "'"
                        ElseIf CurrentField.Name = "res_texto" Then
                            ' Caption fields used as labels carry the trailing colon inside the
                            ' literal, for example 'text:', while header-style fields have none.
                            CurrentField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf CurrentField.Name = "res_textoimp" Then
                            CurrentField.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf CurrentField.Name = "idioma" Then
                            CurrentField.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf CurrentField.Name = "moeda" Then
                            ' The report gets 'Local' only when a local currency is set and
                            ' differs from the global one; an empty MoedaLocal or one equal to
                            ' MoedaGlobal gives 'Global'.
                            If Principal.MoedaLocal <> "" AndAlso Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                CurrentField.Text = "'Local'"
                            Else
                                CurrentField.Text = "'Global'"
                            End If
                        ElseIf CurrentField.Name = "res_a" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0109") & "'"
                        ElseIf CurrentField.Name = "res_h" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0110") & "'"
                        ElseIf CurrentField.Name = "res_m" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0111") & "'"
                        ElseIf CurrentField.Name = "res_o" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0112") & "'"
                        ElseIf CurrentField.Name = "res_doccst" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0041") & "'"
                        ElseIf CurrentField.Name = "res_coddoccst" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0113") & ":'"
                        ElseIf CurrentField.Name = "res_dscgastos" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0137") & ":'"
                        ElseIf CurrentField.Name = "res_forncd" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0013") & ":'"
                        ElseIf CurrentField.Name = "res_abastecimento" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0043") & "'"
                        ElseIf CurrentField.Name = "res_objecto" Then
                            ' Products "AWW" and "AWWE" use a different caption key for this label
                            ' than every other product value.
                            CurrentField.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & ":'"
                        ElseIf CurrentField.Name = "res_condutor" Then
                            ' The condutor caption follows the same product rule, with its own
                            ' pair of keys.
                            CurrentField.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300")) & ":'"
                        ElseIf CurrentField.Name = "res_combus" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0116") & ":'"
                        ElseIf CurrentField.Name = "res_data" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0104") & ":'"
                        ElseIf CurrentField.Name = "res_registo" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0112") & "'"
                        ElseIf CurrentField.Name = "res_quantidade" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf CurrentField.Name = "res_cstartigo" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0118") & ":'"
                        ElseIf CurrentField.Name = "res_valor" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0103") & ":'"
                        ElseIf CurrentField.Name = "res_txiva" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0138") & ":'"
                        ElseIf CurrentField.Name = "res_valoriva" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0092") & ":'"
                        ElseIf CurrentField.Name = "res_valortotal" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0120") & ":'"
                        ElseIf CurrentField.Name = "res_artigo" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf CurrentField.Name = "res_art" Then
                            ' res_art and res_artigo share one caption key and differ only by the
                            ' trailing colon; res_item and res_outros below follow the same
                            ' pairing.
                            CurrentField.Text = "'" & Funções.LoadImpString("F0045") & ":'"
                        ElseIf CurrentField.Name = "res_maobra" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0044") & "'"
                        ElseIf CurrentField.Name = "res_funcionario" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0122") & ":'"
                        ElseIf CurrentField.Name = "res_hini" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0123") & ":'"
                        ElseIf CurrentField.Name = "res_hfim" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0124") & ":'"
                        ElseIf CurrentField.Name = "res_mob" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0125") & ":'"
                        ElseIf CurrentField.Name = "res_factor" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0126") & ":'"
                        ElseIf CurrentField.Name = "res_custoHH" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0127") & ":'"
                        ElseIf CurrentField.Name = "res_custo" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0128") & ":'"
                        ElseIf CurrentField.Name = "res_outros" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf CurrentField.Name = "res_item" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0102") & ":'"
                        ElseIf CurrentField.Name = "res_dsc" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0137") & ":'"
                        ElseIf CurrentField.Name = "res_ot" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0050") & ":'"
                        ElseIf CurrentField.Name = "res_input" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0049") & "'"
                        ElseIf CurrentField.Name = "res_cencusto" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0052") & ":'"
                        ElseIf CurrentField.Name = "res_cliente" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0053") & ":'"
                        ElseIf CurrentField.Name = "res_rubrica" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0054") & ":'"
                        ElseIf CurrentField.Name = "res_obs" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0134") & "'"
                        ElseIf CurrentField.Name = "res_ntk" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With

                'outuput para o ecra
                If ParaEcra.Checked = True Then
                    ' ShowDialog is modal, so the viewer is closed before printing starts and
                    ' before the Finally block disposes the document it displays.
                    With ImpCrystal
                        .CRViewer.ReportSource = EcraCrystal
                        .Text = Funções.LoadString("F0728")
                        .ShowDialog()
                        ' The viewer is disposed right after it closes because this form creates a
                        ' new one on every call.
                        .Dispose()
                    End With
                End If

                'output para a impressora
                If (ParaImpressora.Checked = True) Then
                    ' When both boxes are checked, the report is shown first and printed
                    ' afterwards; when neither is checked, it is built and then discarded.
                    Call ImprimirRelatório(EcraCrystal)
                End If

            Catch ex As Exception
                ' Errors from the formula setup, the viewer or printing all end here; the message
                ' is shown in the shared error form, tagged with the current product.
                Dim Erro = New ObsaRen.Erro With {
                    .Produto = Principal.Produto
                }
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            Finally
                ' Runs whether output succeeded or failed, so the loaded report is released
                ' exactly once per call.
                If EcraCrystal IsNot Nothing Then EcraCrystal.Close() : EcraCrystal.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Prints the warehouse-issue/supply sheet through the same load, select, sort, caption and
    ''' output sequence as the general sheet, with a fixed report name and its own caption set.
    ''' </summary>
    Public Sub ImprimirFichaSaidaArmazemAbastecimento()

        Dim EcraCrystal As ReportDocument
        Dim Filtro1 As String = String.Empty
        Dim ImpCrystal As New ImpRel

        EcraCrystal = New ReportDocument()
        ' The report name is fixed here, so this method depends on CarregarRelatorio knowing
        ' "RegSAF".
        Call CarregarRelatorio("RegSAF", EcraCrystal)
        If Not EcraCrystal Is Nothing Then
            Try
                With EcraCrystal

                    ' The condition is appended to the document-level selection formula in the
                    ' same unseparated way as in the general sheet.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição
                    If .DataDefinition.SortFields.Count >= 1 Then
                        If OrdImprimir.Campo <> "Entidade" Then
                            ' As in the general sheet, a missing table or column here raises an
                            ' exception that is reported through the Catch block.
                            .DataDefinition.SortFields(0).Field = CType(EcraCrystal.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo), FieldDefinition)
                        End If
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    ' The multi-line filter expression is built once before the loop with the same
                    ' CR/LF rewriting as the general sheet, so res_filtroimp only inserts the
                    ' ready text.
                    Filtro1 = Funções.FixString(Filtro)
                    Filtro1 = Replace(Filtro1, Chr(13), "' + Chr(10) + '")
                    Filtro1 = Replace(Filtro1, Chr(10), "")

                    For Each CurrentField As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If CurrentField.Name = "res_tit" Then
                            ' The title uses key F2035, which also becomes the viewer window
                            ' caption below, keeping both titles alike.
                            CurrentField.Text = "'" + Funções.LoadImpString("F2035") + "'"
                        ElseIf CurrentField.Name = "ExiRodEmp" Then
                            CurrentField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf CurrentField.Name = "res_filtro" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf CurrentField.Name = "res_filtroimp" Then
                            CurrentField.Text = "'" & Filtro1 & "'"
                        ElseIf CurrentField.Name = "res_texto" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf CurrentField.Name = "res_textoimp" Then
                            CurrentField.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf CurrentField.Name = "idioma" Then
                            CurrentField.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf CurrentField.Name = "res_doccst" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0041") & "'"
                        ElseIf CurrentField.Name = "res_coddoccst" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0113") & ":'"
                        ElseIf CurrentField.Name = "res_dscgastos" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0137") & ":'"
                        ElseIf CurrentField.Name = "res_forncd" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0013") & ":'"
                        ElseIf CurrentField.Name = "res_abastecimento" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0043") & "'"
                        ElseIf CurrentField.Name = "res_apldirecta" Then
                            ' Direct application and warehouse issue get separate captions, which
                            ' only this sheet defines.
                            CurrentField.Text = "'" & Funções.LoadImpString("F1982") & "'"
                        ElseIf CurrentField.Name = "res_saidaarmazem" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F1983") & "'"
                        ElseIf CurrentField.Name = "res_func" Then
                            ' res_func uses the same product-dependent keys as res_condutor in the
                            ' general sheet.
                            CurrentField.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300")) & ":'"
                        ElseIf CurrentField.Name = "res_armaze" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F1943") & ":'"
                        ElseIf CurrentField.Name = "res_art" Then
                            ' In this sheet res_art takes key F0116, the key used for res_combus
                            ' in the general sheet, so a field of the same name shows a different
                            ' caption depending on which method prints it.
                            CurrentField.Text = "'" & Funções.LoadImpString("F0116") & ":'"
                        ElseIf CurrentField.Name = "res_lote" Then
                            ' The lot caption exists only in this sheet.
                            CurrentField.Text = "'" & Funções.LoadImpString("F3373") & ":'"
                        ElseIf CurrentField.Name = "res_data" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0104") & ":'"
                        ElseIf CurrentField.Name = "res_registo" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0112") & "'"
                        ElseIf CurrentField.Name = "res_quantidade" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0117") & "'"
                        ElseIf CurrentField.Name = "res_cstartigo" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0118") & ":'"
                        ElseIf CurrentField.Name = "res_valor" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0103") & ":'"
                        ElseIf CurrentField.Name = "res_txiva" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0138") & ":'"
                        ElseIf CurrentField.Name = "res_valoriva" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0092") & ":'"
                        ElseIf CurrentField.Name = "res_valortotal" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0120") & ":'"
                        ElseIf CurrentField.Name = "res_input" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0049") & "'"
                        ElseIf CurrentField.Name = "res_objecto" Then
                            CurrentField.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & ":'"
                        ElseIf CurrentField.Name = "res_cencusto" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0052") & ":'"
                        ElseIf CurrentField.Name = "res_cliente" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0053") & ":'"
                        ElseIf CurrentField.Name = "res_rubrica" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0054") & ":'"
                        ElseIf CurrentField.Name = "res_obs" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0134") & "'"
                        ElseIf CurrentField.Name = "res_ntk" Then
                            CurrentField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With

                'outuput para o ecra
                If ParaEcra.Checked = True Then
                    With ImpCrystal
                        .CRViewer.ReportSource = EcraCrystal
                        ' Uses LoadString for the window title and LoadImpString for the report
                        ' captions.
                        .Text = Funções.LoadString("F2035")
                        .ShowDialog()
                    End With
                End If

                'output para a impressora
                If ParaImpressora.Checked = True Then
                    ' Printing receives the same document the viewer showed, still open because
                    ' disposal only happens in the Finally block.
                    Call ImprimirRelatório(EcraCrystal)
                End If

            Catch ex As Exception
                Dim Erro = New ObsaRen.Erro With {
                    .Produto = Principal.Produto
                }
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            Finally
                ' Closes and disposes the report whether output succeeded or an error was shown.
                If EcraCrystal IsNot Nothing Then EcraCrystal.Close() : EcraCrystal.Dispose()
            End Try
        End If

    End Sub

End Class
