' Builds and outputs the work-order report grouped by work type. It loads the OTRelTrab report
' definition into a ReportDocument and extends its record selection according to which scope
' option is checked: one order, the selected orders, or all. It fills the report's named formula
' fields with localized captions, the company name, the language and a printable description of
' the filter. The finished document is shown in a modal viewer, sent to the printer, or both, and
' is closed and disposed in a Finally block. An exception is shown in an error dialog instead of
' propagating.
Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

    Public Sub ImprimirRelTrabTipoTrabalho()
        Dim FiltroImp As String = String.Empty
        Dim NovaJanela As New ImpRel ' Janela onde vai ser mostrado o relatório.
        Dim NomeZR As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        CarregarRelatorio("OTRelTrab", NomeZR)
        If Not NomeZR Is Nothing Then
            Try
                With NomeZR
                    With .DataDefinition
                        If OpUm.Checked = True Then
                            ' The clause is appended to the formula already loaded from the report
                            ' and starts with AND, so it relies on that formula being non-empty.
                            ' Orders without a work type code, either null or empty, are excluded
                            ' because the report groups on that field.
                            .RecordSelectionFormula = .RecordSelectionFormula & "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' AND (Not IsNull({Calibra.CodTipTrb})) AND ({Calibra.CodTipTrb} <> '') "
                            If Me.Tag = "Pedidos" Then
                                FiltroImp = Funções.FixString(Filtro)
                                ' Each CR becomes a break inside the quoted Crystal string, and
                                ' the LF is then dropped. For example, "A", CR, LF, "B" becomes A'
                                ' + Chr(10) + 'B, which later renders as two lines once wrapped in
                                ' quotes by res_filtroimp.
                                FiltroImp = Replace(FiltroImp, Chr(13), "' + Chr(10) + '")
                                FiltroImp = Replace(FiltroImp, Chr(10), "") 'Tava a gerar erro 30676
                            Else
                                FiltroImp = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                            End If
                        ElseIf OpSel.Checked = True Then
                            ' The fragment from FiltroOTSeleccionadas is joined directly between
                            ' the loaded formula and the following AND. It therefore has to supply
                            ' its own connective and trailing spacing for the formula to parse.
                            .RecordSelectionFormula = .RecordSelectionFormula & FiltroOTSeleccionadas() & "AND (Not IsNull({Calibra.CodTipTrb})) AND ({Calibra.CodTipTrb} <> '') "
                            FiltroImp = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked = True Then
                            ' Condição is joined the same way as the selected-orders fragment. The
                            ' printed filter text comes from Filtro, not from the condition.
                            .RecordSelectionFormula = .RecordSelectionFormula & Condição & "AND (Not IsNull({Calibra.CodTipTrb})) AND ({Calibra.CodTipTrb} <> '') "
                            FiltroImp = Funções.FixString(Filtro)
                            FiltroImp = Replace(FiltroImp, Chr(13), "' + Chr(10) + '")
                            FiltroImp = Replace(FiltroImp, Chr(10), "") 'Tava a gerar erro 30676
                        End If
                    End With

                    ' Formula fields are matched by exact name. Fields the report defines but this
                    ' list does not name keep their designed text. Every assigned value is wrapped
                    ' in single quotes so Crystal treats it as a string literal.
                    For Each variavel As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If variavel.Name = "res_tit" Then
                            variavel.Text = "'" & Funções.LoadImpString("F3052") & "'"
                        ElseIf variavel.Name = "ExiRodEmp" Then
                            variavel.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf variavel.Name = "res_filtro" Then
                            variavel.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf variavel.Name = "res_filtroimp" Then
                            variavel.Text = "'" & FiltroImp & "'"
                        ElseIf variavel.Name = "res_texto" Then
                            variavel.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf variavel.Name = "res_textoimp" Then
                            variavel.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf variavel.Name = "idioma" Then
                            variavel.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                        ElseIf variavel.Name = "res_grupo" Then
                            variavel.Text = "'" & Funções.LoadImpString("F0276") & "'" 'Tipo Trabalho
                        ElseIf variavel.Name = "grupo1" Then
                            ' The grouping field name is passed as a literal string, which matches
                            ' the work type code filtered on in the selection above.
                            variavel.Text = "'CodTipTrb'"

                        ElseIf variavel.Name = "res_ot" Then
                            ' The heading joins three localized strings. The middle one depends on
                            ' the product: for AWW or AWWE it uses F0617, and otherwise F0051.
                            variavel.Text = "'" & Funções.LoadImpString("F0050") & " / " & Funções.LoadImpString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & " / " & Funções.LoadImpString("F0124") & "'" 'Ordem de trabalho
                        ElseIf variavel.Name = "res_mobhh" Then
                            variavel.Text = "'" & Funções.LoadImpString("F0125") & "'" 'Mob.
                        ElseIf variavel.Name = "res_maoobra" Then
                            variavel.Text = "'" & Funções.LoadImpString("F0044") & "'" 'Mão de obra
                        ElseIf variavel.Name = "res_artigo" Then
                            variavel.Text = "'" & Funções.LoadImpString("F0431") & "'" 'Artigos
                        ElseIf variavel.Name = "res_outro" Then
                            variavel.Text = "'" & Funções.LoadImpString("F0674") & "'" 'Outros
                        ElseIf variavel.Name = "res_tot" Then
                            variavel.Text = "'" & Funções.LoadImpString("F0100") & "'" 'Totais
                        ElseIf variavel.Name = "res_subtotal" Then
                            variavel.Text = "'" & Funções.LoadImpString("F0142") & ":'" 'Subtotal:
                        ElseIf variavel.Name = "res_total" Then
                            variavel.Text = "'" & Funções.LoadImpString("F0100") & ":'" 'Total:
                        ElseIf variavel.Name = "res_ntk" Then
                            variavel.Text = "'" & Funções.LoadImpString("F0020") & "'" 'No.TK:
                        End If
                    Next
                End With

                ' Both output options can be checked. In that case the viewer is shown modally
                ' first and the same document is printed after the viewer closes.
                If ParaEcrã.Checked = True Then
                    With NovaJanela
                        .CRViewer.ReportSource = NomeZR 'Indica o separador do relatório
                        .Text = Funções.LoadString("F3052")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    ImprimirRelatório(NomeZR)
                End If

            Catch Ex As Exception
                ' Only the exception message reaches the error window. The report is still
                ' released by the Finally block that follows.
                With New ObsaRen.Erro
                    .Produto = Produto
                    .CodErro.Text = Ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Disposal happens only after the modal viewer has closed and printing has
                ' returned, so the viewer never holds a disposed document.
                If NomeZR IsNot Nothing Then NomeZR.Close() : NomeZR.Dispose()
            End Try
        End If
    End Sub
End Class
