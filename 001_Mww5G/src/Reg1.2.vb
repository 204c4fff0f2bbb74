' Reg1 is a dialog that creates or edits one kind of coded record, with the kind and the mode
' chosen by the string in its Tag, such as "AlterarSector" or "IncluirSintoma". Aplicar_Click maps
' that Tag to an access check and to an Alterar* or Incluir* routine. Cancelar_Click closes the
' dialog, and in the "IncluirCaracteristica" mode it first calls ApagarCaracteristica. The
' handlers share the Alterar flag, the Codigo and Descricao boxes and the per-language DscParam,
' and edits re-enable Aplicar through TextChanged only while Alterar is True. In the Orgão and
' TrabPendente modes, Ctrl+T in Codigo opens a ParamIdioma dialog for editing DscParam language by
' language.
Partial Public Class Reg1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every branch tests Me.Tag against a different literal, so at most one branch runs per click.
    ''' AndAlso evaluates left to right and stops at the first False: a Tag mismatch skips the
    ''' access check, and a failed check (or a failed Licenciamento.VerificarENCS check where
    ''' present) keeps the save routine from running. Aplicar is disabled only when the routine
    ''' returns True, so a failed save leaves the button on for another try.
    ''' </summary>
    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click
        ' The Alterar branches leave Codigo and Descricao as they are after saving, so the dialog
        ' stays on the same record and the next edit turns Aplicar back on.
        If Me.Tag = "AlterarCaracteristica" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) AndAlso AlterarCaracteristica() Then
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AlterarCausa" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ302", True) AndAlso AlterarCausa() Then
            Aplicar.Enabled = False
        End If
        ' Classe and Familia both check access code "WIZ401", so rights on that one code govern
        ' both modes.
        If Me.Tag = "AlterarClasse" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ401", True) AndAlso AlterarClasse() Then
            Aplicar.Enabled = False
        End If
        ' The CondPagamento and TipoEncomenda branches, in both their Alterar and Incluir forms,
        ' run Licenciamento.VerificarENCS before the access-code check.
        If Me.Tag = "AlterarCondPagamento" AndAlso Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ703", True) AndAlso AlterarCondPagamento() Then
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AlterarFamilia" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ401", True) AndAlso AlterarFamilia() Then
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AlterarFamilias" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ202", True) AndAlso AlterarFamilias() Then
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AlterarMotivoRepro" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ305", True) AndAlso AlterarMotivoRepro() Then
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AlterarTrabPendente" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ306", True) AndAlso AlterarTrabalhoPendente() Then
            Aplicar.Enabled = False
        End If
        ' The Tag must hold exactly this spelling, accent included, or no branch matches and the
        ' click does nothing.
        If Me.Tag = "AlterarOrgão" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ201", True) AndAlso AlterarOrgao() Then
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AlterarSector" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ105", True) AndAlso AlterarSector() Then
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AlterarSintoma" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ303", True) AndAlso AlterarSintoma() Then
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AlterarTipoEncomenda" AndAlso Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ701", True) AndAlso AlterarTipoEncomenda() Then
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AlterarTipoOT" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ308", True) AndAlso AlterarTipoOT() Then
            Aplicar.Enabled = False
        End If
        If Me.Tag = "AlterarTipoPreparacao" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ307", True) AndAlso AlterarTipoPreparacao() Then
            Aplicar.Enabled = False
        End If
        ' This mode first runs AlterarCaracteristica on the current entry and then, after clearing
        ' the form, runs IncluirCaracteristica. Cancelar_Click pairs the same mode with
        ' ApagarCaracteristica.
        If Me.Tag = "IncluirCaracteristica" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ102", True) AndAlso AlterarCaracteristica() Then
            ' Alterar is set to False while the fields are cleared, so the TextChanged events
            ' raised by the clearing do not re-enable Aplicar. It is set back to True at the end
            ' so that the user's next edit does. The Incluir branches below follow the same
            ' pattern.
            Alterar = False
            Codigo.Text = ""
            Descricao.Text = ""
            ' A new DscIdioma drops the per-language descriptions of the record just saved, so
            ' they do not carry over to the next entry.
            DscParam = New ObsaRen.DscIdioma
            ' If IncluirCaracteristica returns False, DialogResult is set to Cancel, which closes
            ' a modally shown form with that result.
            If Not IncluirCaracteristica() Then
                DialogResult = DialogResult.Cancel
            End If
            Aplicar.Enabled = False
            Alterar = True
        End If
        ' After a successful insert the form is cleared for the next entry and stays open, and
        ' Aplicar stays off until the user types again.
        If Me.Tag = "IncluirCausa" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ302", True) AndAlso IncluirCausa() Then
            Alterar = False
            Codigo.Text = ""
            Descricao.Text = ""
            DscParam = New ObsaRen.DscIdioma
            Aplicar.Enabled = False
            Alterar = True
        End If
        If Me.Tag = "IncluirClasse" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ401", True) AndAlso IncluirClasse() Then
            Alterar = False
            Codigo.Text = ""
            Descricao.Text = ""
            DscParam = New ObsaRen.DscIdioma
            Aplicar.Enabled = False
            Alterar = True
        End If
        ' This branch clears the text but keeps the current DscParam object, as do the
        ' MotivoRepro, Sector, TipoEncomenda and TipoOT branches.
        If Me.Tag = "IncluirCondPagamento" AndAlso Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ703", True) AndAlso IncluirCondPagamento() Then
            Alterar = False
            Codigo.Text = ""
            Descricao.Text = ""
            Aplicar.Enabled = False
            Alterar = True
        End If
        If Me.Tag = "IncluirFamilia" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ401", True) AndAlso IncluirFamilia() Then
            Alterar = False
            Codigo.Text = ""
            Descricao.Text = ""
            DscParam = New ObsaRen.DscIdioma
            Aplicar.Enabled = False
            Alterar = True
        End If
        If Me.Tag = "IncluirFamilias" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ202", True) AndAlso IncluirFamilias() Then
            Alterar = False
            Codigo.Text = ""
            Descricao.Text = ""
            DscParam = New ObsaRen.DscIdioma
            Aplicar.Enabled = False
            Alterar = True
        End If
        If Me.Tag = "IncluirMotivoRepro" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ305", True) AndAlso IncluirMotivoRepro() Then
            Alterar = False
            Codigo.Text = ""
            Descricao.Text = ""
            Aplicar.Enabled = False
            Alterar = True
        End If
        ' In the TrabPendente and Orgão insert modes only Codigo is cleared and Descricao keeps
        ' its text. Codigo is the box whose text Ctrl+T copies into DscParam.
        If Me.Tag = "IncluirTrabPendente" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ306", True) AndAlso IncluirTrabalhoPendente() Then
            Alterar = False
            Codigo.Text = ""
            DscParam = New ObsaRen.DscIdioma
            Aplicar.Enabled = False
            Alterar = True
        End If
        If Me.Tag = "IncluirOrgão" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ201", True) AndAlso IncluirOrgao() Then
            Alterar = False
            Codigo.Text = ""
            DscParam = New ObsaRen.DscIdioma
            Aplicar.Enabled = False
            Alterar = True
        End If
        ' The Sector insert clears only Codigo and keeps both Descricao and DscParam.
        If Me.Tag = "IncluirSector" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ105", True) AndAlso IncluirSector() Then
            Alterar = False
            Codigo.Text = ""
            Aplicar.Enabled = False
            Alterar = True
        End If
        If Me.Tag = "IncluirSintoma" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ303", True) AndAlso IncluirSintoma() Then
            Alterar = False
            Codigo.Text = ""
            Descricao.Text = ""
            DscParam = New ObsaRen.DscIdioma
            Aplicar.Enabled = False
            Alterar = True
        End If
        If Me.Tag = "IncluirTipoEncomenda" AndAlso Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ701", True) AndAlso IncluirTipoEncomenda() Then
            Alterar = False
            Codigo.Text = ""
            Descricao.Text = ""
            Aplicar.Enabled = False
            Alterar = True
        End If
        If Me.Tag = "IncluirTipoOT" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ308", True) AndAlso IncluirTipoOT() Then
            Alterar = False
            Codigo.Text = ""
            Descricao.Text = ""
            Aplicar.Enabled = False
            Alterar = True
        End If
        If Me.Tag = "IncluirTipoPreparacao" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ307", True) AndAlso IncluirTipoPreparacao() Then
            Alterar = False
            Codigo.Text = ""
            Descricao.Text = ""
            DscParam = New ObsaRen.DscIdioma
            Aplicar.Enabled = False
            Alterar = True
        End If
        ' "RepetirFamilias" uses the same access code and IncluirFamilias routine as
        ' "IncluirFamilias", but it leaves Codigo, Descricao and DscParam filled, so the same
        ' values remain on screen after each insert.
        If Me.Tag = "RepetirFamilias" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ202", True) AndAlso IncluirFamilias() Then
            Aplicar.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Concluir defaults to True, so every mode except "IncluirCaracteristica" simply closes with
    ''' Cancel.
    ''' </summary>
    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        Dim Concluir As Boolean = True
        ' In this mode the form closes only if ApagarCaracteristica returns True.
        If Me.Tag = "IncluirCaracteristica" Then
            Concluir = ApagarCaracteristica()
        End If
        If Concluir Then
            DialogResult = DialogResult.Cancel
        Else
            ' Setting DialogResult to None keeps a modal form open, so the user stays in the
            ' dialog when ApagarCaracteristica fails.
            DialogResult = DialogResult.None
        End If
    End Sub
    ''' <summary>
    ''' Both text boxes use this handler, and selecting all text on focus lets typing replace the
    ''' whole value. The cast relies on both senders being TextBox controls.
    ''' </summary>
    Private Sub Codigo_GotFocus(sender As Object, e As EventArgs) Handles Codigo.GotFocus, Descricao.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub
    ''' <summary>
    ''' Ctrl+T in Codigo does something only in the four Orgão and TrabPendente modes; other keys
    ''' and other modes are ignored.
    ''' </summary>
    Private Sub Codigo_KeyDown(sender As Object, e As KeyEventArgs) Handles Codigo.KeyDown
        ' And does not short-circuit here, but both operands are Boolean and = binds tighter than
        ' And, so this reads as e.Control And (e.KeyCode = Keys.T).
        If e.Control And e.KeyCode = Keys.T Then
            If Me.Tag = "AlterarOrgão" Or Me.Tag = "AlterarTrabPendente" Or Me.Tag = "IncluirOrgão" Or Me.Tag = "IncluirTrabPendente" Then
                ' In the Incluir modes, the trimmed Codigo text is first stored in the DscParam
                ' field for the current Idioma, so the editor opens with what was typed. For
                ' example, with Idioma TXTEN and Codigo " Bomba ", DescricaoEN becomes "Bomba". In
                ' the Alterar modes DscParam is passed as it stands.
                If Me.Tag = "IncluirOrgão" Or Me.Tag = "IncluirTrabPendente" Then
                    If Idioma = IdiomasExtraPT.TXTEN Then
                        DscParam.DescricaoEN = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTES Then
                        DscParam.DescricaoES = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTPT Then
                        DscParam.DescricaoPT = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTRO Then
                        DscParam.DescricaoRO = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTFR Then
                        DscParam.DescricaoFR = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTBR Then
                        DscParam.DescricaoBR = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTRU Then
                        DscParam.DescricaoRU = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTVN Then
                        DscParam.DescricaoVN = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTIT Then
                        DscParam.DescricaoIT = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
                        DscParam.DescricaoCZ = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTPL Then
                        DscParam.DescricaoPL = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTNO Then
                        DscParam.DescricaoNO = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTTH Then
                        DscParam.DescricaoTH = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTDE Then
                        DscParam.DescricaoDE = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTCN Then
                        DscParam.DescricaoCN = Codigo.Text.Trim

                    ElseIf Idioma = IdiomasExtraPT.TXTSA Then
                        DscParam.DescricaoSA = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTNL Then
                        DscParam.DescricaoNL = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTHU Then
                        DscParam.DescricaoHU = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTHR Then
                        DscParam.DescricaoHR = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTBA Then
                        DscParam.DescricaoBA = Codigo.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTSR Then
                        DscParam.DescricaoSR = Codigo.Text.Trim
                    Else
                        DscParam.DescricaoPT = Codigo.Text.Trim
                    End If
                End If
                ' The dialog receives the current DscParam, and its Tag, "Orgaos" or
                ' "TrabPendente", names the kind of record being edited.
                Dim V As New ParamIdioma
                V.DscParam = DscParam
                If Me.Tag = "AlterarOrgão" Or Me.Tag = "IncluirOrgão" Then
                    V.Tag = "Orgaos"
                ElseIf Me.Tag = "AlterarTrabPendente" Or Me.Tag = "IncluirTrabPendente" Then
                    V.Tag = "TrabPendente"
                End If
                ' DscParam and Codigo change only on OK, so cancelling the language dialog keeps
                ' the previous descriptions and text.
                If V.ShowDialog() = DialogResult.OK Then
                    DscParam = V.DscParam
                    ' Shows the current language's description, falling back to DescricaoPT when
                    ' that one is empty. For example, with Idioma TXTFR and an empty DescricaoFR, the
                    ' DescricaoPT text is shown.
                    If Idioma = IdiomasExtraPT.TXTEN Then
                        Codigo.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTES Then
                        Codigo.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTPT Then
                        Codigo.Text = DscParam.DescricaoPT
                    ElseIf Idioma = IdiomasExtraPT.TXTRO Then
                        Codigo.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTFR Then
                        Codigo.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTBR Then
                        Codigo.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTRU Then
                        Codigo.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTVN Then
                        Codigo.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTIT Then
                        Codigo.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
                        Codigo.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTPL Then
                        Codigo.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTNO Then
                        Codigo.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTTH Then
                        Codigo.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTDE Then
                        Codigo.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTCN Then
                        Codigo.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)

                    ElseIf Idioma = IdiomasExtraPT.TXTSA Then
                        Codigo.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTNL Then
                        Codigo.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTHU Then
                        Codigo.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTHR Then
                        Codigo.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTBA Then
                        Codigo.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTSR Then
                        Codigo.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                    Else
                        Codigo.Text = DscParam.DescricaoPT
                    End If
                    ' Aplicar is enabled directly, without relying on the TextChanged handler or
                    ' on Alterar, so accepting the language dialog always allows a save.
                    Aplicar.Enabled = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Codigo and Descricao share this handler, so an edit in either box counts as a change.
    ''' </summary>
    Private Sub Codigo_TextChanged(sender As Object, e As EventArgs) Handles Codigo.TextChanged, Descricao.TextChanged
        ' Because of this check, text set by code while Alterar is False, as in the clearing steps
        ' of Aplicar_Click, leaves Aplicar as it was.
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub
End Class
