' Event handlers for the maintenance-plan record form: they keep multilingual task texts, tab
' focus and the Apply button in step with what the user edits. Ctrl+T on the task box passes the
' DscTarefa structure to a ParamIdioma dialog, and the box then shows the text for the current
' Idioma, falling back to the PT text. Typing in the preparation-tasks box writes straight into
' the matching TrfPrep entry for the row selected in LVPreparacoes. ObjPreparacoes is shared
' state: the preparation-tasks box sets it when it gains focus, and the tab handler reads it to
' decide which control gets focus. Most edit handlers enable Aplicar only while Alterar is True.
Imports System.IO
Imports ObsaRen.Functions
Imports Mww5G.Estruturas
Imports ObsaRen

Partial Public Class RegFMP
    Inherits Form

    ''' <summary>
    ''' Ctrl+T works in two steps. First, in inclusion mode only, the box text is saved into the
    ''' DscTarefa slot for the current language, so the dialog opens with what was typed. Second,
    ''' the dialog edits every language; if it returns OK, the edited structure replaces DscTarefa
    ''' and the box shows the current language's text.
    ''' </summary>
    Private Sub Tarefas_KeyDown(sender As Object, e As KeyEventArgs) Handles Tarefas.KeyDown
        ' `=` binds tighter than `And`, so this reads as e.Control And (e.KeyCode = Keys.T). With
        ' Ctrl+Shift+T the condition also holds, because Shift is not checked.
        If e.Control And e.KeyCode = Keys.T Then
            ' In any other Tag mode, DscTarefa goes to the dialog as it stands and the box text is
            ' not copied into it first.
            If Me.Tag = "IncluirFMP" Then
                If Idioma = IdiomasExtraPT.TXTEN Then
                    ' Only the slot for the active language is overwritten, and the text is
                    ' trimmed. The other language slots keep the values they already had.
                    Me.DscTarefa.DescricaoEN = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTES Then
                    Me.DscTarefa.DescricaoES = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTPT Then
                    Me.DscTarefa.DescricaoPT = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTRO Then
                    Me.DscTarefa.DescricaoRO = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTFR Then
                    Me.DscTarefa.DescricaoFR = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTBR Then
                    Me.DscTarefa.DescricaoBR = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTRU Then
                    Me.DscTarefa.DescricaoRU = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTVN Then
                    Me.DscTarefa.DescricaoVN = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTIT Then
                    Me.DscTarefa.DescricaoIT = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
                    Me.DscTarefa.DescricaoCZ = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTPL Then
                    Me.DscTarefa.DescricaoPL = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTNO Then
                    Me.DscTarefa.DescricaoNO = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTTH Then
                    Me.DscTarefa.DescricaoTH = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTDE Then
                    Me.DscTarefa.DescricaoDE = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTCN Then
                    Me.DscTarefa.DescricaoCN = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTSA Then
                    Me.DscTarefa.DescricaoSA = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTNL Then
                    Me.DscTarefa.DescricaoNL = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTHU Then
                    Me.DscTarefa.DescricaoHU = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTHR Then
                    Me.DscTarefa.DescricaoHR = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTBA Then
                    Me.DscTarefa.DescricaoBA = Me.Tarefas.Text.Trim
                ElseIf Idioma = IdiomasExtraPT.TXTSR Then
                    Me.DscTarefa.DescricaoSR = Me.Tarefas.Text.Trim
                Else
                    Me.DscTarefa.DescricaoPT = Me.Tarefas.Text.Trim
                End If
            End If

            ' The dialog gets DscTarefa through DscParam. If it closes with anything other than
            ' OK, neither DscTarefa nor the box text is changed.
            Dim FP As New ParamIdioma With {.Tag = "FMPTarefa", .DscParam = DscTarefa}
            If FP.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The whole structure is taken back from the dialog, so edits made there to any
                ' language are kept, not only to the visible one.
                Me.DscTarefa = FP.DscParam
                If Idioma = IdiomasExtraPT.TXTEN Then
                    ' Example: Idioma is TXTEN, the dialog returned DescricaoEN = "" and
                    ' DescricaoPT = "Lubrificar". The comparison fails, so the box shows
                    ' "Lubrificar". The PT slot is the fallback for every language.
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoEN <> "", DscTarefa.DescricaoEN, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTES Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoES <> "", DscTarefa.DescricaoES, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTPT Then
                    ' TXTPT is the PT slot itself, so it needs no fallback.
                    Me.Tarefas.Text = DscTarefa.DescricaoPT
                ElseIf Idioma = IdiomasExtraPT.TXTRO Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoRO <> "", DscTarefa.DescricaoRO, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTFR Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoFR <> "", DscTarefa.DescricaoFR, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTBR Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoBR <> "", DscTarefa.DescricaoBR, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTRU Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoRU <> "", DscTarefa.DescricaoRU, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTVN Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoVN <> "", DscTarefa.DescricaoVN, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTIT Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoIT <> "", DscTarefa.DescricaoIT, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoCZ <> "", DscTarefa.DescricaoCZ, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTPL Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoPL <> "", DscTarefa.DescricaoPL, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTNO Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoNO <> "", DscTarefa.DescricaoNO, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTTH Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoTH <> "", DscTarefa.DescricaoTH, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTDE Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoDE <> "", DscTarefa.DescricaoDE, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTCN Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoCN <> "", DscTarefa.DescricaoCN, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTSA Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoSA <> "", DscTarefa.DescricaoSA, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTNL Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoNL <> "", DscTarefa.DescricaoNL, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTHU Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoHU <> "", DscTarefa.DescricaoHU, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTHR Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoHR <> "", DscTarefa.DescricaoHR, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTBA Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoBA <> "", DscTarefa.DescricaoBA, DscTarefa.DescricaoPT)
                ElseIf Idioma = IdiomasExtraPT.TXTSR Then
                    Me.Tarefas.Text = If(Me.DscTarefa.DescricaoSR <> "", DscTarefa.DescricaoSR, DscTarefa.DescricaoPT)
                Else
                    Me.Tarefas.Text = DscTarefa.DescricaoPT
                End If
                ' Aplicar is enabled after any OK, even if no text was changed in the dialog.
                Me.Aplicar.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' When focus leaves the box and its text is empty or only whitespace, the text becomes a
    ''' one-character string made from Chr(31). The box therefore never stays blank. Example: "   "
    ''' trims to "", so it is replaced. "abc" is left as it is.
    ''' </summary>
    Private Sub Tarefas_LostFocus(sender As Object, e As EventArgs) Handles Tarefas.LostFocus
        If String.IsNullOrEmpty(Tarefas.Text.Trim) Then
            Tarefas.Text = StrDup(1, Chr(31))
        End If
    End Sub

    ''' <summary>
    ''' Aplicar is enabled only when Alterar is True and the box has focus. Text set by code while
    ''' the box has no focus does not enable it.
    ''' </summary>
    Private Sub Tarefas_TextChanged(sender As Object, e As EventArgs) Handles Tarefas.TextChanged
        If Alterar And Tarefas.Focused Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Each tab index focuses its own list. Indexes 2 to 7 also set up the shared context-menu
    ''' items for that list. Index 1 changes focus only and leaves the menu as it was. Index 0 and
    ''' any other index do nothing.
    ''' </summary>
    Private Sub TB1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TB1.SelectedIndexChanged
        If TB1.SelectedIndex = 1 Then
            ' ObjPreparacoes holds the Name of the preparation control that last had focus. If it
            ' matches neither control (for example, it was never set), the list gets focus.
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
            ' The labour, articles, others and tools tabs all offer Incluir, Abrir and Excluir,
            ' and hide Ver together with its separator.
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
            ' The reading-points tab copies the enabled state of its own add and delete buttons
            ' into the menu and never offers Abrir.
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
            ' When Ficheiros.CopiarDocumentos is True, adding a document is allowed only if
            ' Ficheiros.PastaDocumentos exists on disk. When it is False, adding is always
            ' allowed.
            IncluirMenuItem.Enabled = If(Ficheiros.CopiarDocumentos, Directory.Exists(Ficheiros.PastaDocumentos), True)
            AbrirMenuItem.Enabled = True
            ExcluirMenuItem.Enabled = True
            ' The documents tab is the only one that shows Ver and its separator.
            CMListagemSep1.Visible = True
            VerMenuItem.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' When focus leaves TDM, an empty box becomes 0 formatted by ToDecimal, and numeric text is
    ''' reformatted the same way through CDbl. Text that is not numeric, such as "abc", is left as
    ''' typed.
    ''' </summary>
    Private Sub TDM_LostFocus(sender As Object, e As EventArgs) Handles TDM.LostFocus
        If TDM.Text = String.Empty Then
            TDM.Text = 0.ToDecimal
        ElseIf IsNumeric(TDM.Text) Then
            TDM.Text = CDbl(TDM.Text).ToDecimal
        End If
    End Sub

    Private Sub TipoTrabalho_Click(sender As Object, e As EventArgs) Handles TipoTrabalho.Click
        ' The selection routine runs first, then focus moves to the code box.
        SeleccionarTipoTrabalho()
        CodTipoTrabalho.Focus()
    End Sub

    Private Sub TrfPreparacoes_GotFocus(sender As Object, e As EventArgs) Handles TrfPreparacoes.GotFocus
        ' Records that this box was the last preparation control to have focus. The tab handler
        ' reads this when index 1 is selected.
        ObjPreparacoes = TrfPreparacoes.Name
    End Sub

    ''' <summary>
    ''' Each focused edit is written at once into the TrfPrep entry whose CodIntPrep equals the Tag
    ''' of the selected preparation row, in the slot for the current Idioma. Nothing is stored when
    ''' no row is selected or no entry matches.
    ''' </summary>
    Private Sub TrfPreparacoes_TextChanged(sender As Object, e As EventArgs) Handles TrfPreparacoes.TextChanged
        If Alterar And TrfPreparacoes.Focused Then
            Aplicar.Enabled = True

            If LVPreparacoes.SelectedItems.Count <> 0 Then
                ' FirstOrDefault takes the first matching entry, so if CodIntPrep values repeat,
                ' only that first entry is updated.
                Dim Trf = TrfPrep.FirstOrDefault(Function(X) X.CodIntPrep = LVPreparacoes.SelectedItems(0).Tag)
                If Trf IsNot Nothing Then
                    If Idioma = IdiomasExtraPT.TXTEN Then
                        ' Empty text is stored as a single Chr(31) character rather than "", so an
                        ' emptied box still leaves a non-empty slot. No trimming is done here,
                        ' unlike the Tarefas box.
                        Trf.TxtPlnManEN = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTES Then
                        Trf.TxtPlnManES = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTPT Then
                        Trf.TxtPlnManPT = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTRO Then
                        Trf.TxtPlnManRO = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTFR Then
                        Trf.TxtPlnManFR = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTBR Then
                        Trf.TxtPlnManBR = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTRU Then
                        Trf.TxtPlnManRU = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTVN Then
                        Trf.TxtPlnManVN = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTIT Then
                        Trf.TxtPlnManIT = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
                        Trf.TxtPlnManCZ = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTPL Then
                        Trf.TxtPlnManPL = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTNO Then
                        Trf.TxtPlnManNO = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTTH Then
                        Trf.TxtPlnManTH = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTDE Then
                        Trf.TxtPlnManDE = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTCN Then
                        Trf.TxtPlnManCN = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTSA Then
                        Trf.TxtPlnManSA = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTNL Then
                        Trf.TxtPlnManNL = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTHU Then
                        Trf.TxtPlnManHU = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTHR Then
                        Trf.TxtPlnManHR = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTBA Then
                        Trf.TxtPlnManBA = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    ElseIf Idioma = IdiomasExtraPT.TXTSR Then
                        Trf.TxtPlnManSR = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    Else
                        Trf.TxtPlnManPT = If(String.IsNullOrEmpty(TrfPreparacoes.Text), StrDup(1, Chr(31)), TrfPreparacoes.Text)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub UndCalendario_TextChanged(sender As Object, e As EventArgs) Handles UndCalendario.TextChanged
        ' Unlike the task boxes, there is no focus check here: any change made while Alterar is
        ' True enables Aplicar, including changes made by code.
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' The context-menu item and the button share this handler, so both run the same viewing
    ''' routine.
    ''' </summary>
    Private Sub VerDocumento_Click(sender As Object, e As EventArgs) Handles VerMenuItem.Click, VerDocumento.Click
        VerRegDocumento()
    End Sub

End Class
