' Backs a WinForms print dialog for energy analyses and indicator analyses. Before showing it, the
' caller sets Tag, Condição and OrdImprimir, and on load the form adapts its scope options
' (Opcao1, Opcao2), its output options (Opcao3 for the Listagem reports, Opcao4 for the Ficha
' reports, Opcao5 for the Gráfico reports) and the Grupo graph list to that Tag. OK_Click then
' routes the checked options to one Imprimir method per Crystal Reports template. Each of those
' methods loads its template through CarregarRelatorio, narrows the record selection, sets the
' sort, fills the label formula fields with text looked up by key, and shows the report in an
' ImpRel viewer, sends it to ImprimirRelatório, or both. Free text typed through Texto is kept in
' Descritivo and printed in every report, and any change of output choice clears it. Every
' generator closes and disposes its ReportDocument in a Finally block and reports errors through
' an ObsaRen.Erro dialog.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

''' <summary>
''' The form's Tag selects the mode and must be one of the ten values tested below:
''' AnáliseEnergética, Energia, or IndE, IndO, IndP or IndT followed by Individual or Listagem. With
''' any other Tag, Load leaves the designer layout untouched and OK_Click runs no report at all.
''' </summary>
Public Class ImprimirAnálises
    ''' <summary>
    ''' Gate for Grupo_SelectedValueChanged. It is held False while Load clears and refills Grupo,
    ''' so that those programmatic selection changes neither wipe Descritivo nor force Opcao5 on. At
    ''' all other times it is True.
    ''' </summary>
    Dim Alterar As Boolean = True
    ''' <summary>
    ''' Helper shared by every method here for keyed text lookups (LoadString for form and viewer
    ''' captions, LoadImpString for report texts), FixString, the BDSelect database read and the IEE
    ''' recalculation. Load sets its Produto before first use.
    ''' </summary>
    Dim Funções As New ObsaRen.Functions
    ''' <summary>
    ''' Supplies NomeEmpresa, Idioma and FecharRelatorios to the reports and to OK_Click. Load also
    ''' copies Principal.Produto into it.
    ''' </summary>
    Dim Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' User-entered free text printed in the res_textoimp formula of every report. Only Texto_Click
    ''' fills it, through InputBox, and it is reset to empty whenever the output option or the graph
    ''' changes, so a description typed for one report does not carry over to another.
    ''' </summary>
    Dim Descritivo As String = String.Empty
    ''' <summary>
    ''' Public record-selection fragment set by the caller before the form loads. Load strips every
    ''' occurrence of the marker ///&lt;--&gt;/// from it, and the indicator methods append it
    ''' verbatim to the report's selection formula when Opcao2 is checked.
    ''' </summary>
    Public Condição As String = String.Empty
    Public Filtro As String = String.Empty
    ''' <summary>
    ''' Sort choice supplied by the caller. Tabela and Campo name a table and a field, and Ordem is
    ''' assigned directly as the sort direction. The energy reports use Tabela and Campo to look up
    ''' a database field, while the indicator reports turn them into a formula reference.
    ''' </summary>
    Public OrdImprimir As ObsaRen.Functions.OrdemImp

    ''' <summary>
    ''' Runs when the form loads: captions first, then the mode-specific layout for Tag. The Tag
    ''' blocks are independent Ifs with distinct values, so at most one matches. The single-record
    ''' modes (AnáliseEnergética and the Individual tags) hide Opcao2 and Opcao3 and move any check
    ''' off them, while Energia and the Listagem tags show both.
    ''' </summary>
    Private Sub ImprimirAnálises_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim I As Integer = 0

        ' Produto is copied to both helpers before any LoadString call below, so every later
        ' lookup made through Funções and Propriedades from this form already runs with it set.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' Screen output is the default on each load. ParaImpressora can still be checked as well,
        ' and the report methods honour both when both are checked.
        ParaEcra.Checked = True
        With Funções
            ' The form caption and the ParaImpressora caption both come from key F0074.
            Me.Text = .LoadString("F0074")
            Texto.Text = .LoadString("F0071")
            GBRelatorio.Text = .LoadString("F0070")
            GBListagem.Text = .LoadString("F0072")
            ParaEcra.Text = .LoadString("F0073")
            ParaImpressora.Text = .LoadString("F0074")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With

        ' The marker is removed here, once per load, so every indicator method appends the cleaned
        ' condition. A value assigned to Condição after Load would be appended with the marker
        ' still in it.
        Condição = Condição.Replace("///<-->///", "")

        ' Single-analysis energy mode: only the Ficha (Opcao4) and graph (Opcao5) outputs stay
        ' visible, and the scope stays on Opcao1 because Opcao2 is hidden.
        If Tag = "AnáliseEnergética" Then
            Opcao2.Visible = False
            ' A hidden option could still be checked from its earlier state. Checking Opcao1
            ' instead keeps the active scope on a visible choice, so the reports apply the
            ' single-analysis selection.
            If Opcao2.Checked Then Opcao1.Checked = True
            GBRelatorio.Text = Funções.LoadString("F1202")
            Opcao3.Visible = False
            ' Same rule for the output choice: a checked but hidden Opcao3 is replaced by Opcao4.
            ' OK_Click has no listing branch for AnáliseEnergética anyway.
            If Opcao3.Checked Then Opcao4.Checked = True
            Opcao4.Text = Funções.LoadString("F0078")
            ' The energy modes append a colon to the Opcao5 caption. Texto_Click later builds its
            ' graph prompt as Opcao5.Text, a space and Grupo.Text, so the colon sits between the
            ' two parts.
            Opcao5.Text = Funções.LoadString("F1241") & ":"
            ' Alterar is lowered before Items.Clear and raised only after SelectedIndex is set.
            ' This way Grupo_SelectedValueChanged ignores every selection change caused by
            ' clearing and refilling the list.
            Alterar = False
            With Grupo
                ' Keeps the previous selection when the list was already filled. Otherwise it
                ' starts at 3 in this mode, which is the fourth item below and maps to
                ' ImprimirGráficoAnáliseEnergéticaIEE in OK_Click. If nothing was selected,
                ' SelectedIndex is -1 and the list comes back with no selection.
                I = If(.Items.Count = 0, 3, CType(.SelectedIndex, Integer))
                .Items.Clear()
                ' The order of these four items is the contract with OK_Click: index 0 runs the
                ' Consumos graph, 1 the ConsumosKgep graph (whose titles add the F1143 text in
                ' parentheses, like this item), 2 the Custos graph and 3 the IEE graph. Adding or
                ' reordering items here needs the same change in both Select Case blocks there.
                .Items.Add(Funções.LoadString("F1207"))
                .Items.Add(Funções.LoadString("F1207") & " (" & Funções.LoadString("F1143") & ")")
                .Items.Add(Funções.LoadString("F0577"))
                .Items.Add(Funções.LoadString("F1206"))
                ' WinForms rejects an index outside -1 to Count - 1, so a carried-over index must
                ' fit the four items just added.
                .SelectedIndex = I
            End With
            ' From here on, user changes to Grupo again clear Descritivo and check Opcao5.
            Alterar = True
        End If

        ' Multi-analysis energy mode: all three outputs are available, Opcao3 gets its listing
        ' caption, and on first load the graph list starts at index 0, the Consumos graph.
        If Tag = "Energia" Then
            ' Showing Opcao2 lets this mode print every analysis in scope instead of only the one
            ' in Opcao1.
            Opcao2.Visible = True
            GBRelatorio.Text = Funções.LoadString("F1202")
            Opcao3.Visible = True
            Opcao3.Text = Funções.LoadString("F0227")
            Opcao4.Text = Funções.LoadString("F0078")
            Opcao5.Text = Funções.LoadString("F1241") & ":"
            Alterar = False
            With Grupo
                ' Unlike AnáliseEnergética the first-load default here is 0. The same four items
                ' follow, in the order OK_Click relies on.
                I = If(.Items.Count = 0, 0, CType(.SelectedIndex, Integer))
                .Items.Clear()
                .Items.Add(Funções.LoadString("F1207"))
                .Items.Add(Funções.LoadString("F1207") & " (" & Funções.LoadString("F1143") & ")")
                .Items.Add(Funções.LoadString("F0577"))
                .Items.Add(Funções.LoadString("F1206"))
                .SelectedIndex = I
            End With
            Alterar = True
        End If

        ' The eight indicator modes differ only in the GBRelatorio caption key (F1303 for IndE,
        ' F1304 for IndO, F1914 for IndP, F1305 for IndT) and in whether they are Individual,
        ' hiding Opcao2 and Opcao3, or Listagem, showing them.
        If Tag = "IndEIndividual" Then
            Opcao2.Visible = False
            If Opcao2.Checked Then Opcao1.Checked = True
            GBRelatorio.Text = Funções.LoadString("F1303")
            Opcao3.Visible = False
            If Opcao3.Checked Then Opcao4.Checked = True
            Opcao4.Text = Funções.LoadString("F0078")
            ' Indicator modes leave the Opcao5 caption without the trailing colon the energy modes
            ' add.
            Opcao5.Text = Funções.LoadString("F1241")
            Alterar = False
            With Grupo
                ' Indicator modes offer two graphs: index 0 runs ImprimirGráficoIndicador and
                ' index 1 runs ImprimirGráficoIndicadorConjunto. Those methods title their reports
                ' with F1367 followed by the F2293 or F2456 text, matching these two items.
                I = If(.Items.Count = 0, 0, CType(.SelectedIndex, Integer))
                .Items.Clear()
                .Items.Add(Funções.LoadString("F2293"))
                .Items.Add(Funções.LoadString("F2456"))
                .SelectedIndex = I
            End With
            Alterar = True
        End If

        ' Listagem variant of IndE. Opcao2 stays visible so the Condição filter can be used, and
        ' Opcao3 becomes the listing option that ImprimirListagemIndicador handles.
        If Tag = "IndEListagem" Then
            Opcao2.Visible = True
            GBRelatorio.Text = Funções.LoadString("F1303")
            Opcao3.Visible = True
            Opcao3.Text = Funções.LoadString("F0227")
            Opcao4.Text = Funções.LoadString("F0078")
            Opcao5.Text = Funções.LoadString("F1241")
            Alterar = False
            With Grupo
                I = If(.Items.Count = 0, 0, CType(.SelectedIndex, Integer))
                .Items.Clear()
                .Items.Add(Funções.LoadString("F2293"))
                .Items.Add(Funções.LoadString("F2456"))
                .SelectedIndex = I
            End With
            Alterar = True
        End If

        ' IndO single-record layout, the same as IndEIndividual apart from the F1304 group
        ' caption.
        If Tag = "IndOIndividual" Then
            Opcao2.Visible = False
            If Opcao2.Checked Then Opcao1.Checked = True
            GBRelatorio.Text = Funções.LoadString("F1304")
            Opcao3.Visible = False
            If Opcao3.Checked Then Opcao4.Checked = True
            Opcao4.Text = Funções.LoadString("F0078")
            Opcao5.Text = Funções.LoadString("F1241")
            Alterar = False
            With Grupo
                I = If(.Items.Count = 0, 0, CType(.SelectedIndex, Integer))
                .Items.Clear()
                .Items.Add(Funções.LoadString("F2293"))
                .Items.Add(Funções.LoadString("F2456"))
                .SelectedIndex = I
            End With
            Alterar = True
        End If

        ' IndO multi-record layout, the same as IndEListagem apart from the F1304 group caption.
        If Tag = "IndOListagem" Then
            Opcao2.Visible = True
            GBRelatorio.Text = Funções.LoadString("F1304")
            Opcao3.Visible = True
            Opcao3.Text = Funções.LoadString("F0227")
            Opcao4.Text = Funções.LoadString("F0078")
            Opcao5.Text = Funções.LoadString("F1241")
            Alterar = False
            With Grupo
                I = If(.Items.Count = 0, 0, CType(.SelectedIndex, Integer))
                .Items.Clear()
                .Items.Add(Funções.LoadString("F2293"))
                .Items.Add(Funções.LoadString("F2456"))
                .SelectedIndex = I
            End With
            Alterar = True
        End If

        ' IndP single-record layout with the F1914 caption. The report methods pick the IndP texts
        ' from the Tag prefix.
        If Tag = "IndPIndividual" Then
            Opcao2.Visible = False
            If Opcao2.Checked Then Opcao1.Checked = True
            GBRelatorio.Text = Funções.LoadString("F1914")
            Opcao3.Visible = False
            If Opcao3.Checked Then Opcao4.Checked = True
            Opcao4.Text = Funções.LoadString("F0078")
            Opcao5.Text = Funções.LoadString("F1241")
            Alterar = False
            With Grupo
                I = If(.Items.Count = 0, 0, CType(.SelectedIndex, Integer))
                .Items.Clear()
                .Items.Add(Funções.LoadString("F2293"))
                .Items.Add(Funções.LoadString("F2456"))
                .SelectedIndex = I
            End With
            Alterar = True
        End If

        ' IndP multi-record layout with the F1914 caption.
        If Tag = "IndPListagem" Then
            Opcao2.Visible = True
            GBRelatorio.Text = Funções.LoadString("F1914")
            Opcao3.Visible = True
            Opcao3.Text = Funções.LoadString("F0227")
            Opcao4.Text = Funções.LoadString("F0078")
            Opcao5.Text = Funções.LoadString("F1241")
            Alterar = False
            With Grupo
                I = If(.Items.Count = 0, 0, CType(.SelectedIndex, Integer))
                .Items.Clear()
                .Items.Add(Funções.LoadString("F2293"))
                .Items.Add(Funções.LoadString("F2456"))
                .SelectedIndex = I
            End With
            Alterar = True
        End If

        ' IndT single-record layout with the F1305 caption.
        If Tag = "IndTIndividual" Then
            Opcao2.Visible = False
            If Opcao2.Checked Then Opcao1.Checked = True
            GBRelatorio.Text = Funções.LoadString("F1305")
            Opcao3.Visible = False
            If Opcao3.Checked Then Opcao4.Checked = True
            Opcao4.Text = Funções.LoadString("F0078")
            Opcao5.Text = Funções.LoadString("F1241")
            Alterar = False
            With Grupo
                I = If(.Items.Count = 0, 0, CType(.SelectedIndex, Integer))
                .Items.Clear()
                .Items.Add(Funções.LoadString("F2293"))
                .Items.Add(Funções.LoadString("F2456"))
                .SelectedIndex = I
            End With
            Alterar = True
        End If

        ' IndT multi-record layout with the F1305 caption.
        If Tag = "IndTListagem" Then
            Opcao2.Visible = True
            GBRelatorio.Text = Funções.LoadString("F1305")
            Opcao3.Visible = True
            Opcao3.Text = Funções.LoadString("F0227")
            Opcao4.Text = Funções.LoadString("F0078")
            Opcao5.Text = Funções.LoadString("F1241")
            Alterar = False
            With Grupo
                I = If(.Items.Count = 0, 0, CType(.SelectedIndex, Integer))
                .Items.Clear()
                .Items.Add(Funções.LoadString("F2293"))
                .Items.Add(Funções.LoadString("F2456"))
                .SelectedIndex = I
            End With
            Alterar = True
        End If

        ' Focus goes to OK, so the user can confirm the options straight away.
        OK.Select()
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modal form closes it and returns Cancel to the caller, without
    ''' producing any report.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Opening the graph list counts as choosing a graph, so Opcao5 is checked and Descritivo
    ''' cleared. When Opcao5 is already checked nothing changes, so a description typed for the
    ''' current graph survives merely looking at the list.
    ''' </summary>
    Private Sub Grupo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grupo.DropDown
        If Not Opcao5.Checked Then
            Descritivo = ""
            Opcao5.Checked = True
        End If
    End Sub

    Private Sub Grupo_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grupo.SelectedValueChanged
        ' Reacts only to selection changes made while the form is visible and outside Load's
        ' repopulation, where Alterar is False. A new graph choice invalidates the typed
        ' description and checks Opcao5.
        If Visible AndAlso Alterar Then
            Descritivo = ""
            Opcao5.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Runs every report that matches the Tag and the checked output options. The tests are
    ''' separate Ifs in the order listing, Ficha, graph, so if more than one option is checked each
    ''' report runs in turn. Each generator catches the errors raised inside its own Try, after
    ''' which the cursor and the OK button are restored here.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Cursor = Windows.Forms.Cursors.WaitCursor
        ' Disabling OK keeps a second click from starting another run while this one is building
        ' or showing reports.
        OK.Enabled = False

        ' AnáliseEnergética has no listing branch, matching Load, which hides Opcao3 in that mode.
        If Tag = "AnáliseEnergética" Then
            If Opcao4.Checked Then ImprimirFichaAnáliseEnergética()
            If Opcao5.Checked Then
                ' The index-to-method mapping is fixed by the Grupo items that Load adds. An index
                ' of -1 runs no graph.
                Select Case Grupo.SelectedIndex
                    Case 0 : ImprimirGráficoAnáliseEnergéticaConsumos()
                    Case 1 : ImprimirGráficoAnáliseEnergéticaConsumosKgep()
                    Case 2 : ImprimirGráficoAnáliseEnergéticaCustos()
                    Case 3 : ImprimirGráficoAnáliseEnergéticaIEE()
                End Select
            End If
        End If

        ' Energia adds the listing (Opcao3) ahead of the same Ficha and graph choices as
        ' AnáliseEnergética.
        If Tag = "Energia" Then
            ' Only in this branch can ImprimirListagemAnáliseEnergética run.
            If Opcao3.Checked Then ImprimirListagemAnáliseEnergética()
            If Opcao4.Checked Then ImprimirFichaAnáliseEnergética()
            If Opcao5.Checked Then
                Select Case Grupo.SelectedIndex
                    Case 0 : ImprimirGráficoAnáliseEnergéticaConsumos()
                    Case 1 : ImprimirGráficoAnáliseEnergéticaConsumosKgep()
                    Case 2 : ImprimirGráficoAnáliseEnergéticaCustos()
                    Case 3 : ImprimirGráficoAnáliseEnergéticaIEE()
                End Select
            End If
        End If

        ' The four Individual indicator tags share one path. Inside the generators, the
        ' family-specific texts are chosen from the first four characters of Tag.
        If Tag = "IndEIndividual" Or
                Tag = "IndOIndividual" Or
                Tag = "IndPIndividual" Or
                Tag = "IndTIndividual" Then

            If Opcao4.Checked Then ImprimirFichaIndicador()
            If Opcao5.Checked Then
                Select Case Grupo.SelectedIndex
                    ' Indexes 0 and 1 follow the two Grupo items added for indicator modes. Any
                    ' other index runs nothing.
                    Case 0 : ImprimirGráficoIndicador()
                    Case 1 : ImprimirGráficoIndicadorConjunto()
                End Select
            End If
        End If

        ' The Listagem tags add ImprimirListagemIndicador for Opcao3 before the Ficha and graph
        ' outputs.
        If Tag = "IndEListagem" Or
                Tag = "IndOListagem" Or
                Tag = "IndPListagem" Or
                Tag = "IndTListagem" Then
            If Opcao3.Checked Then ImprimirListagemIndicador()
            If Opcao4.Checked Then ImprimirFichaIndicador()
            If Opcao5.Checked Then
                Select Case Grupo.SelectedIndex
                    Case 0 : ImprimirGráficoIndicador()
                    Case 1 : ImprimirGráficoIndicadorConjunto()
                End Select
            End If
        End If

        ' Reached after all chosen reports have been closed or printed, because each viewer is
        ' shown modally inside its generator.
        Cursor = Windows.Forms.Cursors.Default
        OK.Enabled = True
        ' When FecharRelatorios is set, the dialog closes after the run by returning Cancel.
        ' Otherwise it stays open so more reports can be produced with the same options.
        If Propriedades.FecharRelatorios Then DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Handles Opcao3, Opcao4 and Opcao5 together: any change of output option clears Descritivo,
    ''' so the description has to be entered again for the new choice.
    ''' </summary>
    Private Sub Opção3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opcao3.CheckedChanged, Opcao4.CheckedChanged, Opcao5.CheckedChanged
        Descritivo = ""
    End Sub

    ''' <summary>
    ''' Asks for the free text printed in the report. The prompt names the output chosen: the option
    ''' caption, or for graphs the Opcao5 caption followed by a space and the selected Grupo text.
    ''' The ElseIf chains take the first checked option in listing, Ficha, graph order, and with
    ''' none checked the prompt is empty.
    ''' </summary>
    Private Sub Texto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Texto.Click
        Dim TextoFinal As String = String.Empty

        ' In single-analysis energy mode the listing option is not considered, matching its hidden
        ' Opcao3.
        If Tag = "AnáliseEnergética" Then
            If Opcao4.Checked Then
                TextoFinal = Opcao4.Text
            ElseIf Opcao5.Checked Then
                ' With an Opcao5 text of "A:" and a Grupo text of "B", the prompt reads "A: B".
                TextoFinal = Opcao5.Text & " " & Grupo.Text
            End If
        End If
        If Tag = "Energia" Then
            If Opcao3.Checked Then
                TextoFinal = Opcao3.Text
            ElseIf Opcao4.Checked Then
                TextoFinal = Opcao4.Text
            ElseIf Opcao5.Checked Then
                TextoFinal = Opcao5.Text & " " & Grupo.Text
            End If
        End If
        ' The Individual indicator tags offer only Ficha and graph, like AnáliseEnergética.
        If Tag = "IndEIndividual" Or
            Tag = "IndOIndividual" Or
            Tag = "IndPIndividual" Or
            Tag = "IndTIndividual" Then
            If Opcao4.Checked Then
                TextoFinal = Opcao4.Text
            ElseIf Opcao5.Checked Then
                TextoFinal = Opcao5.Text & " " & Grupo.Text
            End If
        End If
        ' The Listagem indicator tags consider all three outputs, like Energia.
        If Tag = "IndEListagem" Or
                Tag = "IndOListagem" Or
                Tag = "IndPListagem" Or
                Tag = "IndTListagem" Then
            If Opcao3.Checked Then
                TextoFinal = Opcao3.Text
            ElseIf Opcao4.Checked Then
                TextoFinal = Opcao4.Text
            ElseIf Opcao5.Checked Then
                TextoFinal = Opcao5.Text & " " & Grupo.Text
            End If
        End If

        ' InputBox returns an empty string when the user cancels, so cancelling clears any earlier
        ' description instead of keeping it. The title uses key F0083, the same key as the
        ' res_texto label that precedes the description in each report.
        Descritivo = InputBox(TextoFinal, Funções.LoadString("F0083"))
    End Sub

    ''' <summary>
    ''' Builds the AnlEng2 Ficha report. It restricts the report to one analysis when Opcao1 is
    ''' checked, sets the sort from OrdImprimir, and fills the main report labels and those of the
    ''' contadores and divisores subreports. It then shows the report, prints it, or both.
    ''' </summary>
    Sub ImprimirFichaAnáliseEnergética()
        Dim Rel = New ImpRel
        ' Created here and closed and disposed in Finally, whatever happens inside the Try.
        Dim Rep As New ReportDocument

        ' Rep was created with New above, so the IsNot Nothing test fails only if
        ' CarregarRelatorio sets it to Nothing through a ByRef parameter. In that case nothing is
        ' shown and no error dialog appears.
        CarregarRelatorio("AnlEng2", Rep)
        If Rep IsNot Nothing Then
            Try
                With Rep
                    With .DataDefinition
                        ' Opcao1 selects the single analysis whose key is held in Opcao1.Tag and
                        ' described by Opcao1.Text.
                        If Opcao1.Checked Then
                            ' The selection is appended to whatever formula the template already
                            ' holds, with no operator inserted, so the template formula must be
                            ' empty or end ready to take a further condition. Opcao1.Tag is
                            ' concatenated as it is; with a Tag of 17 the added text is
                            ' {GestEnergia.UltAnlEng} = 17.
                            .RecordSelectionFormula = .RecordSelectionFormula & "{GestEnergia.UltAnlEng} = " & Opcao1.Tag
                            ' Crystal formula string literals are enclosed in single quotes. The
                            ' caption joins the F1306 text with Opcao1.Text, which goes through
                            ' FixString, while the LoadImpString text is inserted as returned.
                            .FormulaFields("res_filtroimp").Text = "'" & Funções.LoadImpString("F1306") & " " & Funções.FixString(Opcao1.Text) & "'"
                        End If

                        ' Opcao2 leaves the template's own selection untouched, so the report
                        ' covers every record it already selects; only the filter caption changes.
                        ' If neither scope option is checked, res_filtroimp keeps the template's
                        ' text.
                        If Opcao2.Checked Then
                            .FormulaFields("res_filtroimp").Text = "'" & Funções.LoadImpString("F1307") & "'"
                        End If

                        ' Indexing SortFields(0) requires the template to have at least one sort
                        ' field. The field is looked up by OrdImprimir.Tabela and Campo in the
                        ' report's database definition, and an unknown name raises an error that
                        ' the Catch turns into an error dialog.
                        .SortFields(0).Field = Rep.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .SortFields(0).SortDirection = OrdImprimir.Ordem
                    End With

                    With Rep.DataDefinition.FormulaFields

                        ' Direct Item lookups: every name listed must exist in the template,
                        ' otherwise the exception ends the setup and the Catch shows the error
                        ' instead of the report.
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F1242") & "'"
                        ' The company name goes through FixString before being quoted, as
                        ' Descritivo does, while the fixed labels from LoadImpString do not.
                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ' Labels that precede a value carry their colon inside the quotes, so the
                        ' template prints it as part of the text.
                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ' Descritivo is empty unless text was entered through Texto after the
                        ' output choice last changed.
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                        .Item("res_ano").Text = "'" & Funções.LoadImpString("F0556") & ":'"
                        .Item("res_locedifi").Text = "'" & Funções.LoadImpString("F1119") & ":'"
                        .Item("res_zcliinv").Text = "'" & Funções.LoadImpString("F1120") & ":'"
                        .Item("res_zcliver").Text = "'" & Funções.LoadImpString("F1122") & ":'"

                        .Item("res_outra").Text = "'" & Funções.LoadImpString("F1132") & "'"
                        .Item("res_faccor").Text = "'" & Funções.LoadImpString("F1121") & ":'"
                        .Item("res_tipedifi").Text = "'" & Funções.LoadImpString("F1123") & ":'"
                        .Item("res_subsector").Text = "'" & Funções.LoadImpString("F1124") & ":'"
                        .Item("res_subgrupo").Text = "'" & Funções.LoadImpString("F1125") & ":'"
                        .Item("res_divisao").Text = "'" & Funções.LoadImpString("F1126") & ":'"

                        ' Ten sector labels, res_sector0 to res_sector9, take the keys F1133 to
                        ' F1142 in sequence.
                        .Item("res_sector0").Text = "'" & Funções.LoadImpString("F1133") & "'"
                        .Item("res_sector1").Text = "'" & Funções.LoadImpString("F1134") & "'"
                        .Item("res_sector2").Text = "'" & Funções.LoadImpString("F1135") & "'"
                        .Item("res_sector3").Text = "'" & Funções.LoadImpString("F1136") & "'"
                        .Item("res_sector4").Text = "'" & Funções.LoadImpString("F1137") & "'"
                        .Item("res_sector5").Text = "'" & Funções.LoadImpString("F1138") & "'"
                        .Item("res_sector6").Text = "'" & Funções.LoadImpString("F1139") & "'"
                        .Item("res_sector7").Text = "'" & Funções.LoadImpString("F1140") & "'"
                        .Item("res_sector8").Text = "'" & Funções.LoadImpString("F1141") & "'"
                        .Item("res_sector9").Text = "'" & Funções.LoadImpString("F1142") & "'"

                        ' The nineteen group labels reuse keys from the sector range where the
                        ' texts coincide. For example, res_grupo13 takes F1139, the key of
                        ' res_sector6, and res_grupo18 shares F1142 with res_sector9.
                        .Item("res_grupo00").Text = "'" & Funções.LoadImpString("F1149") & "'"
                        .Item("res_grupo01").Text = "'" & Funções.LoadImpString("F1176") & "'"
                        .Item("res_grupo02").Text = "'" & Funções.LoadImpString("F1177") & "'"
                        .Item("res_grupo03").Text = "'" & Funções.LoadImpString("F1178") & "'"
                        .Item("res_grupo04").Text = "'" & Funções.LoadImpString("F1160") & "'"
                        .Item("res_grupo05").Text = "'" & Funções.LoadImpString("F1161") & "'"
                        .Item("res_grupo06").Text = "'" & Funções.LoadImpString("F1162") & "'"
                        .Item("res_grupo07").Text = "'" & Funções.LoadImpString("F1179") & "'"
                        .Item("res_grupo08").Text = "'" & Funções.LoadImpString("F1180") & "'"
                        .Item("res_grupo09").Text = "'" & Funções.LoadImpString("F1168") & "'"
                        .Item("res_grupo10").Text = "'" & Funções.LoadImpString("F1169") & "'"
                        .Item("res_grupo11").Text = "'" & Funções.LoadImpString("F1181") & "'"
                        .Item("res_grupo12").Text = "'" & Funções.LoadImpString("F1171") & "'"
                        .Item("res_grupo13").Text = "'" & Funções.LoadImpString("F1139") & "'"
                        .Item("res_grupo14").Text = "'" & Funções.LoadImpString("F1172") & "'"
                        .Item("res_grupo15").Text = "'" & Funções.LoadImpString("F1173") & "'"
                        .Item("res_grupo16").Text = "'" & Funções.LoadImpString("F1174") & "'"
                        .Item("res_grupo17").Text = "'" & Funções.LoadImpString("F1175") & "'"
                        .Item("res_grupo18").Text = "'" & Funções.LoadImpString("F1142") & "'"

                        ' Twenty-nine division labels. res_div00 to res_div22 take F1149 to F1171
                        ' in sequence, and res_div23 to res_div28 match res_grupo13 to res_grupo18
                        ' key for key.
                        .Item("res_div00").Text = "'" & Funções.LoadImpString("F1149") & "'"
                        .Item("res_div01").Text = "'" & Funções.LoadImpString("F1150") & "'"
                        .Item("res_div02").Text = "'" & Funções.LoadImpString("F1151") & "'"
                        .Item("res_div03").Text = "'" & Funções.LoadImpString("F1152") & "'"
                        .Item("res_div04").Text = "'" & Funções.LoadImpString("F1153") & "'"
                        .Item("res_div05").Text = "'" & Funções.LoadImpString("F1154") & "'"
                        .Item("res_div06").Text = "'" & Funções.LoadImpString("F1155") & "'"
                        .Item("res_div07").Text = "'" & Funções.LoadImpString("F1156") & "'"
                        .Item("res_div08").Text = "'" & Funções.LoadImpString("F1157") & "'"
                        .Item("res_div09").Text = "'" & Funções.LoadImpString("F1158") & "'"
                        .Item("res_div10").Text = "'" & Funções.LoadImpString("F1159") & "'"
                        .Item("res_div11").Text = "'" & Funções.LoadImpString("F1160") & "'"
                        .Item("res_div12").Text = "'" & Funções.LoadImpString("F1161") & "'"
                        .Item("res_div13").Text = "'" & Funções.LoadImpString("F1162") & "'"
                        .Item("res_div14").Text = "'" & Funções.LoadImpString("F1163") & "'"
                        .Item("res_div15").Text = "'" & Funções.LoadImpString("F1164") & "'"
                        .Item("res_div16").Text = "'" & Funções.LoadImpString("F1165") & "'"
                        .Item("res_div17").Text = "'" & Funções.LoadImpString("F1166") & "'"
                        .Item("res_div18").Text = "'" & Funções.LoadImpString("F1167") & "'"
                        .Item("res_div19").Text = "'" & Funções.LoadImpString("F1168") & "'"
                        .Item("res_div20").Text = "'" & Funções.LoadImpString("F1169") & "'"
                        .Item("res_div21").Text = "'" & Funções.LoadImpString("F1170") & "'"
                        .Item("res_div22").Text = "'" & Funções.LoadImpString("F1171") & "'"
                        .Item("res_div23").Text = "'" & Funções.LoadImpString("F1139") & "'"
                        .Item("res_div24").Text = "'" & Funções.LoadImpString("F1172") & "'"
                        .Item("res_div25").Text = "'" & Funções.LoadImpString("F1173") & "'"
                        .Item("res_div26").Text = "'" & Funções.LoadImpString("F1174") & "'"
                        .Item("res_div27").Text = "'" & Funções.LoadImpString("F1175") & "'"
                        .Item("res_div28").Text = "'" & Funções.LoadImpString("F1142") & "'"

                        ' Last two main-report labels; res_ntk uses the same F0020 key as every
                        ' other report in this form.
                        .Item("res_facconv").Text = "'" & Funções.LoadImpString("F1129") & ":'"
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End With

                    ' Subreports are indexed by name, so contadores must exist in AnlEng2 and
                    ' define each of these formulas, or the Catch reports the failure.
                    With Rep.Subreports("contadores").DataDefinition.FormulaFields
                        .Item("res_titulo").Text = "'" & Funções.LoadImpString("F1131") & "'"
                        .Item("res_objecto").Text = "'" & Funções.LoadImpString("F0051") & "'"
                        .Item("res_und").Text = "'" & Funções.LoadImpString("F0166") & "'"
                        .Item("res_tipeng").Text = "'" & Funções.LoadImpString("F1224") & "'"
                        .Item("res_kgep").Text = "'" & Funções.LoadImpString("F1143") & "'"
                        .Item("res_custo").Text = "'" & Funções.LoadImpString("F0128") & "'"
                    End With

                    ' The divisores subreport takes its title, a unit label and twelve month
                    ' headings. The headings are upper-cased with ToUpper, which follows the
                    ' current culture.
                    With Rep.Subreports("divisores").DataDefinition.FormulaFields
                        .Item("res_titulo").Text = "'" & Funções.LoadImpString("F1223") & "'"
                        .Item("Res_und").Text = "'" & Funções.LoadImpString("F0860") & "'"
                        .Item("res_jan").Text = "'" & Funções.LoadImpString("F1208").ToUpper() & "'"
                        .Item("res_fev").Text = "'" & Funções.LoadImpString("F1209").ToUpper() & "'"
                        .Item("res_mar").Text = "'" & Funções.LoadImpString("F1210").ToUpper() & "'"
                        .Item("res_abr").Text = "'" & Funções.LoadImpString("F1211").ToUpper() & "'"
                        .Item("res_mai").Text = "'" & Funções.LoadImpString("F1212").ToUpper() & "'"
                        .Item("res_jun").Text = "'" & Funções.LoadImpString("F1213").ToUpper() & "'"
                        .Item("res_jul").Text = "'" & Funções.LoadImpString("F1214").ToUpper() & "'"
                        .Item("res_ago").Text = "'" & Funções.LoadImpString("F1215").ToUpper() & "'"
                        .Item("res_set").Text = "'" & Funções.LoadImpString("F1216").ToUpper() & "'"
                        .Item("res_out").Text = "'" & Funções.LoadImpString("F1217").ToUpper() & "'"
                        .Item("res_nov").Text = "'" & Funções.LoadImpString("F1218").ToUpper() & "'"
                        .Item("res_dez").Text = "'" & Funções.LoadImpString("F1219").ToUpper() & "'"
                    End With
                End With

                ' ParaEcra and ParaImpressora are tested separately, so both outputs happen when
                ' both are checked: the viewer first, then printing once it is closed.
                If ParaEcra.Checked Then
                    With Rel
                        ' The viewer reads Rep while it is open. ShowDialog is modal, so Finally
                        ' closes the document only after the viewer has been dismissed.
                        .CRViewer.ReportSource = Rep
                        ' The viewer caption reuses the title key F1242, through LoadString
                        ' instead of LoadImpString.
                        .Text = Funções.LoadString("F1242")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ' Printing is delegated to ImprimirRelatório with the fully configured
                    ' document.
                    ImprimirRelatório(Rep)
                End If

            Catch ex As Exception
                ' Any failure while configuring, showing or printing is reported through an
                ' ObsaRen.Erro dialog that carries only the exception message. The method then
                ' returns normally, so OK_Click can restore the form.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Runs on success and on error. Close is called before Dispose on the same line,
                ' and both are guarded by the same test.
                If Rep IsNot Nothing Then Rep.Close() : Rep.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the AnlInd7 Ficha for the four indicator families. The scope comes from Opcao1 (one
    ''' analysis) or Opcao2 (the caller's Condição), and the caption for the chosen scope is kept in
    ''' Filtroimp and written later. The texts that differ by family are chosen from the Tag prefix
    ''' IndE, IndO, IndP or IndT.
    ''' </summary>
    Sub ImprimirFichaIndicador()
        Dim Rel = New ImpRel
        Dim Rep As New ReportDocument
        ' Stays empty when neither scope option is checked, or when Opcao2 is checked but Tag has
        ' none of the four prefixes. In those cases res_filtroimp prints as an empty quoted
        ' string.
        Dim Filtroimp As String = String.Empty

        ' Template AnlInd7. Its main report, the Numerador, Denominador and Criterio subreports
        ' are all labelled below by name.
        CarregarRelatorio("AnlInd7", Rep)
        If Rep IsNot Nothing Then
            Try
                With Rep
                    With .DataDefinition
                        If Opcao1.Checked Then
                            ' Same append rule as the energy reports, here on Analises.UltAnlInd.
                            ' The caption uses F1308 with the FixString-processed Opcao1 text.
                            .RecordSelectionFormula = .RecordSelectionFormula & "{Analises.UltAnlInd} = " & Opcao1.Tag
                            Filtroimp = Funções.LoadImpString("F1308") & " " & Funções.FixString(Opcao1.Text)
                        Else
                            ' Checked only when Opcao1 is not, so Opcao1 wins if both are somehow
                            ' checked.
                            If Opcao2.Checked Then
                                ' Condição, stripped of its marker in Load, is appended as it
                                ' stands. It must therefore already be valid Crystal selection
                                ' syntax that continues the template's formula.
                                .RecordSelectionFormula = .RecordSelectionFormula & Condição
                                ' Tag is an Object, so ToString is needed for StartsWith. The four
                                ' prefixes map to F1279, F1289, F1907 and F1288, the same mapping
                                ' repeated in the graph and listing methods.
                                If Tag.ToString.StartsWith("IndE") Then
                                    Filtroimp = Funções.LoadImpString("F1279")
                                ElseIf Tag.ToString.StartsWith("IndO") Then
                                    Filtroimp = Funções.LoadImpString("F1289")
                                ElseIf Tag.ToString.StartsWith("IndP") Then
                                    Filtroimp = Funções.LoadImpString("F1907")
                                ElseIf Tag.ToString.StartsWith("IndT") Then
                                    Filtroimp = Funções.LoadImpString("F1288")
                                End If
                            End If
                        End If

                        ' Indicator templates sort on the ordem formula instead of a database
                        ' field. When Campo is Periodo, the formula points at the report's own
                        ' @periodo formula; otherwise it references the field, so Tabela X and
                        ' Campo Y give {X.Y}. The Count test skips the sort setup for a template
                        ' without sort fields.
                        If .SortFields.Count >= 1 Then
                            .FormulaFields.Item("ordem").Text = If(OrdImprimir.Campo = "Periodo", "{@periodo}", "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}")
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    With Rep.DataDefinition.FormulaFields
                        ' Every formula field of the main report is visited and matched by name. A
                        ' template missing some of these names is left with fewer labels instead
                        ' of failing, unlike the direct Item lookups in the energy methods.
                        For Each Rpt As FormulaFieldDefinition In .Cast(Of FormulaFieldDefinition)()
                            Select Case Rpt.Name
                                Case "res_tit"
                                    ' The title key follows the Tag prefix: F1309 for IndE, F1310
                                    ' for IndO, F1917 for IndP and F1311 for IndT. The same keys
                                    ' title the viewer below.
                                    If Tag.ToString.StartsWith("IndE") Then
                                        Rpt.Text = "'" & Funções.LoadImpString("F1309") & "'"
                                    ElseIf Tag.ToString.StartsWith("IndO") Then
                                        Rpt.Text = "'" & Funções.LoadImpString("F1310") & "'"
                                    ElseIf Tag.ToString.StartsWith("IndP") Then
                                        Rpt.Text = "'" & Funções.LoadImpString("F1917") & "'"
                                    ElseIf Tag.ToString.StartsWith("IndT") Then
                                        Rpt.Text = "'" & Funções.LoadImpString("F1311") & "'"
                                    End If
                                Case "ExiRodEmp"
                                    Rpt.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                                Case "res_filtro"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0085") & "'"
                                Case "res_filtroimp"
                                    ' Filtroimp was built in the scope step above, and the
                                    ' LoadImpString and FixString parts inside it are quoted here
                                    ' as one literal.
                                    Rpt.Text = "'" & Filtroimp & "'"
                                Case "res_texto"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                                Case "res_textoimp"
                                    Rpt.Text = "'" & Funções.FixString(Descritivo) & "'"
                                Case "res_prdanl"
                                    Rpt.Text = "'" & Funções.LoadImpString("F1902") & ":'"
                                Case "res_ano"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0556") & "'"
                                Case "res_12meses"
                                    Rpt.Text = "'" & Funções.LoadImpString("F1903") & "'"
                                Case "res_5anos"
                                    Rpt.Text = "'" & Funções.LoadImpString("F1904") & "'"
                                Case "res_de"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0006") & "'"
                                Case "res_a"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0007") & "'"
                                Case "res_formula"
                                    Rpt.Text = "'" & Funções.LoadImpString("F1871") & ":'"
                                Case "res_resul"
                                    Rpt.Text = "'" & Funções.LoadImpString("F1913") & ":'"
                                Case "res_total"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0100") & "'"
                                Case "res_media"
                                    Rpt.Text = "'" & Funções.LoadImpString("F1905") & "'"
                                Case "res_nenhum"
                                    Rpt.Text = "'" & Funções.LoadImpString("F1450") & "'"
                                Case "res_criterio"
                                    Rpt.Text = "'" & Funções.LoadImpString("F1312") & "'"
                                Case "res_aplica"
                                    Rpt.Text = "'" & Funções.LoadImpString("F1313") & ":'"
                                Case "res_global"
                                    Rpt.Text = "'" & Funções.LoadImpString("F1454") & "'"
                                Case "res_sistema"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0236") & "'"
                                Case "res_objecto"
                                    ' The object label key depends on whether Principal.Produto
                                    ' equals either of the two codes tested: F1520 if it does,
                                    ' F0196 otherwise.
                                    Rpt.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")) & "'"
                                Case "res_cencusto"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0220") & "'"
                                Case "res_cliente"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0221") & "'"
                                Case "res_tipmanut"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0322") & "'"
                                Case "res_tiptrabalho"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0245") & "'"
                                Case "res_ntk"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0020") & "'"
                            End Select
                        Next
                    End With

                    'Numerador
                    For Each Rpt As ReportDocument In Rep.Subreports
                        ' Subreports are matched by name while iterating, so absent ones are
                        ' skipped. Numerador and Denominador receive the same labels apart from
                        ' their title keys, F1290 and F1291, so keeping the two Select Case lists
                        ' in step keeps both subreports labelled alike.
                        If Rpt.Name = "Numerador" Then
                            For Each Formula As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields
                                Select Case Formula.Name
                                    Case "res_titulo" : Formula.Text = "'" & Funções.LoadImpString("F1290") & "'"
                                    Case "res_tipo" : Formula.Text = "'" & Funções.LoadImpString("F0707") & "'"
                                    Case "res_param" : Formula.Text = "'" & Funções.LoadImpString("F1234") & "'"
                                    Case "res_operacao" : Formula.Text = "'" & Funções.LoadImpString("F1315") & "'"
                                    Case "res_auto" : Formula.Text = "'" & Funções.LoadImpString("F1316") & "'"
                                    Case "res_manual" : Formula.Text = "'" & Funções.LoadImpString("F1006") & "'"
                                    ' These labels join two keys with a spaced hyphen inside one
                                    ' literal; keys A and B give 'A - B'.
                                    Case "res_cm" : Formula.Text = "'" & Funções.LoadImpString("F1280") & " - " & Funções.LoadImpString("F1281") & "'"
                                    Case "res_cpi" : Formula.Text = "'" & Funções.LoadImpString("F1317") & " - " & Funções.LoadImpString("F1318") & "'"
                                    Case "res_clm" : Formula.Text = "'" & Funções.LoadImpString("F1319") & " - " & Funções.LoadImpString("F1320") & "'"
                                    Case "res_cse" : Formula.Text = "'" & Funções.LoadImpString("F1321") & " - " & Funções.LoadImpString("F1322") & "'"
                                    Case "res_cmc" : Formula.Text = "'" & Funções.LoadImpString("F1323") & " - " & Funções.LoadImpString("F1324") & "'"
                                    Case "res_cmp" : Formula.Text = "'" & Funções.LoadImpString("F1325") & " - " & Funções.LoadImpString("F1326") & "'"
                                    Case "res_hhmc" : Formula.Text = "'" & Funções.LoadImpString("F1327") & " - " & Funções.LoadImpString("F1328") & "'"
                                    Case "res_hhmp" : Formula.Text = "'" & Funções.LoadImpString("F1329") & " - " & Funções.LoadImpString("F1330") & "'"
                                    Case "res_hhmn" : Formula.Text = "'" & Funções.LoadImpString("F1331") & " - " & Funções.LoadImpString("F1332") & "'"
                                    Case "res_hht" : Formula.Text = "'" & Funções.LoadImpString("F1333") & " - " & Funções.LoadImpString("F1334") & "'"
                                    Case "res_trq" : Formula.Text = "'" & Funções.LoadImpString("F1456") & " - " & Funções.LoadImpString("F1457") & "'"
                                    Case "res_tf" : Formula.Text = "'" & Funções.LoadImpString("F1335") & " - " & Funções.LoadImpString("F1336") & "'"
                                    Case "res_tim" : Formula.Text = "'" & Funções.LoadImpString("F1337") & " - " & Funções.LoadImpString("F1338") & "'"
                                    Case "res_tia" : Formula.Text = "'" & Funções.LoadImpString("F1339") & " - " & Funções.LoadImpString("F1340") & "'"
                                    Case "res_nav" : Formula.Text = "'" & Funções.LoadImpString("F1341") & " - " & Funções.LoadImpString("F1342") & "'"
                                    Case "res_not" : Formula.Text = "'" & Funções.LoadImpString("F1442") & " - " & Funções.LoadImpString("F1443") & "'"
                                    Case "res_notp" : Formula.Text = "'" & Funções.LoadImpString("F1444") & " - " & Funções.LoadImpString("F1445") & "'"
                                    Case "res_npt" : Formula.Text = "'" & Funções.LoadImpString("F1446") & " - " & Funções.LoadImpString("F1447") & "'"
                                    Case "res_rf" : Formula.Text = "'" & Funções.LoadImpString("F1449") & " - " & Funções.LoadImpString("F0582") & "'"
                                End Select
                            Next
                            'Denominador
                        ElseIf Rpt.Name = "Denominador" Then
                            ' Same label set as Numerador, with its own title key F1291.
                            For Each Formula As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields
                                Select Case Formula.Name
                                    Case "res_titulo" : Formula.Text = "'" & Funções.LoadImpString("F1291") & "'"
                                    Case "res_tipo" : Formula.Text = "'" & Funções.LoadImpString("F0707") & "'"
                                    Case "res_param" : Formula.Text = "'" & Funções.LoadImpString("F1234") & "'"
                                    Case "res_operacao" : Formula.Text = "'" & Funções.LoadImpString("F1315") & "'"
                                    Case "res_auto" : Formula.Text = "'" & Funções.LoadImpString("F1316") & "'"
                                    Case "res_manual" : Formula.Text = "'" & Funções.LoadImpString("F1006") & "'"
                                    Case "res_cm" : Formula.Text = "'" & Funções.LoadImpString("F1280") & " - " & Funções.LoadImpString("F1281") & "'"
                                    Case "res_cpi" : Formula.Text = "'" & Funções.LoadImpString("F1317") & " - " & Funções.LoadImpString("F1318") & "'"
                                    Case "res_clm" : Formula.Text = "'" & Funções.LoadImpString("F1319") & " - " & Funções.LoadImpString("F1320") & "'"
                                    Case "res_cse" : Formula.Text = "'" & Funções.LoadImpString("F1321") & " - " & Funções.LoadImpString("F1322") & "'"
                                    Case "res_cmc" : Formula.Text = "'" & Funções.LoadImpString("F1323") & " - " & Funções.LoadImpString("F1324") & "'"
                                    Case "res_cmp" : Formula.Text = "'" & Funções.LoadImpString("F1325") & " - " & Funções.LoadImpString("F1326") & "'"
                                    Case "res_hhmc" : Formula.Text = "'" & Funções.LoadImpString("F1327") & " - " & Funções.LoadImpString("F1328") & "'"
                                    Case "res_hhmp" : Formula.Text = "'" & Funções.LoadImpString("F1329") & " - " & Funções.LoadImpString("F1330") & "'"
                                    Case "res_hhmn" : Formula.Text = "'" & Funções.LoadImpString("F1331") & " - " & Funções.LoadImpString("F1332") & "'"
                                    Case "res_hht" : Formula.Text = "'" & Funções.LoadImpString("F1333") & " - " & Funções.LoadImpString("F1334") & "'"
                                    Case "res_trq" : Formula.Text = "'" & Funções.LoadImpString("F1456") & " - " & Funções.LoadImpString("F1457") & "'"
                                    Case "res_tf" : Formula.Text = "'" & Funções.LoadImpString("F1335") & " - " & Funções.LoadImpString("F1336") & "'"
                                    Case "res_tim" : Formula.Text = "'" & Funções.LoadImpString("F1337") & " - " & Funções.LoadImpString("F1338") & "'"
                                    Case "res_tia" : Formula.Text = "'" & Funções.LoadImpString("F1339") & " - " & Funções.LoadImpString("F1340") & "'"
                                    Case "res_nav" : Formula.Text = "'" & Funções.LoadImpString("F1341") & " - " & Funções.LoadImpString("F1342") & "'"
                                    Case "res_not" : Formula.Text = "'" & Funções.LoadImpString("F1442") & " - " & Funções.LoadImpString("F1443") & "'"
                                    Case "res_notp" : Formula.Text = "'" & Funções.LoadImpString("F1444") & " - " & Funções.LoadImpString("F1445") & "'"
                                    Case "res_npt" : Formula.Text = "'" & Funções.LoadImpString("F1446") & " - " & Funções.LoadImpString("F1447") & "'"
                                    Case "res_rf" : Formula.Text = "'" & Funções.LoadImpString("F1449") & " - " & Funções.LoadImpString("F0582") & "'"
                                End Select
                            Next
                        ElseIf Rpt.Name = "Criterio" Then
                            ' Criterio receives only the idioma formula, set from
                            ' Propriedades.Idioma through FixString.
                            For Each Formula As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields
                                If Formula.Name = "idioma" Then Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                            Next
                        End If
                    Next
                End With

                ' The viewer caption uses the same family keys as res_tit, but through LoadString.
                ' If Tag matches no prefix, the caption is left as ImpRel sets it.
                If ParaEcra.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Rep
                        If Tag.ToString.StartsWith("IndE") Then
                            .Text = Funções.LoadString("F1309")
                        ElseIf Tag.ToString.StartsWith("IndO") Then
                            .Text = Funções.LoadString("F1310")
                        ElseIf Tag.ToString.StartsWith("IndP") Then
                            .Text = Funções.LoadString("F1917")
                        ElseIf Tag.ToString.StartsWith("IndT") Then
                            .Text = Funções.LoadString("F1311")
                        End If
                        .ShowDialog()
                    End With
                End If

                ' Printing runs after the viewer has closed when both destinations are checked.
                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rep)
                End If

            Catch ex As Exception
                ' Errors in the indicator setup, such as a missing ordem formula, are reported
                ' here and the report is not shown.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' The report document is released even if the viewer or the printer raised an
                ' error.
                If Rep IsNot Nothing Then Rep.Close() : Rep.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the AnlEng3 consumption graph. Before the report is shown, it runs
    ''' CalcularIEEListagemImpressão for the analyses in scope: for Opcao1 only when Tag is Energia,
    ''' for Opcao2 once per row of GestEnergia. The report labels and the Consumo subreport headings
    ''' follow.
    ''' </summary>
    Sub ImprimirGráficoAnáliseEnergéticaConsumos()
        Dim Cmdtxt As String = String.Empty
        Dim Ds As New DataSet
        Dim Rel = New ImpRel
        Dim I As Integer = 0
        Dim Rep As New ReportDocument

        ' Template AnlEng3, whose subreport must be named Consumo.
        CarregarRelatorio("AnlEng3", Rep)
        If Rep IsNot Nothing Then
            Try
                With Rep
                    With .DataDefinition
                        If Opcao1.Checked Then
                            .RecordSelectionFormula = .RecordSelectionFormula & "{GestEnergia.UltAnlEng} = " & Opcao1.Tag
                            .FormulaFields("res_filtroimp").Text = "'" & Funções.LoadImpString("F1306") & " " & Funções.FixString(Opcao1.Text) & "'"
                            ' The recalculation runs before the report reads its data, for the
                            ' single analysis in Opcao1.Tag. CInt raises an error, caught below,
                            ' if the Tag is not numeric. In AnáliseEnergética mode it is not
                            ' called for Opcao1.
                            If Tag = "Energia" Then Funções.CalcularIEEListagemImpressão(CInt(Opcao1.Tag))
                        End If

                        If Opcao2.Checked Then
                            .FormulaFields("res_filtroimp").Text = "'" & Funções.LoadImpString("F1307") & "'"
                            ' Opcao2 recalculates every analysis referenced in GestEnergia. The
                            ' query has no filter, so one call is made per row, and a value that
                            ' appears in several rows is processed each time.
                            Cmdtxt = "SELECT UltAnlEng FROM GestEnergia "
                            Ds = Funções.BDSelect(Cmdtxt)
                            ' Both the table count and the row count are checked, so an empty
                            ' result makes no calls. Rows whose UltAnlEng is null are skipped
                            ' because CInt cannot convert DBNull.
                            If Ds.Tables.Count <> 0 Then
                                If Ds.Tables(0).Rows.Count <> 0 Then
                                    For I = 0 To Ds.Tables(0).Rows.Count - 1
                                        With Ds.Tables(0).Rows(I)
                                            If Not .IsNull("UltAnlEng") Then
                                                Funções.CalcularIEEListagemImpressão(CInt(.Item("UltAnlEng")))
                                            End If
                                        End With
                                    Next
                                End If
                            End If
                            ' Clear empties the tables of the DataSet returned by BDSelect once
                            ' the loop is done.
                            Ds.Clear()
                        End If

                        ' As in the Ficha, SortFields(0) must exist, and the OrdImprimir table and
                        ' field must be present in the template.
                        .SortFields(0).Field = Rep.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .SortFields(0).SortDirection = OrdImprimir.Ordem
                    End With

                    With Rep.DataDefinition.FormulaFields
                        ' The title joins F1202 and F1243 with ' - ', and the viewer caption below
                        ' uses the same pair through LoadString.
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F1202") & " - " & Funções.LoadImpString("F1243") & "'"
                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End With

                    ' Consumo subreport headings: a title, the twelve upper-cased month labels and
                    ' an upper-cased total column label from F0100.
                    With Rep.Subreports("Consumo").DataDefinition.FormulaFields
                        .Item("res_titulo").Text = "'" & Funções.LoadImpString("F1221") & "'"
                        .Item("res_jan").Text = "'" & Funções.LoadImpString("F1208").ToUpper() & "'"
                        .Item("res_fev").Text = "'" & Funções.LoadImpString("F1209").ToUpper() & "'"
                        .Item("res_mar").Text = "'" & Funções.LoadImpString("F1210").ToUpper() & "'"
                        .Item("res_abr").Text = "'" & Funções.LoadImpString("F1211").ToUpper() & "'"
                        .Item("res_mai").Text = "'" & Funções.LoadImpString("F1212").ToUpper() & "'"
                        .Item("res_jun").Text = "'" & Funções.LoadImpString("F1213").ToUpper() & "'"
                        .Item("res_jul").Text = "'" & Funções.LoadImpString("F1214").ToUpper() & "'"
                        .Item("res_ago").Text = "'" & Funções.LoadImpString("F1215").ToUpper() & "'"
                        .Item("res_set").Text = "'" & Funções.LoadImpString("F1216").ToUpper() & "'"
                        .Item("res_out").Text = "'" & Funções.LoadImpString("F1217").ToUpper() & "'"
                        .Item("res_nov").Text = "'" & Funções.LoadImpString("F1218").ToUpper() & "'"
                        .Item("res_dez").Text = "'" & Funções.LoadImpString("F1219").ToUpper() & "'"
                        .Item("res_tot").Text = "'" & Funções.LoadImpString("F0100").ToUpper() & "'"
                    End With
                End With

                If ParaEcra.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Rep
                        ' Kept in step with res_tit so that the window and the printed report show
                        ' the same title.
                        .Text = Funções.LoadString("F1202") & " - " & Funções.LoadString("F1243")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rep)
                End If

            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rep IsNot Nothing Then Rep.Close() : Rep.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow as ImprimirGráficoAnáliseEnergéticaConsumos, on template AnlEng4. The only
    ''' differences are the F1143 text added in parentheses to the main title, the subreport title
    ''' and the viewer caption.
    ''' </summary>
    Sub ImprimirGráficoAnáliseEnergéticaConsumosKgep()
        Dim Cmdtxt As String = String.Empty
        Dim Ds As New DataSet
        Dim Rel = New ImpRel
        Dim I As Integer = 0
        Dim Rep As New ReportDocument

        CarregarRelatorio("AnlEng4", Rep)
        If Rep IsNot Nothing Then
            Try
                With Rep
                    With .DataDefinition
                        If Opcao1.Checked Then
                            .RecordSelectionFormula = .RecordSelectionFormula & "{GestEnergia.UltAnlEng} = " & Opcao1.Tag
                            .FormulaFields("res_filtroimp").Text = "'" & Funções.LoadImpString("F1306") & " " & Funções.FixString(Opcao1.Text) & "'"
                            ' Same rule as in the Consumos graph: the single-analysis
                            ' recalculation runs only in Energia mode.
                            If Tag = "Energia" Then Funções.CalcularIEEListagemImpressão(CInt(Opcao1.Tag))
                        End If

                        If Opcao2.Checked Then
                            .FormulaFields("res_filtroimp").Text = "'" & Funções.LoadImpString("F1307") & "'"
                            ' Same unfiltered query as the Consumos graph, without the trailing
                            ' space, with one recalculation per non-null row.
                            Cmdtxt = "SELECT UltAnlEng FROM GestEnergia"
                            Ds = Funções.BDSelect(Cmdtxt)
                            If Ds.Tables.Count <> 0 Then
                                If Ds.Tables(0).Rows.Count <> 0 Then
                                    For I = 0 To Ds.Tables(0).Rows.Count - 1
                                        With Ds.Tables(0).Rows(I)
                                            If Not .IsNull("UltAnlEng") Then
                                                Funções.CalcularIEEListagemImpressão(CInt(.Item("UltAnlEng")))
                                            End If
                                        End With
                                    Next
                                End If
                            End If
                            Ds.Clear()
                        End If

                        ' The sort field must exist in AnlEng4 under the OrdImprimir table and
                        ' field names.
                        .SortFields(0).Field = Rep.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .SortFields(0).SortDirection = OrdImprimir.Ordem
                    End With

                    With Rep.DataDefinition.FormulaFields
                        ' The parentheses are inside the literal, so with texts A, B and C the
                        ' title prints as 'A - B (C)'.
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F1202") & " - " & Funções.LoadImpString("F1243") & " (" & Funções.LoadImpString("F1143") & ")'"
                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End With

                    With Rep.Subreports("Consumo").DataDefinition.FormulaFields
                        ' The subreport title gets the same parenthesised F1143 suffix as the main
                        ' title.
                        .Item("res_titulo").Text = "'" & Funções.LoadImpString("F1221") & " (" & Funções.LoadImpString("F1143") & ")'"
                        .Item("res_jan").Text = "'" & Funções.LoadImpString("F1208").ToUpper() & "'"
                        .Item("res_fev").Text = "'" & Funções.LoadImpString("F1209").ToUpper() & "'"
                        .Item("res_mar").Text = "'" & Funções.LoadImpString("F1210").ToUpper() & "'"
                        .Item("res_abr").Text = "'" & Funções.LoadImpString("F1211").ToUpper() & "'"
                        .Item("res_mai").Text = "'" & Funções.LoadImpString("F1212").ToUpper() & "'"
                        .Item("res_jun").Text = "'" & Funções.LoadImpString("F1213").ToUpper() & "'"
                        .Item("res_jul").Text = "'" & Funções.LoadImpString("F1214").ToUpper() & "'"
                        .Item("res_ago").Text = "'" & Funções.LoadImpString("F1215").ToUpper() & "'"
                        .Item("res_set").Text = "'" & Funções.LoadImpString("F1216").ToUpper() & "'"
                        .Item("res_out").Text = "'" & Funções.LoadImpString("F1217").ToUpper() & "'"
                        .Item("res_nov").Text = "'" & Funções.LoadImpString("F1218").ToUpper() & "'"
                        .Item("res_dez").Text = "'" & Funções.LoadImpString("F1219").ToUpper() & "'"
                        .Item("res_tot").Text = "'" & Funções.LoadImpString("F0100").ToUpper() & "'"
                    End With
                End With

                If ParaEcra.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Rep
                        ' Same three keys as res_tit, so the window caption matches the printed
                        ' title.
                        .Text = Funções.LoadString("F1202") & " - " & Funções.LoadString("F1243") & " (" & Funções.LoadString("F1143") & ")"
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rep)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rep IsNot Nothing Then Rep.Close() : Rep.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow on template AnlEng5, with F1244 as the second title part. Its Consumo subreport
    ''' takes separate monthly and total titles (res_titmensal, res_tittotal) instead of res_titulo.
    ''' </summary>
    Sub ImprimirGráficoAnáliseEnergéticaCustos()
        Dim Cmdtxt As String = String.Empty
        Dim Ds As New DataSet
        Dim Rel = New ImpRel
        Dim Rep As New ReportDocument
        Dim I As Integer = 0

        CarregarRelatorio("AnlEng5", Rep)
        If Rep IsNot Nothing Then
            Try
                With Rep
                    With .DataDefinition
                        If Opcao1.Checked Then
                            .RecordSelectionFormula = .RecordSelectionFormula & "{GestEnergia.UltAnlEng} = " & Opcao1.Tag
                            .FormulaFields("res_filtroimp").Text = "'" & Funções.LoadImpString("F1306") & " " & Funções.FixString(Opcao1.Text) & "'"
                            ' As in the other energy graphs, Opcao1 triggers the recalculation
                            ' only for Energia.
                            If Tag = "Energia" Then Funções.CalcularIEEListagemImpressão(CInt(Opcao1.Tag))
                        End If

                        ' Opcao2 recalculates every non-null UltAnlEng in GestEnergia before the
                        ' cost graph is built.
                        If Opcao2.Checked Then
                            .FormulaFields("res_filtroimp").Text = "'" & Funções.LoadImpString("F1307") & "'"
                            Cmdtxt = "SELECT UltAnlEng FROM GestEnergia"
                            Ds = Funções.BDSelect(Cmdtxt)
                            If Ds.Tables.Count <> 0 Then
                                If Ds.Tables(0).Rows.Count <> 0 Then
                                    For I = 0 To Ds.Tables(0).Rows.Count - 1
                                        With Ds.Tables(0).Rows(I)
                                            If Not .IsNull("UltAnlEng") Then
                                                Funções.CalcularIEEListagemImpressão(CInt(.Item("UltAnlEng")))
                                            End If
                                        End With
                                    Next
                                End If
                            End If
                            Ds.Clear()
                        End If

                        ' The sort field must exist in AnlEng5 under the OrdImprimir table and
                        ' field names.
                        .SortFields(0).Field = Rep.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .SortFields(0).SortDirection = OrdImprimir.Ordem
                    End With

                    With Rep.DataDefinition.FormulaFields
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F1202") & " - " & Funções.LoadImpString("F1244") & "'"
                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End With

                    With Rep.Subreports("Consumo").DataDefinition.FormulaFields
                        ' Labels for the monthly part and the total part of the subreport,
                        ' followed by the same month and total headings as the other energy
                        ' graphs.
                        .Item("res_titmensal").Text = "'" & Funções.LoadImpString("F1245") & "'"
                        .Item("res_tittotal").Text = "'" & Funções.LoadImpString("F1246") & "'"
                        .Item("res_jan").Text = "'" & Funções.LoadImpString("F1208").ToUpper() & "'"
                        .Item("res_fev").Text = "'" & Funções.LoadImpString("F1209").ToUpper() & "'"
                        .Item("res_mar").Text = "'" & Funções.LoadImpString("F1210").ToUpper() & "'"
                        .Item("res_abr").Text = "'" & Funções.LoadImpString("F1211").ToUpper() & "'"
                        .Item("res_mai").Text = "'" & Funções.LoadImpString("F1212").ToUpper() & "'"
                        .Item("res_jun").Text = "'" & Funções.LoadImpString("F1213").ToUpper() & "'"
                        .Item("res_jul").Text = "'" & Funções.LoadImpString("F1214").ToUpper() & "'"
                        .Item("res_ago").Text = "'" & Funções.LoadImpString("F1215").ToUpper() & "'"
                        .Item("res_set").Text = "'" & Funções.LoadImpString("F1216").ToUpper() & "'"
                        .Item("res_out").Text = "'" & Funções.LoadImpString("F1217").ToUpper() & "'"
                        .Item("res_nov").Text = "'" & Funções.LoadImpString("F1218").ToUpper() & "'"
                        .Item("res_dez").Text = "'" & Funções.LoadImpString("F1219").ToUpper() & "'"
                        .Item("res_tot").Text = "'" & Funções.LoadImpString("F0100").ToUpper() & "'"
                    End With

                End With

                If ParaEcra.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Rep
                        ' Uses the same F1202 and F1244 pair as res_tit.
                        .Text = Funções.LoadString("F1202") & " - " & Funções.LoadString("F1244")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rep)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rep IsNot Nothing Then Rep.Close() : Rep.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow on template AnlEng6, with F1247 as the second title part. Its subreport is named
    ''' Consumos and receives res_kgep and res_undref labels besides the month and total headings.
    ''' </summary>
    Sub ImprimirGráficoAnáliseEnergéticaIEE()
        Dim Cmdtxt As String = String.Empty
        Dim Ds As New DataSet
        Dim Rel = New ImpRel
        Dim Rep As New ReportDocument
        Dim I As Integer = 0

        CarregarRelatorio("AnlEng6", Rep)
        If Rep IsNot Nothing Then
            Try
                With Rep
                    With .DataDefinition
                        If Opcao1.Checked Then
                            .RecordSelectionFormula = .RecordSelectionFormula & "{GestEnergia.UltAnlEng} = " & Opcao1.Tag
                            .FormulaFields("res_filtroimp").Text = "'" & Funções.LoadImpString("F1306") & " " & Funções.FixString(Opcao1.Text) & "'"
                            ' As in the other energy graphs, Opcao1 triggers the recalculation
                            ' only for Energia.
                            If Tag = "Energia" Then Funções.CalcularIEEListagemImpressão(CInt(Opcao1.Tag))
                        End If

                        ' Opcao2 recalculates every non-null UltAnlEng in GestEnergia before the
                        ' IEE graph is built.
                        If Opcao2.Checked Then
                            .FormulaFields("res_filtroimp").Text = "'" & Funções.LoadImpString("F1307") & "'"
                            Cmdtxt = "SELECT UltAnlEng FROM GestEnergia"
                            Ds = Funções.BDSelect(Cmdtxt)
                            If Ds.Tables.Count <> 0 Then
                                If Ds.Tables(0).Rows.Count <> 0 Then
                                    For I = 0 To Ds.Tables(0).Rows.Count - 1
                                        With Ds.Tables(0).Rows(I)
                                            If Not .IsNull("UltAnlEng") Then
                                                Funções.CalcularIEEListagemImpressão(CInt(.Item("UltAnlEng")))
                                            End If
                                        End With
                                    Next
                                End If
                            End If
                            Ds.Clear()
                        End If

                        ' The sort field must exist in AnlEng6 under the OrdImprimir table and
                        ' field names.
                        .SortFields(0).Field = Rep.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .SortFields(0).SortDirection = OrdImprimir.Ordem
                    End With

                    With Rep.DataDefinition.FormulaFields
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F1202") & " - " & Funções.LoadImpString("F1247") & "'"
                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End With

                    ' The name Consumos, with a final s, must match the subreport in AnlEng6; the
                    ' other energy graphs use Consumo.
                    With Rep.Subreports("Consumos").DataDefinition.FormulaFields
                        .Item("res_titulo").Text = "'" & Funções.LoadImpString("F1239") & "'"
                        .Item("res_kgep").Text = "'" & Funções.LoadImpString("F1143") & "'"
                        .Item("res_undref").Text = "'" & Funções.LoadImpString("F1234") & "'"
                        .Item("res_jan").Text = "'" & Funções.LoadImpString("F1208").ToUpper() & "'"
                        .Item("res_fev").Text = "'" & Funções.LoadImpString("F1209").ToUpper() & "'"
                        .Item("res_mar").Text = "'" & Funções.LoadImpString("F1210").ToUpper() & "'"
                        .Item("res_abr").Text = "'" & Funções.LoadImpString("F1211").ToUpper() & "'"
                        .Item("res_mai").Text = "'" & Funções.LoadImpString("F1212").ToUpper() & "'"
                        .Item("res_jun").Text = "'" & Funções.LoadImpString("F1213").ToUpper() & "'"
                        .Item("res_jul").Text = "'" & Funções.LoadImpString("F1214").ToUpper() & "'"
                        .Item("res_ago").Text = "'" & Funções.LoadImpString("F1215").ToUpper() & "'"
                        .Item("res_set").Text = "'" & Funções.LoadImpString("F1216").ToUpper() & "'"
                        .Item("res_out").Text = "'" & Funções.LoadImpString("F1217").ToUpper() & "'"
                        .Item("res_nov").Text = "'" & Funções.LoadImpString("F1218").ToUpper() & "'"
                        .Item("res_dez").Text = "'" & Funções.LoadImpString("F1219").ToUpper() & "'"
                        .Item("res_tot").Text = "'" & Funções.LoadImpString("F0100").ToUpper() & "'"
                    End With

                End With

                If ParaEcra.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Rep
                        ' Uses the same F1202 and F1247 pair as res_tit.
                        .Text = Funções.LoadString("F1202") & " - " & Funções.LoadString("F1247")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rep)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rep IsNot Nothing Then Rep.Close() : Rep.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the AnlInd8 graph for one indicator family, with the same scope, Filtroimp and ordem
    ''' handling as ImprimirFichaIndicador. Its title is F1367 and F2293 for all four families, so
    ''' only the Opcao2 filter caption depends on the Tag prefix. Labels are then set on the Consumo
    ''' subreport, matched by name.
    ''' </summary>
    Sub ImprimirGráficoIndicador()
        Dim Rel As New ImpRel
        Dim Rep As New ReportDocument
        Dim Filtroimp As String = String.Empty

        CarregarRelatorio("AnlInd8", Rep)
        If Rep IsNot Nothing Then
            Try
                With Rep
                    With .DataDefinition
                        If Opcao1.Checked Then
                            ' One analysis: the UltAnlInd key from Opcao1.Tag is appended to the
                            ' template formula, as in the Ficha.
                            .RecordSelectionFormula = .RecordSelectionFormula & "{Analises.UltAnlInd} = " & Opcao1.Tag
                            Filtroimp = Funções.LoadImpString("F1308") & " " & Funções.FixString(Opcao1.Text)
                        Else
                            If Opcao2.Checked Then
                                ' Many analyses: the caller's cleaned Condição is appended, and
                                ' the caption follows the Tag prefix.
                                .RecordSelectionFormula = .RecordSelectionFormula & Condição
                                If Tag.ToString.StartsWith("IndE") Then
                                    Filtroimp = Funções.LoadImpString("F1279")
                                ElseIf Tag.ToString.StartsWith("IndO") Then
                                    Filtroimp = Funções.LoadImpString("F1289")
                                ElseIf Tag.ToString.StartsWith("IndP") Then
                                    Filtroimp = Funções.LoadImpString("F1907")
                                ElseIf Tag.ToString.StartsWith("IndT") Then
                                    Filtroimp = Funções.LoadImpString("F1288")
                                End If
                            End If
                        End If

                        ' Same ordem rule: Periodo selects {@periodo}, anything else
                        ' {Tabela.Campo}, and the sort direction comes from OrdImprimir.Ordem.
                        If .SortFields.Count >= 1 Then
                            .FormulaFields.Item("ordem").Text = If(OrdImprimir.Campo = "Periodo", "{@periodo}", "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}")
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    With Rep.DataDefinition.FormulaFields
                        ' Main-report labels are matched by name, so those the template lacks are
                        ' skipped.
                        For Each Rpt As FormulaFieldDefinition In .Cast(Of FormulaFieldDefinition)()
                            Select Case Rpt.Name
                                Case "res_tit"
                                    Rpt.Text = "'" & Funções.LoadImpString("F1367") & " - " & Funções.LoadImpString("F2293") & "'"
                                Case "ExiRodEmp"
                                    Rpt.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                                Case "res_filtro"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0085") & "'"
                                Case "res_filtroimp"
                                    Rpt.Text = "'" & Filtroimp & "'"
                                Case "res_texto"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                                Case "res_textoimp"
                                    Rpt.Text = "'" & Funções.FixString(Descritivo) & "'"
                                Case "res_ntk"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0020") & "'"
                                Case "res_ano"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0556") & "'"
                                Case "res_12meses"
                                    Rpt.Text = "'" & Funções.LoadImpString("F1903") & "'"
                                Case "res_5anos"
                                    Rpt.Text = "'" & Funções.LoadImpString("F1904") & "'"
                            End Select
                        Next
                    End With

                    ' Only a subreport named Consumo is labelled; any other subreport keeps its
                    ' template texts.
                    For Each Rpt As ReportDocument In Rep.Subreports
                        If Rpt.Name = "Consumo" Then
                            For Each Formula As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields
                                Select Case Formula.Name
                                    Case "res_titulo"
                                        Formula.Text = "'" & Funções.LoadImpString("F1368") & "'"
                                    Case "idioma"
                                        Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                                    Case "res_global"
                                        Formula.Text = "'" & Funções.LoadImpString("F1454") & "'"
                                    Case "res_sistema"
                                        Formula.Text = "'" & Funções.LoadImpString("F0528") & "'"
                                    Case "res_objecto"
                                        ' The object label uses F0617 or F0051, depending on the
                                        ' same two Principal.Produto codes that choose between
                                        ' F1520 and F0196 in the Ficha.
                                        Formula.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                                    Case "res_cencusto"
                                        Formula.Text = "'" & Funções.LoadImpString("F0141") & "'"
                                    Case "res_cliente"
                                        Formula.Text = "'" & Funções.LoadImpString("F0053") & "'"
                                    Case "res_tipmanut"
                                        Formula.Text = "'" & Funções.LoadImpString("F0451") & "'"
                                    Case "res_tiptrab"
                                        Formula.Text = "'" & Funções.LoadImpString("F0276") & "'"
                                    Case "res_jan"
                                        Formula.Text = "'" & Funções.LoadImpString("F1208").ToUpper() & "'"
                                    Case "res_fev"
                                        Formula.Text = "'" & Funções.LoadImpString("F1209").ToUpper() & "'"
                                    Case "res_mar"
                                        Formula.Text = "'" & Funções.LoadImpString("F1210").ToUpper() & "'"
                                    Case "res_abr"
                                        Formula.Text = "'" & Funções.LoadImpString("F1211").ToUpper() & "'"
                                    Case "res_mai"
                                        Formula.Text = "'" & Funções.LoadImpString("F1212").ToUpper() & "'"
                                    Case "res_jun"
                                        Formula.Text = "'" & Funções.LoadImpString("F1213").ToUpper() & "'"
                                    Case "res_jul"
                                        Formula.Text = "'" & Funções.LoadImpString("F1214").ToUpper() & "'"
                                    Case "res_ago"
                                        Formula.Text = "'" & Funções.LoadImpString("F1215").ToUpper() & "'"
                                    Case "res_set"
                                        Formula.Text = "'" & Funções.LoadImpString("F1216").ToUpper() & "'"
                                    Case "res_out"
                                        Formula.Text = "'" & Funções.LoadImpString("F1217").ToUpper() & "'"
                                    Case "res_nov"
                                        Formula.Text = "'" & Funções.LoadImpString("F1218").ToUpper() & "'"
                                    Case "res_dez"
                                        Formula.Text = "'" & Funções.LoadImpString("F1219").ToUpper() & "'"
                                    Case "res_tot"
                                        Formula.Text = "'" & Funções.LoadImpString("F0100").ToUpper() & "'"
                                    Case "res_med"
                                        Formula.Text = "'" & Funções.LoadImpString("F1905").ToUpper() & "'"
                                    Case "res_indicador"
                                        Formula.Text = "'" & Funções.LoadImpString("F1284") & "'"
                                End Select
                            Next
                        End If
                    Next
                End With

                If ParaEcra.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Rep
                        ' Same F1367 and F2293 pair as res_tit.
                        .Text = Funções.LoadString("F1367") & " - " & Funções.LoadString("F2293")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rep)
                End If
            Catch ex As Exception
                ' Errors raised while labelling, showing or printing end up in this dialog, and
                ' OK_Click carries on with its remaining reports.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rep IsNot Nothing Then Rep.Close() : Rep.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the AnlInd9 combined graph. The main report is set up exactly as in
    ''' ImprimirGráficoIndicador except for the F2456 title. Six subreports are then labelled by
    ''' name: Total12, Media12, Total5, Media5, 12 and 5.
    ''' </summary>
    Sub ImprimirGráficoIndicadorConjunto()
        Dim Rel As New ImpRel
        Dim Rep As New ReportDocument
        Dim Filtroimp As String = String.Empty

        CarregarRelatorio("AnlInd9", Rep)
        If Rep IsNot Nothing Then
            Try
                With Rep
                    With .DataDefinition
                        If Opcao1.Checked Then
                            .RecordSelectionFormula = .RecordSelectionFormula & "{Analises.UltAnlInd} = " & Opcao1.Tag
                            Filtroimp = Funções.LoadImpString("F1308") & " " & Funções.FixString(Opcao1.Text)
                        Else
                            If Opcao2.Checked Then
                                ' Opcao2 scope, with the cleaned Condição appended as in the other
                                ' indicator reports.
                                .RecordSelectionFormula = .RecordSelectionFormula & Condição
                                If Tag.ToString.StartsWith("IndE") Then
                                    Filtroimp = Funções.LoadImpString("F1279")
                                ElseIf Tag.ToString.StartsWith("IndO") Then
                                    Filtroimp = Funções.LoadImpString("F1289")
                                ElseIf Tag.ToString.StartsWith("IndP") Then
                                    Filtroimp = Funções.LoadImpString("F1907")
                                ElseIf Tag.ToString.StartsWith("IndT") Then
                                    Filtroimp = Funções.LoadImpString("F1288")
                                End If
                            End If
                        End If

                        ' Same ordem rule as the other indicator reports.
                        If .SortFields.Count >= 1 Then
                            .FormulaFields.Item("ordem").Text = If(OrdImprimir.Campo = "Periodo", "{@periodo}", "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}")
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    With Rep.DataDefinition.FormulaFields
                        For Each Rpt As FormulaFieldDefinition In .Cast(Of FormulaFieldDefinition)()
                            Select Case Rpt.Name
                                Case "res_tit"
                                    ' F2456 is the key of the second indicator Grupo item, which
                                    ' selects this method in OK_Click.
                                    Rpt.Text = "'" & Funções.LoadImpString("F1367") & " - " & Funções.LoadImpString("F2456") & "'"
                                Case "ExiRodEmp"
                                    Rpt.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                                Case "res_filtro"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0085") & "'"
                                Case "res_filtroimp"
                                    Rpt.Text = "'" & Filtroimp & "'"
                                Case "res_texto"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                                Case "res_textoimp"
                                    Rpt.Text = "'" & Funções.FixString(Descritivo) & "'"
                                Case "res_ntk"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0020") & "'"
                                Case "res_ano"
                                    Rpt.Text = "'" & Funções.LoadImpString("F0556") & "'"
                                Case "res_12meses"
                                    Rpt.Text = "'" & Funções.LoadImpString("F1903") & "'"
                                Case "res_5anos"
                                    Rpt.Text = "'" & Funções.LoadImpString("F1904") & "'"
                            End Select
                        Next
                    End With

                    ' All six subreports receive the same title, global, idioma, sistema, objecto,
                    ' cencusto, cliente, tipmanut and tiptrab labels. Month headings go only to
                    ' Total12, Media12 and 12, the total heading only to Total12 and Total5, and
                    ' the average heading only to Media12 and Media5.
                    For Each Rpt As ReportDocument In Rep.Subreports
                        If Rpt.Name = "Total12" Then
                            For Each Formula As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields
                                Select Case Formula.Name
                                    Case "res_titulo"
                                        Formula.Text = "'" & Funções.LoadImpString("F1368") & "'"
                                    Case "res_global"
                                        Formula.Text = "'" & Funções.LoadImpString("F1454") & "'"
                                    Case "idioma"
                                        Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                                    Case "res_sistema"
                                        Formula.Text = "'" & Funções.LoadImpString("F0528") & "'"
                                    Case "res_objecto"
                                        Formula.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                                    Case "res_cencusto"
                                        Formula.Text = "'" & Funções.LoadImpString("F0141") & "'"
                                    Case "res_cliente"
                                        Formula.Text = "'" & Funções.LoadImpString("F0053") & "'"
                                    Case "res_tipmanut"
                                        Formula.Text = "'" & Funções.LoadImpString("F0451") & "'"
                                    Case "res_tiptrab"
                                        Formula.Text = "'" & Funções.LoadImpString("F0276") & "'"
                                    Case "res_jan"
                                        Formula.Text = "'" & Funções.LoadImpString("F1208").ToUpper() & "'"
                                    Case "res_fev"
                                        Formula.Text = "'" & Funções.LoadImpString("F1209").ToUpper() & "'"
                                    Case "res_mar"
                                        Formula.Text = "'" & Funções.LoadImpString("F1210").ToUpper() & "'"
                                    Case "res_abr"
                                        Formula.Text = "'" & Funções.LoadImpString("F1211").ToUpper() & "'"
                                    Case "res_mai"
                                        Formula.Text = "'" & Funções.LoadImpString("F1212").ToUpper() & "'"
                                    Case "res_jun"
                                        Formula.Text = "'" & Funções.LoadImpString("F1213").ToUpper() & "'"
                                    Case "res_jul"
                                        Formula.Text = "'" & Funções.LoadImpString("F1214").ToUpper() & "'"
                                    Case "res_ago"
                                        Formula.Text = "'" & Funções.LoadImpString("F1215").ToUpper() & "'"
                                    Case "res_set"
                                        Formula.Text = "'" & Funções.LoadImpString("F1216").ToUpper() & "'"
                                    Case "res_out"
                                        Formula.Text = "'" & Funções.LoadImpString("F1217").ToUpper() & "'"
                                    Case "res_nov"
                                        Formula.Text = "'" & Funções.LoadImpString("F1218").ToUpper() & "'"
                                    Case "res_dez"
                                        Formula.Text = "'" & Funções.LoadImpString("F1219").ToUpper() & "'"
                                    Case "res_tot"
                                        Formula.Text = "'" & Funções.LoadImpString("F0100").ToUpper() & "'"
                                End Select
                            Next
                        ElseIf Rpt.Name = "Media12" Then
                            ' Media12 gets the month headings and the average heading, but no
                            ' total.
                            For Each Formula As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields
                                Select Case Formula.Name
                                    Case "res_titulo"
                                        Formula.Text = "'" & Funções.LoadImpString("F1368") & "'"
                                    Case "res_global"
                                        Formula.Text = "'" & Funções.LoadImpString("F1454") & "'"
                                    Case "idioma"
                                        Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                                    Case "res_sistema"
                                        Formula.Text = "'" & Funções.LoadImpString("F0528") & "'"
                                    Case "res_objecto"
                                        Formula.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                                    Case "res_cencusto"
                                        Formula.Text = "'" & Funções.LoadImpString("F0141") & "'"
                                    Case "res_cliente"
                                        Formula.Text = "'" & Funções.LoadImpString("F0053") & "'"
                                    Case "res_tipmanut"
                                        Formula.Text = "'" & Funções.LoadImpString("F0451") & "'"
                                    Case "res_tiptrab"
                                        Formula.Text = "'" & Funções.LoadImpString("F0276") & "'"
                                    Case "res_jan"
                                        Formula.Text = "'" & Funções.LoadImpString("F1208").ToUpper() & "'"
                                    Case "res_fev"
                                        Formula.Text = "'" & Funções.LoadImpString("F1209").ToUpper() & "'"
                                    Case "res_mar"
                                        Formula.Text = "'" & Funções.LoadImpString("F1210").ToUpper() & "'"
                                    Case "res_abr"
                                        Formula.Text = "'" & Funções.LoadImpString("F1211").ToUpper() & "'"
                                    Case "res_mai"
                                        Formula.Text = "'" & Funções.LoadImpString("F1212").ToUpper() & "'"
                                    Case "res_jun"
                                        Formula.Text = "'" & Funções.LoadImpString("F1213").ToUpper() & "'"
                                    Case "res_jul"
                                        Formula.Text = "'" & Funções.LoadImpString("F1214").ToUpper() & "'"
                                    Case "res_ago"
                                        Formula.Text = "'" & Funções.LoadImpString("F1215").ToUpper() & "'"
                                    Case "res_set"
                                        Formula.Text = "'" & Funções.LoadImpString("F1216").ToUpper() & "'"
                                    Case "res_out"
                                        Formula.Text = "'" & Funções.LoadImpString("F1217").ToUpper() & "'"
                                    Case "res_nov"
                                        Formula.Text = "'" & Funções.LoadImpString("F1218").ToUpper() & "'"
                                    Case "res_dez"
                                        Formula.Text = "'" & Funções.LoadImpString("F1219").ToUpper() & "'"
                                    Case "res_med"
                                        Formula.Text = "'" & Funções.LoadImpString("F1905").ToUpper() & "'"
                                End Select
                            Next
                        ElseIf Rpt.Name = "Total5" Then
                            ' Total5 has no month columns and gets only the total heading beyond
                            ' the shared labels.
                            For Each Formula As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields
                                Select Case Formula.Name
                                    Case "res_titulo"
                                        Formula.Text = "'" & Funções.LoadImpString("F1368") & "'"
                                    Case "res_global"
                                        Formula.Text = "'" & Funções.LoadImpString("F1454") & "'"
                                    Case "idioma"
                                        Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                                    Case "res_sistema"
                                        Formula.Text = "'" & Funções.LoadImpString("F0528") & "'"
                                    Case "res_objecto"
                                        Formula.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                                    Case "res_cencusto"
                                        Formula.Text = "'" & Funções.LoadImpString("F0141") & "'"
                                    Case "res_cliente"
                                        Formula.Text = "'" & Funções.LoadImpString("F0053") & "'"
                                    Case "res_tipmanut"
                                        Formula.Text = "'" & Funções.LoadImpString("F0451") & "'"
                                    Case "res_tiptrab"
                                        Formula.Text = "'" & Funções.LoadImpString("F0276") & "'"
                                    Case "res_tot"
                                        Formula.Text = "'" & Funções.LoadImpString("F0100").ToUpper() & "'"
                                End Select
                            Next
                        ElseIf Rpt.Name = "Media5" Then
                            ' Media5 has no month columns and gets only the average heading beyond
                            ' the shared labels.
                            For Each Formula As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields
                                Select Case Formula.Name
                                    Case "res_titulo"
                                        Formula.Text = "'" & Funções.LoadImpString("F1368") & "'"
                                    Case "res_global"
                                        Formula.Text = "'" & Funções.LoadImpString("F1454") & "'"
                                    Case "idioma"
                                        Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                                    Case "res_sistema"
                                        Formula.Text = "'" & Funções.LoadImpString("F0528") & "'"
                                    Case "res_objecto"
                                        Formula.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                                    Case "res_cencusto"
                                        Formula.Text = "'" & Funções.LoadImpString("F0141") & "'"
                                    Case "res_cliente"
                                        Formula.Text = "'" & Funções.LoadImpString("F0053") & "'"
                                    Case "res_tipmanut"
                                        Formula.Text = "'" & Funções.LoadImpString("F0451") & "'"
                                    Case "res_tiptrab"
                                        Formula.Text = "'" & Funções.LoadImpString("F0276") & "'"
                                    Case "res_med"
                                        Formula.Text = "'" & Funções.LoadImpString("F1905").ToUpper() & "'"
                                End Select
                            Next
                        ElseIf Rpt.Name = "12" Then
                            ' The subreports named 12 and 5 are matched by these literal strings.
                            ' 12 gets the month headings without a total or average, and 5 gets
                            ' only the shared labels.
                            For Each Formula As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields
                                Select Case Formula.Name
                                    Case "res_titulo"
                                        Formula.Text = "'" & Funções.LoadImpString("F1368") & "'"
                                    Case "res_global"
                                        Formula.Text = "'" & Funções.LoadImpString("F1454") & "'"
                                    Case "idioma"
                                        Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                                    Case "res_sistema"
                                        Formula.Text = "'" & Funções.LoadImpString("F0528") & "'"
                                    Case "res_objecto"
                                        Formula.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                                    Case "res_cencusto"
                                        Formula.Text = "'" & Funções.LoadImpString("F0141") & "'"
                                    Case "res_cliente"
                                        Formula.Text = "'" & Funções.LoadImpString("F0053") & "'"
                                    Case "res_tipmanut"
                                        Formula.Text = "'" & Funções.LoadImpString("F0451") & "'"
                                    Case "res_tiptrab"
                                        Formula.Text = "'" & Funções.LoadImpString("F0276") & "'"
                                    Case "res_jan"
                                        Formula.Text = "'" & Funções.LoadImpString("F1208").ToUpper() & "'"
                                    Case "res_fev"
                                        Formula.Text = "'" & Funções.LoadImpString("F1209").ToUpper() & "'"
                                    Case "res_mar"
                                        Formula.Text = "'" & Funções.LoadImpString("F1210").ToUpper() & "'"
                                    Case "res_abr"
                                        Formula.Text = "'" & Funções.LoadImpString("F1211").ToUpper() & "'"
                                    Case "res_mai"
                                        Formula.Text = "'" & Funções.LoadImpString("F1212").ToUpper() & "'"
                                    Case "res_jun"
                                        Formula.Text = "'" & Funções.LoadImpString("F1213").ToUpper() & "'"
                                    Case "res_jul"
                                        Formula.Text = "'" & Funções.LoadImpString("F1214").ToUpper() & "'"
                                    Case "res_ago"
                                        Formula.Text = "'" & Funções.LoadImpString("F1215").ToUpper() & "'"
                                    Case "res_set"
                                        Formula.Text = "'" & Funções.LoadImpString("F1216").ToUpper() & "'"
                                    Case "res_out"
                                        Formula.Text = "'" & Funções.LoadImpString("F1217").ToUpper() & "'"
                                    Case "res_nov"
                                        Formula.Text = "'" & Funções.LoadImpString("F1218").ToUpper() & "'"
                                    Case "res_dez"
                                        Formula.Text = "'" & Funções.LoadImpString("F1219").ToUpper() & "'"
                                End Select
                            Next
                        ElseIf Rpt.Name = "5" Then
                            For Each Formula As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields
                                Select Case Formula.Name
                                    Case "res_titulo"
                                        Formula.Text = "'" & Funções.LoadImpString("F1368") & "'"
                                    Case "res_global"
                                        Formula.Text = "'" & Funções.LoadImpString("F1454") & "'"
                                    Case "idioma"
                                        Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                                    Case "res_sistema"
                                        Formula.Text = "'" & Funções.LoadImpString("F0528") & "'"
                                    Case "res_objecto"
                                        Formula.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                                    Case "res_cencusto"
                                        Formula.Text = "'" & Funções.LoadImpString("F0141") & "'"
                                    Case "res_cliente"
                                        Formula.Text = "'" & Funções.LoadImpString("F0053") & "'"
                                    Case "res_tipmanut"
                                        Formula.Text = "'" & Funções.LoadImpString("F0451") & "'"
                                    Case "res_tiptrab"
                                        Formula.Text = "'" & Funções.LoadImpString("F0276") & "'"
                                End Select
                            Next
                        End If
                    Next
                End With

                If ParaEcra.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Rep
                        ' Same F1367 and F2456 pair as res_tit.
                        .Text = Funções.LoadString("F1367") & " - " & Funções.LoadString("F2456")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rep)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rep IsNot Nothing Then Rep.Close() : Rep.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the AnlEng1 listing used in Energia mode. It only sets scope, sort and labels, and,
    ''' unlike the energy graphs, runs no IEE recalculation.
    ''' </summary>
    Public Sub ImprimirListagemAnáliseEnergética()
        Dim Rel = New ImpRel
        Dim Rep As New ReportDocument

        CarregarRelatorio("AnlEng1", Rep)
        If Rep IsNot Nothing Then
            Try
                With Rep
                    With .DataDefinition
                        If Opcao1.Checked Then
                            ' Same single-analysis append as the other energy reports; Opcao2
                            ' below only changes the caption.
                            .RecordSelectionFormula = .RecordSelectionFormula & "{GestEnergia.UltAnlEng} = " & Opcao1.Tag
                            .FormulaFields("res_filtroimp").Text = "'" & Funções.LoadImpString("F1306") & " " & Funções.FixString(Opcao1.Text) & "'"
                        End If

                        If Opcao2.Checked Then
                            .FormulaFields("res_filtroimp").Text = "'" & Funções.LoadImpString("F1307") & "'"
                        End If

                        ' The sort field must exist in AnlEng1 under the OrdImprimir table and
                        ' field names.
                        .SortFields(0).Field = Rep.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        .SortFields(0).SortDirection = OrdImprimir.Ordem
                    End With

                    With Rep.DataDefinition.FormulaFields
                        ' Direct Item lookups, so AnlEng1 must define every formula named here.
                        .Item("res_tit").Text = "'" & Funções.LoadImpString("F1222") & "'"
                        .Item("ExiRodEmp").Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        .Item("res_filtro").Text = "'" & Funções.LoadImpString("F0085") & "'"
                        .Item("res_texto").Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        .Item("res_textoimp").Text = "'" & Funções.FixString(Descritivo) & "'"
                        .Item("res_cod").Text = "'" & Funções.LoadImpString("F0181") & "'"
                        .Item("res_dsc").Text = "'" & Funções.LoadImpString("F0137") & "'"
                        .Item("res_ano").Text = "'" & Funções.LoadImpString("F0556") & "'"
                        .Item("res_ntk").Text = "'" & Funções.LoadImpString("F0020") & "'"
                    End With
                End With

                If ParaEcra.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Rep
                        ' Same F1222 key as res_tit.
                        .Text = Funções.LoadString("F1222")
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rep)
                End If

            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rep IsNot Nothing Then Rep.Close() : Rep.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the AnlInd6 listing for the Listagem indicator modes, with the same scope, Filtroimp
    ''' and ordem handling as the other indicator reports. Its main-report labels are matched by
    ''' name, and the title and viewer caption are picked from the Tag prefix with the keys F1371,
    ''' F1372, F1916 and F1373.
    ''' </summary>
    Public Sub ImprimirListagemIndicador()
        Dim Rel As New ImpRel   'Objeto do relatório
        Dim Rep As New ReportDocument 'Objeto do report
        Dim Filtroimp As String = String.Empty

        CarregarRelatorio("AnlInd6", Rep)
        If Rep IsNot Nothing Then
            Try
                With Rep
                    With .DataDefinition
                        If Opcao1.Checked Then
                            .RecordSelectionFormula = .RecordSelectionFormula & "{Analises.UltAnlInd} = " & Opcao1.Tag
                            Filtroimp = Funções.LoadImpString("F1308") & " " & Funções.FixString(Opcao1.Text)
                        Else
                            ' Opcao2 appends the caller's cleaned Condição, so the listing covers
                            ' the analyses the caller filtered.
                            If Opcao2.Checked Then
                                .RecordSelectionFormula = .RecordSelectionFormula & Condição
                                If Tag.ToString.StartsWith("IndE") Then
                                    Filtroimp = Funções.LoadImpString("F1279")
                                ElseIf Tag.ToString.StartsWith("IndO") Then
                                    Filtroimp = Funções.LoadImpString("F1289")
                                ElseIf Tag.ToString.StartsWith("IndP") Then
                                    Filtroimp = Funções.LoadImpString("F1907")
                                ElseIf Tag.ToString.StartsWith("IndT") Then
                                    Filtroimp = Funções.LoadImpString("F1288")
                                End If
                            End If
                        End If

                        ' Same ordem rule as the other indicator reports.
                        If .SortFields.Count >= 1 Then
                            .FormulaFields.Item("ordem").Text = If(OrdImprimir.Campo = "Periodo", "{@periodo}", "{" & OrdImprimir.Tabela & "." & OrdImprimir.Campo & "}")
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    ' This loop enumerates FormulaFields directly, without Cast, and matches by
                    ' name like the other indicator methods.
                    For Each Formula As FormulaFieldDefinition In Rep.DataDefinition.FormulaFields
                        Select Case Formula.Name
                            Case "res_tit"
                                If Tag.ToString.StartsWith("IndE") Then
                                    Formula.Text = "'" & Funções.LoadImpString("F1371") & "'"
                                ElseIf Tag.ToString.StartsWith("IndO") Then
                                    Formula.Text = "'" & Funções.LoadImpString("F1372") & "'"
                                ElseIf Tag.ToString.StartsWith("IndP") Then
                                    Formula.Text = "'" & Funções.LoadImpString("F1916") & "'"
                                ElseIf Tag.ToString.StartsWith("IndT") Then
                                    Formula.Text = "'" & Funções.LoadImpString("F1373") & "'"
                                End If
                            Case "ExiRodEmp"
                                Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                Formula.Text = "'" & Filtroimp & "'"
                            Case "res_texto"
                                Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "res_cod"
                                Formula.Text = "'" & Funções.LoadImpString("F0181") & "'"
                            Case "res_dsc"
                                Formula.Text = "'" & Funções.LoadImpString("F0137") & "'"
                            Case "res_prdanl"
                                ' Here res_prdanl is set without the trailing colon that the Ficha
                                ' adds to the same F1902 label.
                                Formula.Text = "'" & Funções.LoadImpString("F1902") & "'"
                            Case "res_ano"
                                Formula.Text = "'" & Funções.LoadImpString("F0556") & "'"
                            Case "res_12meses"
                                Formula.Text = "'" & Funções.LoadImpString("F1903") & "'"
                            Case "res_5anos"
                                Formula.Text = "'" & Funções.LoadImpString("F1904") & "'"
                            Case "res_ntk"
                                Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With

                ' The caption follows the same prefix-to-key mapping as res_tit above, through
                ' LoadString.
                If ParaEcra.Checked Then
                    With Rel
                        .CRViewer.ReportSource = Rep
                        If Tag.ToString.StartsWith("IndE") Then
                            .Text = Funções.LoadString("F1371")
                        ElseIf Tag.ToString.StartsWith("IndO") Then
                            .Text = Funções.LoadString("F1372")
                        ElseIf Tag.ToString.StartsWith("IndP") Then
                            .Text = Funções.LoadString("F1916")
                        ElseIf Tag.ToString.StartsWith("IndT") Then
                            .Text = Funções.LoadString("F1373")
                        End If
                        .ShowDialog()
                    End With
                End If

                If ParaImpressora.Checked Then
                    ImprimirRelatório(Rep)
                End If
            Catch ex As Exception
                ' Failures are reported here, and OK_Click then restores the cursor and the
                ' button.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If Rep IsNot Nothing Then Rep.Close() : Rep.Dispose()
            End Try
        End If
    End Sub

End Class
