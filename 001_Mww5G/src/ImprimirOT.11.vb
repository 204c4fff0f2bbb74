' Two methods that each fill a detailed listing from the "OT2" report and send it to the screen,
' the printer, or both, following the options ticked on this form. Each one loads the report and
' adds a record selection clause for the chosen scope (one item, the selected items, or all). It
' builds a readable filter text and, when the report supports it, sets the sort formula and sort
' directions. It then fills the report's label formulas with strings from Funções.LoadImpString.
' The two methods differ only in the grouping field, the title and group label codes, and one
' extra label in the first.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds the listing grouped by CodSistem. Errors are shown in an ObsaRen.Erro dialog instead
    ''' of being passed to the caller.
    ''' </summary>
    Public Sub ImprimirListDetalhadaSistema()
        Dim FiltroString As String = String.Empty
        ' The viewer form is created before the report loads, so every exit path must dispose it:
        ' the early return below and the Finally block.
        Dim ImpressãoA4 As ImpRel = New ImpRel
        Dim Relatório As ReportDocument = New ReportDocument
        CarregarRelatorio("OT2", Relatório)
        ' The report is loaded outside the Try, so if the reference comes back Nothing the Finally
        ' block never runs and the viewer form must be disposed here.
        If Relatório Is Nothing Then ImpressãoA4.Dispose() : Return
        Try
            With Relatório
                'Filtro
                If OpUm.Checked = True Then
                    'Apenas um pedido
                    .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                    ' The added clause starts with AND, so it expects the report's own selection
                    ' formula to already hold a condition. Here only the filter caption depends on
                    ' whether the form was opened with Tag "Pedidos".
                    If Tag = "Pedidos" Then
                        FiltroString = Funções.FixString(Filtro)
                        ' Each CR becomes a formula concatenation and each LF is dropped. Once
                        ' res_filtroimp wraps the text in quotes, "A" CR LF "B" turns into 'A' +
                        ' Chr(10) + 'B', which prints as two lines.
                        FiltroString = Replace(FiltroString, vbCr, "' + Chr(10) + '", , , vbBinaryCompare)
                        FiltroString = Replace(FiltroString, vbLf, "", , , vbBinaryCompare)
                    Else
                        FiltroString = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                    End If
                ElseIf OpSel.Checked = True Then
                    ' Here += is string concatenation, the same as &= above. The clause text comes
                    ' from FiltroOTSeleccionadas.
                    .RecordSelectionFormula += FiltroOTSeleccionadas()
                    FiltroString = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked = True Then
                    ' In the "all" scope, Condição is appended as is and the filter text shows
                    ' Filtro, reformatted the same way as in the single-item case.
                    .RecordSelectionFormula += Condição
                    FiltroString = Funções.FixString(Filtro)
                    FiltroString = Replace(FiltroString, vbCr, "' + Chr(10) + '", , , vbBinaryCompare)
                    FiltroString = Replace(FiltroString, vbLf, "", , , vbBinaryCompare)
                End If

                'Ordenação 
                If .DataDefinition.SortFields.Count >= 2 Then
                    ' Looking the formula up by name first means the indexer
                    ' FormulaFields("ordem") is only used once the formula is known to exist.
                    If .DataDefinition.FormulaFields.Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "ordem") IsNot Nothing Then

                        ' When the chosen ordering is the grouping field itself, "ordem" keeps the
                        ' text stored in the report and only the first sort field's direction
                        ' changes. Any other field goes through the formula and the second sort
                        ' field.
                        If OrdImprimir.Campo <> "CodSistem" Then
                            Select Case OrdImprimir.Campo
                                ' These three orderings point at report formulas (@dataprog,
                                ' @entidade, @interventor) instead of a table column.
                                Case "DataProg"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@dataprog}"
                                Case "Entidade"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                                Case "Interventor"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@interventor}"
                                Case Else
                                    ' Builds a field reference from table and column: Tabela
                                    ' "Calibra" with Campo "CodOrdClb" gives {Calibra.CodOrdClb}.
                                    .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                            End Select
                            ' OrdImprimir.Ordem is assigned directly as the Crystal sort
                            ' direction.
                            .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                        Else
                            .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End If
                End If

                ' Every matched formula is set to a quoted literal, so it evaluates to a constant
                ' string. Formulas whose names are not listed keep their text from the report
                ' file.
                For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If Formula.Name = "res_tit" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0948") & "'"
                    ElseIf Formula.Name = "ExiRodEmp" Then
                        Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf Formula.Name = "res_filtro" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf Formula.Name = "res_filtroimp" Then
                        ' FiltroString is inserted without further processing, because the Chr(10)
                        ' pieces built above must stay outside a single literal to take effect.
                        Formula.Text = "'" & FiltroString & "'"
                    ElseIf Formula.Name = "res_texto" Then
                        ' The colon sits inside the quotes, so it is printed after the loaded
                        ' label. The subtotal and total labels work the same way.
                        Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf Formula.Name = "res_textoimp" Then
                        Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf Formula.Name = "idioma" Then
                        Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf Formula.Name = "res_grupo" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0528") & "'"
                    ElseIf Formula.Name = "grupo1" Then
                        ' The group formula gets the literal column name, the same value the
                        ' ordering check compares against.
                        Formula.Text = "'CodSistem'"
                    ElseIf Formula.Name = "res_semsistema" Then
                        ' This label is set only in the CodSistem listing; the work-type listing
                        ' has no branch for it.
                        Formula.Text = "'" & Funções.LoadImpString("F4308") & "'"
                    ElseIf Formula.Name = "res_ot" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0050") & "'"
                    ElseIf Formula.Name = "res_entidade" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0105") & "'"
                    ElseIf Formula.Name = "res_interventor" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0755") & "'"
                    ElseIf Formula.Name = "res_estado" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0095") & "'"
                    ElseIf Formula.Name = "res_programada" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0417") & "'"
                    ElseIf Formula.Name = "res_emcurso" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0418") & "'"
                    ElseIf Formula.Name = "res_executada" Then
                        Formula.Text = "'" & Funções.LoadImpString("F4019") & "'"
                    ElseIf Formula.Name = "res_aprovada" Then
                        Formula.Text = "'" & Funções.LoadImpString("F4020") & "'"
                    ElseIf Formula.Name = "res_terminada" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0419") & "'"
                    ElseIf Formula.Name = "res_naorealizada" Then
                        Formula.Text = "'" & Funções.LoadImpString("F2349") & "'"
                    ElseIf Formula.Name = "res_encerrada" Then
                        Formula.Text = "'" & Funções.LoadImpString("F2943") & "'"
                    ElseIf Formula.Name = "res_dataprog" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0945") & "'"
                    ElseIf Formula.Name = "res_datainicio" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0123") & "'"
                    ElseIf Formula.Name = "res_datafim" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0124") & "'"
                    ElseIf Formula.Name = "res_subtotal" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                    ElseIf Formula.Name = "res_total" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf Formula.Name = "res_ntk" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
            End With
            'Envio para o ecrã
            If ParaEcrã.Checked Then
                With ImpressãoA4
                    .CRViewer.ReportSource = Relatório
                    ' The window title uses LoadString with the same code as the res_tit formula,
                    ' which uses LoadImpString.
                    .Text = Funções.LoadString("F0948")
                    .ShowDialog()
                End With
            End If
            'Envio para impressora
            If ParaImpressora.Checked Then
                ' ImprimirRelatório receives the same configured document shown in the viewer, so
                ' both outputs use identical filters and labels.
                ImprimirRelatório(Relatório)
            End If
        Catch ex As Exception
            ' Any exception from setting up or sending the report is shown with its message in
            ' this dialog and then swallowed, so the caller cannot tell that it failed.
            Dim F As New ObsaRen.Erro
            F.Produto = Principal.Produto
            F.CodErro.Text = ex.Message
            F.ShowDialog()
        Finally
            ' Cleanup runs after ShowDialog returns or after the error dialog closes. The report
            ' is closed before it is disposed.
            ImpressãoA4.Dispose()
            If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Same flow as the CodSistem listing, but grouped by CodTipTrb, with title code F0949, group
    ''' label F0276 and no res_semsistema label.
    ''' </summary>
    Public Sub ImprimirListDetalhadaTipoTrabalho()
        Dim FiltroString As String = String.Empty
        Dim ImpressãoA4 As ImpRel = New ImpRel
        Dim Relatório As ReportDocument = New ReportDocument
        CarregarRelatorio("OT2", Relatório)
        If Relatório Is Nothing Then ImpressãoA4.Dispose() : Return
        Try
            With Relatório
                'Filtro
                If OpUm.Checked = True Then
                    'Apenas um pedido
                    .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                    ' The single-item branch uses the same caption choice and line-break splicing
                    ' as the system listing.
                    If Tag = "Pedidos" Then
                        FiltroString = Funções.FixString(Filtro)
                        FiltroString = Replace(FiltroString, vbCr, "' + Chr(10) + '", , , vbBinaryCompare)
                        FiltroString = Replace(FiltroString, vbLf, "", , , vbBinaryCompare)
                    Else
                        FiltroString = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                    End If
                ElseIf OpSel.Checked = True Then
                    .RecordSelectionFormula += FiltroOTSeleccionadas()
                    FiltroString = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked = True Then
                    .RecordSelectionFormula += Condição
                    FiltroString = Funções.FixString(Filtro)
                    FiltroString = Replace(FiltroString, vbCr, "' + Chr(10) + '", , , vbBinaryCompare)
                    FiltroString = Replace(FiltroString, vbLf, "", , , vbBinaryCompare)
                End If

                'Ordenação 
                If .DataDefinition.SortFields.Count >= 2 Then
                    If .DataDefinition.FormulaFields.Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "ordem") IsNot Nothing Then

                        ' The grouping column here is CodTipTrb. Choosing it as the ordering
                        ' changes only the first sort field's direction.
                        If OrdImprimir.Campo <> "CodTipTrb" Then
                            Select Case OrdImprimir.Campo
                                Case "DataProg"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@dataprog}"
                                Case "Entidade"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                                Case "Interventor"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@interventor}"
                                Case Else
                                    ' Orderings other than the three named formulas again become a
                                    ' {Tabela.Campo} reference.
                                    .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                            End Select
                            .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                        Else
                            .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End If
                End If

                For Each Formula As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If Formula.Name = "res_tit" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0949") & "'"
                    ElseIf Formula.Name = "ExiRodEmp" Then
                        Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf Formula.Name = "res_filtro" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf Formula.Name = "res_filtroimp" Then
                        Formula.Text = "'" & FiltroString & "'"
                    ElseIf Formula.Name = "res_texto" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf Formula.Name = "res_textoimp" Then
                        Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf Formula.Name = "idioma" Then
                        Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                    ElseIf Formula.Name = "res_grupo" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0276") & "'"
                    ElseIf Formula.Name = "grupo1" Then
                        ' This must match the CodTipTrb comparison above, so that ordering and
                        ' grouping refer to the same column.
                        Formula.Text = "'CodTipTrb'"
                    ElseIf Formula.Name = "res_ot" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0050") & "'"
                    ElseIf Formula.Name = "res_entidade" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0105") & "'"
                    ElseIf Formula.Name = "res_interventor" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0755") & "'"
                    ElseIf Formula.Name = "res_estado" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0095") & "'"
                    ElseIf Formula.Name = "res_programada" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0417") & "'"
                    ElseIf Formula.Name = "res_emcurso" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0418") & "'"
                    ElseIf Formula.Name = "res_executada" Then
                        Formula.Text = "'" & Funções.LoadImpString("F4019") & "'"
                    ElseIf Formula.Name = "res_aprovada" Then
                        Formula.Text = "'" & Funções.LoadImpString("F4020") & "'"
                    ElseIf Formula.Name = "res_terminada" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0419") & "'"
                    ElseIf Formula.Name = "res_naorealizada" Then
                        Formula.Text = "'" & Funções.LoadImpString("F2349") & "'"
                    ElseIf Formula.Name = "res_encerrada" Then
                        Formula.Text = "'" & Funções.LoadImpString("F2943") & "'"
                    ElseIf Formula.Name = "res_dataprog" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0945") & "'"
                    ElseIf Formula.Name = "res_datainicio" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0123") & "'"
                    ElseIf Formula.Name = "res_datafim" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0124") & "'"
                    ElseIf Formula.Name = "res_subtotal" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                    ElseIf Formula.Name = "res_total" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf Formula.Name = "res_ntk" Then
                        Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
            End With
            'Envio para o ecrã
            If ParaEcrã.Checked Then
                With ImpressãoA4
                    .CRViewer.ReportSource = Relatório
                    ' As in the other method, the caption comes from LoadString, not
                    ' LoadImpString.
                    .Text = Funções.LoadString("F0949")
                    .ShowDialog()
                End With
            End If
            'Envio para impressora
            If ParaImpressora.Checked Then
                ImprimirRelatório(Relatório)
            End If
        Catch ex As Exception
            ' Errors are reported the same way: the message is shown and the method returns
            ' normally.
            Dim F As New ObsaRen.Erro
            F.Produto = Principal.Produto
            F.CodErro.Text = ex.Message
            F.ShowDialog()
        Finally
            ImpressãoA4.Dispose()
            ' Close and Dispose run only when the report reference exists, in the same order as in
            ' the first method.
            If Relatório IsNot Nothing Then Relatório.Close() : Relatório.Dispose()
        End Try
    End Sub

End Class
