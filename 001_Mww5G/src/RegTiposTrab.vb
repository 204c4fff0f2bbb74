' Edits or inserts one maintenance type (table TipManut) or one work type (table TipTrabalho),
' with the mode chosen by the exact string the caller puts in the form's Tag. In edit modes, Load
' reads the record into the text boxes and check boxes, into the multilingual set DscParam and
' into a before snapshot. It also captures the tree node selected in Principal.SelTiposTrabalhos.
' OK and Aplicar both run an access check, then a validate routine that writes the visible
' description into the current language slot of DscParam, then a save routine that sends the code,
' every language column and both flags to the database. Successful saves update the captured tree
' node, set Principal.RegAlterado and, for edits with audit on, compare the before and after
' snapshots.
Imports ObsaRen

''' <summary>
''' Behaviour depends on Tag holding one of four exact strings: AlterarTipoManutenção,
''' AlterarTipoTrabalho, IncluirTipoManutenção or IncluirTipoTrabalho. The accented characters are
''' part of the match. With any other value every mode block in Load, Aplicar_Click and OK_Click is
''' skipped, so OK then does nothing.
''' </summary>
Public Class RegTiposTrab
    ''' <summary>
    ''' Each of the three helpers is built with the product from Principal.Produto when the form
    ''' object is created. Funções supplies the localised strings, the access check and every
    ''' database read and write in this class.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Used only when an edit is saved with audit switched on, to compare the snapshot taken at
    ''' load with the one built at save.
    ''' </summary>
    Private ReadOnly LogAudit As New LogAudit With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Read in Load for the interface language index and, in edit modes, for the object that holds
    ''' the audit setting.
    ''' </summary>
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Gate for Codigo_TextChanged: while False, text changes made by code do not enable Aplicar.
    ''' The record loads and the post-insert reset set it False and back to True afterwards; any new
    ''' code that fills Codigo or Descricao programmatically needs the same wrapping, or Aplicar
    ''' will light up with nothing to save.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Descriptions of the current record in every supported language. They are filled from the
    ''' database when editing and replaced by the ParamIdioma dialog on Ctrl+T. The validate
    ''' routines complete them and the save routines read them. A new instance after each Aplicar
    ''' insert keeps one record's translations out of the next.
    ''' </summary>
    Private DscParam As New DscIdioma
    ''' <summary>
    ''' Index of the interface language, 0 to 20, selecting a DscParam slot in every language branch
    ''' below. The initial 2 is replaced by Propriedades.Idioma in Load. Any value outside 0 to 20
    ''' falls through to the Else branches, which use the Portuguese slot.
    ''' </summary>
    Private Idioma As Integer = 2
    ''' <summary>
    ''' Tree node that was selected when the form loaded. Edit saves rename it and inserts add the
    ''' new record as its child. The caller must therefore select the record being edited, or the
    ''' parent for an insert, before opening the form.
    ''' </summary>
    Private Node As TreeNode
    ''' <summary>
    ''' Code of the parent maintenance type, used only in the work-type insert path. IncluirTipoTrab
    ''' reads it to inherit the flags, and IncluirTipoTrabalho writes it into the CodTipMan column
    ''' of the new row. It must be set before the form loads in IncluirTipoTrabalho mode.
    ''' </summary>
    Public CodTipoManutencao As String

    ''' <summary>
    ''' Before side of the audit comparison, captured in AbrirTipoManutencao or AbrirTipoTrabalho.
    ''' It is not refreshed after a save, so a second Aplicar in the same session compares against
    ''' the values read at load.
    ''' </summary>
    Private LogTipTrabOrigem As New LogTipTrabalho
    ''' <summary>
    ''' After side of the audit comparison, rebuilt from DscParam and the check boxes at the start
    ''' of every edit save.
    ''' </summary>
    Private LogTipTrabDestino As New LogTipTrabalho

    ''' <summary>
    ''' Insert modes keep this default instance. Edit modes replace it with the object from
    ''' Propriedades, whose RegAlteracoes flag decides whether the audit comparison runs after a
    ''' save.
    ''' </summary>
    Private RegAlteracoes As New ObsaRen.RegAlteracoes

    '==========================================
    '   FORM LOAD
    '==========================================
    Private Sub RegTiposTrab_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Must come before any description is shown, because every branch that picks a DscParam
        ' slot reads Idioma, including the one inside the record loads called further down.
        Idioma = Propriedades.Idioma

        ' Colocar os Labels no idioma correcto
        With Funções
            ' Labels and buttons take localised strings by key. The two field labels get a
            ' trailing colon appended here, so the resource strings themselves carry none.
            LBCodigo.Text = .LoadString("F0181") & ":"
            LBDescricao.Text = .LoadString("F0137") & ":"
            CBPlaneado.Text = .LoadString("F0303")
            CBSistematico.Text = .LoadString("F0304")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With

        ' Tipos de Manutenção
        If Tag = "AlterarTipoManutenção" Then
            ' Edit modes adopt the audit settings from Propriedades before the record is read; the
            ' insert branches below never touch RegAlteracoes.
            RegAlteracoes = Propriedades.RegAlteracoes

            Text = Funções.LoadString("F0451") ' Alterar Tipologia de Manutenção

            ' The code is the key in the WHERE clauses of both the load and the save, so it is
            ' locked while editing. AbrirTipoManutencao queries by Codigo.Text, so the caller must
            ' fill Codigo before the form loads; nothing in this class sets it first.
            Codigo.Enabled = False

            ' Abrir Tipos de Manutenção
            AbrirTipoManutencao()

            ' Applies the rule that Sistematico is only available while Planeado is checked, using
            ' the flags just loaded. For example, a row with FlgSistem True and FlgPlando False is
            ' shown with both boxes unchecked, and saving then writes False for both.
            If CBPlaneado.Checked Then
                CBSistematico.Enabled = True
            Else
                CBSistematico.Checked = False
                CBSistematico.Enabled = False
            End If
        End If

        ' Tipos de Trabalho
        If Tag = "AlterarTipoTrabalho" Then
            ' Same audit setup as the maintenance branch, done before AbrirTipoTrabalho builds the
            ' before snapshot.
            RegAlteracoes = Propriedades.RegAlteracoes

            Text = Funções.LoadString("F0276") ' Alterar Tipo de Trabalho

            ' The code is locked for the same key reason as above. Work-type flags are shown
            ' read-only, so GravarTipoTrabalho writes back exactly what AbrirTipoTrabalho read
            ' from the row.
            Codigo.Enabled = False
            CBPlaneado.Enabled = False
            CBSistematico.Enabled = False

            ' Abrir Tipos de Trabalho
            AbrirTipoTrabalho()
        End If

        ' Inserir Tipo de Manutenção
        If Tag = "IncluirTipoManutenção" Then
            ' A new maintenance type starts with both flags clear. Sistematico stays locked until
            ' the user clicks Planeado, which runs CBPlaneado_Click.
            Text = Funções.LoadString("F0452")

            ' Inserir Tipos de Manutenção
            CBPlaneado.Checked = False
            CBSistematico.Checked = False
            CBSistematico.Enabled = False
        End If

        ' Inserir Tipo de Trabalho
        If Tag = "IncluirTipoTrabalho" Then
            ' Title for the work-type insert mode; Codigo stays editable because a new code is
            ' entered here.
            Text = Funções.LoadString("F0453")

            ' Inserir Tipos de Trabalho
            CBPlaneado.Enabled = False
            CBSistematico.Enabled = False

            ' Incluir Tipos de Trabalho
            IncluirTipoTrab()
        End If

        ' Captured after the mode blocks. In edit modes it is the node renamed on save; in insert
        ' modes it is the parent that receives the new child.
        Node = Principal.SelTiposTrabalhos.TVParam.SelectedNode

        ' Starts disabled in every mode. The record loads run with Alterar False, and setting
        ' Checked from code does not raise the check boxes' Click handlers, so the form opens with
        ' nothing pending.
        Aplicar.Enabled = False
    End Sub

    '==========================================
    '   APLICAR ALTERAÇÕES
    '==========================================
    Private Sub Aplicar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        ' Alterar Tipo de Manutenção
        If Tag = "AlterarTipoManutenção" Then
            ' Same access check with the same key as OK_Click. A False result skips the save
            ' entirely and leaves Aplicar enabled.
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ301", True) Then
                ' Aplicar disables itself only on success, so a failed validation or write keeps
                ' it available for another try.
                If GravarTipoManutencao() Then
                    ' Desabilitar o botão aplicar
                    Aplicar.Enabled = False
                End If
            End If
        End If

        ' Alterar Tipo de Trabalho
        If Tag = "AlterarTipoTrabalho" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ301", True) Then
                If GravarTipoTrabalho() Then
                    ' Desabilitar o botão aplicar
                    Aplicar.Enabled = False
                End If
            End If
        End If

        ' Inserir Tipo de Manutenção
        If Tag = "IncluirTipoManutenção" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ301", True) Then
                ' A successful insert through Aplicar resets the form for another record instead
                ' of closing it.
                If IncluirTipoManutencao() Then
                    ' Codigo_TextChanged is suppressed while the two boxes are cleared; otherwise
                    ' clearing them would re-enable Aplicar straight away.
                    Alterar = False

                    Codigo.Text = ""
                    Descricao.Text = ""

                    ' Checked is set from code, which does not run CBPlaneado_Click, so
                    ' Sistematico is disabled by hand here to keep the Planeado rule.
                    CBPlaneado.Checked = False
                    CBSistematico.Checked = False
                    CBSistematico.Enabled = False

                    ' A new translation set, so the next insert does not inherit the descriptions
                    ' of the record just saved.
                    DscParam = New DscIdioma

                    ' Desabilitar o botão aplicar
                    Aplicar.Enabled = False
                    ' Restored so that typing the next record's code or description enables
                    ' Aplicar again.
                    Alterar = True
                End If
            End If
        End If

        ' Inserir Tipo de Trabalho
        If Tag = "IncluirTipoTrabalho" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ301", True) Then
                ' Unlike the maintenance branch, the check boxes are not reset. They keep the
                ' flags inherited from the same parent maintenance type, which the next work type
                ' shares.
                If IncluirTipoTrabalho() Then
                    Alterar = False

                    Codigo.Text = ""
                    Descricao.Text = ""

                    DscParam = New DscIdioma

                    ' Desabilitar o botão aplicar
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If
    End Sub

    '==========================================
    '   CANCELAR ALTERAÇÕES
    '==========================================
    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        ' Setting DialogResult on a modal form closes it and reports Cancel to the caller.
        ' Anything saved earlier with Aplicar stays saved.
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    '==========================================
    '   HABILITAR A CAIXA DE APLICAR
    '==========================================
    Private Sub CBPlaneado_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBPlaneado.Click
        ' Keeps Sistematico available only while Planeado is on. Unchecking Planeado also clears
        ' Sistematico, so this handler cannot leave Sistematico on with Planeado off.
        If CBPlaneado.Checked Then
            CBSistematico.Enabled = True
        Else
            CBSistematico.Checked = False
            CBSistematico.Enabled = False
        End If

        ' Habilitar o botão aplicar
        Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Any click counts as a change, even one that returns the box to its loaded state.
    ''' </summary>
    Private Sub CBSistematico_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBSistematico.Click
        ' Habilitar o botão aplicar
        Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Shared by Codigo and Descricao: entering either box selects its whole text, so typing
    ''' replaces it.
    ''' </summary>
    Private Sub Codigo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Descricao.GotFocus, Codigo.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub
    ''' <summary>
    ''' Blocks the period in the code box: the typed character is replaced by Chr(0), so typing a
    ''' period inserts nothing.
    ''' </summary>
    Private Sub Codigo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Codigo.KeyPress
        If e.KeyChar = "." Then
            e.KeyChar = Chr(0)
        End If
    End Sub
    ''' <summary>
    ''' Shared by both text boxes. Changes are ignored while Alterar is False, which is how the
    ''' record loads and the post-insert reset avoid enabling Aplicar.
    ''' </summary>
    Private Sub Codigo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Descricao.TextChanged, Codigo.TextChanged
        If Alterar Then
            ' Habilitar o botão aplicar
            Aplicar.Enabled = True
        End If
    End Sub

    '==========================================
    '   PARÂMETROS INTERFACE
    '==========================================
    Private Sub Descricao_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Descricao.KeyDown
        ' Ctrl+T in the description box opens the per-language description editor.
        If e.Control And (e.KeyCode = Keys.T) Then
            ' In insert modes DscParam starts empty, so the text typed so far is stored in the
            ' current language slot for the dialog to show. Edit modes skip this and hand over the
            ' set loaded from the database.
            If Tag = "IncluirTipoManutenção" Or Tag = "IncluirTipoTrabalho" Then
                ' The slot is chosen by Idioma. For example, Idioma 4 stores into DescricaoFR,
                ' while 21 or a negative value falls to the Else branch and stores into
                ' DescricaoPT.
                If Idioma = 0 Then
                    DscParam.DescricaoEN = Descricao.Text.Trim
                ElseIf Idioma = 1 Then
                    DscParam.DescricaoES = Descricao.Text.Trim
                ElseIf Idioma = 2 Then
                    DscParam.DescricaoPT = Descricao.Text.Trim
                ElseIf Idioma = 3 Then
                    DscParam.DescricaoRO = Descricao.Text.Trim
                ElseIf Idioma = 4 Then
                    DscParam.DescricaoFR = Descricao.Text.Trim
                ElseIf Idioma = 5 Then
                    DscParam.DescricaoBR = Descricao.Text.Trim
                ElseIf Idioma = 6 Then
                    DscParam.DescricaoRU = Descricao.Text.Trim
                ElseIf Idioma = 7 Then
                    DscParam.DescricaoVN = Descricao.Text.Trim
                ElseIf Idioma = 8 Then
                    DscParam.DescricaoIT = Descricao.Text.Trim
                ElseIf Idioma = 9 Then
                    DscParam.DescricaoCZ = Descricao.Text.Trim
                ElseIf Idioma = 10 Then
                    DscParam.DescricaoPL = Descricao.Text.Trim
                ElseIf Idioma = 11 Then
                    DscParam.DescricaoNO = Descricao.Text.Trim
                ElseIf Idioma = 12 Then
                    DscParam.DescricaoTH = Descricao.Text.Trim
                ElseIf Idioma = 13 Then
                    DscParam.DescricaoDE = Descricao.Text.Trim
                ElseIf Idioma = 14 Then
                    DscParam.DescricaoCN = Descricao.Text.Trim
                ElseIf Idioma = 15 Then
                    DscParam.DescricaoSA = Descricao.Text.Trim
                ElseIf Idioma = 16 Then
                    DscParam.DescricaoNL = Descricao.Text.Trim
                ElseIf Idioma = 17 Then
                    DscParam.DescricaoHU = Descricao.Text.Trim
                ElseIf Idioma = 18 Then
                    DscParam.DescricaoHR = Descricao.Text.Trim
                ElseIf Idioma = 19 Then
                    DscParam.DescricaoBA = Descricao.Text.Trim
                ElseIf Idioma = 20 Then
                    DscParam.DescricaoSR = Descricao.Text.Trim
                Else
                    DscParam.DescricaoPT = Descricao.Text.Trim
                End If
            End If

            ' The dialog receives the form's current DscParam. On OK, its own DscParam replaces
            ' the form's set.
            Dim ParamIdioma = New ParamIdioma With {
                .DscParam = DscParam
            }
            ' Tag tells the dialog which kind of record it is editing, derived from the four mode
            ' strings of this form.
            If Tag = "AlterarTipoManutenção" Or Tag = "IncluirTipoManutenção" Then
                ParamIdioma.Tag = "TiposManutencao"
            ElseIf Tag = "AlterarTipoTrabalho" Or Tag = "IncluirTipoTrabalho" Then
                ParamIdioma.Tag = "TiposTrabalho"
            End If
            ' Cancelling the dialog leaves DscParam and the text box as they were.
            If ParamIdioma.ShowDialog() = DialogResult.OK Then
                DscParam = ParamIdioma.DscParam

                ' Shows the current language's text, falling back to the Portuguese slot when it
                ' is empty. Example: Idioma 4, DescricaoFR empty and DescricaoPT Revisão, so the
                ' box shows Revisão. The assignment also raises TextChanged, which enables Aplicar
                ' whenever Alterar is True.
                If Idioma = 0 Then                              ' Inglês
                    Descricao.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                ElseIf Idioma = 1 Then                          ' Espanhol
                    Descricao.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                ElseIf Idioma = 2 Then                          ' Português 
                    Descricao.Text = DscParam.DescricaoPT
                ElseIf Idioma = 3 Then                          ' Romeno
                    Descricao.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                ElseIf Idioma = 4 Then                          ' Francês
                    Descricao.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                ElseIf Idioma = 5 Then                          ' Brasileiro
                    Descricao.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                ElseIf Idioma = 6 Then                          ' Russo
                    Descricao.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                ElseIf Idioma = 7 Then                          ' Vietnamita
                    Descricao.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                ElseIf Idioma = 8 Then                          ' Italiano
                    Descricao.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                ElseIf Idioma = 9 Then                          ' Checo
                    Descricao.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                ElseIf Idioma = 10 Then                         ' Polaco
                    Descricao.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                ElseIf Idioma = 11 Then                         ' Noruegês
                    Descricao.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                ElseIf Idioma = 12 Then                         ' Tailandês
                    Descricao.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                ElseIf Idioma = 13 Then                         ' Alemão
                    Descricao.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                ElseIf Idioma = 14 Then                         ' Chinês
                    Descricao.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                ElseIf Idioma = 15 Then                         ' Turco
                    Descricao.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                ElseIf Idioma = 16 Then                         ' Holandês
                    Descricao.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                ElseIf Idioma = 17 Then                         ' Húngaro 
                    Descricao.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                ElseIf Idioma = 18 Then                         ' Croata
                    Descricao.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                ElseIf Idioma = 19 Then                         ' Bosnio
                    Descricao.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                ElseIf Idioma = 20 Then                         ' Sérvio
                    Descricao.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                Else
                    Descricao.Text = DscParam.DescricaoPT
                End If

                ' Habilitar o botão aplicar
                Aplicar.Enabled = True
            End If
        End If
    End Sub

    '==========================================
    '   CONFIRMAR ALTERAÇÃO/INCLUSÃO
    '==========================================
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        ' ACEDER PARA ALTERAR O TIPO DE MANUTENÇÃO
        If Tag = "AlterarTipoManutenção" Then
            ' OK runs the same check and save as Aplicar for the current mode but closes the form
            ' on success. On a refused check, failed validation or failed write, DialogResult
            ' stays unset and the form remains open.
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ301", True) Then
                If GravarTipoManutencao() Then
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        ' ACEDER PARA ALTERAR O TIPO DE TRABALHO
        If Tag = "AlterarTipoTrabalho" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ301", True) Then
                If GravarTipoTrabalho() Then
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        ' ACEDER PARA INCLUIR TIPOS DE MANUTENÇÃO
        If Tag = "IncluirTipoManutenção" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ301", True) Then
                ' No field reset here, since the form closes once DialogResult is set.
                If IncluirTipoManutencao() Then
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        ' ACEDER PARA INCLUIR TIPOS DE TRABALHO
        If Tag = "IncluirTipoTrabalho" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ301", True) Then
                ' Same inherited flags and parent code as the Aplicar path.
                If IncluirTipoTrabalho() Then
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
    End Sub

    '==========================================
    '   ABRIR TIPO MANUTENÇÃO
    '==========================================
    Sub AbrirTipoManutencao()
        Dim Sql As String = String.Empty

        ' Off while the record is copied into the controls, so filling Descricao does not enable
        ' Aplicar.
        Alterar = False

        ' A fresh before snapshot keyed by the code shown. Only the CodTipMan key is set here; the
        ' columns are added from the row below.
        LogTipTrabOrigem = New LogTipTrabalho With {
            .CodTipMan = Codigo.Text
        }

        ' Obter dados do tipo de manutenção
        Sql = "SELECT DscTipMan, DscTipManBA, DscTipManBR, DscTipManCN, DscTipManCZ, DscTipManDE, DscTipManEN, DscTipManES, DscTipManFR, DscTipManHR, DscTipManHU, DscTipManIT, " +
        "DscTipManNL, DscTipManNO, DscTipManPL, DscTipManRO, DscTipManRU, DscTipManSA, DscTipManSR, DscTipManTH, DscTipManVN, FlgPlando, FlgSistem FROM TipManut WHERE CodTipMan = '" & Funções.FixString(Codigo.Text) & "'"

        ' The query returns the Portuguese description from the unsuffixed DscTipMan column, the
        ' twenty suffixed language columns and the two flags. If the set has no table or no row,
        ' the controls and DscParam keep whatever they held.
        Using DsTipMan As DataSet = Funções.BDSelect(Sql)
            If DsTipMan.Tables.Count <> 0 Then
                If DsTipMan.Tables(0).Rows.Count <> 0 Then
                    ' A failure part-way leaves the fields read before it filled and the rest
                    ' untouched. The message is shown in an Erro dialog, and the method still runs
                    ' to the end and restores Alterar.
                    Try
                        With DsTipMan.Tables(0).Rows(0)
                            ' Each language column is copied twice, into DscParam for editing and
                            ' into the before snapshot. A database Null becomes an empty string in
                            ' both, so the empty-string fallbacks and the audit comparison treat a
                            ' missing translation the same way.
                            DscParam.DescricaoBA = If(Not .IsNull("DscTipManBA"), .Item("DscTipManBA"), "")
                            LogTipTrabOrigem.DscTipTrbBA = If(Not .IsNull("DscTipManBA"), .Item("DscTipManBA"), "")
                            DscParam.DescricaoBR = If(Not .IsNull("DscTipManBR"), .Item("DscTipManBR"), "")
                            LogTipTrabOrigem.DscTipTrbBR = If(Not .IsNull("DscTipManBR"), .Item("DscTipManBR"), "")
                            DscParam.DescricaoCN = If(Not .IsNull("DscTipManCN"), .Item("DscTipManCN"), "")
                            LogTipTrabOrigem.DscTipTrbCN = If(Not .IsNull("DscTipManCN"), .Item("DscTipManCN"), "")
                            DscParam.DescricaoCZ = If(Not .IsNull("DscTipManCZ"), .Item("DscTipManCZ"), "")
                            LogTipTrabOrigem.DscTipTrbCZ = If(Not .IsNull("DscTipManCZ"), .Item("DscTipManCZ"), "")
                            DscParam.DescricaoDE = If(Not .IsNull("DscTipManDE"), .Item("DscTipManDE"), "")
                            LogTipTrabOrigem.DscTipTrbDE = If(Not .IsNull("DscTipManDE"), .Item("DscTipManDE"), "")
                            DscParam.DescricaoEN = If(Not .IsNull("DscTipManEN"), .Item("DscTipManEN"), "")
                            LogTipTrabOrigem.DscTipTrbEN = If(Not .IsNull("DscTipManEN"), .Item("DscTipManEN"), "")
                            DscParam.DescricaoES = If(Not .IsNull("DscTipManES"), .Item("DscTipManES"), "")
                            LogTipTrabOrigem.DscTipTrbES = If(Not .IsNull("DscTipManES"), .Item("DscTipManES"), "")
                            DscParam.DescricaoFR = If(Not .IsNull("DscTipManFR"), .Item("DscTipManFR"), "")
                            LogTipTrabOrigem.DscTipTrbFR = If(Not .IsNull("DscTipManFR"), .Item("DscTipManFR"), "")
                            DscParam.DescricaoHR = If(Not .IsNull("DscTipManHR"), .Item("DscTipManHR"), "")
                            LogTipTrabOrigem.DscTipTrbHR = If(Not .IsNull("DscTipManHR"), .Item("DscTipManHR"), "")
                            DscParam.DescricaoHU = If(Not .IsNull("DscTipManHU"), .Item("DscTipManHU"), "")
                            LogTipTrabOrigem.DscTipTrbHU = If(Not .IsNull("DscTipManHU"), .Item("DscTipManHU"), "")
                            DscParam.DescricaoIT = If(Not .IsNull("DscTipManIT"), .Item("DscTipManIT"), "")
                            LogTipTrabOrigem.DscTipTrbIT = If(Not .IsNull("DscTipManIT"), .Item("DscTipManIT"), "")
                            DscParam.DescricaoNL = If(Not .IsNull("DscTipManNL"), .Item("DscTipManNL"), "")
                            LogTipTrabOrigem.DscTipTrbNL = If(Not .IsNull("DscTipManNL"), .Item("DscTipManNL"), "")
                            DscParam.DescricaoNO = If(Not .IsNull("DscTipManNO"), .Item("DscTipManNO"), "")
                            LogTipTrabOrigem.DscTipTrbNO = If(Not .IsNull("DscTipManNO"), .Item("DscTipManNO"), "")
                            DscParam.DescricaoPL = If(Not .IsNull("DscTipManPL"), .Item("DscTipManPL"), "")
                            LogTipTrabOrigem.DscTipTrbPL = If(Not .IsNull("DscTipManPL"), .Item("DscTipManPL"), "")
                            ' The unsuffixed DscTipMan column holds the Portuguese description,
                            ' the slot every fallback in this class uses.
                            DscParam.DescricaoPT = If(Not .IsNull("DscTipMan"), .Item("DscTipMan"), "")
                            LogTipTrabOrigem.DscTipTrb = If(Not .IsNull("DscTipMan"), .Item("DscTipMan"), "")
                            DscParam.DescricaoRO = If(Not .IsNull("DscTipManRO"), .Item("DscTipManRO"), "")
                            LogTipTrabOrigem.DscTipTrbRO = If(Not .IsNull("DscTipManRO"), .Item("DscTipManRO"), "")
                            DscParam.DescricaoRU = If(Not .IsNull("DscTipManRU"), .Item("DscTipManRU"), "")
                            LogTipTrabOrigem.DscTipTrbRU = If(Not .IsNull("DscTipManRU"), .Item("DscTipManRU"), "")
                            DscParam.DescricaoSA = If(Not .IsNull("DscTipManSA"), .Item("DscTipManSA"), "")
                            LogTipTrabOrigem.DscTipTrbSA = If(Not .IsNull("DscTipManSA"), .Item("DscTipManSA"), "")
                            DscParam.DescricaoSR = If(Not .IsNull("DscTipManSR"), .Item("DscTipManSR"), "")
                            LogTipTrabOrigem.DscTipTrbSR = If(Not .IsNull("DscTipManSR"), .Item("DscTipManSR"), "")
                            DscParam.DescricaoTH = If(Not .IsNull("DscTipManTH"), .Item("DscTipManTH"), "")
                            LogTipTrabOrigem.DscTipTrbTH = If(Not .IsNull("DscTipManTH"), .Item("DscTipManTH"), "")
                            DscParam.DescricaoVN = If(Not .IsNull("DscTipManVN"), .Item("DscTipManVN"), "")
                            LogTipTrabOrigem.DscTipTrbVN = If(Not .IsNull("DscTipManVN"), .Item("DscTipManVN"), "")

                            ' Same selection as in Descricao_KeyDown: the current language if it
                            ' is not empty, otherwise Portuguese. Idioma 2 and out-of-range values
                            ' read Portuguese directly.
                            If Idioma = 0 Then ' Inglês
                                Descricao.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                            ElseIf Idioma = 1 Then ' Espanhol
                                Descricao.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                            ElseIf Idioma = 2 Then ' Português
                                Descricao.Text = DscParam.DescricaoPT
                            ElseIf Idioma = 3 Then ' Romeno
                                Descricao.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                            ElseIf Idioma = 4 Then ' Francês
                                Descricao.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                            ElseIf Idioma = 5 Then ' Brasileiro
                                Descricao.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                            ElseIf Idioma = 6 Then ' Russo
                                Descricao.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                            ElseIf Idioma = 7 Then ' Vietnamita
                                Descricao.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                            ElseIf Idioma = 8 Then ' Italiano
                                Descricao.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                            ElseIf Idioma = 9 Then ' Checo
                                Descricao.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                            ElseIf Idioma = 10 Then ' Polaco
                                Descricao.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                            ElseIf Idioma = 11 Then ' Noruegês
                                Descricao.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                            ElseIf Idioma = 12 Then ' Tailandês
                                Descricao.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                            ElseIf Idioma = 13 Then ' Alemão
                                Descricao.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                            ElseIf Idioma = 14 Then ' Chinês
                                Descricao.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                            ElseIf Idioma = 15 Then ' Turco
                                Descricao.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                            ElseIf Idioma = 16 Then ' Holandês
                                Descricao.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                            ElseIf Idioma = 17 Then ' Húngaro
                                Descricao.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                            ElseIf Idioma = 18 Then ' Croata
                                Descricao.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                            ElseIf Idioma = 19 Then ' Bosnio
                                Descricao.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                            ElseIf Idioma = 20 Then ' Sérvio
                                Descricao.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                            Else
                                Descricao.Text = DscParam.DescricaoPT
                            End If

                            ' Null flags read as False, so a row without flags shows both boxes
                            ' unchecked and the snapshot records False for both. Setting Checked
                            ' here does not run CBPlaneado_Click, which is why Load applies the
                            ' Planeado rule afterwards.
                            CBPlaneado.Checked = If(.IsNull("FlgPlando"), False, .Item("FlgPlando"))
                            LogTipTrabOrigem.FlgPlando = If(.IsNull("FlgPlando"), False, .Item("FlgPlando"))
                            CBSistematico.Checked = If(.IsNull("FlgSistem"), False, .Item("FlgSistem"))
                            LogTipTrabOrigem.FlgSistem = If(.IsNull("FlgSistem"), False, .Item("FlgSistem"))
                        End With
                    Catch Ex As Exception
                        With New Erro With {
                            .Produto = Principal.Produto
                        }
                            ' Only the exception message is shown and nothing is rethrown, so the
                            ' form goes on opening with whatever was filled.
                            .CodErro.Text = Ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
            End If
            ' Clears the tables before the Using block disposes the DataSet.
            DsTipMan.Clear()
        End Using

        ' Restored only after every control, including the check boxes, has been set.
        Alterar = True
    End Sub

    '==========================================
    '   ABRIR TIPO DE TRABALHO
    '==========================================
    Sub AbrirTipoTrabalho()
        Dim Sql As String = String.Empty

        ' Mirrors AbrirTipoManutencao for the TipTrabalho table, with DscTipTrb as the Portuguese
        ' column. Alterar is off during the copy for the same reason.
        Alterar = False

        ' Only CodTipTrb is set on this snapshot, whereas the maintenance load sets CodTipMan;
        ' both feed the same CompararTipTrab call.
        LogTipTrabOrigem = New LogTipTrabalho With {
            .CodTipTrb = Codigo.Text
        }

        ' Obter dados do tipo de trabalho
        Sql = "SELECT DscTipTrb, DscTipTrbBA, DscTipTrbBR, DscTipTrbCN, DscTipTrbCZ, DscTipTrbDE, DscTipTrbEN, DscTipTrbES, DscTipTrbFR, DscTipTrbHR, DscTipTrbHU, DscTipTrbIT, " +
        "DscTipTrbNL, DscTipTrbNO, DscTipTrbPL, DscTipTrbRO, DscTipTrbRU, DscTipTrbSA, DscTipTrbSR, DscTipTrbTH, DscTipTrbVN, FlgPlando, FlgSistem FROM TipTrabalho WHERE CodTipTrb = '" & Funções.FixString(Codigo.Text) & "'"

        ' Despite its name, this DataSet holds the TipTrabalho row. If no row is found, the
        ' controls and DscParam stay as they were.
        Using DsTipMan As DataSet = Funções.BDSelect(Sql)
            If DsTipMan.Tables.Count <> 0 Then
                If DsTipMan.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DsTipMan.Tables(0).Rows(0)
                            ' As in the maintenance load, Null becomes an empty string in DscParam
                            ' and in the snapshot, keeping both sides of the later comparison in
                            ' the same form.
                            DscParam.DescricaoBA = If(Not .IsNull("DscTipTrbBA"), .Item("DscTipTrbBA"), "")
                            LogTipTrabOrigem.DscTipTrbBA = If(Not .IsNull("DscTipTrbBA"), .Item("DscTipTrbBA"), "")
                            DscParam.DescricaoBR = If(Not .IsNull("DscTipTrbBR"), .Item("DscTipTrbBR"), "")
                            LogTipTrabOrigem.DscTipTrbBR = If(Not .IsNull("DscTipTrbBR"), .Item("DscTipTrbBR"), "")
                            DscParam.DescricaoCN = If(Not .IsNull("DscTipTrbCN"), .Item("DscTipTrbCN"), "")
                            LogTipTrabOrigem.DscTipTrbCN = If(Not .IsNull("DscTipTrbCN"), .Item("DscTipTrbCN"), "")
                            DscParam.DescricaoCZ = If(Not .IsNull("DscTipTrbCZ"), .Item("DscTipTrbCZ"), "")
                            LogTipTrabOrigem.DscTipTrbCZ = If(Not .IsNull("DscTipTrbCZ"), .Item("DscTipTrbCZ"), "")
                            DscParam.DescricaoDE = If(Not .IsNull("DscTipTrbDE"), .Item("DscTipTrbDE"), "")
                            LogTipTrabOrigem.DscTipTrbDE = If(Not .IsNull("DscTipTrbDE"), .Item("DscTipTrbDE"), "")
                            DscParam.DescricaoEN = If(Not .IsNull("DscTipTrbEN"), .Item("DscTipTrbEN"), "")
                            LogTipTrabOrigem.DscTipTrbEN = If(Not .IsNull("DscTipTrbEN"), .Item("DscTipTrbEN"), "")
                            DscParam.DescricaoES = If(Not .IsNull("DscTipTrbES"), .Item("DscTipTrbES"), "")
                            LogTipTrabOrigem.DscTipTrbES = If(Not .IsNull("DscTipTrbES"), .Item("DscTipTrbES"), "")
                            DscParam.DescricaoFR = If(Not .IsNull("DscTipTrbFR"), .Item("DscTipTrbFR"), "")
                            LogTipTrabOrigem.DscTipTrbFR = If(Not .IsNull("DscTipTrbFR"), .Item("DscTipTrbFR"), "")
                            DscParam.DescricaoHR = If(Not .IsNull("DscTipTrbHR"), .Item("DscTipTrbHR"), "")
                            LogTipTrabOrigem.DscTipTrbHR = If(Not .IsNull("DscTipTrbHR"), .Item("DscTipTrbHR"), "")
                            DscParam.DescricaoHU = If(Not .IsNull("DscTipTrbHU"), .Item("DscTipTrbHU"), "")
                            LogTipTrabOrigem.DscTipTrbHU = If(Not .IsNull("DscTipTrbHU"), .Item("DscTipTrbHU"), "")
                            DscParam.DescricaoIT = If(Not .IsNull("DscTipTrbIT"), .Item("DscTipTrbIT"), "")
                            LogTipTrabOrigem.DscTipTrbIT = If(Not .IsNull("DscTipTrbIT"), .Item("DscTipTrbIT"), "")
                            DscParam.DescricaoNL = If(Not .IsNull("DscTipTrbNL"), .Item("DscTipTrbNL"), "")
                            LogTipTrabOrigem.DscTipTrbNL = If(Not .IsNull("DscTipTrbNL"), .Item("DscTipTrbNL"), "")
                            DscParam.DescricaoNO = If(Not .IsNull("DscTipTrbNO"), .Item("DscTipTrbNO"), "")
                            LogTipTrabOrigem.DscTipTrbNO = If(Not .IsNull("DscTipTrbNO"), .Item("DscTipTrbNO"), "")
                            DscParam.DescricaoPL = If(Not .IsNull("DscTipTrbPL"), .Item("DscTipTrbPL"), "")
                            LogTipTrabOrigem.DscTipTrbPL = If(Not .IsNull("DscTipTrbPL"), .Item("DscTipTrbPL"), "")
                            DscParam.DescricaoPT = If(Not .IsNull("DscTipTrb"), .Item("DscTipTrb"), "")
                            LogTipTrabOrigem.DscTipTrb = If(Not .IsNull("DscTipTrb"), .Item("DscTipTrb"), "")
                            DscParam.DescricaoRO = If(Not .IsNull("DscTipTrbRO"), .Item("DscTipTrbRO"), "")
                            LogTipTrabOrigem.DscTipTrbRO = If(Not .IsNull("DscTipTrbRO"), .Item("DscTipTrbRO"), "")
                            DscParam.DescricaoRU = If(Not .IsNull("DscTipTrbRU"), .Item("DscTipTrbRU"), "")
                            LogTipTrabOrigem.DscTipTrbRU = If(Not .IsNull("DscTipTrbRU"), .Item("DscTipTrbRU"), "")
                            DscParam.DescricaoSA = If(Not .IsNull("DscTipTrbSA"), .Item("DscTipTrbSA"), "")
                            LogTipTrabOrigem.DscTipTrbSA = If(Not .IsNull("DscTipTrbSA"), .Item("DscTipTrbSA"), "")
                            DscParam.DescricaoSR = If(Not .IsNull("DscTipTrbSR"), .Item("DscTipTrbSR"), "")
                            LogTipTrabOrigem.DscTipTrbSR = If(Not .IsNull("DscTipTrbSR"), .Item("DscTipTrbSR"), "")
                            DscParam.DescricaoTH = If(Not .IsNull("DscTipTrbTH"), .Item("DscTipTrbTH"), "")
                            LogTipTrabOrigem.DscTipTrbTH = If(Not .IsNull("DscTipTrbTH"), .Item("DscTipTrbTH"), "")
                            DscParam.DescricaoVN = If(Not .IsNull("DscTipTrbVN"), .Item("DscTipTrbVN"), "")
                            LogTipTrabOrigem.DscTipTrbVN = If(Not .IsNull("DscTipTrbVN"), .Item("DscTipTrbVN"), "")

                            ' Current language with Portuguese fallback, exactly as in the
                            ' maintenance load.
                            If Idioma = 0 Then                              ' Inglês
                                Descricao.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                            ElseIf Idioma = 1 Then                          ' Espanhol
                                Descricao.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                            ElseIf Idioma = 2 Then                          ' Português 
                                Descricao.Text = DscParam.DescricaoPT
                            ElseIf Idioma = 3 Then                          ' Romeno
                                Descricao.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                            ElseIf Idioma = 4 Then                          ' Francês
                                Descricao.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                            ElseIf Idioma = 5 Then                          ' Brasileiro
                                Descricao.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                            ElseIf Idioma = 6 Then                          ' Russo
                                Descricao.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                            ElseIf Idioma = 7 Then                          ' Vietnamita
                                Descricao.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                            ElseIf Idioma = 8 Then                          ' Italiano
                                Descricao.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                            ElseIf Idioma = 9 Then                          ' Checo
                                Descricao.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                            ElseIf Idioma = 10 Then                         ' Polaco
                                Descricao.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                            ElseIf Idioma = 11 Then                         ' Noruegês
                                Descricao.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                            ElseIf Idioma = 12 Then                         ' Tailandês
                                Descricao.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                            ElseIf Idioma = 13 Then                         ' Alemão
                                Descricao.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                            ElseIf Idioma = 14 Then                         ' Chinês
                                Descricao.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                            ElseIf Idioma = 15 Then                         ' Turco
                                Descricao.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                            ElseIf Idioma = 16 Then                         ' Holandês
                                Descricao.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                            ElseIf Idioma = 17 Then                         ' Húngaro
                                Descricao.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                            ElseIf Idioma = 18 Then                         ' Croata
                                Descricao.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                            ElseIf Idioma = 19 Then                         ' Bosnio
                                Descricao.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                            ElseIf Idioma = 20 Then                         ' Sérbio
                                Descricao.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                            Else
                                Descricao.Text = DscParam.DescricaoPT
                            End If

                            ' Flags are loaded even though the boxes are disabled in this mode, so
                            ' the save writes the same values back.
                            CBPlaneado.Checked = If(.IsNull("FlgPlando"), False, .Item("FlgPlando"))
                            LogTipTrabOrigem.FlgPlando = If(.IsNull("FlgPlando"), False, .Item("FlgPlando"))
                            CBSistematico.Checked = If(.IsNull("FlgSistem"), False, .Item("FlgSistem"))
                            LogTipTrabOrigem.FlgSistem = If(.IsNull("FlgSistem"), False, .Item("FlgSistem"))
                        End With
                    Catch Ex As Exception
                        With New Erro With {
                                .Produto = Principal.Produto
                            }
                            ' Same error handling as the maintenance load: show the message and
                            ' continue.
                            .CodErro.Text = Ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
            End If
            DsTipMan.Clear()
        End Using

        ' Turned back on only after all controls are filled.
        Alterar = True
    End Sub

    '==========================================
    '   GRAVAR OS DADOS DO TIPO 
    '==========================================
    Function GravarTipoManutencao() As Boolean
        ' Validation runs first and also stores the box's current text in DscParam, so the
        ' parameters built below already include it.
        If ValidarDadosTipoManutencao() Then
            ' Param(23) declares 24 entries, indices 0 to 23: the code, 21 description columns and
            ' two flags. Adding a language column means raising this bound and adding a matching
            ' block, including the snapshot line.
            Dim Param(23) As Functions.Param

            ' The after snapshot is built alongside the parameters, so it holds the same values
            ' that are sent to the database.
            LogTipTrabDestino = New LogTipTrabalho With {
                .CodTipMan = Codigo.Text
            }

            ' The key column is sent too. Because Codigo is locked in edit mode, it carries the
            ' same value the WHERE condition matches.
            Param(0).Campo = "CodTipMan"
            Param(0).Tipo = DbType.String
            Param(0).Valor = Codigo.Text

            Param(1).Campo = "DscTipManBA"
            Param(1).Tipo = DbType.String
            Param(1).Valor = DscParam.DescricaoBA
            LogTipTrabDestino.DscTipTrbBA = DscParam.DescricaoBA

            Param(2).Campo = "DscTipManBR"
            Param(2).Tipo = DbType.String
            Param(2).Valor = DscParam.DescricaoBR
            LogTipTrabDestino.DscTipTrbBR = DscParam.DescricaoBR

            Param(3).Campo = "DscTipManCN"
            Param(3).Tipo = DbType.String
            Param(3).Valor = DscParam.DescricaoCN
            LogTipTrabDestino.DscTipTrbCN = DscParam.DescricaoCN

            Param(4).Campo = "DscTipManCZ"
            Param(4).Tipo = DbType.String
            Param(4).Valor = DscParam.DescricaoCZ
            LogTipTrabDestino.DscTipTrbCZ = DscParam.DescricaoCZ

            Param(5).Campo = "DscTipManDE"
            Param(5).Tipo = DbType.String
            Param(5).Valor = DscParam.DescricaoDE
            LogTipTrabDestino.DscTipTrbDE = DscParam.DescricaoDE

            Param(6).Campo = "DscTipManEN"
            Param(6).Tipo = DbType.String
            Param(6).Valor = DscParam.DescricaoEN
            LogTipTrabDestino.DscTipTrbEN = DscParam.DescricaoEN

            Param(7).Campo = "DscTipManES"
            Param(7).Tipo = DbType.String
            Param(7).Valor = DscParam.DescricaoES
            LogTipTrabDestino.DscTipTrbES = DscParam.DescricaoES

            Param(8).Campo = "DscTipManFR"
            Param(8).Tipo = DbType.String
            Param(8).Valor = DscParam.DescricaoFR
            LogTipTrabDestino.DscTipTrbFR = DscParam.DescricaoFR

            Param(9).Campo = "DscTipManHR"
            Param(9).Tipo = DbType.String
            Param(9).Valor = DscParam.DescricaoHR
            LogTipTrabDestino.DscTipTrbHR = DscParam.DescricaoHR

            Param(10).Campo = "DscTipManHU"
            Param(10).Tipo = DbType.String
            Param(10).Valor = DscParam.DescricaoHU
            LogTipTrabDestino.DscTipTrbHU = DscParam.DescricaoHU

            Param(11).Campo = "DscTipManIT"
            Param(11).Tipo = DbType.String
            Param(11).Valor = DscParam.DescricaoIT
            LogTipTrabDestino.DscTipTrbIT = DscParam.DescricaoIT

            Param(12).Campo = "DscTipManNL"
            Param(12).Tipo = DbType.String
            Param(12).Valor = DscParam.DescricaoNL
            LogTipTrabDestino.DscTipTrbNL = DscParam.DescricaoNL

            Param(13).Campo = "DscTipManNO"
            Param(13).Tipo = DbType.String
            Param(13).Valor = DscParam.DescricaoNO
            LogTipTrabDestino.DscTipTrbNO = DscParam.DescricaoNO

            Param(14).Campo = "DscTipManPL"
            Param(14).Tipo = DbType.String
            Param(14).Valor = DscParam.DescricaoPL
            LogTipTrabDestino.DscTipTrbPL = DscParam.DescricaoPL

            ' DscTipMan, with no suffix, receives the Portuguese slot, matching how the load reads
            ' it.
            Param(15).Campo = "DscTipMan"
            Param(15).Tipo = DbType.String
            Param(15).Valor = DscParam.DescricaoPT
            LogTipTrabDestino.DscTipTrb = DscParam.DescricaoPT

            Param(16).Campo = "DscTipManRO"
            Param(16).Tipo = DbType.String
            Param(16).Valor = DscParam.DescricaoRO
            LogTipTrabDestino.DscTipTrbRO = DscParam.DescricaoRO

            Param(17).Campo = "DscTipManRU"
            Param(17).Tipo = DbType.String
            Param(17).Valor = DscParam.DescricaoRU
            LogTipTrabDestino.DscTipTrbRU = DscParam.DescricaoRU

            Param(18).Campo = "DscTipManSA"
            Param(18).Tipo = DbType.String
            Param(18).Valor = DscParam.DescricaoSA
            LogTipTrabDestino.DscTipTrbSA = DscParam.DescricaoSA

            Param(19).Campo = "DscTipManSR"
            Param(19).Tipo = DbType.String
            Param(19).Valor = DscParam.DescricaoSR
            LogTipTrabDestino.DscTipTrbSR = DscParam.DescricaoSR

            Param(20).Campo = "DscTipManTH"
            Param(20).Tipo = DbType.String
            Param(20).Valor = DscParam.DescricaoTH
            LogTipTrabDestino.DscTipTrbTH = DscParam.DescricaoTH

            Param(21).Campo = "DscTipManVN"
            Param(21).Tipo = DbType.String
            Param(21).Valor = DscParam.DescricaoVN
            LogTipTrabDestino.DscTipTrbVN = DscParam.DescricaoVN

            ' Flags come straight from the check boxes, not from DscParam.
            Param(22).Campo = "FlgPlando"
            Param(22).Tipo = DbType.Boolean
            Param(22).Valor = CBPlaneado.Checked
            LogTipTrabDestino.FlgPlando = CBPlaneado.Checked

            Param(23).Campo = "FlgSistem"
            Param(23).Tipo = DbType.Boolean
            Param(23).Valor = CBSistematico.Checked
            LogTipTrabDestino.FlgSistem = CBSistematico.Checked

            ' The row is selected by the code in the WHERE condition, and the current user is
            ' passed along. Only a True result leads to the audit comparison, the propagation and
            ' the tree update below.
            If Funções.BDActualizar("TipManut", Param, "CodTipMan = '" & Funções.FixString(Codigo.Text) & "'", Principal.Utilizador) Then
                ' The comparison runs only when the shared audit setting asks for it, comparing
                ' the snapshot from load with the one just built.
                If RegAlteracoes.RegAlteracoes Then
                    LogAudit.CompararTipTrab(LogTipTrabOrigem, LogTipTrabDestino)
                End If

                ' Dois params para o tipo de trabalhos
                Dim Params(1) As Functions.Param

                ' Second write: both flags are pushed to every TipTrabalho row whose CodTipMan is
                ' this code, keeping the work types aligned with their maintenance type. This is
                ' also why work-type flags are read-only in this form.
                Params(0).Campo = "FlgPlando"
                Params(0).Tipo = DbType.Boolean
                Params(0).Valor = CBPlaneado.Checked

                Params(1).Campo = "FlgSistem"
                Params(1).Tipo = DbType.Boolean
                Params(1).Valor = CBSistematico.Checked

                ' Dar update a todos os tipos de trabalho
                If Funções.BDActualizar("TipTrabalho", Params, "CodTipMan = '" & Funções.FixString(Codigo.Text) & "'") Then

                    ' Actualiza nome do nó
                    Node.Text = Codigo.Text & " - " & Descricao.Text.Trim

                    ' Ver se algum programa necessita de saber
                    Principal.RegAlterado = True

                    ' True only when both writes report success. The node label is code, space,
                    ' hyphen, space and the trimmed description; code M1 with description "
                    ' Preventiva " becomes M1 - Preventiva. RegAlterado tells other parts of
                    ' Principal that the data changed.
                    GravarTipoManutencao = True

                    Exit Function
                End If
            End If
        End If

        ' Reached when validation fails or either write reports failure. If only the second write
        ' fails, the TipManut row and the audit comparison above have already been done.
        GravarTipoManutencao = False
    End Function
    Function GravarTipoTrabalho() As Boolean
        ' Same structure as GravarTipoManutencao, but for TipTrabalho and with a single write; no
        ' flags are pushed anywhere else.
        If ValidarDadosTipoTrabalho() Then
            ' Also 24 entries. CodTipMan is not among them, so this save never changes which
            ' maintenance type an edited work type belongs to.
            Dim Param(23) As Functions.Param

            LogTipTrabDestino = New LogTipTrabalho With {
                .CodTipTrb = Codigo.Text
            }

            Param(0).Campo = "CodTipTrb"
            Param(0).Tipo = DbType.String
            Param(0).Valor = Codigo.Text

            Param(1).Campo = "DscTipTrbBA"
            Param(1).Tipo = DbType.String
            Param(1).Valor = DscParam.DescricaoBA
            LogTipTrabDestino.DscTipTrbBA = DscParam.DescricaoBA

            Param(2).Campo = "DscTipTrbBR"
            Param(2).Tipo = DbType.String
            Param(2).Valor = DscParam.DescricaoBR
            LogTipTrabDestino.DscTipTrbBR = DscParam.DescricaoBR

            Param(3).Campo = "DscTipTrbCN"
            Param(3).Tipo = DbType.String
            Param(3).Valor = DscParam.DescricaoCN
            LogTipTrabDestino.DscTipTrbCN = DscParam.DescricaoCN

            Param(4).Campo = "DscTipTrbCZ"
            Param(4).Tipo = DbType.String
            Param(4).Valor = DscParam.DescricaoCZ
            LogTipTrabDestino.DscTipTrbCZ = DscParam.DescricaoCZ

            Param(5).Campo = "DscTipTrbDE"
            Param(5).Tipo = DbType.String
            Param(5).Valor = DscParam.DescricaoDE
            LogTipTrabDestino.DscTipTrbDE = DscParam.DescricaoDE

            Param(6).Campo = "DscTipTrbEN"
            Param(6).Tipo = DbType.String
            Param(6).Valor = DscParam.DescricaoEN
            LogTipTrabDestino.DscTipTrbEN = DscParam.DescricaoEN

            Param(7).Campo = "DscTipTrbES"
            Param(7).Tipo = DbType.String
            Param(7).Valor = DscParam.DescricaoES
            LogTipTrabDestino.DscTipTrbES = DscParam.DescricaoES

            Param(8).Campo = "DscTipTrbFR"
            Param(8).Tipo = DbType.String
            Param(8).Valor = DscParam.DescricaoFR
            LogTipTrabDestino.DscTipTrbFR = DscParam.DescricaoFR

            Param(9).Campo = "DscTipTrbHR"
            Param(9).Tipo = DbType.String
            Param(9).Valor = DscParam.DescricaoHR
            LogTipTrabDestino.DscTipTrbHR = DscParam.DescricaoHR

            Param(10).Campo = "DscTipTrbHU"
            Param(10).Tipo = DbType.String
            Param(10).Valor = DscParam.DescricaoHU
            LogTipTrabDestino.DscTipTrbHU = DscParam.DescricaoHU

            Param(11).Campo = "DscTipTrbIT"
            Param(11).Tipo = DbType.String
            Param(11).Valor = DscParam.DescricaoIT
            LogTipTrabDestino.DscTipTrbIT = DscParam.DescricaoIT

            Param(12).Campo = "DscTipTrbNL"
            Param(12).Tipo = DbType.String
            Param(12).Valor = DscParam.DescricaoNL
            LogTipTrabDestino.DscTipTrbNL = DscParam.DescricaoNL

            Param(13).Campo = "DscTipTrbNO"
            Param(13).Tipo = DbType.String
            Param(13).Valor = DscParam.DescricaoNO
            LogTipTrabDestino.DscTipTrbNO = DscParam.DescricaoNO

            Param(14).Campo = "DscTipTrbPL"
            Param(14).Tipo = DbType.String
            Param(14).Valor = DscParam.DescricaoPL
            LogTipTrabDestino.DscTipTrbPL = DscParam.DescricaoPL

            ' DscTipTrb without suffix takes the Portuguese slot, matching AbrirTipoTrabalho.
            Param(15).Campo = "DscTipTrb"
            Param(15).Tipo = DbType.String
            Param(15).Valor = DscParam.DescricaoPT
            LogTipTrabDestino.DscTipTrb = DscParam.DescricaoPT

            Param(16).Campo = "DscTipTrbRO"
            Param(16).Tipo = DbType.String
            Param(16).Valor = DscParam.DescricaoRO
            LogTipTrabDestino.DscTipTrbRO = DscParam.DescricaoRO

            Param(17).Campo = "DscTipTrbRU"
            Param(17).Tipo = DbType.String
            Param(17).Valor = DscParam.DescricaoRU
            LogTipTrabDestino.DscTipTrbRU = DscParam.DescricaoRU

            Param(18).Campo = "DscTipTrbSA"
            Param(18).Tipo = DbType.String
            Param(18).Valor = DscParam.DescricaoSA
            LogTipTrabDestino.DscTipTrbSA = DscParam.DescricaoSA

            Param(19).Campo = "DscTipTrbSR"
            Param(19).Tipo = DbType.String
            Param(19).Valor = DscParam.DescricaoSR
            LogTipTrabDestino.DscTipTrbSR = DscParam.DescricaoSR

            Param(20).Campo = "DscTipTrbTH"
            Param(20).Tipo = DbType.String
            Param(20).Valor = DscParam.DescricaoTH
            LogTipTrabDestino.DscTipTrbTH = DscParam.DescricaoTH

            Param(21).Campo = "DscTipTrbVN"
            Param(21).Tipo = DbType.String
            Param(21).Valor = DscParam.DescricaoVN
            LogTipTrabDestino.DscTipTrbVN = DscParam.DescricaoVN

            Param(22).Campo = "FlgPlando"
            Param(22).Tipo = DbType.Boolean
            Param(22).Valor = CBPlaneado.Checked
            LogTipTrabDestino.FlgPlando = CBPlaneado.Checked

            Param(23).Campo = "FlgSistem"
            Param(23).Tipo = DbType.Boolean
            Param(23).Valor = CBSistematico.Checked
            LogTipTrabDestino.FlgSistem = CBSistematico.Checked

            ' Row selected by CodTipTrb; a False result skips the audit, the node rename and
            ' RegAlterado.
            If Funções.BDActualizar("TipTrabalho", Param, "CodTipTrb = '" & Funções.FixString(Codigo.Text) & "'", Principal.Utilizador) Then
                If RegAlteracoes.RegAlteracoes Then
                    ' Same comparison as for maintenance types, with CodTipTrb as the key set on
                    ' both snapshots.
                    LogAudit.CompararTipTrab(LogTipTrabOrigem, LogTipTrabDestino)
                End If

                ' Actualiza nome do nó
                Node.Text = Codigo.Text & " - " & Descricao.Text.Trim

                ' Ver se algum programa necessita de saber se houve alterações nos dados
                Principal.RegAlterado = True

                ' True after the single write succeeds; the node rename and RegAlterado happen
                ' just before.
                GravarTipoTrabalho = True

                Exit Function
            End If
        End If

        ' Reached when validation fails or the write reports failure; the tree and RegAlterado are
        ' left untouched.
        GravarTipoTrabalho = False
    End Function
    ''' <summary>
    ''' Inserts a new TipManut row and adds it to the tree. Unlike the edit save, it builds no
    ''' snapshot and runs no audit comparison.
    ''' </summary>
    Function IncluirTipoManutencao() As Boolean
        ' For inserts, validation also rejects a code already present in TipManut and copies the
        ' description into an empty Portuguese slot.
        If ValidarDadosTipoManutencao() Then
            ' Same 24 columns in the same order as GravarTipoManutencao.
            Dim Param(23) As Functions.Param

            Param(0).Campo = "CodTipMan"
            Param(0).Tipo = DbType.String
            Param(0).Valor = Codigo.Text

            Param(1).Campo = "DscTipManBA"
            Param(1).Tipo = DbType.String
            Param(1).Valor = DscParam.DescricaoBA

            Param(2).Campo = "DscTipManBR"
            Param(2).Tipo = DbType.String
            Param(2).Valor = DscParam.DescricaoBR

            Param(3).Campo = "DscTipManCN"
            Param(3).Tipo = DbType.String
            Param(3).Valor = DscParam.DescricaoCN

            Param(4).Campo = "DscTipManCZ"
            Param(4).Tipo = DbType.String
            Param(4).Valor = DscParam.DescricaoCZ

            Param(5).Campo = "DscTipManDE"
            Param(5).Tipo = DbType.String
            Param(5).Valor = DscParam.DescricaoDE

            Param(6).Campo = "DscTipManEN"
            Param(6).Tipo = DbType.String
            Param(6).Valor = DscParam.DescricaoEN

            Param(7).Campo = "DscTipManES"
            Param(7).Tipo = DbType.String
            Param(7).Valor = DscParam.DescricaoES

            Param(8).Campo = "DscTipManFR"
            Param(8).Tipo = DbType.String
            Param(8).Valor = DscParam.DescricaoFR

            Param(9).Campo = "DscTipManHR"
            Param(9).Tipo = DbType.String
            Param(9).Valor = DscParam.DescricaoHR

            Param(10).Campo = "DscTipManHU"
            Param(10).Tipo = DbType.String
            Param(10).Valor = DscParam.DescricaoHU

            Param(11).Campo = "DscTipManIT"
            Param(11).Tipo = DbType.String
            Param(11).Valor = DscParam.DescricaoIT

            Param(12).Campo = "DscTipManNL"
            Param(12).Tipo = DbType.String
            Param(12).Valor = DscParam.DescricaoNL

            Param(13).Campo = "DscTipManNO"
            Param(13).Tipo = DbType.String
            Param(13).Valor = DscParam.DescricaoNO

            Param(14).Campo = "DscTipManPL"
            Param(14).Tipo = DbType.String
            Param(14).Valor = DscParam.DescricaoPL

            Param(15).Campo = "DscTipMan"
            Param(15).Tipo = DbType.String
            Param(15).Valor = DscParam.DescricaoPT

            Param(16).Campo = "DscTipManRO"
            Param(16).Tipo = DbType.String
            Param(16).Valor = DscParam.DescricaoRO

            Param(17).Campo = "DscTipManRU"
            Param(17).Tipo = DbType.String
            Param(17).Valor = DscParam.DescricaoRU

            Param(18).Campo = "DscTipManSA"
            Param(18).Tipo = DbType.String
            Param(18).Valor = DscParam.DescricaoSA

            Param(19).Campo = "DscTipManSR"
            Param(19).Tipo = DbType.String
            Param(19).Valor = DscParam.DescricaoSR

            Param(20).Campo = "DscTipManTH"
            Param(20).Tipo = DbType.String
            Param(20).Valor = DscParam.DescricaoTH

            Param(21).Campo = "DscTipManVN"
            Param(21).Tipo = DbType.String
            Param(21).Valor = DscParam.DescricaoVN

            Param(22).Campo = "FlgPlando"
            Param(22).Tipo = DbType.Boolean
            Param(22).Valor = CBPlaneado.Checked

            Param(23).Campo = "FlgSistem"
            Param(23).Tipo = DbType.Boolean
            Param(23).Valor = CBSistematico.Checked

            ' On success, the new record becomes a child of Node, the node selected when the form
            ' opened. Its Tag is the trimmed code, and image index 5 is used for both the normal
            ' and the selected state.
            If Funções.BDInserir("TipManut", Param, Principal.Utilizador) Then
                ' Inclui no tree View
                Node.Nodes.Add(New TreeNode With {
                               .Tag = Codigo.Text.Trim,
                               .Text = Codigo.Text.Trim & " - " & Descricao.Text.Trim,
                               .ImageIndex = 5,
                               .SelectedImageIndex = 5
                              })
                ' Expandir Node
                Node.Expand()

                ' Guardar o Novo Tipo de Manutenção
                Param1.N1 = Codigo.Text.Trim

                ' Ordenar o tree View
                With Principal.SelTiposTrabalhos.TVParam
                    ' Sorting the whole tree can reorder nodes, so Node is selected again
                    ' afterwards; the parent, not the new child, ends up selected.
                    .Sort()
                    ' Seleccionar o novo registo
                    .SelectedNode = Node
                End With

                ' Ver se algum programa necessita de saber por ter havido um registo novo
                Principal.RegAlterado = True

                ' RegAlterado is set just before this, as in the edit saves.
                IncluirTipoManutencao = True

                Exit Function
            End If
        End If

        ' Reached when validation fails or the insert reports failure; the tree is not touched.
        IncluirTipoManutencao = False
    End Function
    ''' <summary>
    ''' Called from Load in IncluirTipoTrabalho mode. It copies the parent maintenance type's flags
    ''' into the disabled check boxes, which IncluirTipoTrabalho later saves with the new row.
    ''' </summary>
    Sub IncluirTipoTrab()
        ' Queried by CodTipoManutencao rather than Codigo, since the work type does not exist yet.
        ' If no row comes back, both boxes keep their designer state.
        Dim Sql As String = "SELECT FlgPlando, FlgSistem FROM TipManut WHERE CodTipMan = '" & Funções.FixString(CodTipoManutencao) & "'"
        Using Data = Funções.BDSelect(Sql)
            If Data.Tables.Count <> 0 Then
                If Data.Tables(0).Rows.Count <> 0 Then
                    ' An exception while reading the row is caught without a message, leaving the
                    ' boxes at their current state.
                    Try
                        ' Null reads as False. Sistematico takes the row's value only when
                        ' Planeado ended up checked; for example, FlgPlando False with FlgSistem
                        ' True gives both boxes unchecked.
                        CBPlaneado.Checked = If(Data.Tables(0).Rows(0).IsNull("FlgPlando"), False, Data.Tables(0).Rows(0)("FlgPlando"))
                        CBSistematico.Checked = If(CBPlaneado.Checked, If(Data.Tables(0).Rows(0).IsNull("FlgSistem"), False, Data.Tables(0).Rows(0)("FlgSistem")), False)
                    Catch ex As Exception
                    End Try
                End If
            End If
            ' Clears the result before the Using block disposes it.
            Data.Clear()
        End Using
    End Sub
    ''' <summary>
    ''' Inserts a TipTrabalho row linked to the parent maintenance type and adds it to the tree.
    ''' </summary>
    Function IncluirTipoTrabalho() As Boolean
        ' Validation also rejects a CodTipTrb already present and fills an empty Portuguese slot.
        If ValidarDadosTipoTrabalho() Then
            ' Param(24) gives 25 entries, one more than the edit save, because the parent code
            ' CodTipMan comes first. Every later index is shifted by one compared with
            ' GravarTipoTrabalho.
            Dim Param(24) As Functions.Param

            Param(0).Campo = "CodTipMan"
            Param(0).Tipo = DbType.String
            ' The parent link comes from CodTipoManutencao, set by the caller, not from any field
            ' on this form.
            Param(0).Valor = CodTipoManutencao

            Param(1).Campo = "CodTipTrb"
            Param(1).Tipo = DbType.String
            Param(1).Valor = Codigo.Text

            Param(2).Campo = "DscTipTrbBA"
            Param(2).Tipo = DbType.String
            Param(2).Valor = DscParam.DescricaoBA

            Param(3).Campo = "DscTipTrbBR"
            Param(3).Tipo = DbType.String
            Param(3).Valor = DscParam.DescricaoBR

            Param(4).Campo = "DscTipTrbCN"
            Param(4).Tipo = DbType.String
            Param(4).Valor = DscParam.DescricaoCN

            Param(5).Campo = "DscTipTrbCZ"
            Param(5).Tipo = DbType.String
            Param(5).Valor = DscParam.DescricaoCZ

            Param(6).Campo = "DscTipTrbDE"
            Param(6).Tipo = DbType.String
            Param(6).Valor = DscParam.DescricaoDE

            Param(7).Campo = "DscTipTrbEN"
            Param(7).Tipo = DbType.String
            Param(7).Valor = DscParam.DescricaoEN

            Param(8).Campo = "DscTipTrbES"
            Param(8).Tipo = DbType.String
            Param(8).Valor = DscParam.DescricaoES

            Param(9).Campo = "DscTipTrbFR"
            Param(9).Tipo = DbType.String
            Param(9).Valor = DscParam.DescricaoFR

            Param(10).Campo = "DscTipTrbHR"
            Param(10).Tipo = DbType.String
            Param(10).Valor = DscParam.DescricaoHR

            Param(11).Campo = "DscTipTrbHU"
            Param(11).Tipo = DbType.String
            Param(11).Valor = DscParam.DescricaoHU

            Param(12).Campo = "DscTipTrbIT"
            Param(12).Tipo = DbType.String
            Param(12).Valor = DscParam.DescricaoIT

            Param(13).Campo = "DscTipTrbNL"
            Param(13).Tipo = DbType.String
            Param(13).Valor = DscParam.DescricaoNL

            Param(14).Campo = "DscTipTrbNO"
            Param(14).Tipo = DbType.String
            Param(14).Valor = DscParam.DescricaoNO

            Param(15).Campo = "DscTipTrbPL"
            Param(15).Tipo = DbType.String
            Param(15).Valor = DscParam.DescricaoPL

            ' DscTipTrb without suffix takes the Portuguese slot.
            Param(16).Campo = "DscTipTrb"
            Param(16).Tipo = DbType.String
            Param(16).Valor = DscParam.DescricaoPT

            Param(17).Campo = "DscTipTrbRO"
            Param(17).Tipo = DbType.String
            Param(17).Valor = DscParam.DescricaoRO

            Param(18).Campo = "DscTipTrbRU"
            Param(18).Tipo = DbType.String
            Param(18).Valor = DscParam.DescricaoRU

            Param(19).Campo = "DscTipTrbSA"
            Param(19).Tipo = DbType.String
            Param(19).Valor = DscParam.DescricaoSA

            Param(20).Campo = "DscTipTrbSR"
            Param(20).Tipo = DbType.String
            Param(20).Valor = DscParam.DescricaoSR

            Param(21).Campo = "DscTipTrbTH"
            Param(21).Tipo = DbType.String
            Param(21).Valor = DscParam.DescricaoTH

            Param(22).Campo = "DscTipTrbVN"
            Param(22).Tipo = DbType.String
            Param(22).Valor = DscParam.DescricaoVN

            ' These are the values IncluirTipoTrab inherited, since the boxes are disabled in this
            ' mode.
            Param(23).Campo = "FlgPlando"
            Param(23).Tipo = DbType.Boolean
            Param(23).Valor = CBPlaneado.Checked

            Param(24).Campo = "FlgSistem"
            Param(24).Tipo = DbType.Boolean
            Param(24).Valor = CBSistematico.Checked

            ' Insert into TipTrabalho with the current user. On success, the same tree handling as
            ' the maintenance insert follows.
            If Funções.BDInserir("TipTrabalho", Param, Principal.Utilizador) Then
                ' Inclui no tree View
                Node.Nodes.Add(New TreeNode With {
                               .Tag = Codigo.Text.Trim,
                               .Text = Codigo.Text.Trim & " - " & Descricao.Text.Trim,
                               .ImageIndex = 5,
                               .SelectedImageIndex = 5
                              })
                ' Expandir Node
                Node.Expand()

                ' Guardar o Novo Tipo de Trabalho
                Param1.N1 = Codigo.Text.Trim

                ' Ordenar o tree View
                With Principal.SelTiposTrabalhos.TVParam
                    ' The tree is re-sorted and the parent node reselected, as in the maintenance
                    ' insert.
                    .Sort()
                    ' Seleccionar o novo registo
                    .SelectedNode = Node
                End With

                ' Ver se algum programa necessita de saber por ter havido um registo novo
                Principal.RegAlterado = True

                ' RegAlterado is set just before this.
                IncluirTipoTrabalho = True

                Exit Function
            End If
        End If

        ' Reached when validation fails or the insert reports failure.
        IncluirTipoTrabalho = False
    End Function

    '==========================================
    '   VALIDAR OS DADOS DOS TIPOS 
    '==========================================
    Function ValidarDadosTipoManutencao() As Boolean
        ' Checks run in order: code not blank, then for inserts code not already used, then
        ' description not blank. The first failure shows a localised message, moves focus to the
        ' offending box and returns False before DscParam is changed.
        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0454"), MsgBoxStyle.Information, Funções.LoadString("F0020"))      ' Código do Tipo de Manutenção está vazio
            Codigo.Focus()
            Return False
        End If

        ' The duplicate check runs only for inserts; in edit modes the code box is locked.
        If Tag = "IncluirTipoManutenção" Then
            ' Ver se o Tipo de Manutenção já existe
            Dim Sql As String = "SELECT CodTipMan FROM TipManut WHERE CodTipMan = '" & Funções.FixString(Codigo.Text) & "'"
            ' Any returned row means the code is taken. An empty result or no table lets
            ' validation continue.
            Using Data = Funções.BDSelect(Sql)
                If Data.Tables.Count <> 0 Then
                    If Data.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F0456"), MsgBoxStyle.Information, Funções.LoadString("F0020"))  ' Já existe um Tipo de Manutenção com esse Código 
                        Codigo.Focus()
                        ' Clears the result before returning from inside the Using block, which
                        ' still disposes it.
                        Data.Clear()
                        Return False
                    End If
                End If
                Data.Clear()
            End Using
        End If

        ' A description of only spaces counts as empty because of Trim.
        If Descricao.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0455"), MsgBoxStyle.Information, Funções.LoadString("F0020"))      ' A Descrição do Tipo de Manutenção está vazia
            Descricao.Focus()
            Return False
        End If

        ' Only after all checks pass is the trimmed text written into the current language slot.
        ' This overwrites what the dialog or the load put there and leaves the other slots alone.
        If Idioma = 0 Then                              ' Inglês
            DscParam.DescricaoEN = Descricao.Text.Trim
        ElseIf Idioma = 1 Then                          ' Espanhol
            DscParam.DescricaoES = Descricao.Text.Trim
        ElseIf Idioma = 2 Then                          ' Português 
            DscParam.DescricaoPT = Descricao.Text.Trim
        ElseIf Idioma = 3 Then                          ' Romeno
            DscParam.DescricaoRO = Descricao.Text.Trim
        ElseIf Idioma = 4 Then                          ' Francês
            DscParam.DescricaoFR = Descricao.Text.Trim
        ElseIf Idioma = 5 Then                          ' Brasileiro
            DscParam.DescricaoBR = Descricao.Text.Trim
        ElseIf Idioma = 6 Then                          ' Russo
            DscParam.DescricaoRU = Descricao.Text.Trim
        ElseIf Idioma = 7 Then                          ' Vietnamita
            DscParam.DescricaoVN = Descricao.Text.Trim
        ElseIf Idioma = 8 Then                          ' Italiano
            DscParam.DescricaoIT = Descricao.Text.Trim
        ElseIf Idioma = 9 Then                          ' Checo
            DscParam.DescricaoCZ = Descricao.Text.Trim
        ElseIf Idioma = 10 Then                         ' Polaco
            DscParam.DescricaoPL = Descricao.Text.Trim
        ElseIf Idioma = 11 Then                         ' Noruegês
            DscParam.DescricaoNO = Descricao.Text.Trim
        ElseIf Idioma = 12 Then                         ' Tailandês
            DscParam.DescricaoTH = Descricao.Text.Trim
        ElseIf Idioma = 13 Then                         ' Alemão
            DscParam.DescricaoDE = Descricao.Text.Trim
        ElseIf Idioma = 14 Then                         ' Chinês
            DscParam.DescricaoCN = Descricao.Text.Trim
        ElseIf Idioma = 15 Then                         ' Turco
            DscParam.DescricaoSA = Descricao.Text.Trim
        ElseIf Idioma = 16 Then                         ' Holandês
            DscParam.DescricaoNL = Descricao.Text.Trim
        ElseIf Idioma = 17 Then                         ' Húngaro
            DscParam.DescricaoHU = Descricao.Text.Trim
        ElseIf Idioma = 18 Then                         ' Croata
            DscParam.DescricaoHR = Descricao.Text.Trim
        ElseIf Idioma = 19 Then                         ' Bosnio
            DscParam.DescricaoBA = Descricao.Text.Trim
        ElseIf Idioma = 20 Then                         ' Sérvio
            DscParam.DescricaoSR = Descricao.Text.Trim
        Else
            DscParam.DescricaoPT = Descricao.Text.Trim
        End If
        ' For inserts, the Portuguese slot, which every fallback reads, gets the same text when it
        ' is still empty. Example: Idioma 0, no translations entered and description Inspection
        ' gives DescricaoEN and DescricaoPT both Inspection. Edits skip this and keep whatever
        ' Portuguese text the record had.
        If Tag = "IncluirTipoManutenção" Then
            If String.IsNullOrEmpty(DscParam.DescricaoPT) Then
                DscParam.DescricaoPT = Descricao.Text.Trim
            End If
        End If

        ' True means DscParam now holds the box's text and the save may build its parameters.
        Return True
    End Function
    ''' <summary>
    ''' Same checks, order and slot handling as ValidarDadosTipoManutencao, run against TipTrabalho
    ''' and using the work-type messages.
    ''' </summary>
    Function ValidarDadosTipoTrabalho() As Boolean
        ' Blank or space-only code stops the save with focus on Codigo.
        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0457"), MsgBoxStyle.Information, Funções.LoadString("F0020"))       ' Código do Tipo de Trabalho está vazio
            Codigo.Focus()
            Return False
        End If

        ' The duplicate test looks for CodTipTrb across the whole table, not only under the parent
        ' maintenance type.
        If Tag = "IncluirTipoTrabalho" Then
            ' Ver se o Tipo de Trabalho já existe
            Dim Sql As String = "SELECT CodTipTrb FROM TipTrabalho WHERE CodTipTrb = '" & Funções.FixString(Codigo.Text) & "'"
            ' Any row means the code is taken; the result is cleared before returning either way.
            Using Data = Funções.BDSelect(Sql)
                If Data.Tables.Count <> 0 Then
                    If Data.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F0459"), MsgBoxStyle.Information, Funções.LoadString("F0020"))    ' Já existe um Tipo de Trabalho com esse Código 
                        Codigo.Focus()
                        Data.Clear()
                        Return False
                    End If
                End If
                Data.Clear()
            End Using
        End If

        ' A description of only spaces counts as empty.
        If Descricao.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0458"), MsgBoxStyle.Information, Funções.LoadString("F0020"))      ' A Descrição do Tipo de Trabalho está vazia
            Descricao.Focus()
            Return False
        End If

        ' Trimmed text goes into the current language slot; out-of-range Idioma writes the
        ' Portuguese slot.
        If Idioma = 0 Then                              ' Inglês
            DscParam.DescricaoEN = Descricao.Text.Trim
        ElseIf Idioma = 1 Then                          ' Espanhol
            DscParam.DescricaoES = Descricao.Text.Trim
        ElseIf Idioma = 2 Then                          ' Português 
            DscParam.DescricaoPT = Descricao.Text.Trim
        ElseIf Idioma = 3 Then                          ' Romeno
            DscParam.DescricaoRO = Descricao.Text.Trim
        ElseIf Idioma = 4 Then                          ' Francês
            DscParam.DescricaoFR = Descricao.Text.Trim
        ElseIf Idioma = 5 Then                          ' Brasileiro
            DscParam.DescricaoBR = Descricao.Text.Trim
        ElseIf Idioma = 6 Then                          ' Russo
            DscParam.DescricaoRU = Descricao.Text.Trim
        ElseIf Idioma = 7 Then                          ' Vietnamita
            DscParam.DescricaoVN = Descricao.Text.Trim
        ElseIf Idioma = 8 Then                          ' Italiano
            DscParam.DescricaoIT = Descricao.Text.Trim
        ElseIf Idioma = 9 Then                          ' Checo
            DscParam.DescricaoCZ = Descricao.Text.Trim
        ElseIf Idioma = 10 Then                         ' Polaco
            DscParam.DescricaoPL = Descricao.Text.Trim
        ElseIf Idioma = 11 Then                         ' Noruegês
            DscParam.DescricaoNO = Descricao.Text.Trim
        ElseIf Idioma = 12 Then                         ' Tailandês
            DscParam.DescricaoTH = Descricao.Text.Trim
        ElseIf Idioma = 13 Then                         ' Alemão
            DscParam.DescricaoDE = Descricao.Text.Trim
        ElseIf Idioma = 14 Then                         ' Chinês
            DscParam.DescricaoCN = Descricao.Text.Trim
        ElseIf Idioma = 15 Then                         ' Turco
            DscParam.DescricaoSA = Descricao.Text.Trim
        ElseIf Idioma = 16 Then                         ' Holandês
            DscParam.DescricaoNL = Descricao.Text.Trim
        ElseIf Idioma = 17 Then                         ' Húngaro
            DscParam.DescricaoHU = Descricao.Text.Trim
        ElseIf Idioma = 18 Then                         ' Croata
            DscParam.DescricaoHR = Descricao.Text.Trim
        ElseIf Idioma = 19 Then                         ' Bosnio
            DscParam.DescricaoBA = Descricao.Text.Trim
        ElseIf Idioma = 20 Then                         ' Sérvio
            DscParam.DescricaoSR = Descricao.Text.Trim
        Else
            DscParam.DescricaoPT = Descricao.Text.Trim
        End If

        ' Same Portuguese fill-in for new work types, so the unsuffixed DscTipTrb column receives
        ' text when no Portuguese description was entered.
        If Tag = "IncluirTipoTrabalho" Then
            If String.IsNullOrEmpty(DscParam.DescricaoPT) Then
                DscParam.DescricaoPT = Descricao.Text.Trim
            End If
        End If

        ' Reached only when every check passed.
        Return True
    End Function
End Class
