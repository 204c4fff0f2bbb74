' A dialog that picks, prepares and outputs one of several Crystal Reports layouts over the
' ReqCompra and ItReqCompra data. Tag ("Pedidos", "Artigos" or "Outros") and the public fields
' Condicao, CondicaoUtilizador, Filtro and OrdImprimir drive everything; Condicao must be set
' before Load runs, because Load strips a marker from it. Load localizes the captions, fills the
' grouping combo and rearranges the controls for the Tag. OK_Click then uses the checked option,
' the Tag and the combo index to call one Imprimir method. Each of those loads a template, extends
' its record selection, overrides one sort field, writes localized literals into named formulas,
' shows or prints the report, and disposes it.
Imports Mww5G.Main
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.Properties

Public Class ImprimirPedidoCmp

    ''' <summary>
    ''' Shared string helper for the whole form: LoadString supplies window and control captions,
    ''' LoadImpString supplies the texts written into report formulas, and FixString prepares user
    ''' or company text before it is placed between quotes. Load sets its Produto before the first
    ''' LoadString call.
    ''' </summary>
    Private ReadOnly Funções As New Functions
    ''' <summary>
    ''' Supplies the company name (ExiRodEmp formula), the language (idioma formula) and the
    ''' FecharRelatorios flag that OK_Click checks after printing. Its Produto is set in Load
    ''' together with Funções.
    ''' </summary>
    Private ReadOnly Propriedades As New Properties

#Region "Variáveis de Modulo"
    ''' <summary>
    ''' Guard for CBAgrupado_SelectedValueChanged. Load turns it off while it clears and refills the
    ''' combo, so that rebuilding the list does not check Opcao5 or wipe Descritivo; user-driven
    ''' selection changes happen with it on.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Free text typed in Texto_Click and printed through the res_textoimp formula of every report.
    ''' It is emptied on load, when Opcao3 or Opcao4 changes state, and when the grouping selection
    ''' changes, so an old text never follows a new layout choice.
    ''' </summary>
    Private Descritivo As String = String.Empty
    ''' <summary>
    ''' Crystal selection-formula fragment appended to the report's RecordSelectionFormula when
    ''' Opcao2 is checked. It is appended verbatim, so it has to begin with its own conjunction.
    ''' Load removes every "///&lt;--&gt;///" marker from it before any report uses it.
    ''' </summary>
    Public Condicao As String = String.Empty
    ''' <summary>
    ''' Extra selection fragment appended after Condicao, but only by the item-level "Artigos"
    ''' reports; the "Pedidos" and "Outros" reports ignore it.
    ''' </summary>
    Public CondicaoUtilizador As String = String.Empty
    ''' <summary>
    ''' Human-readable description of the Opcao2 filter, printed in res_filtroimp. Every Imprimir
    ''' method declares a local variable with the same name, so inside them the field has to be
    ''' reached as Me.Filtro.
    ''' </summary>
    Public Filtro As String
    ''' <summary>
    ''' Sort request applied to the report: Tabela and Campo name a database field, or a special
    ''' Campo value selects a formula instead, and Ordem becomes the SortDirection.
    ''' </summary>
    Public OrdImprimir As OrdemImp
#End Region

#Region "Form Load"
    ''' <summary>
    ''' Runs before the dialog appears. Captions come first, then the combo rebuild for the current
    ''' Tag, then a layout pass that hides the options the Tag does not support and moves the rest.
    ''' A Tag other than the three known values keeps the designer layout and combo contents.
    ''' </summary>
    Private Sub ImprimirPedidoCmp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim SelLinha As Integer = 0

        ' Both helpers must know the product before any string is loaded, since the captions below
        ' and the report texts later are read through them.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funções
            Text = .LoadString("F3353")
            GBRelatorio.Text = .LoadString("F0070")
            Opcao3.Text = .LoadString("F0078")
            Opcao4.Text = .LoadString("F0227")
            Opcao5.Text = .LoadString("F0082") + ":"
            Texto.Text = .LoadString("F0071")
            GBListagem.Text = .LoadString("F0072")
            ParaEcra.Text = .LoadString("F0073")
            ParaImpressora.Text = .LoadString("F0074")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With

        ' Strips every marker occurrence in one pass. For example "///<-->/// AND {X} = 1" becomes
        ' " AND {X} = 1". Because Condicao is public and changed here, setting it after Load
        ' leaves the marker in place.
        Condicao = Condicao.Replace("///<-->///", "")

        ' Keeps the SelectedValueChanged handler quiet while Items.Clear and the new SelectedIndex
        ' each raise change events.
        Alterar = False
        If Tag = "Artigos" Then
            Dim cb = CBAgrupado
            ' Remembers the current selection so a rebuilt list keeps the same position. An empty
            ' combo gives 0; a combo with items but no selection gives -1, which then survives the
            ' range check below and leaves nothing selected.
            SelLinha = If(cb.Items.Count <> 0, cb.SelectedIndex, 0)
            cb.Items.Clear()
            ' The item order fixes the meaning of each index in OK_Click: 0 is the warehouse
            ' grouping, 1 the OT grouping, 2 the object grouping and 3 the entity grouping.
            cb.Items.Add(Funções.LoadString("F1943"))
            cb.Items.Add(Funções.LoadString("F0050"))
            ' For products AWW and AWWE the object entry uses string F0617 instead of F0051; the
            ' same product test picks the alternative titles in the object reports further down.
            cb.Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")))
            cb.Items.Add(Funções.LoadString("F0105"))
            ' Keeps the remembered index only when it still fits. For example, index 3 taken from
            ' a four-item "Artigos" list becomes 0 in a three-item "Outros" list, because 3 < 3 is
            ' false.
            cb.SelectedIndex = If(SelLinha < cb.Items.Count, SelLinha, 0)
        ElseIf Tag = "Outros" Then
            Dim cb = CBAgrupado
            SelLinha = If(cb.Items.Count <> 0, cb.SelectedIndex, 0)
            cb.Items.Clear()
            ' "Outros" lists no warehouse entry, so every index is shifted by one compared with
            ' "Artigos": 0 is OT, 1 is object and 2 is entity, matching the second Select Case in
            ' OK_Click.
            cb.Items.Add(Funções.LoadString("F0050"))
            cb.Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")))
            cb.Items.Add(Funções.LoadString("F0105"))
            cb.SelectedIndex = If(SelLinha < cb.Items.Count, SelLinha, 0)
        End If
        ' From here on, combo changes come from the user and should check Opcao5 and clear
        ' Descritivo.
        Alterar = True

        ' "Pedidos" offers the single-record layout (Opcao3) and the plain listing (Opcao4), but
        ' no grouped listing.
        If Tag = "Pedidos" Then
            ' Opcao5 is about to be hidden, so a selection left on it is moved to Opcao3;
            ' otherwise OK_Click could reach a branch with no "Pedidos" case and print nothing.
            If Opcao5.Checked = True Then
                Opcao3.Checked = True
            End If
            Opcao3.Visible = True
            ' Opcao4 takes the second row because Opcao3 keeps the first.
            Opcao4.Location = New Point(18, 40)
            Opcao5.Visible = False
            CBAgrupado.Visible = False
            GBRelatorio.Size = New Size(GBRelatorio.Width, 75)
            ' The group box, Texto, OK, Cancel and the form height are given the same values in
            ' both Tag layouts, so a change to one layout has to be mirrored in the other.
            GBListagem.Location = New Point(10, 174)
            Texto.Location = New Point(10, 252)
            OK.Location = New Point(254, 252)
            Cancelar.Location = New Point(335, 252)
            Me.Size = New System.Drawing.Size(Me.Width, 325)
        ElseIf Tag = "Artigos" Or Tag = "Outros" Then
            ' Opcao3 is hidden below, so a selection left on it moves to Opcao4; OK_Click would
            ' otherwise call ImprimirFichaPedido from an item-level dialog.
            If Opcao3.Checked = True Then
                Opcao4.Checked = True
            End If
            Opcao3.Visible = False
            Opcao4.Location = New Point(18, 20)
            Opcao5.Location = New Point(18, 40)
            Opcao5.Visible = True
            ' The combo sits to the right of Opcao5 on the same row, so the pair reads as one
            ' choice.
            CBAgrupado.Location = New Point(148, 38)
            CBAgrupado.Visible = True
            GBRelatorio.Size = New Size(GBRelatorio.Width, 75)
            GBListagem.Location = New Point(10, 174)
            Texto.Location = New Point(10, 252)
            OK.Location = New Point(254, 252)
            Cancelar.Location = New Point(335, 252)
            Me.Size = New System.Drawing.Size(Me.Width, 325)
        End If

        ' A new load starts without any leftover text from an earlier use of the form.
        Descritivo = ""

        ' Puts focus on OK so Enter immediately prints with the restored options.
        OK.Select()

    End Sub
#End Region

#Region "Botão Cancelar"
    ''' <summary>
    ''' Setting DialogResult on a modal form closes it and hands Cancel back to the caller; nothing
    ''' is printed.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancelar.Click
        DialogResult = DialogResult.Cancel
    End Sub
#End Region

#Region "ComboBox"
    ''' <summary>
    ''' Opening the list implies the grouped layout, so Opcao5 is checked even before an entry is
    ''' picked.
    ''' </summary>
    Private Sub CBAgrupado_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles CBAgrupado.DropDown
        Opcao5.Checked = True
    End Sub
    ''' <summary>
    ''' Ignored while Load rebuilds the list. A user choice clears Descritivo, because the text was
    ''' typed for the previous layout, and checks Opcao5 so the chosen grouping is the one printed.
    ''' </summary>
    Private Sub CBAgrupado_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBAgrupado.SelectedValueChanged
        If Alterar Then
            Descritivo = ""
            Opcao5.Checked = True
        End If
    End Sub
#End Region

#Region "OK"
    ''' <summary>
    ''' Dispatches on three inputs in order: the checked option (Opcao3, Opcao4, Opcao5), then Tag,
    ''' then CBAgrupado.SelectedIndex. Any combination not covered, such as Opcao5 with no combo
    ''' selection, prints nothing and still restores the cursor and the button.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK.Click
        Me.Cursor = Cursors.WaitCursor
        ' Disabled while the report is generated and while a viewer dialog is open, so a second
        ' click cannot start a parallel report. The print methods catch their own exceptions,
        ' which is why the re-enable below is always reached.
        OK.Enabled = False
        ' The single-record layout is only reachable for "Pedidos", because Load hides Opcao3 for
        ' the other Tags.
        If Opcao3.Checked = True Then
            ImprimirFichaPedido()
        ElseIf Opcao4.Checked = True Then
            ' An unknown Tag matches no branch, so nothing is printed.
            If Tag = "Pedidos" Then
                ImprimirListagemPedidos()
            ElseIf Tag = "Artigos" Then
                ImprimirListagemPedidosArtigos()
            ElseIf Tag = "Outros" Then
                ImprimirListagemPedidosOutros()
            End If
        ElseIf Opcao5.Checked = True Then
            If Tag = "Artigos" Then
                ' Indexes follow the item order set in Load for "Artigos": 0 warehouse, 1 OT, 2
                ' object, 3 entity. Reordering the items in Load requires reordering these cases.
                Select Case CBAgrupado.SelectedIndex
                    Case 0
                        ImprimirListagemPedidosArtigosArmazem()
                    Case 1
                        ImprimirListagemPedidosArtigosOT()
                    Case 2
                        ImprimirListagemPedidosArtigosObjecto()
                    Case 3
                        ImprimirListagemPedidosArtigosEntidade()
                End Select
            ElseIf Tag = "Outros" Then
                ' For "Outros" the list has no warehouse entry, so 0 is OT, 1 object and 2 entity.
                Select Case CBAgrupado.SelectedIndex
                    Case 0
                        ImprimirListagemPedidosOutrosOT()
                    Case 1
                        ImprimirListagemPedidosOutrosObjecto()
                    Case 2
                        ImprimirListagemPedidosOutrosEntidade()
                End Select
            End If
        End If
        ' Reached after the report has been shown and closed or printed, because the viewer is
        ' opened modally inside the print method.
        OK.Enabled = True
        Me.Cursor = Cursors.Default
        ' When the application is set to close report dialogs after use, the form closes itself
        ' with Cancel; otherwise it stays open for another print.
        If Propriedades.FecharRelatorios = True Then
            DialogResult = DialogResult.Cancel
        End If
    End Sub
#End Region

#Region "Descrição Associada"
    ''' <summary>
    ''' Builds the InputBox prompt from the caption of the current layout option, adding the combo
    ''' text for the grouped layout, so the user sees which report the text belongs to.
    ''' </summary>
    Private Sub Texto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Texto.Click
        Dim Estilo As String = String.Empty
        If Opcao3.Checked = True Then
            Estilo = Opcao3.Text
        ElseIf Opcao4.Checked = True Then
            Estilo = Opcao4.Text
        ElseIf Opcao5.Checked = True Then
            ' Example: option caption "Agrupado:" and combo text "X" give the prompt "Agrupado: -
            ' X".
            Estilo = Opcao5.Text + " - " + CBAgrupado.Text
        End If
        ' InputBox returns an empty string when the user cancels, so cancelling clears any earlier
        ' text rather than keeping it.
        Descritivo = InputBox(Estilo, Funções.LoadString("F0083"), "")
    End Sub

    ''' <summary>
    ''' Wired to both Opcao3 and Opcao4; CheckedChanged fires on checking and unchecking, so any
    ''' move between the layout options clears the text.
    ''' </summary>
    Private Sub Opcao3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Opcao3.CheckedChanged, Opcao4.CheckedChanged
        Descritivo = ""
    End Sub
#End Region

#Region "Impressão Ficha Pedido"
    ''' <summary>
    ''' Prints the single-record layout PedCmpF. Unlike the listings it also fills the formula
    ''' labels of the "Artigos" and "Outros" subreports. Order: selection, sort, main formulas,
    ''' subreport formulas, output, and finally close and dispose.
    ''' </summary>
    Public Sub ImprimirFichaPedido()

        ' Local text for res_filtroimp; it hides the public Filtro field, which is read as
        ' Me.Filtro below.
        Dim Filtro As String = String.Empty
        ' The viewer window; it is only shown when ParaEcra is checked.
        Dim Impressao As New ImpRel

        Dim Rpt As New ReportDocument
        ' The template name selects the report file; the Nothing check below decides whether
        ' anything else runs.
        Main.CarregarRelatorio("PedCmpF", Rpt)
        If Not Rpt Is Nothing Then
            Try
                With Rpt

                    'Tratamento da informação a passar ao Subreport
                    If Opcao1.Checked = True Then
                        ' Restricts the report to one record: the formula gains "AND
                        ' {ReqCompra.UltReqCmp} = " followed by the text of Opcao1.Tag, e.g. Tag
                        ' 57 gives "AND {ReqCompra.UltReqCmp} = 57". The printed filter line pairs
                        ' a fixed label with Opcao1's caption.
                        .RecordSelectionFormula = .RecordSelectionFormula + "AND {ReqCompra.UltReqCmp} = " & Opcao1.Tag
                        Filtro = Funções.LoadImpString("F3291") + " " + Funções.FixString(Opcao1.Text)
                    ElseIf Opcao2.Checked = True Then
                        ' The Condicao fragment already holds its own conjunction and is appended
                        ' as is.
                        .RecordSelectionFormula = .RecordSelectionFormula + Condicao
                        Filtro = Funções.FixString(Me.Filtro)
                        ' Turns each line break into a Crystal concatenation, because the text is
                        ' later wrapped as '...'. For example "A" CR LF "B" becomes A' + Chr(10) +
                        ' 'B, which inside quotes reads 'A' + Chr(10) + 'B'. FixString runs first,
                        ' so it never sees the quote marks inserted here.
                        Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                        Filtro = Replace(Filtro, vbLf, "")
                    End If

                    'Para a Ordenação
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' Only the first sort field is replaced; the report must define at least
                        ' one, otherwise its own sort stays in effect. Sorting by "Estado" prefers
                        ' the report's "estado" formula over a database column.
                        If OrdImprimir.Campo = "Estado" Then
                            ' Looks the formula up by name first, because indexing FormulaFields
                            ' with a missing name is not used as a test here; a report without
                            ' "estado" falls through to the table field.
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "estado").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(0).Field = .DataDefinition.FormulaFields("estado")
                                ' Jumps over the table-field assignment; the label sits on the
                                ' direction line so both paths still set the direction.
                                GoTo jSort
                            End If
                        End If
                        ' Any exception raised while looking up the table or field is handled by
                        ' the Catch below, which reports it and still disposes the report.
                        .DataDefinition.SortFields(0).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
' Applied on both the formula and the table-field path.
jSort:                  .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    'Formulas
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Each known formula receives a single-quoted literal, so Crystal treats
                        ' it as a string constant. Formulas not named here keep the text designed
                        ' in the report. The ficha labels end with a colon inside the quotes, e.g.
                        ' 'Data:'.
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3355") + "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            ' The company name can contain any character, so it goes through
                            ' FixString before being quoted; LoadImpString results are inserted
                            ' without it.
                            Formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            ' Filtro was already processed above and may contain the ' + Chr(10) +
                            ' ' pieces, so it must not go through FixString again.
                            Formula.Text = "'" + Filtro + "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            ' Empty when the user typed nothing, which yields the empty literal
                            ' ''.
                            Formula.Text = "'" + Funções.FixString(Me.Descritivo) + "'"
                        ElseIf Formula.Name = "idioma" Then
                            ' Passes the language to the report as a string, letting its own
                            ' formulas choose language-dependent output.
                            Formula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf Formula.Name = "res_dataped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3282") + ":'"
                        ElseIf Formula.Name = "res_estado" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0095") + ":'"
                        ElseIf Formula.Name = "res_pendente" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1668") + "'"
                        ElseIf Formula.Name = "res_aprovado" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1669") + "'"
                        ElseIf Formula.Name = "res_rejeitado" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1670") + "'"
                        ElseIf Formula.Name = "res_atendimento" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1671") + "'"
                        ElseIf Formula.Name = "res_atendido" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1672") + "'"
                        ElseIf Formula.Name = "res_concluido" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1673") + "'"
                        ElseIf Formula.Name = "res_datacon" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1711") + ":'"
                        ElseIf Formula.Name = "res_func" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0122") + ":'"
                        ElseIf Formula.Name = "aprovado" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2467") + "'"
                        ElseIf Formula.Name = "aprsistema" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3171") + "'"
                        ElseIf Formula.Name = "rejeitado" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2468") + "'"
                        ElseIf Formula.Name = "res_obs" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0134") + "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If

                    Next

                    ' Subreports are matched by name; a subreport with another name keeps its
                    ' designed labels. Both subreports share several texts, such as F0102 and the
                    ' urgency labels, but the quantity labels differ (F2725/F2726 for "Artigos",
                    ' F2727/F2728 for "Outros").
                    For Each Subrpts As ReportDocument In Rpt.Subreports
                        If Subrpts.Name = "Artigos" Then
                            For Each Soubrpts As FormulaFieldDefinition In Subrpts.DataDefinition.FormulaFields
                                If Soubrpts.Name = "res_artigo" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F0431") + "'"
                                ElseIf Soubrpts.Name = "res_nreg" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F3201") + "'"
                                ElseIf Soubrpts.Name = "res_item" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F0102") + "'"
                                ElseIf Soubrpts.Name = "res_art" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F0045") + "'"
                                ElseIf Soubrpts.Name = "res_qtdped" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F3607") + "'"
                                ElseIf Soubrpts.Name = "res_qtdreq" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F2725") + "'"
                                ElseIf Soubrpts.Name = "res_qtdfor" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F2726") + "'"
                                ElseIf Soubrpts.Name = "res_und" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F0166") + "'"
                                ElseIf Soubrpts.Name = "res_fornec" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F0013") + "'"
                                ElseIf Soubrpts.Name = "res_grauurg" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F0928") + "'"
                                ElseIf Soubrpts.Name = "res_emerg" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F1651") + "'"
                                ElseIf Soubrpts.Name = "res_urg" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F1652") + "'"
                                ElseIf Soubrpts.Name = "res_normal" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F1653") + "'"
                                ElseIf Soubrpts.Name = "res_conv" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F1667") + "'"
                                End If
                            Next
                        End If
                        ' A separate If rather than ElseIf; the names cannot both match, so each
                        ' subreport is handled at most once.
                        If Subrpts.Name = "Outros" Then
                            For Each Soubrpts As FormulaFieldDefinition In Subrpts.DataDefinition.FormulaFields
                                If Soubrpts.Name = "res_outro" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F0674") + "'"
                                ElseIf Soubrpts.Name = "res_item" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F0102") + "'"
                                ElseIf Soubrpts.Name = "res_dsc" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F0137") + "'"
                                ElseIf Soubrpts.Name = "res_qtdreq" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F2727") + "'"
                                ElseIf Soubrpts.Name = "res_qtdfor" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F2728") + "'"
                                ElseIf Soubrpts.Name = "res_fornec" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F0013") + "'"
                                ElseIf Soubrpts.Name = "res_grauurg" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F0928") + "'"
                                ElseIf Soubrpts.Name = "res_emerg" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F1651") + "'"
                                ElseIf Soubrpts.Name = "res_urg" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F1652") + "'"
                                ElseIf Soubrpts.Name = "res_normal" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F1653") + "'"
                                ElseIf Soubrpts.Name = "res_conv" Then
                                    Soubrpts.Text = "'" + Funções.LoadImpString("F1667") + "'"
                                End If
                            Next
                        End If
                    Next

                    'Destino
                    If ParaEcra.Checked Then
                        ' The viewer is shown modally, so the method waits here; the report
                        ' therefore stays open until the window is closed and only then reaches
                        ' the Finally block.
                        Impressao.CRViewer.ReportSource = Rpt
                        Impressao.Text = Funções.LoadString("F3355")
                        Impressao.ShowDialog()
                    End If
                    ' Checked independently of ParaEcra, so when both are checked the report is
                    ' first viewed and then printed.
                    If ParaImpressora.Checked Then
                        ImprimirRelatório(Rpt)
                    End If
                End With
            Catch ex As Exception
                ' Any failure while preparing or outputting the report is shown in the
                ' application's error form with the exception text, instead of reaching OK_Click.
                Dim x As New Erro With {.Produto = Principal.Produto}
                x.CodErro.Text = ex.Message
                x.ShowDialog()
            Finally
                ' Runs after viewing and printing are finished and also after an error, releasing
                ' the report template each time.
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If

    End Sub
#End Region

#Region "Impressão Listagem Pedidos"
    ''' <summary>
    ''' Prints the order listing PedCmpL for Tag "Pedidos". It follows the same steps as
    ''' ImprimirFichaPedido but has no subreports and sets no idioma formula; its labels carry no
    ''' trailing colon, and it adds the number, employee and title labels.
    ''' </summary>
    Public Sub ImprimirListagemPedidos()

        Dim Filtro As String = String.Empty
        Dim Impressao As New ImpRel

        Dim Rpt As New ReportDocument
        ' Loads the listing template, distinct from the ficha template PedCmpF.
        Main.CarregarRelatorio("PedCmpL", Rpt)
        If Not Rpt Is Nothing Then
            Try
                With Rpt

                    'Tratamento da informação a passar ao Subreport
                    If Opcao1.Checked = True Then
                        ' Same single-record restriction as the ficha, on ReqCompra.UltReqCmp.
                        .RecordSelectionFormula = .RecordSelectionFormula + "AND {ReqCompra.UltReqCmp} = " & Opcao1.Tag
                        Filtro = Funções.LoadImpString("F3291") + " " + Funções.FixString(Opcao1.Text)
                    ElseIf Opcao2.Checked = True Then
                        ' Uses only Condicao; CondicaoUtilizador is not applied to this listing.
                        .RecordSelectionFormula = .RecordSelectionFormula + Condicao
                        Filtro = Funções.FixString(Me.Filtro)
                        Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                        Filtro = Replace(Filtro, vbLf, "")
                    End If

                    'Para a Ordenação
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' Same rule as the ficha: the "estado" formula is preferred when Campo is
                        ' "Estado", otherwise the table field named by OrdImprimir is used for
                        ' sort field 0.
                        If OrdImprimir.Campo = "Estado" Then
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "estado").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(0).Field = .DataDefinition.FormulaFields("estado")
                                GoTo jSort
                            End If
                        End If
                        .DataDefinition.SortFields(0).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
jSort:                  .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    'Formulas
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Title F3354 is also the viewer caption below, keeping the window title
                        ' and the printed heading in step.
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3354") + "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            ' Already built and adjusted above; no second FixString.
                            Formula.Text = "'" + Filtro + "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" + Funções.FixString(Me.Descritivo) + "'"
                        ElseIf Formula.Name = "res_nroped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3274") + "'"
                        ElseIf Formula.Name = "res_func" Then
                            ' Unlike the ficha, this label has no colon appended inside the
                            ' quotes.
                            Formula.Text = "'" + Funções.LoadImpString("F0122") + "'"
                        ElseIf Formula.Name = "res_titulo" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1663") + "'"
                        ElseIf Formula.Name = "res_dataped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3282") + "'"
                        ElseIf Formula.Name = "res_estado" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0095") + "'"
                        ElseIf Formula.Name = "res_pendente" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1668") + "'"
                        ElseIf Formula.Name = "res_aprovado" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1669") + "'"
                        ElseIf Formula.Name = "res_rejeitado" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1670") + "'"
                        ElseIf Formula.Name = "res_atendimento" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1671") + "'"
                        ElseIf Formula.Name = "res_atendido" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1672") + "'"
                        ElseIf Formula.Name = "res_concluido" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1673") + "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If

                    Next

                    'Destino
                    If ParaEcra.Checked Then
                        ' Shown modally, so the report is still open while the window is on
                        ' screen.
                        Impressao.CRViewer.ReportSource = Rpt
                        Impressao.Text = Funções.LoadString("F3354")
                        Impressao.ShowDialog()
                        ' The viewer is disposed right after it closes here, before the report
                        ' itself is released in Finally.
                        Impressao.Dispose()
                    End If
                    If ParaImpressora.Checked Then
                        ImprimirRelatório(Rpt)
                    End If
                End With
            Catch ex As Exception
                ' Errors are reported in the error form and do not propagate to OK_Click.
                Dim x As New Erro With {.Produto = Principal.Produto}
                x.CodErro.Text = ex.Message
                x.ShowDialog()
            Finally
                ' Closes and releases the report after output or failure.
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If

    End Sub
#End Region

#Region "Impressão Listagem Pedidos Artigos"
    ''' <summary>
    ''' Prints the item-level listing PedCmpA without grouping ("Artigos" with Opcao4). The Opcao2
    ''' path also applies CondicaoUtilizador, and the Opcao1 path limits the items by a second tag
    ''' value.
    ''' </summary>
    Public Sub ImprimirListagemPedidosArtigos()

        Dim Filtro As String = String.Empty
        Dim Impressao As New ImpRel

        Dim Rpt As New ReportDocument
        ' Plain item listing; the grouped variants use PedCmpA1.
        Main.CarregarRelatorio("PedCmpA", Rpt)
        If Not Rpt Is Nothing Then
            Try
                With Rpt
                    'Tratamento da informação a passar ao Subreport
                    If Opcao1.Checked = True Then
                        ' Combines two restrictions: the request from Opcao1.Tag and
                        ' ItReqCompra.ItmEncArt from Opcao2.Tag. For example, tags 57 and 3 append
                        ' "AND {ItReqCompra.UltReqCmp} = 57 AND {ItReqCompra.ItmEncArt} = 3".
                        .RecordSelectionFormula = .RecordSelectionFormula + "AND {ItReqCompra.UltReqCmp} = " & Opcao1.Tag & " AND {ItReqCompra.ItmEncArt} = " & Opcao2.Tag
                        Filtro = Funções.LoadImpString("F3291") + " " + Funções.FixString(Opcao1.Text)
                    ElseIf Opcao2.Checked = True Then
                        ' Condicao comes first and CondicaoUtilizador is appended right after it,
                        ' so each must start with its own conjunction.
                        .RecordSelectionFormula = .RecordSelectionFormula + Condicao + CondicaoUtilizador
                        Filtro = Funções.FixString(Me.Filtro)
                        Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                        Filtro = Replace(Filtro, vbLf, "")
                    End If

                    'Para a Ordenação
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' Both "Grau" and "Imputacao" sort by the "grauurg" formula when the
                        ' report has it; any other Campo, or a report without that formula, uses
                        ' the named table field.
                        If OrdImprimir.Campo = "Grau" Or OrdImprimir.Campo = "Imputacao" Then
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "grauurg").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(0).Field = .DataDefinition.FormulaFields("grauurg")
                                GoTo jSort
                            End If
                        End If
                        .DataDefinition.SortFields(0).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
jSort:                  .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    'Formulas
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' The title joins two texts with " - ", e.g. "A" and "B" give 'A - B'; the
                        ' viewer caption below joins the same pair through LoadString.
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3354") + " - " +
                                           Funções.LoadImpString("F0431") + "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" + Filtro + "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" + Funções.FixString(Me.Descritivo) + "'"
                        ElseIf Formula.Name = "idioma" Then
                            ' The item listing passes the language like the ficha, while the order
                            ' listing does not.
                            Formula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf Formula.Name = "res_nroped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3274") + "'"
                        ElseIf Formula.Name = "res_dataped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3282") + "'"
                        ElseIf Formula.Name = "res_item" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0102") + "'"
                        ElseIf Formula.Name = "res_art" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0045") + "'"
                        ElseIf Formula.Name = "res_nreg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3201") + "'"
                        ElseIf Formula.Name = "res_qtdreq" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2725") + "'"
                        ElseIf Formula.Name = "res_qtdped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3607") + "'"
                        ElseIf Formula.Name = "res_qtdfor" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2726") + "'"
                        ElseIf Formula.Name = "res_und" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0166") + "'"
                        ElseIf Formula.Name = "res_grauurg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0928") + "'"
                        ElseIf Formula.Name = "res_emerg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1651") + "'"
                        ElseIf Formula.Name = "res_urg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1652") + "'"
                        ElseIf Formula.Name = "res_normal" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1653") + "'"
                        ElseIf Formula.Name = "res_conv" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1667") + "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If

                    Next

                    'Destino
                    If ParaEcra.Checked Then
                        ' Caption built from the same two string codes as res_tit.
                        Impressao.CRViewer.ReportSource = Rpt
                        Impressao.Text = Funções.LoadString("F3354") + " - " +
                                         Funções.LoadString("F0431")
                        Impressao.ShowDialog()
                    End If
                    If ParaImpressora.Checked Then
                        ImprimirRelatório(Rpt)
                    End If
                End With
            Catch ex As Exception
                Dim x As New Erro With {.Produto = Principal.Produto}
                x.CodErro.Text = ex.Message
                x.ShowDialog()
            Finally
                ' Releases the report after output or error.
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If

    End Sub
#End Region

#Region "Impressão Listagem Pedidos Artigos Armazem"
    ''' <summary>
    ''' Grouped item listing by warehouse (combo index 0 for "Artigos"). It shares template PedCmpA1
    ''' with the OT, object and entity variants; apart from the window caption, only res_tit, grupo1
    ''' and semgrupo differ between the four.
    ''' </summary>
    Public Sub ImprimirListagemPedidosArtigosArmazem()

        Dim Filtro As String = String.Empty
        Dim Impressao As New ImpRel

        Dim Rpt As New ReportDocument
        ' Same template as the other three grouped item listings; the grouping is chosen through
        ' the grupo1 formula below.
        Main.CarregarRelatorio("PedCmpA1", Rpt)
        If Not Rpt Is Nothing Then
            Try
                With Rpt
                    'Tratamento da informação a passar ao Subreport
                    If Opcao1.Checked = True Then
                        ' Same double restriction as the ungrouped item listing: request via
                        ' Opcao1.Tag, ItmEncArt via Opcao2.Tag.
                        .RecordSelectionFormula = .RecordSelectionFormula + "AND {ItReqCompra.UltReqCmp} = " & Opcao1.Tag & " AND {ItReqCompra.ItmEncArt} = " & Opcao2.Tag
                        Filtro = Funções.LoadImpString("F3291") + " " + Funções.FixString(Opcao1.Text)
                    ElseIf Opcao2.Checked = True Then
                        .RecordSelectionFormula = .RecordSelectionFormula + Condicao + CondicaoUtilizador
                        Filtro = Funções.FixString(Me.Filtro)
                        Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                        Filtro = Replace(Filtro, vbLf, "")
                    End If

                    'Para a Ordenação
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' The grouped template needs at least two sort fields, and only the second
                        ' one (index 1) is replaced; the first keeps the report's own definition.
                        ' "Grau" maps to the "grauurg" formula when present.
                        If OrdImprimir.Campo = "Grau" Then
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "grauurg").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("grauurg")
                                GoTo jSort
                            End If
                        End If
                        ' A second special case: "Entidade" sorts by the formula of the same name
                        ' when the report defines it. Only one GoTo can fire, since Campo cannot
                        ' equal both values.
                        If OrdImprimir.Campo = "Entidade" Then
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "Entidade").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("Entidade")
                                GoTo jSort
                            End If
                        End If
                        ' Reached for every other Campo, and for "Grau" or "Entidade" when their
                        ' formula is missing.
                        .DataDefinition.SortFields(1).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
' The direction is set on sort field 1, the same field replaced above.
jSort:                  .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If

                    'Formulas
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3947") + "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" + Filtro + "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" + Funções.FixString(Me.Descritivo) + "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf Formula.Name = "grupo1" Then
                            Formula.Text = "'CodArmaze'"
                        ElseIf Formula.Name = "semgrupo" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3952") + "'"
                        ElseIf Formula.Name = "res_nroped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3944") + "'"
                        ElseIf Formula.Name = "res_dataped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3282") + "'"
                        ElseIf Formula.Name = "res_item" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0102") + "'"
                        ElseIf Formula.Name = "res_art" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0045") + "'"
                        ElseIf Formula.Name = "res_nreg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3201") + "'"
                        ElseIf Formula.Name = "res_nropedarz" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3945") + "'"
                        ElseIf Formula.Name = "res_func" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3956") + "'"
                        ElseIf Formula.Name = "res_qtdreq" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2725") + "'"
                        ElseIf Formula.Name = "res_qtdped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3607") + "'"
                        ElseIf Formula.Name = "res_qtdfor" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2726") + "'"
                        ElseIf Formula.Name = "res_und" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0166") + "'"
                        ElseIf Formula.Name = "res_emerg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1651") + "'"
                        ElseIf Formula.Name = "res_urg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1652") + "'"
                        ElseIf Formula.Name = "res_normal" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1653") + "'"
                        ElseIf Formula.Name = "res_conv" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1667") + "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If

                    Next

                    'Destino
                    If ParaEcra.Checked Then
                        ' The caption uses the same code as res_tit.
                        Impressao.CRViewer.ReportSource = Rpt
                        Impressao.Text = Funções.LoadString("F3947")
                        Impressao.ShowDialog()
                    End If
                    If ParaImpressora.Checked Then
                        ImprimirRelatório(Rpt)
                    End If
                End With
            Catch ex As Exception
                Dim x As New Erro With {.Produto = Principal.Produto}
                x.CodErro.Text = ex.Message
                x.ShowDialog()
            Finally
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If

    End Sub
#End Region

#Region "Impressão Listagem Pedidos Artigos Entidade"
    ''' <summary>
    ''' Grouped item listing by entity (combo index 3 for "Artigos"), using PedCmpA1 with grupo1
    ''' 'Entidade'. Selection and sort handling match the warehouse variant exactly.
    ''' </summary>
    Public Sub ImprimirListagemPedidosArtigosEntidade()

        Dim Filtro As String = String.Empty
        Dim Impressao As New ImpRel

        Dim Rpt As New ReportDocument
        ' Same template as the warehouse, OT and object listings.
        Main.CarregarRelatorio("PedCmpA1", Rpt)
        If Not Rpt Is Nothing Then
            Try
                With Rpt
                    'Tratamento da informação a passar ao Subreport
                    If Opcao1.Checked = True Then
                        .RecordSelectionFormula = .RecordSelectionFormula + "AND {ItReqCompra.UltReqCmp} = " & Opcao1.Tag & " AND {ItReqCompra.ItmEncArt} = " & Opcao2.Tag
                        Filtro = Funções.LoadImpString("F3291") + " " + Funções.FixString(Opcao1.Text)
                    ElseIf Opcao2.Checked = True Then
                        .RecordSelectionFormula = .RecordSelectionFormula + Condicao + CondicaoUtilizador
                        Filtro = Funções.FixString(Me.Filtro)
                        Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                        Filtro = Replace(Filtro, vbLf, "")
                    End If

                    'Para a Ordenação
                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo = "Grau" Then
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "grauurg").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("grauurg")
                                GoTo jSort
                            End If
                        End If
                        ' The "Entidade" sort uses the formula of that name, the same name this
                        ' method passes in grupo1.
                        If OrdImprimir.Campo = "Entidade" Then
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "Entidade").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("Entidade")
                                GoTo jSort
                            End If
                        End If
                        .DataDefinition.SortFields(1).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
jSort:                  .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If

                    'Formulas
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3951") + "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" + Filtro + "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" + Funções.FixString(Me.Descritivo) + "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf Formula.Name = "grupo1" Then
                            Formula.Text = "'Entidade'"
                        ElseIf Formula.Name = "semgrupo" Then
                            Formula.Text = "'" + Funções.LoadImpString("F5290") + "'"
                        ElseIf Formula.Name = "res_nroped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3944") + "'"
                        ElseIf Formula.Name = "res_dataped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3282") + "'"
                        ElseIf Formula.Name = "res_item" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0102") + "'"
                        ElseIf Formula.Name = "res_art" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0045") + "'"
                        ElseIf Formula.Name = "res_nreg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3201") + "'"
                        ElseIf Formula.Name = "res_nropedarz" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3945") + "'"
                        ElseIf Formula.Name = "res_func" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3956") + "'"
                        ElseIf Formula.Name = "res_qtdreq" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2725") + "'"
                        ElseIf Formula.Name = "res_qtdped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3607") + "'"
                        ElseIf Formula.Name = "res_qtdfor" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2726") + "'"
                        ElseIf Formula.Name = "res_und" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0166") + "'"
                        ElseIf Formula.Name = "res_emerg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1651") + "'"
                        ElseIf Formula.Name = "res_urg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1652") + "'"
                        ElseIf Formula.Name = "res_normal" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1653") + "'"
                        ElseIf Formula.Name = "res_conv" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1667") + "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If

                    Next

                    'Destino
                    If ParaEcra.Checked Then
                        Impressao.CRViewer.ReportSource = Rpt
                        Impressao.Text = Funções.LoadString("F3951")
                        Impressao.ShowDialog()
                    End If
                    If ParaImpressora.Checked Then
                        ImprimirRelatório(Rpt)
                    End If
                End With
            Catch ex As Exception
                Dim x As New Erro With {.Produto = Principal.Produto}
                x.CodErro.Text = ex.Message
                x.ShowDialog()
            Finally
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If

    End Sub
#End Region

#Region "Impressão Listagem Pedidos Artigos Objecto"
    ''' <summary>
    ''' Grouped item listing by object (combo index 2 for "Artigos"), using PedCmpA1 with grupo1
    ''' 'CodObjeto'. The title, viewer caption and semgrupo text depend on whether the product is
    ''' AWW or AWWE.
    ''' </summary>
    Public Sub ImprimirListagemPedidosArtigosObjecto()

        Dim Filtro As String = String.Empty
        Dim Impressao As New ImpRel

        Dim Rpt As New ReportDocument
        ' Same template as the other grouped item listings.
        Main.CarregarRelatorio("PedCmpA1", Rpt)
        If Not Rpt Is Nothing Then
            Try
                With Rpt
                    'Tratamento da informação a passar ao Subreport
                    If Opcao1.Checked = True Then
                        .RecordSelectionFormula = .RecordSelectionFormula + "AND {ItReqCompra.UltReqCmp} = " & Opcao1.Tag & " AND {ItReqCompra.ItmEncArt} = " & Opcao2.Tag
                        Filtro = Funções.LoadImpString("F3291") + " " + Funções.FixString(Opcao1.Text)
                    ElseIf Opcao2.Checked = True Then
                        .RecordSelectionFormula = .RecordSelectionFormula + Condicao + CondicaoUtilizador
                        Filtro = Funções.FixString(Me.Filtro)
                        Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                        Filtro = Replace(Filtro, vbLf, "")
                    End If

                    'Para a Ordenação
                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo = "Grau" Then
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "grauurg").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("grauurg")
                                GoTo jSort
                            End If
                        End If
                        If OrdImprimir.Campo = "Entidade" Then
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "Entidade").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("Entidade")
                                GoTo jSort
                            End If
                        End If
                        .DataDefinition.SortFields(1).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
jSort:                  .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If

                    'Formulas
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' AWW and AWWE get title F3950, all other products F3949; the viewer
                        ' caption applies the same test so the two stay in step.
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" + Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3950", "F3949")) + "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" + Filtro + "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" + Funções.FixString(Me.Descritivo) + "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf Formula.Name = "grupo1" Then
                            Formula.Text = "'CodObjeto'"
                        ElseIf Formula.Name = "semgrupo" Then
                            Formula.Text = "'" + Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3955", "F3954")) + "'"
                        ElseIf Formula.Name = "res_nroped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3944") + "'"
                        ElseIf Formula.Name = "res_dataped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3282") + "'"
                        ElseIf Formula.Name = "res_item" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0102") + "'"
                        ElseIf Formula.Name = "res_art" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0045") + "'"
                        ElseIf Formula.Name = "res_nreg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3201") + "'"
                        ElseIf Formula.Name = "res_nropedarz" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3945") + "'"
                        ElseIf Formula.Name = "res_func" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3956") + "'"
                        ElseIf Formula.Name = "res_qtdreq" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2725") + "'"
                        ElseIf Formula.Name = "res_qtdped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3607") + "'"
                        ElseIf Formula.Name = "res_qtdfor" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2726") + "'"
                        ElseIf Formula.Name = "res_und" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0166") + "'"
                        ElseIf Formula.Name = "res_emerg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1651") + "'"
                        ElseIf Formula.Name = "res_urg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1652") + "'"
                        ElseIf Formula.Name = "res_normal" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1653") + "'"
                        ElseIf Formula.Name = "res_conv" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1667") + "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If

                    Next

                    'Destino
                    If ParaEcra.Checked Then
                        Impressao.CRViewer.ReportSource = Rpt
                        ' Mirrors the product test used for res_tit.
                        Impressao.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3950", "F3949"))
                        Impressao.ShowDialog()
                    End If
                    If ParaImpressora.Checked Then
                        ImprimirRelatório(Rpt)
                    End If
                End With
            Catch ex As Exception
                Dim x As New Erro With {.Produto = Principal.Produto}
                x.CodErro.Text = ex.Message
                x.ShowDialog()
            Finally
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If

    End Sub
#End Region

#Region "Impressão Listagem Pedidos Artigos Ordem Trabalho"
    ''' <summary>
    ''' Grouped item listing by OT (combo index 1 for "Artigos"), using PedCmpA1 with grupo1
    ''' 'CodOrdClb' and title F3948.
    ''' </summary>
    Public Sub ImprimirListagemPedidosArtigosOT()

        Dim Filtro As String = String.Empty
        Dim Impressao As New ImpRel

        Dim Rpt As New ReportDocument
        ' Same template as the other grouped item listings.
        Main.CarregarRelatorio("PedCmpA1", Rpt)
        If Not Rpt Is Nothing Then
            Try
                With Rpt
                    'Tratamento da informação a passar ao Subreport
                    If Opcao1.Checked = True Then
                        .RecordSelectionFormula = .RecordSelectionFormula + "AND {ItReqCompra.UltReqCmp} = " & Opcao1.Tag & " AND {ItReqCompra.ItmEncArt} = " & Opcao2.Tag
                        Filtro = Funções.LoadImpString("F3291") + " " + Funções.FixString(Opcao1.Text)
                    ElseIf Opcao2.Checked = True Then
                        .RecordSelectionFormula = .RecordSelectionFormula + Condicao + CondicaoUtilizador
                        Filtro = Funções.FixString(Me.Filtro)
                        Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                        Filtro = Replace(Filtro, vbLf, "")
                    End If

                    'Para a Ordenação
                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo = "Grau" Then
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "grauurg").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("grauurg")
                                GoTo jSort
                            End If
                        End If
                        If OrdImprimir.Campo = "Entidade" Then
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "Entidade").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("Entidade")
                                GoTo jSort
                            End If
                        End If
                        .DataDefinition.SortFields(1).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
jSort:                  .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If

                    'Formulas
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3948") + "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" + Filtro + "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" + Funções.FixString(Me.Descritivo) + "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf Formula.Name = "grupo1" Then
                            Formula.Text = "'CodOrdClb'"
                        ElseIf Formula.Name = "semgrupo" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3953") + "'"
                        ElseIf Formula.Name = "res_nroped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3944") + "'"
                        ElseIf Formula.Name = "res_dataped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3282") + "'"
                        ElseIf Formula.Name = "res_item" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0102") + "'"
                        ElseIf Formula.Name = "res_art" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0045") + "'"
                        ElseIf Formula.Name = "res_nreg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3201") + "'"
                        ElseIf Formula.Name = "res_nropedarz" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3945") + "'"
                        ElseIf Formula.Name = "res_func" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3956") + "'"
                        ElseIf Formula.Name = "res_qtdreq" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2725") + "'"
                        ElseIf Formula.Name = "res_qtdped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3607") + "'"
                        ElseIf Formula.Name = "res_qtdfor" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2726") + "'"
                        ElseIf Formula.Name = "res_und" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0166") + "'"
                        ElseIf Formula.Name = "res_emerg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1651") + "'"
                        ElseIf Formula.Name = "res_urg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1652") + "'"
                        ElseIf Formula.Name = "res_normal" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1653") + "'"
                        ElseIf Formula.Name = "res_conv" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1667") + "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If

                    Next

                    'Destino
                    If ParaEcra.Checked Then
                        Impressao.CRViewer.ReportSource = Rpt
                        Impressao.Text = Funções.LoadString("F3948")
                        Impressao.ShowDialog()
                    End If
                    If ParaImpressora.Checked Then
                        ImprimirRelatório(Rpt)
                    End If
                End With
            Catch ex As Exception
                Dim x As New Erro With {.Produto = Principal.Produto}
                x.CodErro.Text = ex.Message
                x.ShowDialog()
            Finally
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If

    End Sub
#End Region

#Region "Impressão Listagem Pedidos Outros"
    ''' <summary>
    ''' Prints the ungrouped listing PedCmpO for "Outros" (Opcao4). It mirrors
    ''' ImprimirListagemPedidosArtigos, but restricts by ItmEncSrv instead of ItmEncArt, ignores
    ''' CondicaoUtilizador and sets no idioma formula.
    ''' </summary>
    Public Sub ImprimirListagemPedidosOutros()

        Dim Filtro As String = String.Empty
        Dim Impressao As New ImpRel

        Dim Rpt As New ReportDocument
        ' Template for the plain "Outros" listing; the grouped variants use PedCmpO1.
        Main.CarregarRelatorio("PedCmpO", Rpt)
        If Not Rpt Is Nothing Then
            Try
                With Rpt

                    'Tratamento da informação a passar ao Subreport
                    If Opcao1.Checked = True Then
                        ' Request from Opcao1.Tag plus ItReqCompra.ItmEncSrv from Opcao2.Tag, e.g.
                        ' tags 57 and 3 append "AND {ItReqCompra.UltReqCmp} = 57 AND
                        ' {ItReqCompra.ItmEncSrv} = 3".
                        .RecordSelectionFormula = .RecordSelectionFormula + "AND {ItReqCompra.UltReqCmp} = " & Opcao1.Tag & " AND {ItReqCompra.ItmEncSrv} = " & Opcao2.Tag
                        Filtro = Funções.LoadImpString("F3291") + " " + Funções.FixString(Opcao1.Text)
                    ElseIf Opcao2.Checked = True Then
                        ' Only Condicao is appended; CondicaoUtilizador is used by the "Artigos"
                        ' reports alone.
                        .RecordSelectionFormula = .RecordSelectionFormula + Condicao
                        Filtro = Funções.FixString(Me.Filtro)
                        Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                        Filtro = Replace(Filtro, vbLf, "")
                    End If

                    'Para a Ordenação
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' As in the item listing, "Grau" and "Imputacao" both map to the "grauurg"
                        ' formula on sort field 0.
                        If OrdImprimir.Campo = "Grau" Or OrdImprimir.Campo = "Imputacao" Then
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "grauurg").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(0).Field = .DataDefinition.FormulaFields("grauurg")
                                GoTo jSort
                            End If
                        End If
                        .DataDefinition.SortFields(0).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
jSort:                  .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    'Formulas
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Title built from F3354 and F0198 joined by " - ", matched by the viewer
                        ' caption below.
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3354") + " - " +
                                           Funções.LoadImpString("F0198") + "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" + Filtro + "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" + Funções.FixString(Me.Descritivo) + "'"
                        ElseIf Formula.Name = "res_nroped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3274") + "'"
                        ElseIf Formula.Name = "res_dataped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3282") + "'"
                        ElseIf Formula.Name = "res_item" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0102") + "'"
                        ElseIf Formula.Name = "res_dsc" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0137") + "'"
                        ElseIf Formula.Name = "res_qtdreq" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2727") + "'"
                        ElseIf Formula.Name = "res_qtdfor" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2728") + "'"
                        ElseIf Formula.Name = "res_grauurg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0928") + "'"
                        ElseIf Formula.Name = "res_emerg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1651") + "'"
                        ElseIf Formula.Name = "res_urg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1652") + "'"
                        ElseIf Formula.Name = "res_normal" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1653") + "'"
                        ElseIf Formula.Name = "res_conv" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1667") + "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If

                    Next

                    'Destino
                    If ParaEcra.Checked Then
                        ' Same pair of codes as res_tit, loaded through LoadString for the window.
                        Impressao.CRViewer.ReportSource = Rpt
                        Impressao.Text = Funções.LoadString("F3354") + " - " +
                                         Funções.LoadString("F0198")
                        Impressao.ShowDialog()
                    End If
                    If ParaImpressora.Checked Then
                        ImprimirRelatório(Rpt)
                    End If
                End With
            Catch ex As Exception
                Dim x As New Erro With {.Produto = Principal.Produto}
                x.CodErro.Text = ex.Message
                x.ShowDialog()
            Finally
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If

    End Sub
#End Region

#Region "Impressão Listagem Pedidos Outros Entidade"
    ''' <summary>
    ''' Grouped "Outros" listing by entity (combo index 2 for "Outros"), using PedCmpO1 with grupo1
    ''' 'Entidade'. It assigns no semgrupo text, so that formula keeps the report's designed value.
    ''' </summary>
    Public Sub ImprimirListagemPedidosOutrosEntidade()

        Dim Filtro As String = String.Empty
        Dim Impressao As New ImpRel

        Dim Rpt As New ReportDocument
        ' Shared with the object and OT variants for "Outros"; the grouping comes from grupo1.
        Main.CarregarRelatorio("PedCmpO1", Rpt)
        If Not Rpt Is Nothing Then
            Try
                With Rpt

                    'Tratamento da informação a passar ao Subreport
                    If Opcao1.Checked = True Then
                        ' Same ItmEncSrv restriction as the plain "Outros" listing.
                        .RecordSelectionFormula = .RecordSelectionFormula + "AND {ItReqCompra.UltReqCmp} = " & Opcao1.Tag & " AND {ItReqCompra.ItmEncSrv} = " & Opcao2.Tag
                        Filtro = Funções.LoadImpString("F3291") + " " + Funções.FixString(Opcao1.Text)
                    ElseIf Opcao2.Checked = True Then
                        .RecordSelectionFormula = .RecordSelectionFormula + Condicao
                        Filtro = Funções.FixString(Me.Filtro)
                        Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                        Filtro = Replace(Filtro, vbLf, "")
                    End If

                    'Para a Ordenação
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' Sort field 1 is replaced, as in the other grouped layouts, with the
                        ' "Grau" and "Entidade" formula special cases.
                        If OrdImprimir.Campo = "Grau" Then
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "grauurg").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("grauurg")
                                GoTo jSort
                            End If
                        End If
                        If OrdImprimir.Campo = "Entidade" Then
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "Entidade").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("Entidade")
                                GoTo jSort
                            End If
                        End If
                        .DataDefinition.SortFields(1).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
jSort:                  .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If

                    'Formulas
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3994") + "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" + Filtro + "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" + Funções.FixString(Me.Descritivo) + "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf Formula.Name = "grupo1" Then
                            Formula.Text = "'Entidade'"
                        ElseIf Formula.Name = "res_nroped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3274") + "'"
                        ElseIf Formula.Name = "res_dataped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3282") + "'"
                        ElseIf Formula.Name = "res_item" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0102") + "'"
                        ElseIf Formula.Name = "res_dsc" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0137") + "'"
                        ElseIf Formula.Name = "res_qtdreq" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2727") + "'"
                        ElseIf Formula.Name = "res_qtdfor" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2728") + "'"
                        ElseIf Formula.Name = "res_grauurg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0928") + "'"
                        ElseIf Formula.Name = "res_emerg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1651") + "'"
                        ElseIf Formula.Name = "res_urg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1652") + "'"
                        ElseIf Formula.Name = "res_normal" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1653") + "'"
                        ElseIf Formula.Name = "res_conv" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1667") + "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If

                    Next

                    'Destino
                    If ParaEcra.Checked Then
                        ' Caption code F3994 matches res_tit.
                        Impressao.CRViewer.ReportSource = Rpt
                        Impressao.Text = Funções.LoadString("F3994")
                        Impressao.ShowDialog()
                    End If
                    If ParaImpressora.Checked Then
                        ImprimirRelatório(Rpt)
                    End If
                End With
            Catch ex As Exception
                Dim x As New Erro With {.Produto = Principal.Produto}
                x.CodErro.Text = ex.Message
                x.ShowDialog()
            Finally
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If

    End Sub
#End Region

#Region "Impressão Listagem Pedidos Outros Objecto"
    ''' <summary>
    ''' Grouped "Outros" listing by object (combo index 1 for "Outros"), using PedCmpO1 with grupo1
    ''' 'CodObjeto'. Like the object item listing, its title and semgrupo depend on the AWW/AWWE
    ''' product test.
    ''' </summary>
    Public Sub ImprimirListagemPedidosOutrosObjecto()

        Dim Filtro As String = String.Empty
        Dim Impressao As New ImpRel

        Dim Rpt As New ReportDocument
        ' Same template as the entity and OT variants for "Outros".
        Main.CarregarRelatorio("PedCmpO1", Rpt)
        If Not Rpt Is Nothing Then
            Try
                With Rpt

                    'Tratamento da informação a passar ao Subreport
                    If Opcao1.Checked = True Then
                        .RecordSelectionFormula = .RecordSelectionFormula + "AND {ItReqCompra.UltReqCmp} = " & Opcao1.Tag & " AND {ItReqCompra.ItmEncSrv} = " & Opcao2.Tag
                        Filtro = Funções.LoadImpString("F3291") + " " + Funções.FixString(Opcao1.Text)
                    ElseIf Opcao2.Checked = True Then
                        .RecordSelectionFormula = .RecordSelectionFormula + Condicao
                        Filtro = Funções.FixString(Me.Filtro)
                        Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                        Filtro = Replace(Filtro, vbLf, "")
                    End If

                    'Para a Ordenação
                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo = "Grau" Then
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "grauurg").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("grauurg")
                                GoTo jSort
                            End If
                        End If
                        If OrdImprimir.Campo = "Entidade" Then
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "Entidade").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("Entidade")
                                GoTo jSort
                            End If
                        End If
                        .DataDefinition.SortFields(1).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
jSort:                  .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If

                    'Formulas
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            ' AWW and AWWE get F3993, other products F3992; the viewer caption
                            ' repeats the test.
                            Formula.Text = "'" + Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3993", "F3992")) + "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" + Filtro + "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" + Funções.FixString(Me.Descritivo) + "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf Formula.Name = "grupo1" Then
                            ' Group column literal, the same one the object item listing uses.
                            Formula.Text = "'CodObjeto'"
                        ElseIf Formula.Name = "semgrupo" Then
                            ' Same semgrupo codes as the object item listing: F3955 for AWW or
                            ' AWWE, F3954 otherwise.
                            Formula.Text = "'" + Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3955", "F3954")) + "'"
                        ElseIf Formula.Name = "res_nroped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3274") + "'"
                        ElseIf Formula.Name = "res_dataped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3282") + "'"
                        ElseIf Formula.Name = "res_item" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0102") + "'"
                        ElseIf Formula.Name = "res_dsc" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0137") + "'"
                        ElseIf Formula.Name = "res_qtdreq" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2727") + "'"
                        ElseIf Formula.Name = "res_qtdfor" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2728") + "'"
                        ElseIf Formula.Name = "res_grauurg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0928") + "'"
                        ElseIf Formula.Name = "res_emerg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1651") + "'"
                        ElseIf Formula.Name = "res_urg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1652") + "'"
                        ElseIf Formula.Name = "res_normal" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1653") + "'"
                        ElseIf Formula.Name = "res_conv" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1667") + "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If

                    Next

                    'Destino
                    If ParaEcra.Checked Then
                        Impressao.CRViewer.ReportSource = Rpt
                        Impressao.Text = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3993", "F3992"))
                        Impressao.ShowDialog()
                    End If
                    If ParaImpressora.Checked Then
                        ImprimirRelatório(Rpt)
                    End If
                End With
            Catch ex As Exception
                Dim x As New Erro With {.Produto = Principal.Produto}
                x.CodErro.Text = ex.Message
                x.ShowDialog()
            Finally
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If

    End Sub
#End Region

#Region "Impressão Listagem Pedidos Outros Ordem Trabalho"
    ''' <summary>
    ''' Grouped "Outros" listing by OT (combo index 0 for "Outros"), using PedCmpO1 with grupo1
    ''' 'CodOrdClb' and title F3991.
    ''' </summary>
    Public Sub ImprimirListagemPedidosOutrosOT()

        Dim Filtro As String = String.Empty
        Dim Impressao As New ImpRel

        Dim Rpt As New ReportDocument
        Main.CarregarRelatorio("PedCmpO1", Rpt)
        If Not Rpt Is Nothing Then
            Try
                With Rpt

                    'Tratamento da informação a passar ao Subreport
                    If Opcao1.Checked = True Then
                        .RecordSelectionFormula = .RecordSelectionFormula + "AND {ItReqCompra.UltReqCmp} = " & Opcao1.Tag & " AND {ItReqCompra.ItmEncSrv} = " & Opcao2.Tag
                        Filtro = Funções.LoadImpString("F3291") + " " + Funções.FixString(Opcao1.Text)
                    ElseIf Opcao2.Checked = True Then
                        ' Only Condicao is appended here as well, matching the other "Outros"
                        ' reports.
                        .RecordSelectionFormula = .RecordSelectionFormula + Condicao
                        Filtro = Funções.FixString(Me.Filtro)
                        Filtro = Replace(Filtro, vbCr, "' + Chr(10) + '")
                        Filtro = Replace(Filtro, vbLf, "")
                    End If

                    'Para a Ordenação
                    If .DataDefinition.SortFields.Count >= 2 Then
                        If OrdImprimir.Campo = "Grau" Then
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "grauurg").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("grauurg")
                                GoTo jSort
                            End If
                        End If
                        If OrdImprimir.Campo = "Entidade" Then
                            If (From X As FormulaFieldDefinition In Rpt.DataDefinition.FormulaFields Where X.Name = "Entidade").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("Entidade")
                                GoTo jSort
                            End If
                        End If
                        .DataDefinition.SortFields(1).Field = Rpt.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
jSort:                  .DataDefinition.SortFields(1).SortDirection = OrdImprimir.Ordem
                    End If

                    'Formulas
                    For Each Formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        If Formula.Name = "res_tit" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3991") + "'"
                        ElseIf Formula.Name = "ExiRodEmp" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Formula.Name = "res_filtro" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf Formula.Name = "res_filtroimp" Then
                            Formula.Text = "'" + Filtro + "'"
                        ElseIf Formula.Name = "res_texto" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf Formula.Name = "res_textoimp" Then
                            Formula.Text = "'" + Funções.FixString(Me.Descritivo) + "'"
                        ElseIf Formula.Name = "idioma" Then
                            Formula.Text = "'" + Funções.FixString(Propriedades.Idioma) + "'"
                        ElseIf Formula.Name = "grupo1" Then
                            ' Group column literal for the OT grouping, shared with the OT item
                            ' listing.
                            Formula.Text = "'CodOrdClb'"
                        ElseIf Formula.Name = "semgrupo" Then
                            ' Same semgrupo code as the OT item listing.
                            Formula.Text = "'" + Funções.LoadImpString("F3953") + "'"
                        ElseIf Formula.Name = "res_nroped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3274") + "'"
                        ElseIf Formula.Name = "res_dataped" Then
                            Formula.Text = "'" + Funções.LoadImpString("F3282") + "'"
                        ElseIf Formula.Name = "res_item" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0102") + "'"
                        ElseIf Formula.Name = "res_dsc" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0137") + "'"
                        ElseIf Formula.Name = "res_qtdreq" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2727") + "'"
                        ElseIf Formula.Name = "res_qtdfor" Then
                            Formula.Text = "'" + Funções.LoadImpString("F2728") + "'"
                        ElseIf Formula.Name = "res_grauurg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0928") + "'"
                        ElseIf Formula.Name = "res_emerg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1651") + "'"
                        ElseIf Formula.Name = "res_urg" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1652") + "'"
                        ElseIf Formula.Name = "res_normal" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1653") + "'"
                        ElseIf Formula.Name = "res_conv" Then
                            Formula.Text = "'" + Funções.LoadImpString("F1667") + "'"
                        ElseIf Formula.Name = "res_ntk" Then
                            Formula.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If

                    Next

                    'Destino
                    If ParaEcra.Checked Then
                        Impressao.CRViewer.ReportSource = Rpt
                        Impressao.Text = Funções.LoadString("F3991")
                        Impressao.ShowDialog()
                    End If
                    If ParaImpressora.Checked Then
                        ImprimirRelatório(Rpt)
                    End If
                End With
            Catch ex As Exception
                Dim x As New Erro With {.Produto = Principal.Produto}
                x.CodErro.Text = ex.Message
                x.ShowDialog()
            Finally
                ' Releases the report after viewing, printing or an error.
                If Rpt IsNot Nothing Then Rpt.Close() : Rpt.Dispose()
            End Try
        End If

    End Sub
#End Region

End Class
