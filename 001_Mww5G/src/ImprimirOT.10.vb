' Builds and outputs two variants of the same "OT2" Crystal Reports layout, one grouped on
' CodObjeto and one grouped on CodFunCnr. Each method loads the report through
' Main.CarregarRelatorio and appends a record-selection clause chosen by the OpUm, OpSel or
' OpTodos option buttons. It then adjusts the "ordem" sort formula from OrdImprimir and fills the
' report's label formulas with localised strings. The finished document is shown in an ImpRel
' viewer, sent to Main.ImprimirRelatório, or both, depending on ParaEcrã and ParaImpressora. Both
' methods read form state (Filtro, Condição, Descritivo, the option buttons) without changing it,
' and both release the viewer and report in a Finally block.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ObsaRen
Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form

#Region "Variáveis/Objectos Globais"
#End Region


#Region "Imprimir"

    ''' <summary>
    ''' Prints the detailed list grouped by CodObjeto. FiltroText collects the filter description
    ''' shown on the report. When none of the three options is checked, it stays empty and no
    ''' selection clause is appended either.
    ''' </summary>
    Public Sub ImprimirListDetalhadaObjecto()
        Dim FiltroText As String = String.Empty
        Dim Rel As New ImpRel()
        Dim RelConta As New ReportDocument()
        ' The report is loaded into RelConta by name, and every later step edits this one document
        ' in place before it is displayed or printed.
        Call Main.CarregarRelatorio("OT2", RelConta)

        If RelConta Is Nothing Then
            Return
        End If

        Try
            With RelConta
                ' At most one of the three option branches adds to the selection formula. The
                ' clauses start with "AND", so they rely on the loaded report already holding a
                ' selection formula they can be joined to.
                If OpUm.Checked Then
                    .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                    ' When the form's Tag is "Pedidos", the single-record choice still shows the
                    ' general Filtro text instead of the label followed by OpUm.Text.
                    If Me.Tag = "Pedidos" Then
                        FiltroText = Funções.FixString(Filtro)
                        ' The text is later wrapped in single quotes as a Crystal string literal.
                        ' Each carriage return therefore closes the literal, adds a Chr(10) line
                        ' break and reopens it, and the line feeds are then dropped. For example
                        ' "A" CR LF "B" becomes A' + Chr(10) + 'B, which res_filtroimp turns into
                        ' 'A' + Chr(10) + 'B'.
                        FiltroText = Replace(FiltroText, ControlChars.Cr, "' + Chr(10) + '")
                        FiltroText = Replace(FiltroText, ControlChars.Lf, "")
                    Else
                        FiltroText = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                    End If
                ElseIf OpSel.Checked Then
                    ' FiltroOTSeleccionadas supplies the clause for the selected rows, while the
                    ' description is just the option's caption.
                    .RecordSelectionFormula &= FiltroOTSeleccionadas()
                    FiltroText = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked Then
                    ' Condição is appended as it stands, so it must already be a valid
                    ' continuation of the existing formula.
                    .RecordSelectionFormula &= Condição
                    FiltroText = Funções.FixString(Filtro)
                    FiltroText = Replace(FiltroText, ControlChars.Cr, "' + Chr(10) + '")
                    FiltroText = Replace(FiltroText, ControlChars.Lf, "")
                End If

                ' Sorting is only changed when the report has at least two sort fields and an
                ' "ordem" formula. Otherwise the layout's own ordering is kept and OrdImprimir is
                ' ignored.
                If .DataDefinition.SortFields.Count >= 2 Then
                    If .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X) X.Name = "ordem") IsNot Nothing Then
                        ' If the chosen sort column is the grouping column, only the direction of
                        ' the first sort field changes. Any other column is written into "ordem",
                        ' and its direction goes to the second sort field, which orders rows
                        ' within each group.
                        If OrdImprimir.Campo <> "CodObjeto" Then
                            Select Case OrdImprimir.Campo
                                Case "DataProg"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@dataprog}"
                                Case "Entidade"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                                Case "Interventor"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@interventor}"
                                Case Else
                                    ' Any other column becomes a database field reference: Tabela
                                    ' "Calibra" with Campo "Estado" gives {Calibra.Estado}. The
                                    ' three named cases instead point at report formulas.
                                    .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                            End Select

                            .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                        Else
                            .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End If
                End If

                ' Each formula is matched by exact name and given a quoted string literal.
                ' Formulas whose names are not listed keep their layout text, and listed names
                ' absent from the layout are simply never set.
                For Each xepFormula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If xepFormula.Name = "res_tit" Then
                        ' The title key depends on whether Principal.Produto is one of two product
                        ' codes. The same choice is repeated for the viewer caption below, so the
                        ' window and the report heading agree.
                        xepFormula.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1586", "F0947")) & "'"

                    ElseIf xepFormula.Name = "ExiRodEmp" Then
                        xepFormula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf xepFormula.Name = "res_filtro" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf xepFormula.Name = "res_filtroimp" Then
                        xepFormula.Text = "'" & FiltroText & "'"
                    ElseIf xepFormula.Name = "res_texto" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf xepFormula.Name = "res_textoimp" Then
                        xepFormula.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf xepFormula.Name = "idioma" Then
                        xepFormula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf xepFormula.Name = "res_grupo" Then
                        xepFormula.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                    ElseIf xepFormula.Name = "grupo1" Then
                        ' grupo1 receives the literal column name, matching the CodObjeto
                        ' comparison used for sorting above.
                        xepFormula.Text = "'CodObjeto'"
                    ElseIf xepFormula.Name = "res_semobjeto" Then
                        xepFormula.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3955", "F3954")) & "'"
                    ElseIf xepFormula.Name = "res_ot" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0050") & "'"
                    ElseIf xepFormula.Name = "res_entidade" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0105") & "'"
                    ElseIf xepFormula.Name = "res_interventor" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0755") & "'"
                    ElseIf xepFormula.Name = "res_estado" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0095") & "'"
                    ElseIf xepFormula.Name = "res_programada" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0417") & "'"
                    ElseIf xepFormula.Name = "res_emcurso" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0418") & "'"
                    ElseIf xepFormula.Name = "res_executada" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F4019") & "'"
                    ElseIf xepFormula.Name = "res_aprovada" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F4020") & "'"
                    ElseIf xepFormula.Name = "res_terminada" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0419") & "'"
                    ElseIf xepFormula.Name = "res_naorealizada" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F2349") & "'"
                    ElseIf xepFormula.Name = "res_encerrada" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F2943") & "'"
                    ElseIf xepFormula.Name = "res_dataprog" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0945") & "'"
                    ElseIf xepFormula.Name = "res_datainicio" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0123") & "'"
                    ElseIf xepFormula.Name = "res_datafim" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0124") & "'"
                    ElseIf xepFormula.Name = "res_subtotal" Then
                        ' The subtotal and total labels, like res_texto, get a colon appended
                        ' inside the quotes.
                        xepFormula.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                    ElseIf xepFormula.Name = "res_total" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf xepFormula.Name = "res_ntk" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next

            End With
            ' The viewer and printer checks are independent. With both ticked, the report is shown
            ' first and printed only after the modal viewer is closed.
            If ParaEcrã.Checked Then
                With Rel
                    .CRViewer.ReportSource = RelConta
                    .Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1586", "F0947"))
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Call Main.ImprimirRelatório(RelConta)
            End If
        Catch ex As Exception
            ' Any exception while building, showing or printing is reported through the Erro
            ' dialog with its message, and execution then continues to the cleanup.
            Dim erro As New Erro With {
                .Produto = Principal.Produto
            }
            erro.CodErro.Text = ex.Message
            erro.ShowDialog()
        Finally
            ' Rel is disposed even when it was never shown.
            Rel.Dispose()
            ' In this single-line If, both Close and Dispose run only when RelConta is set. This
            ' releases the report after viewing or printing has finished, or after a failure.
            If RelConta IsNot Nothing Then RelConta.Close() : RelConta.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Same flow as ImprimirListDetalhadaObjecto, but the report is grouped by CodFunCnr. It uses a
    ''' fixed title key and the res_semresp label in place of res_semobjeto.
    ''' </summary>
    Public Sub ImprimirListDetalhadaResponsável()
        Dim FiltroText As String = String.Empty
        Dim Rel As New ImpRel()
        Dim RelConta As New ReportDocument()
        ' Loads the same "OT2" layout as the other method; only the grouping, the sort comparison
        ' and some label formulas differ.
        Call Main.CarregarRelatorio("OT2", RelConta)

        If RelConta Is Nothing Then
            Return
        End If

        Try
            With RelConta
                If OpUm.Checked Then
                    .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                    If Me.Tag = "Pedidos" Then
                        FiltroText = Funções.FixString(Filtro)
                        FiltroText = Replace(FiltroText, ControlChars.Cr, "' + Chr(10) + '")
                        FiltroText = Replace(FiltroText, ControlChars.Lf, "")
                    Else
                        FiltroText = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                    End If
                ElseIf OpSel.Checked Then
                    .RecordSelectionFormula &= FiltroOTSeleccionadas()
                    FiltroText = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked Then
                    .RecordSelectionFormula &= Condição
                    FiltroText = Funções.FixString(Filtro)
                    FiltroText = Replace(FiltroText, ControlChars.Cr, "' + Chr(10) + '")
                    FiltroText = Replace(FiltroText, ControlChars.Lf, "")
                End If

                If .DataDefinition.SortFields.Count >= 2 Then
                    If .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X) X.Name = "ordem") IsNot Nothing Then
                        ' Here the grouping column is CodFunCnr, so choosing it as the sort column
                        ' only changes the first sort field's direction.
                        If OrdImprimir.Campo <> "CodFunCnr" Then
                            Select Case OrdImprimir.Campo
                                Case "DataProg"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@dataprog}"
                                Case "Entidade"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                                Case "Interventor"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@interventor}"
                                Case Else
                                    .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                            End Select

                            .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                        Else
                            .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End If
                End If

                ' Label formulas are filled as in the first method, apart from res_tit, res_grupo,
                ' grupo1 and res_semresp.
                For Each xepFormula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If xepFormula.Name = "res_tit" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F1438") & "'"      'Lista detalhada por responsável

                    ElseIf xepFormula.Name = "ExiRodEmp" Then
                        xepFormula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf xepFormula.Name = "res_filtro" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf xepFormula.Name = "res_filtroimp" Then
                        xepFormula.Text = "'" & FiltroText & "'"
                    ElseIf xepFormula.Name = "res_texto" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf xepFormula.Name = "res_textoimp" Then
                        xepFormula.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf xepFormula.Name = "idioma" Then
                        xepFormula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf xepFormula.Name = "res_grupo" Then
                        ' Unlike the CodObjeto variant, the group heading key does not depend on
                        ' the product.
                        xepFormula.Text = "'" & Funções.LoadImpString("F0908") & "'"
                    ElseIf xepFormula.Name = "grupo1" Then
                        ' grupo1 names CodFunCnr, consistent with the sort comparison above.
                        xepFormula.Text = "'CodFunCnr'"
                    ElseIf xepFormula.Name = "res_semresp" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F3910") & "'"
                    ElseIf xepFormula.Name = "res_ot" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0050") & "'"
                    ElseIf xepFormula.Name = "res_entidade" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0105") & "'"
                    ElseIf xepFormula.Name = "res_interventor" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0755") & "'"
                    ElseIf xepFormula.Name = "res_estado" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0095") & "'"
                    ElseIf xepFormula.Name = "res_programada" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0417") & "'"
                    ElseIf xepFormula.Name = "res_emcurso" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0418") & "'"
                    ElseIf xepFormula.Name = "res_executada" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F4019") & "'"
                    ElseIf xepFormula.Name = "res_aprovada" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F4020") & "'"
                    ElseIf xepFormula.Name = "res_terminada" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0419") & "'"
                    ElseIf xepFormula.Name = "res_naorealizada" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F2349") & "'"
                    ElseIf xepFormula.Name = "res_encerrada" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F2943") & "'"
                    ElseIf xepFormula.Name = "res_dataprog" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0945") & "'"
                    ElseIf xepFormula.Name = "res_datainicio" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0123") & "'"
                    ElseIf xepFormula.Name = "res_datafim" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0124") & "'"
                    ElseIf xepFormula.Name = "res_subtotal" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                    ElseIf xepFormula.Name = "res_total" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf xepFormula.Name = "res_ntk" Then
                        xepFormula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next

            End With
            ' The viewer caption uses the same F1438 key as the report title, but loads it through
            ' Funções.LoadString rather than LoadImpString.
            If ParaEcrã.Checked Then
                With Rel
                    .CRViewer.ReportSource = RelConta
                    .Text = Funções.LoadString("F1438")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Call Main.ImprimirRelatório(RelConta)
            End If
        Catch ex As Exception
            Dim erro As New Erro With {
                .Produto = Principal.Produto
            }
            erro.CodErro.Text = ex.Message
            erro.ShowDialog()
        Finally
            Rel.Dispose()
            ' Cleanup mirrors the first method, so the report is closed and disposed whichever
            ' path was taken.
            If RelConta IsNot Nothing Then RelConta.Close() : RelConta.Dispose()
        End Try
    End Sub

#End Region

End Class
