' Each of the three print routines loads a named Crystal Reports template through
' Main.CarregarRelatorio and narrows its records with the form's Condição. It then fills the
' template's formula fields with localized captions, the company name and the form's Filtro and
' Descritivo texts. Depending on the ParaEcrã and ParaImpressora check boxes, it shows the report
' in a modal ImpRel viewer, sends it to Main.ImprimirRelatório, or does both. Sort order comes
' from OrdImprimir, and the title variants come from the form's Tag. Any exception is shown in an
' ObsaRen.Erro dialog, and the Finally block closes and disposes the report whether or not output
' succeeded.
Imports CrystalDecisions.CrystalReports.Engine


Partial Public Class Imprimir
    Inherits Form


#Region "Histórico de Utilização"

#Region "Imprimir Histórico de Utilização"
    ''' <summary>
    ''' Prints the usage-history listing from the "HistObjL" template, keeping the template's own
    ''' sort order and adding the form's condition to its selection formula.
    ''' </summary>
    Public Sub ImprimirHistUtilizacaoListagem()

        Dim TextoFiltro = String.Empty
        Dim ImpR As New ImpRel

        Dim Rel As New ReportDocument
        ' The report is only abandoned when Rel comes back as Nothing after this load, and that
        ' exit happens before the Try, so no error dialog is shown in that case.
        Main.CarregarRelatorio("HistObjL", Rel)

        If Rel Is Nothing Then Exit Sub

        Try
            With Rel
                ' Appends rather than replaces: the result is plain string concatenation onto the
                ' template's existing formula, so Condição must carry any joining operator that
                ' formula needs.
                .RecordSelectionFormula += Me.Condição

                With .DataDefinition
                    ' Formula fields are matched by exact name, and any field not named here keeps
                    ' the text stored in the template; each value is wrapped in single quotes so
                    ' Crystal evaluates it as a string literal.
                    For Each fField As FormulaFieldDefinition In .FormulaFields
                        If fField.Name = "res_tit" Then
                            fField.Text = "'" & Funções.LoadImpString("F2277") & "'"

                        ElseIf fField.Name = "ExiRodEmp" Then
                            fField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                        ElseIf fField.Name = "res_filtro" Then
                            fField.Text = "'" & Funções.LoadImpString("F0085") & "'"

                        ElseIf fField.Name = "res_filtroimp" Then
                            TextoFiltro = Funções.FixString(Me.Filtro)
                            ' A carriage return closes the literal, adds a Crystal line feed and
                            ' reopens it, and the following line then drops the remaining line
                            ' feeds; e.g. "A" & vbCrLf & "B" ends as 'A' + Chr(10) + 'B'. A bare
                            ' LF with no CR is removed without producing a line break.
                            TextoFiltro = Replace(TextoFiltro, vbCr, "' + Chr(10) + '")
                            TextoFiltro = Replace(TextoFiltro, vbLf, "")
                            fField.Text = "'" & TextoFiltro & "'"

                        ElseIf fField.Name = "res_texto" Then
                            fField.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                        ElseIf fField.Name = "res_textoimp" Then
                            fField.Text = "'" & Funções.FixString(Me.Descritivo) & "'"

                        ElseIf fField.Name = "res_data" Then
                            fField.Text = "'" & Funções.LoadImpString("F0984") & ":'"

                        ElseIf fField.Name = "res_reg" Then
                            fField.Text = "'" & Funções.LoadImpString("F0112") & "'"

                        ElseIf fField.Name = "res_dif" Then
                            fField.Text = "'" & Funções.LoadImpString("F0998") & "'"

                        ElseIf fField.Name = "res_pai" Then
                            fField.Text = "'" & Funções.LoadImpString("F2853") & ":'"

                        ElseIf fField.Name = "res_sistema" Then
                            fField.Text = "'" & Funções.LoadImpString("F0528") & ":'"

                        ElseIf fField.Name = "res_cencusto" Then
                            fField.Text = "'" & Funções.LoadImpString("F0141") & ":'"

                        ElseIf fField.Name = "res_cliente" Then
                            fField.Text = "'" & Funções.LoadImpString("F0053") & ":'"

                        ElseIf fField.Name = "res_local" Then
                            fField.Text = "'" & Funções.LoadImpString("F4092") & ":'"

                        ElseIf fField.Name = "res_operador" Then
                            ' The operator caption depends on the product: "AWW" and "AWWE" use
                            ' F0115, every other product uses F0300.
                            fField.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0115", "F0300")) & "'"

                        ElseIf fField.Name = "res_familia" Then
                            fField.Text = "'" & Funções.LoadImpString("F0162") & ":'"

                        ElseIf fField.Name = "res_ntk" Then
                            fField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next fField
                End With

                ' The two check boxes are independent: with both checked the viewer is shown
                ' modally first and printing starts only after it closes; with neither checked the
                ' report is built and then just disposed.
                If ParaEcrã.Checked = True Then
                    With ImpR
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F2277")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked = True Then
                    Call Main.ImprimirRelatório(Rel)
                End If
            End With

        Catch ex As Exception
            ' The error dialog receives only the exception message, tagged with the current
            ' product.
            With New ObsaRen.Erro() With {.Produto = Principal.Produto}
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' Runs after any modal viewer has closed, so the report is not disposed while it is
            ' still displayed; both Close and Dispose sit inside the single-line If.
            If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
        End Try
    End Sub
#End Region

#End Region

#Region "Anomalias"

#Region "Imprimir dados da Indisponibilidade p/Objecto"

    ''' <summary>
    ''' Prints unavailability data from the "Tempo3" template, titled per object or per system
    ''' according to the form's Tag.
    ''' </summary>
    Public Sub ImprimirIndisponibilidade()
        Dim TextoFiltro = String.Empty
        Dim NRel As New ImpRel

        Dim Rel As New ReportDocument
        Main.CarregarRelatorio("Tempo3", Rel)
        If Rel Is Nothing Then Exit Sub

        Try
            'Substitui Condição
            With Rel

                ' Unlike the other two routines, this one replaces the template's selection
                ' formula outright, so Condição alone decides which records appear.
                .RecordSelectionFormula = Me.Condição

                ' Only the first sort field is redirected, to the table and field named in
                ' OrdImprimir with its direction; a template with no sort fields keeps its
                ' unsorted layout and ignores OrdImprimir.
                If .DataDefinition.SortFields.Count >= 1 Then
                    .DataDefinition.SortFields(0).Field = Rel.Database.Tables(Me.OrdImprimir.Tabela).Fields(Me.OrdImprimir.Campo)
                    .DataDefinition.SortFields(0).SortDirection = Me.OrdImprimir.Ordem
                End If

                ' The filter text is converted once, before the loop, using the same CR to Chr(10)
                ' scheme as the listing routine.
                TextoFiltro = Funções.FixString(Me.Filtro)
                TextoFiltro = Replace(TextoFiltro, vbCr, "' + Chr(10) + '")
                TextoFiltro = Replace(TextoFiltro, vbLf, "")

                With .DataDefinition
                    For Each FField As FormulaFieldDefinition In .FormulaFields
                        If FField.Name = "res_tit" Then
                            ' Only the tags "ObjectoInd" and "SistemaInd" set a title; with any
                            ' other Tag, res_tit and res_entidade keep their template text.
                            If Me.Tag = "ObjectoInd" Then
                                FField.Text = "'" & Funções.LoadImpString("F0951") & " - " & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                            ElseIf Me.Tag = "SistemaInd" Then
                                FField.Text = "'" & Funções.LoadImpString("F0951") & " - " & Funções.LoadImpString("F0528") & "'"
                            End If


                        ElseIf FField.Name = "res_entidade" Then
                            If Me.Tag = "ObjectoInd" Then
                                FField.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")) & "'"
                            ElseIf Me.Tag = "SistemaInd" Then
                                FField.Text = "'" & Funções.LoadImpString("F0236") & "'"
                            End If

                        ElseIf FField.Name = "ExiRodEmp" Then
                            FField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                        ElseIf FField.Name = "res_filtro" Then
                            FField.Text = "'" & Funções.LoadImpString("F0085") & "'"

                        ElseIf FField.Name = "res_filtroimp" Then
                            FField.Text = "'" & TextoFiltro & "'"

                        ElseIf FField.Name = "res_texto" Then
                            FField.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                        ElseIf FField.Name = "res_textoimp" Then
                            FField.Text = "'" & Funções.FixString(Me.Descritivo) & "'"

                        ElseIf FField.Name = "idioma" Then
                            ' Passes the language setting into the report as a quoted string, so
                            ' formulas in the template can branch on it.
                            FField.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"

                        ElseIf FField.Name = "res_organizacao" Then
                            FField.Text = "'" & Funções.LoadImpString("F1454") & "'"

                        ElseIf FField.Name = "res_tipo" Then
                            FField.Text = "'" & Funções.LoadImpString("F0707") & "'"

                        ElseIf FField.Name = "res_tia" Then
                            FField.Text = "'" & Funções.LoadImpString("F1339") & "'"

                        ElseIf FField.Name = "res_tim" Then
                            FField.Text = "'" & Funções.LoadImpString("F1337") & "'"

                        ElseIf FField.Name = "res_de" Then
                            FField.Text = "'" & Funções.LoadImpString("F0006") & "'"

                        ElseIf FField.Name = "res_a" Then
                            FField.Text = "'" & Funções.LoadImpString("F0007") & "'"

                        ElseIf FField.Name = "res_tempo" Then
                            FField.Text = "'" & Funções.LoadImpString("F0955") & "'"

                        ElseIf FField.Name = "res_origem" Then
                            FField.Text = "'" & Funções.LoadImpString("F0978") & "'"

                        ElseIf FField.Name = "res_ot" Then
                            FField.Text = "'" & Funções.LoadImpString("F0050") & "'"

                        ElseIf FField.Name = "res_reg" Then
                            FField.Text = "'" & Funções.LoadImpString("F1469") & "'"

                        ElseIf FField.Name = "res_ntk" Then
                            FField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next FField
                End With

                ' Subreports keep their own formula fields, so the "origem" subreport needs its
                ' res_ot caption set separately from the main report's field of the same name.
                For Each FFSub As ReportDocument In .Subreports
                    If FFSub.Name = "origem" Then
                        For Each FField As FormulaFieldDefinition In FFSub.DataDefinition.FormulaFields
                            If FField.Name = "res_ot" Then
                                FField.Text = "'" & Funções.LoadImpString("F0050") & "'"
                            End If
                        Next FField
                    End If
                Next FFSub
            End With

            If ParaEcrã.Checked = True Then
                With NRel
                    .CRViewer.ReportSource = Rel
                    ' The viewer window title repeats the report-title choice but uses LoadString
                    ' instead of LoadImpString; any other Tag leaves the window title unset.
                    If Me.Tag = "ObjectoInd" Then
                        .Text = Funções.LoadString("F0951") & " - " & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
                    ElseIf Me.Tag = "SistemaInd" Then
                        .Text = Funções.LoadString("F0951") & " - " & Funções.LoadString("F0528")
                    End If
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked = True Then
                Call Main.ImprimirRelatório(Rel)
            End If

        Catch ex As Exception
            With New ObsaRen.Erro() With {.Produto = Principal.Produto}
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
        End Try
    End Sub

#End Region

#End Region

#Region "Informação de Leituras para Regra de Cálculo"

    ''' <summary>
    ''' Prints meter readings for calculation rules from the "Leituras" template, whose "Leituras"
    ''' subreport has its own condition and captions.
    ''' </summary>
    Public Sub ImprimirLeituras()
        Dim TextoFiltro = String.Empty
        Dim NRel As New ImpRel

        Dim Rel As New ReportDocument
        Main.CarregarRelatorio("Leituras", Rel)

        If Rel Is Nothing Then Exit Sub

        Try
            With Rel
                .RecordSelectionFormula += Me.Condição

                ' Needs at least two sort fields and changes only the second; the first stays as
                ' the template defines it. When the chosen field is "CodObjeto", the template's
                ' field is kept but the direction is still applied.
                If .DataDefinition.SortFields.Count >= 2 Then
                    If Me.OrdImprimir.Campo <> "CodObjeto" Then
                        .DataDefinition.SortFields(1).Field = Rel.Database.Tables(Me.OrdImprimir.Tabela).Fields(Me.OrdImprimir.Campo)
                    End If
                    .DataDefinition.SortFields(1).SortDirection = Me.OrdImprimir.Ordem
                End If

                With .DataDefinition
                    For Each FField As FormulaFieldDefinition In .FormulaFields
                        If FField.Name = "res_tit" Then
                            FField.Text = "'" & Funções.LoadImpString("F2410") & "'"

                        ElseIf FField.Name = "ExiRodEmp" Then
                            FField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                        ElseIf FField.Name = "res_filtro" Then
                            FField.Text = "'" & Funções.LoadImpString("F0085") & "'"

                        ElseIf FField.Name = "res_filtroimp" Then
                            ' Both filter texts are joined with Environment.NewLine before
                            ' conversion, so the second filter starts on its own line in the
                            ' printed header.
                            TextoFiltro = Funções.FixString(Me.Filtro & Environment.NewLine & Me.Filtro1)
                            TextoFiltro = Replace(TextoFiltro, vbCr, "' + Chr(10) + '")
                            TextoFiltro = Replace(TextoFiltro, vbLf, "")
                            FField.Text = "'" & TextoFiltro & "'"

                        ElseIf FField.Name = "res_texto" Then
                            FField.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                        ElseIf FField.Name = "res_textoimp" Then
                            FField.Text = "'" & Funções.FixString(Me.Descritivo) & "'"

                        ElseIf FField.Name = "res_vlrleitur" Then
                            FField.Text = "'" & Funções.LoadImpString("F2445") & "'"

                        ElseIf FField.Name = "res_datleitur" Then
                            FField.Text = "'" & Funções.LoadImpString("F2446") & "'"

                        ElseIf FField.Name = "res_refalm01" Then
                            FField.Text = "'" & Funções.LoadImpString("F5096") & "'"

                        ElseIf FField.Name = "res_dataprev" Then
                            FField.Text = "'" & Funções.LoadImpString("F2364") & "'"

                        ElseIf FField.Name = "res_refalm02" Then
                            FField.Text = "'" & Funções.LoadImpString("F5097") & "'"

                        ElseIf FField.Name = "res_ntk" Then
                            FField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next FField
                End With

                For Each FFSub As ReportDocument In .Subreports
                    If FFSub.Name = "Leituras" Then
                        ' The subreport has its own selection formula, which receives Condição1
                        ' rather than the main report's Condição, again by appending.
                        FFSub.RecordSelectionFormula += Condição1

                        With FFSub.DataDefinition
                            For Each FField As FormulaFieldDefinition In .FormulaFields
                                If FField.Name = "nreg" Then
                                    ' Only the emptiness of PontosLeitura.NRegistos is used: null
                                    ' or empty gives the literal '2', and any other value gives
                                    ' '10'; the value itself is not passed on.
                                    FField.Text = If(String.IsNullOrEmpty(PontosLeitura.NRegistos), "'2'", "'10'")

                                ElseIf FField.Name = "res_datleitur" Then
                                    ' The subreport's captions use different string codes than the
                                    ' main report's fields of the same names (F0984 here against
                                    ' F2446 above), so the two must be edited separately.
                                    FField.Text = "'" & Funções.LoadImpString("F0984") & "'"

                                ElseIf FField.Name = "res_vlrleitur" Then
                                    FField.Text = "'" & Funções.LoadImpString("F0112") & "'"

                                ElseIf FField.Name = "res_func" Then
                                    FField.Text = "'" & Funções.LoadImpString("F0122") & "'"

                                ElseIf FField.Name = "res_obsleitur" Then
                                    FField.Text = "'" & Funções.LoadImpString("F0134") & "'"
                                End If
                            Next
                        End With
                    End If
                Next FFSub

                ' Output follows the same rules as the other routines: the viewer first if
                ' ParaEcrã is checked, then the printer if ParaImpressora is checked.
                If ParaEcrã.Checked = True Then
                    With NRel
                        .CRViewer.ReportSource = Rel
                        .Text = Funções.LoadString("F2410")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Call Main.ImprimirRelatório(Rel)
                End If
            End With

        Catch ex As Exception
            With New ObsaRen.Erro() With {.Produto = Principal.Produto}
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' Disposing the main document here also ends the use of the subreports it was
            ' iterating, since they were reached through it.
            If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
        End Try
    End Sub

#End Region

End Class
