' Both methods build and output a warehouse goods-receipt report with the Crystal Reports engine,
' using choices already made on this form. Each method loads a named report into a ReportDocument
' and narrows its record selection, either to the single entry in OpUm.Tag or to the shared
' Condicao. It then points a sort field at the column described by OrdImprimir and fills the
' report's label formulas with quoted text. After that it shows the report in an ImpRel viewer,
' sends it to the printer, or both. The report is closed and disposed in a Finally block, and any
' exception is shown in an ObsaRen.Erro dialog instead of being thrown further.
Imports ObsaRen
Imports PluginAcessos
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ImprimirEntradas
    Inherits System.Windows.Forms.Form

    ' Dados Passados Para a class

    '10N temp
    '///<summary>
    '/// Imprimir Ficha Entrada em Armazem Formato-Tamanhos
    '///</summary>
    Public Sub ImprimirFichaEntradaArmazem()

        ' Stays empty unless OpUm or OpTodos is checked, in which case res_filtroimp prints as an
        ' empty literal ''.
        Dim ImpFiltro As String = String.Empty
        ' The viewer form is created up front so the Finally block can dispose it whether or not
        ' it was ever shown.
        Dim ImpRelatório As New Mww5G.ImpRel
        Dim DadosRelatório As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' If DadosRelatório is Nothing after this call, the whole Try block is skipped, including
        ' the Finally cleanup.
        Main.CarregarRelatorio("EntradaF", DadosRelatório)

        If Not DadosRelatório Is Nothing Then

            Try

                With DadosRelatório

                    If OpUm.Checked = True Then
                        ' The clause is appended straight onto the report's existing selection
                        ' formula. For example, a Tag of 42 adds "AND {Entradas.UltEntrda} = 42",
                        ' which limits the report to that one entry.
                        .RecordSelectionFormula = .RecordSelectionFormula & "AND {Entradas.UltEntrda} = " & OpUm.Tag
                        ImpFiltro = Funções.LoadImpString("F2038") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpTodos.Checked = True Then
                        ' Condicao is appended to the existing selection formula exactly as it
                        ' stands, so it must already be valid Crystal formula text that fits after
                        ' that formula.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                        ImpFiltro = Funções.FixString(Filtro)
                        ' ImpFiltro is later wrapped in single quotes as a formula string literal,
                        ' so each carriage return splits the literal around Chr(10). For example,
                        ' "A" CR LF "B" becomes 'A' + Chr(10) + 'B' once wrapped.
                        ImpFiltro = Replace(ImpFiltro, vbCr, "' + Chr(10) + '")
                        ' Dropping line feeds after the CR replacement means a CRLF pair gives one
                        ' Chr(10), not two breaks.
                        ImpFiltro = Replace(ImpFiltro, vbLf, "")
                    End If

                    ' Only the second sort field (index 1) is replaced, so the first sort field
                    ' designed into this report keeps grouping the data. Reports with fewer than
                    ' two sort fields keep their designed order.
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo) must name a table
                        ' and field that exist in the report, or the lookup throws and the Catch
                        ' block shows the error.
                        .DataDefinition.SortFields(1).Field = DadosRelatório.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If

                    ' Each formula is matched by exact name and given a quoted literal. Formulas
                    ' whose names are not listed keep their designed text, and listed names
                    ' missing from the report are simply never set.
                    For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F3880") & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            ' Company name and description pass through FixString before being
                            ' quoted, while the texts from LoadImpString are quoted as returned.
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & ImpFiltro & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formula.Name = "res_data" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0104") & ":'"
                        ElseIf Formula.Name = "res_ref1" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0087") & ":'"
                        ElseIf Formula.Name = "res_ref2" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0088") & ":'"
                        ElseIf Formula.Name = "res_forncd" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0013") & ":'"
                        ElseIf Formula.Name = "res_dsc" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0137") & ":'"
                        ElseIf Formula.Name = "res_func" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0908") & ":'"
                        ElseIf Formula.Name = "res_valor" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0103") & ":'"
                        ElseIf Formula.Name = "res_valoriva" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0092") & ":'"
                        ElseIf Formula.Name = "res_valortotal" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                    ' Only the subreports named "encomendas" and "Artigos" get their label
                    ' formulas set. Any other subreport is left as designed.
                    For Each Subreport As CrystalDecisions.CrystalReports.Engine.ReportDocument In .Subreports

                        If Subreport.Name = "encomendas" Then

                            For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Subreport.DataDefinition.FormulaFields

                                If Formula.Name = "res_encomendas" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F2658") & "'"
                                End If

                            Next

                        End If

                        If Subreport.Name = "Artigos" Then

                            For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Subreport.DataDefinition.FormulaFields

                                If Formula.Name = "res_artigos" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0431") & "'"
                                ElseIf Formula.Name = "res_item" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0102") & "'"
                                ElseIf Formula.Name = "res_artigo" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0045") & "'"
                                ElseIf Formula.Name = "res_encomenda" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F2688") & "'"
                                ElseIf Formula.Name = "res_lote" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F3373") & "'"
                                ElseIf Formula.Name = "res_quant" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0117") & "'"
                                ElseIf Formula.Name = "res_und" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0166") & "'"
                                ElseIf Formula.Name = "res_cunit" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0118") & "'"
                                ElseIf Formula.Name = "res_ctotal" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0672") & "'"
                                ElseIf Formula.Name = "idioma" Then
                                    ' The idioma formula here belongs to the Artigos subreport,
                                    ' not the main report.
                                    Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                                End If

                            Next

                        End If

                    Next

                End With

                ' The screen and printer checks are separate Ifs, so both can run. ShowDialog is
                ' modal, so printing only starts after the viewer is closed.
                If ParaEcra.Checked = True Then
                    With ImpRelatório
                        .CRViewer.ReportSource = DadosRelatório
                        ' The window title uses LoadString, not LoadImpString, with the same key
                        ' as res_tit.
                        .Text = Funções.LoadString("F3880")
                        .ShowDialog()
                    End With
                End If

                ' Printing runs before the Finally block, so the document is still open when it is
                ' passed on.
                If ParaImpressora.Checked = True Then Main.ImprimirRelatório(DadosRelatório)

            Catch ex As Exception

                Dim ErroGeral As ObsaRen.Erro
                ErroGeral = New ObsaRen.Erro
                ErroGeral.Produto = Principal.Produto
                ' Only the exception message reaches the dialog. After it is closed the method
                ' returns normally, and callers get no sign of failure.
                ErroGeral.CodErro.Text = ex.Message
                ErroGeral.ShowDialog()

            Finally

                ' Runs after the viewer and any printing, and also after an error. Close comes
                ' before Dispose on the same line.
                If DadosRelatório IsNot Nothing Then DadosRelatório.Close() : DadosRelatório.Dispose()
                ImpRelatório.Dispose()

            End Try

        End If

    End Sub

    '10S temp
    '///<summary>
    '/// Imprimir Ficha Entrada em Armazem por Artigo
    '///</summary>
    Public Sub ImprimirFichaEntradaArmazemArtigo()

        ' Same flow as ImprimirFichaEntradaArmazem but with the "EntradaFA" report. This report
        ' has no subreport handling, and it sorts through the first sort field.
        Dim ImpFiltro As String = String.Empty
        Dim ImpRelatório As New Mww5G.ImpRel
        Dim DadosRelatório As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Main.CarregarRelatorio("EntradaFA", DadosRelatório)

        If Not DadosRelatório Is Nothing Then

            Try

                With DadosRelatório

                    If OpUm.Checked = True Then
                        ' Filters on {Movimentos.UltMovMto} instead of the entries table, again by
                        ' appending directly to the designed selection formula with OpUm.Tag as
                        ' the value.
                        .RecordSelectionFormula = .RecordSelectionFormula & "AND {Movimentos.UltMovMto} = " & OpUm.Tag
                        ImpFiltro = Funções.LoadImpString("F3924") & " " & Funções.FixString(OpUm.Text)
                    ElseIf OpTodos.Checked = True Then
                        .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                        ImpFiltro = Funções.FixString(Filtro)
                        ' Same quoting scheme as the first method: a CR becomes a literal break
                        ' with Chr(10), and LF characters are removed afterwards.
                        ImpFiltro = Replace(ImpFiltro, vbCr, "' + Chr(10) + '")
                        ImpFiltro = Replace(ImpFiltro, vbLf, "")
                    End If

                    ' Here the first sort field (index 0) is overwritten. A report designed with
                    ' no sort fields keeps its default order.
                    If .DataDefinition.SortFields.Count >= 1 Then
                        .DataDefinition.SortFields(0).Field = DadosRelatório.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    ' Unlike the first method, idioma, res_encomenda, res_lote and the quantity
                    ' and cost labels are set on the main report itself, because there is no
                    ' Artigos subreport loop.
                    For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F3888") & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & ImpFiltro & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formula.Name = "res_forncd" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0013") & ":'"
                        ElseIf Formula.Name = "res_ref1" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0087") & ":'"
                        ElseIf Formula.Name = "res_ref2" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0088") & ":'"
                        ElseIf Formula.Name = "res_encomenda" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2688") & ":'"
                        ElseIf Formula.Name = "res_func" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0908") & ":'"
                        ElseIf Formula.Name = "res_lote" Then
                            Formula.Text = "'" & Funções.LoadImpString("F3373") & ":'"
                        ElseIf Formula.Name = "res_codforn" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2183") & ":'"
                        ElseIf Formula.Name = "res_data" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0104") & ":'"
                        ElseIf Formula.Name = "res_quant" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0117") & ":'"
                        ElseIf Formula.Name = "res_und" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0166") & ":'"
                        ElseIf Formula.Name = "res_cstunit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0118") & ":'"
                        ElseIf Formula.Name = "res_valor" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0103") & ":'"
                        ElseIf Formula.Name = "res_valoriva" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0092") & ":'"
                        ElseIf Formula.Name = "res_valortotal" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Formula.Name = "res_rubrica" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0054") & ":'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With

                ' As above, the screen and printer options are independent. The modal viewer must
                ' be closed before printing begins.
                If ParaEcra.Checked = True Then
                    With ImpRelatório
                        .CRViewer.ReportSource = DadosRelatório
                        .Text = Funções.LoadString("F3888")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then Main.ImprimirRelatório(DadosRelatório)

            Catch ex As Exception

                Dim ErroGeral As ObsaRen.Erro
                ErroGeral = New ObsaRen.Erro
                ErroGeral.Produto = Principal.Produto
                ErroGeral.CodErro.Text = ex.Message
                ErroGeral.ShowDialog()

            Finally

                ' The same cleanup as the first method: the report document is closed and
                ' disposed, and the viewer form is disposed even if it was never shown.
                If DadosRelatório IsNot Nothing Then DadosRelatório.Close() : DadosRelatório.Dispose()
                ImpRelatório.Dispose()

            End Try

        End If

    End Sub

End Class
