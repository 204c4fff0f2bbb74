' Builds and outputs two work-order deviation reports from Crystal Reports templates. One report
' also receives alarm settings from Propriedades.OTAlarmes. The other receives a different set of
' caption fields. Each method loads its template and extends the record-selection formula
' according to whichever of OpUm, OpSel or OpTodos is checked. It then builds the criteria text
' the report prints, sets the sort formula from OrdImprimir and fills the template's formula
' fields by name. The finished ReportDocument goes to the ImpRel viewer, the printer, or both, and
' is closed and disposed once the Try block has been entered.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen
Partial Public Class ImprimirOT
    Inherits Form

#Region "Objectos Privados"

#End Region 'Objectos Privados

    ''' <summary>
    ''' Produces report OTDes3. The form's option buttons, Filtro, Condição, Descritivo and
    ''' OrdImprimir must be set before the call, because every step reads them.
    ''' </summary>
    Public Sub ImprimirDesviosCalendario()

        ' When none of the three options is checked, no selection clause is added and Criterios
        ' keeps this initial value.
        Dim Criterios As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim Rep As New ReportDocument
        ' Main.CarregarRelatorio fills Rep from the named template. The Nothing check exits before
        ' the Try, so in that case nothing is shown or printed.
        Main.CarregarRelatorio("OTDes3", Rep)
        If Rep Is Nothing Then Exit Sub

        Try
            With Rep
                If OpUm.Checked = True Then
                    ' The clause begins with AND, so it extends whatever selection formula the
                    ' template already holds. It restricts records to the single order whose code
                    ' is held in OpUm.Tag.
                    .RecordSelectionFormula = .RecordSelectionFormula & "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                    ' When the form's Tag is "Pedidos", the printed criteria is the whole Filtro
                    ' text instead of the single order's caption.
                    If Tag = "Pedidos" Then
                        Criterios = Funções.FixString(Filtro)
                        ' Criterios later sits between single quotes as a Crystal string literal.
                        ' Each CR is therefore turned into a closing quote, a Chr(10)
                        ' concatenation and a reopening quote, and leftover LF characters are
                        ' dropped. For example, "A" CR LF "B" ends up as 'A' + Chr(10) + 'B'.
                        Criterios = Replace(Criterios, vbCr, "' + Chr(10) + '")
                        Criterios = Replace(Criterios, vbLf, "")
                    Else
                        Criterios = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                    End If
                ElseIf OpSel.Checked = True Then
                    .RecordSelectionFormula = .RecordSelectionFormula & FiltroOTSeleccionadas()
                    Criterios = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked = True Then
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição
                    Criterios = Funções.FixString(Filtro)
                    Criterios = Replace(Criterios, vbCr, "' + Chr(10) + '") : Criterios = Replace(Criterios, vbLf, "")
                End If

                ' Ordering is applied only when the template has at least one sort field and a
                ' formula named "ordem". Rewriting that formula's text is how the chosen field
                ' reaches the sort.
                If .DataDefinition.SortFields.Count >= 1 Then ' estabelecer ordenação da impressão.
                    If (.DataDefinition.FormulaFields _
                       .Cast(Of FormulaFieldDefinition) _
                       .FirstOrDefault(Function(X) X.Name = "ordem")) IsNot Nothing Then
                        ' DataProg, Entidade and Interventor map to formulas kept inside the
                        ' report. Any other field becomes a direct reference; for example, Tabela
                        ' "Calibra" with Campo "CodOrdClb" gives {Calibra.CodOrdClb}. Only the
                        ' first sort field's direction is set.
                        Select Case OrdImprimir.Campo
                            Case "DataProg" : .DataDefinition.FormulaFields("ordem").Text = "{@dataprog}"
                            Case "Entidade" : .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                            Case "Interventor" : .DataDefinition.FormulaFields("ordem").Text = "{@interventor}"
                            Case Else : .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                        End Select
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                End If

                ' Inside this With the leading dot refers to OTAlarmes, which is why the loop
                ' names Rep.DataDefinition explicitly.
                With Propriedades.OTAlarmes

                    ' Fields are matched by name. Captions become quoted string literals. The Nro
                    ' and Pct thresholds are assigned unquoted, so the report reads them as
                    ' numbers. The Flg fields get 1 when the matching unit is
                    ' OTAlarme.UN.Percentagem and 0 otherwise; for example, a percentage unit for
                    ' Amarelo sets FlgDiaAlm to 1.
                    For Each R As FormulaFieldDefinition In Rep.DataDefinition.FormulaFields
                        ' Formula fields whose names are not listed in this chain keep the text
                        ' stored in the template.
                        If R.Name = "res_tit" Then : R.Text = "'" & Funções.LoadImpString("F1822") & " - " & Funções.LoadImpString("F0279") & "'"
                        ElseIf R.Name = "ExiRodEmp" Then : R.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf R.Name = "res_filtro" Then : R.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf R.Name = "res_filtroimp" Then : R.Text = "'" & Criterios & "'"
                        ElseIf R.Name = "res_texto" Then : R.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf R.Name = "res_textoimp" Then : R.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf R.Name = "res_ot" Then : R.Text = "'" & Funções.LoadImpString("F0973") & "'"
                        ElseIf R.Name = "res_total" Then : R.Text = "'" & Funções.LoadImpString("F1905") & ":'"
                        ElseIf R.Name = "res_prev" Then : R.Text = "'" & Funções.LoadImpString("F2364") & "'"
                        ElseIf R.Name = "res_realz" Then : R.Text = "'" & Funções.LoadImpString("F3688") & "'"
                        ElseIf R.Name = "res_dif" Then : R.Text = "'" & Funções.LoadImpString("F0998") & "'"
                        ElseIf R.Name = "res_sist" Then : R.Text = "'" & Funções.LoadImpString("F0304") & "'"
                        ElseIf R.Name = "res_nsist" Then : R.Text = "'" & Funções.LoadImpString("F0306") & "'"
                        ElseIf R.Name = "NroDiaAlm" Then : R.Text = .OTNaoSistematicasAmarelo
                        ElseIf R.Name = "FlgDiaAlm" Then : R.Text = If(.OTSistematicasUNAmarelo = OTAlarme.UN.Percentagem, 1, 0)
                        ElseIf R.Name = "PctDiaAlm" Then : R.Text = .OTSistematicasAmarelo
                        ElseIf R.Name = "NroDiaLrj" Then : R.Text = .OTNaoSistematicasLaranja
                        ElseIf R.Name = "FlgDiaLrj" Then : R.Text = If(.OTSistematicasUNLaranja = OTAlarme.UN.Percentagem, 1, 0)
                        ElseIf R.Name = "PctDiaLrj" Then : R.Text = .OTSistematicasLaranja
                        ElseIf R.Name = "res_verde" Then : R.Text = "'" & Funções.LoadImpString("F1707") & "'"
                        ElseIf R.Name = "res_amarelo" Then : R.Text = "'" & Funções.LoadImpString("F1708") & "'"
                        ElseIf R.Name = "res_laranja" Then : R.Text = "'" & Funções.LoadImpString("F5088") & "'"
                        ElseIf R.Name = "res_vermelho" Then : R.Text = "'" & Funções.LoadImpString("F1709") & "'"
                        ElseIf R.Name = "res_ntk" Then : R.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next R
                End With
            End With

            ' The screen and printer options are checked independently, so both can run. The
            ' viewer dialog is modal, so printing starts only after it is closed.
            If ParaEcrã.Checked Then
                With ImpRel
                    .CRViewer.ReportSource = Rep
                    .Text = Funções.LoadString("F1822") & " - " & Funções.LoadString("F0279")
                    .ShowDialog()
                End With
            End If

            If ParaImpressora.Checked Then Main.ImprimirRelatório(Rep)
        Catch ex As Exception
            ' Any failure while building or outputting the report is shown as the exception
            ' message in an Erro dialog and is not passed on to the caller.
            Dim D As New Erro With {.Produto = Principal.Produto}
            D.CodErro.Text = ex.Message : D.ShowDialog()
        Finally
            ' Runs on both success and failure, releasing the viewer form and closing the report
            ' before disposing it.
            ImpRel.Dispose()
            If Rep IsNot Nothing Then Rep.Close() : Rep.Dispose()
        End Try

    End Sub

#Region "Novas impressões de desvios"

    ''' <summary>
    ''' Produces report OTDes1 using the same selection, criteria and sort steps as
    ''' ImprimirDesviosCalendario. It differs only in template, title caption and the fields it
    ''' fills, and carries no alarm values, so a change to the shared steps must be made in both
    ''' methods.
    ''' </summary>
    Public Sub ImprimirDesviosCustos()

        Dim Criterios As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim Rep As New ReportDocument
        Main.CarregarRelatorio("OTDes1", Rep)
        If Rep Is Nothing Then Exit Sub

        Try
            With Rep
                If OpUm.Checked = True Then
                    ' The clause starts with AND and extends the template's existing selection
                    ' formula to the order code in OpUm.Tag.
                    .RecordSelectionFormula = .RecordSelectionFormula & "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                    If Tag = "Pedidos" Then
                        Criterios = Funções.FixString(Filtro)
                        ' CR becomes a Crystal Chr(10) concatenation and LF is dropped, because
                        ' the text is later quoted as a string literal in res_filtroimp.
                        Criterios = Replace(Criterios, vbCr, "' + Chr(10) + '")
                        Criterios = Replace(Criterios, vbLf, "")
                    Else
                        Criterios = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                    End If
                ElseIf OpSel.Checked = True Then
                    .RecordSelectionFormula = .RecordSelectionFormula & FiltroOTSeleccionadas()
                    Criterios = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked = True Then
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição
                    Criterios = Funções.FixString(Filtro)
                    Criterios = Replace(Criterios, vbCr, "' + Chr(10) + '") : Criterios = Replace(Criterios, vbLf, "")
                End If

                ' The sort change applies only if the template has a sort field and a formula
                ' named "ordem"; otherwise the template's own order stays.
                If .DataDefinition.SortFields.Count >= 1 Then ' estabelecer ordenação da impressão.
                    If (.DataDefinition.FormulaFields _
                       .Cast(Of FormulaFieldDefinition) _
                       .FirstOrDefault(Function(X) X.Name = "ordem")) IsNot Nothing Then
                        Select Case OrdImprimir.Campo
                            Case "DataProg" : .DataDefinition.FormulaFields("ordem").Text = "{@dataprog}"
                            Case "Entidade" : .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                            Case "Interventor" : .DataDefinition.FormulaFields("ordem").Text = "{@interventor}"
                            Case Else : .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                        End Select
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                End If

                ' No inner With is open here, so .DataDefinition refers to Rep. The res_hh,
                ' res_mat and res_outro captions appear only in this report.
                For Each R As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If R.Name = "res_tit" Then : R.Text = "'" & Funções.LoadImpString("F1822") & " - " & Funções.LoadImpString("F0577") & "'"
                    ElseIf R.Name = "ExiRodEmp" Then : R.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf R.Name = "res_filtro" Then : R.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf R.Name = "res_filtroimp" Then : R.Text = "'" & Criterios & "'"
                    ElseIf R.Name = "res_texto" Then : R.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf R.Name = "res_textoimp" Then : R.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf R.Name = "res_hh" Then : R.Text = "'" & Funções.LoadImpString("F0044") & ":'"
                    ElseIf R.Name = "res_mat" Then : R.Text = "'" & Funções.LoadImpString("F0576") & ":'"
                    ElseIf R.Name = "res_outro" Then : R.Text = "'" & Funções.LoadImpString("F0674") & ":'"
                    ElseIf R.Name = "res_total" Then : R.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                    ElseIf R.Name = "res_prev" Then : R.Text = "'" & Funções.LoadImpString("F0997") & "'"
                    ElseIf R.Name = "res_realz" Then : R.Text = "'" & Funções.LoadImpString("F0996") & "'"
                    ElseIf R.Name = "res_dif" Then : R.Text = "'" & Funções.LoadImpString("F0998") & "'"
                    ElseIf R.Name = "res_ntk" Then : R.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next R
            End With

            If ParaEcrã.Checked Then
                With ImpRel
                    .CRViewer.ReportSource = Rep
                    ' The window title is built with Funções.LoadString, while the printed title
                    ' in res_tit uses Funções.LoadImpString with the same keys.
                    .Text = Funções.LoadString("F1822") & " - " & Funções.LoadString("F0577")
                    .ShowDialog()
                End With
            End If

            If ParaImpressora.Checked Then Main.ImprimirRelatório(Rep)
        Catch ex As Exception
            Dim D As New Erro With {.Produto = Principal.Produto}
            D.CodErro.Text = ex.Message : D.ShowDialog()
        Finally
            ' Runs whether output succeeded or failed, so the viewer form and the report are
            ' always released.
            ImpRel.Dispose()
            If Rep IsNot Nothing Then Rep.Close() : Rep.Dispose()
        End Try

    End Sub

#End Region 'Novas impressões de desvios

#Region "Designer"
#End Region 'Designer

End Class
