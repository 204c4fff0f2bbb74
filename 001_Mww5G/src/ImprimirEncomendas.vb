' Prints detailed order listings from the "Enc2" Crystal report, grouped by delivery location, by
' currency or by the person responsible. Each of the three methods follows the same steps:
' Main.CarregarRelatorio loads the report, then the selection formula is extended according to
' whether OpUm, OpSel or OpTodos is checked, the second sort field is set from OrdImprimir, and
' named formula fields get quoted captions and the filter text. The methods differ only in the
' ReqEnc column that must be non-empty, the grupo1 value, and the title and group caption keys.
' The finished report goes to the ImpRel viewer, to Main.ImprimirRelatório, or to both, and the
' Finally block closes and disposes it.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ImprimirEncomenda
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds and outputs the listing grouped by ReqEnc.CodLclEnt, using the caption key F2824 both
    ''' for the report title and for the viewer window.
    ''' </summary>
    Public Sub ImprimirListDetLocalEntrega()
        ' This local Filtro hides the form's own Filtro member, so the OpTodos branch has to reach
        ' the form's value through Me.Filtro. This local holds the text shown in the report's
        ' res_filtroimp field.
        Dim Filtro As String = String.Empty
        Dim Rel As New ImpRel
        Dim Report As New ReportDocument
        ' Main.CarregarRelatorio fills Report from the "Enc2" definition. All later steps assume
        ' that report has the ReqEnc table and the formula fields named below.
        Call Main.CarregarRelatorio("Enc2", Report)
        ' Filtering, sorting and output run only when a report object is present; otherwise the
        ' method does nothing.
        If Not Report Is Nothing Then
            Try

                With Report
                    ' Only the first checked option among OpUm, OpSel and OpTodos applies. If none
                    ' is checked, the selection formula is left as loaded and Filtro stays empty.
                    If OpUm.Checked Then
                        ' The added text starts with AND so that it joins the conditions already
                        ' in the loaded formula. OpUm.Tag goes in as text, so a Tag of 42 gives
                        ' "... AND {ReqEnc.UltRqcEnc} = 42".
                        .RecordSelectionFormula &= "AND (Not IsNull({ReqEnc.CodLclEnt})) AND ({ReqEnc.CodLclEnt} <> '') AND {ReqEnc.UltRqcEnc} = " & OpUm.Tag
                        Filtro = Funções.LoadImpString("F2819") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        ' In the selected-orders case, the condition comes entirely from
                        ' FiltroEncomendasSeleccionadas, and no CodLclEnt test is added here.
                        .RecordSelectionFormula += FiltroEncomendasSeleccionadas()
                        Filtro = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' For all orders, the form's Condição string goes in front of the
                        ' non-empty CodLclEnt test, so Condição must end where an AND can follow.
                        .RecordSelectionFormula += Condição & "AND (Not IsNull({ReqEnc.CodLclEnt})) AND ({ReqEnc.CodLclEnt} <> '') "
                        Filtro = Funções.FixString(Me.Filtro)
                        ' Each CR becomes a formula-level line break and each LF is then removed.
                        ' "A" CR LF "B" becomes "A' + Chr(10) + 'B", which, once wrapped in quotes
                        ' at res_filtroimp, is a formula that joins two strings with a line break.
                        Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '")
                        Filtro = Replace(Filtro, Chr(10), "")
                    End If

                    ' SortFields(1) is the second sort field, so this check stops the index from
                    ' going out of range on a report with fewer sort fields.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' When sorting by "Estado", the report keeps its existing second sort
                        ' field and only the direction changes.
                        If OrdImprimir.Campo <> "Estado" Then
                            .DataDefinition.SortFields(1).Field = Report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If

                    ' Each formula is matched by name and given a single-quoted string literal.
                    ' Formulas with other names keep their text from the report file.
                    For Each formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If formula.Name = "res_tit" Then
                            formula.Text = "'" & Funções.LoadImpString("F2824") & "'"
                        ElseIf formula.Name = "ExiRodEmp" Then
                            ' Company and currency names go through Funções.FixString before they
                            ' are placed inside the quotes, just like the user-facing filter and
                            ' description text.
                            formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf formula.Name = "res_filtro" Then
                            formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf formula.Name = "res_filtroimp" Then
                            ' Filtro already carries the quote-breaking line-break fragments from
                            ' the OpTodos branch, so it is inserted without FixString.
                            formula.Text = "'" & Filtro & "'"
                        ElseIf formula.Name = "res_texto" Then
                            formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf formula.Name = "res_textoimp" Then
                            formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf formula.Name = "res_grupo" Then
                            formula.Text = "'" & Funções.LoadImpString("F2670") & "'"
                        ElseIf formula.Name = "grupo1" Then
                            ' grupo1 gets the column name as a quoted string, not a field
                            ' reference. The report formulas that read grupo1 decide how grouping
                            ' uses it.
                            formula.Text = "'CodLclEnt'"
                        ElseIf formula.Name = "res_encomenda" Then
                            formula.Text = "'" & Funções.LoadImpString("F2688") & "'"
                        ElseIf formula.Name = "res_forneced" Then
                            formula.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf formula.Name = "res_estado" Then
                            formula.Text = "'" & Funções.LoadImpString("F0095") & "'"
                        ElseIf formula.Name = "res_drf" Then
                            formula.Text = "'" & Funções.LoadImpString("F5125") & "'"
                        ElseIf formula.Name = "res_enc" Then
                            formula.Text = "'" & Funções.LoadImpString("F2699") & "'"
                        ElseIf formula.Name = "res_emi" Then
                            formula.Text = "'" & Funções.LoadImpString("F2700") & "'"
                        ElseIf formula.Name = "res_par" Then
                            formula.Text = "'" & Funções.LoadImpString("F2701") & "'"
                        ElseIf formula.Name = "res_rec" Then
                            formula.Text = "'" & Funções.LoadImpString("F2702") & "'"
                        ElseIf formula.Name = "res_data" Then
                            formula.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf formula.Name = "res_moeda" Then
                            formula.Text = "'" & Funções.LoadImpString("F1808") & "'"
                        ElseIf formula.Name = "res_moedaglobal" Then
                            formula.Text = "'" & Funções.FixString(Propriedades.MoedaGlobal) & "'"
                        ElseIf formula.Name = "res_valor" Then
                            formula.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf formula.Name = "res_total" Then
                            formula.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf formula.Name = "res_subtotal" Then
                            formula.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                        ElseIf formula.Name = "res_ntk" Then
                            formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                ' The viewer is modal, so the code does not go on to the printer step until the
                ' user closes the preview.
                If ParaEcrã.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F2824")
                        .ShowDialog()
                    End With
                End If

                ' Screen and printer output are independent checks, so with both ticked the user
                ' first sees the preview and then it is printed.
                If ParaImpressora.Checked Then Call Main.ImprimirRelatório(Report)

            Catch ex As Exception
                ' Any exception from filtering, sorting, formula setup or output is shown in the
                ' ObsaRen.Erro dialog with only its message, and the method then returns normally.
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            Finally
                ' Close comes before Dispose so that the loaded report is released even after an
                ' exception or a preview.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
                ' Rel is disposed whether or not it was shown, because it is created before the
                ' report is loaded.
                Rel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same steps as ImprimirListDetLocalEntrega, but it groups by currency, requires a non-empty
    ''' ReqEnc.CodMoeda_ and uses caption key F5050 for the title and the viewer.
    ''' </summary>
    Public Sub ImprimirListDetMoeda()
        Dim Filtro As String = String.Empty
        Dim Rel As New ImpRel
        Dim Report As New ReportDocument
        ' The same "Enc2" report definition serves all three groupings; only the formula text set
        ' below changes the grouping.
        Call Main.CarregarRelatorio("Enc2", Report)
        If Not Report Is Nothing Then
            Try

                With Report
                    If OpUm.Checked Then
                        ' The condition tests CodMoeda_, with the trailing underscore, and is
                        ' appended with a leading AND to whatever the loaded formula already
                        ' holds.
                        .RecordSelectionFormula &= "AND (Not IsNull({ReqEnc.CodMoeda_})) AND ({ReqEnc.CodMoeda_} <> '') AND {ReqEnc.UltRqcEnc} = " & OpUm.Tag
                        Filtro = Funções.LoadImpString("F2819") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        .RecordSelectionFormula += FiltroEncomendasSeleccionadas()
                        Filtro = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' Condição is prepended as in the other methods, and here the non-empty
                        ' test is on the currency column.
                        .RecordSelectionFormula += Condição & "AND (Not IsNull({ReqEnc.CodMoeda_})) AND ({ReqEnc.CodMoeda_} <> '') "
                        Filtro = Funções.FixString(Me.Filtro)
                        ' CR characters become "' + Chr(10) + '" fragments and LF characters are
                        ' dropped, so a multi-line filter shows as several lines inside one quoted
                        ' formula string.
                        Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '")
                        Filtro = Replace(Filtro, Chr(10), "")
                    End If

                    ' Only the second sort field is changed, and only when the report defines at
                    ' least two.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo <> "Estado" Then
                            .DataDefinition.SortFields(1).Field = Report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If

                    ' Only names listed here are rewritten; all other formulas keep their text
                    ' from the report file.
                    For Each formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If formula.Name = "res_tit" Then
                            formula.Text = "'" & Funções.LoadImpString("F5050") & "'"
                        ElseIf formula.Name = "ExiRodEmp" Then
                            formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf formula.Name = "res_filtro" Then
                            formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf formula.Name = "res_filtroimp" Then
                            formula.Text = "'" & Filtro & "'"
                        ElseIf formula.Name = "res_texto" Then
                            formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf formula.Name = "res_textoimp" Then
                            formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf formula.Name = "res_grupo" Then
                            ' The group caption uses F1808, the same key as res_moeda, so the
                            ' group header and the currency column share one label.
                            formula.Text = "'" & Funções.LoadImpString("F1808") & "'"
                        ElseIf formula.Name = "grupo1" Then
                            ' grupo1 is set to 'CodMoeda', without the underscore used in the
                            ' selection formula above.
                            formula.Text = "'CodMoeda'"
                        ElseIf formula.Name = "res_encomenda" Then
                            formula.Text = "'" & Funções.LoadImpString("F2688") & "'"
                        ElseIf formula.Name = "res_forneced" Then
                            formula.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf formula.Name = "res_estado" Then
                            formula.Text = "'" & Funções.LoadImpString("F0095") & "'"
                        ElseIf formula.Name = "res_drf" Then
                            formula.Text = "'" & Funções.LoadImpString("F5125") & "'"
                        ElseIf formula.Name = "res_enc" Then
                            formula.Text = "'" & Funções.LoadImpString("F2699") & "'"
                        ElseIf formula.Name = "res_emi" Then
                            formula.Text = "'" & Funções.LoadImpString("F2700") & "'"
                        ElseIf formula.Name = "res_par" Then
                            formula.Text = "'" & Funções.LoadImpString("F2701") & "'"
                        ElseIf formula.Name = "res_rec" Then
                            formula.Text = "'" & Funções.LoadImpString("F2702") & "'"
                        ElseIf formula.Name = "res_data" Then
                            formula.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf formula.Name = "res_moeda" Then
                            formula.Text = "'" & Funções.LoadImpString("F1808") & "'"
                        ElseIf formula.Name = "res_moedaglobal" Then
                            formula.Text = "'" & Funções.FixString(Propriedades.MoedaGlobal) & "'"
                        ElseIf formula.Name = "res_valor" Then
                            formula.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf formula.Name = "res_total" Then
                            formula.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf formula.Name = "res_subtotal" Then
                            formula.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                        ElseIf formula.Name = "res_ntk" Then
                            formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                ' The modal preview finishes before any printing starts.
                If ParaEcrã.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F5050")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then Call Main.ImprimirRelatório(Report)

            Catch ex As Exception
                ' Errors are reported through the same ObsaRen.Erro dialog as in the other two
                ' methods, tagged with Principal.Produto.
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            Finally
                ' The report is closed and disposed here on every path after the Try starts.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
                Rel.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same steps again, but it groups by ReqEnc.CodFunCnr, with caption key F2822 for the title
    ''' and the viewer and F0908 for the group label.
    ''' </summary>
    Public Sub ImprimirListDetResponsavel()
        Dim Filtro As String = String.Empty
        Dim Rel As New ImpRel
        Dim Report As New ReportDocument
        ' The report is loaded fresh on each call, so the selection text appended below never
        ' builds up across calls.
        Call Main.CarregarRelatorio("Enc2", Report)
        If Not Report Is Nothing Then
            Try

                With Report
                    If OpUm.Checked Then
                        ' As in the other methods, OpUm restricts the listing to one UltRqcEnc
                        ' value taken from OpUm.Tag, plus a non-empty CodFunCnr.
                        .RecordSelectionFormula &= "AND (Not IsNull({ReqEnc.CodFunCnr})) AND ({ReqEnc.CodFunCnr} <> '') AND {ReqEnc.UltRqcEnc} = " & OpUm.Tag
                        Filtro = Funções.LoadImpString("F2819") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpSel.Checked Then
                        .RecordSelectionFormula += FiltroEncomendasSeleccionadas()
                        Filtro = Funções.FixString(OpSel.Text)
                    ElseIf OpTodos.Checked Then
                        ' Condição plus the CodFunCnr test selects every order with a responsible
                        ' person that the form's current conditions allow.
                        .RecordSelectionFormula += Condição & "AND (Not IsNull({ReqEnc.CodFunCnr})) AND ({ReqEnc.CodFunCnr} <> '') "
                        Filtro = Funções.FixString(Me.Filtro)
                        ' Same line-break conversion as the other methods: CR becomes a Chr(10)
                        ' formula fragment and stray LFs are removed.
                        Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '")
                        Filtro = Replace(Filtro, Chr(10), "")
                    End If

                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' Any OrdImprimir.Campo other than "Estado" must exist in the table
                        ' OrdImprimir.Tabela of this report; otherwise the lookup throws and the
                        ' Catch block shows the error.
                        If OrdImprimir.Campo <> "Estado" Then
                            .DataDefinition.SortFields(1).Field = Report.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If

                    ' Apart from res_tit, res_grupo and grupo1, the captions assigned here match
                    ' those in the other two methods key for key.
                    For Each formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If formula.Name = "res_tit" Then
                            formula.Text = "'" & Funções.LoadImpString("F2822") & "'"
                        ElseIf formula.Name = "ExiRodEmp" Then
                            formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf formula.Name = "res_filtro" Then
                            formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf formula.Name = "res_filtroimp" Then
                            formula.Text = "'" & Filtro & "'"
                        ElseIf formula.Name = "res_texto" Then
                            formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf formula.Name = "res_textoimp" Then
                            formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf formula.Name = "res_grupo" Then
                            formula.Text = "'" & Funções.LoadImpString("F0908") & "'"
                        ElseIf formula.Name = "grupo1" Then
                            ' grupo1 names CodFunCnr, the same column the selection formula
                            ' requires to be non-empty.
                            formula.Text = "'CodFunCnr'"
                        ElseIf formula.Name = "res_encomenda" Then
                            formula.Text = "'" & Funções.LoadImpString("F2688") & "'"
                        ElseIf formula.Name = "res_forneced" Then
                            formula.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf formula.Name = "res_estado" Then
                            formula.Text = "'" & Funções.LoadImpString("F0095") & "'"
                        ElseIf formula.Name = "res_drf" Then
                            formula.Text = "'" & Funções.LoadImpString("F5125") & "'"
                        ElseIf formula.Name = "res_enc" Then
                            formula.Text = "'" & Funções.LoadImpString("F2699") & "'"
                        ElseIf formula.Name = "res_emi" Then
                            formula.Text = "'" & Funções.LoadImpString("F2700") & "'"
                        ElseIf formula.Name = "res_par" Then
                            formula.Text = "'" & Funções.LoadImpString("F2701") & "'"
                        ElseIf formula.Name = "res_rec" Then
                            formula.Text = "'" & Funções.LoadImpString("F2702") & "'"
                        ElseIf formula.Name = "res_data" Then
                            formula.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf formula.Name = "res_moeda" Then
                            formula.Text = "'" & Funções.LoadImpString("F1808") & "'"
                        ElseIf formula.Name = "res_moedaglobal" Then
                            formula.Text = "'" & Funções.FixString(Propriedades.MoedaGlobal) & "'"
                        ElseIf formula.Name = "res_valor" Then
                            formula.Text = "'" & Funções.LoadImpString("F0103") & "'"
                        ElseIf formula.Name = "res_total" Then
                            formula.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf formula.Name = "res_subtotal" Then
                            formula.Text = "'" & Funções.LoadImpString("F2732") & ":'"
                        ElseIf formula.Name = "res_ntk" Then
                            formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With

                ' The preview window title uses LoadString, while the report title uses
                ' LoadImpString, both with key F2822.
                If ParaEcrã.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F2822")
                        .ShowDialog()
                    End With
                End If

                ' Printing is handed to Main.ImprimirRelatório with the fully configured report.
                If ParaImpressora.Checked Then Call Main.ImprimirRelatório(Report)

            Catch ex As Exception
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            Finally
                ' The single-line If runs Close and then Dispose only when Report is not Nothing.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
                ' Rel is released last, after the report it may have displayed.
                Rel.Dispose()
            End Try
        End If
    End Sub

End Class
