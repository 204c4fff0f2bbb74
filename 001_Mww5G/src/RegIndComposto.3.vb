' Lets the user create, open, calculate and print a composite indicator that is defined by a
' formula and shows monthly values, a total and an average. The form's Tag string picks the mode:
' "AbrirInd" opens, "CalcularInd" opens and calculates at once, and "IncluirInd" starts a new
' record. The trailing letter E, O, P or T picks the family and its access code. Load fills in the
' text, fills the two combos, then branches on Tag. The Alterar flag decides whether edits
' re-enable Aplicar, which saves through GravarIndicador. Each combo's Tag holds the last index it
' handled, so a repeated selection is ignored.
Partial Public Class RegIndComposto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters here: captions first, then the combos, then the mode branch. Setting
    ''' SelectedIndex on each combo already runs its change handler once. That handler can enable
    ''' Aplicar when Alterar is True, so every mode branch below disables Aplicar again after
    ''' loading.
    ''' </summary>
    Private Sub RegIndComposto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The language is captured once at load and later handed to the formula editor, so the
        ' editor uses the language this form opened with.
        IdiomaFormula = Propriedades.Idioma

        With Funções
            LBCodIndicador.Text = .LoadString("F0181") & ":" 'Código
            LBDscIndicador.Text = .LoadString("F0137") & ":" 'Descrição
            LBPeriodo.Text = .LoadString("F1902") & ":" 'Período Referência
            LBFormula.Text = .LoadString("F1871") & ":" 'Fórmula
            ' The button reuses the Fórmula caption without the trailing colon that the label
            ' gets.
            FormulaEditor.Text = .LoadString("F1871")

            LBResultado.Text = .LoadString("F1913") & ":" 'Mostrar resultado
            GBResultado.Text = .LoadString("F1908") 'Resultado

            LBTotal.Text = .LoadString("F0100") & ":" 'Total
            LBMedia.Text = .LoadString("F1905") & ":" 'Média

            Calcular.Text = .LoadString("F0989") 'Calcular

            Imprimir.Text = .LoadString("F0074") 'Imprimir
            OK.Text = .LoadString("F0075") 'OK
            Cancelar.Text = .LoadString("F0076") 'Cancelar
            Aplicar.Text = .LoadString("F0011") 'Aplicar
        End With

        ' The item order is a contract: indices 0, 1 and 2 are the Case values in
        ' CBPeriodo_SelectedIndexChanged.
        With CBPeriodo 'Períodos referência
            .Items.Clear()
            .Items.Add(Funções.LoadString("F0556")) 'Ano
            .Items.Add(Funções.LoadString("F1903")) 'Ultimos 12 meses
            .Items.Add(Funções.LoadString("F1904")) 'Outro período
            ' -1 never equals a valid index, so the SelectedIndex = 0 that follows is seen as a
            ' change and sets up the one-year layout.
            .Tag = -1
            .SelectedIndex = 0
        End With

        ' The item order matches Case 0 to 3 in CBResultado_SelectedIndexChanged; index 0 shows
        ' both Total and Média.
        With CBResultado 'Resultados
            .Items.Clear()
            .Items.Add(Funções.LoadString("F0100") & " + " & Funções.LoadString("F1905")) 'Total + Média
            .Items.Add(Funções.LoadString("F0100")) 'Total
            .Items.Add(Funções.LoadString("F1905")) 'Média
            .Items.Add(Funções.LoadString("F1450")) 'Nenhum
            .Tag = -1
            .SelectedIndex = 0
        End With

        ' Sort settings for printing: ascending on field CodAnlInd of table Analises.
        With OrdemImprimir
            .Tabela = "Analises"
            .Campo = "CodAnlInd"
            .Ordem = CrystalDecisions.Shared.SortDirection.AscendingOrder
        End With

        ' Every branch is tested, but the mode strings are distinct, so at most one runs. In the
        ' open modes, AbrirIndE/O/P/T fill the controls and Aplicar is then switched off so the
        ' load does not count as an edit.
        If Me.Tag = "AbrirIndE" Then
            Me.Text = Funções.LoadString("F1303") 'Análises Financeiras
            AbrirIndE()
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AbrirIndO" Then
            Me.Text = Funções.LoadString("F1304") 'Análises Operacionais
            AbrirIndO()
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AbrirIndP" Then
            Me.Text = Funções.LoadString("F1914") 'Indicadores Produção
            AbrirIndP()
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AbrirIndT" Then
            Me.Text = Funções.LoadString("F1305") 'Analises Tecnicas
            AbrirIndT()
            Aplicar.Enabled = False
        End If

        ' The calculate modes repeat the open step and then run the family's calculation straight
        ' away, so the user sees results without pressing Calcular.
        If Me.Tag = "CalcularIndE" Then
            Me.Text = Funções.LoadString("F1303") 'Análises Financeiras
            AbrirIndE()
            Aplicar.Enabled = False
            CalcularIndE()
        End If
        If Me.Tag = "CalcularIndO" Then
            Me.Text = Funções.LoadString("F1304") 'Análises Operacionais
            AbrirIndO()
            Aplicar.Enabled = False
            CalcularIndO()
        End If
        If Me.Tag = "CalcularIndP" Then
            Me.Text = Funções.LoadString("F1914") 'Indicadores Produção
            AbrirIndP()
            Aplicar.Enabled = False
            CalcularIndP()
        End If
        If Me.Tag = "CalcularIndT" Then
            Me.Text = Funções.LoadString("F1305") 'Analises Tecnicas
            AbrirIndT()
            Aplicar.Enabled = False
            CalcularIndT()
        End If

        ' In the include modes, a False from IncluirInd marks the dialog as cancelled. The reset
        ' lines after it still run either way.
        If Me.Tag = "IncluirIndE" Then
            Me.Text = Funções.LoadString("F1381") 'Incluir Indicador Financeiro
            If Not IncluirInd() Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
            ' An empty code Tag means nothing has been stored yet; Aplicar_Click reads this Tag to
            ' decide whether to set IncluirIndicador.
            Me.CodIndicador.Tag = ""
            CBPeriodo.SelectedIndex = 0
            ' The current year goes in as text before CalcularPeriodoAnalise, because the period
            ' is recomputed from the Ano field.
            Ano.Text = Now.Year
            CalcularPeriodoAnalise()
            Formula.Text = ""
            Formula.Tag = ""
            CBResultado.SelectedIndex = 0
            Me.ActiveControl = CodIndicador
            Aplicar.Enabled = False
        End If
        If Me.Tag = "IncluirIndO" Then
            Me.Text = Funções.LoadString("F1382") 'Incluir Indicador Operacional
            If Not IncluirInd() Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
            Me.CodIndicador.Tag = ""
            CBPeriodo.SelectedIndex = 0
            Ano.Text = Now.Year
            CalcularPeriodoAnalise()
            Formula.Text = ""
            Formula.Tag = ""
            CBResultado.SelectedIndex = 0
            Me.ActiveControl = CodIndicador
            Aplicar.Enabled = False
        End If
        If Me.Tag = "IncluirIndP" Then
            Me.Text = Funções.LoadString("F1915") 'Incluir Indicador Produção
            If Not IncluirInd() Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
            Me.CodIndicador.Tag = ""
            CBPeriodo.SelectedIndex = 0
            Ano.Text = Now.Year
            CalcularPeriodoAnalise()
            Formula.Text = ""
            Formula.Tag = ""
            CBResultado.SelectedIndex = 0
            Me.ActiveControl = CodIndicador
            Aplicar.Enabled = False
        End If
        If Me.Tag = "IncluirIndT" Then
            Me.Text = Funções.LoadString("F1383") 'Incluir Indicador Técnico
            If Not IncluirInd() Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
            Me.CodIndicador.Tag = ""
            CBPeriodo.SelectedIndex = 0
            Ano.Text = Now.Year
            CalcularPeriodoAnalise()
            Formula.Text = ""
            Formula.Tag = ""
            CBResultado.SelectedIndex = 0
            Me.ActiveControl = CodIndicador
            Aplicar.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' ValidarNumeroInteiro returns the character to keep, and writing it back into KeyChar is what
    ''' filters what is typed into the year.
    ''' </summary>
    Private Sub Ano_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Ano.KeyPress
        e.KeyChar = Funções.ValidarNumeroInteiro(e.KeyChar)
    End Sub

    ''' <summary>
    ''' The period is only recomputed when the year box loses focus, not on each keystroke.
    ''' </summary>
    Private Sub Ano_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ano.LostFocus
        Call CalcularPeriodoAnalise()
    End Sub

    ''' <summary>
    ''' Each family maps to one access code: E to ANE001, T to ANE002, O to ANE003, P to ANE004.
    ''' Aplicar is disabled only when GravarIndicador returns True, so a failed save leaves it
    ''' enabled for another try.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        If Me.Tag = "AbrirIndE" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) Then
            If GravarIndicador() Then Aplicar.Enabled = False
        End If
        If Me.Tag = "AbrirIndO" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) Then
            If GravarIndicador() Then Aplicar.Enabled = False
        End If
        If Me.Tag = "AbrirIndP" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) Then
            If GravarIndicador() Then Aplicar.Enabled = False
        End If
        If Me.Tag = "AbrirIndT" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) Then
            If GravarIndicador() Then Aplicar.Enabled = False
        End If

        If Me.Tag = "CalcularIndE" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) Then
            If GravarIndicador() Then Aplicar.Enabled = False
        End If
        If Me.Tag = "CalcularIndO" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) Then
            If GravarIndicador() Then Aplicar.Enabled = False
        End If
        If Me.Tag = "CalcularIndP" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) Then
            If GravarIndicador() Then Aplicar.Enabled = False
        End If
        If Me.Tag = "CalcularIndT" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) Then
            If GravarIndicador() Then Aplicar.Enabled = False
        End If


        ' After a successful save in include mode, the form is cleared for the next new indicator
        ' instead of closing. This lets several indicators be entered in one session.
        If Me.Tag = "IncluirIndE" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) Then
            ' IncluirIndicador becomes True only when the code Tag already holds a value. It is
            ' set back to False once the save succeeds.
            If Me.Tag = "IncluirIndE" And Me.CodIndicador.Tag <> "" Then IncluirIndicador = True
            If GravarIndicador() Then
                ' Alterar is switched off during the reset so the TextChanged handlers fired by
                ' clearing fields do not re-enable Aplicar.
                Alterar = False
                IncluirIndicador = False
                CodIndicador.Tag = ""
                CodIndicador.Text = ""
                DscIndicador.Text = ""
                Ano.Text = Now.Year
                ' The year is set first so the period recalculation uses the current year.
                CalcularPeriodoAnalise()
                Formula.Tag = ""
                Formula.Text = ""
                ' Tag and Text are cleared together for every month, the total and the average, so
                ' nothing from the saved indicator carries into the next one.
                Janeiro.Tag = "" : Janeiro.Text = ""
                Fevereiro.Tag = "" : Fevereiro.Text = ""
                Março.Tag = "" : Março.Text = ""
                Abril.Tag = "" : Abril.Text = ""
                Maio.Tag = "" : Maio.Text = ""
                Junho.Tag = "" : Junho.Text = ""
                Julho.Tag = "" : Julho.Text = ""
                Agosto.Tag = "" : Agosto.Text = ""
                Setembro.Tag = "" : Setembro.Text = ""
                Outubro.Tag = "" : Outubro.Text = ""
                Novembro.Tag = "" : Novembro.Text = ""
                Dezembro.Tag = "" : Dezembro.Text = ""
                Total.Tag = "" : Total.Text = ""
                Media.Tag = "" : Media.Text = ""
                ' IncluirInd is called again to start the next record, and a False result marks
                ' the dialog as cancelled, as it does at load.
                If Not IncluirInd() Then
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                End If
                Me.ActiveControl = CodIndicador
                Aplicar.Enabled = False
                ' Alterar is restored only after all fields are reset, so later user edits enable
                ' Aplicar again.
                Alterar = True
            End If
        End If
        ' Same save-and-reset cycle for the O family, gated by ANE003.
        If Me.Tag = "IncluirIndO" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) Then
            If Me.Tag = "IncluirIndO" And Me.CodIndicador.Tag <> "" Then IncluirIndicador = True
            If GravarIndicador() Then
                Alterar = False
                IncluirIndicador = False
                CodIndicador.Tag = ""
                CodIndicador.Text = ""
                DscIndicador.Text = ""
                Ano.Text = Now.Year
                CalcularPeriodoAnalise()
                Formula.Tag = ""
                Formula.Text = ""
                Janeiro.Tag = "" : Janeiro.Text = ""
                Fevereiro.Tag = "" : Fevereiro.Text = ""
                Março.Tag = "" : Março.Text = ""
                Abril.Tag = "" : Abril.Text = ""
                Maio.Tag = "" : Maio.Text = ""
                Junho.Tag = "" : Junho.Text = ""
                Julho.Tag = "" : Julho.Text = ""
                Agosto.Tag = "" : Agosto.Text = ""
                Setembro.Tag = "" : Setembro.Text = ""
                Outubro.Tag = "" : Outubro.Text = ""
                Novembro.Tag = "" : Novembro.Text = ""
                Dezembro.Tag = "" : Dezembro.Text = ""
                Total.Tag = "" : Total.Text = ""
                Media.Tag = "" : Media.Text = ""
                If Not IncluirInd() Then
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                End If
                Me.ActiveControl = CodIndicador
                Aplicar.Enabled = False
                Alterar = True
            End If
        End If
        ' Same save-and-reset cycle for the P family, gated by ANE004.
        If Me.Tag = "IncluirIndP" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) Then
            If Me.Tag = "IncluirIndP" And Me.CodIndicador.Tag <> "" Then IncluirIndicador = True
            If GravarIndicador() Then
                Alterar = False
                IncluirIndicador = False
                CodIndicador.Tag = ""
                CodIndicador.Text = ""
                DscIndicador.Text = ""
                Ano.Text = Now.Year
                CalcularPeriodoAnalise()
                Formula.Tag = ""
                Formula.Text = ""
                Janeiro.Tag = "" : Janeiro.Text = ""
                Fevereiro.Tag = "" : Fevereiro.Text = ""
                Março.Tag = "" : Março.Text = ""
                Abril.Tag = "" : Abril.Text = ""
                Maio.Tag = "" : Maio.Text = ""
                Junho.Tag = "" : Junho.Text = ""
                Julho.Tag = "" : Julho.Text = ""
                Agosto.Tag = "" : Agosto.Text = ""
                Setembro.Tag = "" : Setembro.Text = ""
                Outubro.Tag = "" : Outubro.Text = ""
                Novembro.Tag = "" : Novembro.Text = ""
                Dezembro.Tag = "" : Dezembro.Text = ""
                Total.Tag = "" : Total.Text = ""
                Media.Tag = "" : Media.Text = ""
                If Not IncluirInd() Then
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                End If
                Me.ActiveControl = CodIndicador
                Aplicar.Enabled = False
                Alterar = True
            End If
        End If
        ' Same save-and-reset cycle for the T family, gated by ANE002.
        If Me.Tag = "IncluirIndT" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) Then
            If Me.Tag = "IncluirIndT" And Me.CodIndicador.Tag <> "" Then IncluirIndicador = True
            If GravarIndicador() Then
                Alterar = False
                IncluirIndicador = False
                CodIndicador.Tag = ""
                CodIndicador.Text = ""
                DscIndicador.Text = ""
                Ano.Text = Now.Year
                CalcularPeriodoAnalise()
                Formula.Tag = ""
                Formula.Text = ""
                Janeiro.Tag = "" : Janeiro.Text = ""
                Fevereiro.Tag = "" : Fevereiro.Text = ""
                Março.Tag = "" : Março.Text = ""
                Abril.Tag = "" : Abril.Text = ""
                Maio.Tag = "" : Maio.Text = ""
                Junho.Tag = "" : Junho.Text = ""
                Julho.Tag = "" : Julho.Text = ""
                Agosto.Tag = "" : Agosto.Text = ""
                Setembro.Tag = "" : Setembro.Text = ""
                Outubro.Tag = "" : Outubro.Text = ""
                Novembro.Tag = "" : Novembro.Text = ""
                Dezembro.Tag = "" : Dezembro.Text = ""
                Total.Tag = "" : Total.Text = ""
                Media.Tag = "" : Media.Text = ""
                If Not IncluirInd() Then
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                End If
                Me.ActiveControl = CodIndicador
                Aplicar.Enabled = False
                Alterar = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the last letter of the mode string matters here. Every mode ends in E, O, P or T, so
    ''' exactly one calculation runs, whatever the mode prefix.
    ''' </summary>
    Private Sub Calcular_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Calcular.Click
        If Me.Tag.ToString.EndsWith("E") Then CalcularIndE()
        If Me.Tag.ToString.EndsWith("O") Then CalcularIndO()
        If Me.Tag.ToString.EndsWith("P") Then CalcularIndP()
        If Me.Tag.ToString.EndsWith("T") Then CalcularIndT()
    End Sub

    ''' <summary>
    ''' In the open and calculate modes, Cancelar simply cancels. In include mode it calls
    ''' ApagarIndicador, and the form closes as cancelled only if that returns True.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        If Me.Tag.ToString.StartsWith("AbrirInd") Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
        If Me.Tag.ToString.StartsWith("CalcularInd") Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
        If Me.Tag.ToString.StartsWith("IncluirInd") Then
            If ApagarIndicador() Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Else
                ' DialogResult None keeps the form open, so the user can retry or save instead.
                Me.DialogResult = Windows.Forms.DialogResult.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Tag guard skips the handler when the index equals the last one handled. The guard also
    ''' makes the first load-time selection run, because Tag starts at -1.
    ''' </summary>
    Private Sub CBPeriodo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBPeriodo.SelectedIndexChanged
        If CBPeriodo.Tag <> CBPeriodo.SelectedIndex Then
            Select Case CBPeriodo.SelectedIndex
                ' Whole-year mode: only the Ano box shows and the start label is bold brown with
                ' the year caption. The end picker is hidden and all twelve months are shown.
                Case 0 'Um ano
                    With LBPInicio
                        .Font = New Font(LBPInicio.Font, FontStyle.Bold)
                        .ForeColor = Color.Brown
                        .Text = Funções.LoadString("F0556") & ":"
                    End With
                    PInicio.Visible = False : Ano.Visible = True
                    LBPFim.Visible = False : PFim.Visible = False
                    LBJun.Visible = True : Junho.Visible = True
                    LBJul.Visible = True : Julho.Visible = True
                    LBAgo.Visible = True : Agosto.Visible = True
                    LBSet.Visible = True : Setembro.Visible = True
                    LBOut.Visible = True : Outubro.Visible = True
                    LBNov.Visible = True : Novembro.Visible = True
                    LBDez.Visible = True : Dezembro.Visible = True
                ' Last-twelve-months mode swaps the year box for the start and end pickers and
                ' keeps all twelve month boxes.
                Case 1 'Ultimos doze meses
                    With LBPInicio
                        .Font = New Font(LBPInicio.Font, FontStyle.Regular)
                        .ForeColor = SystemColors.ControlText
                        .Text = Funções.LoadString("F0006") & ":"
                    End With
                    Ano.Visible = False : PInicio.Visible = True
                    With LBPFim
                        .Text = Funções.LoadString("F0007") & ":"
                        .Visible = True
                    End With
                    PFim.Visible = True
                    LBJun.Visible = True : Junho.Visible = True
                    LBJul.Visible = True : Julho.Visible = True
                    LBAgo.Visible = True : Agosto.Visible = True
                    LBSet.Visible = True : Setembro.Visible = True
                    LBOut.Visible = True : Outubro.Visible = True
                    LBNov.Visible = True : Novembro.Visible = True
                    LBDez.Visible = True : Dezembro.Visible = True
                ' Other-period mode also uses the start and end pickers, but hides June to
                ' December, leaving five month boxes (January to May) on screen.
                Case 2 'Outro período
                    With LBPInicio
                        .Font = New Font(LBPInicio.Font, FontStyle.Regular)
                        .ForeColor = SystemColors.ControlText
                        .Text = Funções.LoadString("F0006") & ":"
                    End With
                    Ano.Visible = False : PInicio.Visible = True
                    With LBPFim
                        .Text = Funções.LoadString("F0007") & ":"
                        .Visible = True
                    End With
                    PFim.Visible = True
                    LBJun.Visible = False : Junho.Visible = False
                    LBJul.Visible = False : Julho.Visible = False
                    LBAgo.Visible = False : Agosto.Visible = False
                    LBSet.Visible = False : Setembro.Visible = False
                    LBOut.Visible = False : Outubro.Visible = False
                    LBNov.Visible = False : Novembro.Visible = False
                    LBDez.Visible = False : Dezembro.Visible = False
            End Select
            ' Tag is stored before the follow-up calls, so any re-entry with the same index is
            ' ignored. Then the period and the result labels are refreshed for the new layout.
            CBPeriodo.Tag = CBPeriodo.SelectedIndex
            Call CalcularPeriodoAnalise()
            Call ActualizarLabelsResultado()
            ' A period change counts as an edit only while Alterar is True.
            If Alterar Then Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The Tag guard works the same way as in the period combo: the first handling at load happens
    ''' only because Tag starts at -1.
    ''' </summary>
    Private Sub CBResultado_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBResultado.SelectedIndexChanged
        If CBResultado.Tag <> CBResultado.SelectedIndex Then
            Select Case CBResultado.SelectedIndex
                Case 0 'Total + Média
                    LBTotal.Visible = True : Total.Visible = True
                    LBMedia.Visible = True : Media.Visible = True
                Case 1 'Total
                    LBTotal.Visible = True : Total.Visible = True
                    LBMedia.Visible = False : Media.Visible = False
                Case 2 'Média
                    LBTotal.Visible = False : Total.Visible = False
                    LBMedia.Visible = True : Media.Visible = True
                Case 3 'Nenhum
                    LBTotal.Visible = False : Total.Visible = False
                    LBMedia.Visible = False : Media.Visible = False
            End Select
            CBResultado.Tag = CBResultado.SelectedIndex
            ' When Alterar is True, ApagarValoresIndicador is called and Aplicar is enabled, as
            ' after a formula change in the editor. During load or reset, with Alterar False,
            ' neither happens.
            If Alterar Then
                Call ApagarValoresIndicador()
                Aplicar.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' This one handler serves Ano, CodIndicador and DscIndicador. The DirectCast needs every wired
    ''' sender to be a TextBox, so only TextBoxes may be added to its Handles list.
    ''' </summary>
    Private Sub CodIndicador_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ano.GotFocus, CodIndicador.GotFocus, DscIndicador.GotFocus
        DirectCast(sender, Windows.Forms.TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' The same three boxes share this handler: any text change counts as an edit only while
    ''' Alterar is True.
    ''' </summary>
    Private Sub CodIndicador_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ano.TextChanged, CodIndicador.TextChanged, DscIndicador.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub Formula_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Formula.Paint, Total.Paint, Media.Paint, PInicio.Paint, PFim.Paint, Janeiro.Paint, Fevereiro.Paint, Março.Paint, Abril.Paint, Maio.Paint, Junho.Paint, Julho.Paint, Agosto.Paint, Setembro.Paint, Outubro.Paint, Novembro.Paint, Dezembro.Paint
        ' The sizes are read late-bound from sender. The rectangle is one pixel smaller than the
        ' control because DrawRectangle includes its right and bottom edges: a control 100 pixels
        ' wide gets a border from x = 0 to x = 99.
        Dim Rec As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rec)
    End Sub

    Private Sub Formula_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Formula.TextChanged
        ' Same rule as the text boxes: the formula counts as an edit only while Alterar is True.
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    Private Sub FormulaEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormulaEditor.Click
        ' The editor gets the formula's Tag, its Text and the language captured at load.
        Dim FormEdit As New EditorFormulaComposto
        FormEdit.Formula.Tag = Formula.Tag
        FormEdit.Formula.Text = Formula.Text
        FormEdit.IdiomaFormula = IdiomaFormula
        If FormEdit.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only a change in Text counts. If the editor returns the same Text, its Tag is not
            ' copied back and no values are cleared.
            If Formula.Text <> FormEdit.Formula.Text Then
                Formula.Tag = FormEdit.Formula.Tag
                Formula.Text = FormEdit.Formula.Text
                Call ApagarValoresIndicador()
            End If
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' explicitly.
        FormEdit.Dispose()
        FormEdit = Nothing
    End Sub

    Private Sub Imprimir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Imprimir.Click
        ' As with Calcular, only the final letter of the mode string picks which print routine
        ' runs.
        If Me.Tag.ToString.EndsWith("E") Then ImprimirIndE()
        If Me.Tag.ToString.EndsWith("O") Then ImprimirIndO()
        If Me.Tag.ToString.EndsWith("P") Then ImprimirIndP()
        If Me.Tag.ToString.EndsWith("T") Then ImprimirIndT()
    End Sub

End Class
