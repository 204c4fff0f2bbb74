' Handles keyboard, focus, text and tab events for the record form, keeping its editors in step
' with the in-memory data and the Aplicar button. Text edits enable Aplicar only while Alterar is
' set, and most also require the edited control to have focus, so text assigned by code does not
' count as a user change. Multilingual text is kept per language in DscTarefa and in the TrfPrep
' entries, with the field picked by Idioma (0 to 20, any other value using the PT field). Blank
' text is replaced by a single Chr(31) character, both in the task box and in stored preparation
' texts. A tab change moves focus into that tab's list and reconfigures the shared context-menu
' items for it.
Imports System.IO
Imports ObsaRen.Functions
Imports Mww5G.Estruturas
Imports ObsaRen

Partial Public Class RegFMP
    Inherits Form

    ''' <summary>
    ''' Ctrl+T opens the ParamIdioma dialog to edit the task description in every language. In
    ''' IncluirFMP mode the box text is first trimmed and copied into the DscTarefa field for the
    ''' current Idioma, so the dialog opens with what was just typed. In any other mode DscTarefa is
    ''' passed as it stands.
    ''' </summary>
    Private Sub Tarefas_KeyDown(sender As Object, e As KeyEventArgs) Handles Tarefas.KeyDown
        ' Since = binds tighter than And, this reads as e.Control And (e.KeyCode = Keys.T).
        If e.Control And e.KeyCode = Keys.T Then
            If Me.Tag = "IncluirFMP" Then
                If Idioma = 0 Then
                    ' Idioma 0 to 20 each map to one language field; any other value writes the PT
                    ' field, the same fallback used when the text is shown again below.
                    Me.DscTarefa.DescricaoEN = Me.Tarefas.Text.Trim
                ElseIf Idioma = 1 Then
                    Me.DscTarefa.DescricaoES = Me.Tarefas.Text.Trim
                ElseIf Idioma = 2 Then
                    Me.DscTarefa.DescricaoPT = Me.Tarefas.Text.Trim
                ElseIf Idioma = 3 Then
                    Me.DscTarefa.DescricaoRO = Me.Tarefas.Text.Trim
                ElseIf Idioma = 4 Then
                    Me.DscTarefa.DescricaoFR = Me.Tarefas.Text.Trim
                ElseIf Idioma = 5 Then
                    Me.DscTarefa.DescricaoBR = Me.Tarefas.Text.Trim
                ElseIf Idioma = 6 Then
                    Me.DscTarefa.DescricaoRU = Me.Tarefas.Text.Trim
                ElseIf Idioma = 7 Then
                    Me.DscTarefa.DescricaoVN = Me.Tarefas.Text.Trim
                ElseIf Idioma = 8 Then
                    Me.DscTarefa.DescricaoIT = Me.Tarefas.Text.Trim
                ElseIf Idioma = 9 Then
                    Me.DscTarefa.DescricaoCZ = Me.Tarefas.Text.Trim
                ElseIf Idioma = 10 Then
                    Me.DscTarefa.DescricaoPL = Me.Tarefas.Text.Trim
                ElseIf Idioma = 11 Then
                    Me.DscTarefa.DescricaoNO = Me.Tarefas.Text.Trim
                ElseIf Idioma = 12 Then
                    Me.DscTarefa.DescricaoTH = Me.Tarefas.Text.Trim
                ElseIf Idioma = 13 Then
                    Me.DscTarefa.DescricaoDE = Me.Tarefas.Text.Trim
                ElseIf Idioma = 14 Then
                    Me.DscTarefa.DescricaoCN = Me.Tarefas.Text.Trim
                ElseIf Idioma = 15 Then
                    Me.DscTarefa.DescricaoSA = Me.Tarefas.Text.Trim
                ElseIf Idioma = 16 Then
                    Me.DscTarefa.DescricaoNL = Me.Tarefas.Text.Trim
                ElseIf Idioma = 17 Then
                    Me.DscTarefa.DescricaoHU = Me.Tarefas.Text.Trim
                ElseIf Idioma = 18 Then
                    Me.DscTarefa.DescricaoHR = Me.Tarefas.Text.Trim
                ElseIf Idioma = 19 Then
                    Me.DscTarefa.DescricaoBA = Me.Tarefas.Text.Trim
                ElseIf Idioma = 20 Then
                    Me.DscTarefa.DescricaoSR = Me.Tarefas.Text.Trim
                Else
                    Me.DscTarefa.DescricaoPT = Me.Tarefas.Text.Trim
                End If
            End If

            ' The dialog receives DscTarefa, and only on OK does its DscParam replace it; on
            ' Cancel the description, the box and Aplicar all stay as they were.
            Dim FP As New ParamIdioma With {.Tag = "FMPTarefa", .DscParam = DscTarefa}
            If FP.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.DscTarefa = FP.DscParam
                ' The box shows the current language's text, falling back to the PT text when that
                ' one is empty: Idioma 4 with an empty DescricaoFR shows DescricaoPT. Idioma 2 and
                ' unknown values show PT directly.
                If Idioma = 0 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoEN <> "", DscTarefa.DescricaoEN, DscTarefa.DescricaoPT)
                ElseIf Idioma = 1 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoES <> "", DscTarefa.DescricaoES, DscTarefa.DescricaoPT)
                ElseIf Idioma = 2 Then
                    Me.Tarefas.Text = DscTarefa.DescricaoPT
                ElseIf Idioma = 3 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoRO <> "", DscTarefa.DescricaoRO, DscTarefa.DescricaoPT)
                ElseIf Idioma = 4 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoFR <> "", DscTarefa.DescricaoFR, DscTarefa.DescricaoPT)
                ElseIf Idioma = 5 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoBR <> "", DscTarefa.DescricaoBR, DscTarefa.DescricaoPT)
                ElseIf Idioma = 6 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoRU <> "", DscTarefa.DescricaoRU, DscTarefa.DescricaoPT)
                ElseIf Idioma = 7 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoVN <> "", DscTarefa.DescricaoVN, DscTarefa.DescricaoPT)
                ElseIf Idioma = 8 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoIT <> "", DscTarefa.DescricaoIT, DscTarefa.DescricaoPT)
                ElseIf Idioma = 9 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoCZ <> "", DscTarefa.DescricaoCZ, DscTarefa.DescricaoPT)
                ElseIf Idioma = 10 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoPL <> "", DscTarefa.DescricaoPL, DscTarefa.DescricaoPT)
                ElseIf Idioma = 11 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoNO <> "", DscTarefa.DescricaoNO, DscTarefa.DescricaoPT)
                ElseIf Idioma = 12 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoTH <> "", DscTarefa.DescricaoTH, DscTarefa.DescricaoPT)
                ElseIf Idioma = 13 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoDE <> "", DscTarefa.DescricaoDE, DscTarefa.DescricaoPT)
                ElseIf Idioma = 14 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoCN <> "", DscTarefa.DescricaoCN, DscTarefa.DescricaoPT)
                ElseIf Idioma = 15 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoSA <> "", DscTarefa.DescricaoSA, DscTarefa.DescricaoPT)
                ElseIf Idioma = 16 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoNL <> "", DscTarefa.DescricaoNL, DscTarefa.DescricaoPT)
                ElseIf Idioma = 17 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoHU <> "", DscTarefa.DescricaoHU, DscTarefa.DescricaoPT)
                ElseIf Idioma = 18 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoHR <> "", DscTarefa.DescricaoHR, DscTarefa.DescricaoPT)
                ElseIf Idioma = 19 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoBA <> "", DscTarefa.DescricaoBA, DscTarefa.DescricaoPT)
                ElseIf Idioma = 20 Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoSR <> "", DscTarefa.DescricaoSR, DscTarefa.DescricaoPT)
                Else
                    Me.Tarefas.Text = DscTarefa.DescricaoPT
                End If
                ' Accepting the dialog counts as a change even when nothing was edited in it.
                Me.Aplicar.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' A box left blank or holding only spaces gets a single Chr(31) character instead, so its text
    ''' is never empty after focus leaves it.
    ''' </summary>
    Private Sub Tarefas_LostFocus(sender As Object, e As EventArgs) Handles Tarefas.LostFocus
        If String.IsNullOrEmpty(Tarefas.Text.Trim) Then
            Tarefas.Text = StrDup(1, Chr(31))
        End If
    End Sub

    ''' <summary>
    ''' The focus test keeps text assigned by code while the box is not focused from enabling
    ''' Aplicar.
    ''' </summary>
    Private Sub Tarefas_TextChanged(sender As Object, e As EventArgs) Handles Tarefas.TextChanged
        If Alterar And Tarefas.Focused Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Each handled tab index moves focus into that tab's list; index 0 and values above 7 do
    ''' nothing. From index 2 on, the shared context-menu items are reconfigured for the active
    ''' list, while index 1 leaves them as they were.
    ''' </summary>
    Private Sub TB1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TB1.SelectedIndexChanged
        ' The preparations tab returns focus to whichever of its two controls was last recorded in
        ' ObjPreparacoes, defaulting to LVPreparacoes for any other value.
        If TB1.SelectedIndex = 1 Then
            If ObjPreparacoes = LVPreparacoes.Name Then
                LVPreparacoes.Focus()
                LVPreparacoes.Select()
            ElseIf ObjPreparacoes = TrfPreparacoes.Name Then
                TrfPreparacoes.Focus()
                TrfPreparacoes.Select()
            Else
                LVPreparacoes.Focus()
                LVPreparacoes.Select()
            End If
        ElseIf TB1.SelectedIndex = 2 Then
            LVMaoObra.Focus()
            LVMaoObra.Select()
            IncluirMenuItem.Enabled = True
            AbrirMenuItem.Enabled = True
            ExcluirMenuItem.Enabled = True
            CMListagemSep1.Visible = False
            VerMenuItem.Visible = False
        ElseIf TB1.SelectedIndex = 3 Then
            LVArtigos.Focus()
            LVArtigos.Select()
            IncluirMenuItem.Enabled = True
            AbrirMenuItem.Enabled = True
            ExcluirMenuItem.Enabled = True
            CMListagemSep1.Visible = False
            VerMenuItem.Visible = False
        ElseIf TB1.SelectedIndex = 4 Then
            LVOutros.Focus()
            LVOutros.Select()
            IncluirMenuItem.Enabled = True
            AbrirMenuItem.Enabled = True
            ExcluirMenuItem.Enabled = True
            CMListagemSep1.Visible = False
            VerMenuItem.Visible = False
        ElseIf TB1.SelectedIndex = 5 Then
            LVPontosLeitura.Focus()
            LVPontosLeitura.Select()
            ' On the LVPontosLeitura tab, Add and Delete follow the enabled state of the tab's own
            ' buttons, and Open is always disabled.
            IncluirMenuItem.Enabled = IncluirPontoLeitura.Enabled
            AbrirMenuItem.Enabled = False
            ExcluirMenuItem.Enabled = ExcluirPontoLeitura.Enabled
            CMListagemSep1.Visible = False
            VerMenuItem.Visible = False
        ElseIf TB1.SelectedIndex = 6 Then
            LVFerramentas.Focus()
            LVFerramentas.Select()
            IncluirMenuItem.Enabled = True
            AbrirMenuItem.Enabled = True
            ExcluirMenuItem.Enabled = True
            CMListagemSep1.Visible = False
            VerMenuItem.Visible = False
        ElseIf TB1.SelectedIndex = 7 Then
            LVDocumentos.Focus()
            LVDocumentos.Select()
            ' When Ficheiros.CopiarDocumentos is set, adding is allowed only while
            ' Ficheiros.PastaDocumentos exists; otherwise it is always allowed. The separator and
            ' the Ver item are made visible only on this tab.
            IncluirMenuItem.Enabled = If(Ficheiros.CopiarDocumentos, Directory.Exists(Ficheiros.PastaDocumentos), True)
            AbrirMenuItem.Enabled = True
            ExcluirMenuItem.Enabled = True
            CMListagemSep1.Visible = True
            VerMenuItem.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Normalises the value when focus leaves: empty text becomes 0 passed through ToDecimal,
    ''' numeric text is parsed as Double and re-formatted the same way, and non-numeric text is left
    ''' as typed.
    ''' </summary>
    Private Sub TDM_LostFocus(sender As Object, e As EventArgs) Handles TDM.LostFocus
        If TDM.Text = String.Empty Then
            TDM.Text = 0.ToDecimal
        ElseIf IsNumeric(TDM.Text) Then
            TDM.Text = CDbl(TDM.Text).ToDecimal
        End If
    End Sub

    Private Sub TipoTrabalho_Click(sender As Object, e As EventArgs) Handles TipoTrabalho.Click
        SeleccionarTipoTrabalho()
        CodTipoTrabalho.Focus()
    End Sub

    ''' <summary>
    ''' Records which preparations control last had focus, so TB1_SelectedIndexChanged can return to
    ''' it.
    ''' </summary>
    Private Sub TrfPreparacoes_GotFocus(sender As Object, e As EventArgs) Handles TrfPreparacoes.GotFocus
        ObjPreparacoes = TrfPreparacoes.Name
    End Sub

    ''' <summary>
    ''' Typing in the preparation text writes straight into the TrfPrep entry whose CodIntPrep
    ''' matches the selected row's Tag, in the field for the current Idioma. The in-memory list
    ''' therefore holds the latest edit with no separate save step, and AbrirRegPrep reads it from
    ''' there.
    ''' </summary>
    Private Sub TrfPreparacoes_TextChanged(sender As Object, e As EventArgs) Handles TrfPreparacoes.TextChanged
        If Alterar And TrfPreparacoes.Focused Then
            Aplicar.Enabled = True

            ' With no row selected there is no entry to update, and the change only enables
            ' Aplicar.
            If LVPreparacoes.SelectedItems.Count <> 0 Then
                Dim Trf = TrfPrep.FirstOrDefault(Function(X) X.CodIntPrep = LVPreparacoes.SelectedItems(0).Tag)
                If Trf IsNot Nothing Then
                    If Idioma = 0 Then
                        ' Empty text is stored as a single Chr(31) character. Unlike
                        ' Tarefas_LostFocus, the text is not trimmed first, so text of spaces
                        ' alone is stored as it is.
                        Trf.TxtPlnManEN = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 1 Then
                        Trf.TxtPlnManES = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 2 Then
                        Trf.TxtPlnManPT = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 3 Then
                        Trf.TxtPlnManRO = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 4 Then
                        Trf.TxtPlnManFR = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 5 Then
                        Trf.TxtPlnManBR = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 6 Then
                        Trf.TxtPlnManRU = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 7 Then
                        Trf.TxtPlnManVN = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 8 Then
                        Trf.TxtPlnManIT = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 9 Then
                        Trf.TxtPlnManCZ = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 10 Then
                        Trf.TxtPlnManPL = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 11 Then
                        Trf.TxtPlnManNO = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 12 Then
                        Trf.TxtPlnManTH = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 13 Then
                        Trf.TxtPlnManDE = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 14 Then
                        Trf.TxtPlnManCN = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 15 Then
                        Trf.TxtPlnManSA = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 16 Then
                        Trf.TxtPlnManNL = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 17 Then
                        Trf.TxtPlnManHU = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 18 Then
                        Trf.TxtPlnManHR = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 19 Then
                        Trf.TxtPlnManBA = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = 20 Then
                        Trf.TxtPlnManSR = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    Else
                        Trf.TxtPlnManPT = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' No focus check is made here, so any change while Alterar is set, including one made by code,
    ''' enables Aplicar.
    ''' </summary>
    Private Sub UndCalendario_TextChanged(sender As Object, e As EventArgs) Handles UndCalendario.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Shared by the context-menu item and the button, so both open the selected document through
    ''' VerRegDocumento.
    ''' </summary>
    Private Sub VerDocumento_Click(sender As Object, e As EventArgs) Handles VerMenuItem.Click, VerDocumento.Click
        VerRegDocumento()
    End Sub

End Class
