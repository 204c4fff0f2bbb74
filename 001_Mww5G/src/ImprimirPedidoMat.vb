' Drives a modal print dialog over three Crystal Reports templates: PedMatF, a single sheet;
' PedMatL, a listing; and PedMatA, a listing with an added item level. The caller sets Tag to
' "Pedidos" or "Artigos" and fills the public condition, filter and sort fields. Load then
' relabels the controls and rearranges the layout for that Tag, and OK_Click dispatches to one of
' three report routines. Each routine loads its template into a ReportDocument, appends the chosen
' record selection, rewires the first sort field, writes localized single-quoted strings into
' named label formulas, then previews and/or prints the report. Descritivo is state shared across
' the routines: the Texto button fills it, changing the report option clears it, and every report
' prints it.
Imports Microsoft.VisualBasic
Imports System.Linq

Imports CrystalDecisions.CrystalReports.Engine


''' <summary>
''' Callers must set Tag, Condicao, CondicaoUtilizador, Filtro and OrdImprimir before the form
''' loads. Load reads Tag and cleans Condicao only once, and the print routines read the rest each
''' time OK is pressed.
''' </summary>
Public Class ImprimirPedidoMat
    ''' <summary>
    ''' Helper instances owned by this form. Load copies Principal.Produto into both of them before
    ''' any caption text is looked up through LoadString.
    ''' </summary>
    Private ReadOnly Funções As New ObsaRen.Functions
    Private ReadOnly Propriedades As New ObsaRen.Properties

    ''' <summary>
    ''' Free text typed through the Texto button and printed in the res_textoimp formula of every
    ''' report. It is reset to empty on load and whenever either report option changes, so it never
    ''' carries over from one report type to the next.
    ''' </summary>
    Private Descritivo As String = String.Empty
    ''' <summary>
    ''' Record selection fragment appended verbatim to the template's formula when Opcao2 is
    ''' checked. Nothing is inserted between the two, so the fragment has to start with its own
    ''' operator and spacing. Load removes every ///&lt;--&gt;/// marker from it before use.
    ''' </summary>
    Public Condicao As String = String.Empty
    ''' <summary>
    ''' Second selection fragment, appended directly after Condicao; only the item listing routine
    ''' reads it.
    ''' </summary>
    Public CondicaoUtilizador As String = String.Empty

    ''' <summary>
    ''' Readable description of the active filter, printed in res_filtroimp when Opcao2 is checked.
    ''' Its carriage returns are converted into formula line breaks before printing.
    ''' </summary>
    Public Filtro As String
    ''' <summary>
    ''' Sort request: Campo and Tabela name the column to sort on, and Ordem is copied as the
    ''' direction of the template's first sort field.
    ''' </summary>
    Public OrdImprimir As ObsaRen.Functions.OrdemImp

    ''' <summary>
    ''' Captions come from resource keys through LoadString. The layout then depends on Tag, and a
    ''' Tag other than the two handled values leaves the designer layout and option states
    ''' untouched.
    ''' </summary>
    Private Sub ImprimirPedidoMat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Coloca a linguagem selecionada
        Funções.Produto = Principal.Produto

        Propriedades.Produto = Principal.Produto

        Me.Text = Funções.LoadString("F3253") 'Pedidos/Requisições
        Me.GBRelatorio.Text = Funções.LoadString("F0070")
        Me.Opcao3.Text = Funções.LoadString("F0078")
        Me.Opcao4.Text = Funções.LoadString("F0227") 'Listagem
        Me.Texto.Text = Funções.LoadString("F0071")
        Me.GBListagem.Text = Funções.LoadString("F0072")
        Me.ParaEcra.Text = Funções.LoadString("F0073")
        Me.ParaImpressora.Text = Funções.LoadString("F0074")
        Me.OK.Text = Funções.LoadString("F0075")
        Me.Cancelar.Text = Funções.LoadString("F0076")

        'Inicializações
        Condicao = Condicao.Replace("///<-->///", "")

        ' The item listing offers no single sheet. The check moves to Opcao4 before Opcao3 is
        ' hidden; otherwise OK_Click would still find Opcao3 checked and print the sheet from an
        ' option the user cannot see.
        If Me.Tag = "Artigos" Then
            If Me.Opcao3.Checked Then
                Me.Opcao4.Checked = True
            End If
            Me.Opcao3.Visible = False

            '********************************************************
            ' *** Opção 4
            '********************************************************
            Me.Opcao4.Location = New Point(18, 20)

            ' Opcao4 takes Opcao3's former row, so the group box shrinks from 72 to 52 pixels and
            ' every control below moves up by the same 20: GBListagem from 174 to 154, Texto, OK
            ' and Cancelar from 252 to 232, and the form height from 325 to 305.
            Me.GBRelatorio.Size = New Size(Me.GBRelatorio.Width, 52)
            Me.GBListagem.Location = New Point(10, 154)
            Me.Texto.Location = New Point(10, 232)
            Me.OK.Location = New Point(254, 232)
            Me.Cancelar.Location = New Point(335, 232)
            Me.Size = New Size(Me.Width, 305)
        ElseIf Me.Tag = "Pedidos" Then
            ' Sets Opcao3 visible and uses the taller sizes explicitly, so the full layout results
            ' whatever state the controls were in beforehand.
            Me.Opcao3.Visible = True

            '********************************************************
            ' *** Opção 4
            '********************************************************
            Me.Opcao4.Location = New Point(18, 40)

            Me.GBRelatorio.Size = New Size(Me.GBRelatorio.Width, 72)
            Me.GBListagem.Location = New Point(10, 174)
            Me.Texto.Location = New Point(10, 252)
            Me.OK.Location = New Point(254, 252)
            Me.Cancelar.Location = New Point(335, 252)
            Me.Size = New Size(Me.Width, 325)
        End If


        ' Starts every showing of the form with no free text, so the report prints an empty
        ' literal for res_textoimp unless Texto is used.
        Descritivo = ""

        ' Focus goes to OK so the dialog can be confirmed at once.
        OK.Select()
    End Sub

    '********************************************************
    ' *** Botão 'Cancelar'
    '********************************************************
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        'Publics
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    '********************************************************
    ' *** Botão 'OK'
    '********************************************************
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        'Inicializações
        Me.Cursor = Cursors.WaitCursor
        ' OK stays disabled and the wait cursor shows while the chosen routine runs, which blocks
        ' a second click from starting another report. Both are restored once the routine returns.
        OK.Enabled = False

        ' Opcao3 always means the single sheet, while Opcao4 means a listing whose template
        ' depends on Tag. If neither option is checked, or Tag matches neither value, nothing is
        ' printed, but the button and cursor are still restored.
        If Me.Opcao3.Checked Then
            '*** Fare o que foi escollido...
            ImprimirFichaPedido()
        ElseIf Me.Opcao4.Checked Then
            If Me.Tag = "Pedidos" Then
                '*** Fare o que foi escollido...
                ImprimirListagemPedidos()
            ElseIf Me.Tag = "Artigos" Then
                '*** Fare o que foi escollido...
                ImprimirListagemPedidosArtigos()
            End If
        End If

        OK.Enabled = True
        Me.Cursor = Cursors.Default

        ' When FecharRelatorios is set, the dialog closes after one report by returning Cancel.
        ' Otherwise it stays open, so another report can be produced with the same condition and
        ' sort settings.
        If Propriedades.FecharRelatorios Then
            'Publics
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Handles both options, so any change of report type discards the text typed for the previous
    ''' one.
    ''' </summary>
    Private Sub Opcao3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opcao3.CheckedChanged, Opcao4.CheckedChanged
        'Inicializações
        Descritivo = ""
    End Sub

    Private Sub Texto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Texto.Click
        Dim RelDesc As String = String.Empty

        ' The prompt is the caption of the selected option. If neither option is checked, the
        ' prompt stays empty.
        If Me.Opcao3.Checked Then
            RelDesc = Me.Opcao3.Text
        ElseIf Me.Opcao4.Checked Then
            RelDesc = Me.Opcao4.Text
        End If

        ' InputBox returns an empty string when cancelled, so cancelling replaces any earlier text
        ' with nothing.
        Descritivo = InputBox(RelDesc, Funções.LoadString("F0083"))
    End Sub

    '********************************************************
    ' *** Imprimir Ficha de Pedidos
    '********************************************************
    Public Sub ImprimirFichaPedido()
        'Inicializacao das variaveis
        Dim ReportText As String = String.Empty
        ' The preview window and the report document are created up front and disposed at the end
        ' of the routine, whether or not they were used.
        Dim ImpressoraRelatório As New ImpRel()
        Dim CR As New ReportDocument()
        Dim RptField As FormulaFieldDefinition
        Dim RelSubReport As ReportDocument
        Dim RptSubField As FormulaFieldDefinition

        '******************************
        ' *** Carrega o relatório
        '******************************
        Main.CarregarRelatorio("PedMatF", CR)

        '******************************
        ' *** Coloca o Relatório de declarações preenchido na Pré-Visualização
        '******************************
        If CR IsNot Nothing Then
            ' The template load happens before this Try, so only errors while filling, previewing
            ' or printing are caught here. They are shown in an ObsaRen.Erro dialog with the
            ' exception message, and the routine then goes on to the cleanup.
            Try
                '*******************************************************************
                '*** Formulas do Report
                '*******************************************************************
                With CR
                    '*******************************************************************
                    '*** Condição Seleccionada
                    '*******************************************************************
                    If Me.Opcao1.Checked Then
                        ' Appends a match of Req_saida.UltReqInt against Opcao1.Tag after whatever
                        ' selection the template already holds. The Tag value is inserted as plain
                        ' formula text.
                        .RecordSelectionFormula &= ("AND {Req_saida.UltReqInt} = " & Me.Opcao1.Tag)
                        'Descrição da Condição Seleccionada
                        ReportText = Funções.LoadImpString("F3197") & " " & Funções.FixString(Me.Opcao1.Text)
                    ElseIf Me.Opcao2.Checked Then
                        ' Condicao is appended verbatim, so the formula is valid only if Condicao
                        ' supplies its own connector.
                        .RecordSelectionFormula += Condicao

                        'Descrição do filtro seleccionado
                        ReportText = Funções.FixString(Filtro)
                        ' Turns each line break of the filter text into a formula line break. The
                        ' carriage return becomes the literal text ' + Chr(10) + ', and then the
                        ' real line feed characters are removed. This leaves the inserted text
                        ' untouched because it only spells Chr(10). Example: A CR LF B becomes A'
                        ' + Chr(10) + 'B, which the surrounding quotes later turn into the formula
                        ' 'A' + Chr(10) + 'B'.
                        ReportText = Replace(ReportText, Chr(13), "' + Chr(10) + '")
                        ReportText = Replace(ReportText, Chr(10), "")
                    End If

                    '*******************************************************************
                    '*** Ordem do Report
                    '*******************************************************************
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' Only the template's first sort field is changed, and only when the
                        ' template has one. Entidade and Estado map to the formula fields entidade
                        ' and estado, but only when FirstOrDefault finds those formulas, so the
                        ' name lookup runs only for formulas that exist. Any other Campo, or
                        ' either of those two without its formula, is resolved as a database
                        ' column through Tabela and Campo.
                        If OrdImprimir.Campo = "Entidade" AndAlso (.DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition).FirstOrDefault(Function(X As FormulaFieldDefinition) X.Name = "entidade") IsNot Nothing) Then
                            .DataDefinition.SortFields(0).Field = .DataDefinition.FormulaFields("entidade")
                        ElseIf OrdImprimir.Campo = "Estado" AndAlso (.DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition).FirstOrDefault(Function(X As FormulaFieldDefinition) X.Name = "estado") IsNot Nothing) Then
                            .DataDefinition.SortFields(0).Field = .DataDefinition.FormulaFields("estado")
                        Else
                            .DataDefinition.SortFields(0).Field = CR.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                        End If
                        ' Ordem is assigned directly as the SortDirection, whichever field was
                        ' chosen above.
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    '*******************************************************************
                    '*** Títulos gerais do relatório
                    '*******************************************************************
                    For Each RptField In .DataDefinition.FormulaFields

                        ' Each formula recognised by name gets its text replaced with a
                        ' single-quoted string literal, so the template prints the localized text.
                        ' Formulas with other names keep their designed text, and names the
                        ' template lacks are simply never matched.
                        If RptField.Name = "res_tit" Then
                            RptField.Text = "'" & Funções.LoadImpString("F3261") & "'"
                        ElseIf RptField.Name = "ExiRodEmp" Then
                            RptField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf RptField.Name = "res_filtro" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf RptField.Name = "res_filtroimp" Then
                            ' ReportText is wrapped as it stands, with no second FixString,
                            ' because its quote-and-Chr(10) sequences must reach the formula
                            ' intact to split the filter into lines.
                            RptField.Text = "'" & ReportText & "'"
                        ElseIf RptField.Name = "res_texto" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf RptField.Name = "res_textoimp" Then
                            ' An empty Descritivo yields the empty literal '' rather than leaving
                            ' the formula's designed text.
                            RptField.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf RptField.Name = "idioma" Then
                            RptField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                        ElseIf RptField.Name = "res_dataped" Then
                            RptField.Text = "'" & Funções.LoadImpString("F3183") & ":'"
                        ElseIf RptField.Name = "res_estado" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0095") & ":'"
                        ElseIf RptField.Name = "res_pendente" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1668") & "'"
                        ElseIf RptField.Name = "res_aprovado" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1669") & "'"
                        ElseIf RptField.Name = "res_rejeitado" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1670") & "'"
                        ElseIf RptField.Name = "res_atendimento" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1671") & "'"
                        ElseIf RptField.Name = "res_atendido" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1672") & "'"
                        ElseIf RptField.Name = "res_concluido" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1673") & "'"
                        ElseIf RptField.Name = "res_datacon" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1711") & ":'"
                        ElseIf RptField.Name = "res_func" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0122") & ":'"
                        ElseIf RptField.Name = "aprovado" Then
                            RptField.Text = "'" & Funções.LoadImpString("F2467") & "'"
                        ElseIf RptField.Name = "aprsistema" Then
                            RptField.Text = "'" & Funções.LoadImpString("F3171") & "'"
                        ElseIf RptField.Name = "rejeitado" Then
                            RptField.Text = "'" & Funções.LoadImpString("F2468") & "'"


                        ElseIf RptField.Name = "res_destino" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1704") & "'"
                        ElseIf RptField.Name = "res_armazem" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1943") & ":'"
                        ElseIf RptField.Name = "res_ot" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0050") & ":'"
                        ElseIf RptField.Name = "res_objecto" Then
                            ' The object label depends on the product: AWW and AWWE use one
                            ' resource key, and every other product uses the other.
                            RptField.Text = "'" & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & ":'"
                        ElseIf RptField.Name = "res_cencusto" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0141") & ":'"

                        ElseIf RptField.Name = "res_cliente" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0053") & ":'"
                        ElseIf RptField.Name = "res_rubrica" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0054") & ":'"
                        ElseIf RptField.Name = "res_ntk" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                    '*******************************************************************
                    '*** Subreports
                    '*******************************************************************
                    For Each RelSubReport In .Subreports
                        ' Only the subreport named Artigos gets its labels filled. Any other
                        ' subreport keeps its designed formulas, and its own res_estado is set
                        ' separately from the main report's.
                        If RelSubReport.Name = "Artigos" Then
                            For Each RptSubField In RelSubReport.DataDefinition.FormulaFields

                                If RptSubField.Name = "res_artigo" Then
                                    RptSubField.Text = "'" & Funções.LoadImpString("F0431") & "'"
                                ElseIf RptSubField.Name = "res_item" Then
                                    RptSubField.Text = "'" & Funções.LoadImpString("F0102") & "'"
                                ElseIf RptSubField.Name = "res_art" Then
                                    RptSubField.Text = "'" & Funções.LoadImpString("F0045") & "'"
                                ElseIf RptSubField.Name = "res_nreg" Then
                                    RptSubField.Text = "'" & Funções.LoadImpString("F3201") & "'"
                                ElseIf RptSubField.Name = "res_qtdreq" Then
                                    RptSubField.Text = "'" & Funções.LoadImpString("F3179") & "'"
                                ElseIf RptSubField.Name = "res_qtdfor" Then
                                    RptSubField.Text = "'" & Funções.LoadImpString("F3180") & "'"
                                ElseIf RptSubField.Name = "res_und" Then
                                    RptSubField.Text = "'" & Funções.LoadImpString("F0166") & "'"
                                ElseIf RptSubField.Name = "res_grauurg" Then
                                    RptSubField.Text = "'" & Funções.LoadImpString("F0928") & "'"
                                ElseIf RptSubField.Name = "res_emerg" Then
                                    RptSubField.Text = "'" & Funções.LoadImpString("F1651") & "'"
                                ElseIf RptSubField.Name = "res_urg" Then
                                    RptSubField.Text = "'" & Funções.LoadImpString("F1652") & "'"
                                ElseIf RptSubField.Name = "res_normal" Then
                                    RptSubField.Text = "'" & Funções.LoadImpString("F1653") & "'"
                                ElseIf RptSubField.Name = "res_conv" Then
                                    RptSubField.Text = "'" & Funções.LoadImpString("F1667") & "'"
                                ElseIf RptSubField.Name = "res_estado" Then
                                    RptSubField.Text = "'" & Funções.LoadImpString("F0095") & "'"
                                ElseIf RptSubField.Name = "res_totrec" Then
                                    RptSubField.Text = "'" & Funções.LoadImpString("F3204") & "'"
                                ElseIf RptSubField.Name = "res_parrec" Then
                                    RptSubField.Text = "'" & Funções.LoadImpString("F3203") & "'"
                                ElseIf RptSubField.Name = "res_porrec" Then
                                    RptSubField.Text = "'" & Funções.LoadImpString("F3202") & "'"
                                End If

                            Next
                        End If
                    Next
                End With

                '*******************************************************************
                '*** Mostrar resultado
                '*******************************************************************
                If ParaEcra.Checked Then
                    ' Preview and printing are tested separately. If both are checked, the report
                    ' is previewed first and printed only after the preview window closes, since
                    ' ShowDialog blocks until then.
                    ImpressoraRelatório.CRViewer.ReportSource = CR
                    ' The window caption uses LoadString with the same key that LoadImpString
                    ' supplied for res_tit.
                    ImpressoraRelatório.Text = Funções.LoadString("F3261")
                    ImpressoraRelatório.ShowDialog()
                End If

                If ParaImpressora.Checked Then
                    ' The already-filled document goes to Main.ImprimirRelatório, so the printout
                    ' carries the same selection, sort and labels as the preview.
                    Main.ImprimirRelatório(CR)
                End If

            Catch ex As Exception
                ' The error dialog takes the current product from Principal, like the helpers set
                ' up in Load.
                Dim ErroServidor As New ObsaRen.Erro() With {.Produto = Principal.Produto}
                ErroServidor.CodErro.Text = ex.Message
                ErroServidor.ShowDialog()
            End Try
        End If

        ' Cleanup runs on every path that reaches here, including after a caught error. CR is
        ' closed before it is disposed, and the Nothing check mirrors the one made before filling.
        ImpressoraRelatório.Dispose()
        If CR IsNot Nothing Then
            CR.Close()
            CR.Dispose()
        End If
    End Sub

    '********************************************************
    ' *** Imprimir Listagem de Pedidos
    '********************************************************
    Public Sub ImprimirListagemPedidos()
        'Inicializacao das variaveis
        Dim ReportText As String = String.Empty
        ' Same lifecycle as the single sheet: the preview window and document are created here and
        ' disposed at the end.
        Dim ImpressoraRelatório As New ImpRel()
        Dim CR As New ReportDocument()
        Dim RptField As FormulaFieldDefinition

        '******************************
        ' *** Carrega o relatório
        '******************************
        Main.CarregarRelatorio("PedMatL", CR)

        '******************************
        ' *** Coloca o Relatório de declarações preenchido na Pré-Visualização
        '******************************
        If CR IsNot Nothing Then
            ' As in the single sheet, only failures after the template load are caught and
            ' reported here.
            Try
                '*******************************************************************
                '*** Formulas do Report
                '*******************************************************************

                With CR
                    '*******************************************************************
                    '*** Condição Seleccionada
                    '*******************************************************************
                    If Me.Opcao1.Checked Then
                        ' Selection is built as for the single sheet: Opcao1 matches
                        ' Req_saida.UltReqInt to its Tag, and Opcao2 appends Condicao verbatim.
                        ' CondicaoUtilizador is not used by this listing.
                        .RecordSelectionFormula &= ("AND {Req_saida.UltReqInt} = " & Me.Opcao1.Tag)
                        'Descrição da Condição Seleccionada
                        ReportText = Funções.LoadImpString("F3197") & " " & Funções.FixString(Me.Opcao1.Text)
                    ElseIf Me.Opcao2.Checked Then
                        .RecordSelectionFormula += Condicao

                        'Descrição do filtro seleccionado
                        ReportText = Funções.FixString(Filtro)
                        ' Same line-break conversion as the single sheet: CR LF pairs in the
                        ' filter text become ' + Chr(10) + ' sequences inside the final literal.
                        ReportText = Replace(ReportText, Chr(13), "' + Chr(10) + '")
                        ReportText = Replace(ReportText, Chr(10), "")
                    End If

                    '*******************************************************************
                    '*** Ordem do Report
                    '*******************************************************************
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' Same sort rewiring as the single sheet, with formula fallbacks for
                        ' Entidade and Estado and a database column for anything else.
                        If OrdImprimir.Campo = "Entidade" AndAlso (.DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition).FirstOrDefault(Function(X As FormulaFieldDefinition) X.Name = "entidade") IsNot Nothing) Then
                            .DataDefinition.SortFields(0).Field = .DataDefinition.FormulaFields("entidade")
                        ElseIf OrdImprimir.Campo = "Estado" AndAlso (.DataDefinition.FormulaFields.Cast(Of FormulaFieldDefinition).FirstOrDefault(Function(X As FormulaFieldDefinition) X.Name = "estado") IsNot Nothing) Then
                            .DataDefinition.SortFields(0).Field = .DataDefinition.FormulaFields("estado")
                        Else
                            .DataDefinition.SortFields(0).Field = CR.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                        End If
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    '*******************************************************************
                    '*** Títulos gerais do relatório
                    '*******************************************************************
                    For Each RptField In .DataDefinition.FormulaFields

                        ' Uses the listing title key rather than the single sheet's. This template
                        ' has no subreport labels to fill, so only the main report's formulas are
                        ' set.
                        If RptField.Name = "res_tit" Then
                            RptField.Text = "'" & Funções.LoadImpString("F3260") & "'"
                        ElseIf RptField.Name = "ExiRodEmp" Then
                            RptField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf RptField.Name = "res_filtro" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf RptField.Name = "res_filtroimp" Then
                            ' ReportText stays empty when neither Opcao1 nor Opcao2 is checked, so
                            ' the filter line then prints as ''.
                            RptField.Text = "'" & ReportText & "'"
                        ElseIf RptField.Name = "res_texto" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf RptField.Name = "res_textoimp" Then
                            RptField.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf RptField.Name = "idioma" Then
                            RptField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                        ElseIf RptField.Name = "res_nroped" Then
                            RptField.Text = "'" & Funções.LoadImpString("F3182") & "'"
                        ElseIf RptField.Name = "res_func" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0122") & "'"
                        ElseIf RptField.Name = "res_titulo" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1663") & "'"
                        ElseIf RptField.Name = "res_entidade" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0105") & "'"
                        ElseIf RptField.Name = "res_dataped" Then
                            RptField.Text = "'" & Funções.LoadImpString("F3183") & "'"
                        ElseIf RptField.Name = "res_estado" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0095") & "'"
                        ElseIf RptField.Name = "res_pendente" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1668") & "'"
                        ElseIf RptField.Name = "res_aprovado" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1669") & "'"
                        ElseIf RptField.Name = "res_rejeitado" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1670") & "'"
                        ElseIf RptField.Name = "res_atendimento" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1671") & "'"
                        ElseIf RptField.Name = "res_atendido" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1672") & "'"
                        ElseIf RptField.Name = "res_concluido" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1673") & "'"
                        ElseIf RptField.Name = "res_ntk" Then
                            ' A formula listed here but absent from the template is simply skipped
                            ' by the loop.
                            RptField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With

                '*******************************************************************
                '*** Mostrar resultado
                '*******************************************************************
                If ParaEcra.Checked Then
                    ' Previewing and printing are independent here too, with the caption taken
                    ' from the same key as res_tit.
                    ImpressoraRelatório.CRViewer.ReportSource = CR
                    ImpressoraRelatório.Text = Funções.LoadString("F3260")
                    ImpressoraRelatório.ShowDialog()
                End If

                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(CR)
                End If

            Catch ex As Exception
                ' Reports the message of any filling, preview or print failure, then falls through
                ' to the cleanup below.
                Dim ErroServidor As New ObsaRen.Erro() With {.Produto = Principal.Produto}
                ErroServidor.CodErro.Text = ex.Message
                ErroServidor.ShowDialog()
            End Try
        End If

        ' Released unconditionally; the document is closed before disposal when it exists.
        ImpressoraRelatório.Dispose()
        If CR IsNot Nothing Then
            CR.Close()
            CR.Dispose()
        End If
    End Sub

    '********************************************************
    ' *** Imprimir Listagem de Pedidos
    '********************************************************
    Public Sub ImprimirListagemPedidosArtigos()
        'Inicializacao das variaveis
        Dim ReportText As String = String.Empty
        ' Same lifecycle as the other two routines, loading the PedMatA template instead.
        Dim ImpressoraRelatório As New ImpRel()
        Dim CR As New ReportDocument()
        Dim RptField As FormulaFieldDefinition

        '******************************
        ' *** Carrega o relatório
        '******************************
        Main.CarregarRelatorio("PedMatA", CR)

        '******************************
        ' *** Coloca o Relatório de declarações preenchido na Pré-Visualização
        '******************************
        If CR IsNot Nothing Then
            ' Failures of the template load are not caught here, only those that occur while
            ' building and showing the report.
            Try
                '*******************************************************************
                '*** Formulas do Report
                '*******************************************************************
                With CR
                    '*******************************************************************
                    '*** Condição Seleccionada
                    '*******************************************************************
                    If Me.Opcao1.Checked Then
                        ' Opcao1 here restricts both levels: UltReqInt is matched to Opcao1.Tag
                        ' and It_Req_Saida.UltReqArt to Opcao2.Tag. Both Tags are therefore read
                        ' as formula text even though only Opcao1 is checked.
                        .RecordSelectionFormula &= ("AND {Req_saida.UltReqInt} = " & Me.Opcao1.Tag & " AND {It_Req_Saida.UltReqArt} = " & Me.Opcao2.Tag)
                        'Descrição da Condição Seleccionada
                        ReportText = Funções.LoadImpString("F3197") & " " & Funções.FixString(Me.Opcao1.Text)
                    ElseIf Me.Opcao2.Checked Then
                        ' Condicao and then CondicaoUtilizador are appended with nothing between
                        ' them, so each non-empty fragment needs its own leading operator. Either
                        ' may be empty, which adds nothing.
                        .RecordSelectionFormula = .RecordSelectionFormula + Condicao + CondicaoUtilizador

                        'Descrição do filtro seleccionado
                        ReportText = Funções.FixString(Filtro)
                        ' Line breaks in Filtro are converted as in the other routines, so a
                        ' two-line filter prints as two lines.
                        ReportText = Replace(ReportText, Chr(13), "' + Chr(10) + '")
                        ReportText = Replace(ReportText, Chr(10), "")
                    End If

                    '*******************************************************************
                    '*** Ordem do Report
                    '*******************************************************************
                    If .DataDefinition.SortFields.Count >= 1 Then
                        ' For Imputacao the template's own first sort field stays in place, but
                        ' the requested direction is still applied. Any other Campo is resolved as
                        ' a database column with no formula fallback, unlike the other two
                        ' routines.
                        If OrdImprimir.Campo <> "Imputacao" Then
                            .DataDefinition.SortFields(0).Field = CR.Database.Tables.Item(OrdImprimir.Tabela).Fields.Item(OrdImprimir.Campo)
                        End If
                        .DataDefinition.SortFields(0).SortDirection = OrdImprimir.Ordem
                    End If

                    '*******************************************************************
                    '*** Títulos gerais do relatório
                    '*******************************************************************
                    For Each RptField In .DataDefinition.FormulaFields

                        ' The title joins two resource strings with " - ", matching the preview
                        ' caption built below from the same keys.
                        If RptField.Name = "res_tit" Then
                            RptField.Text = "'" & Funções.LoadImpString("F3260") & " - " & Funções.LoadImpString("F0431") & "'"
                        ElseIf RptField.Name = "ExiRodEmp" Then
                            RptField.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                        ElseIf RptField.Name = "res_filtro" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0085") & "'"
                        ElseIf RptField.Name = "res_filtroimp" Then
                            ' The filter literal carries the embedded Chr(10) sequences built
                            ' above.
                            RptField.Text = "'" & ReportText & "'"
                        ElseIf RptField.Name = "res_texto" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                        ElseIf RptField.Name = "res_textoimp" Then
                            RptField.Text = "'" & Funções.FixString(Descritivo) & "'"
                        ElseIf RptField.Name = "idioma" Then
                            RptField.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"

                        ElseIf RptField.Name = "res_nroped" Then
                            RptField.Text = "'" & Funções.LoadImpString("F3182") & "'"
                        ElseIf RptField.Name = "res_dataped" Then
                            RptField.Text = "'" & Funções.LoadImpString("F3183") & "'"


                        ElseIf RptField.Name = "res_item" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0102") & "'"
                        ElseIf RptField.Name = "res_artigo" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0045") & "'"
                        ElseIf RptField.Name = "res_nreg" Then
                            RptField.Text = "'" & Funções.LoadImpString("F3201") & "'"

                        ElseIf RptField.Name = "res_ped" Then
                            ' These three labels exist only in the item listing template; the
                            ' other routines never set them.
                            RptField.Text = "'" & Funções.LoadImpString("F3607") & "'"
                        ElseIf RptField.Name = "res_enc" Then
                            RptField.Text = "'" & Funções.LoadImpString("F2725") & "'"
                        ElseIf RptField.Name = "res_rec" Then
                            RptField.Text = "'" & Funções.LoadImpString("F2726") & "'"

                        ElseIf RptField.Name = "res_und" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0166") & "'"
                        ElseIf RptField.Name = "res_grauurg" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0928") & "'"
                        ElseIf RptField.Name = "res_emerg" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1651") & "'"
                        ElseIf RptField.Name = "res_urg" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1652") & "'"
                        ElseIf RptField.Name = "res_normal" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1653") & "'"
                        ElseIf RptField.Name = "res_conv" Then
                            RptField.Text = "'" & Funções.LoadImpString("F1667") & "'"
                        ElseIf RptField.Name = "res_ntk" Then
                            RptField.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End If
                    Next

                End With

                '*******************************************************************
                '*** Mostrar resultado
                '*******************************************************************
                If ParaEcra.Checked Then
                    ' Preview and printing are again checked separately, so both can happen in one
                    ' click.
                    ImpressoraRelatório.CRViewer.ReportSource = CR
                    ' The caption is built from LoadString, while the title formula used
                    ' LoadImpString with the same two keys.
                    ImpressoraRelatório.Text = Funções.LoadString("F3260") & " - " & Funções.LoadString("F0431")
                    ImpressoraRelatório.ShowDialog()
                End If

                If ParaImpressora.Checked Then
                    Main.ImprimirRelatório(CR)
                End If

            Catch ex As Exception
                ' Same error path as the other routines: the message is shown and execution
                ' continues to the cleanup.
                Dim ErroServidor As New ObsaRen.Erro() With {.Produto = Principal.Produto}
                ErroServidor.CodErro.Text = ex.Message
                ErroServidor.ShowDialog()
            End Try
        End If

        ' The preview window is disposed even when it was never shown, and the document is closed
        ' before disposal.
        ImpressoraRelatório.Dispose()
        If CR IsNot Nothing Then
            CR.Close()
            CR.Dispose()
        End If
    End Sub
End Class
