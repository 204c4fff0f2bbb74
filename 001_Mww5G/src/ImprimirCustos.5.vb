' Prints two detailed Crystal Reports lists from this form: cost documents from the "DocCst2"
' template, with an "Itens" subreport, and cost-centre items from the "ItmCst2" template. Each
' routine follows the same path. It loads the template into a new ReportDocument, extends the
' record selection formula according to which of OpUm, OpSel or OpTodos is checked, and redirects
' the grouping or sort formula to the column held in OrdImprimir. It then fills the label formula
' fields with quoted strings from Funções and outputs the report to the ImpRel viewer, the
' printer, both or neither, depending on ParaEcra and ParaImpressora. Both routines read shared
' form state: the option controls plus Condição, Filtro, Descritivo, MoedaLocal, MoedaGlobal and
' Produto.
Imports GalteTra
Imports ObsaRen
Imports System.Math
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class ImprimirCustos
    Inherits System.Windows.Forms.Form

#Region "Imprimir Lista Detalhada"

    ''' <summary>
    ''' Builds and outputs the detailed cost-document list; any exception is shown in the Erro
    ''' dialog rather than passed to the caller.
    ''' </summary>
    Public Sub ImprimirListDetalhadaDocCusto()


        ' Readable filter text for the report header; it stays empty when none of the three scope
        ' options is checked, so res_filtroimp then prints an empty literal.
        Dim FiltroImp As String = String.Empty

        ' Created before the Try so that Finally can dispose it whether or not screen output was
        ' chosen.
        Dim Impresso As New ImpRel
        Dim Relatório As New ReportDocument
        Dim DefFórmulas As FormulaFieldDefinition
        Dim RepItens As ReportDocument
        ' The clauses appended below start with "AND", so the selection formula loaded with the
        ' template must already hold a condition for the combined formula to be valid.
        Main.CarregarRelatorio("DocCst2", Relatório)

        If Relatório Is Nothing = False Then
            Try

                    With Relatório

                        ' Single-record scope: OpUm.Tag is compared to Gastos.CodGastos as a
                        ' quoted string literal.
                        If OpUm.Checked = True Then
                            .RecordSelectionFormula = .RecordSelectionFormula & "AND ({Gastos.CodGastos} = '" & OpUm.Tag & "') "
                            FiltroImp = Funções.LoadImpString("F0107") & " " & Funções.FixString(OpUm.Text)
                        ElseIf OpSel.Checked = True Then
                            ' The returned clause is appended directly, so it has to carry its own
                            ' leading connective, as the other branches do.
                            .RecordSelectionFormula = .RecordSelectionFormula & FiltroDocCustoSeleccionados()
                            FiltroImp = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked = True Then
                            ' Condição is the selection text for the current filter, and Filtro is
                            ' the text shown to the user for that same filter.
                            .RecordSelectionFormula = .RecordSelectionFormula & Condição
                            FiltroImp = Funções.FixString(Filtro)
                            ' Every label formula is wrapped in single quotes, so a raw line break
                            ' cannot stay inside it. Each CR closes the literal, adds Chr(10) and
                            ' reopens it, and the LF is then dropped. For example, "A" CR LF "B"
                            ' becomes 'A' + Chr(10) + 'B', which is one line feed.
                            FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                            FiltroImp = Replace(FiltroImp, vbLf, "")
                        End If

                        ' Grouping is redirected only when the template has more than one sort
                        ' field and defines a "grupo" formula. Here the direction goes to the
                        ' first sort field (index 0).
                        If .DataDefinition.SortFields.Count > 1 Then
                            ' FirstOrDefault checks that the formula exists before the collection
                            ' is indexed by name on the next line.
                            If .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X As FormulaFieldDefinition) X.Name = "grupo") IsNot Nothing Then
                                .DataDefinition.FormulaFields("grupo").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                                .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                            End If
                        End If

                        ' Each recognised formula name gets a quoted constant, and names that are
                        ' not listed keep their template text. Label strings come from
                        ' Funções.LoadImpString by key, and free text such as the company name or
                        ' Descritivo is passed through FixString first.
                        For Each DefFórmulas In .DataDefinition.FormulaFields

                            If DefFórmulas.Name = "res_tit" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0135") & "'"
                            ElseIf DefFórmulas.Name = "ExiRodEmp" Then
                                DefFórmulas.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            ElseIf DefFórmulas.Name = "res_filtro" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            ElseIf DefFórmulas.Name = "res_filtroimp" Then
                                DefFórmulas.Text = "'" & FiltroImp & "'"
                            ElseIf DefFórmulas.Name = "res_texto" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0083") & "'"
                            ElseIf DefFórmulas.Name = "res_textoimp" Then
                                DefFórmulas.Text = "'" & Funções.FixString(Descritivo) & "'"
                            ElseIf DefFórmulas.Name = "idioma" Then
                                DefFórmulas.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            ElseIf DefFórmulas.Name = "moeda" Then
                                ' "Local" only when MoedaLocal is non-empty and differs from
                                ' MoedaGlobal. For example, MoedaLocal "" gives Global, and
                                ' MoedaLocal equal to MoedaGlobal also gives Global.
                                DefFórmulas.Text = "'" & CStr(If(Not (MoedaLocal = "") AndAlso MoedaLocal <> MoedaGlobal, "Local", "Global")) & "'"
                            ElseIf DefFórmulas.Name = "res_refdoc" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0136") & "'"
                            ElseIf DefFórmulas.Name = "res_data" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0104") & "'"
                            ElseIf DefFórmulas.Name = "res_forncd" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0013") & "'"
                            ElseIf DefFórmulas.Name = "res_dsc" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0137") & "'"
                            ElseIf DefFórmulas.Name = "res_valor" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0103") & "'"
                            ElseIf DefFórmulas.Name = "res_valoriva" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0138") & "'"

                            ElseIf DefFórmulas.Name = "res_valortotal" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0100") & "'"

                            ElseIf DefFórmulas.Name = "res_total" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0100") & "'"
                            ElseIf DefFórmulas.Name = "res_ntk" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0020") & "'"

                            End If

                        Next

                        ' The "Itens" subreport has its own selection and formula fields, so it is
                        ' filtered with FiltroDocCusto() and relabelled separately from the main
                        ' report.
                        For Each RepItens In .Subreports
                            If RepItens.Name = "Itens" Then
                                With RepItens
                                    .RecordSelectionFormula = .RecordSelectionFormula & FiltroDocCusto()

                                    For Each DefFórmulas In RepItens.DataDefinition.FormulaFields

                                        If DefFórmulas.Name = "res_data" Then
                                            DefFórmulas.Text = "'" & Funções.LoadImpString("F0104") & "'"
                                        ElseIf DefFórmulas.Name = "res_item" Then
                                            DefFórmulas.Text = "'" & Funções.LoadImpString("F0102") & "'"
                                        ElseIf DefFórmulas.Name = "res_ot" Then
                                            DefFórmulas.Text = "'" & Funções.LoadImpString("F0050") & "'"
                                        ElseIf DefFórmulas.Name = "res_objecto" Then
                                            ' The label key depends on Produto: "AWW" or "AWWE"
                                            ' select F0617, and any other value selects F0051.
                                            DefFórmulas.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617",
                                    "F0051")) & "'"
                                        ElseIf DefFórmulas.Name = "res_ent" Then
                                            DefFórmulas.Text = "'" & Funções.LoadImpString("F0105") & "'"
                                        ElseIf DefFórmulas.Name = "res_rubrica" Then
                                            DefFórmulas.Text = "'" & Funções.LoadImpString("F0054") & "'"
                                        ElseIf DefFórmulas.Name = "res_valor" Then
                                            DefFórmulas.Text = "'" & Funções.LoadImpString("F0103") & "'"
                                        ElseIf DefFórmulas.Name = "res_valoriva" Then
                                            DefFórmulas.Text = "'" & Funções.LoadImpString("F0138") & "'"
                                        ElseIf DefFórmulas.Name = "res_valortotal" Then
                                            DefFórmulas.Text = "'" & Funções.LoadImpString("F0100") & "'"
                                        ElseIf DefFórmulas.Name = "res_totalhh" Then
                                            DefFórmulas.Text = "'" & Funções.LoadImpString("F0139") & "'"

                                        ElseIf DefFórmulas.Name = "res_total" Then
                                            DefFórmulas.Text = "'" & Funções.LoadImpString("F0100") & "'"
                                        ElseIf DefFórmulas.Name = "moeda" Then
                                            ' Uses the same Local/Global rule as the main report,
                                            ' so both parts report the same currency mode.
                                            DefFórmulas.Text = "'" & CStr(If(Not (MoedaLocal = "") AndAlso MoedaLocal <> MoedaGlobal,
                    "Local", "Global")) & "'"
                                        End If
                                    Next
                                End With
                            End If
                        Next

                    End With

                    ' The two output checks are independent. With both checked, the viewer opens
                    ' modally first and printing starts only after it is closed; with neither
                    ' checked, the report is built and then discarded.
                    If ParaEcra.Checked = True Then
                        With Impresso
                            .CRViewer.ReportSource = Relatório
                            ' The window title uses LoadString, while the res_tit label above uses
                            ' LoadImpString with the same key.
                            .Text = Funções.LoadString("F0135")
                            .ShowDialog()
                        End With
                    End If

                If ParaImpressora.Checked = True Then
                    ' Printing reuses the same document, which stays open until Finally runs.
                    Main.ImprimirRelatório(Relatório)
                End If


            Catch ex As Exception
                ' Errors from loading, formula edits, viewing or printing all end here, and only
                ' the message is shown.
                With New Erro
                    .Produto = Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' On a single-line If, both Close and Dispose run only when the report reference
                ' is set; the viewer is disposed in every case.
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
                Impresso.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds and outputs the cost-centre item list. It uses the same flow as the routine above,
    ''' with extra fixed conditions on Cadap, a "detalhe" switch and no subreport.
    ''' </summary>
    Public Sub ImprimirListDetalhadaItemCenCusto()
        ' Stays empty if no scope option is checked.
        Dim FiltroImp As String = String.Empty

        Dim Impresso As New ImpRel
        Dim Relatório As New ReportDocument
        Dim DefFórmulas As FormulaFieldDefinition
        ' Loads the "ItmCst2" template; its existing selection formula must accept the appended
        ' "AND" clauses.
        Main.CarregarRelatorio("ItmCst2", Relatório)

        If Relatório Is Nothing = False Then
            Try

                    With Relatório

                        If OpUm.Checked = True Then
                            ' Restricts to Cadap rows with FlgTipEnt 'I' and a non-null, non-empty
                            ' CodCenCst, matching UltAptReg against OpUm.Tag without its first
                            ' character. That value is inserted unquoted, so it is compared as a
                            ' number: a Tag of "X125" yields "= 125".
                            .RecordSelectionFormula = .RecordSelectionFormula & "AND {Cadap.FlgTipEnt} = 'I' AND Not " &
                    "IsNull({Cadap.CodCenCst}) AND {Cadap.CodCenCst} <> '' " &
                    "AND {Cadap.UltAptReg} = " & OpUm.Tag.ToString.Substring(1)
                            FiltroImp = Funções.LoadImpString("F0108") & " " & Funções.FixString(OpUm.Text)
                        ElseIf OpSel.Checked = True Then
                            ' The selected-items clause comes first, and the fixed Cadap
                            ' conditions follow with their own leading AND.
                            .RecordSelectionFormula = .RecordSelectionFormula & FiltroItensCustoSeleccionados() &
                    "AND {Cadap.FlgTipEnt} = 'I' AND Not IsNull({Cadap.CodCenCst}) AND {Cadap.CodCenCst} <> '' "
                            FiltroImp = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked = True Then
                            ' The same fixed Cadap conditions are added after Condição, so every
                            ' scope option limits output to rows with a cost centre.
                            .RecordSelectionFormula = .RecordSelectionFormula & Condição & "AND {Cadap.FlgTipEnt} = 'I' AND Not " &
                    "IsNull({Cadap.CodCenCst}) AND {Cadap.CodCenCst} <> '' "
                            FiltroImp = Funções.FixString(Filtro)
                            ' Turns line breaks into Crystal string concatenation, as in the
                            ' cost-document list.
                            FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                            FiltroImp = Replace(FiltroImp, vbLf, "")
                        End If

                        ' Only templates with at least two sort fields and an "ordem" formula are
                        ' re-sorted. The direction is applied to the second sort field (index 1),
                        ' unlike the first sort field used in the cost-document list.
                        If .DataDefinition.SortFields.Count >= 2 Then
                            If .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X As FormulaFieldDefinition) X.Name = "ordem") IsNot Nothing Then
                                ' "Entidade" and "Item" point "ordem" at the template's own
                                ' @entidade and @item formulas. Any other choice is used directly
                                ' as a Table.Field reference built from OrdImprimir.
                                Select Case OrdImprimir.Campo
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


                        ' Same labelling pattern as above, with a different set of field names for
                        ' this template.
                        For Each DefFórmulas In .DataDefinition.FormulaFields

                            If DefFórmulas.Name = "res_tit" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0140") & "'"
                            ElseIf DefFórmulas.Name = "ExiRodEmp" Then
                                DefFórmulas.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            ElseIf DefFórmulas.Name = "res_filtro" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            ElseIf DefFórmulas.Name = "res_filtroimp" Then
                                DefFórmulas.Text = "'" & FiltroImp & "'"
                            ElseIf DefFórmulas.Name = "res_texto" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0083") & "'"
                            ElseIf DefFórmulas.Name = "res_textoimp" Then
                                DefFórmulas.Text = "'" & Funções.FixString(Descritivo) & "'"
                            ElseIf DefFórmulas.Name = "idioma" Then
                                DefFórmulas.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            ElseIf DefFórmulas.Name = "moeda" Then
                                DefFórmulas.Text = "'" & CStr(If(Not (MoedaLocal = "") AndAlso MoedaLocal <> MoedaGlobal, "Local", _
                                "Global")) & "'"
                            ElseIf DefFórmulas.Name = "res_grupo" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0141") & "'"
                            ElseIf DefFórmulas.Name = "grupo1" Then
                                ' Set to the fixed text 'CodCenCst', not to a field reference.
                                DefFórmulas.Text = "'CodCenCst'"
                            ElseIf DefFórmulas.Name = "detalhe" Then
                                ' Passes '1' or '0' from CBDetalhado; what the template does with
                                ' this flag depends on its own formulas.
                                DefFórmulas.Text = If(CBDetalhado.Checked = True, "'1'", "'0'")
                            ElseIf DefFórmulas.Name = "res_data" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0104") & "'"
                            ElseIf DefFórmulas.Name = "res_item" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0102") & "'"
                            ElseIf DefFórmulas.Name = "res_doccst" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0069") & "'"
                            ElseIf DefFórmulas.Name = "res_ot" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0050") & "'"
                            ElseIf DefFórmulas.Name = "res_objecto" Then
                                ' Label key chosen by Produto, with the same rule as in the
                                ' cost-document subreport.
                                DefFórmulas.Text = "'" & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617",
                                "F0051")) & "'"
                            ElseIf DefFórmulas.Name = "res_cencusto" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0105") & "'"
                            ElseIf DefFórmulas.Name = "res_rubrica" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0054") & "'"
                            ElseIf DefFórmulas.Name = "res_valor" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0103") & "'"

                            ElseIf DefFórmulas.Name = "res_iva" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0138") & "'"
                            ElseIf DefFórmulas.Name = "res_tot" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0100") & "'"
                            ElseIf DefFórmulas.Name = "res_total1" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0142") & "'"
                            ElseIf DefFórmulas.Name = "res_total2" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0100") & "'"
                            ElseIf DefFórmulas.Name = "res_ntk" Then
                                DefFórmulas.Text = "'" & Funções.LoadImpString("F0020") & "'"
                            End If
                        Next

                    End With

                    ' The viewer and the printer are chosen independently, as in the cost-document
                    ' list.
                    If ParaEcra.Checked = True Then
                        With Impresso
                            .CRViewer.ReportSource = Relatório
                            .Text = Funções.LoadString("F0140")
                            .ShowDialog()
                        End With
                    End If

                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(Relatório)
                End If

            Catch ex As Exception
                ' Shows the exception message and swallows it, so the caller continues normally.
                With New Erro
                    .Produto = Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Releases the report only after both output steps are done; the viewer form is
                ' disposed even if it was never shown.
                If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
                Impresso.Dispose()
            End Try
        End If
    End Sub

#End Region


End Class
