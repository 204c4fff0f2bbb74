' Shows a modal dialog for choosing one of three report templates (PedManF, PedManO, PedManL) and
' whether the result goes to a viewer window or to the printer. The user can also type a free text
' to be printed. The caller assigns the public fields Condição, Filtro and OrdImprimir before the
' form loads; Load then sets the localized captions and strips a marker from Condição. OK_Click
' calls one report method by the checked option. Each method loads its template through
' Main.CarregarRelatorio, extends the record selection, rewires the first sort field, fills the
' report's formula fields with quoted literals, then shows or prints the document and disposes it.
' Descritivo is the only state passed from the text button to the report methods.
Imports ObsaRen

Public Class ImprimirPedido

    ''' <summary>
    ''' Helper used for every caption and report-text lookup (LoadString for form captions,
    ''' LoadImpString for report text) and for FixString before user or configuration text is put
    ''' inside a quoted formula literal. Its Produto is assigned in Load before any of these calls.
    ''' </summary>
    Private ReadOnly Funções As New Functions

    ''' <summary>
    ''' Supplies configuration read while printing: NomeEmpresa, Idioma, PedidosManParam, and the
    ''' FecharRelatorios flag that OK_Click checks after each run. Like Funções, it receives
    ''' Principal.Produto in Load.
    ''' </summary>
    Private ReadOnly Propriedades As New Properties

    ''' <summary>
    ''' Free text typed through the Texto button and printed in the res_textoimp formula of every
    ''' report. It is reset to empty on Load and whenever the report choice changes, so it only
    ''' reaches a report if it was typed after the last choice was made.
    ''' </summary>
    Private Descritivo As String = String.Empty
    ''' <summary>
    ''' Record-selection fragment from the caller, appended verbatim to the template's
    ''' RecordSelectionFormula when Opção2 is checked. Because nothing is inserted before it, any
    ''' joining operator such as AND has to be part of this text.
    ''' </summary>
    Public Condição As String = String.Empty
    ''' <summary>
    ''' Readable description of the caller's filter, printed through res_filtroimp when Opção2 is
    ''' checked. Its line breaks are turned into Crystal Chr(10) concatenations there. It has no
    ''' initializer, so the caller has to assign it.
    ''' </summary>
    Public Filtro As String
    ''' <summary>
    ''' Sort request from the caller. Campo picks the field, Tabela names the table used when Campo
    ''' is an ordinary column, and Ordem is copied as the direction of the report's first sort
    ''' field.
    ''' </summary>
    Public OrdImprimir As Functions.OrdemImp

    ''' <summary>
    ''' Runs once before the form is shown. It localizes the captions and prepares Condição, so
    ''' callers must assign the public fields before the form is displayed.
    ''' </summary>
    Private Sub ImprimirPedido_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both helpers get the product value before any LoadString call below goes through
        ' Funções.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funções

            ' Every caption set in this block comes from Funções.LoadString with a fixed key: the
            ' form title, both group boxes, the three report options, the text button, the two
            ' output choices, OK and Cancel.
            Me.Text = .LoadString("F1701")
            Me.GBRelatório.Text = .LoadString("F0070")
            Me.Opção3.Text = .LoadString("F0078")
            Me.Opção4.Text = .LoadString("F2216")
            Me.Opção5.Text = .LoadString("F0227")
            Me.Texto.Text = .LoadString("F0071")
            Me.GBListagem.Text = .LoadString("F0072")
            Me.ParaEcrã.Text = .LoadString("F0073")
            Me.ParaImpressora.Text = .LoadString("F0074")
            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")

        End With

        ' Removes every occurrence of the literal marker ///<-->/// from the caller's condition
        ' before it can be appended to a RecordSelectionFormula. This is done only here, so a
        ' value assigned to Condição after Load is appended exactly as given.
        Me.Condição = Me.Condição.Replace("///<-->///", "")
        Me.Descritivo = ""
        ' Gives OK the initial focus, so the keyboard can start a run with the default choices
        ' right away.
        Me.OK.Select()

    End Sub

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Setting DialogResult on a form shown with ShowDialog closes it and returns Cancel to the
    ''' caller, without printing anything.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Calls exactly one report method, chosen by the first checked option in the order Opção3,
    ''' Opção4, Opção5. If none is checked, nothing is printed, but the FecharRelatorios rule below
    ''' still applies.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click

        ' The wait cursor and the disabled OK button cover the whole synchronous run, which
        ' includes the modal viewer when ParaEcrã is checked, so repeated clicks cannot start
        ' another run meanwhile.
        Me.Cursor = Cursors.WaitCursor
        Me.OK.Enabled = False
        If Me.Opção3.Checked Then
            Me.ImprimirFichaPedido()
        ElseIf Me.Opção4.Checked Then
            Me.ImprimirOrcamentoPedidos()
        ElseIf Me.Opção5.Checked Then
            Me.ImprimirListagemPedidos()
        End If

        ' Restored once the report method returns. Each report method catches exceptions raised
        ' inside its Try block and shows them itself, so a run that failed there still reaches
        ' this line.
        Me.OK.Enabled = True
        Me.Cursor = Cursors.Default

        ' When the FecharRelatorios setting is on, the dialog closes itself after a run by
        ' returning Cancel to its caller. Otherwise it stays open so another report can be
        ' produced.
        If Me.Propriedades.FecharRelatorios Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If

    End Sub
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

    ''' <summary>
    ''' Shared handler for all three report options: any change of report type discards the text
    ''' typed for the previous type.
    ''' </summary>
    Private Sub Opção3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Opção3.CheckedChanged, Opção4.CheckedChanged, Opção5.CheckedChanged
        Me.Descritivo = ""
    End Sub

    ''' <summary>
    ''' Asks the user for the free text that the report methods print in res_textoimp.
    ''' </summary>
    Private Sub Texto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Texto.Click

        ' Stays empty when none of the three options is checked, which leaves the input box with
        ' no prompt.
        Dim Title As String = String.Empty

        If Me.Opção3.Checked Then
            Title = Me.Opção3.Text
        ElseIf Me.Opção4.Checked Then
            Title = Me.Opção4.Text
        ElseIf Me.Opção5.Checked Then
            Title = Me.Opção5.Text
        End If

        ' The checked option's caption goes into InputBox's first argument, which is the prompt,
        ' and the F0083 string is the window title. InputBox returns an empty string when
        ' cancelled, so cancelling also clears any text typed earlier.
        Me.Descritivo = InputBox(Title, Funções.LoadString("F0083"))

    End Sub

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Produces the PedManF report in order: record selection, sort, main-report formula labels,
    ''' then labels inside the subreports named OrcPrinHH, OrcPrinAA, OrcPrinOO and Ot, then output.
    ''' The form's own checkboxes decide both the selection and the output target.
    ''' </summary>
    Public Sub ImprimirFichaPedido()

        Dim rFiltroImp As String = String.Empty

        ' ImpRel is the viewer form. It is created even when only the printer is chosen and is
        ' disposed in Finally. ModRel is the report document handed to Main.CarregarRelatorio
        ' together with the template name.
        Dim ImpRel As New ImpRel
        Dim ModRel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim PedMan As New ObsaRen.PedidosManParam

        ' Template loading happens before the Try block below, so only failures after this call
        ' are caught and shown in the Erro dialog.
        Main.CarregarRelatorio("PedManF", ModRel)

        ' Everything below runs only when ModRel is still a document after loading. Otherwise the
        ' method returns with no output and no message.
        If Not IsNothing(ModRel) Then

            Try

                With ModRel

                    With .DataDefinition

                        ' Opção1 selects a single record: its Tag holds the NroPedTrb value
                        ' compared with {PTs.NroPedTrb}, and because the appended text starts with
                        ' AND, the template's formula must already hold a condition for it to
                        ' join. Opção2 appends the caller's Condição instead. With neither
                        ' checked, the template's own selection is used unchanged and rFiltroImp
                        ' stays empty.
                        If Opção1.Checked Then

                            .RecordSelectionFormula &= "AND {PTs.NroPedTrb} = '" & Opção1.Tag & "' "

                            ' Filter caption for a single record: the F1702 text, a space, then
                            ' Opção1's caption passed through FixString.
                            rFiltroImp = Funções.LoadImpString("F1702") + " " + Funções.FixString(Me.Opção1.Text)

                        ElseIf Opção2.Checked Then

                            .RecordSelectionFormula += Me.Condição

                            rFiltroImp = Funções.FixString(Me.Filtro)
                            ' The caption will sit inside a single-quoted Crystal string. Each CR
                            ' therefore closes the literal, concatenates Chr(10) and reopens it,
                            ' and each LF is dropped. For example, A followed by CR, LF and B
                            ' becomes A' + Chr(10) + 'B, which res_filtroimp later wraps as 'A' +
                            ' Chr(10) + 'B'. A bare LF with no CR produces no line break.
                            rFiltroImp = Replace(rFiltroImp, vbCr, "' + Chr(10) + '", 1, -1, CompareMethod.Binary)
                            rFiltroImp = Replace(rFiltroImp, vbLf, "", 1, -1, CompareMethod.Binary)

                        End If

                        ' Only the template's first sort field is changed, and only if one exists;
                        ' a template without sort fields ignores OrdImprimir entirely.
                        If .SortFields.Count >= 1 Then

                            ' Five Campo values sort on a formula field of the report instead of a
                            ' table column: Entidade uses entidade, Interventor uses interventor,
                            ' Estado uses estado, OTData uses otdata and DscPedTrb uses DscPT.
                            ' FormulaFields is cast to IEnumerable so LINQ can search it by Name.
                            ' When the template lacks that formula, res is Nothing and the
                            ' existing sort field is kept.
                            If Me.OrdImprimir.Campo = "Entidade" Then
                                Dim res = CType(.FormulaFields, IEnumerable).Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "entidade")
                                If Not res Is Nothing Then
                                    .SortFields.Item(0).Field = res
                                End If
                            ElseIf Me.OrdImprimir.Campo = "Interventor" Then
                                Dim res = CType(.FormulaFields, IEnumerable).Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "interventor")
                                If Not res Is Nothing Then
                                    .SortFields.Item(0).Field = res
                                End If
                            ElseIf Me.OrdImprimir.Campo = "Estado" Then
                                Dim res = CType(.FormulaFields, IEnumerable).Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "estado")
                                If Not res Is Nothing Then
                                    .SortFields.Item(0).Field = res
                                End If
                            ElseIf Me.OrdImprimir.Campo = "OTData" Then
                                Dim res = CType(.FormulaFields, IEnumerable).Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "otdata")
                                If Not res Is Nothing Then
                                    .SortFields.Item(0).Field = res
                                End If
                            ElseIf Me.OrdImprimir.Campo = "DscPedTrb" Then
                                Dim res = CType(.FormulaFields, IEnumerable).Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "DscPT")
                                If Not res Is Nothing Then
                                    .SortFields.Item(0).Field = res
                                End If
                            Else
                                ' Any other Campo is read as a column of table OrdImprimir.Tabela
                                ' in the report's Database. For example, Tabela PTs with Campo
                                ' NroPedTrb sorts by that column.
                                .SortFields.Item(0).Field = ModRel.Database.Tables(Me.OrdImprimir.Tabela).Fields(Me.OrdImprimir.Campo)
                            End If

                            ' The direction is applied in every branch, including when a formula
                            ' lookup above found nothing and the template's original sort field
                            ' was kept.
                            .SortFields.Item(0).SortDirection = Me.OrdImprimir.Ordem

                        End If

                    End With

                    ' PedMan now refers to the configuration object whose GrauUrgencia01 to 04 and
                    ' CodUtilizador01 to 02 values feed the formulas below.
                    PedMan = Me.Propriedades.PedidosManParam
                    ' Each formula field whose name appears in this chain gets a constant Crystal
                    ' string literal: the text is wrapped in single quotes, and many labels also
                    ' get a colon inside the quotes, so res_nroped becomes the F0966 text followed
                    ' by a colon. Formula names not listed keep the template's own text, and a
                    ' listed name that the template lacks is simply never matched.
                    For Each fieldObj As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In ModRel.DataDefinition.FormulaFields
                        If fieldObj.Name = "res_tit" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1703") + "'"
                        ElseIf fieldObj.Name = "ExiRodEmp" Then
                            fieldObj.Text = "'" + Funções.FixString(Me.Propriedades.NomeEmpresa) + "'"
                        ElseIf fieldObj.Name = "res_filtro" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf fieldObj.Name = "res_filtroimp" Then
                            ' rFiltroImp is not passed through FixString again. It already went
                            ' through FixString above and may contain the ' + Chr(10) + ' splices,
                            ' which have to stay active as formula syntax.
                            fieldObj.Text = "'" + rFiltroImp + "'"
                        ElseIf fieldObj.Name = "res_texto" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf fieldObj.Name = "res_textoimp" Then
                            ' Descritivo holds whatever was typed through the Texto button, or an
                            ' empty string, which prints an empty literal.
                            fieldObj.Text = "'" + Funções.FixString(Me.Descritivo) + "'"
                        ElseIf fieldObj.Name = "idioma" Then
                            fieldObj.Text = "'" + Funções.FixString(Me.Propriedades.Idioma) + "'"
                        ElseIf fieldObj.Name = "res_nroped" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0966") + ":'"
                        ElseIf fieldObj.Name = "res_dscped" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1663") + ":'"
                        ElseIf fieldObj.Name = "res_dataped" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1664") + ":'"
                        ElseIf fieldObj.Name = "res_grauurg" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0928") + ":'"
                        ElseIf fieldObj.Name = "res_emerg" Then
                            ' The four urgency labels come from PedidosManParam rather than from
                            ' string keys, so their wording follows the configuration.
                            fieldObj.Text = "'" + Funções.FixString(PedMan.GrauUrgencia01) + "'"
                        ElseIf fieldObj.Name = "res_urg" Then
                            fieldObj.Text = "'" + Funções.FixString(PedMan.GrauUrgencia02) + "'"
                        ElseIf fieldObj.Name = "res_normal" Then
                            fieldObj.Text = "'" + Funções.FixString(PedMan.GrauUrgencia03) + "'"
                        ElseIf fieldObj.Name = "res_conv" Then
                            fieldObj.Text = "'" + Funções.FixString(PedMan.GrauUrgencia04) + "'"
                        ElseIf fieldObj.Name = "res_estado" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0095") + ":'"
                        ElseIf fieldObj.Name = "res_pendente" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1668") + "'"
                        ElseIf fieldObj.Name = "res_orcamentado" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F2215") + "'"
                        ElseIf fieldObj.Name = "res_aprovado" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1669") + "'"
                        ElseIf fieldObj.Name = "res_rejeitado" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1670") + "'"
                        ElseIf fieldObj.Name = "res_atendimento" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1671") + "'"
                        ElseIf fieldObj.Name = "res_atendido" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1672") + "'"
                        ElseIf fieldObj.Name = "res_concluido" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1673") + "'"
                        ElseIf fieldObj.Name = "res_func" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0122") + ":'"
                        ElseIf fieldObj.Name = "aprovado" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F2467") + "'"

                        ElseIf fieldObj.Name = "aprsistema" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F3171") + "'"
                        ElseIf fieldObj.Name = "rejeitado" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F2468") + "'"
                        ElseIf fieldObj.Name = "res_comorc" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F2250") + "'"
                        ElseIf fieldObj.Name = "res_semorc" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F2251") + "'"

                        ElseIf fieldObj.Name = "res_usr01" Then
                            ' Configurable labels: when CodUtilizador01 is non-empty it is
                            ' printed, otherwise the F0711 text followed by a space and 01. For
                            ' example, an empty CodUtilizador01 prints the F0711 text, then 01 and
                            ' a colon, inside the quotes.
                            fieldObj.Text = "'" + If(PedMan.CodUtilizador01 <> "", Funções.FixString(PedMan.CodUtilizador01), Funções.LoadImpString("F0711") + " 01") + ":'"
                        ElseIf fieldObj.Name = "res_usr02" Then
                            fieldObj.Text = "'" + If(PedMan.CodUtilizador02 <> "", Funções.FixString(PedMan.CodUtilizador02), Funções.LoadImpString("F0711") + " 02") + ":'"

                        ElseIf fieldObj.Name = "res_descricao" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0137") + ":'"
                        ElseIf fieldObj.Name = "res_destino" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1704") + "'"
                        ElseIf fieldObj.Name = "res_funcao" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0273") + ":'"
                        ElseIf fieldObj.Name = "res_forncd" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0013") + ":'"
                        ElseIf fieldObj.Name = "res_objecto" Then
                            ' The label key depends on the product: AWW and AWWE use F0617, and
                            ' every other product uses F0051.
                            fieldObj.Text = "'" + Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) + ":'"
                        ElseIf fieldObj.Name = "res_sistema" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0528") + ":'"
                        ElseIf fieldObj.Name = "res_cencusto" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0141") + ":'"
                        ElseIf fieldObj.Name = "res_cliente" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0053") + ":'"
                        ElseIf fieldObj.Name = "res_diag" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1666") + "'"
                        ElseIf fieldObj.Name = "res_sintoma" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1632") + ":'"
                        ElseIf fieldObj.Name = "res_causa" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1624") + ":'"
                        ElseIf fieldObj.Name = "res_orgao" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1639") + ":'"
                        ElseIf fieldObj.Name = "res_tarefas" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0284") + ":'"
                        ElseIf fieldObj.Name = "res_total" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0100") + ":'"

                        ElseIf fieldObj.Name = "origem" Then
                            ' Receives a fixed literal rather than localized text, so its value is
                            ' the same word in every language.
                            fieldObj.Text = "'Principal'"

                        ElseIf fieldObj.Name = "res_ntk" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next

                    ' Subreports are matched by Name, and the Continue For after each handled name
                    ' skips the remaining name tests for that subreport. Names other than these
                    ' four are left as the template defines them. The three OrcPrin subreports get
                    ' a cost label (res_custo) as well as the price label.
                    For Each rptDoc As CrystalDecisions.CrystalReports.Engine.ReportDocument In .Subreports
                        If rptDoc.Name = "OrcPrinHH" Then
                            For Each fieldObj As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In rptDoc.DataDefinition.FormulaFields
                                If fieldObj.Name = "res_orch" Then
                                    ' The header joins two texts with a space, a dash and a space
                                    ' inside one literal. Both & and + are used, and with String
                                    ' operands both concatenate.
                                    fieldObj.Text = "'" + Funções.LoadImpString("F2216") & " - " & Funções.LoadImpString("F0044") + "'"
                                ElseIf fieldObj.Name = "res_funcao" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0273") + "'"
                                ElseIf fieldObj.Name = "res_rubrica" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0054") + "'"
                                ElseIf fieldObj.Name = "res_hh" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0286") + "'"
                                ElseIf fieldObj.Name = "res_custo" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0128") + "'"
                                ElseIf fieldObj.Name = "res_preco" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F2222") + "'"
                                ElseIf fieldObj.Name = "res_total" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0142") + ":'"
                                End If
                            Next
                            Continue For
                        End If

                        If rptDoc.Name = "OrcPrinAA" Then
                            For Each fieldObj As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In rptDoc.DataDefinition.FormulaFields
                                If fieldObj.Name = "res_orca" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F2216") & " - " & Funções.LoadImpString("F0431") + "'"
                                ElseIf fieldObj.Name = "res_artigo" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0045") + "'"
                                ElseIf fieldObj.Name = "res_rubrica" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0054") + "'"
                                ElseIf fieldObj.Name = "res_quant" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0117") + "'"
                                ElseIf fieldObj.Name = "res_custo" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0128") + "'"
                                ElseIf fieldObj.Name = "res_preco" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F2222") + "'"
                                ElseIf fieldObj.Name = "res_total" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0142") + ":'"
                                End If
                            Next
                            Continue For
                        End If

                        If rptDoc.Name = "OrcPrinOO" Then
                            For Each fieldObj As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In rptDoc.DataDefinition.FormulaFields
                                If fieldObj.Name = "res_orco" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F2216") & " - " & Funções.LoadImpString("F0674") + "'"
                                ElseIf fieldObj.Name = "res_cod" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0181") + "'"
                                ElseIf fieldObj.Name = "res_forneced" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0013") + "'"
                                ElseIf fieldObj.Name = "res_dsc" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0137") + "'"
                                ElseIf fieldObj.Name = "res_rubrica" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0054") + "'"
                                ElseIf fieldObj.Name = "res_custo" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0128") + "'"
                                ElseIf fieldObj.Name = "res_preco" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F2222") + "'"
                                ElseIf fieldObj.Name = "res_total" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0142") + ":'"
                                End If
                            Next
                            Continue For
                        End If

                        ' Ot is the last name tested, so no Continue For follows. Its labels,
                        ' unlike most main-report labels, have no colon.
                        If rptDoc.Name = "Ot" Then
                            For Each fieldObj As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In rptDoc.DataDefinition.FormulaFields
                                If fieldObj.Name = "res_ordtrab" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0432") + "'"
                                ElseIf fieldObj.Name = "res_ot" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0050") + "'"
                                ElseIf fieldObj.Name = "res_entidade" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0105") + "'"
                                ElseIf fieldObj.Name = "res_estado" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0095") + "'"
                                ElseIf fieldObj.Name = "res_programada" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0417") + "'"
                                ElseIf fieldObj.Name = "res_emcurso" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0418") + "'"
                                ElseIf fieldObj.Name = "res_terminada" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0419") + "'"
                                ElseIf fieldObj.Name = "res_naorealizada" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F2349") + "'"
                                ElseIf fieldObj.Name = "res_encerrada" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F2943") + "'"
                                ElseIf fieldObj.Name = "res_dataprog" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0945") + "'"
                                ElseIf fieldObj.Name = "res_datainicio" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0123") + "'"
                                ElseIf fieldObj.Name = "res_datafim" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0124") + "'"
                                End If
                            Next
                        End If
                    Next
                End With

                ' The two output choices are tested separately. ParaEcrã shows ModRel in the modal
                ' ImpRel viewer, titled with the same key as res_tit, and ParaImpressora passes it
                ' to Main.ImprimirRelatório. ShowDialog blocks until the viewer closes, so the
                ' cleanup in Finally never disposes a document while it is on screen.
                If Me.ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = ModRel
                        .Text = Funções.LoadString("F1703")
                        .ShowDialog()
                    End With
                End If

                If Me.ParaImpressora.Checked Then
                    Main.ImprimirRelatório(ModRel)
                End If

            Catch ex As Exception
                ' Any exception inside the Try block is shown with its message in a modal Erro
                ' dialog and is not rethrown, so OK_Click carries on normally.
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' ModRel is closed before it is disposed. ImpRel is disposed even when it was
                ' never shown. Both steps run after success and after the error dialog alike.
                If ModRel IsNot Nothing Then ModRel.Close() : ModRel.Dispose()
                ImpRel.Dispose()
            End Try

        End If

    End Sub
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Same sequence as ImprimirFichaPedido, but for the PedManL template. It has no subreport
    ''' step, its title key is F1705, and it fills a shorter set of main-report labels that mostly
    ''' lack trailing colons, plus res_entidade.
    ''' </summary>
    Public Sub ImprimirListagemPedidos()

        Dim rFiltroImp As String = String.Empty

        Dim ImpRel As New ImpRel
        Dim ModRel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim PedMan As New ObsaRen.PedidosManParam

        ' The template name here is PedManL; as in the other methods, this call sits before the
        ' Try block.
        Main.CarregarRelatorio("PedManL", ModRel)

        If Not IsNothing(ModRel) Then

            Try

                With ModRel

                    With .DataDefinition

                        ' Selection follows the same rules as in ImprimirFichaPedido: Opção1
                        ' restricts to the NroPedTrb value in its Tag, Opção2 appends Condição,
                        ' and with neither checked the template's selection is kept.
                        If Opção1.Checked Then

                            .RecordSelectionFormula &= "AND {PTs.NroPedTrb} = '" & Me.Opção1.Tag & "'"

                            rFiltroImp = Funções.LoadImpString("F1702") + " " + Funções.FixString(Me.Opção1.Text)

                        ElseIf Opção2.Checked Then

                            .RecordSelectionFormula += Me.Condição

                            rFiltroImp = Funções.FixString(Me.Filtro)
                            ' Same CR-to-Chr(10) rewrite as in the other methods, needed because
                            ' the caption ends up inside a single-quoted literal.
                            rFiltroImp = Replace(rFiltroImp, vbCr, "' + Chr(10) + '", 1, -1, CompareMethod.Binary)
                            rFiltroImp = Replace(rFiltroImp, vbLf, "", 1, -1, CompareMethod.Binary)

                        End If

                        ' The sort rewiring is identical in all three report methods, so a change
                        ' to the Campo mapping has to be repeated in each.
                        If .SortFields.Count >= 1 Then

                            If Me.OrdImprimir.Campo = "Entidade" Then
                                Dim res = CType(.FormulaFields, IEnumerable).Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "entidade")
                                If Not res Is Nothing Then
                                    .SortFields.Item(0).Field = res
                                End If
                            ElseIf Me.OrdImprimir.Campo = "Interventor" Then
                                Dim res = CType(.FormulaFields, IEnumerable).Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "interventor")
                                If Not res Is Nothing Then
                                    .SortFields.Item(0).Field = res
                                End If
                            ElseIf Me.OrdImprimir.Campo = "Estado" Then
                                Dim res = CType(.FormulaFields, IEnumerable).Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "estado")
                                If Not res Is Nothing Then
                                    .SortFields.Item(0).Field = res
                                End If
                            ElseIf Me.OrdImprimir.Campo = "OTData" Then
                                Dim res = CType(.FormulaFields, IEnumerable).Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "otdata")
                                If Not res Is Nothing Then
                                    .SortFields.Item(0).Field = res
                                End If
                            ElseIf Me.OrdImprimir.Campo = "DscPedTrb" Then
                                Dim res = CType(.FormulaFields, IEnumerable).Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "DscPT")
                                If Not res Is Nothing Then
                                    .SortFields.Item(0).Field = res
                                End If
                            Else
                                ' The fallback reads a database column by the caller's Tabela and
                                ' Campo names, the same as in the other two methods.
                                .SortFields.Item(0).Field = ModRel.Database.Tables(Me.OrdImprimir.Tabela).Fields(Me.OrdImprimir.Campo)
                            End If

                            .SortFields.Item(0).SortDirection = Me.OrdImprimir.Ordem

                        End If

                    End With

                    PedMan = Me.Propriedades.PedidosManParam
                    ' Main labels for this template. res_nroped uses F0925 here instead of the
                    ' F0966 used by the other two reports, and column-style labels such as
                    ' res_func, res_dataped and res_estado are printed without a colon.
                    For Each fieldObj As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In ModRel.DataDefinition.FormulaFields
                        If fieldObj.Name = "res_tit" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1705") + "'"
                        ElseIf fieldObj.Name = "ExiRodEmp" Then
                            fieldObj.Text = "'" + Funções.FixString(Me.Propriedades.NomeEmpresa) + "'"
                        ElseIf fieldObj.Name = "res_filtro" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf fieldObj.Name = "res_filtroimp" Then
                            ' Carries the filter caption built above, which may contain Chr(10)
                            ' splices.
                            fieldObj.Text = "'" + rFiltroImp + "'"
                        ElseIf fieldObj.Name = "res_texto" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf fieldObj.Name = "res_textoimp" Then
                            fieldObj.Text = "'" + Funções.FixString(Me.Descritivo) + "'"
                        ElseIf fieldObj.Name = "idioma" Then
                            fieldObj.Text = "'" + Funções.FixString(Me.Propriedades.Idioma) + "'"
                        ElseIf fieldObj.Name = "res_nroped" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0925") + "'"
                        ElseIf fieldObj.Name = "res_func" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0122") + "'"
                        ElseIf fieldObj.Name = "res_entidade" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0105") + "'"
                        ElseIf fieldObj.Name = "res_dataped" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1664") + "'"
                        ElseIf fieldObj.Name = "res_grauurg" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0928") + "'"
                        ElseIf fieldObj.Name = "res_emerg" Then
                            fieldObj.Text = "'" + Funções.FixString(PedMan.GrauUrgencia01) + "'"
                        ElseIf fieldObj.Name = "res_urg" Then
                            fieldObj.Text = "'" + Funções.FixString(PedMan.GrauUrgencia02) + "'"
                        ElseIf fieldObj.Name = "res_normal" Then
                            fieldObj.Text = "'" + Funções.FixString(PedMan.GrauUrgencia03) + "'"
                        ElseIf fieldObj.Name = "res_conv" Then
                            fieldObj.Text = "'" + Funções.FixString(PedMan.GrauUrgencia04) + "'"
                        ElseIf fieldObj.Name = "res_estado" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0095") + "'"
                        ElseIf fieldObj.Name = "res_pendente" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1668") + "'"
                        ElseIf fieldObj.Name = "res_orcamentado" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F2215") + "'"
                        ElseIf fieldObj.Name = "res_aprovado" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1669") + "'"
                        ElseIf fieldObj.Name = "res_rejeitado" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1670") + "'"
                        ElseIf fieldObj.Name = "res_atendimento" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1671") + "'"
                        ElseIf fieldObj.Name = "res_atendido" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1672") + "'"
                        ElseIf fieldObj.Name = "res_concluido" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1673") + "'"

                        ElseIf fieldObj.Name = "res_ntk" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next

                End With

                ' The viewer title uses F1705, the same key as res_tit for this template.
                If Me.ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = ModRel
                        .Text = Funções.LoadString("F1705")
                        .ShowDialog()
                    End With
                End If

                If Me.ParaImpressora.Checked Then
                    Main.ImprimirRelatório(ModRel)
                End If

            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If ModRel IsNot Nothing Then ModRel.Close() : ModRel.Dispose()
                ImpRel.Dispose()
            End Try

        End If

    End Sub
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Produces the PedManO report. Selection and sort follow the other two methods. The main
    ''' labels are close to ImprimirFichaPedido's set but omit its description, destination,
    ''' diagnosis and related labels. The method then fills labels for the subreports OrcCliHH,
    ''' OrcCliAA and OrcCliOO.
    ''' </summary>
    Public Sub ImprimirOrcamentoPedidos()

        Dim rFiltroImp As String = String.Empty

        Dim ImpRel As New ImpRel
        Dim ModRel As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim PedMan As New ObsaRen.PedidosManParam

        ' The template name here is PedManO, and the same rule applies: nothing happens below
        ' unless ModRel remains a document.
        Main.CarregarRelatorio("PedManO", ModRel)

        If Not IsNothing(ModRel) Then

            Try

                With ModRel

                    With .DataDefinition

                        If Opção1.Checked Then

                            ' Restricts the report to the single NroPedTrb value held in
                            ' Opção1.Tag, joined with AND to the template's existing formula.
                            .RecordSelectionFormula &= "AND {PTs.NroPedTrb} = '" & Opção1.Tag & "' "

                            rFiltroImp = Funções.LoadImpString("F1702") + " " + Funções.FixString(Me.Opção1.Text)

                        ElseIf Opção2.Checked Then

                            .RecordSelectionFormula += Me.Condição

                            rFiltroImp = Funções.FixString(Me.Filtro)
                            rFiltroImp = Replace(rFiltroImp, vbCr, "' + Chr(10) + '", 1, -1, CompareMethod.Binary)
                            rFiltroImp = Replace(rFiltroImp, vbLf, "", 1, -1, CompareMethod.Binary)

                        End If

                        ' Only the first sort field is replaced, with the same formula-name
                        ' mapping as in the other methods.
                        If .SortFields.Count >= 1 Then

                            If Me.OrdImprimir.Campo = "Entidade" Then
                                Dim res = CType(.FormulaFields, IEnumerable).Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "entidade")
                                If Not res Is Nothing Then
                                    .SortFields.Item(0).Field = res
                                End If
                            ElseIf Me.OrdImprimir.Campo = "Interventor" Then
                                Dim res = CType(.FormulaFields, IEnumerable).Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "interventor")
                                If Not res Is Nothing Then
                                    .SortFields.Item(0).Field = res
                                End If
                            ElseIf Me.OrdImprimir.Campo = "Estado" Then
                                Dim res = CType(.FormulaFields, IEnumerable).Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "estado")
                                If Not res Is Nothing Then
                                    .SortFields.Item(0).Field = res
                                End If
                            ElseIf Me.OrdImprimir.Campo = "OTData" Then
                                Dim res = CType(.FormulaFields, IEnumerable).Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "otdata")
                                If Not res Is Nothing Then
                                    .SortFields.Item(0).Field = res
                                End If
                            ElseIf Me.OrdImprimir.Campo = "DscPedTrb" Then
                                Dim res = CType(.FormulaFields, IEnumerable).Cast(Of CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition).FirstOrDefault(Function(X) X.Name = "DscPT")
                                If Not res Is Nothing Then
                                    .SortFields.Item(0).Field = res
                                End If
                            Else
                                .SortFields.Item(0).Field = ModRel.Database.Tables(Me.OrdImprimir.Tabela).Fields(Me.OrdImprimir.Campo)
                            End If

                            ' The direction from OrdImprimir.Ordem applies even when no matching
                            ' formula was found.
                            .SortFields.Item(0).SortDirection = Me.OrdImprimir.Ordem


                        End If

                    End With

                    ' Main-report labels for this template. res_tit uses F2262, and most label
                    ' texts end with a colon inside the quotes.
                    PedMan = Me.Propriedades.PedidosManParam
                    For Each fieldObj As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In ModRel.DataDefinition.FormulaFields
                        If fieldObj.Name = "res_tit" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F2262") + "'"
                        ElseIf fieldObj.Name = "ExiRodEmp" Then
                            fieldObj.Text = "'" + Funções.FixString(Me.Propriedades.NomeEmpresa) + "'"
                        ElseIf fieldObj.Name = "res_filtro" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0085") + "'"
                        ElseIf fieldObj.Name = "res_filtroimp" Then
                            fieldObj.Text = "'" + rFiltroImp + "'"
                        ElseIf fieldObj.Name = "res_texto" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0083") + ":'"
                        ElseIf fieldObj.Name = "res_textoimp" Then
                            fieldObj.Text = "'" + Funções.FixString(Me.Descritivo) + "'"
                        ElseIf fieldObj.Name = "idioma" Then
                            fieldObj.Text = "'" + Funções.FixString(Me.Propriedades.Idioma) + "'"
                        ElseIf fieldObj.Name = "res_nroped" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0966") + ":'"
                        ElseIf fieldObj.Name = "res_dscped" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1663") + ":'"
                        ElseIf fieldObj.Name = "res_dataped" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1664") + ":'"
                        ElseIf fieldObj.Name = "res_grauurg" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0928") + ":'"
                        ElseIf fieldObj.Name = "res_emerg" Then
                            fieldObj.Text = "'" + Funções.FixString(PedMan.GrauUrgencia01) + "'"
                        ElseIf fieldObj.Name = "res_urg" Then
                            fieldObj.Text = "'" + Funções.FixString(PedMan.GrauUrgencia02) + "'"
                        ElseIf fieldObj.Name = "res_normal" Then
                            fieldObj.Text = "'" + Funções.FixString(PedMan.GrauUrgencia03) + "'"
                        ElseIf fieldObj.Name = "res_conv" Then
                            fieldObj.Text = "'" + Funções.FixString(PedMan.GrauUrgencia04) + "'"
                        ElseIf fieldObj.Name = "res_estado" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0095") + ":'"
                        ElseIf fieldObj.Name = "res_pendente" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1668") + "'"
                        ElseIf fieldObj.Name = "res_orcamentado" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F2215") + "'"
                        ElseIf fieldObj.Name = "res_aprovado" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1669") + "'"
                        ElseIf fieldObj.Name = "res_rejeitado" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1670") + "'"
                        ElseIf fieldObj.Name = "res_atendimento" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1671") + "'"
                        ElseIf fieldObj.Name = "res_atendido" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1672") + "'"
                        ElseIf fieldObj.Name = "res_concluido" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F1673") + "'"
                        ElseIf fieldObj.Name = "res_func" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0122") + ":'"
                        ElseIf fieldObj.Name = "aprovado" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F2467") + "'"

                        ElseIf fieldObj.Name = "aprsistema" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F3171") + "'"
                        ElseIf fieldObj.Name = "rejeitado" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F2468") + "'"
                        ElseIf fieldObj.Name = "res_comorc" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F2250") + "'"
                        ElseIf fieldObj.Name = "res_semorc" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F2251") + "'"

                        ElseIf fieldObj.Name = "res_usr01" Then
                            ' Same fallback as in the sheet report: CodUtilizador02 if it is set,
                            ' otherwise the F0711 text followed by a space and 02.
                            fieldObj.Text = "'" + If(PedMan.CodUtilizador01 <> "", Funções.FixString(PedMan.CodUtilizador01), Funções.LoadImpString("F0711") + " 01") + ":'"
                        ElseIf fieldObj.Name = "res_usr02" Then
                            fieldObj.Text = "'" + If(PedMan.CodUtilizador02 <> "", Funções.FixString(PedMan.CodUtilizador02), Funções.LoadImpString("F0711") + " 02") + ":'"

                        ElseIf fieldObj.Name = "res_tarefas" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0284") + ":'"
                        ElseIf fieldObj.Name = "res_total" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0100") + ":'"

                        ElseIf fieldObj.Name = "res_ntk" Then
                            fieldObj.Text = "'" + Funções.LoadImpString("F0020") + "'"
                        End If
                    Next

                    ' The OrcCli subreports get no res_custo label, unlike the OrcPrin subreports
                    ' of the sheet report; only the header, column, price and total labels are
                    ' filled. Continue For again skips the remaining name tests once one matches.
                    For Each rptDoc As CrystalDecisions.CrystalReports.Engine.ReportDocument In .Subreports
                        If rptDoc.Name = "OrcCliHH" Then
                            For Each fieldObj As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In rptDoc.DataDefinition.FormulaFields
                                If fieldObj.Name = "res_orch" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F2216") & " - " & Funções.LoadImpString("F0044") + "'"
                                ElseIf fieldObj.Name = "res_funcao" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0273") + "'"
                                ElseIf fieldObj.Name = "res_rubrica" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0054") + "'"
                                ElseIf fieldObj.Name = "res_hh" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0286") + "'"
                                ElseIf fieldObj.Name = "res_preco" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F2222") + "'"
                                ElseIf fieldObj.Name = "res_total" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0142") + ":'"
                                End If
                            Next
                            Continue For
                        End If

                        If rptDoc.Name = "OrcCliAA" Then
                            For Each fieldObj As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In rptDoc.DataDefinition.FormulaFields
                                If fieldObj.Name = "res_orca" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F2216") & " - " & Funções.LoadImpString("F0431") + "'"
                                ElseIf fieldObj.Name = "res_artigo" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0045") + "'"
                                ElseIf fieldObj.Name = "res_rubrica" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0054") + "'"
                                ElseIf fieldObj.Name = "res_quant" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0117") + "'"
                                ElseIf fieldObj.Name = "res_preco" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F2222") + "'"
                                ElseIf fieldObj.Name = "res_total" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0142") + ":'"
                                End If
                            Next
                            Continue For
                        End If

                        ' Last name tested, so no Continue For follows. Any other subreport keeps
                        ' the template's texts.
                        If rptDoc.Name = "OrcCliOO" Then
                            For Each fieldObj As CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition In rptDoc.DataDefinition.FormulaFields
                                If fieldObj.Name = "res_orco" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F2216") & " - " & Funções.LoadImpString("F0674") + "'"
                                ElseIf fieldObj.Name = "res_cod" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0181") + "'"
                                ElseIf fieldObj.Name = "res_forneced" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0013") + "'"
                                ElseIf fieldObj.Name = "res_dsc" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0137") + "'"
                                ElseIf fieldObj.Name = "res_rubrica" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0054") + "'"
                                ElseIf fieldObj.Name = "res_preco" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F2222") + "'"
                                ElseIf fieldObj.Name = "res_total" Then
                                    fieldObj.Text = "'" + Funções.LoadImpString("F0142") + ":'"
                                End If
                            Next
                        End If
                    Next

                End With

                ' The viewer title uses F2262, the same key as res_tit for this template.
                If Me.ParaEcrã.Checked Then
                    With ImpRel
                        .CRViewer.ReportSource = ModRel
                        .Text = Funções.LoadString("F2262")
                        .ShowDialog()
                    End With
                End If

                If Me.ParaImpressora.Checked Then
                    Main.ImprimirRelatório(ModRel)
                End If

            Catch ex As Exception
                ' The error is shown in a modal dialog and not rethrown, so OK_Click still
                ' re-enables its button.
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Cleanup runs after output or after the error dialog, disposing both the report
                ' document and the viewer form.
                If ModRel IsNot Nothing Then ModRel.Close() : ModRel.Dispose()
                ImpRel.Dispose()
            End Try

        End If

    End Sub
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths


End Class
