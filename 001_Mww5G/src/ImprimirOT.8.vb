' Builds and outputs two detailed Crystal Reports lists of OTs from the same "OT2" report
' template: one grouped on the CodForNcd column, the other on CodEspCld. Each method loads the
' template, then appends to its record selection formula depending on which of OpUm, OpSel or
' OpTodos is checked, and builds the escaped filter text printed on the report. It then points the
' "ordem" formula and a sort direction at the column chosen in OrdImprimir, and fills the report's
' label formulas with localized quoted strings. Finally it shows the report on screen, sends it to
' the printer, or both, and always closes the report document.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Imports ObsaRen
Imports GalteTra

Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form


    ''' -----------------------------------------------------------------------------
    ''' <descript>Imprime a lista Detalhada de OT's por Fornecedor </descript>
    ''' 
    ''' -----------------------------------------------------------------------------
    Public Sub ImprimirListDetalhadaFornecedor()
        ' The viewer form is created up front but is only shown when ParaEcrã is checked.
        Dim VEcra As ImpRel = New ImpRel
        Dim form As ReportDocument = New ReportDocument

        Dim FiltroImp As String = String.Empty

        ' CarregarRelatorio receives the freshly created document and fills it from the "OT2"
        ' template; the Nothing test on the next line is what stops the method when no report came
        ' back.
        Main.CarregarRelatorio("OT2", form)
        If form Is Nothing Then Exit Sub

        ' Every step from here to the output is inside the Try, so any Crystal or formula error
        ' lands in the Erro dialog instead of propagating to the caller.
        Try
            With form

                'preparar a formula seleccao com os registos a actualizar
                If OpUm.Checked = True Then
                    ' This clause is appended to the selection formula the report already carries,
                    ' which is why it starts with AND. The value of OpUm.Tag is placed between
                    ' single quotes, escaped by FixString.
                    .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                    ' In single-OT mode the printed filter text depends on the form's Tag:
                    ' "Pedidos" reuses the general Filtro text, while any other value prints a
                    ' label followed by the OT shown in OpUm.Text.
                    If Me.Tag = "Pedidos" Then
                        FiltroImp = Funções.FixString(Filtro)
                        ' FiltroImp ends up inside a single-quoted Crystal string literal, so a
                        ' raw line break would split that literal. Each CR closes the literal,
                        ' concatenates Chr(10) and reopens it. Example: "A" CR LF "B" becomes "A'
                        ' + Chr(10) + '" LF "B", and the next line strips the LF, so the formula
                        ' reads 'A' + Chr(10) + 'B'.
                        FiltroImp = Replace(FiltroImp, ControlChars.Cr, "' + Chr(10) + '")
                        ' This must run after the CR replacement; the inserted text has no LF of
                        ' its own, so only the leftover half of each CRLF pair is removed.
                        FiltroImp = Replace(FiltroImp, ControlChars.Lf, "")
                    Else
                        'mudar o filtro de impressão para a OT abaixo da qual se calculou o código seguinte
                        FiltroImp = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                    End If
                ElseIf OpSel.Checked = True Then
                    ' FiltroOTSeleccionadas is appended directly, so whatever it returns has to
                    ' read as a continuation of the existing formula. The OpSel caption is only
                    ' escaped with FixString and gets no line-break handling.
                    .RecordSelectionFormula &= FiltroOTSeleccionadas()
                    FiltroImp = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked = True Then
                    ' Condição is appended unchanged. If none of the three options is checked, the
                    ' template's own formula stays as loaded and FiltroImp stays empty.
                    .RecordSelectionFormula &= Condição
                    FiltroImp = Funções.FixString(Filtro)
                    FiltroImp = Replace(FiltroImp, ControlChars.Cr, "' + Chr(10) + '")
                    FiltroImp = Replace(FiltroImp, ControlChars.Lf, "")
                End If

                ' The ordering is only changed when the template has at least two sort fields and
                ' a formula field named "ordem"; otherwise the report keeps the sorting stored in
                ' the template.
                If .DataDefinition.SortFields.Count >= 2 Then

                    Dim Nome As FormulaFieldDefinition = .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X As FormulaFieldDefinition) X.Name = "ordem")
                    If Nome IsNot Nothing Then

                        ' When the chosen column is the grouping column CodForNcd, only the
                        ' direction of sort field 0 is changed. Any other column is fed into
                        ' "ordem", and the direction is applied to sort field 1.
                        If OrdImprimir.Campo <> "CodForNcd" Then
                            Select Case OrdImprimir.Campo
                                Case "DataProg"
                                    ' DataProg, Entidade and Interventor are sorted through
                                    ' existing report formulas rather than a raw table column.
                                    .DataDefinition.FormulaFields("ordem").Text = "{@dataprog}"
                                Case "Entidade"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                                Case "Interventor"
                                    .DataDefinition.FormulaFields("ordem").Text = "{@interventor}"
                                Case Else
                                    ' Any other column becomes a direct field reference; e.g.
                                    ' Tabela "Calibra" with Campo "CodOrdClb" gives
                                    ' "{Calibra.CodOrdClb}".
                                    .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                            End Select
                            ' OrdImprimir.Ordem is assigned directly as the Crystal sort
                            ' direction, so it must hold a valid SortDirection value.
                            .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                        Else
                            ' Here the "ordem" formula is left as the template defines it.
                            .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End If
                End If
                Dim Campo As FormulaFieldDefinition
                With .DataDefinition
                    ' Each formula whose name matches one of the branches below is replaced by a
                    ' quoted string literal, and formulas with other names are left untouched. A
                    ' template lacking one of these names simply keeps its own text for it.
                    For Each Campo In .FormulaFields

                        'Words
                        If Campo.Name = "res_tit" Then
                            Campo.Text = "'" & Funções.LoadImpString("F1436") & "'"
                        ElseIf Campo.Name = "ExiRodEmp" Then
                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Campo.Name = "res_filtro" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Campo.Name = "res_filtroimp" Then
                            ' FiltroImp is not passed through FixString again here because every
                            ' branch above already escaped it.
                            Campo.Text = "'" & FiltroImp & "'"
                        ElseIf Campo.Name = "res_texto" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Campo.Name = "res_textoimp" Then
                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Campo.Name = "idioma" Then
                            Campo.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf Campo.Name = "res_grupo" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf Campo.Name = "grupo1" Then
                            ' grupo1 receives the grouping column name itself as text, the same
                            ' name checked against OrdImprimir.Campo in the sorting block.
                            Campo.Text = "'" & "CodForNcd" & "'"
                        ElseIf Campo.Name = "res_semforneced" Then
                            Campo.Text = "'" & Funções.LoadImpString("F2037") & "'"
                        ElseIf Campo.Name = "res_ot" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf Campo.Name = "res_entidade" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Campo.Name = "res_interventor" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0755") & "'"
                        ElseIf Campo.Name = "res_estado" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0095") & "'"
                        ElseIf Campo.Name = "res_programada" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0417") & "'"
                        ElseIf Campo.Name = "res_emcurso" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0418") & "'"
                        ElseIf Campo.Name = "res_executada" Then
                            Campo.Text = "'" & Funções.LoadImpString("F4019") & "'"
                        ElseIf Campo.Name = "res_aprovada" Then
                            Campo.Text = "'" & Funções.LoadImpString("F4020") & "'"
                        ElseIf Campo.Name = "res_terminada" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0419") & "'"
                        ElseIf Campo.Name = "res_naorealizada" Then
                            Campo.Text = "'" & Funções.LoadImpString("F2349") & "'"
                        ElseIf Campo.Name = "res_encerrada" Then
                            Campo.Text = "'" & Funções.LoadImpString("F2943") & "'"
                        ElseIf Campo.Name = "res_dataprog" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0945") & "'"
                        ElseIf Campo.Name = "res_datainicio" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0123") & "'"
                        ElseIf Campo.Name = "res_datafim" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0124") & "'"
                        ElseIf Campo.Name = "res_subtotal" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Campo.Name = "res_total" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Campo.Name = "res_ntk" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next Campo
                End With
            End With

            ' ShowDialog blocks until the viewer closes, so the report is still open if it is
            ' printed next and is only disposed afterwards in Finally.
            If ParaEcrã.Checked Then
                With VEcra
                    .CRViewer.ReportSource = form
                    .Text = Funções.LoadString("F1436")
                    .ShowDialog()
                End With
            End If
            ' Screen and printer are independent checks: with both checked the report is shown and
            ' then printed, and with neither checked nothing is output.
            If ParaImpressora.Checked Then Main.ImprimirRelatório(form)
        Catch ex As Exception
            ' The exception is not rethrown. The user sees only its message, tagged with
            ' Principal.Produto, and the method returns normally after Finally.
            Dim Erro As Erro = New Erro
            Erro.Produto = Principal.Produto
            Erro.CodErro.Text = ex.Message
            Erro.ShowDialog()
        Finally
            ' Finally also runs after an exception, so the loaded report is always closed and
            ' disposed. The viewer form is not disposed here.
            If form IsNot Nothing Then form.Close() : form.Dispose()
        End Try

    End Sub


    ''' -----------------------------------------------------------------------------
    ''' <descript>Imprime a lista Detalhada de OT's por Função </descript>
    ''' 
    ''' -----------------------------------------------------------------------------
    Public Sub ImprimirListDetalhadaFunção()
        ' Same sequence as the supplier list, but grouped on CodEspCld and using its own title key
        ' and "no function" label.
        Dim VEcra As ImpRel = New ImpRel
        Dim form As ReportDocument = New ReportDocument

        Dim FiltroImp As String = String.Empty

        Main.CarregarRelatorio("OT2", form)
        If form Is Nothing Then Exit Sub

        Try
            With form

                'preparar a formula seleccao com os registos a actualizar
                If OpUm.Checked = True Then
                    ' As in the supplier list, this clause starts with AND because it is appended
                    ' to the template's existing selection formula, and OpUm.Tag is escaped before
                    ' being quoted.
                    .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                    ' The Tag check selects between the general filter text and the label plus
                    ' OpUm.Text.
                    If Me.Tag = "Pedidos" Then
                        FiltroImp = Funções.FixString(Filtro)
                        FiltroImp = Replace(FiltroImp, ControlChars.Cr, "' + Chr(10) + '")
                        FiltroImp = Replace(FiltroImp, ControlChars.Lf, "")
                    Else
                        'mudar o filtro de impressão para a OT abaixo da qual se calculou o código seguinte
                        FiltroImp = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                    End If
                ElseIf OpSel.Checked = True Then
                    ' The returned fragment is appended without further checks, and the OpSel
                    ' caption gets no line-break replacement.
                    .RecordSelectionFormula &= FiltroOTSeleccionadas()
                    FiltroImp = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked = True Then
                    .RecordSelectionFormula &= Condição
                    FiltroImp = Funções.FixString(Filtro)
                    ' The CR-to-Chr(10) replacement has to come before the LF removal, as in the
                    ' supplier list, to keep the quoted literal intact.
                    FiltroImp = Replace(FiltroImp, ControlChars.Cr, "' + Chr(10) + '")
                    FiltroImp = Replace(FiltroImp, ControlChars.Lf, "")
                End If

                If .DataDefinition.SortFields.Count >= 2 Then

                    Dim Nome As FormulaFieldDefinition = .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X As FormulaFieldDefinition) X.Name = "ordem")
                    If Nome IsNot Nothing Then

                        ' The grouping column for this list is CodEspCld; choosing it only changes
                        ' the direction of sort field 0.
                        If OrdImprimir.Campo <> "CodEspCld" Then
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
                            ' The "ordem" formula is left as in the template here.
                            .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End If
                End If
                Dim Campo As FormulaFieldDefinition
                With .DataDefinition
                    For Each Campo In .FormulaFields

                        'Words
                        If Campo.Name = "res_tit" Then
                            ' The title key differs from the supplier list, and the same key is
                            ' used with LoadString for the viewer caption further down.
                            Campo.Text = "'" & Funções.LoadImpString("F1437") & "'"
                        ElseIf Campo.Name = "ExiRodEmp" Then
                            Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Campo.Name = "res_filtro" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Campo.Name = "res_filtroimp" Then
                            Campo.Text = "'" & FiltroImp & "'"
                        ElseIf Campo.Name = "res_texto" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Campo.Name = "res_textoimp" Then
                            Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Campo.Name = "idioma" Then
                            Campo.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                        ElseIf Campo.Name = "res_grupo" Then
                            ' Only the group label, the grouping column and the "no function"
                            ' label differ from the supplier list; all other labels use the same
                            ' keys.
                            Campo.Text = "'" & Funções.LoadImpString("F0273") & "'"
                        ElseIf Campo.Name = "grupo1" Then
                            ' The literal here must match the column compared with
                            ' OrdImprimir.Campo in the sorting block above.
                            Campo.Text = "'" & "CodEspCld" & "'"
                        ElseIf Campo.Name = "res_semfuncao" Then
                            ' This label is written to "res_semfuncao"; the supplier list writes
                            ' "res_semforneced" instead, so each list only fills the label formula
                            ' its template defines.
                            Campo.Text = "'" & Funções.LoadImpString("F4310") & "'"
                        ElseIf Campo.Name = "res_ot" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        ElseIf Campo.Name = "res_entidade" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Campo.Name = "res_interventor" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0755") & "'"
                        ElseIf Campo.Name = "res_estado" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0095") & "'"
                        ElseIf Campo.Name = "res_programada" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0417") & "'"
                        ElseIf Campo.Name = "res_emcurso" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0418") & "'"
                        ElseIf Campo.Name = "res_executada" Then
                            Campo.Text = "'" & Funções.LoadImpString("F4019") & "'"
                        ElseIf Campo.Name = "res_aprovada" Then
                            Campo.Text = "'" & Funções.LoadImpString("F4020") & "'"
                        ElseIf Campo.Name = "res_terminada" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0419") & "'"
                        ElseIf Campo.Name = "res_naorealizada" Then
                            Campo.Text = "'" & Funções.LoadImpString("F2349") & "'"
                        ElseIf Campo.Name = "res_encerrada" Then
                            Campo.Text = "'" & Funções.LoadImpString("F2943") & "'"
                        ElseIf Campo.Name = "res_dataprog" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0945") & "'"
                        ElseIf Campo.Name = "res_datainicio" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0123") & "'"
                        ElseIf Campo.Name = "res_datafim" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0124") & "'"
                        ElseIf Campo.Name = "res_subtotal" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        ElseIf Campo.Name = "res_total" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Campo.Name = "res_ntk" Then
                            Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next Campo
                End With
            End With

            If ParaEcrã.Checked Then
                With VEcra
                    .CRViewer.ReportSource = form
                    ' The viewer caption uses LoadString, while the report formulas use
                    ' LoadImpString, with the same key.
                    .Text = Funções.LoadString("F1437")
                    .ShowDialog()
                End With
            End If
            ' Printing happens after the viewer is closed, and it also happens when the screen
            ' option is unchecked.
            If ParaImpressora.Checked Then Main.ImprimirRelatório(form)
        Catch ex As Exception
            Dim Erro As Erro = New Erro
            Erro.Produto = Principal.Produto
            Erro.CodErro.Text = ex.Message
            Erro.ShowDialog()
        Finally
            ' The report is closed and disposed whether output succeeded or the Erro dialog was
            ' shown.
            If form IsNot Nothing Then form.Close() : form.Dispose()
        End Try

    End Sub


End Class
