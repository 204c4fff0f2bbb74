' Produces four variants of one Crystal Reports report from the form's current state, each in its
' own public method. Each method loads a template through CarregarRelatorio, appends a condition
' on CodIntRelOT to its record selection, and fills the template's formula fields with localized
' text and values from the form. It then shows the report in a modal ImpRel viewer, sends it to
' ImprimirRelatório, or both, as ParaEcrã and ParaImpressora dictate. The four methods read the
' same shared members (FiltroRel, Descritivo, CodIntRelOT, CBGrafico, Propriedades) and differ
' only in template, title keys and grouping values.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Environment
Imports ObsaRen
Imports Winforms
Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the variant whose "grupo" formula names CodSintom. The other variants repeat this
    ''' exact sequence: load, restrict, fill formulas, output, then close. Any change to that
    ''' sequence must be copied into all four methods.
    ''' </summary>
    Public Sub RelOTSintoma()
        Dim FiltroImp As String = String.Empty
        ' The viewer form is created before anything else and disposed at the very end, outside
        ' the Try, so it is released even when Report turns out to be Nothing.
        Dim ImpRel As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' CarregarRelatorio receives the template name and the document. Everything after it
        ' assumes the document now holds that template.
        Call CarregarRelatorio("RelOT", Report)
        If Not Report Is Nothing Then
            Try
                With Report
                    ' The appended text starts with "AND", so it extends whatever selection
                    ' formula the loaded template already has. It keeps only records whose
                    ' RelCalibra.UltRegTrb equals CodIntRelOT.
                    .RecordSelectionFormula += "AND {RelCalibra.UltRegTrb} = " & CodIntRelOT
                    ' Formula fields whose names do not match a Case keep the text they were
                    ' designed with. A template lacking one of these names simply leaves that
                    ' value unset, with no error.
                    For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case Campo.Name
                            Case "res_tit"
                                ' Every value is wrapped in single quotes so Crystal evaluates it
                                ' as a string literal. The title joins three localized strings as
                                ' "A: B C".
                                Campo.Text = "'" & Funções.LoadImpString("F0432") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F1632") & "'"
                            Case "ExiRodEmp"
                                Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                ' Example trace for a filter of "A" + vbCrLf + "B". The vbCr step
                                ' gives "A' + Chr(10) + '" + vbLf + "B". The vbLf step gives "A' +
                                ' Chr(10) + 'B". After quoting, the result is 'A' + Chr(10) + 'B',
                                ' one line break in the report. CR must be replaced before LF is
                                ' stripped; otherwise CRLF pairs would lose their break.
                                FiltroImp = Funções.FixString(FiltroRel)
                                FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                                FiltroImp = Replace(FiltroImp, vbLf, "")
                                Campo.Text = "'" & FiltroImp & "'"

                            Case "res_texto"
                                ' The colon sits inside the closing quote, so the label prints as
                                ' "text:".
                                Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "grupo"
                                ' The report receives a column name as plain text rather than a
                                ' value. This is the only formula that changes between the first
                                ' three variants apart from the titles.
                                Campo.Text = "'" & "CodSintom" & "'"
                            Case "res_graf1"
                                Campo.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F0276") & "'"
                            Case "res_graf2"
                                Campo.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F1632") & "'"
                            Case "grafico"
                                ' The check box state is passed as the quoted text 'True' or
                                ' 'False', not as a Crystal boolean.
                                Campo.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                            Case "res_ntk"
                                Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With

                ' ShowDialog blocks until the viewer is closed. The document therefore stays open
                ' while displayed and is only closed by the Finally afterwards.
                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F0432") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F1632")
                        .ShowDialog()
                    End With
                End If
                ' Printing runs after the viewer closes when both boxes are checked. When neither
                ' is checked, the report is prepared but never output.
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Report)
                End If
            Catch ex As Exception
                ' Any exception from formula setup, display or printing ends up here. The message
                ' is shown in an Erro dialog tagged with Principal.Produto, and the Finally still
                ' runs.
                Dim Erro As New Erro
                Erro.Produto = Principal.Produto
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            Finally
                ' Close and Dispose run on success and on failure alike, so no report document
                ' outlives the method.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
        ImpRel.Dispose()
    End Sub

    ''' <summary>
    ''' Same flow as RelOTSintoma, with "grupo" set to CodSistem and the F0236 and F0528 keys in the
    ''' titles.
    ''' </summary>
    Public Sub RelOTSistema()
        Dim FiltroImp As String = String.Empty

        Dim ImpRel As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Call CarregarRelatorio("RelOT", Report)
        If Not Report Is Nothing Then
            Try
                With Report
                    .RecordSelectionFormula += "AND {RelCalibra.UltRegTrb} = " & CodIntRelOT
                    For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case Campo.Name
                            Case "res_tit"
                                Campo.Text = "'" & Funções.LoadImpString("F0432") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0236") & "'"
                            Case "ExiRodEmp"
                                Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                FiltroImp = Funções.FixString(FiltroRel)
                                FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                                FiltroImp = Replace(FiltroImp, vbLf, "")
                                Campo.Text = "'" & FiltroImp & "'"

                            Case "res_texto"
                                Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "grupo"
                                ' Only this value and the title keys distinguish this variant from
                                ' the other RelOT-based ones.
                                Campo.Text = "'" & "CodSistem" & "'"
                            Case "res_graf1"
                                Campo.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F0276") & "'"
                            Case "res_graf2"
                                Campo.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F0528") & "'"
                            Case "grafico"
                                Campo.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                            Case "res_ntk"
                                Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With

                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = Report
                        ' The window title uses the same keys as res_tit, but through LoadString
                        ' instead of LoadImpString.
                        .Text = Funções.LoadString("F0432") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0236")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Report)
                End If
            Catch ex As Exception
                Dim Erro As New Erro
                Erro.Produto = Principal.Produto
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            Finally
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
        ImpRel.Dispose()
    End Sub

    ''' <summary>
    ''' Same flow as the two methods above, grouping by CodTipObj. F0551 is used in the main title,
    ''' the viewer title and res_graf2.
    ''' </summary>
    Public Sub RelOTTipoObjecto()
        Dim FiltroImp As String = String.Empty

        Dim ImpRel As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Call CarregarRelatorio("RelOT", Report)
        If Not Report Is Nothing Then
            Try
                With Report
                    .RecordSelectionFormula += "AND {RelCalibra.UltRegTrb} = " & CodIntRelOT
                    For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case Campo.Name
                            Case "res_tit"
                                Campo.Text = "'" & Funções.LoadImpString("F0432") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0551") & "'"
                            Case "ExiRodEmp"
                                Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                FiltroImp = Funções.FixString(FiltroRel)
                                FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                                FiltroImp = Replace(FiltroImp, vbLf, "")
                                Campo.Text = "'" & FiltroImp & "'"

                            Case "res_texto"
                                Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Case "grupo"
                                ' The grouping value is passed as quoted text, exactly as in the
                                ' other RelOT variants.
                                Campo.Text = "'" & "CodTipObj" & "'"
                            Case "res_graf1"
                                Campo.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F0276") & "'"
                            Case "res_graf2"
                                Campo.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F0551") & "'"
                            Case "grafico"
                                Campo.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                            Case "res_ntk"
                                Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With

                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = Report
                        .Text = Funções.LoadString("F0432") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0551")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Report)
                End If
            Catch ex As Exception
                Dim Erro As New Erro
                Erro.Produto = Principal.Produto
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            Finally
                ' Cleanup is identical to the other variants, so a failure in printing still
                ' releases the document.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
        ImpRel.Dispose()
    End Sub

    ''' <summary>
    ''' Loads the RelOT1 template instead of RelOT. It sets no "grupo" formula, fills the subtotal
    ''' and total labels instead, and fills only one chart caption.
    ''' </summary>
    Public Sub RelOTTipoTrabalho()
        Dim FiltroImp As String = String.Empty
        Dim ImpRel As New ImpRel
        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Call CarregarRelatorio("RelOT1", Report)
        If Not Report Is Nothing Then
            Try
                With Report
                    ' The same CodIntRelOT restriction is appended, so RelOT1 must also have a
                    ' selection formula that an "AND" clause can extend.
                    .RecordSelectionFormula += "AND {RelCalibra.UltRegTrb} = " & CodIntRelOT
                    For Each Campo As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case Campo.Name
                            Case "res_tit"
                                Campo.Text = "'" & Funções.LoadImpString("F0432") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0276") & "'"
                            Case "ExiRodEmp"
                                Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                FiltroImp = Funções.FixString(FiltroRel)
                                FiltroImp = Replace(FiltroImp, vbCr, "' + Chr(10) + '")
                                FiltroImp = Replace(FiltroImp, vbLf, "")
                                Campo.Text = "'" & FiltroImp & "'"

                            Case "res_texto"
                                Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma"
                                Campo.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            ' These labels exist only in this variant. Like res_texto, each
                            ' carries a trailing colon inside the literal.
                            Case "res_subtot"
                                Campo.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                            Case "res_tot"
                                Campo.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            ' There is no res_graf2 case here. If RelOT1 has such a field, it
                            ' keeps its design-time text.
                            Case "res_graf1"
                                Campo.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F0276") & "'"
                            Case "grafico"
                                Campo.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
                            Case "res_ntk"
                                Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With

                If ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = Report
                        ' The title ends with F0276, the same key used in res_tit and res_graf1 of
                        ' this method.
                        .Text = Funções.LoadString("F0432") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0276")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Report)
                End If
            Catch ex As Exception
                Dim Erro As New Erro
                Erro.Produto = Principal.Produto
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            Finally
                ' Closing here runs after the modal viewer has returned, so the displayed report
                ' is never closed while on screen.
                If Report IsNot Nothing Then Report.Close() : Report.Dispose()
            End Try
        End If
        ' Disposed unconditionally, even if the viewer was never shown because ParaEcrã was
        ' unchecked.
        ImpRel.Dispose()
    End Sub

End Class
