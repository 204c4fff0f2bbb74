' Drives a print-options dialog for objects and the Crystal Reports output it produces. On Load it
' localizes the captions, refills the two combo boxes and, depending on
' Principal.ModoVisualizacaoObjectos, hides or restores the tree-report option by moving the lower
' controls 25 pixels. OK_Click reads the checked report options and calls one Imprimir method per
' option. Each of those loads a ReportDocument through Main.CarregarRelatorio, appends a record
' selection (CondicaoObjeto for one or selected objects, the public Condição for all), applies
' OrdImprimir to a sort field and fills the report's label formulas. It then sends the report to
' an ImpRel viewer, to Main.ImprimirRelatório, or both, and closes it in Finally. Descritivo
' carries free text typed through Texto_Click into the reports and is cleared whenever the chosen
' report changes.
Imports Mww5G
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ObsaRen

Namespace Global.Mww5G
''' <summary>
''' Modal dialog whose outcome is read through DialogResult, which is set to Cancel by the Cancel
''' button and, after a printing pass, when Propriedades.FecharRelatorios is true. The scope buttons
''' OpUm, OpSel and OpTodos and the output buttons ParaEcrã and ParaImpressora are only read in this
''' class, never set, so their Checked state and OpUm's Text and Tag must already hold the intended
''' values when OK is pressed.
''' </summary>
Public Class ImprimirObjecto

    ''' <summary>
    ''' Gate for the two SelectedValueChanged handlers. It is True from construction, turned False
    ''' while Load clears and refills the combo boxes, and turned True again at the end of Load.
    ''' Only while it is True does a change of combo selection check the matching report option and
    ''' clear Descritivo.
    ''' </summary>
    Private Alterar As Boolean = True

    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    '>> CLASSES <<
    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
    Private Funções As New Functions
    ''' <summary>
    ''' Propriedades supplies NomeEmpresa, Idioma, ObjectosParam and FecharRelatorios to the print
    ''' methods and to OK_Click; like Funções, it receives Principal.Produto at the start of Load.
    ''' </summary>
    Private Propriedades As New Properties
    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<

    Private ArvoreObj As Boolean
    ''' <summary>
    ''' Free text printed in the res_textoimp formula of every report that declares it; the label
    ''' report never sets formulas, so it never shows it. Load, the option CheckedChanged handler,
    ''' both combo DropDown handlers (when they switch option) and both SelectedValueChanged
    ''' handlers reset it to empty, so text typed for one report is not carried into another choice.
    ''' </summary>
    Private Descritivo As String = String.Empty
    ''' <summary>
    ''' Selection fragment used when OpTodos is checked; it is appended unchanged after whatever
    ''' formula the loaded report already carries, so it has to fit there the same way the
    ''' AND-prefixed fragments from CondicaoObjeto do. Load strips every ///&lt;--&gt;/// marker
    ''' from it, so only a value assigned before Load runs is cleaned.
    ''' </summary>
    Public Condição As String = String.Empty
    ''' <summary>
    ''' Readable description of the all-objects filter, printed in res_filtroimp when OpTodos is
    ''' checked. Every print method that uses a filter text declares a local variable with the same
    ''' name, which is why the field is reached there as Me.Filtro.
    ''' </summary>
    Public Filtro As String
    ''' <summary>
    ''' Sort choice read by the print methods: Tabela and Campo name a table and field that are
    ''' looked up by name in the loaded report's database, and Ordem is assigned as the sort
    ''' direction. A Campo equal to Entidade keeps the report's own sort field and changes only its
    ''' direction.
    ''' </summary>
    Public OrdImprimir As Functions.OrdemImp

    ''' <summary>
    ''' ArvoreObj starts True, which stands for the designer layout with the tree-report option
    ''' Opção7 visible and the lower controls in their original places. Load compares this flag with
    ''' the current view mode to decide whether the layout must be shifted.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ArvoreObj = True
    End Sub

    ''' <summary>
    ''' Runs when the form loads: it localizes every caption, rebuilds both combo boxes while
    ''' keeping their previous selection, fits the layout to the object view mode, and finally puts
    ''' focus on OK.
    ''' </summary>
    Private Sub ImprimirObjecto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim IndexCBInicial As Integer
        ' Both helper objects receive the current product before the first string lookup below.
        ' Several captions pick their key with IIf on Principal.Produto being AWW or AWWE, so the
        ' same control shows different wording for those two products than for any other value.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        With Funções
            Me.Text = .LoadString(IIf(Principal.Produto = "AWW" _
                                      Or Principal.Produto = "AWWE", "F1564", "F0689"))
            GBRelatório.Text = .LoadString("F0070")
            Opção3.Text = .LoadString(IIf(Principal.Produto = "AWW" _
                                          Or Principal.Produto = "AWWE", "F0617", "F0051")) & ":"
            Opção4.Text = .LoadString("F1800")
            Opção5.Text = .LoadString("F0079")
            Opção6.Text = .LoadString("F3687")  'Amortizações
            Opção7.Text = .LoadString(IIf(Principal.Produto = "AWW" _
                                          Or Principal.Produto = "AWWE", "F2865", "F2864"))
            Opção8.Text = .LoadString("F0082") & ":"
            Texto.Text = .LoadString("F0071")
            GBListagem.Text = .LoadString("F0072")
            ParaEcrã.Text = .LoadString("F0073")
            ParaImpressora.Text = .LoadString("F0074")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With

        ' Replace removes all occurrences of the marker; a Condição without it passes through
        ' unchanged and an empty one stays empty.
        Condição = Condição.Replace("///<-->///", "")

        ' Turned off before the combos are touched, because Items.Clear and the SelectedIndex
        ' assignments can raise SelectedValueChanged, and with the gate open those handlers would
        ' check Opção3 or Opção8 and override the option the user had chosen.
        Alterar = False

        With CBObjecto
            IndexCBInicial = 0
            ' When the combo already has items, its current SelectedIndex is kept before clearing,
            ' so the localized texts are refreshed while the chosen position survives; on an empty
            ' combo the index stays 0 and the first entry is selected. If nothing was selected the
            ' saved index is -1 and the combo is left without a selection.
            If .Items.Count <> 0 Then
                IndexCBInicial = .SelectedIndex
                .Items.Clear()
            End If
            .Items.Add(Funções.LoadString(IIf(Principal.Produto = "AWW" _
                                              Or Principal.Produto = "AWWE", "F1557", "F0698")))
            .Items.Add(Funções.LoadString("F0249"))
            ' The selection is restored by position, so the two Add calls must keep their order:
            ' OK_Click maps index 0 to ImprimirFichaObjecto and index 1 to ImprimirFichaTécnica.
            .SelectedIndex = IndexCBInicial
        End With

        With CBGrupo
            IndexCBInicial = 0
            If .Items.Count <> 0 Then
                IndexCBInicial = .SelectedIndex
                .Items.Clear()
            End If
            ' Same keep-and-refill pattern as CBObjecto. The six entries are added in the order
            ' that OK_Click's Select Case expects: 0 Sistema, 1 CenCusto, 2 Cliente, 3
            ' Localizacao, 4 Operador, 5 Fornecedor. Inserting or reordering an Add here without
            ' changing that Select Case would print a different grouping from the one shown in the
            ' list.
            .Items.Add(Funções.LoadString("F0528"))
            .Items.Add(Funções.LoadString("F0052"))
            .Items.Add(Funções.LoadString("F0053"))
            .Items.Add(Funções.LoadString("F4092"))
            .Items.Add(Funções.LoadString(IIf(Principal.Produto = "AWW" _
                                              Or Principal.Produto = "AWWE", "F0115", "F0300")))
            .Items.Add(Funções.LoadString("F0013"))
            .SelectedIndex = IndexCBInicial
        End With

        ' The view mode decides the layout: Lista hides the tree report and Arvore shows it. Any
        ' other value leaves both the layout and ArvoreObj exactly as they were.
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            ' ArvoreObj records the layout currently applied, so the 25-pixel shift runs only when
            ' the mode actually changes. If Load runs again in the same mode the flag already
            ' matches and the block is skipped, which keeps the controls from drifting another 25
            ' pixels each time.
            If ArvoreObj Then
                ArvoreObj = False
                '************ Tipo Relatório *************
                If Opção7.Checked = True Then Opção3.Checked = True
                Opção7.Visible = False
                ' Every control below the hidden option moves up by the same 25 pixels, and the
                ' group box and the form shrink by 25, so the spacing stays as designed. The
                ' Arvore branch reverses each of these steps with +25: a GBListagem at Y = 200
                ' goes to 175 here and back to 200 there. Changing the amount or the set of moved
                ' controls in one branch only leaves the layout misplaced after a mode switch.
                Opção8.Location = New Point(Opção8.Location.X, Opção8.Location.Y - 25)
                CBGrupo.Location = New Point(CBGrupo.Location.X, CBGrupo.Location.Y - 25)
                GBRelatório.Size = New Size(GBRelatório.Width, GBRelatório.Height - 25)
                '*****************************************
                '************ Ordem Listagem *************
                GBListagem.Location = New Point(GBListagem.Location.X, GBListagem.Location.Y - 25)
                Texto.Location = New Point(Texto.Location.X, Texto.Location.Y - 25)
                OK.Location = New Point(OK.Location.X, OK.Location.Y - 25)
                Cancelar.Location = New Point(Cancelar.Location.X, Cancelar.Location.Y - 25)
                '*****************************************

                Size = New Size(Me.Width, Me.Height - 25)
            End If
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            ' Restores the designer layout when the form returns to tree mode after the list
            ' layout was applied; each move mirrors one in the Lista branch.
            If ArvoreObj = False Then
                ArvoreObj = True
                '************ Tipo Relatório *************
                Opção8.Location = New Point(Opção8.Location.X, Opção8.Location.Y + 25)
                CBGrupo.Location = New Point(CBGrupo.Location.X, CBGrupo.Location.Y + 25)
                GBRelatório.Size = New Size(GBRelatório.Width, GBRelatório.Height + 25)
                '*****************************************
                '************ Ordem Listagem *************
                GBListagem.Location = New Point(GBListagem.Location.X, GBListagem.Location.Y + 25)
                Texto.Location = New Point(Texto.Location.X, Texto.Location.Y + 25)
                OK.Location = New Point(OK.Location.X, OK.Location.Y + 25)
                Cancelar.Location = New Point(Cancelar.Location.X, Cancelar.Location.Y + 25)
                '*****************************************

                Size = New Size(Me.Width, Me.Height + 25)
                ' Opção7 becomes visible only after the controls below it are back in place, so it
                ' reappears in the space freed by the +25 offsets. It is not rechecked; whatever
                ' option the Lista branch left selected stays selected.
                Opção7.Visible = True
            End If
        End If
        ' Reopened only after both combos hold their final items and selection, so from here on a
        ' user's pick in either combo selects its report option and clears Descritivo.
        Alterar = True
        ' Free text from an earlier use of this instance is dropped, so each load starts without a
        ' description.
        Descritivo = ""
        ' With focus on OK, pressing Enter prints using the options as they stand.
        OK.Select()
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        ' Setting DialogResult on a modal form closes it; nothing is printed and no field is
        ' reset.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Opening the grouping list counts as choosing the grouped report: Opção8 becomes checked and
    ''' Descritivo is cleared, but only if it was not already checked, so text typed for the grouped
    ''' report survives a drop-down that picks nothing new.
    ''' </summary>
    Private Sub CBGrupo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBGrupo.DropDown
        If Not Opção8.Checked Then
            Descritivo = ""
            Opção8.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' SelectedValueChanged fires for code changes as well as user changes, hence the Alterar test.
    ''' When it passes, Descritivo is cleared even if Opção8 was already checked, because a
    ''' different grouping was chosen.
    ''' </summary>
    Private Sub CBGrupo_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBGrupo.SelectedValueChanged
        If Alterar = True Then
            Descritivo = ""
            Opção8.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Same rule as the CBGrupo drop-down, applied to the record-card combo and Opção3.
    ''' </summary>
    Private Sub CBObjecto_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBObjecto.DropDown
        If Not Opção3.Checked Then
            Descritivo = ""
            Opção3.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Same as the CBGrupo selection handler, but for CBObjecto and Opção3; it also only acts after
    ''' Load has reopened the Alterar gate.
    ''' </summary>
    Private Sub CBObjecto_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBObjecto.SelectedValueChanged
        If Alterar = True Then
            Descritivo = ""
            Opção3.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Runs the report for every checked option, one after another, then restores the button and
    ''' the cursor. Each option has its own If, so this method does not stop at the first match;
    ''' which options can be checked together is decided by the controls, not here.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Me.Cursor = Cursors.WaitCursor

        ' OK stays disabled for the whole printing pass. Exceptions raised inside each print
        ' method's Try block are caught there and shown in an Erro form, so in that case control
        ' still returns here and the button is re-enabled.
        OK.Enabled = False

        '*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*
        If Opção3.Checked = True Then
            ' A SelectedIndex of -1, meaning nothing selected, matches no Case, so nothing prints
            ' for this option.
            Select Case CBObjecto.SelectedIndex
                Case 0 : ImprimirFichaObjecto()
                Case 1 : ImprimirFichaTécnica()
            End Select
        End If

        If Opção4.Checked = True Then
            ImprimirEtiquetaObjecto()
        End If

        If Opção5.Checked = True Then
            ImprimirListSimplesObjecto()
        End If

        If Opção6.Checked = True Then
            ImprimirAmortizacoes()
        End If

        If Opção7.Checked = True Then
            ImprimirArvoreObjecto()
        End If

        If Opção8.Checked = True Then
            ' Case numbers follow the order in which Load adds the grouping entries; an index
            ' outside 0 to 5 prints nothing.
            Select Case CBGrupo.SelectedIndex
                Case 0 : ImprimirListDetalhadaSistema()
                Case 1 : ImprimirListDetalhadaCenCusto()
                Case 2 : ImprimirListDetalhadaCliente()
                Case 3 : ImprimirListDetalhadaLocalizacao()
                Case 4 : ImprimirListDetalhadaOperador()
                Case 5 : ImprimirListDetalhadaFornecedor()
            End Select
        End If
        '*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*

        OK.Enabled = True

        Me.Cursor = Cursors.Default

        ' Tested once, after every checked report has run: when the property is true the dialog
        ' closes with Cancel, otherwise it stays open for another print.
        If Propriedades.FecharRelatorios Then DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' One handler for all six report options: any CheckedChanged on them clears Descritivo, so
    ''' free text always belongs to the option that is currently selected.
    ''' </summary>
    Private Sub Opção3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opção3.CheckedChanged, Opção8.CheckedChanged, Opção5.CheckedChanged, Opção4.CheckedChanged, Opção7.CheckedChanged, Opção6.CheckedChanged
        Descritivo = ""
    End Sub
    ''' <summary>
    ''' Asks for the free text with InputBox, using the option caption as prompt, plus the combo
    ''' text for Opção3 and Opção8. The Ifs run in order and each overwrites the prompt, so if
    ''' several options were checked the last one wins. InputBox returns an empty string on Cancel,
    ''' which clears Descritivo. The local Texto hides the button of the same name inside this
    ''' method.
    ''' </summary>
    Private Sub Texto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Texto.Click
        Dim Texto As String = String.Empty
        If Opção3.Checked = True Then Texto = Opção3.Text & " " & CBObjecto.Text
        If Opção4.Checked = True Then Texto = Opção4.Text
        If Opção5.Checked = True Then Texto = Opção5.Text
        If Opção6.Checked = True Then Texto = Opção6.Text
        If Opção7.Checked = True Then Texto = Opção7.Text
        If Opção8.Checked = True Then Texto = Opção8.Text & " " & CBGrupo.Text
        Descritivo = InputBox(Texto, Funções.LoadString("F0083"))
    End Sub
    ''' <summary>
    ''' Builds the record-selection fragment for the one-object and selected-objects scopes; the
    ''' result always starts with AND so it can be appended to the report's existing formula. It is
    ''' returned by assigning to the function name. If neither OpUm nor OpSel is checked, or the
    ''' view mode is neither Lista nor Arvore, the result is an empty string and nothing is added.
    ''' </summary>
    Public Function CondicaoObjeto() As String
        CondicaoObjeto = String.Empty

        '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
        '>> CLASSES <<
        '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
        Dim Objecto As New Functions.Objecto
        '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
        If OpUm.Checked = True Then

            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                ' In list mode one object is matched by its code from OpUm.Tag. For a Tag of A1
                ' the result is AND {Objectos.CodObjeto} = 'A1'.
                CondicaoObjeto = "AND {Objectos.CodObjeto} = '" & OpUm.Tag & "'"
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                ' In tree mode the object is loaded first so its CodObjectoLongo is known; the
                ' condition then also admits records whose CodObjLng is LIKE the text that
                ' ValidarTextoImpressão returns for the long code followed by a dot.
                Objecto.CodObjecto = OpUm.Tag
                With Funções
                    .CarregarObjecto(Objecto, Principal.Utilizador)
                    ' The parentheses keep the OR inside this fragment, so the final formula reads
                    ' ... AND (a OR b) instead of letting the OR loosen everything before it. With
                    ' an empty long code the result is AND ({Objectos.CodObjeto} = 'A1' ). IIf
                    ' evaluates both branches, so ValidarTextoImpressão runs even when the long
                    ' code is empty.
                    CondicaoObjeto = "AND ({Objectos.CodObjeto} = '" & OpUm.Tag & "' " &
                            IIf(Objecto.CodObjectoLongo <> "", "OR {Objectos.CodObjLng} LIKE '" & .ValidarTextoImpressão(Objecto.CodObjectoLongo & ".") & "')", ")")
                End With
            End If
        ElseIf OpSel.Checked = True Then
            If Principal.ModoVisualizacaoObjectos = "Lista" Then
                ' The opening text doubles as a marker: while CondicaoObjeto still equals exactly
                ' AND (, the next item is the first and gets no OR in front.
                CondicaoObjeto = "AND ("
                For Each Lst As ListViewItem In Principal.ListView.SelectedItems
                    ' For two selected items A and B the loop yields AND ({Objectos.CodObjeto} =
                    ' 'A' OR {Objectos.CodObjeto} = 'B' and the closing parenthesis is added after
                    ' the loop. Each code is taken from the item's Text.
                    CondicaoObjeto &= (IIf(CondicaoObjeto = "AND (", "", "OR ") & "{Objectos.CodObjeto} = '" & Lst.Text & "' ")
                Next
                ' The parenthesis and a trailing space close the group after the loop; with no
                ' selected items the result is AND () followed by a space.
                CondicaoObjeto &= ") "
            ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
                Objecto.CodObjecto = OpUm.Tag
                With Funções
                    .CarregarObjecto(Objecto, Principal.Utilizador)
                    CondicaoObjeto = "AND ({Objectos.CodObjeto} = '" & OpUm.Tag & "' " &
                            IIf(Objecto.CodObjectoLongo <> "", "OR {Objectos.CodObjLng} LIKE '" & .ValidarTextoImpressão(Objecto.CodObjectoLongo & ".") & "')", ")")
                End With
            End If
        End If
    End Function
    ''' <summary>
    ''' Prints the report loaded under the name ObjA. The steps here are the pattern used by every
    ''' print method below: append a selection to the report, set the filter text, apply
    ''' OrdImprimir, fill the label formulas, then show and/or print, with errors shown in an Erro
    ''' form and the report closed in Finally.
    ''' </summary>
    Public Sub ImprimirAmortizacoes()
        ' Local filter text for res_filtroimp; it stays empty when no scope button is checked, and
        ' then the report prints an empty filter line.
        Dim Filtro As String = String.Empty
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
        Dim ImpRel As New ImpRel
        ' The viewer form is created before the report loads, so Finally can dispose it whether or
        ' not it was shown.
        Dim rptDoc As New ReportDocument
        ' CarregarRelatorio receives the report name and the new document; everything after it is
        ' guarded by the Nothing test, and when that test fails this method prints nothing and
        ' shows no error.
        Main.CarregarRelatorio("ObjA", rptDoc)

        If Not rptDoc Is Nothing Then
            Try

                With rptDoc
                    With .DataDefinition
                        If OpUm.Checked = True Then
                            ' OpUm and OpSel share CondicaoObjeto, which branches again on the
                            ' same two buttons; OpTodos appends the public Condição. With none of
                            ' the three checked the selection formula is left as the report was
                            ' loaded.
                            .RecordSelectionFormula &= CondicaoObjeto()
                            ' For one object the filter reads a loaded label, a space and
                            ' OpUm.Text passed through FixString.
                            Filtro = Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                            Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " & Funções.FixString(OpUm.Text)
                        ElseIf OpSel.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked = True Then
                            .RecordSelectionFormula &= Condição
                            Filtro = Funções.FixString(Me.Filtro)
                            ' Turns line breaks into formula syntax. Filtro A CR LF B becomes A' +
                            ' Chr(10) + ' LF B after the first Replace and A' + Chr(10) + 'B after
                            ' the second; once wrapped in quotes in res_filtroimp it reads 'A' +
                            ' Chr(10) + 'B', two literals joined by a line feed. The inserted
                            ' Chr(10) is text, not a line-feed character, so the second Replace
                            ' leaves it alone.
                            Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '")
                            Filtro = Replace(Filtro, Chr(10), "")
                        End If

                        ' The Count test keeps SortFields(0) from failing on a report with no sort
                        ' field; such a report ignores OrdImprimir.
                        If .SortFields.Count >= 1 Then
                            If OrdImprimir.Campo <> "Entidade" Then
                                ' The field is looked up by table and field name in the loaded
                                ' report; if either name is not present the lookup can throw, and
                                ' the Catch block below shows the message in an Erro form instead
                                ' of a report.
                                .SortFields(0).Field = rptDoc.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                            End If
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    ' Each formula is matched by name and given a quoted literal; formulas this
                    ' loop does not name keep the text stored in the report, and a name the report
                    ' lacks is simply never met. Values from data or the user go through FixString
                    ' before being placed between the quotes.
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F3687") & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            ' The company name comes from Propriedades and is printed in the
                            ' ExiRodEmp formula.
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Filtro & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            ' The free text from Texto_Click; it is empty unless typed after the
                            ' last change of option.
                            Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formula.Name = "res_objecto" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf Formula.Name = "res_data" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0104") & "'"
                        ElseIf Formula.Name = "res_anosvida" Then
                            Formula.Text = "'" & Funções.LoadImpString("F4435") & "'"
                        ElseIf Formula.Name = "res_inv" Then
                            Formula.Text = "'" & Funções.LoadImpString("F1725") & "'"
                        ElseIf Formula.Name = "res_vlractual" Then
                            Formula.Text = "'" & Funções.LoadImpString("F3684") & "'"
                        ElseIf Formula.Name = "res_total" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' Screen and printer are tested separately, so with both checked the report is
                ' first shown in the viewer and, once the viewer closes, sent to
                ' Main.ImprimirRelatório.
                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = rptDoc
                        .Text = Funções.LoadString("F3687")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(rptDoc)
                End If
            Catch ex As Exception
                ' Any exception from the steps inside Try, including CondicaoObjeto, the
                ' sort-field lookup or the output calls, is shown with its message in an Erro form
                ' tagged with the current product; the method then returns normally to OK_Click.
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' The report is closed and disposed, and the viewer disposed, on every path
                ' through Try, after the viewer dialog has returned.
                If rptDoc IsNot Nothing Then rptDoc.Close() : rptDoc.Dispose()
                ImpRel.Dispose()
            End Try
        End If
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

    End Sub
    ''' <summary>
    ''' Prints the tree report ObjArv. It follows the same selection and filter steps as the
    ''' depreciation report but sets no sort field, so OrdImprimir has no effect here, and its title
    ''' and res_objecto labels switch keys on AWW or AWWE.
    ''' </summary>
    Public Sub ImprimirArvoreObjecto()
        Dim Filtro As String = String.Empty
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
        Dim ImpRel As New ImpRel
        Dim rptDoc As New ReportDocument
        Main.CarregarRelatorio("ObjArv", rptDoc)

        If Not rptDoc Is Nothing Then
            Try
                With rptDoc
                    ' The scope branches are the same as in the other reports: CondicaoObjeto for
                    ' OpUm and OpSel, Condição for OpTodos, with the filter text built to match.
                    With .DataDefinition
                        If OpUm.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                            Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " & Funções.FixString(OpUm.Text)
                        ElseIf OpSel.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked = True Then
                            .RecordSelectionFormula &= Condição
                            Filtro = Funções.FixString(Me.Filtro)
                            Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '")
                            Filtro = Replace(Filtro, Chr(10), "")
                        End If
                    End With

                    ' Beyond the common header labels, this report sets only res_objecto,
                    ' res_entidade and res_ntk.
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F2865", "F2864")) & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Filtro & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formula.Name = "res_objecto" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F1520", "F0196")) & "'"
                        ElseIf Formula.Name = "res_entidade" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = rptDoc
                        ' The viewer window title uses the same key as the report's res_tit,
                        ' chosen by product.
                        .Text = Funções.LoadString(IIf(Principal.Produto = "AWW" _
                                                       Or Principal.Produto = "AWWE", "F2865", "F2864"))
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(rptDoc)
                End If
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If rptDoc IsNot Nothing Then rptDoc.Close() : rptDoc.Dispose()
                ImpRel.Dispose()
            End Try
        End If
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

    End Sub
    ''' <summary>
    ''' Prints the label report EtqObj. It appends the same scope selection and applies OrdImprimir
    ''' to the first sort field, but builds no filter text and sets no formulas, so Descritivo never
    ''' appears on it.
    ''' </summary>
    Public Sub ImprimirEtiquetaObjecto()

        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
        Dim ImpRel As New ImpRel
        Dim rptDoc As New ReportDocument
        Main.CarregarRelatorio("EtqObj", rptDoc)

        If Not rptDoc Is Nothing Then
            Try
                With rptDoc
                    With .DataDefinition
                        If OpUm.Checked = True Then
                            ' The same CondicaoObjeto call serves both scopes, as in the other
                            ' reports.
                            .RecordSelectionFormula &= CondicaoObjeto()
                        ElseIf OpSel.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                        ElseIf OpTodos.Checked = True Then
                            .RecordSelectionFormula &= Condição
                        End If

                        If .SortFields.Count >= 1 Then
                            If OrdImprimir.Campo <> "Entidade" Then
                                .SortFields(0).Field = rptDoc.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                            End If
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With
                End With

                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = rptDoc
                        ' The viewer opens at 100 percent zoom, set after ReportSource is
                        ' assigned.
                        .CRViewer.Zoom(100)
                        .Text = Funções.LoadString(IIf(Principal.Produto = "AWW" _
                                                       Or Principal.Produto = "AWWE", "F1802", "F1801"))
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(rptDoc)
                End If
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If rptDoc IsNot Nothing Then rptDoc.Close() : rptDoc.Dispose()
                ImpRel.Dispose()
            End Try
        End If
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

    End Sub
    ''' <summary>
    ''' Prints the object record card ObjF with the full set of field labels, plus the subreports
    ''' Caract and Notas. Labels for the custom codes, the criticality levels and the calibration
    ''' states come from Propriedades.ObjectosParam.
    ''' </summary>
    Public Sub ImprimirFichaObjecto()
        Dim Filtro As String = String.Empty
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
        Dim ImpRel As New ImpRel
        Dim rptDoc As New ReportDocument
        Dim ObjectosParam As New ObjectosParam
        Main.CarregarRelatorio("ObjF", rptDoc)

        If Not rptDoc Is Nothing Then
            Try
                With rptDoc
                    With .DataDefinition
                        If OpUm.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                            Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " & Funções.FixString(OpUm.Text)
                        ElseIf OpSel.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked = True Then
                            .RecordSelectionFormula &= Condição
                            Filtro = Funções.FixString(Me.Filtro)
                            Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '")
                            Filtro = Replace(Filtro, Chr(10), "")
                        End If

                        If .SortFields.Count >= 1 Then
                            If OrdImprimir.Campo <> "Entidade" Then
                                .SortFields(0).Field = rptDoc.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                            End If
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    ' The parameters are read from Propriedades once, before the formula loop, and
                    ' every custom label below uses this copy.
                    ObjectosParam = Propriedades.ObjectosParam
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F1557", "F0698")) & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Filtro & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formula.Name = "res_sistema" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0528") & ":'"
                        ElseIf Formula.Name = "res_cencusto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0141") & ":'"
                        ElseIf Formula.Name = "res_cliente" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0053") & ":'"
                        ElseIf Formula.Name = "res_operador" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F0115", "F0300")) & ":'"
                        ElseIf Formula.Name = "res_desde" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0699") & ":'"
                        ElseIf Formula.Name = "res_forncd" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0013") & ":'"
                        ElseIf Formula.Name = "res_data" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0104") & ":'"
                        ElseIf Formula.Name = "res_registo" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0112") & "'"
                        ElseIf Formula.Name = "res_anosvida" Then
                            Formula.Text = "'" & Funções.LoadImpString("F4435") & "'"
                        ElseIf Formula.Name = "res_valor" Then
                            Formula.Text = "'" & Funções.LoadImpString("F1725") & ":'"
                        ElseIf Formula.Name = "res_vlractual" Then
                            Formula.Text = "'" & Funções.LoadImpString("F3684") & "'"
                        ElseIf Formula.Name = "res_dadosop" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0700") & ":'"
                        ElseIf Formula.Name = "res_ultregisto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0701") & "'"
                        ElseIf Formula.Name = "res_calcreg" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0702") & "'"
                        ElseIf Formula.Name = "res_inactivo" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0703") & "'"
                        ElseIf Formula.Name = "res_garantia" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0621") & ":'"
                        ElseIf Formula.Name = "res_contrato" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0704") & ":'"
                        ElseIf Formula.Name = "res_validoate" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0705") & ":'"
                        ElseIf Formula.Name = "res_carac" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0623") & ":'"
                        ElseIf Formula.Name = "res_tipoobjecto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0551") & ":'"
                        ElseIf Formula.Name = "res_cod" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0706") & ":'"
                        ElseIf Formula.Name = "res_tipo" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0707") & ":'"
                        ElseIf Formula.Name = "res_parque" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0574") & "'"
                        ElseIf Formula.Name = "res_viatura" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0617") & "'"
                        ElseIf Formula.Name = "res_dmm" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0618") & "'"
                        ElseIf Formula.Name = "res_ferr" Then
                            Formula.Text = "'" & Funções.LoadImpString("F4212") & "'"
                        ElseIf Formula.Name = "res_codest" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0708") & ":'"
                        ElseIf Formula.Name = "res_codmatric" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0709") & ":'"
                        ElseIf Formula.Name = "res_coddmm" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0710") & ":'"
                        ElseIf Formula.Name = "res_coduser1" Then
                            ' A custom code name is printed when one is configured; an empty
                            ' CodObjecto01 falls back to a loaded label followed by a space and 1.
                            ' In both cases a colon is appended inside the quotes.
                            Formula.Text = "'" & IIf(ObjectosParam.CodObjecto01 <> "", Funções.FixString(ObjectosParam.CodObjecto01), Funções.LoadImpString("F0711") & " 1") & ":'"
                        ElseIf Formula.Name = "res_coduser2" Then
                            Formula.Text = "'" & IIf(ObjectosParam.CodObjecto02 <> "", Funções.FixString(ObjectosParam.CodObjecto02), Funções.LoadImpString("F0711") & " 2") & ":'"
                        ElseIf Formula.Name = "res_criticidade" Then
                            Formula.Text = "'" & Funções.LoadImpString("F2521") & ":'"
                        ElseIf Formula.Name = "res_muitocritico" Then
                            ' The criticality and calibration names go through FixString, like
                            ' the custom code names above.
                            Formula.Text = "'" & Funções.FixString(ObjectosParam.Criticidade01) & "'"
                        ElseIf Formula.Name = "res_critico" Then
                            Formula.Text = "'" & Funções.FixString(ObjectosParam.Criticidade02) & "'"
                        ElseIf Formula.Name = "res_normal" Then
                            Formula.Text = "'" & Funções.FixString(ObjectosParam.Criticidade03) & "'"
                        ElseIf Formula.Name = "res_baixo" Then
                            Formula.Text = "'" & Funções.FixString(ObjectosParam.Criticidade04) & "'"
                        ElseIf Formula.Name = "res_outrasinf" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0712") & ":'"
                        ElseIf Formula.Name = "res_familia" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0162") & ":'"
                        ElseIf Formula.Name = "res_combus" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0116") & ":'"
                        ElseIf Formula.Name = "res_cfrota" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0713") & ":'"
                        ElseIf Formula.Name = "res_viaverde" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0714") & ":'"
                        ElseIf Formula.Name = "res_estcalibra" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0622") & ":'"
                        ElseIf Formula.Name = "res_0" Then
                            ' Each calibration label gets its number as a prefix: a Calibracao01
                            ' of Bom yields the formula text '0 - Bom', and res_1 to res_3 use 1
                            ' to 3 with Calibracao02 to 04.
                            Formula.Text = "'0 - " & Funções.FixString(ObjectosParam.Calibracao01) & "'"
                        ElseIf Formula.Name = "res_1" Then
                            Formula.Text = "'1 - " & Funções.FixString(ObjectosParam.Calibracao02) & "'"
                        ElseIf Formula.Name = "res_2" Then
                            Formula.Text = "'2 - " & Funções.FixString(ObjectosParam.Calibracao03) & "'"
                        ElseIf Formula.Name = "res_3" Then
                            Formula.Text = "'3 - " & Funções.FixString(ObjectosParam.Calibracao04) & "'"
                        ElseIf Formula.Name = "res_obs" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0134") & ":'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                    ' Subreports have their own formula collections, which the main loop does not
                    ' reach, so each is matched by name and filled here: Caract receives only the
                    ' language, and Notas receives its heading and column labels.
                    For Each ImpRel_SubReport As ReportDocument In .Subreports
                        If ImpRel_SubReport.Name = "Caract" Then
                            For Each Formula As FormulaFieldDefinition In ImpRel_SubReport.DataDefinition.FormulaFields
                                If Formula.Name = "idioma" Then
                                    ' Idioma goes through FixString here, as it does in the main
                                    ' report's idioma formula.
                                    Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                                End If
                            Next
                        ElseIf ImpRel_SubReport.Name = "Notas" Then
                            For Each Formula As FormulaFieldDefinition In ImpRel_SubReport.DataDefinition.FormulaFields
                                If Formula.Name = "res_notas" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F3895") & "'"
                                ElseIf Formula.Name = "res_data" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0984") & ":'"
                                ElseIf Formula.Name = "res_func" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0122") & ":'"
                                ElseIf Formula.Name = "res_fich" Then
                                    Formula.Text = "'" & Funções.LoadImpString("F0256") & ":'"
                                End If

                            Next
                        End If

                    Next
                End With
                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = rptDoc
                        .Text = Funções.LoadString(IIf(Principal.Produto = "AWW" _
                                                       Or Principal.Produto = "AWWE", "F1557", "F0698"))
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(rptDoc)
                End If
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If rptDoc IsNot Nothing Then rptDoc.Close() : rptDoc.Dispose()
                ImpRel.Dispose()
            End Try
        End If
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

    End Sub
    ''' <summary>
    ''' Prints the technical sheet ObjF1. It uses the same selection, filter and sort steps as the
    ''' record card but fills a smaller set of labels and only the Caract subreport; its title uses
    ''' one key for every product.
    ''' </summary>
    Public Sub ImprimirFichaTécnica()
        Dim Filtro As String = String.Empty
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
        Dim ImpRel As New ImpRel
        Dim rptDoc As New ReportDocument
        Main.CarregarRelatorio("ObjF1", rptDoc)

        If Not rptDoc Is Nothing Then
            Try
                With rptDoc
                    With .DataDefinition
                        If OpUm.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                            Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " & Funções.FixString(OpUm.Text)
                        ElseIf OpSel.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked = True Then
                            .RecordSelectionFormula &= Condição
                            Filtro = Funções.FixString(Me.Filtro)
                            Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '")
                            Filtro = Replace(Filtro, Chr(10), "")
                        End If

                        If .SortFields.Count >= 1 Then
                            If OrdImprimir.Campo <> "Entidade" Then
                                .SortFields(0).Field = rptDoc.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                            End If
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    ' Only these labels are set, a subset of the record card's; any other formula
                    ' keeps the text stored in the report.
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0249") & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Filtro & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                        ElseIf Formula.Name = "res_sistema" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0528") & ":'"
                        ElseIf Formula.Name = "res_cencusto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0141") & ":'"
                        ElseIf Formula.Name = "res_cliente" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0053") & ":'"
                        ElseIf Formula.Name = "res_carac" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0623") & ":'"
                        ElseIf Formula.Name = "res_tipoobjecto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0551") & ":'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                    ' Only the Caract subreport is matched; any other subreport is left as loaded.
                    For Each ImpRel_SubReport As ReportDocument In .Subreports
                        If ImpRel_SubReport.Name = "Caract" Then
                            For Each Formula As FormulaFieldDefinition In ImpRel_SubReport.DataDefinition.FormulaFields
                                If Formula.Name = "idioma" Then
                                    Formula.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
                                End If
                            Next
                        End If
                    Next
                End With
                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = rptDoc
                        .Text = Funções.LoadString("F0249")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(rptDoc)
                End If
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If rptDoc IsNot Nothing Then rptDoc.Close() : rptDoc.Dispose()
                ImpRel.Dispose()
            End Try
        End If
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

    End Sub
    ''' <summary>
    ''' Prints the report Obj2 grouped by cost centre. The four grouped lists below all load the
    ''' same Obj2 report and differ in the base filter appended first, the grupo1 field name and the
    ''' title keys.
    ''' </summary>
    Public Sub ImprimirListDetalhadaCenCusto()
        Dim Filtro As String = String.Empty
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
        Dim ImpRel As New ImpRel
        Dim rptDoc As New ReportDocument
        Main.CarregarRelatorio("Obj2", rptDoc)

        If Not rptDoc Is Nothing Then
            Try
                With rptDoc
                    With .DataDefinition
                        .RecordSelectionFormula &= "AND {Objectos.FlgTipEnt} = 'I'" & _
                                                   " AND Not IsNull({Objectos.CodCenCst})" & _
                                                   " AND {Objectos.CodCenCst} <> '' "
                        If OpUm.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                            Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " & Funções.FixString(OpUm.Text)
                        ElseIf OpSel.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked = True Then
                            .RecordSelectionFormula &= Condição
                            Filtro = Funções.FixString(Me.Filtro)
                            Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '")
                            Filtro = Replace(Filtro, Chr(10), "")
                        End If

                        ' In the grouped report OrdImprimir goes to the second sort field, and at
                        ' least two are required; the first sort field keeps the report's own
                        ' definition.
                        If .SortFields.Count >= 2 Then
                            If OrdImprimir.Campo <> "Entidade" Then
                                .SortFields(1).Field = rptDoc.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                            End If
                            .SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F1558", "F0715")) & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Filtro & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Propriedades.Idioma & "'"
                        ElseIf Formula.Name = "res_grupo" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0141") & "'"
                        ElseIf Formula.Name = "grupo1" Then
                            ' grupo1 receives the field name CodCenCst as a quoted text literal,
                            ' the same column the base filter requires to be filled.
                            Formula.Text = "'" & "CodCenCst" & "'"
                        ElseIf Formula.Name = "res_objecto" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf Formula.Name = "res_sistema" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0528") & "'"
                        ElseIf Formula.Name = "res_operador" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F0115", "F0300")) & "'"
                        ElseIf Formula.Name = "res_entidade" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Formula.Name = "res_fornecedor" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = rptDoc
                        .Text = Funções.LoadString(IIf(Principal.Produto = "AWW" _
                                                       Or Principal.Produto = "AWWE", "F1558", "F0715"))
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(rptDoc)
                End If
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If rptDoc IsNot Nothing Then rptDoc.Close() : rptDoc.Dispose()
                ImpRel.Dispose()
            End Try
        End If
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

    End Sub
    ''' <summary>
    ''' Prints Obj2 grouped by client, with the same steps as the cost-centre list.
    ''' </summary>
    Public Sub ImprimirListDetalhadaCliente()
        Dim Filtro As String = String.Empty
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
        Dim ImpRel As New ImpRel
        Dim rptDoc As New ReportDocument
        Main.CarregarRelatorio("Obj2", rptDoc)

        If Not rptDoc Is Nothing Then
            Try
                With rptDoc
                    With .DataDefinition
                        ' Keeps records whose FlgTipEnt is E and whose CodCliNte is neither null
                        ' nor empty.
                        .RecordSelectionFormula &= "AND {Objectos.FlgTipEnt} = 'E'" & _
                                                   " AND Not IsNull({Objectos.CodCliNte})" & _
                                                   " AND {Objectos.CodCliNte} <> '' "
                        If OpUm.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                            Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " & Funções.FixString(OpUm.Text)
                        ElseIf OpSel.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked = True Then
                            .RecordSelectionFormula &= Condição
                            Filtro = Funções.FixString(Me.Filtro)
                            Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '")
                            Filtro = Replace(Filtro, Chr(10), "")
                        End If

                        If .SortFields.Count >= 2 Then
                            If OrdImprimir.Campo <> "Entidade" Then
                                .SortFields(1).Field = rptDoc.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                            End If
                            .SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F1559", "F0716")) & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Filtro & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Propriedades.Idioma & "'"
                        ElseIf Formula.Name = "res_grupo" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0053") & "'"
                        ElseIf Formula.Name = "grupo1" Then
                            ' grupo1 carries CodCliNte, matching the column required by the base
                            ' filter above.
                            Formula.Text = "'" & "CodCliNte" & "'"
                        ElseIf Formula.Name = "res_objecto" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf Formula.Name = "res_sistema" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0528") & "'"
                        ElseIf Formula.Name = "res_operador" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F0115", "F0300")) & "'"
                        ElseIf Formula.Name = "res_entidade" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Formula.Name = "res_fornecedor" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = rptDoc
                        .Text = Funções.LoadString(IIf(Principal.Produto = "AWW" _
                                                       Or Principal.Produto = "AWWE", "F1559", "F0716"))
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(rptDoc)
                End If
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If rptDoc IsNot Nothing Then rptDoc.Close() : rptDoc.Dispose()
                ImpRel.Dispose()
            End Try
        End If
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

    End Sub
    ''' <summary>
    ''' Prints Obj2 grouped by supplier; unlike the cost-centre and client lists, its base filter
    ''' does not test FlgTipEnt.
    ''' </summary>
    Public Sub ImprimirListDetalhadaFornecedor()
        Dim Filtro As String = String.Empty
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
        Dim ImpRel As New ImpRel
        Dim rptDoc As New ReportDocument
        Main.CarregarRelatorio("Obj2", rptDoc)

        If Not rptDoc Is Nothing Then
            Try
                With rptDoc
                    With .DataDefinition
                        ' Only records with a CodForNcd that is neither null nor empty are
                        ' selected.
                        .RecordSelectionFormula &= "AND Not IsNull({Objectos.CodForNcd})" & _
                                                   " AND {Objectos.CodForNcd} <> '' "
                        If OpUm.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                            Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " & Funções.FixString(OpUm.Text)
                        ElseIf OpSel.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked = True Then
                            .RecordSelectionFormula &= Condição
                            Filtro = Funções.FixString(Me.Filtro)
                            Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '")
                            Filtro = Replace(Filtro, Chr(10), "")
                        End If

                        If .SortFields.Count >= 2 Then
                            If OrdImprimir.Campo <> "Entidade" Then
                                .SortFields(1).Field = rptDoc.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                            End If
                            .SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F1560", "F0717")) & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Filtro & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Propriedades.Idioma & "'"
                        ElseIf Formula.Name = "res_grupo" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf Formula.Name = "grupo1" Then
                            ' grupo1 carries CodForNcd, matching the base filter.
                            Formula.Text = "'" & "CodForNcd" & "'"
                        ElseIf Formula.Name = "res_objecto" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf Formula.Name = "res_sistema" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0528") & "'"
                        ElseIf Formula.Name = "res_operador" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F0115", "F0300")) & "'"
                        ElseIf Formula.Name = "res_entidade" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Formula.Name = "res_fornecedor" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = rptDoc
                        .Text = Funções.LoadString(IIf(Principal.Produto = "AWW" _
                                                       Or Principal.Produto = "AWWE", "F1560", "F0717"))
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(rptDoc)
                End If
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If rptDoc IsNot Nothing Then rptDoc.Close() : rptDoc.Dispose()
                ImpRel.Dispose()
            End Try
        End If
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

    End Sub
    ''' <summary>
    ''' Prints Obj2 grouped by location, with the same steps as the other grouped lists.
    ''' </summary>
    Public Sub ImprimirListDetalhadaLocalizacao()
        Dim Filtro As String = String.Empty
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
        Dim ImpRel As New ImpRel
        Dim rptDoc As New ReportDocument
        Main.CarregarRelatorio("Obj2", rptDoc)

        If Not rptDoc Is Nothing Then
            Try
                With rptDoc
                    With .DataDefinition
                        ' Only records with a CodLocObj that is neither null nor empty are
                        ' selected.
                        .RecordSelectionFormula &= "AND Not IsNull({Objectos.CodLocObj})" & _
                                                   " AND {Objectos.CodLocObj} <> '' "
                        If OpUm.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                            Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " & Funções.FixString(OpUm.Text)
                        ElseIf OpSel.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked = True Then
                            .RecordSelectionFormula &= Condição
                            Filtro = Funções.FixString(Me.Filtro)
                            Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '")
                            Filtro = Replace(Filtro, Chr(10), "")
                        End If

                        If .SortFields.Count >= 2 Then
                            If OrdImprimir.Campo <> "Entidade" Then
                                .SortFields(1).Field = rptDoc.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                            End If
                            .SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F4110", "F4109")) & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Filtro & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Propriedades.Idioma & "'"
                        ElseIf Formula.Name = "res_grupo" Then
                            ' The group heading uses the same key as the location entry that Load
                            ' adds to CBGrupo.
                            Formula.Text = "'" & Funções.LoadImpString("F4092") & "'"
                        ElseIf Formula.Name = "grupo1" Then
                            Formula.Text = "'" & "CodLocObj" & "'"
                        ElseIf Formula.Name = "res_objecto" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf Formula.Name = "res_sistema" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0528") & "'"
                        ElseIf Formula.Name = "res_operador" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F0115", "F0300")) & "'"
                        ElseIf Formula.Name = "res_entidade" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Formula.Name = "res_fornecedor" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = rptDoc
                        .Text = Funções.LoadString(IIf(Principal.Produto = "AWW" _
                                                       Or Principal.Produto = "AWWE", "F4110", "F4109"))
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(rptDoc)
                End If
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If rptDoc IsNot Nothing Then rptDoc.Close() : rptDoc.Dispose()
                ImpRel.Dispose()
            End Try
        End If
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

    End Sub
    ''' <summary>
    ''' Prints Obj2 grouped by operator, with the same steps as the other grouped lists.
    ''' </summary>
    Public Sub ImprimirListDetalhadaOperador()
        Dim Filtro As String = String.Empty
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
        Dim ImpRel As New ImpRel
        Dim rptDoc As New ReportDocument
        Main.CarregarRelatorio("Obj2", rptDoc)

        If Not rptDoc Is Nothing Then
            Try
                With rptDoc
                    With .DataDefinition
                        ' Only records with a CodFunCnr that is neither null nor empty are
                        ' selected.
                        .RecordSelectionFormula &= "AND Not IsNull({Objectos.CodFunCnr})" & _
                                                   " AND {Objectos.CodFunCnr} <> '' "
                        If OpUm.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                            Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " & Funções.FixString(OpUm.Text)
                        ElseIf OpSel.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked = True Then
                            .RecordSelectionFormula &= Condição
                            Filtro = Funções.FixString(Me.Filtro)
                            Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '")
                            Filtro = Replace(Filtro, Chr(10), "")
                        End If

                        If .SortFields.Count >= 2 Then
                            If OrdImprimir.Campo <> "Entidade" Then
                                .SortFields(1).Field = rptDoc.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                            End If
                            .SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F1561", "F0718")) & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Filtro & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Propriedades.Idioma & "'"
                        ElseIf Formula.Name = "res_grupo" Then
                            ' The group heading and the res_operador column label use the same
                            ' product-dependent key.
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F0115", "F0300")) & "'"
                        ElseIf Formula.Name = "grupo1" Then
                            Formula.Text = "'" & "CodFunCnr" & "'"
                        ElseIf Formula.Name = "res_objecto" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf Formula.Name = "res_sistema" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0528") & "'"
                        ElseIf Formula.Name = "res_operador" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F0115", "F0300")) & "'"
                        ElseIf Formula.Name = "res_entidade" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Formula.Name = "res_fornecedor" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = rptDoc
                        .Text = Funções.LoadString(IIf(Principal.Produto = "AWW" _
                                                       Or Principal.Produto = "AWWE", "F1561", "F0718"))
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(rptDoc)
                End If
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If rptDoc IsNot Nothing Then rptDoc.Close() : rptDoc.Dispose()
                ImpRel.Dispose()
            End Try
        End If
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

    End Sub
    ''' <summary>
    ''' Prints Obj2 grouped by system, with the same steps as the other grouped lists.
    ''' </summary>
    Public Sub ImprimirListDetalhadaSistema()
        Dim Filtro As String = String.Empty
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
        Dim ImpRel As New ImpRel
        Dim rptDoc As New ReportDocument
        Main.CarregarRelatorio("Obj2", rptDoc)

        If Not rptDoc Is Nothing Then
            Try
                With rptDoc
                    With .DataDefinition
                        ' Only records with a CodSistem that is neither null nor empty are
                        ' selected.
                        .RecordSelectionFormula &= "AND Not IsNull({Objectos.CodSistem})" & _
                                                   " AND {Objectos.CodSistem} <> '' "
                        If OpUm.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                            Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " & Funções.FixString(OpUm.Text)
                        ElseIf OpSel.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked = True Then
                            .RecordSelectionFormula &= Condição
                            Filtro = Funções.FixString(Me.Filtro)
                            Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '")
                            Filtro = Replace(Filtro, Chr(10), "")
                        End If

                        If .SortFields.Count >= 2 Then
                            If OrdImprimir.Campo <> "Entidade" Then
                                .SortFields(1).Field = rptDoc.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                            End If
                            .SortFields(1).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F1562", "F0719")) & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Filtro & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Propriedades.Idioma & "'"
                        ElseIf Formula.Name = "res_grupo" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0528") & "'"
                        ElseIf Formula.Name = "grupo1" Then
                            ' grupo1 carries CodSistem, matching the base filter.
                            Formula.Text = "'" & "CodSistem" & "'"
                        ElseIf Formula.Name = "res_objecto" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf Formula.Name = "res_sistema" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0528") & "'"
                        ElseIf Formula.Name = "res_operador" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F0115", "F0300")) & "'"
                        ElseIf Formula.Name = "res_entidade" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Formula.Name = "res_fornecedor" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0013") & "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = rptDoc
                        .Text = Funções.LoadString(IIf(Principal.Produto = "AWW" _
                                                       Or Principal.Produto = "AWWE", "F1562", "F0719"))
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(rptDoc)
                End If
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If rptDoc IsNot Nothing Then rptDoc.Close() : rptDoc.Dispose()
                ImpRel.Dispose()
            End Try
        End If
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

    End Sub
    ''' <summary>
    ''' Prints the simple list Obj1. It uses the same scope selection and filter text as the other
    ''' reports and applies OrdImprimir to the first sort field, as the ungrouped reports do.
    ''' </summary>
    Public Sub ImprimirListSimplesObjecto()
        Dim Filtro As String = String.Empty
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*
        Dim ImpRel As New ImpRel
        Dim rptDoc As New ReportDocument
        Main.CarregarRelatorio("Obj1", rptDoc)

        If Not rptDoc Is Nothing Then
            Try
                With rptDoc
                    With .DataDefinition
                        If OpUm.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                            Or Principal.Produto = "AWWE", "F1534", "F0061")) & " " & Funções.FixString(OpUm.Text)
                        ElseIf OpSel.Checked = True Then
                            .RecordSelectionFormula &= CondicaoObjeto()
                            Filtro = Funções.FixString(OpSel.Text)
                        ElseIf OpTodos.Checked = True Then
                            .RecordSelectionFormula &= Condição
                            Filtro = Funções.FixString(Me.Filtro)
                            Filtro = Replace(Filtro, Chr(13), "' + Chr(10) + '")
                            Filtro = Replace(Filtro, Chr(10), "")
                        End If

                        If .SortFields.Count >= 1 Then
                            If OrdImprimir.Campo <> "Entidade" Then
                                .SortFields(0).Field = rptDoc.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                            End If
                            .SortFields(0).SortDirection = OrdImprimir.Ordem
                        End If
                    End With

                    ' The simple list sets the common header labels plus res_objecto,
                    ' res_operador, res_entidade and res_ntk; the title and res_objecto keys
                    ' switch on the AWW or AWWE product.
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F1563", "F0720")) & "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" & Filtro & "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" & Propriedades.Idioma & "'"
                        ElseIf Formula.Name = "res_objecto" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                        ElseIf Formula.Name = "res_operador" Then
                            Formula.Text = "'" & Funções.LoadImpString(IIf(Principal.Produto = "AWW" _
                                                                           Or Principal.Produto = "AWWE", "F0115", "F0300")) & "'"
                        ElseIf Formula.Name = "res_entidade" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next
                End With
                ' The viewer title matches res_tit, so the window and the printed heading always
                ' agree.
                If ParaEcrã.Checked = True Then
                    With ImpRel
                        .CRViewer.ReportSource = rptDoc
                        .Text = Funções.LoadString(IIf(Principal.Produto = "AWW" _
                                                       Or Principal.Produto = "AWWE", "F1563", "F0720"))
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked = True Then
                    Main.ImprimirRelatório(rptDoc)
                End If
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If rptDoc IsNot Nothing Then rptDoc.Close() : rptDoc.Dispose()
                ImpRel.Dispose()
            End Try
        End If
        '*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-* IMPRIMIR *-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*-*

    End Sub

End Class
End Namespace
