' Event handlers for a general-settings form. They filter and reformat what is typed in numeric
' fields, and keep a remembered code prefix in the Tag of two code boxes before reloading those
' boxes' lists. They also open pickers from buttons or F4, switch tabs through hover-highlighted
' labels, import a licence file, and colour placeholder tokens in two title templates. Most
' handlers hand the real work to members of the same partial class (Seleccionar*, Carregar*,
' Formatar*, GravarConfGerais) or to the Funcoes and FLicense helpers. Several handlers set
' form-level Boolean flags (LicAlterado, TempoInactivadeAlteredo, TituloOTAlterado,
' TituloPedidoAlterado) that record which settings changed. Four of the tab labels respond only
' when Principal.Produto is "MWW".
Option Explicit On
Imports ObsaRen.LibraryConstants

Partial Public Class ConfGerais
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Typing a dot clears the remembered prefix in Tag. When focus then leaves, the LostFocus
    ''' handler finds Tag empty and stores the whole current text as the new prefix.
    ''' </summary>
    Private Sub CodRubOutros_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubOutros.KeyPress
        If e.KeyChar = "." Then
            CodRubOutros.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' Keeps Tag as the code prefix to load with, then always reloads through CarregarRubOutros.
    ''' Empty text clears Tag. Text that still starts with the stored Tag leaves it unchanged, and
    ''' any other text replaces it. Example: with Tag "12", text "12.3" keeps Tag "12", while text
    ''' "45" makes Tag "45".
    ''' </summary>
    Private Sub CodRubOutros_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRubOutros.LostFocus
        If CodRubOutros.Text = "" Then
            CodRubOutros.Tag = ""
        ElseIf CodRubOutros.Tag <> "" Then
            ' Tag is an Object, so CStr is needed before it can be passed to StartsWith. The
            ' comparison is case-sensitive and culture-aware.
            If Not CodRubOutros.Text.StartsWith(CStr(CodRubOutros.Tag)) Then
                CodRubOutros.Tag = CodRubOutros.Text
            End If
        Else
            CodRubOutros.Tag = CodRubOutros.Text
        End If
        CarregarRubOutros()
    End Sub

    ''' <summary>
    ''' F4 opens the same picker as the RubSaidas button, but focus stays where it is because this
    ''' handler does not call Focus afterwards.
    ''' </summary>
    Private Sub CodRubSaidas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubSaidas.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarRubSaidas()
        End If
    End Sub

    ''' <summary>
    ''' Same prefix-reset rule as CodRubOutros_KeyPress, applied to the outgoing-items code box.
    ''' </summary>
    Private Sub CodRubSaidas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubSaidas.KeyPress
        If e.KeyChar = "." Then
            CodRubSaidas.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' Same Tag bookkeeping as CodRubOutros_LostFocus, followed by a reload through
    ''' CarregarRubSaidas. Example: with Tag "3", text "3.1" keeps "3"; clearing the box sets Tag to
    ''' empty before the reload.
    ''' </summary>
    Private Sub CodRubSaidas_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodRubSaidas.LostFocus
        If CodRubSaidas.Text = "" Then
            CodRubSaidas.Tag = ""
        ElseIf CodRubSaidas.Tag <> "" Then
            If Not CodRubSaidas.Text.StartsWith(CStr(CodRubSaidas.Tag)) Then
                CodRubSaidas.Tag = CodRubSaidas.Text
            End If
        Else
            CodRubSaidas.Tag = CodRubSaidas.Text
        End If
        CarregarRubSaidas()
    End Sub

    ''' <summary>
    ''' The picker opens only while CodDocCustoSaidas is enabled, so a disabled code box also
    ''' disables its button. Focus returns to the code box afterwards.
    ''' </summary>
    Private Sub DocCustoSaidas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocCustoSaidas.Click
        If CodDocCustoSaidas.Enabled Then
            SeleccionarDocumentosCusto()
            CodDocCustoSaidas.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Shared by sixteen numeric text boxes, so tabbing into any of them selects all of its text
    ''' and the next keystroke overwrites the value. The cast assumes every listed control is a
    ''' TextBox.
    ''' </summary>
    Private Sub Emergencia_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles OTAlarmeNaoSistematicasAmarelo.GotFocus, OTAlarmeSistematicasAmarelo.GotFocus, OTAlarmeNaoSistematicasLaranja.GotFocus, OTAlarmeSistematicasLaranja.GotFocus, OTNormal.GotFocus, OTUrgente.GotFocus, OTPrioritario.GotFocus, OTCritico.GotFocus, PedidosManDiasConclusao.GotFocus, Normal.GotFocus, Urgencia.GotFocus, Emergencia.GotFocus, PedidosMatDiasConclusao.GotFocus, PedidosCmpDiasConclusao.GotFocus, TXIVA.GotFocus, OTEncerrarDias.GotFocus
        CType(sender, System.Windows.Forms.TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Each typed character is replaced by whatever Funcoes.ValidarNumero returns for it. TXIVA
    ''' uses the same call through its own handler, while the day-count fields use
    ''' ValidarNumeroInteiro instead.
    ''' </summary>
    Private Sub Emergencia_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles OTNormal.KeyPress, OTUrgente.KeyPress, OTPrioritario.KeyPress, OTCritico.KeyPress, Normal.KeyPress, Urgencia.KeyPress, Emergencia.KeyPress
        e.KeyChar = Funcoes.ValidarNumero(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Rewrites numeric text in its decimal display form through MyExtensions.ToDecimal. Text that
    ''' IsNumeric rejects, including an empty box, is left as typed and is not cleared.
    ''' </summary>
    Private Sub Emergencia_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles OTNormal.LostFocus, OTUrgente.LostFocus, OTPrioritario.LostFocus, OTCritico.LostFocus, Normal.LostFocus, Urgencia.LostFocus, Emergencia.LostFocus, TXIVA.LostFocus
        Dim Entidade As System.Windows.Forms.TextBox = CType(sender, System.Windows.Forms.TextBox)
        If IsNumeric(Entidade.Text) Then
            Entidade.Text = MyExtensions.ToDecimal(CDbl(Entidade.Text))
        End If
    End Sub

    ''' <summary>
    ''' Opens the work-schedule picker, then moves focus to the schedule code box so the result can
    ''' be seen or edited.
    ''' </summary>
    Private Sub HorTrab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HorTrab.Click
        SeleccionarHorarioTrabalho()
        CodHorTrab.Focus()
    End Sub

    ''' <summary>
    ''' The labels act as tab headers and switch only on a left-button release, so right clicks are
    ''' ignored.
    ''' </summary>
    Private Sub LBCustos_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBCustos.MouseUp
        If e.Button = MouseButtons.Left Then
            SeleccionarTabulador("Custos")
        End If
    End Sub

    ''' <summary>
    ''' Besides needing the left button, this tab can be selected only when Principal.Produto is
    ''' exactly "MWW". For every other product value the click does nothing.
    ''' </summary>
    Private Sub LBEncomendas_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBEncomendas.MouseUp
        If e.Button = MouseButtons.Left AndAlso Principal.Produto = "MWW" Then
            SeleccionarTabulador("Encomendas")
        End If
    End Sub

    ''' <summary>
    ''' Hover highlight shared by all ten tab labels. It is undone by LBGeral_MouseLeave, which sets
    ''' the colour back to SystemColors.Control rather than to any colour the label had before.
    ''' </summary>
    Private Sub LBGeral_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBGeral.MouseEnter, LBLicenciamento.MouseEnter, LBParque.MouseEnter, LBEncomendas.MouseEnter, LBReqMat.MouseEnter, LBMateriais.MouseEnter, LBPedMan.MouseEnter, LBTrabalhos.MouseEnter, LBReqCmp.MouseEnter, LBCustos.MouseEnter
        CType(sender, System.Windows.Forms.Label).BackColor = Color.Silver
    End Sub

    Private Sub LBGeral_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBGeral.MouseLeave, LBLicenciamento.MouseLeave, LBParque.MouseLeave, LBEncomendas.MouseLeave, LBReqMat.MouseLeave, LBMateriais.MouseLeave, LBPedMan.MouseLeave, LBTrabalhos.MouseLeave, LBReqCmp.MouseLeave, LBCustos.MouseLeave
        CType(sender, System.Windows.Forms.Label).BackColor = SystemColors.Control
    End Sub

    Private Sub LBGeral_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBGeral.MouseUp
        If e.Button = MouseButtons.Left Then
            SeleccionarTabulador("Geral")
        End If
    End Sub

    Private Sub LBLicenciamento_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBLicenciamento.MouseUp
        If e.Button = MouseButtons.Left Then
            SeleccionarTabulador("Licenciamento")
        End If
    End Sub

    Private Sub LBMateriais_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBMateriais.MouseUp
        If e.Button = MouseButtons.Left Then
            SeleccionarTabulador("Materiais")
        End If
    End Sub

    Private Sub LBParque_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBParque.MouseUp
        If e.Button = MouseButtons.Left Then
            SeleccionarTabulador("Parque")
        End If
    End Sub

    Private Sub LBPedMan_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBPedMan.MouseUp
        ' Gated on Principal.Produto = "MWW", the same as the Encomendas, ReqCmp and ReqMat tabs.
        If e.Button = MouseButtons.Left AndAlso Principal.Produto = "MWW" Then
            SeleccionarTabulador("PedMan")
        End If
    End Sub

    Private Sub LBReqCmp_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBReqCmp.MouseUp
        If e.Button = MouseButtons.Left AndAlso Principal.Produto = "MWW" Then
            SeleccionarTabulador("ReqCmp")
        End If
    End Sub

    Private Sub LBReqMat_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBReqMat.MouseUp
        If e.Button = MouseButtons.Left AndAlso Principal.Produto = "MWW" Then
            SeleccionarTabulador("ReqMat")
        End If
    End Sub

    Private Sub LBTrabalhos_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBTrabalhos.MouseUp
        If e.Button = MouseButtons.Left Then
            SeleccionarTabulador("Trabalhos")
        End If
    End Sub

    ''' <summary>
    ''' Imports a licence file. The open dialog's filter label depends on Principal.Produto, and the
    ''' file is read, decrypted with Funcoes.Desencriptar and checked with
    ''' FLicense.TestarLicenciamento. After the user confirms, the licensed modules are replaced and
    ''' LicAlterado is set.
    ''' </summary>
    Private Sub Licenciamento_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Licenciamento.Click
        Dim Resp As MsgBoxResult
        Dim Licenciamento = String.Empty
        Dim FicheiroOpen As New OpenFileDialog() With {.AddExtension = True, .CheckFileExists = True, .CheckPathExists = True, .DefaultExt = "mww", .Multiselect = False, .Title = Funcoes.LoadString("F1420")}
        ' If Principal.Produto matches none of the six cases, Filter keeps its default value and
        ' the dialog lists files without this filter.
        Select Case Principal.Produto
            Case "AWW"
                FicheiroOpen.Filter = Funcoes.LoadString("F1517") & " (*.mww) |*.mww"
            Case "AWWE"
                FicheiroOpen.Filter = Funcoes.LoadString("F1773") & " (*.mww) |*.mww"
            Case "IWW"
                FicheiroOpen.Filter = Funcoes.LoadString("F1419") & " (*.mww) |*.mww"
            Case "IWWE"
                FicheiroOpen.Filter = Funcoes.LoadString("F1753") & " (*.mww) |*.mww"
            Case "MWW"
                FicheiroOpen.Filter = Funcoes.LoadString("F1749") & " (*.mww) |*.mww"
            Case "MWWE"
                FicheiroOpen.Filter = Funcoes.LoadString("F1774") & " (*.mww) |*.mww"
        End Select
        If FicheiroOpen.ShowDialog = DialogResult.OK Then
            Try
                ' Because CheckFileExists is set, the dialog already requires an existing file. If
                ' the file is missing anyway, the empty string is passed on to decryption.
                If IO.File.Exists(FicheiroOpen.FileName) Then
                    Dim FInput As New IO.StreamReader(FicheiroOpen.FileName)
                    Licenciamento = FInput.ReadToEnd
                    FInput.Close()
                End If
                Licenciamento = Funcoes.Desencriptar(Licenciamento)
                ' A failed licence test and any exception from reading, decrypting or testing both
                ' show the same F1422 message, so the user cannot tell the two cases apart.
                If FLicense.TestarLicenciamento(Licenciamento) Then
                    Select Case Principal.Produto
                        Case "AWW"
                            ' The style values add up to 1 + 2 + 32 + 256. OkCancel plus
                            ' AbortRetryIgnore equals YesNoCancel, so the box shows Yes/No/Cancel
                            ' with a question icon, and No is the default button.
                            Resp = MsgBox(Funcoes.LoadString("F1518") & "?", (MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), Funcoes.LoadString("F0020"))
                        Case "AWWE"
                            Resp = MsgBox(Funcoes.LoadString("F1775") & "?", (MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), Funcoes.LoadString("F0020"))
                        Case "IWW"
                            Resp = MsgBox(Funcoes.LoadString("F1421") & "?", (MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), Funcoes.LoadString("F0020"))
                        Case "IWWE"
                            Resp = MsgBox(Funcoes.LoadString("F1752") & "?", (MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), Funcoes.LoadString("F0020"))
                        Case "MWW"
                            Resp = MsgBox(Funcoes.LoadString("F1743") & "?", (MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), Funcoes.LoadString("F0020"))
                        Case "MWWE"
                            Resp = MsgBox(Funcoes.LoadString("F1776") & "?", (MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2), Funcoes.LoadString("F0020"))
                    End Select
                    ' Only Yes applies the licence. If no product case matched, Resp keeps its
                    ' default value of 0, which never equals Yes, so nothing changes.
                    If Resp = MsgBoxResult.Yes Then
                        ' Order matters here: the modules are replaced first, then the web access
                        ' rights are updated, and only then is the company name shown in Registo
                        ' taken from Propriedades.NomeEmpresa.
                        FLicense.SubstituirLicenciamentoModulos(Licenciamento)
                        FLicense.MwwWebActualizarAcessos()
                        Registo.Text = Propriedades.NomeEmpresa
                        ' Copies the registered name into the commercial name only when that field
                        ' is empty, so a name the user already typed is kept.
                        If String.IsNullOrEmpty(NomComercial.Text) Then
                            NomComercial.Text = Registo.Text
                        End If
                        LicAlterado = True
                    End If
                Else
                    MsgBox(Funcoes.LoadString("F1422"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                End If
            Catch ex As Exception
                MsgBox(Funcoes.LoadString("F1422"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            End Try
        End If
        FicheiroOpen = Nothing
    End Sub

    Private Sub LocDocumentos_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LocDocumentos.GotFocus, LocImagens.GotFocus, LocFichPrograma.GotFocus
        CType(sender, System.Windows.Forms.TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' F4 in the folder box opens the same folder picker as the SelDocumentos button.
    ''' </summary>
    Private Sub LocDocumentos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LocDocumentos.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarPastaDocumentos()
        End If
    End Sub

    Private Sub LocFichPrograma_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LocFichPrograma.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarPastaFichPrograma()
        End If
    End Sub

    Private Sub LocImagens_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LocImagens.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarPastaImagens()
        End If
    End Sub

    ''' <summary>
    ''' Inactivity minutes accept only what Funcoes.ValidarNumeroInteiro lets through for each typed
    ''' character.
    ''' </summary>
    Private Sub MinTempoInatividade_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MinTempoInatividade.KeyPress
        e.KeyChar = Funcoes.ValidarNumeroInteiro(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Sets the flag on every text change, including changes made in code, so assigning text while
    ''' the form loads also marks the value as changed.
    ''' </summary>
    Private Sub MinTempoInatividade_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MinTempoInatividade.TextChanged
        TempoInactivadeAlteredo = True
    End Sub

    ''' <summary>
    ''' Any of the four numeric counters that make up the article code layout rebuilds the code
    ''' format shown to the user.
    ''' </summary>
    Private Sub NClasse_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NClasse.ValueChanged, NFamilia.ValueChanged, NSubFamilia.ValueChanged, NSeqCodArtigo.ValueChanged
        FormatarCodArtigo()
    End Sub

    Private Sub NomComercial_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pais.GotFocus, Morada.GotFocus, NIF.GotFocus, NomComercial.GotFocus, Localidade.GotFocus, Fax.GotFocus, CodPostal.GotFocus, Cidade.GotFocus, Telefone.GotFocus, PaginaWeb.GotFocus, Observacoes.GotFocus, Mail.GotFocus
        Dim Entidade As System.Windows.Forms.TextBox
        Entidade = CType(sender, System.Windows.Forms.TextBox)
        Entidade.SelectAll()
    End Sub

    Private Sub NSeqRegO_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NSeqRegO.ValueChanged
        FormatarRegOutros()
    End Sub

    ''' <summary>
    ''' The button is disabled and a wait cursor is shown while GravarConfGerais runs, which blocks
    ''' a second click during the save. Only a True result sets DialogResult to OK, which closes a
    ''' modal dialog. On False the form stays open, and the button and cursor are restored either
    ''' way.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        OK.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        If GravarConfGerais() = True Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
        Me.Cursor = Cursors.Default
        OK.Enabled = True
    End Sub

    ''' <summary>
    ''' Shared integer-only filter for the day counts, alarm thresholds and closing-days fields.
    ''' </summary>
    Private Sub OTAlarmeNaoSistematicas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PedidosManDiasConclusao.KeyPress, PedidosMatDiasConclusao.KeyPress, PedidosCmpDiasConclusao.KeyPress, OTAlarmeSistematicasLaranja.KeyPress, OTAlarmeSistematicasAmarelo.KeyPress, OTAlarmeNaoSistematicasLaranja.KeyPress, OTAlarmeNaoSistematicasAmarelo.KeyPress, OTEncerrarDias.KeyPress
        e.KeyChar = Funcoes.ValidarNumeroInteiro(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Re-highlights placeholder tokens after each edit. It saves the caret, resets the whole text
    ''' to regular WindowText, makes every occurrence of eight bracketed tokens green and bold, then
    ''' restores the caret. Tokens are matched case-sensitively, so "[codobjeto]" stays plain.
    ''' </summary>
    Private Sub RTBOTTitulo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTBOTTitulo.TextChanged
        Dim SelectionLength = RTBOTTitulo.SelectionLength
        Dim position = 0
        Dim Selectionstart = RTBOTTitulo.SelectionStart
        With RTBOTTitulo
            .SelectionStart = 0
            .SelectionLength = .TextLength
            .SelectionColor = System.Drawing.SystemColors.WindowText
            .SelectionFont = New Font(RTBOTTitulo.Font.Name, RTBOTTitulo.Font.Size, FontStyle.Regular)
            position = 0
            ' RichTextBox.Find selects the match it returns. That is why the next line only has to
            ' reset SelectionStart, with the selection length already equal to the token's length.
            ' Without that call, the colour would cover everything from the token to the end of
            ' the text.
            While RTBOTTitulo.Find("[DscTipTrb]", position, RichTextBoxFinds.MatchCase) <> -1 And position < RTBOTTitulo.TextLength
                .SelectionStart = RTBOTTitulo.Find("[DscTipTrb]", position, RichTextBoxFinds.MatchCase)
                .SelectionColor = Color.Green
                .SelectionFont = New Font(RTBOTTitulo.Font.Name, RTBOTTitulo.Font.Size, FontStyle.Bold)
                ' Searching resumes just past the match. Example: "OT [CodObjeto]" finds the token
                ' at 3, and the next search starts at 3 + 11 = 14, which equals TextLength and
                ' ends the loop.
                position = RTBOTTitulo.Find("[DscTipTrb]", position, RichTextBoxFinds.MatchCase) + "[DscTipTrb]".Length
            End While
            position = 0
            While RTBOTTitulo.Find("[CodObjeto]", position, RichTextBoxFinds.MatchCase) <> -1 And position < RTBOTTitulo.TextLength
                .SelectionStart = RTBOTTitulo.Find("[CodObjeto]", position, RichTextBoxFinds.MatchCase)
                .SelectionColor = Color.Green
                .SelectionFont = New Font(RTBOTTitulo.Font.Name, RTBOTTitulo.Font.Size, FontStyle.Bold)
                position = RTBOTTitulo.Find("[CodObjeto]", position, RichTextBoxFinds.MatchCase) + "[CodObjeto]".Length
            End While
            position = 0
            While RTBOTTitulo.Find("[DscObjeto]", position, RichTextBoxFinds.MatchCase) <> -1 And position < RTBOTTitulo.TextLength
                .SelectionStart = RTBOTTitulo.Find("[DscObjeto]", position, RichTextBoxFinds.MatchCase)
                .SelectionColor = Color.Green
                .SelectionFont = New Font(RTBOTTitulo.Font.Name, RTBOTTitulo.Font.Size, FontStyle.Bold)
                position = RTBOTTitulo.Find("[DscObjeto]", position, RichTextBoxFinds.MatchCase) + "[DscObjeto]".Length
            End While
            position = 0
            While RTBOTTitulo.Find("[OTUser01]", position, RichTextBoxFinds.MatchCase) <> -1 And position < RTBOTTitulo.TextLength
                .SelectionStart = RTBOTTitulo.Find("[OTUser01]", position, RichTextBoxFinds.MatchCase)
                .SelectionColor = Color.Green
                .SelectionFont = New Font(RTBOTTitulo.Font.Name, RTBOTTitulo.Font.Size, FontStyle.Bold)
                position = RTBOTTitulo.Find("[OTUser01]", position, RichTextBoxFinds.MatchCase) + "[OTUser01]".Length
            End While
            position = 0
            While RTBOTTitulo.Find("[OTUser02]", position, RichTextBoxFinds.MatchCase) <> -1 And position < RTBOTTitulo.TextLength
                .SelectionStart = RTBOTTitulo.Find("[OTUser02]", position, RichTextBoxFinds.MatchCase)
                .SelectionColor = Color.Green
                .SelectionFont = New Font(RTBOTTitulo.Font.Name, RTBOTTitulo.Font.Size, FontStyle.Bold)
                position = RTBOTTitulo.Find("[OTUser02]", position, RichTextBoxFinds.MatchCase) + "[OTUser02]".Length
            End While
            position = 0
            While RTBOTTitulo.Find("[CodOrgao]", position, RichTextBoxFinds.MatchCase) <> -1 And position < RTBOTTitulo.TextLength
                .SelectionStart = RTBOTTitulo.Find("[CodOrgao]", position, RichTextBoxFinds.MatchCase)
                .SelectionColor = Color.Green
                .SelectionFont = New Font(RTBOTTitulo.Font.Name, RTBOTTitulo.Font.Size, FontStyle.Bold)
                position = RTBOTTitulo.Find("[CodOrgao]", position, RichTextBoxFinds.MatchCase) + "[CodOrgao]".Length
            End While
            position = 0
            While RTBOTTitulo.Find("[DscCausa]", position, RichTextBoxFinds.MatchCase) <> -1 And position < RTBOTTitulo.TextLength
                .SelectionStart = RTBOTTitulo.Find("[DscCausa]", position, RichTextBoxFinds.MatchCase)
                .SelectionColor = Color.Green
                .SelectionFont = New Font(RTBOTTitulo.Font.Name, RTBOTTitulo.Font.Size, FontStyle.Bold)
                position = RTBOTTitulo.Find("[DscCausa]", position, RichTextBoxFinds.MatchCase) + "[DscCausa]".Length
            End While
            position = 0
            While RTBOTTitulo.Find("[DscSintom]", position, RichTextBoxFinds.MatchCase) <> -1 And position < RTBOTTitulo.TextLength
                .SelectionStart = RTBOTTitulo.Find("[DscSintom]", position, RichTextBoxFinds.MatchCase)
                .SelectionColor = Color.Green
                .SelectionFont = New Font(RTBOTTitulo.Font.Name, RTBOTTitulo.Font.Size, FontStyle.Bold)
                position = RTBOTTitulo.Find("[DscSintom]", position, RichTextBoxFinds.MatchCase) + "[DscSintom]".Length
            End While
            ' Restores the user's caret and selection. It then sets the selection colour and font
            ' back to regular, so the next typed characters are not green or bold even right after
            ' a token.
            .SelectionStart = Selectionstart
            .SelectionLength = SelectionLength
            .SelectionColor = SystemColors.WindowText
            .SelectionFont = New Font(RTBOTTitulo.Font.Name, RTBOTTitulo.Font.Size, FontStyle.Regular)
            ' Set on every text change, including ones made in code.
            TituloOTAlterado = True
        End With
    End Sub

    ''' <summary>
    ''' Same highlighting method as RTBOTTitulo_TextChanged, but for five of those tokens only.
    ''' DscTipTrb, OTUser01 and OTUser02 stay plain in this template.
    ''' </summary>
    Private Sub RTBPedidosManTitulo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTBPedidosManTitulo.TextChanged
        Dim SelectionLength = RTBPedidosManTitulo.SelectionLength
        Dim position = 0
        Dim Selectionstart = RTBPedidosManTitulo.SelectionStart
        With RTBPedidosManTitulo
            .SelectionStart = 0
            .SelectionLength = .TextLength
            .SelectionColor = System.Drawing.SystemColors.WindowText
            .SelectionFont = New Font(RTBPedidosManTitulo.Font.Name, RTBPedidosManTitulo.Font.Size, FontStyle.Regular)
            position = 0
            While RTBPedidosManTitulo.Find("[CodObjeto]", position, RichTextBoxFinds.MatchCase) <> -1 And position < RTBPedidosManTitulo.TextLength
                .SelectionStart = RTBPedidosManTitulo.Find("[CodObjeto]", position, RichTextBoxFinds.MatchCase)
                .SelectionColor = Color.Green
                .SelectionFont = New Font(RTBPedidosManTitulo.Font.Name, RTBPedidosManTitulo.Font.Size, FontStyle.Bold)
                ' Find has already selected this match, so after SelectionStart is reset the
                ' format covers just the token. The search then continues after its last
                ' character.
                position = RTBPedidosManTitulo.Find("[CodObjeto]", position, RichTextBoxFinds.MatchCase) + "[CodObjeto]".Length
            End While
            position = 0
            While RTBPedidosManTitulo.Find("[DscObjeto]", position, RichTextBoxFinds.MatchCase) <> -1 And position < RTBPedidosManTitulo.TextLength
                .SelectionStart = RTBPedidosManTitulo.Find("[DscObjeto]", position, RichTextBoxFinds.MatchCase)
                .SelectionColor = Color.Green
                .SelectionFont = New Font(RTBPedidosManTitulo.Font.Name, RTBPedidosManTitulo.Font.Size, FontStyle.Bold)
                position = RTBPedidosManTitulo.Find("[DscObjeto]", position, RichTextBoxFinds.MatchCase) + "[DscObjeto]".Length
            End While
            position = 0
            While RTBPedidosManTitulo.Find("[CodOrgao]", position, RichTextBoxFinds.MatchCase) <> -1 And position < RTBPedidosManTitulo.TextLength
                .SelectionStart = RTBPedidosManTitulo.Find("[CodOrgao]", position, RichTextBoxFinds.MatchCase)
                .SelectionColor = Color.Green
                .SelectionFont = New Font(RTBPedidosManTitulo.Font.Name, RTBPedidosManTitulo.Font.Size, FontStyle.Bold)
                position = RTBPedidosManTitulo.Find("[CodOrgao]", position, RichTextBoxFinds.MatchCase) + "[CodOrgao]".Length
            End While
            position = 0
            While RTBPedidosManTitulo.Find("[DscCausa]", position, RichTextBoxFinds.MatchCase) <> -1 And position < RTBPedidosManTitulo.TextLength
                .SelectionStart = RTBPedidosManTitulo.Find("[DscCausa]", position, RichTextBoxFinds.MatchCase)
                .SelectionColor = Color.Green
                .SelectionFont = New Font(RTBPedidosManTitulo.Font.Name, RTBPedidosManTitulo.Font.Size, FontStyle.Bold)
                position = RTBPedidosManTitulo.Find("[DscCausa]", position, RichTextBoxFinds.MatchCase) + "[DscCausa]".Length
            End While
            position = 0
            While RTBPedidosManTitulo.Find("[DscSintom]", position, RichTextBoxFinds.MatchCase) <> -1 And position < RTBPedidosManTitulo.TextLength
                .SelectionStart = RTBPedidosManTitulo.Find("[DscSintom]", position, RichTextBoxFinds.MatchCase)
                .SelectionColor = Color.Green
                .SelectionFont = New Font(RTBPedidosManTitulo.Font.Name, RTBPedidosManTitulo.Font.Size, FontStyle.Bold)
                position = RTBPedidosManTitulo.Find("[DscSintom]", position, RichTextBoxFinds.MatchCase) + "[DscSintom]".Length
            End While
            .SelectionStart = Selectionstart
            .SelectionLength = SelectionLength
            .SelectionColor = SystemColors.WindowText
            .SelectionFont = New Font(RTBPedidosManTitulo.Font.Name, RTBPedidosManTitulo.Font.Size, FontStyle.Regular)
            ' Marks the request title template as changed on every text change, whether typed or
            ' set in code.
            TituloPedidoAlterado = True
        End With
    End Sub

    ''' <summary>
    ''' Each of the Rub*_Click handlers opens its picker and then focuses the matching code box. The
    ''' handlers for the code boxes with F4 also open the picker but leave focus where it was.
    ''' </summary>
    Private Sub RubAbastecimentos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RubAbastecimentos.Click
        SeleccionarRubAbastecimentos()
        CodRubAbastecimentos.Focus()
    End Sub

    Private Sub RubArtigos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RubArtigos.Click
        SeleccionarRubArtigos()
        CodRubArtigos.Focus()
    End Sub

    Private Sub RubEntradas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RubEntradas.Click
        SeleccionarRubEntradas()
        CodRubEntradas.Focus()
    End Sub

    Private Sub RubHH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RubHH.Click
        SeleccionarRubHH()
        CodRubHH.Focus()
    End Sub

    Private Sub RubOutros_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RubOutros.Click
        SeleccionarRubOutros()
        CodRubOutros.Focus()
    End Sub

    Private Sub RubSaidas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RubSaidas.Click
        SeleccionarRubSaidas()
        CodRubSaidas.Focus()
    End Sub

    Private Sub SelDocumentos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelDocumentos.Click
        SeleccionarPastaDocumentos()
    End Sub

    Private Sub SelFichPrograma_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelFichPrograma.Click
        SeleccionarPastaFichPrograma()
    End Sub

    Private Sub SelImagens_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelImagens.Click
        SeleccionarPastaImagens()
    End Sub

    ''' <summary>
    ''' TXIVA has its own KeyPress handler. It calls the same ValidarNumero filter as the shared
    ''' handler, whose list does not include TXIVA.
    ''' </summary>
    Private Sub TXIVA_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXIVA.KeyPress
        e.KeyChar = Funcoes.ValidarNumero(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Unlike the shared handler, this one never leaves non-numeric text in place.
    ''' </summary>
    Private Sub TXIVA_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXIVA.LostFocus
        ' Empty or non-numeric text becomes 0. TXIVA is also in the Emergencia_LostFocus handler
        ' list, so both handlers run when it loses focus.
        TXIVA.Text = MyExtensions.ToDecimal(CDbl(If(IsNumeric(TXIVA.Text), TXIVA.Text, CObj(0))))
    End Sub
End Class
