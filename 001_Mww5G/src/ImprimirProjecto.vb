' Prints one of three project reports through Crystal Reports, either shown in a viewer window or
' sent to the printer. The caller fills Condicao and Filtro, and the Opcao1 caption and Tag,
' before showing the form. Load localizes the captions and strips a marker from Condicao. OK then
' calls the print method picked by Opcao3, Opcao4 or Opcao5. Each print method loads a report
' template and appends a record selection: either the single project in Opcao1 or the caller's
' condition. It then fills the template's label formulas with localized strings and displays or
' prints the report, with the free text from Texto (kept in Descritivo) printed by all three.
Imports ObsaRen.Resources

Public Class ImprimirProjecto
    ''' <summary>
    ''' Shared helper for resource lookups and for preparing text before it is quoted into formulas.
    ''' Its Produto is assigned in Load before the first lookup.
    ''' </summary>
    ReadOnly Funções As New ObsaRen.Functions
    ''' <summary>
    ''' Supplies the company name, the language value and the close-after-print setting. Its Produto
    ''' is assigned in Load along with Funções.
    ''' </summary>
    ReadOnly Propriedades As New ObsaRen.Properties

    ''' <summary>
    ''' Free text typed through the Texto button. It is reset to empty on each Load and written into
    ''' the res_textoimp formula of whichever report is printed.
    ''' </summary>
    Dim Descritivo As String = String.Empty
    ''' <summary>
    ''' Record selection text appended as-is to the template's formula when Opcao2 is checked. The
    ''' caller sets it, and Load removes every occurrence of the literal ///&lt;--&gt;/// from it
    ''' before any report uses it.
    ''' </summary>
    Public Condicao As String = String.Empty
    ''' <summary>
    ''' Readable form of the current filter, printed in the filter area when Opcao2 is checked. Its
    ''' carriage returns become Crystal line breaks in the print methods.
    ''' </summary>
    Public Filtro As String
    Public OrdImprimir As ObsaRen.Functions.OrdemImp

    ''' <summary>
    ''' Sets defaults so a report can be printed without touching any option: the single-project
    ''' scope, the first report type and on-screen output.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Opcao1.Checked = True
        Opcao3.Checked = True
        ParaEcra.Checked = True
    End Sub
    Private Sub ImprimirProjecto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both helpers get the current product before anything else in Load, because every
        ' LoadString call below goes through Funções.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        With Funções
            Text = .LoadString("F3807")
            GBRelatorio.Text = .LoadString("F0070")
            ' The three report captions come from keys F3710, F4203 and F4204. The print methods
            ' reuse the same keys for the viewer title, so the window is named after the chosen
            ' option.
            Opcao3.Text = .LoadString("F3710")
            Opcao4.Text = .LoadString("F4203")
            Opcao5.Text = .LoadString("F4204")

            Texto.Text = .LoadString("F0071")
            GBListagem.Text = .LoadString("F0072")
            ParaEcra.Text = .LoadString("F0073")
            ParaImpressora.Text = .LoadString("F0074")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With

        ' Removes the marker everywhere in the string. If it were left in, it would be appended to
        ' the record selection formula along with the rest of Condicao.
        Condicao = Condicao.Replace("///<-->///", "")
        ' Clears any description left from an earlier showing of the same form instance, so old
        ' text is not printed again.
        Descritivo = ""

        ' Gives OK the focus, so pressing Enter or Space prints straight away with the defaults.
        OK.Select()
    End Sub
    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        ' Setting DialogResult on a modal form closes it, and the caller sees Cancel.
        DialogResult = DialogResult.Cancel
    End Sub
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' The button is disabled and the wait cursor shown for the whole run. Each print method
        ' catches exceptions inside its own Try block, so an error there does not skip restoring
        ' them below.
        Cursor = Cursors.WaitCursor
        OK.Enabled = False
        ' Only the first checked of Opcao3, Opcao4 and Opcao5 runs. If none is checked, nothing
        ' prints, but the button, the cursor and the close check are still handled.
        If Opcao3.Checked Then
            ImprimirProjectoFicha()
        ElseIf Opcao4.Checked Then
            ImprimirProjectoRelatorio()
        ElseIf Opcao5.Checked Then
            ImprimirProjectoCusto()
        End If
        OK.Enabled = True
        Cursor = Cursors.Default
        ' When the FecharRelatorios setting is on, the form closes after printing and returns
        ' Cancel, just as the Cancel button does.
        If Propriedades.FecharRelatorios Then
            DialogResult = DialogResult.Cancel
        End If
    End Sub
    Private Sub Texto_Click(sender As Object, e As EventArgs) Handles Texto.Click
        ' The prompt is the caption of the selected report, so the user sees which report the text
        ' is for. The text is not bound to that report, though: switching options afterward prints
        ' it with the new choice.
        If Opcao3.Checked Then
            ' InputBox returns an empty string when the user cancels, and that empty string
            ' replaces any text entered earlier.
            Descritivo = InputBox(Opcao3.Text, Funções.LoadString("F0083"), "")
        ElseIf Opcao4.Checked Then
            Descritivo = InputBox(Opcao4.Text, Funções.LoadString("F0083"), "")
        ElseIf Opcao5.Checked Then
            Descritivo = InputBox(Opcao5.Text, Funções.LoadString("F0083"), "")
        End If
    End Sub
    ''' <summary>
    ''' Prints the project sheet from the ProjF template and also relabels its selot and agregarot
    ''' subreports.
    ''' </summary>
    Sub ImprimirProjectoFicha()
        Dim Filt As String = String.Empty
        ' The viewer form is created before the Try, so the Finally block can dispose it whether
        ' the report succeeds or fails.
        Dim Impresso As New ImpRel

        Dim ImprimirRelatorio As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        ' Loads the named template into the document. If the variable comes back Nothing, the
        ' method returns before the Try, and nothing is shown or printed.
        Main.CarregarRelatorio("ProjF", ImprimirRelatorio)
        If ImprimirRelatorio Is Nothing Then Exit Sub

        Try
            With ImprimirRelatorio
                If Opcao1.Checked Then
                    ' Appends a comparison with the project number held in Opcao1.Tag to whatever
                    ' selection formula the template already has. The Tag is concatenated into the
                    ' formula text without quotes.
                    .RecordSelectionFormula = .RecordSelectionFormula & "{Projectos.UltPrjeto} = " & Opcao1.Tag
                    ' The printed filter line is a localized prefix, a space and the Opcao1
                    ' caption.
                    Filt = Funções.LoadImpString("F3744") & " " & Funções.FixString(Opcao1.Text)
                ElseIf Opcao2.Checked Then
                    ' The caller's condition is appended to the template's existing formula with
                    ' no separator added here, so Condicao must already carry whatever joins it to
                    ' that formula.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                    Filt = Funções.FixString(Filtro)
                    ' The filter ends up inside a single-quoted Crystal string. Each carriage
                    ' return closes the literal, adds Chr(10) and reopens it, and line feeds are
                    ' dropped, so a CR LF pair gives one break. For A, CR LF, B the field text
                    ' becomes 'A' + Chr(10) + 'B'.
                    Filt = Replace(Filt, vbCr, "' + Chr(10) + '")
                    Filt = Replace(Filt, vbLf, "")
                End If

                ' Each formula field with a matching name gets a quoted string literal, so the
                ' template's labels appear in the user's language. Unmatched fields keep their
                ' template formula. Labels that head a value put the colon inside the quotes.
                For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If Campo.Name = "res_tit" Then
                        Campo.Text = "'" & Funções.LoadImpString("F3722") & "'"
                    ElseIf Campo.Name = "ExiRodEmp" Then
                        ' Unlike the resource strings, the company name, the filter and the free
                        ' text go through FixString before being placed between quotes.
                        Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf Campo.Name = "res_filtro" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf Campo.Name = "res_filtroimp" Then
                        ' Filt was already passed through FixString and had its line breaks
                        ' converted above, so it is quoted as it is.
                        Campo.Text = "'" & Filt & "'"
                    ElseIf Campo.Name = "res_texto" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf Campo.Name = "res_textoimp" Then
                        Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf Campo.Name = "idioma" Then
                        ' Passes the current Idioma value to the report as a text literal,
                        ' converted with CStr first.
                        Campo.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                    ElseIf Campo.Name = "res_tipoproj" Then
                        Campo.Text = "'" & Funções.LoadImpString("F3699") & ":'"
                    ElseIf Campo.Name = "res_tipotrab" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0276") & ":'"
                    ElseIf Campo.Name = "res_estado" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0095") & ":'"
                    ElseIf Campo.Name = "res_programado" Then
                        Campo.Text = "'" & Funções.LoadImpString("F3707") & "'"
                    ElseIf Campo.Name = "res_emcurso" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0418") & "'"
                    ElseIf Campo.Name = "res_terminado" Then
                        Campo.Text = "'" & Funções.LoadImpString("F3708") & "'"
                    ElseIf Campo.Name = "res_naorealizado" Then
                        Campo.Text = "'" & Funções.LoadImpString("F3709") & "'"
                    ElseIf Campo.Name = "res_encerrado" Then
                        Campo.Text = "'" & Funções.LoadImpString("F3720") & "'"
                    ElseIf Campo.Name = "res_periodo" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0278") & ":'"
                    ElseIf Campo.Name = "dias" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0280") & "'"
                    ElseIf Campo.Name = "semanas" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0281") & "'"
                    ElseIf Campo.Name = "meses" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0282") & "'"
                    ElseIf Campo.Name = "res_prevtdm" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0277") & ":'"
                    ElseIf Campo.Name = "res_dultima" Then
                        Campo.Text = "'" & Funções.LoadImpString("F3723") & ":'"
                    ElseIf Campo.Name = "res_dprog" Then
                        Campo.Text = "'" & Funções.LoadImpString("F3707") & ":'"
                    ElseIf Campo.Name = "res_dinicio" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0123") & ":'"
                    ElseIf Campo.Name = "res_dfim" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0124") & ":'"
                    ElseIf Campo.Name = "res_tarefasp" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0284") & "'"
                    ElseIf Campo.Name = "res_obs" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0134") & "'"
                    ElseIf Campo.Name = "res_oelab" Then
                        Campo.Text = "'" & Funções.LoadImpString("F1824") & ":'"
                    ElseIf Campo.Name = "res_oaprv" Then
                        Campo.Text = "'" & Funções.LoadImpString("F1669") & ":'"
                    ElseIf Campo.Name = "res_ntk" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    ElseIf Campo.Name = "res_num" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0926") & "'"
                    ElseIf Campo.Name = "res_ot" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0050") & "'"
                    ElseIf Campo.Name = "res_objecto" Then
                        ' Products AWW and AWWE label this column with key F0617, and every other
                        ' product gets F0051. The same choice is repeated in both subreports.
                        Campo.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                    ElseIf Campo.Name = "res_inicio" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0123") & "'"
                    ElseIf Campo.Name = "res_fim" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0124") & "'"
                    ElseIf Campo.Name = "res_ordtrab" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0432") & "'"
                    End If
                Next

                ' Only subreports named selot and agregarot are relabelled, and any other
                ' subreport keeps its template formulas. Their key choices differ from the main
                ' report's. For example, res_ot gets a trailing colon here, and res_programado
                ' uses F0417 in agregarot but F3707 in the main report.
                For Each SubReport As CrystalDecisions.CrystalReports.Engine.ReportDocument In .Subreports
                    If SubReport.Name = "selot" Then
                        For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In SubReport.DataDefinition.FormulaFields
                            If Campo.Name = "res_num" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0926") & "'"
                            ElseIf Campo.Name = "res_ot" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0050") & ":'"
                            ElseIf Campo.Name = "res_objecto" Then
                                Campo.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                            ElseIf Campo.Name = "res_inicio" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0123") & ":'"
                            ElseIf Campo.Name = "res_fim" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0124") & ":'"
                            ElseIf Campo.Name = "res_tarefasp" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0284") & "'"
                            ElseIf Campo.Name = "res_prep" Then
                                Campo.Text = "'" & Funções.LoadImpString("F2529") & "'"
                            ElseIf Campo.Name = "res_num" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0926") & "'"
                            ElseIf Campo.Name = "res_tarefa" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0284") & "'"
                            ElseIf Campo.Name = "res_result" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0095") & "'"
                            End If
                        Next
                    ElseIf SubReport.Name = "agregarot" Then
                        For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In SubReport.DataDefinition.FormulaFields
                            If Campo.Name = "res_ot" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0050") & ":'"
                            ElseIf Campo.Name = "res_objecto" Then
                                Campo.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                            ElseIf Campo.Name = "res_tipotrab" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0276") & ":'"
                            ElseIf Campo.Name = "res_estado" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0095") & ":'"
                            ElseIf Campo.Name = "res_programado" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0417") & "'"
                            ElseIf Campo.Name = "res_emcurso" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0418") & "'"
                            ElseIf Campo.Name = "res_terminado" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0419") & "'"
                            ElseIf Campo.Name = "res_naorealizado" Then
                                Campo.Text = "'" & Funções.LoadImpString("F2349") & "'"
                            ElseIf Campo.Name = "res_encerrado" Then
                                Campo.Text = "'" & Funções.LoadImpString("F2943") & "'"
                            ElseIf Campo.Name = "res_prog" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0417") & ":'"
                            ElseIf Campo.Name = "res_inicio" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0123") & ":'"
                            ElseIf Campo.Name = "res_fim" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0124") & ":'"
                            ElseIf Campo.Name = "res_tarefasp" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0284") & "'"
                            ElseIf Campo.Name = "res_prep" Then
                                Campo.Text = "'" & Funções.LoadImpString("F2529") & "'"
                            ElseIf Campo.Name = "res_num" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0926") & "'"
                            ElseIf Campo.Name = "res_tarefa" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0284") & "'"
                            ElseIf Campo.Name = "res_result" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0095") & "'"
                            End If
                        Next
                    End If
                Next
            End With

            ' Screen and printer output are tested separately, and each one runs when its option
            ' is checked.
            If ParaEcra.Checked Then
                With Impresso
                    ' The viewer is shown modally, so the document stays open while the user looks
                    ' at it and is only closed afterward in Finally.
                    .CRViewer.ReportSource = ImprimirRelatorio
                    .Text = Funções.LoadString("F3710")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                ' Printing goes through the shared Main routine with the fully filtered and
                ' labelled document.
                Main.ImprimirRelatório(ImprimirRelatorio)
            End If
        Catch ex As Exception
            ' Any failure while filtering, labelling, viewing or printing is shown in the error
            ' dialog with its message and is not rethrown, so OK_Click carries on and re-enables
            ' the button.
            With New ObsaRen.Erro
                .Produto = Principal.Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' Runs on success and on failure alike: the viewer form is disposed, and the report is
            ' closed and then disposed.
            Impresso.Dispose()
            If ImprimirRelatorio IsNot Nothing Then ImprimirRelatorio.Close() : ImprimirRelatorio.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Prints the project cost report from the ProjC template. It uses the same scope and filter
    ''' handling as the project sheet, but it relabels no subreports and fills its own set of label
    ''' fields.
    ''' </summary>
    Sub ImprimirProjectoCusto()
        Dim Filt As String = String.Empty
        Dim Impresso As New ImpRel

        Dim ImprimirRelatorio As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Main.CarregarRelatorio("ProjC", ImprimirRelatorio)
        If ImprimirRelatorio Is Nothing Then Exit Sub

        Try
            With ImprimirRelatorio
                ' Same scope choice as the project sheet: either the Opcao1 project number or the
                ' caller's Condicao is appended to the template's selection formula.
                If Opcao1.Checked Then
                    .RecordSelectionFormula = .RecordSelectionFormula & "{Projectos.UltPrjeto} = " & Opcao1.Tag
                    Filt = Funções.LoadImpString("F3744") & " " & Funções.FixString(Opcao1.Text)
                ElseIf Opcao2.Checked Then
                    .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                    Filt = Funções.FixString(Filtro)
                    ' Same line-break escaping as the project sheet, needed because Filt is placed
                    ' between single quotes in res_filtroimp.
                    Filt = Replace(Filt, vbCr, "' + Chr(10) + '")
                    Filt = Replace(Filt, vbLf, "")
                End If

                ' The title key here, F4204, is also the key of the Opcao5 caption.
                For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If Campo.Name = "res_tit" Then
                        Campo.Text = "'" & Funções.LoadImpString("F4204") & "'"
                    ElseIf Campo.Name = "ExiRodEmp" Then
                        Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf Campo.Name = "res_filtro" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf Campo.Name = "res_filtroimp" Then
                        Campo.Text = "'" & Filt & "'"
                    ElseIf Campo.Name = "res_texto" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf Campo.Name = "res_textoimp" Then
                        ' Descritivo is whatever was last entered through Texto, or empty if
                        ' nothing was entered since Load.
                        Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf Campo.Name = "res_num" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0926") & "'"
                    ElseIf Campo.Name = "res_ot" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0050") & "'"
                    ElseIf Campo.Name = "res_data" Then
                        Campo.Text = "'" & Funções.LoadImpString("F3688") & "'"
                    ElseIf Campo.Name = "res_hh" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0044") & "'"
                    ElseIf Campo.Name = "res_mat" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0576") & "'"
                    ElseIf Campo.Name = "res_outros" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0674") & "'"
                    ElseIf Campo.Name = "res_total" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0100") & "'"
                    ElseIf Campo.Name = "res_subtotal" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                    ElseIf Campo.Name = "res_ntk" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End If
                Next
            End With

            ' The viewer title uses F4204, the same key as the Opcao5 caption.
            If ParaEcra.Checked Then
                With Impresso
                    .CRViewer.ReportSource = ImprimirRelatorio
                    .Text = Funções.LoadString("F4204")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(ImprimirRelatorio)
            End If
        Catch ex As Exception
            ' Errors are reported in the same dialog as in the project sheet, and OK_Click
            ' continues afterward.
            With New ObsaRen.Erro
                .Produto = Principal.Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' Disposes the viewer form, and closes and disposes the report document, on every exit
            ' from the Try.
            Impresso.Dispose()
            If ImprimirRelatorio IsNot Nothing Then ImprimirRelatorio.Close() : ImprimirRelatorio.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Prints the project report from the ProjR template. It follows the project sheet step by
    ''' step, but res_tarefasp uses a different key, res_tarefasr is added, and both subreports also
    ''' fill res_realz and res_naorealz.
    ''' </summary>
    Public Sub ImprimirProjectoRelatorio()
        Dim Filt As String = String.Empty
        Dim Impresso As New ImpRel

        Dim ImprimirRelatorio As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Main.CarregarRelatorio("ProjR", ImprimirRelatorio)
        If ImprimirRelatorio Is Nothing Then Exit Sub

        Try
            With ImprimirRelatorio
                ' Scope handling is identical to the other two reports, so a change to it belongs
                ' in all three methods.
                If Opcao1.Checked Then
                    .RecordSelectionFormula = .RecordSelectionFormula & "{Projectos.UltPrjeto} = " & Opcao1.Tag
                    Filt = Funções.LoadImpString("F3744") & " " & Funções.FixString(Opcao1.Text)
                ElseIf Opcao2.Checked Then
                    .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                    Filt = Funções.FixString(Filtro)
                    ' Carriage returns become Chr(10) joins and line feeds are dropped, so the
                    ' quoted filter literal stays one valid formula string.
                    Filt = Replace(Filt, vbCr, "' + Chr(10) + '")
                    Filt = Replace(Filt, vbLf, "")
                End If

                ' The title key F3722 is the same as in the project sheet, so the two printed
                ' reports share that title.
                For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                    If Campo.Name = "res_tit" Then
                        Campo.Text = "'" & Funções.LoadImpString("F3722") & "'"
                    ElseIf Campo.Name = "ExiRodEmp" Then
                        Campo.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                    ElseIf Campo.Name = "res_filtro" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0085") & "'"
                    ElseIf Campo.Name = "res_filtroimp" Then
                        Campo.Text = "'" & Filt & "'"
                    ElseIf Campo.Name = "res_texto" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                    ElseIf Campo.Name = "res_textoimp" Then
                        Campo.Text = "'" & Funções.FixString(Descritivo) & "'"
                    ElseIf Campo.Name = "idioma" Then
                        Campo.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                    ElseIf Campo.Name = "res_tipoproj" Then
                        Campo.Text = "'" & Funções.LoadImpString("F3699") & ":'"
                    ElseIf Campo.Name = "res_tipotrab" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0276") & ":'"
                    ElseIf Campo.Name = "res_estado" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0095") & ":'"
                    ElseIf Campo.Name = "res_programado" Then
                        Campo.Text = "'" & Funções.LoadImpString("F3707") & "'"
                    ElseIf Campo.Name = "res_emcurso" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0418") & "'"
                    ElseIf Campo.Name = "res_terminado" Then
                        Campo.Text = "'" & Funções.LoadImpString("F3708") & "'"
                    ElseIf Campo.Name = "res_naorealizado" Then
                        Campo.Text = "'" & Funções.LoadImpString("F3709") & "'"
                    ElseIf Campo.Name = "res_encerrado" Then
                        Campo.Text = "'" & Funções.LoadImpString("F3720") & "'"
                    ElseIf Campo.Name = "res_periodo" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0278") & ":'"
                    ElseIf Campo.Name = "dias" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0280") & "'"
                    ElseIf Campo.Name = "semanas" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0281") & "'"
                    ElseIf Campo.Name = "meses" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0282") & "'"
                    ElseIf Campo.Name = "res_prevtdm" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0277") & ":'"
                    ElseIf Campo.Name = "res_dultima" Then
                        Campo.Text = "'" & Funções.LoadImpString("F3723") & ":'"
                    ElseIf Campo.Name = "res_dprog" Then
                        Campo.Text = "'" & Funções.LoadImpString("F3707") & ":'"
                    ElseIf Campo.Name = "res_dinicio" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0123") & ":'"
                    ElseIf Campo.Name = "res_dfim" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0124") & ":'"
                    ElseIf Campo.Name = "res_tarefasp" Then
                        ' The project sheet labels res_tarefasp with F0284; this report uses F0936
                        ' here and fills res_tarefasr with F0937.
                        Campo.Text = "'" & Funções.LoadImpString("F0936") & "'"
                    ElseIf Campo.Name = "res_tarefasr" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0937") & "'"
                    ElseIf Campo.Name = "res_ntk" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0020") & "'"
                    ElseIf Campo.Name = "res_num" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0926") & "'"
                    ElseIf Campo.Name = "res_ot" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0050") & "'"
                    ElseIf Campo.Name = "res_objecto" Then
                        Campo.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                    ElseIf Campo.Name = "res_inicio" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0123") & "'"
                    ElseIf Campo.Name = "res_fim" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0124") & "'"
                    ElseIf Campo.Name = "res_ordtrab" Then
                        Campo.Text = "'" & Funções.LoadImpString("F0432") & "'"
                    End If
                Next

                ' Only selot and agregarot are relabelled. Both receive the extra res_realz and
                ' res_naorealz labels, which the project sheet does not set.
                For Each SubReport As CrystalDecisions.CrystalReports.Engine.ReportDocument In .Subreports
                    If SubReport.Name = "selot" Then
                        For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In SubReport.DataDefinition.FormulaFields
                            If Campo.Name = "res_num" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0926") & "'"
                            ElseIf Campo.Name = "res_ot" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0050") & ":'"
                            ElseIf Campo.Name = "res_objecto" Then
                                Campo.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                            ElseIf Campo.Name = "res_inicio" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0123") & ":'"
                            ElseIf Campo.Name = "res_fim" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0124") & ":'"
                            ElseIf Campo.Name = "res_tarefasp" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0936") & "'"
                            ElseIf Campo.Name = "res_tarefasr" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0937") & "'"
                            ElseIf Campo.Name = "res_prep" Then
                                Campo.Text = "'" & Funções.LoadImpString("F2529") & "'"
                            ElseIf Campo.Name = "res_num" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0926") & "'"
                            ElseIf Campo.Name = "res_tarefa" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0284") & "'"
                            ElseIf Campo.Name = "res_result" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0095") & "'"
                            ElseIf Campo.Name = "res_realz" Then
                                Campo.Text = "'" & Funções.LoadImpString("F2539") & "'"
                            ElseIf Campo.Name = "res_naorealz" Then
                                Campo.Text = "'" & Funções.LoadImpString("F2349") & "'"
                            End If
                        Next
                    ElseIf SubReport.Name = "agregarot" Then
                        For Each Campo As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In SubReport.DataDefinition.FormulaFields
                            If Campo.Name = "res_ot" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0050") & ":'"
                            ElseIf Campo.Name = "res_objecto" Then
                                Campo.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                            ElseIf Campo.Name = "res_tipotrab" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0276") & ":'"
                            ElseIf Campo.Name = "res_estado" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0095") & ":'"
                            ElseIf Campo.Name = "res_programado" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0417") & "'"
                            ElseIf Campo.Name = "res_emcurso" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0418") & "'"
                            ElseIf Campo.Name = "res_terminado" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0419") & "'"
                            ElseIf Campo.Name = "res_naorealizado" Then
                                Campo.Text = "'" & Funções.LoadImpString("F2349") & "'"
                            ElseIf Campo.Name = "res_encerrado" Then
                                Campo.Text = "'" & Funções.LoadImpString("F2943") & "'"
                            ElseIf Campo.Name = "res_prog" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0417") & ":'"
                            ElseIf Campo.Name = "res_inicio" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0123") & ":'"
                            ElseIf Campo.Name = "res_fim" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0124") & ":'"
                            ElseIf Campo.Name = "res_tarefasp" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0936") & "'"
                            ElseIf Campo.Name = "res_tarefasr" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0937") & "'"
                            ElseIf Campo.Name = "res_prep" Then
                                Campo.Text = "'" & Funções.LoadImpString("F2529") & "'"
                            ElseIf Campo.Name = "res_num" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0926") & "'"
                            ElseIf Campo.Name = "res_tarefa" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0284") & "'"
                            ElseIf Campo.Name = "res_result" Then
                                Campo.Text = "'" & Funções.LoadImpString("F0095") & "'"
                            ElseIf Campo.Name = "res_realz" Then
                                Campo.Text = "'" & Funções.LoadImpString("F2539") & "'"
                            ElseIf Campo.Name = "res_naorealz" Then
                                Campo.Text = "'" & Funções.LoadImpString("F2349") & "'"
                            End If
                        Next
                    End If
                Next
            End With

            ' The viewer title uses F4203, the same key as the Opcao4 caption.
            If ParaEcra.Checked Then
                With Impresso
                    .CRViewer.ReportSource = ImprimirRelatorio
                    .Text = Funções.LoadString("F4203")
                    .ShowDialog()
                End With
            End If
            If ParaImpressora.Checked Then
                Main.ImprimirRelatório(ImprimirRelatorio)
            End If
        Catch ex As Exception
            ' Errors are reported in the same dialog as the other reports and are not rethrown.
            With New ObsaRen.Erro
                .Produto = Principal.Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
            End With
        Finally
            ' Disposes the viewer form, and closes and disposes the report document, on success or
            ' failure.
            Impresso.Dispose()
            If ImprimirRelatorio IsNot Nothing Then ImprimirRelatorio.Close() : ImprimirRelatorio.Dispose()
        End Try
    End Sub

End Class
