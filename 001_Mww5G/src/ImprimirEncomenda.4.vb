' Builds and outputs two Crystal Reports order documents from this form's current options: an
' order note and a summary by cost centre. Each method first loads a report template with
' Main.CarregarRelatorio and appends a record filter chosen by whichever of OpUm, OpSel or OpTodos
' is checked. It then fills the formula fields with localised captions and company data, each
' written as a single-quoted Crystal string literal. The finished report is shown in an ImpRel
' viewer dialog, sent to the printer, or both, depending on ParaEcrã and ParaImpressora. Errors
' are shown in an Erro dialog, and the report is always closed and disposed.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ObsaRen
Imports System.ComponentModel

Partial Public Class ImprimirEncomenda
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints the order note from the "EncF" template. Along with the filter it applies the sort
    ''' chosen in OrdImprimir, fills captions in the main report and in the "artigos", "outros" and
    ''' "notas" subreports, and adds billing details taken from Propriedades.Empresa.
    ''' </summary>
    Public Sub ImprimirNotaEncomenda()
        ' Filter description printed in the report header; it stays empty when none of the three
        ' scope options is checked.
        Dim FiltroImp As String = String.Empty
        ' The viewer form is created up front even when only printing is selected, and it is
        ' disposed at the end of the method in every case.
        Dim ImpRel As New ImpRel
        Dim rptListagem As New ReportDocument
        Dim Moeda As String = String.Empty
        Dim Morada As String = String.Empty

        Main.CarregarRelatorio("EncF", rptListagem)

        ' Everything below is skipped when rptListagem is Nothing after loading; only ImpRel is
        ' then disposed.
        If rptListagem Is Nothing = False Then          'imprimir relatorio nota encomenda com desconto simbolo por defeito %             
            Try
                With rptListagem
                    ' The branches are mutually exclusive. When no option is checked, the
                    ' template's selection formula is left as it is.
                    If OpUm.Checked Then
                        ' Limits the report to the single order whose key is held in OpUm.Tag. The
                        ' clause is appended to the template's existing formula, so it depends on
                        ' that formula's text.
                        .RecordSelectionFormula = .RecordSelectionFormula + "AND {ReqEnc.UltRqcEnc} = " & OpUm.Tag
                        FiltroImp = Funções.LoadImpString("F2819") + " " + Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        ' Narrows the report to the orders ticked in the list, using the clause
                        ' text built by FiltroEncomendasSeleccionadas.
                        .RecordSelectionFormula = .RecordSelectionFormula + FiltroEncomendasSeleccionadas()
                        FiltroImp = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' Applies the same criteria as the form's current listing, held in
                        ' Condição, while Filtro holds its readable description.
                        .RecordSelectionFormula = .RecordSelectionFormula + Condição
                        FiltroImp = Funções.FixString(Filtro)
                        ' The description ends up inside a quoted Crystal literal, so each line
                        ' break is turned into a literal split joined by Chr(10). After FixString,
                        ' "A" CR LF "B" becomes A' + Chr(10) + 'B once the LF is dropped, and the
                        ' surrounding quotes then make it 'A' + Chr(10) + 'B'.
                        FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                        FiltroImp = Replace(FiltroImp, vbLf, "")
                    End If

                    ' Templates with no sort field keep their own ordering. Only the first sort
                    ' field is changed.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' For "Estado" the template's first sort field is kept and only its
                        ' direction changes. For other columns the field is looked up by table and
                        ' field name. A name the report lacks throws, and the Catch below reports
                        ' it.
                        If Not OrdImprimir.Campo = "Estado" Then
                            .DataDefinition.SortFields(0).Field = rptListagem.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    ' A null or empty currency unit is printed as an empty literal by the
                    ' res_moeda branch below.
                    Moeda = Propriedades.UnidadeMonetária
                    Dim Empresa = Propriedades.Empresa
                    ' The company address gets the same line-break treatment as the filter text so
                    ' that a multi-line address prints on several lines.
                    Morada = Funções.FixString(Empresa.Morada)
                    Morada = Replace(Morada, vbCr, "' + Chr(10) + '")
                    Morada = Replace(Morada, vbLf, "")

                    ' Each formula is matched by exact name. Formulas the template does not define
                    ' are simply never visited, and formulas not listed here keep their
                    ' design-time text.
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            ' LoadImpString returns the caption for a resource code. The code is
                            ' wrapped in quotes so the formula evaluates to that constant string.
                            Formula.Text = "'" & Funções.LoadImpString("F2816") & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & FiltroImp & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formula.Name = "res_notaenc" Then
                            ' Uses the same resource as the title, but upper-cased for the note
                            ' heading.
                            Formula.Text = "'" & Funções.LoadImpString("F2816").ToString.ToUpper & "'"
                        ElseIf Formula.Name = "res_para" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2830") & ":'"
                        ElseIf Formula.Name = "res_telfor" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0261") & ":'"
                        ElseIf Formula.Name = "res_faxfor" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0262") & ":'"
                        ElseIf Formula.Name = "res_niffor" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0260") & ":'"
                        ElseIf Formula.Name = "res_localent" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2670") & ":'"
                        ElseIf Formula.Name = "res_dataent" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2831") & ":'"
                        ElseIf Formula.Name = "res_condpag" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2661") & ":'"
                        ElseIf Formula.Name = "res_condesp" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2707") & ":'"
                        ElseIf Formula.Name = "res_drf" Then
                            Formula.Text = "'" & Funções.LoadImpString("F5125") & "'"
                        ElseIf Formula.Name = "res_enc" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2699") & "'"
                        ElseIf Formula.Name = "res_emi" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2700") & "'"
                        ElseIf Formula.Name = "res_par" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2701") & "'"
                        ElseIf Formula.Name = "res_rec" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2702") & "'"
                        ElseIf Formula.Name = "res_subtotal" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                        ElseIf Formula.Name = "res_desp" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2711") & ":'"
                        ElseIf Formula.Name = "res_moeda" Then
                            ' Wraps the currency symbol as a literal, turning Nothing into '' so
                            ' the formula stays valid.
                            Formula.Text = "'" & If(String.IsNullOrEmpty(Moeda), "", Moeda) & "'"
                        ElseIf Formula.Name = "res_total" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0100") & "'"
                        ElseIf Formula.Name = "res_obs" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0134") & ":'"
                        ElseIf Formula.Name = "res_autorizacao" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2833") & ":'"
                        ElseIf Formula.Name = "res_fact" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2832") & ":'"

                            '---Dados de Facturação----
                        ElseIf Formula.Name = "res_nomfact" Then
                            ' The billing block prints the company's own details from
                            ' Propriedades.Empresa, not the supplier's.
                            Formula.Text = "'" & Funções.FixString(Empresa.NomComercial) & "'"
                        ElseIf Formula.Name = "res_moradafact" Then
                            Formula.Text = "'" & Morada & "'"
                        ElseIf Formula.Name = "res_codpostalfact" Then
                            ' Postcode and locality are joined with a space before being passed
                            ' through FixString, so an empty part still leaves that space.
                            Formula.Text = "'" & Funções.FixString(Empresa.CodPostal & " " & Empresa.Localidade) & "'"
                        ElseIf Formula.Name = "res_niffact" Then
                            ' Label and value are built as one literal, for example "<caption>:
                            ' <number>", unlike the label-only res_ formulas that end in ":".
                            Formula.Text = "'" & Funções.LoadImpString("F0260") & ": " & Funções.FixString(Empresa.NroContribuinte) & "'"
                        ElseIf Formula.Name = "res_telfact" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0261") & ": " & Funções.FixString(Empresa.Telefone) & "'"
                        ElseIf Formula.Name = "res_faxfact" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0262") & ": " & Funções.FixString(Empresa.Fax) & "'"
                        ElseIf Formula.Name = "res_contactofact" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0272") & ":'"
                        ElseIf Formula.Name = "res_webfact" Then
                            Formula.Text = "'" & Funções.FixString(Empresa.PaginaWeb) & "'"
                            '--------------------------

                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next


                    ' Subreports are matched by name. Their formulas are separate from the main
                    ' report's, so shared names such as res_subtotal and res_desc must be set
                    ' again here.
                    For Each SubRelatorio As ReportDocument In .Subreports
                        If SubRelatorio.Name = "artigos" Then
                            For Each formula As FormulaFieldDefinition In SubRelatorio.DataDefinition.FormulaFields
                                If formula.Name = "res_artigo" Then
                                    ' Column headings for the item lines.
                                    formula.Text = "'" & Funções.LoadImpString("F0045") & "'"
                                ElseIf formula.Name = "res_qtenc" Then
                                    formula.Text = "'" & Funções.LoadImpString("F2725") & "'"
                                ElseIf formula.Name = "res_und" Then
                                    formula.Text = "'" & Funções.LoadImpString("F0166") & "'"
                                ElseIf formula.Name = "res_cstunit" Then
                                    formula.Text = "'" & Funções.LoadImpString("F0118") & "'"
                                ElseIf formula.Name = "res_desc" Then
                                    ' res_desc gets a literal " %" suffix because the discount is
                                    ' always shown as a percentage.
                                    formula.Text = "'" & Funções.LoadImpString("F2715") & " %'"
                                ElseIf formula.Name = "res_totenc" Then
                                    formula.Text = "'" & Funções.LoadImpString("F2727") & "'"
                                ElseIf formula.Name = "res_subtotal" Then
                                    formula.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                                End If
                            Next
                        End If
                        If SubRelatorio.Name = "outros" Then
                            For Each formula As FormulaFieldDefinition In SubRelatorio.DataDefinition.FormulaFields
                                ' Captions for the other-costs lines, which reuse the discount,
                                ' total and subtotal captions of the item subreport.
                                If formula.Name = "res_dscreg" Then
                                    formula.Text = "'" & Funções.LoadImpString("F0137") & "'"
                                ElseIf formula.Name = "res_custo" Then
                                    formula.Text = "'" & Funções.LoadImpString("F0128") & "'"
                                ElseIf formula.Name = "res_desc" Then
                                    formula.Text = "'" & Funções.LoadImpString("F2715") & " %'"
                                ElseIf formula.Name = "res_totenc" Then
                                    formula.Text = "'" & Funções.LoadImpString("F2727") & "'"
                                ElseIf formula.Name = "res_subtotal" Then
                                    formula.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                                End If
                            Next
                        End If
                        If SubRelatorio.Name = "notas" Then
                            For Each formula As FormulaFieldDefinition In SubRelatorio.DataDefinition.FormulaFields
                                ' The notes subreport has only its heading caption to fill.
                                If formula.Name = "res_nota" Then
                                    formula.Text = "'" & Funções.LoadImpString("F4251") & "'"
                                End If
                            Next
                        End If
                    Next
                End With
                'mostra relatorio
                If ParaEcrã.Checked Then
                    With ImpRel
                        ' The viewer receives the report before it is disposed in Finally.
                        ' ShowDialog is modal, so disposal only happens after the user closes the
                        ' viewer.
                        .CRViewer.ReportSource = rptListagem
                        .Text = Funções.LoadString("F2816")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ' Screen and printer are independent checks: with both ticked the report is
                    ' shown first and printed after the viewer closes, and with neither ticked
                    ' nothing is output.
                    Main.ImprimirRelatório(rptListagem)
                End If
            Catch ex As Exception
                ' The exception is not rethrown. The user sees its message and the method returns
                ' normally after cleanup.
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Close is called before Dispose, and runs on success and on failure alike.
                If rptListagem IsNot Nothing Then rptListagem.Close() : rptListagem.Dispose()
            End Try
        End If
        ' Disposed outside the Try, so this also runs when the report failed to load.
        ImpRel.Dispose()

    End Sub

    ''' <summary>
    ''' Prints the order summary grouped by cost centre from the "Enc4" template. It follows the
    ''' same load, filter, caption and output steps as the order note, but it sets no sort and uses
    ''' no subreports.
    ''' </summary>
    Public Sub ImprimirResumoCentroCusto()
        Dim FiltroImp As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim rptListagem As New ReportDocument

        ' The "Enc4" template reads its item lines from ReqEncItemConsul, so each filter names
        ' that table.
        Main.CarregarRelatorio("Enc4", rptListagem)

        If rptListagem Is Nothing = False Then
            Try
                With rptListagem
                    If OpUm.Checked Then
                        ' Each scope also leaves out lines whose cost centre is null or empty, so
                        ' orders with no allocated lines produce no rows.
                        .RecordSelectionFormula = .RecordSelectionFormula + "AND (Not IsNull({ReqEncItemConsul.CodCenCst})) AND ({ReqEncItemConsul.CodCenCst} <> '') AND {ReqEnc.UltRqcEnc} = " & OpUm.Tag
                        FiltroImp = Funções.LoadImpString("F2819") + " " + Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        ' Here the cost-centre clause comes before the selected-orders clause, so
                        ' that clause is appended right after it.
                        .RecordSelectionFormula = .RecordSelectionFormula + "AND (Not IsNull({ReqEncItemConsul.CodCenCst})) AND ({ReqEncItemConsul.CodCenCst} <> '') " + FiltroEncomendasSeleccionadas()
                        FiltroImp = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' Condição was built for the ReqEncItem table, and every occurrence of
                        ' that text is renamed. For example, {ReqEncItem.CodArt} = 'X' becomes
                        ' {ReqEncItemConsul.CodArt} = 'X'. Unlike the other branches, the
                        ' cost-centre clause is appended after the criteria.
                        .RecordSelectionFormula = .RecordSelectionFormula + Condição.Replace("ReqEncItem", "ReqEncItemConsul") + "AND (Not IsNull({ReqEncItemConsul.CodCenCst})) AND ({ReqEncItemConsul.CodCenCst} <> '') "
                        FiltroImp = Funções.FixString(Filtro)
                        ' Same line-break conversion as in the order note, so that a multi-line
                        ' filter prints correctly inside the quoted literal.
                        FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                        FiltroImp = Replace(FiltroImp, vbLf, "")
                    End If

                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            ' Resource F2996 is used both as the report title and as the viewer
                            ' window caption further down.
                            Formula.Text = "'" & Funções.LoadImpString("F2996") & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & FiltroImp & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formula.Name = "res_grupo" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0141") & "'"
                        ElseIf Formula.Name = "grupo1" Then 'formulafield com grupo com a campo Desig. Centro de Custo
                            ' The value is the field name CodCenCst, not a caption; the template
                            ' uses it for the cost-centre grouping described in the comment above.
                            Formula.Text = "'" & "CodCenCst" & "'"
                        ElseIf Formula.Name = "res_enc" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2688") & "'"
                        ElseIf Formula.Name = "res_artigo" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf Formula.Name = "res_qtd" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2725") & "'"
                        ElseIf Formula.Name = "res_und" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf Formula.Name = "res_cstunit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0118") & "'"
                        ElseIf Formula.Name = "res_desc" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2715") & " %'"
                        ElseIf Formula.Name = "res_totenc" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2727") & "'"
                        ElseIf Formula.Name = "res_moeda" Then
                            ' res_moeda gets a caption here, whereas in the order note it received
                            ' the currency symbol, while res_moedaglobal carries the value from
                            ' Propriedades.MoedaGlobal.
                            Formula.Text = "'" & Funções.LoadImpString("F1808") & "'"
                        ElseIf Formula.Name = "res_moedaglobal" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.MoedaGlobal) & "'"

                        ElseIf Formula.Name = "res_dscreg" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0137") & "'"
                        ElseIf Formula.Name = "res_custo" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0128") & "'"
                        ElseIf Formula.Name = "res_subtotal" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                        ElseIf Formula.Name = "res_total" Then
                            ' Unlike the order note, the total caption here ends with a colon.
                            Formula.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                'mostra relatorio
                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = rptListagem
                        ' The window caption comes from LoadString, while the report text comes
                        ' from LoadImpString.
                        .Text = Funções.LoadString("F2996")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ' As in the order note, screen and printer output are chosen independently.
                    Main.ImprimirRelatório(rptListagem)
                End If
            Catch ex As Exception
                ' Error handling matches the order note: the message is shown and the method
                ' continues to cleanup.
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Releases the report engine resources whether the output step succeeded or threw.
                If rptListagem IsNot Nothing Then rptListagem.Close() : rptListagem.Dispose()
            End Try
        End If
        ' Disposes the viewer whether or not it was shown.
        ImpRel.Dispose()
    End Sub
End Class
