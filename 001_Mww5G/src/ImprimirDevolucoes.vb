' Lets the user pick and produce a Crystal Reports listing of returns, either warehouse returns or
' returns to suppliers, chosen by the string the caller puts in the form's Tag ("DevArmazem" or
' "DevFornecedores"). The load handler fills the grouping combo with the choices valid for that
' mode, and OK_Click maps the mode, the simple/grouped option and the combo index to one of the
' Imprimir... methods. Each of those methods loads a named report template, appends the caller's
' selection (Condicao, or the OpUm tag), re-targets sort fields from OrdImprimir, fills the
' template's text formulas with localized labels, then shows and/or prints it. The caller must set
' Tag, Condicao, Filtro and OrdImprimir before OK is pressed; Descritivo is typed in this form and
' is cleared whenever the listing type changes.
Imports System.Data
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class ImprimirDevolucoes
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Shared helper used for every caption lookup (LoadString for the form and the viewer title,
    ''' LoadImpString for report labels) and for FixString on any text embedded in a report formula;
    ''' its Produto is set at load before any lookup.
    ''' </summary>
    Private ReadOnly Funcoes As New ObsaRen.Functions
    ''' <summary>
    ''' Supplies the company name, language and the FecharRelatorios switch read by the report
    ''' methods and OK_Click; its Produto is also copied from Principal at load.
    ''' </summary>
    Private ReadOnly Propriedades As New ObsaRen.Properties
#Region "Variáveis Globais"
    ''' <summary>
    ''' Gate for CBGrupo_SelectedIndexChanged: the load handler sets it to False while it clears and
    ''' refills the combo, so those programmatic index changes do not clear Descritivo or force
    ''' Opcao2 on; it is set back to True right after.
    ''' </summary>
    Dim Alterar As Boolean = True
    ''' <summary>
    ''' Free text typed by the user through the Texto button and printed through the res_textoimp
    ''' formula; it is reset to empty whenever the listing type or group changes, so a text entered
    ''' for one layout never leaks into another.
    ''' </summary>
    Dim Descritivo As String = String.Empty
    ''' <summary>
    ''' Selection clause supplied by the caller and concatenated directly onto the template's
    ''' RecordSelectionFormula when OpTodos is checked; because it is appended with no separator, it
    ''' must carry its own leading connector, for example " AND {X} = 1" turning "{Y} = 2" into "{Y}
    ''' = 2 AND {X} = 1".
    ''' </summary>
    Public Condicao As String = String.Empty
    ''' <summary>
    ''' Human-readable description of the caller's filter, printed in the res_filtroimp formula when
    ''' OpTodos is checked; carriage returns in it become Crystal line breaks and line feeds are
    ''' dropped.
    ''' </summary>
    Public Filtro As String
    ''' <summary>
    ''' Sort request from the caller: Campo names the column or special key, Tabela the report table
    ''' holding it, and Ordem the direction copied into the chosen sort field. It must be filled
    ''' before OK, since every report method reads Campo.
    ''' </summary>
    Public OrdImprimir As ObsaRen.Functions.OrdemImp
#End Region

    ''' <summary>
    ''' Localizes the fixed captions, then, for the mode held in Tag, sets the report group title,
    ''' the two option captions and the grouping choices; if Tag matches neither mode the combo and
    ''' group box keep their designer contents.
    ''' </summary>
    Private Sub ImprimirDevolucoes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both helpers receive the product first so that every LoadString call below already runs
        ' with it set.
        Funcoes.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        With Funcoes
            Me.Text = .LoadString("F4346")
            Me.GBListagem.Text = .LoadString("F0072")
            Me.ParaEcra.Text = .LoadString("F0073")
            Me.ParaImpressora.Text = .LoadString("F0074")
            Me.Texto.Text = .LoadString("F0071")
            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")
        End With

        ' Warehouse-return mode: six grouping choices whose order must stay aligned with the
        ' Select Case in OK_Click (0 cost document, 1 item, 2 OT, 3 object/branch, 4 cost centre,
        ' 5 heading).
        If Me.Tag = "DevArmazem" Then
            GBRelatorio.Text = Funcoes.LoadString("F2140")
            Opcao1.Text = Funcoes.LoadString("F0079")
            Opcao2.Text = Funcoes.LoadString("F0923") + ":"
            ' Suppress the combo's change handler while the list is rebuilt; Items.Clear and the
            ' SelectedIndex assignment both raise SelectedIndexChanged.
            Alterar = False
            With CBGrupo
                ' Remembers the current selection before clearing so a reload keeps the user's
                ' choice; on an empty combo the default is index 1. Example: first load has Count
                ' 0, so Tag becomes 1 and the item-grouped listing is preselected.
                .Tag = If(.Items.Count <> 0, .SelectedIndex, 1)
                .Items.Clear()
                .Items.Add(Funcoes.LoadString("F0069")) 'Doc.Custo 
                .Items.Add(Funcoes.LoadString("F0045")) 'Artigo 
                .Items.Add(Funcoes.LoadString("F0050")) 'OT 
                ' The caption key for the fourth entry depends on the product: "F0617" when
                ' Principal.Produto is "AWW" or "AWWE", otherwise "F0051"; the report methods
                ' apply the same rule to their object labels.
                .Items.Add(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))) 'Objeto/Ramo 
                .Items.Add(Funcoes.LoadString("F0105")) 'CC
                .Items.Add(Funcoes.LoadString("F0054")) 'Rubrica 
                ' Restores the remembered index from Tag; a remembered index larger than the new
                ' list would make this assignment throw.
                .SelectedIndex = .Tag
            End With
            ' From here on user changes to the combo again clear Descritivo and select the grouped
            ' option.
            Alterar = True
        End If

        ' Supplier-return mode: four grouping choices, in the order OK_Click expects (0 entry
        ' document, 1 order, 2 item, 3 supplier).
        If Me.Tag = "DevFornecedores" Then
            GBRelatorio.Text = Funcoes.LoadString("F2139")
            Opcao1.Text = Funcoes.LoadString("F0079")
            Opcao2.Text = Funcoes.LoadString("F0923") + ":"
            Alterar = False
            With CBGrupo
                ' Same remembering rule as the warehouse branch, but the default for an empty
                ' combo is index 2, so the first opening preselects grouping by item.
                .Tag = If(.Items.Count <> 0, .SelectedIndex, 2)
                .Items.Clear()
                ' Order here fixes the meaning of indexes 0 to 3 in OK_Click; inserting an entry
                ' means renumbering the Select Case there.
                .Items.Add(Funcoes.LoadString("F0136")) 'Doc.Entrada 
                .Items.Add(Funcoes.LoadString("F2688")) 'Encomenda 
                .Items.Add(Funcoes.LoadString("F0045")) 'Artigo 
                .Items.Add(Funcoes.LoadString("F0013")) 'Fornecedor 
                ' Assigning the index raises SelectedIndexChanged, which is ignored because
                ' Alterar is still False.
                .SelectedIndex = .Tag
            End With
            Alterar = True
        End If
    End Sub

#Region "Cancelar / OK"
    ''' <summary>
    ''' Setting DialogResult closes a dialog shown with ShowDialog and reports Cancel to the caller.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Opening the group list implies the grouped listing: if the simple option is active, the text
    ''' is cleared and Opcao2 is selected.
    ''' </summary>
    Private Sub CBGrupo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBGrupo.DropDown
        ' Checking Opcao2 also fires the shared CheckedChanged handler, which clears Descritivo
        ' again; the explicit clear keeps the rule even if that handler changes.
        If Me.Opcao2.Checked = False Then
            Descritivo = ""
            Me.Opcao2.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' A user-picked group switches to the grouped listing and discards any text entered for the
    ''' previous layout.
    ''' </summary>
    Private Sub CBGrupo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBGrupo.SelectedIndexChanged
        ' False only during the load handler's repopulation, so automatic index changes leave
        ' Descritivo and the options untouched.
        If Alterar Then
            Descritivo = ""
            Me.Opcao2.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Dispatches to the report method for the current mode, option and group, then restores the
    ''' button and cursor and may close the form.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' The report methods run synchronously and can open modal viewer and error windows, so the
        ' wait cursor stays until they return.
        Me.Cursor = Cursors.WaitCursor
        ' Disabled for the whole run so a second click cannot start another report while one is
        ' being built or shown.
        Me.OK.Enabled = False
        '***************************************************************************************************
        '*** BotãoOK
        '***************************************************************************************************

        '*** Devolução Armazém
        If Me.Tag = "DevArmazem" Then
            '*** Lista Simples (Movimentos)
            If Me.Opcao1.Checked Then
                ' Simple listing of warehouse-return movements, independent of the combo
                ' selection.
                ImprimirListSimplesDevArmazem()
            ElseIf Me.Opcao2.Checked Then
                ' Index follows the item order set in the load handler; an index of -1 (nothing
                ' selected) matches no Case and no report is produced.
                Select Case CBGrupo.SelectedIndex
                    Case 0
                        ImprimirListDetDevArmazemDocCusto()
                    Case 1
                        ImprimirListDetDevArmazemArtigo()
                    Case 2
                        ImprimirListDetDevArmazemOT()
                    Case 3
                        ImprimirListDetDevArmazemObjecto()
                    Case 4
                        ImprimirListDetDevArmazemEntidade()
                    Case 5
                        ImprimirListDetDevArmazemRubbrica()
                End Select
            End If
        End If

        '*** Devolução a Fornecedores
        If Me.Tag = "DevFornecedores" Then
            '*** Lista Simples (Movimentos)
            If Me.Opcao1.Checked Then
                ' Simple listing of supplier-return movements; the combo is ignored.
                ImprimirListSimplesDevFornecedor()
            ElseIf Me.Opcao2.Checked Then
                ' Index follows the four supplier items added in the load handler; any other value
                ' produces nothing.
                Select Case CBGrupo.SelectedIndex
                    Case 0
                        ImprimirListDetDevFornecedorDocEntrada()
                    Case 1
                        ImprimirListDetDevFornecedorEncomenda()
                    Case 2
                        ImprimirListDetDevFornecedorArtigo()
                    Case 3
                        ImprimirListDetDevFornecedorFornecedor()
                End Select
            End If
        End If

        '*** Fechar Ecran
        Me.OK.Enabled = True
        ' Reached even when a report failed, because each report method catches its own exceptions
        ' and shows them.
        Me.Cursor = Cursors.Default
        ' When the FecharRelatorios setting is on, the form closes after each report by returning
        ' Cancel; otherwise it stays open for another listing.
        If Propriedades.FecharRelatorios Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Handles both options' CheckedChanged, so any switch between simple and grouped listing
    ''' empties the typed text.
    ''' </summary>
    Private Sub Opcao1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Opcao1.CheckedChanged, Opcao2.CheckedChanged
        Descritivo = ""
    End Sub

    ''' <summary>
    ''' Asks for the free text with a prompt built from the active option; the dialog title uses the
    ''' same key as the report's res_texto label.
    ''' </summary>
    Private Sub Texto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Texto.Click
        If Me.Opcao1.Checked Then
            ' Simple listing: the prompt is just the Opcao1 caption. A cancelled InputBox returns
            ' an empty string, which replaces any earlier text.
            Descritivo = InputBox(Opcao1.Text, Funcoes.LoadString("F0083"))
        ElseIf Me.Opcao2.Checked Then
            ' Grouped listing: the prompt joins the Opcao2 caption (which ends with ":") and the
            ' chosen group, e.g. "<caption>: <group>".
            Descritivo = InputBox(Opcao2.Text + " " + CBGrupo.Text, Funcoes.LoadString("F0083"))
        End If
    End Sub

    ''' <summary>
    ''' Grouped warehouse-return listing by item, built on the "DevArz2" template; OK_Click calls it
    ''' for combo index 1.
    ''' </summary>
    Public Sub ImprimirListDetDevArmazemArtigo()
        '***************************************************************************************************
        '*** Devolução Armazém
        '*** Lista Detalhada por Artigo
        '***************************************************************************************************
        '*** Vars
        Dim ImpFiltro As String = String.Empty
        '*** Propriedades
        Dim CRForm As New ImpRel
        ' A fresh document per call; the Finally block closes and disposes it, so nothing is kept
        ' between listings.
        Dim ReportDocument As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Fills the document from the template named "DevArz2", the same one used by all six
        ' grouped warehouse listings; they differ only in sorting and formula texts.
        Main.CarregarRelatorio("DevArz2", ReportDocument)

        ' Everything below runs only when the reference is still set after loading.
        If ReportDocument Is Nothing = False Then
            Try
                '*** Record Selection Formula
                With ReportDocument

                    ' Selection comes either from the single choice in OpUm or from the caller's
                    ' Condicao; if neither option is checked the template's own selection stays
                    ' and the filter text stays empty.
                    If OpUm.Checked = True Then
                        ' Appends a comparison with the value held in OpUm.Tag. Example: a Tag of
                        ' 57 adds "AND {Movimentos.UltMovMto} = 57" to whatever formula the
                        ' template had.
                        .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Movimentos.UltMovMto} = " & OpUm.Tag)
                        ' The printed filter becomes the label for key "F4362" followed by OpUm's
                        ' caption after FixString.
                        ImpFiltro = Funcoes.LoadImpString("F4362") + " " + Funcoes.FixString(Me.OpUm.Text)
                    ElseIf Me.OpTodos.Checked = True Then
                        ' Caller's clause appended verbatim; see Condicao for the
                        ' leading-connector rule.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                        ImpFiltro = Funcoes.FixString(Filtro)
                        ' Turns each carriage return into a Crystal string break, since the text
                        ' is later placed between single quotes. Example: "A" CR LF "B" becomes
                        ' "A' + Chr(10) + 'B", and once quoted, "'A' + Chr(10) + 'B'".
                        ImpFiltro = Replace(ImpFiltro, vbCr, "' + Chr(10) + '")
                        ' Drops the line feeds left over from CR LF pairs so they do not appear
                        ' inside the quoted literal.
                        ImpFiltro = Replace(ImpFiltro, vbLf, "")
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' Only templates with at least two sort fields are adjusted; field 0 is
                        ' left in place and field 1 is replaced by the requested sort, keeping the
                        ' group order first.
                        If OrdImprimir.Campo = "Entidade" Then
                            ' "Entidade" is not looked up as a column; the sort uses the
                            ' template's "entidade" formula, and only if that formula exists,
                            ' otherwise field 1 keeps its design value.
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "entidade").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("entidade")
                            End If
                        ElseIf OrdImprimir.Campo = "ValMovMto" Then
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "valor").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("valor")
                            End If
                        Else
                            ' Any other Campo is taken as a column of table Tabela; a missing
                            ' table or field throws and ends up in the Catch below, so no report
                            ' is shown.
                            .DataDefinition.SortFields(1).Field = ReportDocument.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' The direction goes to field 0 when sorting by "CodArtigo", so the item
                        ' groups themselves run in the requested order; for any other Campo it
                        ' goes to the replaced field 1.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodArtigo", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    For Each Item As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Walks every formula in the template and overwrites the text of the ones
                        ' named here with quoted Crystal string literals; formulas not listed keep
                        ' their design text and names the template lacks are simply never matched.
                        If Item.Name = "res_tit" Then
                            ' Report title; the viewer window below uses the same key "F4366"
                            ' through LoadString.
                            Item.Text = "'" + Funcoes.LoadImpString("F4366") + "'"
                        ElseIf Item.Name = "ExiRodEmp" Then
                            ' Company name for the footer, passed through FixString before it is
                            ' wrapped in quotes.
                            Item.Text = "'" + Funcoes.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Item.Name = "res_filtro" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0085") + "'"
                        ElseIf Item.Name = "res_filtroimp" Then
                            ' ImpFiltro is already prepared above (including the Chr(10) splices),
                            ' so it is inserted without FixString.
                            Item.Text = "'" + ImpFiltro + "'"
                        ElseIf Item.Name = "res_texto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0083") + ":'"
                        ElseIf Item.Name = "res_textoimp" Then
                            ' The user's free text from Texto_Click; empty when nothing was typed
                            ' or after any option change.
                            Item.Text = "'" + Funcoes.FixString(Me.Descritivo) + "'"

                        ElseIf Item.Name = "idioma" Then
                            ' The language code is handed to the template as a string formula.
                            Item.Text = "'" + Funcoes.FixString(Propriedades.Idioma) + "'"

                        ElseIf Item.Name = "res_grupo" Then
                            ' Group heading caption; same key as the "Artigo" combo entry.
                            Item.Text = "'" + Funcoes.LoadImpString("F0045") + "'"
                        ElseIf Item.Name = "grupo1" Then
                            ' The group formula receives the column name as a literal string; how
                            ' the template uses it is decided in its own formulas.
                            Item.Text = "'CodArtigo'"

                        ElseIf Item.Name = "res_data" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0104") + "'"
                        ElseIf Item.Name = "res_item" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0045") + "'"

                        ElseIf Item.Name = "res_doccst" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0069") + "'"
                        ElseIf Item.Name = "res_ot" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0050") + "'"
                        ElseIf Item.Name = "res_objecto" Then
                            ' Object column label follows the same product rule as the combo:
                            ' "F0617" for "AWW" or "AWWE", "F0051" otherwise.
                            Item.Text = "'" + Funcoes.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) + "'"
                        ElseIf Item.Name = "res_cencusto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0105") + "'"
                        ElseIf Item.Name = "res_rubrica" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0054") + "'"
                        ElseIf Item.Name = "res_quant" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0117") + "'"
                        ElseIf Item.Name = "res_und" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0166") + "'"
                        ElseIf Item.Name = "res_valor" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0103") + "'"

                        ElseIf Item.Name = "res_total1" Then
                            ' Two total labels are filled, both ending in a colon inside the
                            ' quotes.
                            Item.Text = "'" + Funcoes.LoadImpString("F0142") + ":'"
                        ElseIf Item.Name = "res_total2" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0100") + ":'"
                        ElseIf Item.Name = "res_ntk" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                '***********************************************************************
                '*** Visualizar Relatório
                '***********************************************************************
                If Me.ParaEcra.Checked Then
                    ' Shown only when "to screen" is checked; screen and printer are tested
                    ' separately, so with both checked the report is viewed first and printed
                    ' after the viewer closes.
                    With CRForm
                        .CRViewer.ReportSource = ReportDocument
                        .Text = Funcoes.LoadString("F4366")
                        ' Modal: the method, and OK_Click, wait here until the viewer is closed.
                        .ShowDialog()
                    End With

                End If
                '***********************************************************************
                '*** Imprimir Relatório
                '***********************************************************************
                If Me.ParaImpressora.Checked Then
                    ' Printing uses the same, already configured document.
                    Main.ImprimirRelatório(ReportDocument)
                End If
            Catch ex As Exception
                ' Any failure while configuring, viewing or printing is shown in the error window
                ' with the exception message and not rethrown, so OK_Click always carries on.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Releases the report engine's document whether the run succeeded or failed.
                If ReportDocument IsNot Nothing Then ReportDocument.Close() : ReportDocument.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Grouped warehouse-return listing by cost document (combo index 0), on the same "DevArz2"
    ''' template with its own title, grouping column and no-group caption.
    ''' </summary>
    Public Sub ImprimirListDetDevArmazemDocCusto()
        '***************************************************************************************************
        '*** Devolução Armazém
        '*** Lista Detalhada por Doc.Custo
        '***************************************************************************************************
        '*** Vars
        Dim ImpFiltro As String = String.Empty
        '*** Propriedades
        Dim CRForm As New ImpRel
        ' New document per call, released in Finally.
        Dim ReportDocument As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Same "DevArz2" template as the other grouped warehouse listings.
        Main.CarregarRelatorio("DevArz2", ReportDocument)

        ' Guard so that no configuration runs without a document.
        If ReportDocument Is Nothing = False Then
            Try
                '*** Record Selection Formula
                With ReportDocument

                    ' OpUm has priority over OpTodos; the two branches are exclusive.
                    If OpUm.Checked = True Then
                        ' OpUm.Tag is concatenated as text, so a numeric Tag such as 12 yields "=
                        ' 12".
                        .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Movimentos.UltMovMto} = " & OpUm.Tag)
                        ' Filter caption "F4362" plus the selected choice's caption, fixed for
                        ' report use.
                        ImpFiltro = Funcoes.LoadImpString("F4362") + " " + Funcoes.FixString(Me.OpUm.Text)
                    ElseIf Me.OpTodos.Checked = True Then
                        ' With OpTodos the caller's Condicao decides which movements appear.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                        ImpFiltro = Funcoes.FixString(Filtro)
                        ' Line breaks in the caller's filter description become quote-break-quote
                        ' splices that render as new lines in the report.
                        ImpFiltro = Replace(ImpFiltro, vbCr, "' + Chr(10) + '")
                        ' Removes leftover line feeds from CR LF pairs.
                        ImpFiltro = Replace(ImpFiltro, vbLf, "")
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' With at least two sort fields, field 1 is re-targeted: the "entidade"
                        ' formula for Campo "Entidade", when the template has it.
                        If OrdImprimir.Campo = "Entidade" Then
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "entidade").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("entidade")
                            End If
                        ElseIf OrdImprimir.Campo = "ValMovMto" Then
                            ' The "valor" formula replaces field 1 for value sorting, again only
                            ' when it exists.
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "valor").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("valor")
                            End If
                        Else
                            ' Plain columns are looked up by Tabela and Campo; an unknown name
                            ' throws into the Catch.
                            .DataDefinition.SortFields(1).Field = ReportDocument.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' Direction lands on field 0 only when Campo is "CodArtigo"; every other
                        ' request, including a cost-document column, sets field 1.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodArtigo", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    For Each Item As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Same formula-filling loop as the other grouped warehouse listings, with
                        ' title "F4364" and the cost-document grouping.
                        If Item.Name = "res_tit" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F4364") + "'"
                        ElseIf Item.Name = "ExiRodEmp" Then
                            ' Company name quoted after FixString.
                            Item.Text = "'" + Funcoes.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Item.Name = "res_filtro" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0085") + "'"
                        ElseIf Item.Name = "res_filtroimp" Then
                            ' Prepared filter text, already spliced for line breaks.
                            Item.Text = "'" + ImpFiltro + "'"
                        ElseIf Item.Name = "res_texto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0083") + ":'"
                        ElseIf Item.Name = "res_textoimp" Then
                            ' Free text typed in this form.
                            Item.Text = "'" + Funcoes.FixString(Me.Descritivo) + "'"

                        ElseIf Item.Name = "idioma" Then
                            Item.Text = "'" + Funcoes.FixString(Propriedades.Idioma) + "'"

                        ElseIf Item.Name = "res_grupo" Then
                            ' Group heading caption for this layout uses key "F0041".
                            Item.Text = "'" + Funcoes.LoadImpString("F0041") + "'"
                        ElseIf Item.Name = "grupo1" Then
                            ' Grouping column passed as the literal 'CodGastos'.
                            Item.Text = "'CodGastos'"
                        ElseIf Item.Name = "res_semgrupo" Then
                            ' Caption for movements without a group value, key "F4365"; the item
                            ' and entity layouts do not fill this formula.
                            Item.Text = "'" + Funcoes.LoadImpString("F4365") + "'"

                        ElseIf Item.Name = "res_data" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0104") + "'"
                        ElseIf Item.Name = "res_item" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0045") + "'"

                        ElseIf Item.Name = "res_doccst" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0069") + "'"
                        ElseIf Item.Name = "res_ot" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0050") + "'"
                        ElseIf Item.Name = "res_objecto" Then
                            ' Object label chosen by product, as elsewhere in the form.
                            Item.Text = "'" + Funcoes.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) + "'"
                        ElseIf Item.Name = "res_cencusto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0105") + "'"
                        ElseIf Item.Name = "res_rubrica" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0054") + "'"
                        ElseIf Item.Name = "res_quant" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0117") + "'"
                        ElseIf Item.Name = "res_und" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0166") + "'"
                        ElseIf Item.Name = "res_valor" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0103") + "'"

                        ElseIf Item.Name = "res_total1" Then
                            ' Labels for the two totals, each followed by a colon.
                            Item.Text = "'" + Funcoes.LoadImpString("F0142") + ":'"
                        ElseIf Item.Name = "res_total2" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0100") + ":'"
                        ElseIf Item.Name = "res_ntk" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                '***********************************************************************
                '*** Visualizar Relatório
                '***********************************************************************
                If Me.ParaEcra.Checked Then
                    ' Viewer title uses the same key as the report title.
                    With CRForm
                        .CRViewer.ReportSource = ReportDocument
                        .Text = Funcoes.LoadString("F4364")
                        .ShowDialog()
                    End With

                End If
                '***********************************************************************
                '*** Imprimir Relatório
                '***********************************************************************
                If Me.ParaImpressora.Checked Then
                    ' Printing happens after the viewer (if any) has been closed.
                    Main.ImprimirRelatório(ReportDocument)
                End If
            Catch ex As Exception
                ' Errors are reported to the user and swallowed here.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Close before Dispose, always, including after an exception.
                If ReportDocument IsNot Nothing Then ReportDocument.Close() : ReportDocument.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Grouped warehouse-return listing by entity (combo index 4). Unlike its siblings it never
    ''' uses the "entidade" formula for sorting: that request is redirected to the movement date
    ''' column.
    ''' </summary>
    Public Sub ImprimirListDetDevArmazemEntidade()
        '***************************************************************************************************
        '*** Devolução Armazém
        '*** Lista Detalhada por Entidade
        '***************************************************************************************************
        '*** Vars
        Dim ImpFiltro As String = String.Empty
        '*** Propriedades
        Dim CRForm As New ImpRel
        ' Per-call document, released at the end.
        Dim ReportDocument As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Loads "DevArz2" like the other grouped warehouse listings.
        Main.CarregarRelatorio("DevArz2", ReportDocument)

        ' Runs the configuration only with a document reference present.
        If ReportDocument Is Nothing = False Then
            Try
                '*** Record Selection Formula
                With ReportDocument

                    ' Single-choice filter from OpUm, or the caller's Condicao with OpTodos.
                    If OpUm.Checked = True Then
                        ' Adds the UltMovMto comparison with OpUm's Tag value.
                        .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Movimentos.UltMovMto} = " & OpUm.Tag)
                        ' Printed filter: caption "F4362" followed by OpUm's text.
                        ImpFiltro = Funcoes.LoadImpString("F4362") + " " + Funcoes.FixString(Me.OpUm.Text)
                    ElseIf Me.OpTodos.Checked = True Then
                        ' Caller's clause appended as is.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                        ImpFiltro = Funcoes.FixString(Filtro)
                        ' Carriage returns become Crystal line-break splices inside the later
                        ' quoted literal.
                        ImpFiltro = Replace(ImpFiltro, vbCr, "' + Chr(10) + '")
                        ' Line feeds removed so no raw control characters reach the formula text.
                        ImpFiltro = Replace(ImpFiltro, vbLf, "")
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' Since the entity already forms the groups, a request to sort by
                        ' "Entidade" puts the Movimentos table's DatMovMto column into field 1, so
                        ' lines inside each entity run by date.
                        If OrdImprimir.Campo = "Entidade" Then
                            ' Direct column reference; it throws into the Catch if the template
                            ' has no Movimentos table or no such field.
                            .DataDefinition.SortFields(1).Field = ReportDocument.Database.Tables("Movimentos").Fields("DatMovMto")
                        ElseIf OrdImprimir.Campo = "ValMovMto" Then
                            ' Value sorting uses the "valor" formula when the template defines it.
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "valor").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("valor")
                            End If
                        Else
                            ' Other requests use the Tabela/Campo column.
                            .DataDefinition.SortFields(1).Field = ReportDocument.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' Example: Campo "Entidade" sends the direction to field 0, ordering the
                        ' entity groups, while field 1 keeps its date column with its own
                        ' direction; any other Campo sets the direction of field 1.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "Entidade", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    For Each Item As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Fills the labels for the entity layout, title "F4370".
                        If Item.Name = "res_tit" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F4370") + "'"
                        ElseIf Item.Name = "ExiRodEmp" Then
                            ' Footer company name.
                            Item.Text = "'" + Funcoes.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Item.Name = "res_filtro" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0085") + "'"
                        ElseIf Item.Name = "res_filtroimp" Then
                            ' Filter text built above.
                            Item.Text = "'" + ImpFiltro + "'"
                        ElseIf Item.Name = "res_texto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0083") + ":'"
                        ElseIf Item.Name = "res_textoimp" Then
                            ' User's typed text.
                            Item.Text = "'" + Funcoes.FixString(Me.Descritivo) + "'"

                        ElseIf Item.Name = "idioma" Then
                            Item.Text = "'" + Funcoes.FixString(Propriedades.Idioma) + "'"

                        ElseIf Item.Name = "res_grupo" Then
                            ' Group heading uses key "F0105", the same key as the cost-centre
                            ' label and combo entry.
                            Item.Text = "'" + Funcoes.LoadImpString("F0105") + "'"
                        ElseIf Item.Name = "grupo1" Then
                            ' Grouping column passed as the literal 'Entidade'.
                            Item.Text = "'Entidade'"

                        ElseIf Item.Name = "res_data" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0104") + "'"
                        ElseIf Item.Name = "res_item" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0045") + "'"

                        ElseIf Item.Name = "res_doccst" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0069") + "'"
                        ElseIf Item.Name = "res_ot" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0050") + "'"
                        ElseIf Item.Name = "res_objecto" Then
                            ' Object label by product.
                            Item.Text = "'" + Funcoes.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) + "'"
                        ElseIf Item.Name = "res_cencusto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0105") + "'"
                        ElseIf Item.Name = "res_rubrica" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0054") + "'"
                        ElseIf Item.Name = "res_quant" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0117") + "'"
                        ElseIf Item.Name = "res_und" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0166") + "'"
                        ElseIf Item.Name = "res_valor" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0103") + "'"

                        ElseIf Item.Name = "res_total1" Then
                            ' Total labels, colon included.
                            Item.Text = "'" + Funcoes.LoadImpString("F0142") + ":'"
                        ElseIf Item.Name = "res_total2" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0100") + ":'"
                        ElseIf Item.Name = "res_ntk" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                '***********************************************************************
                '*** Visualizar Relatório
                '***********************************************************************
                If Me.ParaEcra.Checked Then
                    With CRForm
                        .CRViewer.ReportSource = ReportDocument
                        ' Viewer title, same key as the report title.
                        .Text = Funcoes.LoadString("F4370")
                        .ShowDialog()
                    End With

                End If
                '***********************************************************************
                '*** Imprimir Relatório
                '***********************************************************************
                If Me.ParaImpressora.Checked Then
                    ' Sends the configured document to Main's print routine.
                    Main.ImprimirRelatório(ReportDocument)
                End If
            Catch ex As Exception
                ' Exception message shown in the error window; the method then ends normally.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Document released in every case.
                If ReportDocument IsNot Nothing Then ReportDocument.Close() : ReportDocument.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Grouped warehouse-return listing by object (combo index 3); its title, group caption and
    ''' no-group caption all change with the product.
    ''' </summary>
    Public Sub ImprimirListDetDevArmazemObjecto()
        '***************************************************************************************************
        '*** Devolução Armazém
        '*** Lista Detalhada por Objecto
        '***************************************************************************************************
        '*** Vars
        Dim ImpFiltro As String = String.Empty
        '*** Propriedades
        Dim CRForm As New ImpRel
        ' Per-call document.
        Dim ReportDocument As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Same "DevArz2" template.
        Main.CarregarRelatorio("DevArz2", ReportDocument)

        ' Guard on the loaded document.
        If ReportDocument Is Nothing = False Then
            Try
                '*** Record Selection Formula
                With ReportDocument

                    ' Exclusive selection options, OpUm first.
                    If OpUm.Checked = True Then
                        ' OpUm.Tag is compared with Movimentos.UltMovMto.
                        .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Movimentos.UltMovMto} = " & OpUm.Tag)
                        ' Filter caption plus the single choice's text.
                        ImpFiltro = Funcoes.LoadImpString("F4362") + " " + Funcoes.FixString(Me.OpUm.Text)
                    ElseIf Me.OpTodos.Checked = True Then
                        ' Caller's Condicao appended without a separator.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                        ImpFiltro = Funcoes.FixString(Filtro)
                        ' CR characters become "' + Chr(10) + '" splices.
                        ImpFiltro = Replace(ImpFiltro, vbCr, "' + Chr(10) + '")
                        ' LF characters dropped.
                        ImpFiltro = Replace(ImpFiltro, vbLf, "")
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' Entity sorting through the "entidade" formula, only when present.
                        If OrdImprimir.Campo = "Entidade" Then
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "entidade").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("entidade")
                            End If
                        ElseIf OrdImprimir.Campo = "ValMovMto" Then
                            ' Value sorting through the "valor" formula, only when present.
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "valor").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("valor")
                            End If
                        Else
                            ' Column sort from Tabela and Campo for everything else.
                            .DataDefinition.SortFields(1).Field = ReportDocument.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' The group sort gets the direction only for Campo "CodObjeto"; otherwise
                        ' field 1 does.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodObjeto", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    For Each Item As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Label loop for the object layout.
                        If Item.Name = "res_tit" Then
                            ' Title key picked by product: "F4369" for "AWW" or "AWWE", "F4368"
                            ' otherwise; the viewer title repeats the choice.
                            Item.Text = "'" + Funcoes.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4369", "F4368")) + "'"
                        ElseIf Item.Name = "ExiRodEmp" Then
                            ' Company name, fixed and quoted.
                            Item.Text = "'" + Funcoes.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Item.Name = "res_filtro" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0085") + "'"
                        ElseIf Item.Name = "res_filtroimp" Then
                            ' Filter text as prepared.
                            Item.Text = "'" + ImpFiltro + "'"
                        ElseIf Item.Name = "res_texto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0083") + ":'"
                        ElseIf Item.Name = "res_textoimp" Then
                            ' Free text from the form.
                            Item.Text = "'" + Funcoes.FixString(Me.Descritivo) + "'"

                        ElseIf Item.Name = "idioma" Then
                            Item.Text = "'" + Funcoes.FixString(Propriedades.Idioma) + "'"

                        ElseIf Item.Name = "res_grupo" Then
                            ' Group heading follows the object label rule ("F0617" or "F0051").
                            Item.Text = "'" + Funcoes.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) + "'"
                        ElseIf Item.Name = "grupo1" Then
                            ' Grouping column passed as 'CodObjeto'.
                            Item.Text = "'CodObjeto'"
                        ElseIf Item.Name = "res_semgrupo" Then
                            ' No-group caption also depends on the product: "F3955" for "AWW" or
                            ' "AWWE", otherwise "F3954".
                            Item.Text = "'" + Funcoes.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3955", "F3954")) + "'"

                        ElseIf Item.Name = "res_data" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0104") + "'"
                        ElseIf Item.Name = "res_item" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0045") + "'"

                        ElseIf Item.Name = "res_doccst" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0069") + "'"
                        ElseIf Item.Name = "res_ot" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0050") + "'"
                        ElseIf Item.Name = "res_objecto" Then
                            ' Column label for the object, same product rule.
                            Item.Text = "'" + Funcoes.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) + "'"
                        ElseIf Item.Name = "res_cencusto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0105") + "'"
                        ElseIf Item.Name = "res_rubrica" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0054") + "'"
                        ElseIf Item.Name = "res_quant" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0117") + "'"
                        ElseIf Item.Name = "res_und" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0166") + "'"
                        ElseIf Item.Name = "res_valor" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0103") + "'"

                        ElseIf Item.Name = "res_total1" Then
                            ' Totals labels.
                            Item.Text = "'" + Funcoes.LoadImpString("F0142") + ":'"
                        ElseIf Item.Name = "res_total2" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0100") + ":'"
                        ElseIf Item.Name = "res_ntk" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                '***********************************************************************
                '*** Visualizar Relatório
                '***********************************************************************
                If Me.ParaEcra.Checked Then
                    With CRForm
                        .CRViewer.ReportSource = ReportDocument
                        ' Must use the same product test as the report title so the window and the
                        ' printed heading agree.
                        .Text = Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4369", "F4368"))
                        .ShowDialog()
                    End With

                End If
                '***********************************************************************
                '*** Imprimir Relatório
                '***********************************************************************
                If Me.ParaImpressora.Checked Then
                    ' Print the same document.
                    Main.ImprimirRelatório(ReportDocument)
                End If
            Catch ex As Exception
                ' Errors shown, not propagated.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Document closed and disposed.
                If ReportDocument IsNot Nothing Then ReportDocument.Close() : ReportDocument.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Grouped warehouse-return listing by OT (combo index 2) on "DevArz2".
    ''' </summary>
    Public Sub ImprimirListDetDevArmazemOT()
        '***************************************************************************************************
        '*** Devolução Armazém
        '*** Lista Detalhada por OT
        '***************************************************************************************************
        '*** Vars
        Dim ImpFiltro As String = String.Empty
        '*** Propriedades
        Dim CRForm As New ImpRel
        ' Per-call document.
        Dim ReportDocument As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Same template as the other grouped warehouse lists.
        Main.CarregarRelatorio("DevArz2", ReportDocument)

        ' Only with a loaded document.
        If ReportDocument Is Nothing = False Then
            Try
                '*** Record Selection Formula
                With ReportDocument

                    ' OpUm single-choice filter or the caller's condition.
                    If OpUm.Checked = True Then
                        ' Tag value appended to the UltMovMto comparison.
                        .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Movimentos.UltMovMto} = " & OpUm.Tag)
                        ' Printed filter caption "F4362" and OpUm's text.
                        ImpFiltro = Funcoes.LoadImpString("F4362") + " " + Funcoes.FixString(Me.OpUm.Text)
                    ElseIf Me.OpTodos.Checked = True Then
                        ' Condicao appended verbatim.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                        ImpFiltro = Funcoes.FixString(Filtro)
                        ' Line breaks turned into string splices.
                        ImpFiltro = Replace(ImpFiltro, vbCr, "' + Chr(10) + '")
                        ' Remaining LF removed.
                        ImpFiltro = Replace(ImpFiltro, vbLf, "")
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' Entity sort via the "entidade" formula if defined.
                        If OrdImprimir.Campo = "Entidade" Then
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "entidade").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("entidade")
                            End If
                        ElseIf OrdImprimir.Campo = "ValMovMto" Then
                            ' Value sort via the "valor" formula if defined.
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "valor").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("valor")
                            End If
                        Else
                            ' Column sort for other fields; unknown names throw into the Catch.
                            .DataDefinition.SortFields(1).Field = ReportDocument.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' Direction on field 0 only when Campo is "CodOrdClb", the same column
                        ' named in grupo1 below.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodOrdClb", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    For Each Item As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Label loop for the OT layout, title "F4367".
                        If Item.Name = "res_tit" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F4367") + "'"
                        ElseIf Item.Name = "ExiRodEmp" Then
                            ' Company name.
                            Item.Text = "'" + Funcoes.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Item.Name = "res_filtro" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0085") + "'"
                        ElseIf Item.Name = "res_filtroimp" Then
                            ' Filter text.
                            Item.Text = "'" + ImpFiltro + "'"
                        ElseIf Item.Name = "res_texto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0083") + ":'"
                        ElseIf Item.Name = "res_textoimp" Then
                            ' Typed text.
                            Item.Text = "'" + Funcoes.FixString(Me.Descritivo) + "'"

                        ElseIf Item.Name = "idioma" Then
                            Item.Text = "'" + Funcoes.FixString(Propriedades.Idioma) + "'"

                        ElseIf Item.Name = "res_grupo" Then
                            ' Group heading shares key "F0050" with the OT column label.
                            Item.Text = "'" + Funcoes.LoadImpString("F0050") + "'"
                        ElseIf Item.Name = "grupo1" Then
                            ' Grouping column passed as 'CodOrdClb'.
                            Item.Text = "'CodOrdClb'"
                        ElseIf Item.Name = "res_semgrupo" Then
                            ' Caption for movements without an OT, key "F3953".
                            Item.Text = "'" + Funcoes.LoadImpString("F3953") + "'"

                        ElseIf Item.Name = "res_data" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0104") + "'"
                        ElseIf Item.Name = "res_item" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0045") + "'"

                        ElseIf Item.Name = "res_doccst" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0069") + "'"
                        ElseIf Item.Name = "res_ot" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0050") + "'"
                        ElseIf Item.Name = "res_objecto" Then
                            ' Object label by product.
                            Item.Text = "'" + Funcoes.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) + "'"
                        ElseIf Item.Name = "res_cencusto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0105") + "'"
                        ElseIf Item.Name = "res_rubrica" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0054") + "'"
                        ElseIf Item.Name = "res_quant" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0117") + "'"
                        ElseIf Item.Name = "res_und" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0166") + "'"
                        ElseIf Item.Name = "res_valor" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0103") + "'"

                        ElseIf Item.Name = "res_total1" Then
                            ' Totals labels.
                            Item.Text = "'" + Funcoes.LoadImpString("F0142") + ":'"
                        ElseIf Item.Name = "res_total2" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0100") + ":'"
                        ElseIf Item.Name = "res_ntk" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                '***********************************************************************
                '*** Visualizar Relatório
                '***********************************************************************
                If Me.ParaEcra.Checked Then
                    With CRForm
                        .CRViewer.ReportSource = ReportDocument
                        ' Viewer title "F4367".
                        .Text = Funcoes.LoadString("F4367")
                        .ShowDialog()
                    End With

                End If
                '***********************************************************************
                '*** Imprimir Relatório
                '***********************************************************************
                If Me.ParaImpressora.Checked Then
                    ' Print routine.
                    Main.ImprimirRelatório(ReportDocument)
                End If
            Catch ex As Exception
                ' Error window with the message.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Always release the document.
                If ReportDocument IsNot Nothing Then ReportDocument.Close() : ReportDocument.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Grouped warehouse-return listing by heading (combo index 5), on "DevArz2", grouped on
    ''' CodConta_.
    ''' </summary>
    Public Sub ImprimirListDetDevArmazemRubbrica()
        '***************************************************************************************************
        '*** Devolução Armazém
        '*** Lista Detalhada por Rubbrica
        '***************************************************************************************************
        '*** Vars
        Dim ImpFiltro As String = String.Empty
        '*** Propriedades
        Dim CRForm As New ImpRel
        ' Per-call document.
        Dim ReportDocument As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Same template.
        Main.CarregarRelatorio("DevArz2", ReportDocument)

        ' Document guard.
        If ReportDocument Is Nothing = False Then
            Try
                '*** Record Selection Formula
                With ReportDocument

                    ' Selection from OpUm or from Condicao.
                    If OpUm.Checked = True Then
                        ' UltMovMto compared with OpUm.Tag.
                        .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Movimentos.UltMovMto} = " & OpUm.Tag)
                        ' Filter caption and choice text.
                        ImpFiltro = Funcoes.LoadImpString("F4362") + " " + Funcoes.FixString(Me.OpUm.Text)
                    ElseIf Me.OpTodos.Checked = True Then
                        ' Caller's clause.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                        ImpFiltro = Funcoes.FixString(Filtro)
                        ' CR to Chr(10) splice.
                        ImpFiltro = Replace(ImpFiltro, vbCr, "' + Chr(10) + '")
                        ' LF removed.
                        ImpFiltro = Replace(ImpFiltro, vbLf, "")
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' Entity sort through its formula when available.
                        If OrdImprimir.Campo = "Entidade" Then
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "entidade").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("entidade")
                            End If
                        ElseIf OrdImprimir.Campo = "ValMovMto" Then
                            ' Value sort through its formula when available.
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "valor").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("valor")
                            End If
                        Else
                            ' Column sort otherwise.
                            .DataDefinition.SortFields(1).Field = ReportDocument.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' Field 0 gets the direction for Campo "CodConta_", matching the grouping
                        ' column; field 1 for anything else.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodConta_", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    For Each Item As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Label loop for the heading layout, title "F4371"; no no-group caption is
                        ' set here.
                        If Item.Name = "res_tit" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F4371") + "'"
                        ElseIf Item.Name = "ExiRodEmp" Then
                            ' Company name.
                            Item.Text = "'" + Funcoes.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Item.Name = "res_filtro" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0085") + "'"
                        ElseIf Item.Name = "res_filtroimp" Then
                            ' Filter text.
                            Item.Text = "'" + ImpFiltro + "'"
                        ElseIf Item.Name = "res_texto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0083") + ":'"
                        ElseIf Item.Name = "res_textoimp" Then
                            ' Typed text.
                            Item.Text = "'" + Funcoes.FixString(Me.Descritivo) + "'"

                        ElseIf Item.Name = "idioma" Then
                            Item.Text = "'" + Funcoes.FixString(Propriedades.Idioma) + "'"

                        ElseIf Item.Name = "res_grupo" Then
                            ' Group heading uses the same key "F0054" as the heading column and
                            ' combo entry.
                            Item.Text = "'" + Funcoes.LoadImpString("F0054") + "'"
                        ElseIf Item.Name = "grupo1" Then
                            ' Grouping column passed as 'CodConta_'.
                            Item.Text = "'CodConta_'"

                        ElseIf Item.Name = "res_data" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0104") + "'"
                        ElseIf Item.Name = "res_item" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0045") + "'"

                        ElseIf Item.Name = "res_doccst" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0069") + "'"
                        ElseIf Item.Name = "res_ot" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0050") + "'"
                        ElseIf Item.Name = "res_objecto" Then
                            ' Object label by product.
                            Item.Text = "'" + Funcoes.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) + "'"
                        ElseIf Item.Name = "res_cencusto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0105") + "'"
                        ElseIf Item.Name = "res_rubrica" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0054") + "'"
                        ElseIf Item.Name = "res_quant" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0117") + "'"
                        ElseIf Item.Name = "res_und" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0166") + "'"
                        ElseIf Item.Name = "res_valor" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0103") + "'"

                        ElseIf Item.Name = "res_total1" Then
                            ' Totals labels.
                            Item.Text = "'" + Funcoes.LoadImpString("F0142") + ":'"
                        ElseIf Item.Name = "res_total2" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0100") + ":'"
                        ElseIf Item.Name = "res_ntk" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                '***********************************************************************
                '*** Visualizar Relatório
                '***********************************************************************
                If Me.ParaEcra.Checked Then
                    With CRForm
                        .CRViewer.ReportSource = ReportDocument
                        ' Viewer title "F4371".
                        .Text = Funcoes.LoadString("F4371")
                        .ShowDialog()
                    End With

                End If
                '***********************************************************************
                '*** Imprimir Relatório
                '***********************************************************************
                If Me.ParaImpressora.Checked Then
                    ' Print routine.
                    Main.ImprimirRelatório(ReportDocument)
                End If
            Catch ex As Exception
                ' Error shown, method ends.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Document released.
                If ReportDocument IsNot Nothing Then ReportDocument.Close() : ReportDocument.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Grouped supplier-return listing by item (combo index 2 in supplier mode), built on the
    ''' "DevFor2" template with a supplier-specific column set (document, order, supplier, lot, unit
    ''' cost).
    ''' </summary>
    Public Sub ImprimirListDetDevFornecedorArtigo()
        '***************************************************************************************************
        '*** Devolução a Fornecedor
        '*** Lista Detalhada por Artigo
        '***************************************************************************************************
        '*** Vars
        Dim ImpFiltro As String = String.Empty
        '*** Propriedades
        Dim CRForm As New ImpRel
        ' Per-call document.
        Dim ReportDocument As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' All four grouped supplier listings load "DevFor2".
        Main.CarregarRelatorio("DevFor2", ReportDocument)

        ' Guard on the document.
        If ReportDocument Is Nothing = False Then
            Try
                '*** Record Selection Formula
                With ReportDocument

                    ' Same two selection modes as the warehouse listings.
                    If OpUm.Checked = True Then
                        ' Also compares Movimentos.UltMovMto with OpUm.Tag.
                        .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Movimentos.UltMovMto} = " & OpUm.Tag)
                        ' The supplier listings use caption "F4356" for the single-choice filter
                        ' instead of the warehouse "F4362".
                        ImpFiltro = Funcoes.LoadImpString("F4356") + " " + Funcoes.FixString(Me.OpUm.Text)
                    ElseIf Me.OpTodos.Checked = True Then
                        ' Caller's condition.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                        ImpFiltro = Funcoes.FixString(Filtro)
                        ' Line breaks become splices.
                        ImpFiltro = Replace(ImpFiltro, vbCr, "' + Chr(10) + '")
                        ' LF removed.
                        ImpFiltro = Replace(ImpFiltro, vbLf, "")
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' Supplier templates sort quantities through the "quantidade" formula,
                        ' used only when defined; there is no entity special case here.
                        If OrdImprimir.Campo = "QtdMovMto" Then
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "quantidade").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("quantidade")
                            End If
                        ElseIf OrdImprimir.Campo = "ValMovMto" Then
                            ' Value sort through the "valor" formula when defined.
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "valor").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("valor")
                            End If
                        Else
                            ' Column sort for other fields, e.g. Campo "CodArtigo" with its Tabela
                            ' sets field 1 to that column.
                            .DataDefinition.SortFields(1).Field = ReportDocument.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' Direction on the item group (field 0) only when Campo is "CodArtigo".
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodArtigo", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    For Each Item As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Label loop for the supplier layout, title "F4360".
                        If Item.Name = "res_tit" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F4360") + "'"
                        ElseIf Item.Name = "ExiRodEmp" Then
                            ' Company name.
                            Item.Text = "'" + Funcoes.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Item.Name = "res_filtro" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0085") + "'"
                        ElseIf Item.Name = "res_filtroimp" Then
                            ' Filter text.
                            Item.Text = "'" + ImpFiltro + "'"
                        ElseIf Item.Name = "res_texto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0083") + ":'"
                        ElseIf Item.Name = "res_textoimp" Then
                            ' Typed text.
                            Item.Text = "'" + Funcoes.FixString(Me.Descritivo) + "'"

                        ElseIf Item.Name = "idioma" Then
                            Item.Text = "'" + Funcoes.FixString(Propriedades.Idioma) + "'"

                        ElseIf Item.Name = "res_grupo" Then
                            ' Group heading "F0045", same key as the item column.
                            Item.Text = "'" + Funcoes.LoadImpString("F0045") + "'"
                        ElseIf Item.Name = "grupo1" Then
                            ' Grouping column passed as 'CodArtigo'.
                            Item.Text = "'CodArtigo'"

                        ElseIf Item.Name = "res_data" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0104") + "'"
                        ElseIf Item.Name = "res_refdoc" Then
                            ' Supplier layouts add labels for document, order, supplier, item and
                            ' lot columns.
                            Item.Text = "'" + Funcoes.LoadImpString("F0136") + "'"
                        ElseIf Item.Name = "res_encomenda" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F2688") + "'"
                        ElseIf Item.Name = "res_fornc" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0013") + "'"
                        ElseIf Item.Name = "res_artigo" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0045") + "'"
                        ElseIf Item.Name = "res_lote" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F3373") + "'"
                        ElseIf Item.Name = "res_quant" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0117") + "'"
                        ElseIf Item.Name = "res_und" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0166") + "'"
                        ElseIf Item.Name = "res_cstunit" Then
                            ' Unit-cost label, specific to the supplier layouts.
                            Item.Text = "'" + Funcoes.LoadImpString("F0118") + "'"
                        ElseIf Item.Name = "res_valor" Then
                            ' The value column here uses key "F0672", unlike "F0103" in the
                            ' warehouse layouts.
                            Item.Text = "'" + Funcoes.LoadImpString("F0672") + "'"

                        ElseIf Item.Name = "res_total1" Then
                            ' Totals labels.
                            Item.Text = "'" + Funcoes.LoadImpString("F0142") + ":'"
                        ElseIf Item.Name = "res_total2" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0100") + ":'"
                        ElseIf Item.Name = "res_ntk" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                '***********************************************************************
                '*** Visualizar Relatório
                '***********************************************************************
                If Me.ParaEcra.Checked Then
                    With CRForm
                        .CRViewer.ReportSource = ReportDocument
                        ' Viewer title "F4360".
                        .Text = Funcoes.LoadString("F4360")
                        .ShowDialog()
                    End With

                End If
                '***********************************************************************
                '*** Imprimir Relatório
                '***********************************************************************
                If Me.ParaImpressora.Checked Then
                    ' Print routine.
                    Main.ImprimirRelatório(ReportDocument)
                End If
            Catch ex As Exception
                ' Error shown.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Document released.
                If ReportDocument IsNot Nothing Then ReportDocument.Close() : ReportDocument.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Grouped supplier-return listing by entry document (combo index 0) on "DevFor2".
    ''' </summary>
    Public Sub ImprimirListDetDevFornecedorDocEntrada()
        '***************************************************************************************************
        '*** Devolução Fornecedor
        '*** Lista Detalhada por Doc.Entrada
        '***************************************************************************************************
        '*** Vars
        Dim ImpFiltro As String = String.Empty
        '*** Propriedades
        Dim CRForm As New ImpRel
        ' Per-call document.
        Dim ReportDocument As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Supplier template.
        Main.CarregarRelatorio("DevFor2", ReportDocument)

        ' Document guard.
        If ReportDocument Is Nothing = False Then
            Try
                '*** Record Selection Formula
                With ReportDocument

                    ' OpUm or OpTodos selection.
                    If OpUm.Checked = True Then
                        ' UltMovMto compared with the Tag value.
                        .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Movimentos.UltMovMto} = " & OpUm.Tag)
                        ' Supplier filter caption "F4356".
                        ImpFiltro = Funcoes.LoadImpString("F4356") + " " + Funcoes.FixString(Me.OpUm.Text)
                    ElseIf Me.OpTodos.Checked = True Then
                        ' Caller's clause.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                        ImpFiltro = Funcoes.FixString(Filtro)
                        ' Line-break splices.
                        ImpFiltro = Replace(ImpFiltro, vbCr, "' + Chr(10) + '")
                        ' LF removed.
                        ImpFiltro = Replace(ImpFiltro, vbLf, "")
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' Quantity sort via "quantidade" when present.
                        If OrdImprimir.Campo = "QtdMovMto" Then
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "quantidade").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("quantidade")
                            End If
                        ElseIf OrdImprimir.Campo = "ValMovMto" Then
                            ' Value sort via "valor" when present.
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "valor").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("valor")
                            End If
                        Else
                            ' Column sort otherwise.
                            .DataDefinition.SortFields(1).Field = ReportDocument.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' Direction on field 0 only for Campo "CodEntrda", the grouping column of
                        ' this layout.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodEntrda", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    For Each Item As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Labels for the entry-document layout, title "F4358".
                        If Item.Name = "res_tit" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F4358") + "'"
                        ElseIf Item.Name = "ExiRodEmp" Then
                            ' Company name.
                            Item.Text = "'" + Funcoes.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Item.Name = "res_filtro" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0085") + "'"
                        ElseIf Item.Name = "res_filtroimp" Then
                            ' Filter text.
                            Item.Text = "'" + ImpFiltro + "'"
                        ElseIf Item.Name = "res_texto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0083") + ":'"
                        ElseIf Item.Name = "res_textoimp" Then
                            ' Typed text.
                            Item.Text = "'" + Funcoes.FixString(Me.Descritivo) + "'"

                        ElseIf Item.Name = "idioma" Then
                            Item.Text = "'" + Funcoes.FixString(Propriedades.Idioma) + "'"

                        ElseIf Item.Name = "res_grupo" Then
                            ' Group heading key "F3865", used only in this layout.
                            Item.Text = "'" + Funcoes.LoadImpString("F3865") + "'"
                        ElseIf Item.Name = "grupo1" Then
                            ' Grouping column passed as 'CodEntrda'.
                            Item.Text = "'CodEntrda'"

                        ElseIf Item.Name = "res_data" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0104") + "'"
                        ElseIf Item.Name = "res_refdoc" Then
                            ' Reference-document label, same key as the combo's first supplier
                            ' entry.
                            Item.Text = "'" + Funcoes.LoadImpString("F0136") + "'"
                        ElseIf Item.Name = "res_encomenda" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F2688") + "'"
                        ElseIf Item.Name = "res_fornc" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0013") + "'"
                        ElseIf Item.Name = "res_artigo" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0045") + "'"
                        ElseIf Item.Name = "res_lote" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F3373") + "'"
                        ElseIf Item.Name = "res_quant" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0117") + "'"
                        ElseIf Item.Name = "res_und" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0166") + "'"
                        ElseIf Item.Name = "res_cstunit" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0118") + "'"
                        ElseIf Item.Name = "res_valor" Then
                            ' Value label "F0672".
                            Item.Text = "'" + Funcoes.LoadImpString("F0672") + "'"

                        ElseIf Item.Name = "res_total1" Then
                            ' Totals labels.
                            Item.Text = "'" + Funcoes.LoadImpString("F0142") + ":'"
                        ElseIf Item.Name = "res_total2" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0100") + ":'"
                        ElseIf Item.Name = "res_ntk" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                '***********************************************************************
                '*** Visualizar Relatório
                '***********************************************************************
                If Me.ParaEcra.Checked Then
                    With CRForm
                        .CRViewer.ReportSource = ReportDocument
                        ' Viewer title "F4358".
                        .Text = Funcoes.LoadString("F4358")
                        .ShowDialog()
                    End With

                End If
                '***********************************************************************
                '*** Imprimir Relatório
                '***********************************************************************
                If Me.ParaImpressora.Checked Then
                    ' Print routine.
                    Main.ImprimirRelatório(ReportDocument)
                End If
            Catch ex As Exception
                ' Error shown.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Document released.
                If ReportDocument IsNot Nothing Then ReportDocument.Close() : ReportDocument.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Grouped supplier-return listing by order (combo index 1) on "DevFor2"; it also fills a
    ''' caption for returns with no order.
    ''' </summary>
    Public Sub ImprimirListDetDevFornecedorEncomenda()
        '***************************************************************************************************
        '*** Devolução a Fornecedor
        '*** Lista Detalhada por Encomenda
        '***************************************************************************************************
        '*** Vars
        Dim ImpFiltro As String = String.Empty
        '*** Propriedades
        Dim CRForm As New ImpRel
        ' Per-call document.
        Dim ReportDocument As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Supplier template.
        Main.CarregarRelatorio("DevFor2", ReportDocument)

        ' Document guard.
        If ReportDocument Is Nothing = False Then
            Try
                '*** Record Selection Formula
                With ReportDocument

                    ' Selection option handling.
                    If OpUm.Checked = True Then
                        ' Tag comparison appended.
                        .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Movimentos.UltMovMto} = " & OpUm.Tag)
                        ' Supplier filter caption.
                        ImpFiltro = Funcoes.LoadImpString("F4356") + " " + Funcoes.FixString(Me.OpUm.Text)
                    ElseIf Me.OpTodos.Checked = True Then
                        ' Caller's clause.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                        ImpFiltro = Funcoes.FixString(Filtro)
                        ' Line-break splices.
                        ImpFiltro = Replace(ImpFiltro, vbCr, "' + Chr(10) + '")
                        ' LF removed.
                        ImpFiltro = Replace(ImpFiltro, vbLf, "")
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' Quantity sort via formula if defined.
                        If OrdImprimir.Campo = "QtdMovMto" Then
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "quantidade").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("quantidade")
                            End If
                        ElseIf OrdImprimir.Campo = "ValMovMto" Then
                            ' Value sort via formula if defined.
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "valor").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("valor")
                            End If
                        Else
                            ' Column sort for other fields.
                            .DataDefinition.SortFields(1).Field = ReportDocument.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' Direction on field 0 only for Campo "CodRqcEnc", the order column used
                        ' for grouping.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodRqcEnc", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    For Each Item As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Labels for the order layout, title "F4359".
                        If Item.Name = "res_tit" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F4359") + "'"
                        ElseIf Item.Name = "ExiRodEmp" Then
                            ' Company name.
                            Item.Text = "'" + Funcoes.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Item.Name = "res_filtro" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0085") + "'"
                        ElseIf Item.Name = "res_filtroimp" Then
                            ' Filter text.
                            Item.Text = "'" + ImpFiltro + "'"
                        ElseIf Item.Name = "res_texto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0083") + ":'"
                        ElseIf Item.Name = "res_textoimp" Then
                            ' Typed text.
                            Item.Text = "'" + Funcoes.FixString(Me.Descritivo) + "'"

                        ElseIf Item.Name = "idioma" Then
                            Item.Text = "'" + Funcoes.FixString(Propriedades.Idioma) + "'"

                        ElseIf Item.Name = "res_grupo" Then
                            ' Group heading "F2688", same key as the order column and combo entry.
                            Item.Text = "'" + Funcoes.LoadImpString("F2688") + "'"
                        ElseIf Item.Name = "res_semenc" Then
                            ' Caption for returns without an order, key "F3909"; only this layout
                            ' sets res_semenc.
                            Item.Text = "'" + Funcoes.LoadImpString("F3909") + "'"
                        ElseIf Item.Name = "grupo1" Then
                            ' Grouping column passed as 'CodRqcEnc'.
                            Item.Text = "'CodRqcEnc'"

                        ElseIf Item.Name = "res_data" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0104") + "'"
                        ElseIf Item.Name = "res_refdoc" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0136") + "'"
                        ElseIf Item.Name = "res_encomenda" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F2688") + "'"
                        ElseIf Item.Name = "res_fornc" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0013") + "'"
                        ElseIf Item.Name = "res_artigo" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0045") + "'"
                        ElseIf Item.Name = "res_lote" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F3373") + "'"
                        ElseIf Item.Name = "res_quant" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0117") + "'"
                        ElseIf Item.Name = "res_und" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0166") + "'"
                        ElseIf Item.Name = "res_cstunit" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0118") + "'"
                        ElseIf Item.Name = "res_valor" Then
                            ' Value label "F0672".
                            Item.Text = "'" + Funcoes.LoadImpString("F0672") + "'"

                        ElseIf Item.Name = "res_total1" Then
                            ' Totals labels.
                            Item.Text = "'" + Funcoes.LoadImpString("F0142") + ":'"
                        ElseIf Item.Name = "res_total2" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0100") + ":'"
                        ElseIf Item.Name = "res_ntk" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                '***********************************************************************
                '*** Visualizar Relatório
                '***********************************************************************
                If Me.ParaEcra.Checked Then
                    With CRForm
                        .CRViewer.ReportSource = ReportDocument
                        ' Viewer title "F4359".
                        .Text = Funcoes.LoadString("F4359")
                        .ShowDialog()
                    End With

                End If
                '***********************************************************************
                '*** Imprimir Relatório
                '***********************************************************************
                If Me.ParaImpressora.Checked Then
                    ' Print routine.
                    Main.ImprimirRelatório(ReportDocument)
                End If
            Catch ex As Exception
                ' Error shown.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Document released.
                If ReportDocument IsNot Nothing Then ReportDocument.Close() : ReportDocument.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Grouped supplier-return listing by supplier (combo index 3) on "DevFor2".
    ''' </summary>
    Public Sub ImprimirListDetDevFornecedorFornecedor()
        '***************************************************************************************************
        '*** Devolução a Fornecedor
        '*** Lista Detalhada por Fornecedor
        '***************************************************************************************************
        '*** Vars
        Dim ImpFiltro As String = String.Empty
        '*** Propriedades
        Dim CRForm As New ImpRel
        ' Per-call document.
        Dim ReportDocument As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Supplier template.
        Main.CarregarRelatorio("DevFor2", ReportDocument)

        ' Document guard.
        If ReportDocument Is Nothing = False Then
            Try
                '*** Record Selection Formula
                With ReportDocument

                    ' Selection option handling.
                    If OpUm.Checked = True Then
                        ' Tag comparison appended.
                        .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Movimentos.UltMovMto} = " & OpUm.Tag)
                        ' Supplier filter caption.
                        ImpFiltro = Funcoes.LoadImpString("F4356") + " " + Funcoes.FixString(Me.OpUm.Text)
                    ElseIf Me.OpTodos.Checked = True Then
                        ' Caller's clause.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                        ImpFiltro = Funcoes.FixString(Filtro)
                        ' Line-break splices.
                        ImpFiltro = Replace(ImpFiltro, vbCr, "' + Chr(10) + '")
                        ' LF removed.
                        ImpFiltro = Replace(ImpFiltro, vbLf, "")
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    If .DataDefinition.SortFields.Count >= 2 Then
                        ' Quantity sort via formula if defined.
                        If OrdImprimir.Campo = "QtdMovMto" Then
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "quantidade").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("quantidade")
                            End If
                        ElseIf OrdImprimir.Campo = "ValMovMto" Then
                            ' Value sort via formula if defined.
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "valor").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(1).Field = .DataDefinition.FormulaFields("valor")
                            End If
                        Else
                            ' Column sort for other fields.
                            .DataDefinition.SortFields(1).Field = ReportDocument.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' Direction on field 0 only for Campo "CodForncd", the grouping column.
                        .DataDefinition.SortFields(If(OrdImprimir.Campo = "CodForncd", 0, 1)).SortDirection = OrdImprimir.Ordem
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    For Each Item As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Labels for the supplier layout, title "F4361".
                        If Item.Name = "res_tit" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F4361") + "'"
                        ElseIf Item.Name = "ExiRodEmp" Then
                            ' Company name.
                            Item.Text = "'" + Funcoes.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Item.Name = "res_filtro" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0085") + "'"
                        ElseIf Item.Name = "res_filtroimp" Then
                            ' Filter text.
                            Item.Text = "'" + ImpFiltro + "'"
                        ElseIf Item.Name = "res_texto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0083") + ":'"
                        ElseIf Item.Name = "res_textoimp" Then
                            ' Typed text.
                            Item.Text = "'" + Funcoes.FixString(Me.Descritivo) + "'"

                        ElseIf Item.Name = "idioma" Then
                            Item.Text = "'" + Funcoes.FixString(Propriedades.Idioma) + "'"

                        ElseIf Item.Name = "res_grupo" Then
                            ' Group heading "F0013", same key as the supplier column.
                            Item.Text = "'" + Funcoes.LoadImpString("F0013") + "'"
                        ElseIf Item.Name = "grupo1" Then
                            ' Grouping column passed as 'CodForncd'.
                            Item.Text = "'CodForncd'"

                        ElseIf Item.Name = "res_data" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0104") + "'"
                        ElseIf Item.Name = "res_refdoc" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0136") + "'"
                        ElseIf Item.Name = "res_encomenda" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F2688") + "'"
                        ElseIf Item.Name = "res_fornc" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0013") + "'"
                        ElseIf Item.Name = "res_artigo" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0045") + "'"
                        ElseIf Item.Name = "res_lote" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F3373") + "'"
                        ElseIf Item.Name = "res_quant" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0117") + "'"
                        ElseIf Item.Name = "res_und" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0166") + "'"
                        ElseIf Item.Name = "res_cstunit" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0118") + "'"
                        ElseIf Item.Name = "res_valor" Then
                            ' Value label "F0672".
                            Item.Text = "'" + Funcoes.LoadImpString("F0672") + "'"

                        ElseIf Item.Name = "res_total1" Then
                            ' Totals labels.
                            Item.Text = "'" + Funcoes.LoadImpString("F0142") + ":'"
                        ElseIf Item.Name = "res_total2" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0100") + ":'"
                        ElseIf Item.Name = "res_ntk" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                '***********************************************************************
                '*** Visualizar Relatório
                '***********************************************************************
                If Me.ParaEcra.Checked Then
                    With CRForm
                        .CRViewer.ReportSource = ReportDocument
                        ' Viewer title "F4361".
                        .Text = Funcoes.LoadString("F4361")
                        .ShowDialog()
                    End With

                End If
                '***********************************************************************
                '*** Imprimir Relatório
                '***********************************************************************
                If Me.ParaImpressora.Checked Then
                    ' Print routine.
                    Main.ImprimirRelatório(ReportDocument)
                End If
            Catch ex As Exception
                ' Error shown.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Document released.
                If ReportDocument IsNot Nothing Then ReportDocument.Close() : ReportDocument.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Simple, ungrouped listing of warehouse-return movements on the "DevArz1" template, used when
    ''' Opcao1 is checked whatever the combo shows.
    ''' </summary>
    Public Sub ImprimirListSimplesDevArmazem()
        '***************************************************************************************************
        '*** Devolução Armazém
        '*** Listagens Simples (lista movimentos na BD)
        '***************************************************************************************************
        '*** Vars
        Dim ImpFiltro As String = String.Empty
        '*** Propriedades
        Dim CRForm As New ImpRel
        ' Per-call document.
        Dim ReportDocument As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' The simple warehouse listing has its own template, "DevArz1".
        Main.CarregarRelatorio("DevArz1", ReportDocument)

        ' Document guard.
        If ReportDocument Is Nothing = False Then
            Try
                '*** Record Selection Formula
                With ReportDocument

                    ' Same selection handling as the grouped lists.
                    If OpUm.Checked = True Then
                        ' Tag comparison appended.
                        .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Movimentos.UltMovMto} = " & OpUm.Tag)
                        ' Warehouse filter caption "F4362".
                        ImpFiltro = Funcoes.LoadImpString("F4362") + " " + Funcoes.FixString(Me.OpUm.Text)
                    ElseIf Me.OpTodos.Checked = True Then
                        ' Caller's clause.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                        ImpFiltro = Funcoes.FixString(Filtro)
                        ' Line-break splices.
                        ImpFiltro = Replace(ImpFiltro, vbCr, "' + Chr(10) + '")
                        ' LF removed.
                        ImpFiltro = Replace(ImpFiltro, vbLf, "")
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' With no groups, one sort field is enough: field 0 itself is re-targeted,
                        ' through "entidade" for Campo "Entidade" when that formula exists.
                        If OrdImprimir.Campo = "Entidade" Then
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "entidade").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(0).Field = .DataDefinition.FormulaFields("entidade")
                            End If
                        ElseIf OrdImprimir.Campo = "ValMovMto" Then
                            ' Value sorting through "valor" when defined.
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "valor").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(0).Field = .DataDefinition.FormulaFields("valor")
                            End If
                        Else
                            ' Column sort on field 0 for other requests.
                            .DataDefinition.SortFields(0).Field = ReportDocument.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' The requested direction always applies to field 0 here, whatever Campo
                        ' is.
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    For Each Item As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Labels for the simple warehouse layout, title "F4363"; no group formulas
                        ' are filled.
                        If Item.Name = "res_tit" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F4363") + "'"
                        ElseIf Item.Name = "ExiRodEmp" Then
                            ' Company name.
                            Item.Text = "'" + Funcoes.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Item.Name = "res_filtro" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0085") + "'"
                        ElseIf Item.Name = "res_filtroimp" Then
                            ' Filter text.
                            Item.Text = "'" + ImpFiltro + "'"
                        ElseIf Item.Name = "res_texto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0083") + ":'"
                        ElseIf Item.Name = "res_textoimp" Then
                            ' Typed text.
                            Item.Text = "'" + Funcoes.FixString(Me.Descritivo) + "'"

                        ElseIf Item.Name = "idioma" Then
                            Item.Text = "'" + Funcoes.FixString(Propriedades.Idioma) + "'"

                        ElseIf Item.Name = "res_refdoc" Then
                            ' Reference-document label.
                            Item.Text = "'" + Funcoes.LoadImpString("F0136") + "'"

                        ElseIf Item.Name = "res_item" Then
                            ' The item column here uses key "F0102" rather than "F0045".
                            Item.Text = "'" + Funcoes.LoadImpString("F0102") + "'"
                        ElseIf Item.Name = "res_valor" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0103") + "'"
                        ElseIf Item.Name = "res_data" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0104") + "'"
                        ElseIf Item.Name = "res_ot" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0050") + "'"
                        ElseIf Item.Name = "res_objecto" Then
                            ' Object label by product.
                            Item.Text = "'" + Funcoes.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) + "'"
                        ElseIf Item.Name = "res_cencusto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0105") + "'"
                        ElseIf Item.Name = "res_rubrica" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0054") + "'"
                        ElseIf Item.Name = "res_quant" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0117") + "'"
                        ElseIf Item.Name = "res_und" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0166") + "'"
                        ElseIf Item.Name = "res_total" Then
                            ' A single total label instead of the two used by the grouped layouts.
                            Item.Text = "'" + Funcoes.LoadImpString("F0100") + ":'"
                        ElseIf Item.Name = "res_ntk" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                '***********************************************************************
                '*** Visualizar Relatório
                '***********************************************************************
                If Me.ParaEcra.Checked Then
                    With CRForm
                        .CRViewer.ReportSource = ReportDocument
                        ' Viewer title "F4363".
                        .Text = Funcoes.LoadString("F4363")
                        .ShowDialog()
                    End With

                End If
                '***********************************************************************
                '*** Imprimir Relatório
                '***********************************************************************
                If Me.ParaImpressora.Checked Then
                    ' Print routine.
                    Main.ImprimirRelatório(ReportDocument)
                End If
            Catch ex As Exception
                ' Error shown.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Here the viewer form is disposed as well, after it has been closed or if it was
                ' never shown.
                CRForm.Dispose()
                ' Document released.
                If ReportDocument IsNot Nothing Then ReportDocument.Close() : ReportDocument.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Simple, ungrouped listing of supplier-return movements on the "DevFor1" template, used when
    ''' Opcao1 is checked in supplier mode.
    ''' </summary>
    Public Sub ImprimirListSimplesDevFornecedor()
        '***************************************************************************************************
        '*** Devolução a Fornecedores
        '*** Listagens Simples (lista movimentos na BD)
        '***************************************************************************************************
        '*** Vars
        Dim ImpFiltro As String = String.Empty
        '*** Propriedades
        Dim CRForm As New ImpRel
        ' Per-call document.
        Dim ReportDocument As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Template "DevFor1" for the simple supplier listing.
        Main.CarregarRelatorio("DevFor1", ReportDocument)

        ' Document guard.
        If ReportDocument Is Nothing = False Then
            Try
                '*** Record Selection Formula
                With ReportDocument

                    ' Same selection handling.
                    If OpUm.Checked = True Then
                        ' Tag comparison appended.
                        .RecordSelectionFormula = .RecordSelectionFormula & ("AND {Movimentos.UltMovMto} = " & OpUm.Tag)
                        ' Supplier filter caption "F4356".
                        ImpFiltro = Funcoes.LoadImpString("F4356") + " " + Funcoes.FixString(Me.OpUm.Text)
                    ElseIf Me.OpTodos.Checked = True Then
                        ' Caller's clause.
                        .RecordSelectionFormula = .RecordSelectionFormula & Condicao
                        ImpFiltro = Funcoes.FixString(Filtro)
                        ' Line-break splices.
                        ImpFiltro = Replace(ImpFiltro, vbCr, "' + Chr(10) + '")
                        ' LF removed.
                        ImpFiltro = Replace(ImpFiltro, vbLf, "")
                    End If

                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' Quantity sorting in this template uses a formula named "quant", not
                        ' "quantidade", and replaces field 0 only when it exists.
                        If OrdImprimir.Campo = "QtdMovMto" Then
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "quant").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(0).Field = .DataDefinition.FormulaFields("quant")
                            End If
                        ElseIf OrdImprimir.Campo = "ValMovMto" Then
                            ' Value sorting through "valor" when defined.
                            If (From X As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In .DataDefinition.FormulaFields
                           Where X.Name = "valor").FirstOrDefault IsNot Nothing Then
                                .DataDefinition.SortFields(0).Field = .DataDefinition.FormulaFields("valor")
                            End If
                        Else
                            ' Column sort on field 0 for other requests.
                            .DataDefinition.SortFields(0).Field = ReportDocument.Database.Tables(OrdImprimir.Tabela).Fields(OrdImprimir.Campo)
                        End If
                        ' Direction always on field 0.
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If
                    '***********************************************************************
                    '*** EXTRA
                    '***********************************************************************
                    For Each Item As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        ' Labels for the simple supplier layout, title "F4357"; the item and
                        ' supplier formulas here are named res_art and res_forncd.
                        If Item.Name = "res_tit" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F4357") + "'"
                        ElseIf Item.Name = "ExiRodEmp" Then
                            ' Company name.
                            Item.Text = "'" + Funcoes.FixString(Propriedades.NomeEmpresa) + "'"
                        ElseIf Item.Name = "res_filtro" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0085") + "'"
                        ElseIf Item.Name = "res_filtroimp" Then
                            ' Filter text.
                            Item.Text = "'" + ImpFiltro + "'"
                        ElseIf Item.Name = "res_texto" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0083") + ":'"
                        ElseIf Item.Name = "res_textoimp" Then
                            ' Typed text.
                            Item.Text = "'" + Funcoes.FixString(Me.Descritivo) + "'"

                        ElseIf Item.Name = "idioma" Then
                            Item.Text = "'" + Funcoes.FixString(Propriedades.Idioma) + "'"

                        ElseIf Item.Name = "res_refdoc" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0136") + "'"
                        ElseIf Item.Name = "res_data" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0104") + "'"
                        ElseIf Item.Name = "res_encomenda" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F2688") + "'"
                        ElseIf Item.Name = "res_art" Then
                            ' Item label on the res_art formula.
                            Item.Text = "'" + Funcoes.LoadImpString("F0045") + "'"
                        ElseIf Item.Name = "res_forncd" Then
                            ' Supplier label on the res_forncd formula.
                            Item.Text = "'" + Funcoes.LoadImpString("F0013") + "'"
                        ElseIf Item.Name = "res_lote" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F3373") + "'"
                        ElseIf Item.Name = "res_quant" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0117") + "'"
                        ElseIf Item.Name = "res_und" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0166") + "'"
                        ElseIf Item.Name = "res_cstunit" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0118") + "'"
                        ElseIf Item.Name = "res_valor" Then
                            ' Value label "F0672".
                            Item.Text = "'" + Funcoes.LoadImpString("F0672") + "'"

                        ElseIf Item.Name = "res_total" Then
                            ' Single total label.
                            Item.Text = "'" + Funcoes.LoadImpString("F0100") + ":'"
                        ElseIf Item.Name = "res_ntk" Then
                            Item.Text = "'" + Funcoes.LoadImpString("F0020") + "'"
                        End If
                    Next
                End With
                '***********************************************************************
                '*** Visualizar Relatório
                '***********************************************************************
                If Me.ParaEcra.Checked Then
                    With CRForm
                        .CRViewer.ReportSource = ReportDocument
                        ' Viewer title "F4357".
                        .Text = Funcoes.LoadString("F4357")
                        .ShowDialog()
                    End With

                End If
                '***********************************************************************
                '*** Imprimir Relatório
                '***********************************************************************
                If Me.ParaImpressora.Checked Then
                    ' Print routine.
                    Main.ImprimirRelatório(ReportDocument)
                End If
            Catch ex As Exception
                ' Error shown.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Document released.
                If ReportDocument IsNot Nothing Then ReportDocument.Close() : ReportDocument.Dispose()
            End Try
        End If
    End Sub

End Class
