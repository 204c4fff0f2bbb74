' Builds two detailed listings from the same "OT2" Crystal Reports template, one grouped on
' CodLocObj and one on MotTrbPnd. Each routine loads the template and appends a record selection
' clause based on which of OpUm, OpSel or OpTodos is checked, and builds the filter text the
' report prints. It then adjusts the "ordem" formula and the sort directions from OrdImprimir, and
' fills the template's named formulas with localized labels and form values. The report goes to a
' viewer dialog, the printer, or both. Errors are shown in an Erro dialog, and the document is
' closed and disposed in the Finally block.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ObsaRen

Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Produces the listing grouped on CodLocObj. ImprimirListDetalhadaMotTrabPendente below
    ''' repeats the same steps with a different grouping field and label codes, so a change to the
    ''' shared flow usually belongs in both.
    ''' </summary>
    Sub ImprimirListDetalhadaLocalizacao()
        ' Fi collects the filter description written into res_filtroimp. It stays empty when none
        ' of OpUm, OpSel or OpTodos is checked, and then no selection clause is appended either.
        Dim Fi As String = String.Empty
        Dim Relatorio As New ImpRel
        Dim Rep As New ReportDocument

        ' Both listings load the same "OT2" template, and they differ only in the formula texts
        ' set below.
        Call CarregarRelatorio("OT2", Rep)

        ' Leaves before the Try when the load step has left no report document, so neither the
        ' error dialog nor the Finally cleanup runs in that case.
        If Rep Is Nothing Then
            Exit Sub
        End If
        Try

            With Rep

                If OpUm.Checked Then
                    ' The clause starts with AND, so it relies on the template's own selection
                    ' formula already holding a condition to join onto. The code in OpUm.Tag goes
                    ' through FixString before being wrapped in single quotes.
                    .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                    ' When the form's Tag is "Pedidos", the report shows the general filter text
                    ' even though only one record is selected.
                    If Me.Tag = "Pedidos" Then
                        Fi = Funções.FixString(Filtro)
                        ' Fi ends up inside a single-quoted formula literal, so each CR closes the
                        ' literal, adds Chr(10) and reopens it, and the LF is dropped. For
                        ' example, text reaching this line as A, CR, LF, B becomes A' + Chr(10) +
                        ' 'B, which gives 'A' + Chr(10) + 'B' once res_filtroimp wraps it.
                        Fi = Replace(Fi, vbCr, "' + Chr(10) + '")
                        Fi = Replace(Fi, vbLf, "")
                    Else
                        Fi = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                    End If
                ElseIf OpSel.Checked Then
                    ' The clause for the selected records comes whole from FiltroOTSeleccionadas
                    ' and is appended to the template's formula as returned.
                    .RecordSelectionFormula &= FiltroOTSeleccionadas()
                    Fi = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked Then
                    ' Condição is appended unchanged, so it must already be selection-formula text
                    ' that joins onto the template's formula.
                    .RecordSelectionFormula &= Condição
                    Fi = Funções.FixString(Filtro)
                    ' Same line-break conversion as in the single-record "Pedidos" case.
                    Fi = Replace(Fi, vbCr, "' + Chr(10) + '")
                    Fi = Replace(Fi, vbLf, "")
                End If

                ' Sorting is changed only when the template has at least two sort fields and an
                ' "ordem" formula. Otherwise the template's own order stands, and the indexers
                ' below are never reached.
                If .DataDefinition.SortFields.Count >= 2 Then
                    If .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X) X.Name = "ordem") IsNot Nothing Then

                        ' Choosing CodLocObj, the grouping field, changes only the direction of
                        ' SortFields(0) and leaves "ordem" as the template defines it. Every other
                        ' choice rewrites "ordem" and sets the direction of SortFields(1).
                        Select Case OrdImprimir.Campo
                            Case "CodLocObj"
                                ' OrdImprimir.Ordem is assigned directly, so it must hold a value
                                ' the SortDirection property accepts.
                                .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                            Case "DataProg"
                                ' DataProg, Entidade and Interventor sort through the template's
                                ' own @dataprog, @entidade and @interventor formulas rather than a
                                ' raw table field.
                                .DataDefinition.FormulaFields("ordem").Text = "{@dataprog}"
                                .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                            Case "Entidade"
                                .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                                .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                            Case "Interventor"
                                .DataDefinition.FormulaFields("ordem").Text = "{@interventor}"
                                .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                            Case Else
                                ' Any other field is referenced as {Tabela.Campo}. For example,
                                ' Tabela "Calibra" and Campo "CodOrdClb" give {Calibra.CodOrdClb},
                                ' so both must name a table and field that the report's data
                                ' source contains.
                                .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                                .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                        End Select
                    End If
                End If

                ' Each listed formula name gets a quoted string literal. Formulas whose names are
                ' not listed keep their template text, and listed names missing from the template
                ' are simply never matched.
                For Each crFormulaFieldDefinition As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    Select Case crFormulaFieldDefinition.Name
                        Case "res_tit"
                            ' The report title uses label code F5104, the same code the viewer
                            ' window title loads below.
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F5104") & "'"
                        Case "ExiRodEmp"
                            crFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        Case "res_filtro"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        Case "res_filtroimp"
                            ' Fi is inserted without another FixString call, because FixString was
                            ' already applied before the ' + Chr(10) + ' pieces were added.
                            crFormulaFieldDefinition.Text = "'" & Fi & "'"
                        Case "res_texto"
                            ' The colon sits inside the literal, so the label prints as the loaded
                            ' text followed by a colon. res_subtotal and res_total follow the same
                            ' pattern.
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        Case "res_textoimp"
                            crFormulaFieldDefinition.Text = "'" & Funções.FixString(Descritivo) & "'"
                        Case "idioma"
                            crFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        Case "res_grupo"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2018") & "'"
                        Case "grupo1"
                            ' grupo1 receives the grouping field name as a text literal: CodLocObj
                            ' here and MotTrbPnd in the other listing.
                            crFormulaFieldDefinition.Text = "'CodLocObj'"
                        Case "res_semloc"
                            ' res_semloc is filled only in this listing; the other fills
                            ' res_semtrabpendente instead.
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F5105") & "'"
                        Case "res_ot"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        Case "res_entidade"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        Case "res_interventor"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0755") & "'"
                        Case "res_estado"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0095") & "'"
                        Case "res_programada"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0417") & "'"
                        Case "res_emcurso"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0418") & "'"
                        Case "res_executada"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F4019") & "'"
                        Case "res_aprovada"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F4020") & "'"
                        Case "res_terminada"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0419") & "'"
                        Case "res_naorealizada"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2349") & "'"
                        Case "res_encerrada"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2943") & "'"
                        Case "res_dataprog"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0945") & "'"
                        Case "res_datainicio"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0123") & "'"
                        Case "res_datafim"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0124") & "'"
                        Case "res_subtotal"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        Case "res_total"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        Case "res_ntk"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End Select
                Next

            End With

            ' ShowDialog blocks until the viewer is closed. When both ParaEcrã and ParaImpressora
            ' are checked, the report is shown first and then printed from the same document.
            If ParaEcrã.Checked Then
                With Relatorio
                    .CRViewer.ReportSource = Rep
                    ' The window title loads F5104 through LoadString, while the report's own
                    ' labels use LoadImpString.
                    .Text = Funções.LoadString("F5104")
                    .ShowDialog()
                End With
            End If

            If ParaImpressora.Checked Then
                ImprimirRelatório(Rep)
            End If

        Catch ex As Exception
            ' Any failure while filling or outputting the report is shown in an Erro dialog with
            ' the exception message. It is not rethrown, so the caller carries on normally.
            Dim Er As New Erro With {
                .Produto = Principal.Produto
            }
            Er.CodErro.Text = ex.Message
            Er.ShowDialog()
        Finally
            ' Runs after success or failure, so the document is released once the viewer has
            ' closed and any printing call has returned.
            If Rep IsNot Nothing Then Rep.Close() : Rep.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ImprimirListDetalhadaLocalizacao, but grouped on MotTrbPnd and titled with
    ''' F2368. It uses F2339 for res_grupo and fills res_semtrabpendente instead of res_semloc.
    ''' </summary>
    Sub ImprimirListDetalhadaMotTrabPendente()
        Dim Fi As String = String.Empty
        Dim Relatorio As New ImpRel
        Dim Rep As New ReportDocument

        Call CarregarRelatorio("OT2", Rep)

        If Rep Is Nothing Then
            Exit Sub
        End If
        Try

            With Rep

                If OpUm.Checked Then
                    ' Same selection and filter-text logic as the CodLocObj listing, including the
                    ' reliance on an existing template condition for the leading AND.
                    .RecordSelectionFormula &= "AND {Calibra.CodOrdClb} = '" & Funções.FixString(OpUm.Tag) & "' "
                    If Me.Tag = "Pedidos" Then
                        Fi = Funções.FixString(Filtro)
                        Fi = Replace(Fi, vbCr, "' + Chr(10) + '")
                        Fi = Replace(Fi, vbLf, "")
                    Else
                        Fi = Funções.LoadImpString("F0060") & " " & Funções.FixString(OpUm.Text)
                    End If
                ElseIf OpSel.Checked Then
                    .RecordSelectionFormula &= FiltroOTSeleccionadas()
                    Fi = Funções.FixString(OpSel.Text)
                ElseIf OpTodos.Checked Then
                    .RecordSelectionFormula &= Condição
                    Fi = Funções.FixString(Filtro)
                    ' Turns CR into a Chr(10) concatenation and drops LF, so Fi stays valid inside
                    ' the single-quoted res_filtroimp literal.
                    Fi = Replace(Fi, vbCr, "' + Chr(10) + '")
                    Fi = Replace(Fi, vbLf, "")
                End If

                If .DataDefinition.SortFields.Count >= 2 Then
                    If .DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition)().FirstOrDefault(Function(X) X.Name = "ordem") IsNot Nothing Then

                        Select Case OrdImprimir.Campo
                            Case "MotTrbPnd"
                                ' Here MotTrbPnd is the field that changes only the direction of
                                ' SortFields(0), matching the grupo1 value set below.
                                .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                            Case "DataProg"
                                .DataDefinition.FormulaFields("ordem").Text = "{@dataprog}"
                                .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                            Case "Entidade"
                                .DataDefinition.FormulaFields("ordem").Text = "{@entidade}"
                                .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                            Case "Interventor"
                                .DataDefinition.FormulaFields("ordem").Text = "{@interventor}"
                                .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                            Case Else
                                ' Other fields become a {Tabela.Campo} reference, exactly as in
                                ' the CodLocObj listing.
                                .DataDefinition.FormulaFields("ordem").Text = "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}"
                                .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                        End Select
                    End If
                End If

                For Each crFormulaFieldDefinition As FormulaFieldDefinition In .DataDefinition.FormulaFields
                    Select Case crFormulaFieldDefinition.Name
                        Case "res_tit"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2368") & "'"
                        Case "ExiRodEmp"
                            crFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        Case "res_filtro"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        Case "res_filtroimp"
                            crFormulaFieldDefinition.Text = "'" & Fi & "'"
                        Case "res_texto"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        Case "res_textoimp"
                            crFormulaFieldDefinition.Text = "'" & Funções.FixString(Descritivo) & "'"
                        Case "idioma"
                            crFormulaFieldDefinition.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        Case "res_grupo"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2339") & "'"
                        Case "grupo1"
                            ' Groups this listing on MotTrbPnd, passed as a text literal.
                            crFormulaFieldDefinition.Text = "'MotTrbPnd'"
                        Case "res_semtrabpendente"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F4311") & "'"
                        Case "res_ot"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0050") & "'"
                        Case "res_entidade"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        Case "res_interventor"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0755") & "'"
                        Case "res_estado"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0095") & "'"
                        Case "res_programada"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0417") & "'"
                        Case "res_emcurso"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0418") & "'"
                        Case "res_executada"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F4019") & "'"
                        Case "res_aprovada"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F4020") & "'"
                        Case "res_terminada"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0419") & "'"
                        Case "res_naorealizada"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2349") & "'"
                        Case "res_encerrada"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F2943") & "'"
                        Case "res_dataprog"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0945") & "'"
                        Case "res_datainicio"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0123") & "'"
                        Case "res_datafim"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0124") & "'"
                        Case "res_subtotal"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                        Case "res_total"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        Case "res_ntk"
                            crFormulaFieldDefinition.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End Select
                Next

            End With

            If ParaEcrã.Checked Then
                With Relatorio
                    .CRViewer.ReportSource = Rep
                    ' Window title and report title both use code F2368 in this listing.
                    .Text = Funções.LoadString("F2368")
                    .ShowDialog()
                End With
            End If

            If ParaImpressora.Checked Then
                ImprimirRelatório(Rep)
            End If

        Catch ex As Exception
            Dim Er As New Erro With {
                .Produto = Principal.Produto
            }
            Er.CodErro.Text = ex.Message
            Er.ShowDialog()
        Finally
            ' Same cleanup as the other listing: the document is closed and disposed whether
            ' output succeeded or an error was shown.
            If Rep IsNot Nothing Then Rep.Close() : Rep.Dispose()
        End Try
    End Sub

End Class
