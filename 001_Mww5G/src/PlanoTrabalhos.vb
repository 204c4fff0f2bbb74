' Builds a work-plan report form: the user picks a year, at least one of the three work-type check
' boxes, a report family (one of the four Op radio buttons with its combo) and a destination, and
' OK produces a Crystal Reports document for that choice. OK_Click asks CarregarRelatorio for the
' report by key. If any option changed since the last run, it deletes the previous plan rows and
' runs the AguardarPlanoTrabalhos dialog, which yields the plan code CodIntPlano. The matching
' Imprimir method then filters PlanoTrab on that code, fills the report's named formula fields,
' and shows or prints it. Shared state ties this together: RegAlterado forces regeneration after
' any change, Alterar mutes change tracking while Load fills controls, and Descritivo holds free
' text that each option change clears.
Imports CrystalDecisions.CrystalReports.Engine
''' <summary>
''' The form keeps at most one generated plan at a time, identified by CodIntPlano. Any code that
''' replaces that code without first calling ApagarPlanoTrabalho leaves the earlier PlanoTrab rows
''' outside this form's reach.
''' </summary>
Public Class PlanoTrabalhos

    ''' <summary>
    ''' Gate for change tracking. While it is False, the SelectedIndexChanged and CheckedChanged
    ''' handlers ignore events, so Load can fill and reselect the combos without marking the options
    ''' as changed or clearing Descritivo. The DropDown handlers do not test it.
    ''' </summary>
    Dim Alterar As Boolean = True
    ''' <summary>
    ''' Every text shown on the form or written into report formulas comes through this instance.
    ''' Load gives it Principal.Produto before the first LoadString call.
    ''' </summary>
    Dim Funcoes As New ObsaRen.Functions
    ''' <summary>
    ''' Supplies NomeEmpresa and Idioma to the report formulas. Load sets its Produto at the same
    ''' point as for Funcoes.
    ''' </summary>
    Dim Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' Code of the plan last produced by AguardarPlanoTrabalhos. It is matched against
    ''' PlanoTrab.UltPlnTrb both when deleting rows and in every report filter. -1 means no plan
    ''' yet, so ApagarPlanoTrabalho skips the delete. It is replaced only after a successful
    ''' generation and is not reset after a delete. After a failed regeneration it therefore still
    ''' holds the code whose rows were just removed, while RegAlterado stays True and blocks
    ''' printing.
    ''' </summary>
    Dim CodIntPlano As Integer = -1
    ''' <summary>
    ''' Free text typed through the Texto button and printed via the res_textoimp formula. Every
    ''' option-change handler empties it, so the text has to be entered after the final choice of
    ''' options; a change of year alone leaves it intact.
    ''' </summary>
    Dim Descritivo As String = String.Empty
    ''' <summary>
    ''' True while the options differ from those the current CodIntPlano was generated with.
    ''' OK_Click regenerates only while it is True and prints only once it is False. Load ends by
    ''' setting it, so the first validated OK always builds a new plan.
    ''' </summary>
    Private RegAlterado As Boolean = False

    ''' <summary>
    ''' Deletes the rows of the last generated plan whenever the form closes, whatever the close
    ''' reason; with CodIntPlano still -1 nothing is deleted, and the close itself is never
    ''' cancelled here.
    ''' </summary>
    Private Sub PlanoTrabalhos_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ApagarPlanoTrabalho()
    End Sub

    ''' <summary>
    ''' Localises captions and fills the four combos with Alterar off, then turns tracking back on
    ''' and raises RegAlterado so the first OK generates a plan.
    ''' </summary>
    Private Sub PlanoTrabalhos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Both helper instances receive the product before any text is loaded through them; the
        ' product also selects alternative message and label keys further down.
        Funcoes.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        'Parar Evento Alterar
        Alterar = False

        ' The With block only sets captions; none of these assignments raise the change handlers
        ' in a way that matters, because Alterar is already False.
        With Funcoes

            'ReSkin
            Me.Text = .LoadString("F2167") ' Plano Trabalhos

            LBAno.Text = .LoadString("F0556") & ":" 'Ano

            LBTipoTrabalho.Text = .LoadString("F0245") & ":" 'Tipo de Trabalho
            CBSistematico.Text = .LoadString("F3637") 'Sistemáticos
            ' Lays the three type boxes out in a row, each starting 20 pixels after the right edge
            ' of the previous one, with Y unchanged. For example, if CBSistematico sits at X 10
            ' and is 90 wide, CBPlaneado moves to X 120; if CBPlaneado is then 80 wide,
            ' CBNaoPlaneado moves to X 220. Each position reads the width of the box before it at
            ' that moment, so the order of these statements matters.
            CBPlaneado.Location = New Point(CBSistematico.Location.X + CBSistematico.Width + 20, CBPlaneado.Location.Y)
            CBPlaneado.Text = .LoadString("F3638") 'Planeados
            CBNaoPlaneado.Location = New Point(CBPlaneado.Location.X + CBPlaneado.Width + 20, CBNaoPlaneado.Location.Y)
            CBNaoPlaneado.Text = .LoadString("F3639") 'Não Planeados

            GBRelatorio.Text = .LoadString("F0070") 'Tipo Relatorio

            ' Radio button captions get a trailing colon because the combo beside each one
            ' completes the label; Texto_Click relies on this, joining the button's text and the
            ' combo's text into its prompt.
            OpPlanoTrabalhos.Text = .LoadString("F2167") & ":" 'Plano Trabalhos
            OpCustosPlaneados.Text = .LoadString("F2170") & ":" 'Custos Planeados
            OpMaoObra.Text = .LoadString("F1812") & ":" 'HH Planeadas
            OpMateriais.Text = .LoadString("F0576") & ":" 'Materiais

            Texto.Text = .LoadString("F0071") 'Texto
            GBListagem.Text = .LoadString("F0072") 'Destino Listagem
            ParaEcra.Text = .LoadString("F0073") 'Para Ecra
            ParaImpressora.Text = .LoadString("F0074") ' Para Impressora
            OK.Text = .LoadString("F0075") 'OK
            Cancelar.Text = .LoadString("F0076") 'Cancelar

        End With

        'Preencher CBPlanoTrabalhos
        With Me.CBPlanoTrabalhos
            ' Tag carries the current selection across the Clear so a refill keeps the user's
            ' choice. On the first load the list is empty and index 0 is chosen. For example, with
            ' item 1 selected, Tag becomes 1, both items are re-added and index 1 is restored. The
            ' restored index must exist in the new list, because SelectedIndex rejects values past
            ' the last item.
            .Tag = If(.Items.Count <> 0, .SelectedIndex, 0)
            .Items.Clear()
            ' Index 0 and 1 both lead to the same Plano report in OK_Click; the selected text only
            ' changes the title and filter description that ImprimirPlanoTrabalhos writes.
            .Items.Add(Funcoes.LoadString("F2171")) 'Planos
            .Items.Add(Funcoes.LoadString("F2172")) 'Custos
            .SelectedIndex = CInt(.Tag)
        End With

        'Preencher CBCustosPlaneados
        With Me.CBCustosPlaneados
            ' Ten items in five pairs: each grouping appears first with the F2171 suffix at an
            ' even index, then with F2172 at the next odd index. OK_Click picks the Imprimir
            ' method from the pair (0-1, 2-3, 4-5, 6-7 or 8-9), and each method picks its
            ' res_periodo text from even versus odd. Inserting or reordering items here shifts
            ' both mappings.
            .Tag = If(.Items.Count <> 0, .SelectedIndex, 0)
            .Items.Clear()
            ' The first grouping's label uses key F0617 when Principal.Produto equals either of
            ' the two codes tested, and F0051 otherwise; ImprimirCustosPlaneadosObjecto makes the
            ' same choice for its title and caption.
            .Items.Add(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & " - " & Funcoes.LoadString("F2171")) 'Planos
            .Items.Add(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & " - " & Funcoes.LoadString("F2172")) 'Custos
            .Items.Add(Funcoes.LoadString("F0528") & " - " & Funcoes.LoadString("F2171")) 'Planos
            .Items.Add(Funcoes.LoadString("F0528") & " - " & Funcoes.LoadString("F2172")) 'Custos
            .Items.Add(Funcoes.LoadString("F0141") & " - " & Funcoes.LoadString("F2171")) 'Planos
            .Items.Add(Funcoes.LoadString("F0141") & " - " & Funcoes.LoadString("F2172")) 'Custos
            .Items.Add(Funcoes.LoadString("F0053") & " - " & Funcoes.LoadString("F2171")) 'Planos
            .Items.Add(Funcoes.LoadString("F0053") & " - " & Funcoes.LoadString("F2172")) 'Custos
            .Items.Add(Funcoes.LoadString("F0245") & " - " & Funcoes.LoadString("F2171")) 'Planos
            .Items.Add(Funcoes.LoadString("F0245") & " - " & Funcoes.LoadString("F2172")) 'Custos
            ' Restoring the selection here happens with Alterar off, so it does not check
            ' OpCustosPlaneados or clear Descritivo the way a user pick would.
            .SelectedIndex = CInt(.Tag)
        End With

        'Preencher CBMaoObra Relatório planeado lista
        With Me.CBMaoObra
            ' Index 0 is the list layout. OK_Click loads PlanoMab1 for it and prints with
            ' ImprimirMaoObraPlaneadaLista. Indexes 1 and 2 both load PlanoMab2 and print with
            ' ImprimirMaoObraPlaneada, differing only in the combo text copied into the title.
            .Tag = If(.Items.Count <> 0, .SelectedIndex, 0)
            .Items.Clear()
            .Items.Add(Funcoes.LoadString("F2858")) 'Lista
            .Items.Add(Funcoes.LoadString("F2171")) 'Planos
            .Items.Add(Funcoes.LoadString("F2172")) 'Custos
            .SelectedIndex = CInt(.Tag)
        End With

        'Preencher CBMateriais Relatório planeado lista
        With Me.CBMateriais
            ' Same three-item layout as CBMaoObra. Index 0 maps to PlanoMat1 and
            ' ImprimirMateriaisPlaneadosLista; indexes 1 and 2 map to PlanoMat2 and
            ' ImprimirMateriaisPlaneados, told apart only by CBMateriais.Text in the title.
            .Tag = If(.Items.Count <> 0, .SelectedIndex, 0)
            .Items.Clear()
            .Items.Add(Funcoes.LoadString("F2858")) 'Lista
            .Items.Add(Funcoes.LoadString("F2171")) 'Planos
            .Items.Add(Funcoes.LoadString("F2172")) 'Custos
            .SelectedIndex = CInt(.Tag)
        End With

        'Alterar
        Alterar = True
        ' Forcing the flag after tracking is back on means the first validated OK generates a plan
        ' even if the user changes nothing.
        RegAlterado = True

    End Sub

    Private Sub Ano_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ano.GotFocus
        ' Selecting the whole year on focus lets typing replace it rather than append to it.
        Ano.SelectAll()
    End Sub

    Private Sub Ano_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Ano.KeyPress
        ' Each typed character is replaced by whatever Funcoes.ValidarNumeroInteiro returns for
        ' it. Pasted text does not raise KeyPress, so ValidarDados checks the whole text with
        ' IsNumeric before any report is built.
        e.KeyChar = Funcoes.ValidarNumeroInteiro(e.KeyChar)
    End Sub

    Private Sub Ano_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ano.TextChanged
        ' A new year marks the plan for regeneration but, unlike the option handlers, keeps
        ' Descritivo.
        If Alterar Then
            RegAlterado = True
        End If
    End Sub

    Private Sub CBCustosPlaneados_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBCustosPlaneados.DropDown
        ' Opening the list selects its radio button at once, before any item is picked. This
        ' handler does not test Alterar; the resulting CheckedChanged marks the options as changed
        ' only when the button was not already selected.
        OpCustosPlaneados.Checked = True
    End Sub

    ''' <summary>
    ''' A new grouping or period clears the free text, selects the costs button, and requires a new
    ''' plan before the next print.
    ''' </summary>
    Private Sub CBCustosPlaneados_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBCustosPlaneados.SelectedIndexChanged
        If Alterar Then
            Descritivo = ""
            OpCustosPlaneados.Checked = True
            RegAlterado = True
        End If
    End Sub

    Private Sub CBMaoObra_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBMaoObra.DropDown
        ' Same pattern as CBCustosPlaneados_DropDown: opening the list alone is enough to switch
        ' the report family to labour hours.
        OpMaoObra.Checked = True
    End Sub

    Private Sub CBMaoObra_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBMaoObra.SelectedIndexChanged
        ' Moving between the list and the two other labour items also switches the report key in
        ' OK_Click, so the plan is regenerated and the text cleared.
        If Alterar Then
            Descritivo = ""
            OpMaoObra.Checked = True
            RegAlterado = True
        End If
    End Sub

    Private Sub CBMateriais_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBMateriais.DropDown
        ' Opening the materials list selects OpMateriais even if the user then closes it without
        ' choosing.
        OpMateriais.Checked = True
    End Sub

    Private Sub CBMateriais_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBMateriais.SelectedIndexChanged
        ' A new materials item switches between PlanoMat1 and PlanoMat2 in OK_Click, so the plan
        ' and free text are reset.
        If Alterar Then
            Descritivo = ""
            OpMateriais.Checked = True
            RegAlterado = True
        End If
    End Sub

    ''' <summary>
    ''' Any change to the work-type selection clears Descritivo and requires a new plan before
    ''' printing; ValidarDados only checks that at least one box is ticked.
    ''' </summary>
    Private Sub CBNaoPlaneado_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBNaoPlaneado.CheckedChanged
        If Alterar Then
            Descritivo = ""
            RegAlterado = True
        End If
    End Sub

    Private Sub CBPlaneado_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBPlaneado.CheckedChanged
        If Alterar Then
            ' Unchecking Planeado also unchecks Sistematico, so Sistematico does not stay ticked
            ' while Planeado is cleared. That assignment raises CBSistematico_CheckedChanged,
            ' which sees the box unchecked and does nothing more, so the two handlers cannot loop.
            If Not CBPlaneado.Checked Then
                CBSistematico.Checked = False
            End If
            Descritivo = ""
            RegAlterado = True
        End If
    End Sub

    Private Sub CBPlanoTrabalhos_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBPlanoTrabalhos.DropDown
        ' Opening the plan combo selects the plan radio button, the same as for the other three
        ' families.
        OpPlanoTrabalhos.Checked = True
    End Sub

    Private Sub CBPlanoTrabalhos_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBPlanoTrabalhos.SelectedIndexChanged
        ' Only the selected text differs between the two items; the plan is still regenerated,
        ' because every combo change sets RegAlterado.
        If Alterar Then
            Descritivo = ""
            OpPlanoTrabalhos.Checked = True
            RegAlterado = True
        End If
    End Sub

    Private Sub CBSistematico_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBSistematico.CheckedChanged
        If Alterar Then
            ' Checking Sistematico forces Planeado on. That assignment raises
            ' CBPlaneado_CheckedChanged, which finds Planeado checked and leaves Sistematico
            ' alone; both handlers then clear Descritivo and set RegAlterado, twice with no extra
            ' effect. Example: with both boxes clear, ticking Sistematico ends with both ticked;
            ' unticking Planeado afterwards ends with both clear.
            If CBSistematico.Checked Then
                CBPlaneado.Checked = True
            End If
            Descritivo = ""
            RegAlterado = True
        End If
    End Sub

    ''' <summary>
    ''' Validates, loads the report for the selected family, regenerates the plan if options
    ''' changed, then prints through the matching Imprimir method. The waiting form and the report
    ''' are created before validation, so the tail of the method releases them even when
    ''' ValidarDados returns False.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        Dim FormAguardarPlanoTrabalhos As New AguardarPlanoTrabalhos
        Dim MyReport As New ReportDocument
        If ValidarDados() Then
            ' The wait cursor and a disabled OK span both generation and printing; both are
            ' restored just before leaving the validated branch.
            Me.Cursor = Cursors.WaitCursor
            OK.Enabled = False
            ' The checked radio button picks the report key handed to CarregarRelatorio along with
            ' MyReport. Labour and materials choose between two keys by whether the list item,
            ' index 0, is selected.
            If OpPlanoTrabalhos.Checked Then
                CarregarRelatorio("Plano", MyReport)
            ElseIf OpCustosPlaneados.Checked Then
                ' Every CBCustosPlaneados index shares the PlanoCustos report; the index only
                ' chooses the Imprimir method later and the grouping and period texts inside it.
                CarregarRelatorio("PlanoCustos", MyReport)
            ElseIf OpMaoObra.Checked Then
                If CBMaoObra.SelectedIndex = 0 Then
                    CarregarRelatorio("PlanoMab1", MyReport)
                Else
                    CarregarRelatorio("PlanoMab2", MyReport)
                End If
            ElseIf OpMateriais.Checked Then
                If CBMateriais.SelectedIndex = 0 Then
                    CarregarRelatorio("PlanoMat1", MyReport)
                Else
                    CarregarRelatorio("PlanoMat2", MyReport)
                End If
            End If
            ' Generation runs only when options changed since the last success. The previous
            ' plan's rows are deleted first, then AguardarPlanoTrabalhos runs modally. Only an OK
            ' result with Resultado True stores the new code and clears RegAlterado. Any other
            ' outcome leaves RegAlterado True, so the print block below is skipped and the next OK
            ' tries again.
            If RegAlterado And MyReport IsNot Nothing Then
                'Apagar Registo Anterior
                ApagarPlanoTrabalho()

                'Agarda Criação do Plano de Trabalhos
                With FormAguardarPlanoTrabalhos
                    ' A dialog result other than OK skips both the new code and the warning; the
                    ' old rows are already gone at this point.
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        If .Resultado Then
                            ' The new code replaces the old one before printing, so every Imprimir
                            ' filter below uses the plan just built.
                            CodIntPlano = .CodIntPlano
                            RegAlterado = False
                        Else
                            ' A run that ended without a plan shows a warning specific to the
                            ' selected family; each message key again depends on whether
                            ' Principal.Produto is one of the two codes tested. No report is
                            ' printed in this case.
                            If OpPlanoTrabalhos.Checked Then
                                'Função 'Plano' não Preenchido
                                MsgBox(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2175", "F2174")), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                            ElseIf OpCustosPlaneados.Checked Then
                                'Função 'Plano' não Preenchido
                                MsgBox(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4468", "F4467")), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                            ElseIf OpMaoObra.Checked Then
                                'Função 'Plano' não Preenchido
                                MsgBox(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4470", "F4469")), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                            ElseIf OpMateriais.Checked Then
                                'Função 'Plano' não Preenchido
                                MsgBox(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4472", "F4471")), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                            End If
                        End If
                    End If
                End With
            End If
            ' Printing needs a plan that matches the current options: either one just generated or
            ' one kept from an earlier OK with nothing changed since. Example: print once, press
            ' OK again without touching anything, and the same CodIntPlano is reused with no new
            ' generation or deletion.
            If Not RegAlterado And MyReport IsNot Nothing Then
                'Imprimir Relatórios/Subrelatorios
                If OpPlanoTrabalhos.Checked Then
                    ' Each Imprimir method configures, outputs, and then closes and disposes the
                    ' report it receives.
                    Call ImprimirPlanoTrabalhos(MyReport)
                ElseIf OpCustosPlaneados.Checked Then
                    ' Pairs of cost indexes share a method: 0-1 Objecto, 2-3 Sistema, 4-5
                    ' CentroCusto, 6-7 Cliente, 8-9 TipoTrabalho. The method itself reads even
                    ' versus odd for res_periodo. For example, index 7 goes to
                    ' ImprimirCustosPlaneadosCliente, which writes key F1837.
                    If CBCustosPlaneados.SelectedIndex = 0 Or CBCustosPlaneados.SelectedIndex = 1 Then
                        Call ImprimirCustosPlaneadosObjecto(MyReport)
                    ElseIf CBCustosPlaneados.SelectedIndex = 2 Or CBCustosPlaneados.SelectedIndex = 3 Then
                        Call ImprimirCustosPlaneadosSistema(MyReport)
                    ElseIf CBCustosPlaneados.SelectedIndex = 4 Or CBCustosPlaneados.SelectedIndex = 5 Then
                        Call ImprimirCustosPlaneadosCentroCusto(MyReport)
                    ElseIf CBCustosPlaneados.SelectedIndex = 6 Or CBCustosPlaneados.SelectedIndex = 7 Then
                        Call ImprimirCustosPlaneadosCliente(MyReport)
                    ElseIf CBCustosPlaneados.SelectedIndex = 8 Or CBCustosPlaneados.SelectedIndex = 9 Then
                        Call ImprimirCustosPlaneadosTipoTrabalho(MyReport)
                    End If
                ElseIf OpMaoObra.Checked Then
                    ' Index 0 matches the PlanoMab1 report loaded above and any other index
                    ' matches PlanoMab2, so this test must stay in step with the CarregarRelatorio
                    ' choice.
                    If CBMaoObra.SelectedIndex = 0 Then
                        Call ImprimirMaoObraPlaneadaLista(MyReport)
                    Else
                        Call ImprimirMaoObraPlaneada(MyReport)
                    End If
                ElseIf OpMateriais.Checked Then
                    ' Same pairing as for labour: index 0 with PlanoMat1, any other index with
                    ' PlanoMat2.
                    If CBMateriais.SelectedIndex = 0 Then
                        Call ImprimirMateriaisPlaneadosLista(MyReport)
                    Else
                        Call ImprimirMateriaisPlaneados(MyReport)
                    End If
                End If
            End If
            ' Reached after printing, after a failed generation, or when the waiting dialog was
            ' dismissed; OK is re-enabled in all three cases.
            OK.Enabled = True
            Me.Cursor = Cursors.Default
        End If
        ' Closes and disposes the report here as well as in the Imprimir methods' Finally blocks.
        ' This is the only release when validation fails or when no print method ran.
        If MyReport IsNot Nothing Then
            MyReport.Close()
            MyReport.Dispose()
        End If
        ' The waiting form is disposed whether or not it was shown.
        FormAguardarPlanoTrabalhos.Dispose()
    End Sub

    ''' <summary>
    ''' One handler serves all four report radio buttons. Selecting one button unchecks another, so
    ''' a switch raises it twice; both runs just clear Descritivo and set RegAlterado.
    ''' </summary>
    Private Sub OpCustosPlaneados_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpCustosPlaneados.CheckedChanged, OpPlanoTrabalhos.CheckedChanged, _
                                                                                                            OpMaoObra.CheckedChanged, OpMateriais.CheckedChanged
        If Alterar Then
            Descritivo = ""
            RegAlterado = True
        End If
    End Sub

    '==================================================================================================
    '===================================== Relatório em Modo Texto ====================================
    '==================================================================================================
    Private Sub Texto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Texto.Click
        ' Prompts for the free text, using the selected radio button's label and its combo text as
        ' the prompt, and stores the answer in Descritivo. InputBox returns an empty string on
        ' Cancel, so cancelling clears earlier text; -1 for both positions keeps the default
        ' placement. Entering text does not touch RegAlterado, so no regeneration follows, but any
        ' later option change empties it again.
        Dim Str As String = String.Empty
        If OpPlanoTrabalhos.Checked Then
            Str = OpPlanoTrabalhos.Text & " " & CBPlanoTrabalhos.Text
        ElseIf OpCustosPlaneados.Checked Then
            Str = OpCustosPlaneados.Text & " " & CBCustosPlaneados.Text
        ElseIf OpMaoObra.Checked Then
            Str = OpMaoObra.Text & " " & CBMaoObra.Text
        ElseIf OpMateriais.Checked Then
            Str = OpMateriais.Text & " " & CBMateriais.Text
        End If
        ' Uses key F0083 for the caption, the same key the reports use to label the res_texto
        ' field that precedes this text.
        Descritivo = InputBox(Str, Funcoes.LoadString("F0083"), "", -1, -1)
    End Sub

    ''' <summary>
    ''' Deletes every PlanoTrab row carrying the last generated plan code through Funcoes.BDDelete.
    ''' With CodIntPlano = 42 the statement is DELETE FROM PlanoTrab WHERE UltPlnTrb = 42. It is
    ''' called before each regeneration and on close; CodIntPlano is left unchanged, so a second
    ''' call repeats the same delete.
    ''' </summary>
    Public Sub ApagarPlanoTrabalho()
        If CodIntPlano <> -1 Then
            Funcoes.BDDelete("DELETE FROM PlanoTrab WHERE UltPlnTrb = " & CodIntPlano)
        End If
    End Sub

    ''' <summary>
    ''' Cost-centre variant of the planned-costs report, reached from CBCustosPlaneados indexes 4
    ''' and 5. It narrows the report to the current plan and to rows with FlgTipEnt 'I', fills the
    ''' formula fields, then shows and/or prints. Errors go to an ObsaRen.Erro dialog instead of
    ''' propagating. The received report is closed and disposed on exit.
    ''' </summary>
    Public Sub ImprimirCustosPlaneadosCentroCusto(ByVal MyReport As ReportDocument)

        ' The viewer form is created before the Try so the Finally block can dispose it on every
        ' path, shown or not.
        Dim FormImpressao As New ImpRel

        If MyReport IsNot Nothing Then
            Try
                With MyReport
                    ' The appended text begins with AND, so it joins whatever selection the loaded
                    ' report already carries. Example: an existing formula {X} = 1 followed by a
                    ' space, with CodIntPlano = 42, becomes {X} = 1 AND {PlanoTrab.UltPlnTrb} = 42
                    ' AND {PlanoTrab.FlgTipEnt} = 'I'.
                    .DataDefinition.RecordSelectionFormula = .DataDefinition.RecordSelectionFormula & _
                    "AND {PlanoTrab.UltPlnTrb} = " & CodIntPlano & " AND {PlanoTrab.FlgTipEnt} = 'I' "
                    ' Each formula field is matched by name. Names the report lacks are never
                    ' visited, and report fields not listed here keep their design text. Every
                    ' value is written as a quoted string literal; a loaded text ABC, for example,
                    ' becomes 'ABC'.
                    For Each formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case formula.Name
                            Case "res_tit"
                                formula.Text = "'" & Funcoes.LoadImpString("F2170") & " - " & Funcoes.LoadImpString("F0141") & "'"
                            Case "ExiRodEmp"
                                ' The company name, Descritivo and Idioma pass through FixString
                                ' before quoting, whereas loaded texts and the Ano and LBObjectos
                                ' texts are quoted as they are.
                                formula.Text = "'" & Funcoes.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                formula.Text = "'" & Funcoes.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                ' The filter description joins the costs key text, the year key
                                ' text with a colon, the Ano text and the LBObjectos caption with
                                ' ' - ' separators.
                                formula.Text = "'" & Funcoes.LoadImpString("F2170") & " - " & _
                                                Funcoes.LoadImpString("F0556") & ": " & _
                                                Ano.Text & " - " & LBObjectos.Text & "'"
                            Case "res_texto"
                                formula.Text = "'" & Funcoes.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                formula.Text = "'" & Funcoes.FixString(Descritivo) & "'"
                            Case "idioma"
                                formula.Text = "'" & Funcoes.FixString(Propriedades.Idioma) & "'"
                            Case "grupo"
                                ' grupo receives a field name as a string, CodCenCst here. The
                                ' sibling cost methods pass CodCliNte, CodObjeto, CodSistem or
                                ' CodTipTrb, which, with the title and filter, is what separates
                                ' the five variants.
                                formula.Text = "'CodCenCst'"
                            Case "res_trab"
                                formula.Text = "'" & Funcoes.LoadImpString("F0931") & "'"
                            Case "res_ot"
                                formula.Text = "'" & Funcoes.LoadImpString("F0050") & ":'"
                            Case "res_fmp"
                                formula.Text = "'" & Funcoes.LoadImpString("F0671") & ":'"
                            Case "res_periodo"
                                ' The even index of the pair gets F1836 and the odd one F1837.
                                ' Only 4 or 5 reach this method through OK_Click, so one branch
                                ' always applies; index 5, for example, writes F1837.
                                If CBCustosPlaneados.SelectedIndex = 4 Then
                                    formula.Text = "'" & Funcoes.LoadImpString("F1836") & "'"
                                ElseIf CBCustosPlaneados.SelectedIndex = 5 Then
                                    formula.Text = "'" & Funcoes.LoadImpString("F1837") & "'"
                                End If
                            Case "res_tothh"
                                formula.Text = "'" & Funcoes.LoadImpString("F0139") & "'"
                            Case "res_csthh"
                                formula.Text = "'" & Funcoes.LoadImpString("F0044") & "'"
                            Case "res_cstmat"
                                formula.Text = "'" & Funcoes.LoadImpString("F0576") & "'"
                            Case "res_cstsrv"
                                formula.Text = "'" & Funcoes.LoadImpString("F0674") & "'"
                            Case "res_tot"
                                formula.Text = "'" & Funcoes.LoadImpString("F0100") & "'"
                            Case "res_subtot"
                                formula.Text = "'" & Funcoes.LoadImpString("F0142") & ":'"
                            Case "res_total"
                                formula.Text = "'" & Funcoes.LoadImpString("F0100").ToUpper & ":'"
                            Case "res_ntk"
                                formula.Text = "'" & Funcoes.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With
                ' Screen and printer are checked separately. With both ticked, the viewer is shown
                ' modally first and the report is printed after it closes; with neither, the
                ' formulas are set but nothing is output.
                If ParaEcra.Checked Then
                    With FormImpressao
                        ' The viewer gets the configured report object itself, so the formulas and
                        ' selection set above are what it displays.
                        .CRViewer.ReportSource = MyReport
                        .Text = Funcoes.LoadString("F2170") & " - " & Funcoes.LoadString("F0141")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ' Printing runs on the same configured report after any viewer has closed; the
                    ' report is still open at this point because disposal only happens in Finally.
                    ImprimirRelatório(MyReport)
                End If
            Catch ex As Exception
                ' Any exception from formula setup, the viewer or printing is shown by its message
                ' in an ObsaRen.Erro dialog and not rethrown, so OK_Click carries on and restores
                ' the cursor.
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                ' Closes and disposes the report it was handed, so the caller's MyReport is
                ' finished once this returns.
                If MyReport IsNot Nothing Then MyReport.Close() : MyReport.Dispose()
                FormImpressao.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Client variant, reached from indexes 6 and 7. It matches the cost-centre method except for
    ''' FlgTipEnt 'E', grouping on CodCliNte, and title key F0053.
    ''' </summary>
    Public Sub ImprimirCustosPlaneadosCliente(ByVal MyReport As ReportDocument)

        Dim FormImpressao As New ImpRel

        If MyReport IsNot Nothing Then
            Try
                With MyReport
                    ' Only rows whose FlgTipEnt is 'E' are kept, the counterpart of 'I' in
                    ' ImprimirCustosPlaneadosCentroCusto; the leading AND again assumes an
                    ' existing selection to attach to.
                    .DataDefinition.RecordSelectionFormula = .DataDefinition.RecordSelectionFormula & _
                    "AND {PlanoTrab.UltPlnTrb} = " & CodIntPlano & " AND {PlanoTrab.FlgTipEnt} = 'E' "
                    For Each formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case formula.Name
                            Case "res_tit"
                                formula.Text = "'" & Funcoes.LoadImpString("F2170") & " - " & Funcoes.LoadImpString("F0053") & "'"
                            Case "ExiRodEmp"
                                formula.Text = "'" & Funcoes.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                formula.Text = "'" & Funcoes.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                formula.Text = "'" & Funcoes.LoadImpString("F2170") & " - " & _
                                                Funcoes.LoadImpString("F0556") & ": " & _
                                                Ano.Text & " - " & LBObjectos.Text & "'"
                            Case "res_texto"
                                formula.Text = "'" & Funcoes.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                formula.Text = "'" & Funcoes.FixString(Descritivo) & "'"
                            Case "idioma"
                                formula.Text = "'" & Funcoes.FixString(Propriedades.Idioma) & "'"
                            Case "grupo"
                                formula.Text = "'CodCliNte'"
                            Case "res_trab"
                                formula.Text = "'" & Funcoes.LoadImpString("F0931") & "'"
                            Case "res_ot"
                                formula.Text = "'" & Funcoes.LoadImpString("F0050") & ":'"
                            Case "res_fmp"
                                formula.Text = "'" & Funcoes.LoadImpString("F0671") & ":'"
                            Case "res_periodo"
                                ' Index 6 writes F1836 and index 7 writes F1837, the same even-odd
                                ' rule as the other cost variants.
                                If CBCustosPlaneados.SelectedIndex = 6 Then
                                    formula.Text = "'" & Funcoes.LoadImpString("F1836") & "'"
                                ElseIf CBCustosPlaneados.SelectedIndex = 7 Then
                                    formula.Text = "'" & Funcoes.LoadImpString("F1837") & "'"
                                End If
                            Case "res_tothh"
                                formula.Text = "'" & Funcoes.LoadImpString("F0139") & "'"
                            Case "res_csthh"
                                formula.Text = "'" & Funcoes.LoadImpString("F0044") & "'"
                            Case "res_cstmat"
                                formula.Text = "'" & Funcoes.LoadImpString("F0576") & "'"
                            Case "res_cstsrv"
                                formula.Text = "'" & Funcoes.LoadImpString("F0674") & "'"
                            Case "res_tot"
                                formula.Text = "'" & Funcoes.LoadImpString("F0100") & "'"
                            Case "res_subtot"
                                formula.Text = "'" & Funcoes.LoadImpString("F0142") & ":'"
                            Case "res_total"
                                formula.Text = "'" & Funcoes.LoadImpString("F0100").ToUpper & ":'"
                            Case "res_ntk"
                                formula.Text = "'" & Funcoes.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With
                If ParaEcra.Checked Then
                    With FormImpressao
                        .CRViewer.ReportSource = MyReport
                        ' The viewer caption mirrors the res_tit title but is built with
                        ' LoadString rather than LoadImpString.
                        .Text = Funcoes.LoadString("F2170") & " - " & Funcoes.LoadString("F0053")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(MyReport)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If MyReport IsNot Nothing Then MyReport.Close() : MyReport.Dispose()
                FormImpressao.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Object variant, reached from indexes 0 and 1. Unlike the cost-centre and client variants, it
    ''' filters only on UltPlnTrb, with no FlgTipEnt condition. Its title key depends on
    ''' Principal.Produto in the same way as the first combo item.
    ''' </summary>
    Public Sub ImprimirCustosPlaneadosObjecto(ByVal MyReport As ReportDocument)

        Dim FormImpressao As New ImpRel

        If MyReport IsNot Nothing Then
            Try
                With MyReport
                    ' With CodIntPlano = 42 the suffix is AND {PlanoTrab.UltPlnTrb} = 42, with no
                    ' trailing space and no entity-type condition.
                    .DataDefinition.RecordSelectionFormula = .DataDefinition.RecordSelectionFormula & _
                    "AND {PlanoTrab.UltPlnTrb} = " & CodIntPlano

                    For Each formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case formula.Name
                            Case "res_tit"
                                formula.Text = "'" & Funcoes.LoadImpString("F2170") & " - " & _
                                         Funcoes.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & "'"
                            Case "ExiRodEmp"
                                formula.Text = "'" & Funcoes.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                formula.Text = "'" & Funcoes.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                formula.Text = "'" & Funcoes.LoadImpString("F2170") & " - " & _
                                                Funcoes.LoadImpString("F0556") & ": " & _
                                                Ano.Text & " - " & LBObjectos.Text & "'"
                            Case "res_texto"
                                formula.Text = "'" & Funcoes.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                formula.Text = "'" & Funcoes.FixString(Descritivo) & "'"
                            Case "idioma"
                                formula.Text = "'" & Funcoes.FixString(Propriedades.Idioma) & "'"
                            Case "grupo"
                                ' Groups on CodObjeto; the rest of the field list matches the
                                ' other cost variants.
                                formula.Text = "'CodObjeto'"
                            Case "res_trab"
                                formula.Text = "'" & Funcoes.LoadImpString("F0931") & "'"
                            Case "res_ot"
                                formula.Text = "'" & Funcoes.LoadImpString("F0050") & ":'"
                            Case "res_fmp"
                                formula.Text = "'" & Funcoes.LoadImpString("F0671") & ":'"
                            Case "res_periodo"
                                ' Index 0 writes F1836 and index 1 writes F1837.
                                If CBCustosPlaneados.SelectedIndex = 0 Then
                                    formula.Text = "'" & Funcoes.LoadImpString("F1836") & "'"
                                ElseIf CBCustosPlaneados.SelectedIndex = 1 Then
                                    formula.Text = "'" & Funcoes.LoadImpString("F1837") & "'"
                                End If
                            Case "res_tothh"
                                formula.Text = "'" & Funcoes.LoadImpString("F0139") & "'"
                            Case "res_csthh"
                                formula.Text = "'" & Funcoes.LoadImpString("F0044") & "'"
                            Case "res_cstmat"
                                formula.Text = "'" & Funcoes.LoadImpString("F0576") & "'"
                            Case "res_cstsrv"
                                formula.Text = "'" & Funcoes.LoadImpString("F0674") & "'"
                            Case "res_tot"
                                formula.Text = "'" & Funcoes.LoadImpString("F0100") & "'"
                            Case "res_subtot"
                                formula.Text = "'" & Funcoes.LoadImpString("F0142") & ":'"
                            Case "res_total"
                                formula.Text = "'" & Funcoes.LoadImpString("F0100").ToUpper & ":'"
                            Case "res_ntk"
                                formula.Text = "'" & Funcoes.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With
                If ParaEcra.Checked Then
                    With FormImpressao
                        .CRViewer.ReportSource = MyReport
                        ' Uses the same product-dependent choice between F0617 and F0051 as the
                        ' title formula above, so caption and printed title agree.
                        .Text = Funcoes.LoadString("F2170") & " - " & Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(MyReport)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If MyReport IsNot Nothing Then MyReport.Close() : MyReport.Dispose()
                FormImpressao.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' System variant, reached from indexes 2 and 3. It filters only on UltPlnTrb, groups on
    ''' CodSistem, and uses key F0528 for both title and caption.
    ''' </summary>
    Public Sub ImprimirCustosPlaneadosSistema(ByVal MyReport As ReportDocument)

        Dim FormImpressao As New ImpRel

        If MyReport IsNot Nothing Then
            Try
                With MyReport
                    .DataDefinition.RecordSelectionFormula = .DataDefinition.RecordSelectionFormula & _
                    "AND {PlanoTrab.UltPlnTrb} = " & CodIntPlano
                    For Each formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case formula.Name
                            Case "res_tit"
                                formula.Text = "'" & Funcoes.LoadImpString("F2170") & " - " & Funcoes.LoadImpString("F0528") & "'"
                            Case "ExiRodEmp"
                                formula.Text = "'" & Funcoes.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                formula.Text = "'" & Funcoes.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                formula.Text = "'" & Funcoes.LoadImpString("F2170") & " - " & _
                                                Funcoes.LoadImpString("F0556") & ": " & _
                                                Ano.Text & " - " & LBObjectos.Text & "'"
                            Case "res_texto"
                                formula.Text = "'" & Funcoes.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                formula.Text = "'" & Funcoes.FixString(Descritivo) & "'"
                            Case "idioma"
                                formula.Text = "'" & Funcoes.FixString(Propriedades.Idioma) & "'"
                            Case "grupo"
                                ' CodSistem is passed as the grouping field name for this variant.
                                formula.Text = "'CodSistem'"
                            Case "res_trab"
                                formula.Text = "'" & Funcoes.LoadImpString("F0931") & "'"
                            Case "res_ot"
                                formula.Text = "'" & Funcoes.LoadImpString("F0050") & ":'"
                            Case "res_fmp"
                                formula.Text = "'" & Funcoes.LoadImpString("F0671") & ":'"
                            Case "res_periodo"
                                ' Index 2 writes F1836 and index 3 writes F1837.
                                If CBCustosPlaneados.SelectedIndex = 2 Then
                                    formula.Text = "'" & Funcoes.LoadImpString("F1836") & "'"
                                ElseIf CBCustosPlaneados.SelectedIndex = 3 Then
                                    formula.Text = "'" & Funcoes.LoadImpString("F1837") & "'"
                                End If
                            Case "res_tothh"
                                formula.Text = "'" & Funcoes.LoadImpString("F0139") & "'"
                            Case "res_csthh"
                                formula.Text = "'" & Funcoes.LoadImpString("F0044") & "'"
                            Case "res_cstmat"
                                formula.Text = "'" & Funcoes.LoadImpString("F0576") & "'"
                            Case "res_cstsrv"
                                formula.Text = "'" & Funcoes.LoadImpString("F0674") & "'"
                            Case "res_tot"
                                formula.Text = "'" & Funcoes.LoadImpString("F0100") & "'"
                            Case "res_subtot"
                                formula.Text = "'" & Funcoes.LoadImpString("F0142") & ":'"
                            Case "res_total"
                                formula.Text = "'" & Funcoes.LoadImpString("F0100").ToUpper & ":'"
                            Case "res_ntk"
                                formula.Text = "'" & Funcoes.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With
                If ParaEcra.Checked Then
                    With FormImpressao
                        .CRViewer.ReportSource = MyReport
                        .Text = Funcoes.LoadString("F2170") & " - " & Funcoes.LoadString("F0528")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(MyReport)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If MyReport IsNot Nothing Then MyReport.Close() : MyReport.Dispose()
                FormImpressao.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Work-type variant, reached from indexes 8 and 9. It filters only on UltPlnTrb and groups on
    ''' CodTipTrb. Its title and caption use key F0276, while the combo item for this pair was built
    ''' from F0245.
    ''' </summary>
    Public Sub ImprimirCustosPlaneadosTipoTrabalho(ByVal MyReport As ReportDocument)

        Dim FormImpressao As New ImpRel

        If MyReport IsNot Nothing Then
            Try
                With MyReport
                    .DataDefinition.RecordSelectionFormula = .DataDefinition.RecordSelectionFormula & _
                    "AND {PlanoTrab.UltPlnTrb} = " & CodIntPlano
                    For Each formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case formula.Name
                            Case "res_tit"
                                formula.Text = "'" & Funcoes.LoadImpString("F2170") & " - " & Funcoes.LoadImpString("F0276") & "'"
                            Case "ExiRodEmp"
                                formula.Text = "'" & Funcoes.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                formula.Text = "'" & Funcoes.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                formula.Text = "'" & Funcoes.LoadImpString("F2170") & " - " & _
                                                Funcoes.LoadImpString("F0556") & ": " & _
                                                Ano.Text & " - " & LBObjectos.Text & "'"
                            Case "res_texto"
                                formula.Text = "'" & Funcoes.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                formula.Text = "'" & Funcoes.FixString(Descritivo) & "'"
                            Case "idioma"
                                formula.Text = "'" & Funcoes.FixString(Propriedades.Idioma) & "'"
                            Case "grupo"
                                ' CodTipTrb is passed as the grouping field name for this variant.
                                formula.Text = "'CodTipTrb'"
                            Case "res_trab"
                                formula.Text = "'" & Funcoes.LoadImpString("F0931") & "'"
                            Case "res_ot"
                                formula.Text = "'" & Funcoes.LoadImpString("F0050") & ":'"
                            Case "res_fmp"
                                formula.Text = "'" & Funcoes.LoadImpString("F0671") & ":'"
                            Case "res_periodo"
                                ' Index 8 writes F1836 and index 9 writes F1837.
                                If CBCustosPlaneados.SelectedIndex = 8 Then
                                    formula.Text = "'" & Funcoes.LoadImpString("F1836") & "'"
                                ElseIf CBCustosPlaneados.SelectedIndex = 9 Then
                                    formula.Text = "'" & Funcoes.LoadImpString("F1837") & "'"
                                End If
                            Case "res_tothh"
                                formula.Text = "'" & Funcoes.LoadImpString("F0139") & "'"
                            Case "res_csthh"
                                formula.Text = "'" & Funcoes.LoadImpString("F0044") & "'"
                            Case "res_cstmat"
                                formula.Text = "'" & Funcoes.LoadImpString("F0576") & "'"
                            Case "res_cstsrv"
                                formula.Text = "'" & Funcoes.LoadImpString("F0674") & "'"
                            Case "res_tot"
                                formula.Text = "'" & Funcoes.LoadImpString("F0100") & "'"
                            Case "res_subtot"
                                formula.Text = "'" & Funcoes.LoadImpString("F0142") & ":'"
                            Case "res_total"
                                formula.Text = "'" & Funcoes.LoadImpString("F0100").ToUpper & ":'"
                            Case "res_ntk"
                                formula.Text = "'" & Funcoes.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With
                If ParaEcra.Checked Then
                    With FormImpressao
                        .CRViewer.ReportSource = MyReport
                        .Text = Funcoes.LoadString("F2170") & " - " & Funcoes.LoadString("F0276")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(MyReport)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If MyReport IsNot Nothing Then MyReport.Close() : MyReport.Dispose()
                FormImpressao.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Prints the PlanoMab2 report for CBMaoObra indexes 1 and 2. The appended filter has no
    ''' leading AND: on a report with no selection formula and CodIntPlano = 42, the result is
    ''' {PlanoTrab.UltPlnTrb} = 42.
    ''' </summary>
    Public Sub ImprimirMaoObraPlaneada(ByVal MyReport As ReportDocument)

        Dim FormImpressao As New ImpRel

        If MyReport IsNot Nothing Then
            Try
                With MyReport
                    .DataDefinition.RecordSelectionFormula = .DataDefinition.RecordSelectionFormula & _
                    "{PlanoTrab.UltPlnTrb} = " & CodIntPlano
                    For Each formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case formula.Name
                            Case "res_tit"
                                ' The title and viewer caption reuse the combo's own text, which
                                ' is how the outputs for indexes 1 and 2 differ. No res_periodo,
                                ' grupo or idioma field is set here.
                                formula.Text = "'" & Funcoes.LoadImpString("F1812") & " - " & CBMaoObra.Text & "'"
                            Case "ExiRodEmp"
                                formula.Text = "'" & Funcoes.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                formula.Text = "'" & Funcoes.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                ' The filter description follows the cost variants' pattern but
                                ' starts with key F1812 instead of F2170.
                                formula.Text = "'" & Funcoes.LoadImpString("F1812") & " - " & _
                                                Funcoes.LoadImpString("F0556") & ": " & _
                                                Ano.Text & " - " & LBObjectos.Text & "'"
                            Case "res_texto"
                                formula.Text = "'" & Funcoes.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                formula.Text = "'" & Funcoes.FixString(Descritivo) & "'"
                            Case "res_ntk"
                                formula.Text = "'" & Funcoes.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With
                ' Output handling, error dialog and disposal are the same as in every other
                ' Imprimir method.
                If ParaEcra.Checked Then
                    With FormImpressao
                        .CRViewer.ReportSource = MyReport
                        .Text = Funcoes.LoadString("F1812") & " - " & CBMaoObra.Text
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(MyReport)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If MyReport IsNot Nothing Then MyReport.Close() : MyReport.Dispose()
                FormImpressao.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Prints the PlanoMab1 list for CBMaoObra index 0. Besides the shared header fields, it sets
    ''' res_func, res_tothh and res_total; the filter has no leading AND, as in
    ''' ImprimirMaoObraPlaneada.
    ''' </summary>
    Public Sub ImprimirMaoObraPlaneadaLista(ByVal MyReport As ReportDocument)

        Dim FormImpressao As New ImpRel

        If MyReport IsNot Nothing Then
            Try
                With MyReport
                    .DataDefinition.RecordSelectionFormula = .DataDefinition.RecordSelectionFormula & _
                    "{PlanoTrab.UltPlnTrb} = " & CodIntPlano
                    For Each formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case formula.Name
                            Case "res_tit"
                                ' The title uses key F2858 rather than CBMaoObra.Text; the two
                                ' give the same caption only while index 0 still holds the F2858
                                ' item.
                                formula.Text = "'" & Funcoes.LoadImpString("F1812") & " - " & Funcoes.LoadImpString("F2858") & "'" 'Lista
                            Case "ExiRodEmp"
                                formula.Text = "'" & Funcoes.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                formula.Text = "'" & Funcoes.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                formula.Text = "'" & Funcoes.LoadImpString("F1812") & " - " & _
                                                Funcoes.LoadImpString("F0556") & ": " & _
                                                Ano.Text & " - " & LBObjectos.Text & "'"
                            Case "res_texto"
                                formula.Text = "'" & Funcoes.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                formula.Text = "'" & Funcoes.FixString(Descritivo) & "'"
                            ' res_func, res_tothh and res_total are extra column and total labels
                            ' for the list layout; res_total is upper-cased with a colon, as in
                            ' the cost reports.
                            Case "res_func"
                                formula.Text = "'" & Funcoes.LoadImpString("F0273") & "'"
                            Case "res_tothh"
                                formula.Text = "'" & Funcoes.LoadImpString("F0139") & "'"
                            Case "res_total"
                                formula.Text = "'" & Funcoes.LoadImpString("F0100").ToUpper & ":'"
                            Case "res_ntk"
                                formula.Text = "'" & Funcoes.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With
                If ParaEcra.Checked Then
                    With FormImpressao
                        .CRViewer.ReportSource = MyReport
                        .Text = Funcoes.LoadString("F1812") & " - " & Funcoes.LoadString("F2858")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(MyReport)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If MyReport IsNot Nothing Then MyReport.Close() : MyReport.Dispose()
                FormImpressao.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Prints PlanoMat2 for CBMateriais indexes 1 and 2, filtering only on UltPlnTrb with no
    ''' leading AND. The title and caption take CBMateriais.Text, and idioma is also passed.
    ''' </summary>
    Public Sub ImprimirMateriaisPlaneados(ByVal MyReport As ReportDocument)

        Dim FormImpressao As New ImpRel

        If MyReport IsNot Nothing Then
            Try
                With MyReport
                    .DataDefinition.RecordSelectionFormula = .DataDefinition.RecordSelectionFormula & _
                    "{PlanoTrab.UltPlnTrb} = " & CodIntPlano
                    For Each formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case formula.Name
                            Case "res_tit"
                                ' Using the combo text in the title is what tells the outputs for
                                ' indexes 1 and 2 apart.
                                formula.Text = "'" & Funcoes.LoadImpString("F0576") & " - " & CBMateriais.Text & "'"
                            Case "ExiRodEmp"
                                formula.Text = "'" & Funcoes.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                formula.Text = "'" & Funcoes.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                formula.Text = "'" & Funcoes.LoadImpString("F0576") & " - " & _
                                                Funcoes.LoadImpString("F0556") & ": " & _
                                                Ano.Text & " - " & LBObjectos.Text & "'"
                            Case "res_texto"
                                formula.Text = "'" & Funcoes.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                formula.Text = "'" & Funcoes.FixString(Descritivo) & "'"
                            Case "idioma"
                                formula.Text = "'" & Funcoes.FixString(Propriedades.Idioma) & "'"
                            Case "res_ntk"
                                formula.Text = "'" & Funcoes.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With
                If ParaEcra.Checked Then
                    With FormImpressao
                        .CRViewer.ReportSource = MyReport
                        .Text = Funcoes.LoadString("F0576") & " - " & CBMateriais.Text
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(MyReport)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If MyReport IsNot Nothing Then MyReport.Close() : MyReport.Dispose()
                FormImpressao.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Prints PlanoMat1 for CBMateriais index 0. It adds res_artigo and res_tot to the shared
    ''' header fields and uses key F2858 in the title instead of the combo text.
    ''' </summary>
    Public Sub ImprimirMateriaisPlaneadosLista(ByVal MyReport As ReportDocument)

        Dim FormImpressao As New ImpRel

        If MyReport IsNot Nothing Then
            Try
                With MyReport
                    ' Same bare UltPlnTrb condition as the other list and materials reports.
                    .DataDefinition.RecordSelectionFormula = .DataDefinition.RecordSelectionFormula & _
                    "{PlanoTrab.UltPlnTrb} = " & CodIntPlano
                    For Each formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case formula.Name
                            Case "res_tit"
                                formula.Text = "'" & Funcoes.LoadImpString("F0576") & " - " & Funcoes.LoadImpString("F2858") & "'" 'Lista
                            Case "ExiRodEmp"
                                formula.Text = "'" & Funcoes.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                formula.Text = "'" & Funcoes.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                formula.Text = "'" & Funcoes.LoadImpString("F0576") & " - " & _
                                                Funcoes.LoadImpString("F0556") & ": " & _
                                                Ano.Text & " - " & LBObjectos.Text & "'"
                            Case "res_texto"
                                formula.Text = "'" & Funcoes.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                formula.Text = "'" & Funcoes.FixString(Descritivo) & "'"
                            Case "idioma"
                                formula.Text = "'" & Funcoes.FixString(Propriedades.Idioma) & "'"
                            ' res_artigo and res_tot are the extra labels this list layout
                            ' receives; res_tot keeps the loaded text's case.
                            Case "res_artigo"
                                formula.Text = "'" & Funcoes.LoadImpString("F0045") & "'"
                            Case "res_tot"
                                formula.Text = "'" & Funcoes.LoadImpString("F0100") & "'"
                            Case "res_ntk"
                                formula.Text = "'" & Funcoes.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With
                If ParaEcra.Checked Then
                    With FormImpressao
                        .CRViewer.ReportSource = MyReport
                        .Text = Funcoes.LoadString("F0576") & " - " & Funcoes.LoadString("F2858")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(MyReport)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If MyReport IsNot Nothing Then MyReport.Close() : MyReport.Dispose()
                FormImpressao.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Prints the Plano report for either CBPlanoTrabalhos item. The combo text goes into both the
    ''' title and the filter description, while the viewer caption is key F2167 alone. It also sets
    ''' res_d, res_s and res_m in upper case.
    ''' </summary>
    Public Sub ImprimirPlanoTrabalhos(ByVal MyReport As ReportDocument)

        Dim FormImpressao As New ImpRel

        If MyReport IsNot Nothing Then
            Try
                With MyReport
                    ' The filter has no leading AND, so the plan condition stands alone when the
                    ' loaded report has no selection formula.
                    .DataDefinition.RecordSelectionFormula = .DataDefinition.RecordSelectionFormula & _
                    "{PlanoTrab.UltPlnTrb} = " & CodIntPlano
                    For Each formula As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case formula.Name
                            Case "res_tit"
                                ' The title carries the selected combo text, which is how the two
                                ' CBPlanoTrabalhos items differ in output.
                                formula.Text = "'" & Funcoes.LoadImpString("F2167") & " - " & CBPlanoTrabalhos.Text & "'"
                            Case "ExiRodEmp"
                                formula.Text = "'" & Funcoes.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro"
                                formula.Text = "'" & Funcoes.LoadImpString("F0085") & "'"
                            Case "res_filtroimp"
                                ' The filter description joins the F2167 key text, the year label,
                                ' the Ano text, the LBObjectos caption and the combo text with ' -
                                ' ' separators.
                                formula.Text = "'" & Funcoes.LoadImpString("F2167") & " - " & _
                                                Funcoes.LoadImpString("F0556") & ": " & _
                                                Ano.Text & " - " & LBObjectos.Text & " - " & CBPlanoTrabalhos.Text & "'"
                            Case "res_texto"
                                formula.Text = "'" & Funcoes.LoadImpString("F0083") & ":'"
                            Case "res_textoimp"
                                formula.Text = "'" & Funcoes.FixString(Descritivo) & "'"
                            Case "res_ot"
                                formula.Text = "'" & Funcoes.LoadImpString("F0050") & ":'"
                            Case "res_fmp"
                                formula.Text = "'" & Funcoes.LoadImpString("F0671") & ":'"
                            ' res_d, res_s and res_m take keys F0686, F0687 and F0688 in upper
                            ' case.
                            Case "res_d"
                                formula.Text = "'" & Funcoes.LoadImpString("F0686").ToUpper & "'"
                            Case "res_s"
                                formula.Text = "'" & Funcoes.LoadImpString("F0687").ToUpper & "'"
                            Case "res_m"
                                formula.Text = "'" & Funcoes.LoadImpString("F0688").ToUpper & "'"
                            Case "res_total"
                                ' Here res_total keeps the loaded text's case and has no colon,
                                ' unlike the cost and labour-list reports, which upper-case it and
                                ' add one.
                                formula.Text = "'" & Funcoes.LoadImpString("F0100") & "'"
                            Case "res_ntk"
                                formula.Text = "'" & Funcoes.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With
                If ParaEcra.Checked Then
                    With FormImpressao
                        .CRViewer.ReportSource = MyReport
                        .Text = Funcoes.LoadString("F2167")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then
                    ImprimirRelatório(MyReport)
                End If
            Catch ex As Exception
                With New ObsaRen.Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            Finally
                If MyReport IsNot Nothing Then MyReport.Close() : MyReport.Dispose()
                FormImpressao.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Runs the checks in order and stops at the first failure, showing a message and returning
    ''' False: year present, year numeric, then at least one work type. The year has no range check,
    ''' so any numeric text passes. For example, 12a fails the second test, while 7 passes both year
    ''' tests.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        ' Trimming first means a year of only spaces counts as empty rather than failing the
        ' numeric test.
        If Ano.Text.Trim = "" Then
            'Ano Obrigatório
            MsgBox(Funcoes.LoadString("F1387"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            ' Focus goes back to Ano, where Ano_GotFocus selects the whole text ready for
            ' retyping.
            Ano.Focus()
            Return False
        ElseIf Not IsNumeric(Ano.Text.Trim) Then
            'Ano tem que ser Numérico
            MsgBox(Funcoes.LoadString("F1408"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            Ano.Focus()
            Return False
        ElseIf Not CBSistematico.Checked And Not CBPlaneado.Checked And Not CBNaoPlaneado.Checked Then
            'Fazer um mínimo de Opções de Tipos de Trabalho
            MsgBox(Funcoes.LoadString("F3640"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            ' The work-type message leaves focus unchanged; CBPlaneado_CheckedChanged and
            ' CBSistematico_CheckedChanged keep only the pairing between those two boxes, not this
            ' minimum.
            Return False
        End If
        ' True lets OK_Click continue to report loading; nothing here checks the report family or
        ' destination selection.
        Return True
    End Function

End Class
