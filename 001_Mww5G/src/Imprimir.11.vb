' Builds three Crystal Reports printouts from the Imprimir form. Each procedure loads a named
' report file into a ReportDocument through CarregarRelatorio, fills its label formula fields with
' quoted text from Funções and a few shared properties, then previews it, prints it, or both. What
' comes out depends on state the caller must set first: the ParaEcrã and ParaImpressora check
' boxes, the Condição filter, the OrdImprimir sort, and the Descritivo and Filtro texts. Once the
' Try block is entered, any error is shown in an Erro dialog, and the viewer form and report are
' released in Finally.
Imports ObjectListView
Imports ObjectListView.OLVColumn
Imports Microsoft.VisualBasic.PowerPacks.ShapeContainer
Imports Microsoft.VisualBasic.PowerPacks
Imports WinCtrl.Ctrl
Imports ObsaRen
Imports GalteTra.DataBase
Imports GalteTra.DataBase.DataBase_MySQL
Imports Mww5G.Main

Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Free text for the res_filtroimp field of the maintenance plan report; only
    ''' ImprimirFichaBiblioPlanManut reads it. The $ suffix declares it as a String.
    ''' </summary>
    Public Filtro$


#Region " Familias "
    ''' <summary>
    ''' Prints the "Familias" report. It is the only procedure here that rewrites the filter's table
    ''' name, and it leaves the report's own sort order alone.
    ''' </summary>
    Public Sub ImprimirFamilias()
        ' The viewer form is created even when only printing is selected, so Finally always has an
        ' instance to dispose.
        Dim ImpFrm As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument


        ' The report is loaded before the Try, so a load failure is not caught by the Erro handler
        ' below.
        CarregarRelatorio("Familias", Rel)

        ' If the loader leaves Rel as Nothing, the method returns here, before any formula is
        ' touched and before the viewer opens.
        If Rel Is Nothing Then Exit Sub
        Try
            ' An empty Condição clears the selection formula, so every record prints. Otherwise
            ' the field reference is retargeted to the other table name: "{ARQFunc.CodFunCnr} = 7"
            ' becomes "{ARQ02Func.CodFunCnr} = 7".
            rel.RecordSelectionFormula = If(Condição = "", "", Replace(Condição, "{ARQFunc.CodFunCnr}", "{ARQ02Func.CodFunCnr}"))

            ' Only formula fields whose names match a branch are overwritten; any other field
            ' keeps the text saved in the report file. Each value is wrapped in single quotes so
            ' Crystal evaluates it as a string literal, not as formula code.
            For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Rel.DataDefinition.FormulaFields
                If Campo.Name = "res_tit" Then
                    Campo.Text = "'" & Funções.LoadImpString("F0257") & "'"

                ElseIf Campo.Name = "ExiRodEmp" Then
                    Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                ElseIf Campo.Name = "res_texto" Then
                    ' The colon is placed inside the quotes, so the label prints with a trailing
                    ' colon, as in 'Text:'.
                    Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                ElseIf Campo.Name = "res_textoimp" Then
                    ' Descritivo is user text, so it goes through Funções.FixString before being
                    ' embedded between the quotes.
                    Campo.Text = "'" & Funções.FixString(Me.Descritivo) & "'"

                ElseIf Campo.Name = "idioma" Then
                    Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"


                    '________________________________________ LOADS __________________________________________

                ElseIf Campo.Name = "res_cod" Then
                    Campo.Text = "'" & Funções.LoadImpString("F0181") & "'"

                ElseIf Campo.Name = "res_dsc" Then
                    Campo.Text = "'" & Funções.LoadImpString("F0137") & "'"

                ElseIf Campo.Name = "res_ntk" Then
                    Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                End If
            Next

            ' The two outputs are independent. With both boxes checked, the preview is modal, and
            ' printing starts only after it is closed. With neither checked, the formulas are set
            ' but nothing is produced.
            If Me.ParaEcrã.Checked Then
                With ImpFrm
                    .CRViewer.ReportSource = Rel
                    ' The window title uses LoadString with the same key that LoadImpString uses
                    ' for the res_tit field.
                    .Text = Funções.LoadString("F0257")
                    .ShowDialog()
                End With
            End If

            If Me.ParaImpressora.Checked Then
                ImprimirRelatório(Rel)
            End If

        Catch ex As Exception
            ' Every failure inside the Try, including a bad field name or a printing error, ends
            ' in this dialog showing only the exception message. The method then returns normally.
            Dim ErrFrm As New Erro
            With ErrFrm
                .Produto = Principal.Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ImpFrm.Dispose()
            ' In a single-line If, both statements after the colon are conditional, so Close and
            ' Dispose run only when Rel exists.
            If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
        End Try
    End Sub

#End Region

#Region " Famílias de Objectos "

    ''' <summary>
    ''' Prints the "FamObj" report. It applies the OrdImprimir sort but never changes the selection
    ''' formula, so Condição has no effect here.
    ''' </summary>
    Public Sub ImprimirFamíliasObjectos()

        Dim ImpFrm As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument


        CarregarRelatorio("FamObj", Rel)

        If Rel Is Nothing Then Exit Sub
        Try
            With Rel
                ' The sort is overridden only if the report file already defines at least one sort
                ' field. With none defined, OrdImprimir is ignored. Only the first sort field is
                ' replaced; any further ones stay as designed.
                If .DataDefinition.SortFields.Count >= 1 Then
                    ' The table and field are looked up by name. A name not present in the report
                    ' raises an exception, which is caught below, and nothing is shown or printed.
                    .DataDefinition.SortFields(0).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                End If

                For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Rel.DataDefinition.FormulaFields
                    If Campo.Name = "res_tit" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0225") & "'"

                    ElseIf Campo.Name = "ExiRodEmp" Then
                        Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"

                    ElseIf Campo.Name = "res_texto" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                    ElseIf Campo.Name = "res_textoimp" Then
                        Campo.Text = "'" & Funções.FixString(Me.Descritivo) & "'"

                    ElseIf Campo.Name = "idioma" Then
                        Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"


                        '________________________________________ LOADS __________________________________________

                    ElseIf Campo.Name = "res_cod" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0181") & "'"

                    ElseIf Campo.Name = "res_dsc" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0137") & "'"

                    ElseIf Campo.Name = "res_ntk" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
            End With
            ' Same output rule as ImprimirFamilias: preview first, then print, each controlled by
            ' its own check box.
            If Me.ParaEcrã.Checked Then
                With ImpFrm
                    .CRViewer.ReportSource = Rel
                    .Text = Funções.LoadString("F0225")
                    .ShowDialog()
                End With
            End If

            If Me.ParaImpressora.Checked Then
                ImprimirRelatório(Rel)
            End If

        Catch ex As Exception
            Dim ErrFrm As New Erro
            With ErrFrm
                .Produto = Principal.Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' Disposes the viewer and then closes the report, in the same order as the other
            ' procedures.
            ImpFrm.Dispose()
            If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
        End Try
    End Sub

#End Region

#Region " Ficha Tecnica Biblioteca de Planos de Manutenção "
    ''' <summary>
    ''' Prints the "PManut2" maintenance plan sheet. It sets labels on the main report and on five
    ''' named subreports, and it also shows the Filtro text.
    ''' </summary>
    Public Sub ImprimirFichaBiblioPlanManut()
        ' Holds Filtro after it has been rewritten into a Crystal expression; it is only used for
        ' res_filtroimp.
        Dim Filtro_Edit As String = String.Empty
        Dim ImpFrm As New ImpRel
        Dim Rel As New CrystalDecisions.CrystalReports.Engine.ReportDocument


        CarregarRelatorio("PManut2", Rel)

        If Rel Is Nothing Then Exit Sub
        Try
            With Rel
                ' Condição is concatenated onto whatever selection formula the report file already
                ' holds. ImprimirFamilias replaces the formula instead.
                .RecordSelectionFormula += Condição
                If .DataDefinition.SortFields.Count >= 1 Then
                    .DataDefinition.SortFields(0).Field = Rel.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                    .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                End If

                For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Rel.DataDefinition.FormulaFields
                    If Campo.Name = "res_tit" Then
                        Campo.Text = "'" & Funções.LoadImpString("F2563") & "'"

                    ElseIf Campo.Name = "ExiRodEmp" Then
                        Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"


                    ElseIf Campo.Name = "res_filtro" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"

                    ElseIf Campo.Name = "res_filtroimp" Then

                        ' FixString runs before the line-break rewrite, so the quotes added on the
                        ' next line are not passed through it.
                        Filtro_Edit = Funções.FixString(Filtro)

                        ' Each carriage return closes the literal, appends a Crystal line feed,
                        ' and reopens the literal. "A" CR LF "B" becomes 'A' + Chr(10) + 'B',
                        ' which prints on two lines.
                        Filtro_Edit = Replace(Filtro_Edit, vbCr, "' + Chr(10) + '")
                        ' Removing line feeds after the CR step drops the LF of each CR LF pair. A
                        ' line ended only by LF is joined to the next one: "A" LF "B" prints as
                        ' "AB".
                        Filtro_Edit = Replace(Filtro_Edit, vbLf, "")

                        Campo.Text = "'" & Filtro_Edit & "'"

                    ElseIf Campo.Name = "res_texto" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"

                    ElseIf Campo.Name = "res_textoimp" Then
                        Campo.Text = "'" & Funções.FixString(Me.Descritivo) & "'"

                    ElseIf Campo.Name = "idioma" Then
                        Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"


                    ElseIf Campo.Name = "res_tipoobj" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0551") & ":'"

                    ElseIf Campo.Name = "res_tipoprep" Then
                        ' campo and Campo are the same loop variable, because Visual Basic names
                        ' are case-insensitive.
                        campo.Text = "'" & Funções.LoadImpString("F2508") & ":'"

                    ElseIf Campo.Name = "res_criticidade" Then
                        campo.Text = "'" & Funções.LoadImpString("F2521") & ":'"

                    ElseIf Campo.Name = "res_muitocritico" Then
                        campo.Text = "'" & Funções.LoadImpString("F2522") & "'"

                    ElseIf Campo.Name = "res_critico" Then
                        campo.Text = "'" & Funções.LoadImpString("F2523") & "'"

                    ElseIf Campo.Name = "res_normal" Then
                        campo.Text = "'" & Funções.LoadImpString("F1653") & "'"

                    ElseIf Campo.Name = "res_baixo" Then
                        campo.Text = "'" & Funções.LoadImpString("F2524") & "'"

                    ElseIf Campo.Name = "res_prevtdm" Then
                        campo.Text = "'" & Funções.LoadImpString("F0277") & ":'"

                    ElseIf Campo.Name = "res_tarefas" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0284") & "'"

                        '________________________________________ LOADS __________________________________________

                    ElseIf Campo.Name = "res_ntk" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next

                ' Subreports keep their own formula fields, which the loop over the main report
                ' does not reach, so each is handled by name. A subreport with any other name is
                ' left unchanged.
                For Each Report As CrystalDecisions.CrystalReports.Engine.ReportDocument In .Subreports

                    If Report.Name = "PrevHH" Then
                        For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Report.DataDefinition.FormulaFields
                            If Campo.Name = "res_prevh" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0285") & "'"

                            ElseIf Campo.Name = "res_especialidade" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0273") & "'"

                            ElseIf Campo.Name = "res_rubrica" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0054") & "'"

                            ElseIf Campo.Name = "res_hh" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0286") & "'"

                            ElseIf Campo.Name = "res_custo" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0128") & "'"

                            ElseIf Campo.Name = "res_total" Then
                                ' The total label shares key "F0100" and the trailing colon with
                                ' the PrevAA, PrevOO and TotalPrev subreports, so all totals print
                                ' the same caption.
                                Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"

                            End If
                        Next
                        '___________________________________________________________________________________

                    ElseIf Report.Name = "PrevAA" Then
                        For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Report.DataDefinition.FormulaFields
                            If Campo.Name = "res_preva" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0287") & "'"

                            ElseIf Campo.Name = "res_artigo" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0045") & "'"

                            ElseIf Campo.Name = "res_rubrica" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0054") & "'"

                            ElseIf Campo.Name = "res_quant" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0117") & "'"

                            ElseIf Campo.Name = "res_custo" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0128") & "'"

                            ElseIf Campo.Name = "res_total" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            End If
                        Next
                        '___________________________________________________________________________________

                    ElseIf Report.Name = "PrevOO" Then
                        For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Report.DataDefinition.FormulaFields
                            If Campo.Name = "res_prevo" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0288") & "'"

                            ElseIf Campo.Name = "res_des" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0137") & "'"

                            ElseIf Campo.Name = "res_fornecedor" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0013") & "'"

                            ElseIf Campo.Name = "res_rubrica" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0054") & "'"

                            ElseIf Campo.Name = "res_custo" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0128") & "'"

                            ElseIf Campo.Name = "res_total" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            End If
                        Next
                        '___________________________________________________________________________________

                    ElseIf Report.Name = "PrevDoc" Then
                        ' PrevDoc has only two labels; its other formula fields keep their
                        ' design-time text.
                        For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Report.DataDefinition.FormulaFields
                            If Campo.Name = "res_prevdoc" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0224") & "'"

                            ElseIf Campo.Name = "res_doc" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0659") & "'"
                            End If
                        Next
                        '___________________________________________________________________________________

                    ElseIf Report.Name = "TotalPrev" Then
                        For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In Report.DataDefinition.FormulaFields
                            If Campo.Name = "res_total" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            End If
                        Next
                    End If
                Next
            End With
            ' The preview shows the report after both the main and subreport fields have been set,
            ' because those loops finish inside the With block above.
            If Me.ParaEcrã.Checked Then
                With ImpFrm
                    .CRViewer.ReportSource = Rel
                    .Text = Funções.LoadString("F2563")
                    .ShowDialog()
                End With
            End If

            If Me.ParaImpressora.Checked Then
                ImprimirRelatório(Rel)
            End If

        Catch ex As Exception
            Dim ErrFrm As New Erro
            With ErrFrm
                .Produto = Principal.Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ImpFrm.Dispose()
            ' Closing the report releases the loaded file along with its subreports before the
            ' object is disposed.
            If Rel IsNot Nothing Then Rel.Close() : Rel.Dispose()
        End Try
    End Sub

#End Region


End Class
