' Edits and creates records in one of two tables, ParamLeitura or UnidadeRef, and picks the table
' and mode from the form's Tag string when it loads. In the two edit modes, Reg indexes the rows
' of a list view on a Principal selection form. Each move copies that row's code into
' CodUndRef.Tag, and the matching Ler routine then reloads the controls from the database. Each
' save goes through an access check, then a Validar routine, then BDActualizar or BDInserir, and
' then writes the trimmed values back into the list view row or appends a new row. The Alterar
' flag is cleared while code fills the controls, so an enabled Aplicar button means the user has
' typed something since the last load or save, and the navigation and OK handlers treat it as the
' "unsaved edits" signal.
Imports ObsaRen

Public Class RegUndRef

    ''' <summary>
    ''' While False, the shared TextChanged handler leaves Aplicar alone; it is cleared around
    ''' programmatic fills (Ler routines, post-insert reset) and set back to True afterwards.
    ''' </summary>
    Private Alterar As Boolean = True

    ''' <summary>
    ''' Helper used throughout for localized strings, access checks, database reads and writes,
    ''' string escaping and filling the unit combo.
    ''' </summary>
    Private Funções As New Functions With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Used only by GravarParamLeitura, and only when RegAlteracoes.RegAlteracoes is True, to
    ''' compare the loaded and the saved ParamLeitura values.
    ''' </summary>
    Private LogAudit As New LogAudit With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Read in the AlterarParamLeitura mode only, to take its RegAlteracoes setting.
    ''' </summary>
    Private Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Zero-based index of the current row in the selection list view; TotalReg is that list's item
    ''' count taken when the record was opened, so the counter reads 1 + Reg over TotalReg.
    ''' </summary>
    Private Reg As Integer = 0
    Private TotalReg As Integer = 0
    ''' <summary>
    ''' Origem holds the values as last loaded or saved; Destino holds the values being written;
    ''' they are the before and after pair handed to the audit comparison.
    ''' </summary>
    Private LogParamOrigem As New LogParamLeitura
    Private LogParamDestino As New LogParamLeitura
    ''' <summary>
    ''' Stays this default instance unless the form opens in AlterarParamLeitura mode, where it is
    ''' replaced before the first record is read.
    ''' </summary>
    Private RegAlteracoes As New ObsaRen.RegAlteracoes

    ''' <summary>
    ''' Sets localized captions, then configures one of four modes from Tag; a Tag matching none of
    ''' them leaves only the captions set and Aplicar disabled.
    ''' </summary>
    Private Sub RegUndRef_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With Funções

            LBCodUndRef.Text = .LoadString("F0181") & ":"
            LBDscUndRef.Text = .LoadString("F0137") & ":"
            LBUnidade.Text = .LoadString("F0860") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")

        End With

        ' The code box is disabled in edit mode, so the key sent to the database stays the one
        ' taken from the list view, and validation sees Tag equal to Text and skips the duplicate
        ' lookup.
        If Me.Tag = "AlterarParamLeitura" Then

            ' Taken before AbrirParamLeitura so that the first read already runs with the audit
            ' setting in place.
            Me.RegAlteracoes = Propriedades.RegAlteracoes

            Me.Text = Funções.LoadString("F2398")
            CodUndRef.Enabled = False
            AbrirParamLeitura()

        End If
        If Me.Tag = "AlterarUndRef" Then


            Me.Text = Funções.LoadString("F1234")
            CodUndRef.Enabled = False
            AbrirUnidadeReferência()

        End If

        ' Insert modes hide navigation and the counter because Reg and TotalReg are never filled
        ' from a list view here; the unit combo loads with no value preselected.
        If Me.Tag = "IncluirParamLeitura" Then

            Me.Text = Funções.LoadString("F2399")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            Funções.CarregarUnidadesParamLeitura(CBUnidade, "")

        End If

        If Me.Tag = "IncluirUndRef" Then

            Me.Text = Funções.LoadString("F1225")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            Funções.CarregarUnidadesUndRef(CBUnidade, "")


        End If

        ' Filling the combo and text boxes above can raise TextChanged while Alterar is True,
        ' which enables Aplicar; disabling it last makes every mode start with no pending edits.
        Aplicar.Enabled = False

    End Sub

    ''' <summary>
    ''' Saves without closing; each mode checks access first, and Aplicar is disabled only when the
    ''' save returns True, so a failed validation or update leaves the edits marked as pending.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click

        If Me.Tag = "AlterarParamLeitura" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ203", True) Then
                If GravarParamLeitura() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "AlterarUndRef" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ601", True) Then
                If GravarUnidadeReferência() Then
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "IncluirParamLeitura" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ203", True) Then
                If IncluirParamLeitura() Then
                    ' After a successful insert the form is cleared for the next entry; Alterar is
                    ' False so the clears don't enable Aplicar.
                    Alterar = False
                    ' Blanking Tag keeps the duplicate-code lookup in validation active for the
                    ' next entry, because that lookup runs only when Tag differs from the typed
                    ' code.
                    CodUndRef.Tag = ""
                    CodUndRef.Text = ""
                    DscUndRef.Text = ""
                    Funções.CarregarUnidadesParamLeitura(CBUnidade, "")
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If

        If Me.Tag = "IncluirUndRef" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ601", True) Then
                If IncluirUnidadeReferência() Then
                    Alterar = False
                    CodUndRef.Tag = ""
                    CodUndRef.Text = ""
                    DscUndRef.Text = ""
                    Funções.CarregarUnidadesUndRef(CBUnidade, "")
                    Aplicar.Enabled = False
                    Alterar = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Closes the dialog without saving anything pending.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click

        DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub CBUnidade_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBUnidade.GotFocus

        CBUnidade.SelectAll()

    End Sub

    ''' <summary>
    ''' One handler serves both text boxes, so it selects the text of whichever box raised the
    ''' event.
    ''' </summary>
    Private Sub CodUndRef_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodUndRef.GotFocus, DscUndRef.GotFocus

        CType(sender, TextBox).SelectAll()

    End Sub

    Private Sub CodUndRef_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodUndRef.KeyPress

        ' Replaces a typed space so that it isn't inserted into the code.
        If e.KeyChar = " " Then
            e.KeyChar = ""
        End If

    End Sub

    ''' <summary>
    ''' Shared by all three input controls; any change made while Alterar is True marks the record
    ''' as having unsaved edits.
    ''' </summary>
    Private Sub CodUndRef_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodUndRef.TextChanged, DscUndRef.TextChanged, CBUnidade.TextChanged

        If Alterar Then
            Aplicar.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Each of the four navigation handlers beeps when already at its target end. If Aplicar shows
    ''' pending edits, it asks Yes/No/Cancel. Cancel stays on the record. No discards the edits and
    ''' moves. Yes saves and moves only if the access check and the save both succeed. The handler
    ''' then selects the target list row, takes its code into CodUndRef.Tag and reloads the record.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click

        Dim Gravar As MsgBoxResult
        Dim verificar As Boolean = True

        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Gravar = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Gravar = MsgBoxResult.Cancel Then
                    verificar = False
                ElseIf Gravar = MsgBoxResult.No Then
                    ' Disabling Aplicar is the whole discard step; the reload that follows
                    ' overwrites the edited controls.
                    Aplicar.Enabled = False
                    verificar = True
                ElseIf Gravar = MsgBoxResult.Yes Then
                    ' Starts False so that a refused access check or a failed save keeps the user
                    ' on the current record with the edits intact.
                    verificar = False

                    If Me.Tag = "AlterarParamLeitura" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ203", True) Then
                            If GravarParamLeitura() Then
                                Aplicar.Enabled = False
                                verificar = True
                            End If
                        End If
                    End If

                    If Me.Tag = "AlterarUndRef" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ601", True) Then
                            If GravarUnidadeReferência() Then
                                Aplicar.Enabled = False
                                verificar = True
                            End If
                        End If
                    End If


                End If
            End If

            If verificar = True Then
                ' Reg changes only after the save decision, so a cancelled or failed move leaves
                ' the index and counter untouched.
                Reg = 0

                If Me.Tag = "AlterarParamLeitura" Then
                    With [Principal].SelParamLeitura.LVParam
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        .Items.Item(Reg).EnsureVisible()
                        ' The list row's text becomes the key that the Ler routine queries and
                        ' that a later save uses in its WHERE clause.
                        CodUndRef.Tag = .Items.Item(Reg).Text
                        LerParamLeitura()
                    End With
                End If

                If Me.Tag = "AlterarUndRef" Then
                    With [Principal].SelUndidadesReferência.LVParam
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        .Items.Item(Reg).EnsureVisible()
                        CodUndRef.Tag = .Items.Item(Reg).Text
                        LerUnidadeReferência()
                    End With
                End If

                ' Counter is one-based: with Reg 0 and TotalReg 7 it reads "1 / 7".
                Registo.Text = 1 + Reg & " / " & TotalReg

            End If
        Else
            Call Beep()
        End If

    End Sub

    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click

        Dim Gravar As MsgBoxResult
        Dim verificar As Boolean = True

        ' The last index is TotalReg - 1: with 7 rows, Reg becomes 6 and the counter reads "7 /
        ' 7".
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled Then
                Gravar = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Gravar = MsgBoxResult.Cancel Then
                    verificar = False
                ElseIf Gravar = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    verificar = True
                ElseIf Gravar = MsgBoxResult.Yes Then
                    verificar = False
                    If Me.Tag = "AlterarParamLeitura" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ203", True) Then
                            If GravarParamLeitura() Then
                                Aplicar.Enabled = False
                                verificar = True
                            End If
                        End If
                    End If

                    If Me.Tag = "AlterarUndRef" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ601", True) Then
                            If GravarUnidadeReferência() Then
                                Aplicar.Enabled = False
                                verificar = True
                            End If
                        End If
                    End If

                End If
            End If

            If verificar = True Then
                Reg = TotalReg - 1

                If Me.Tag = "AlterarParamLeitura" Then
                    With [Principal].SelParamLeitura.LVParam
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        .Items.Item(Reg).EnsureVisible()
                        CodUndRef.Tag = .Items.Item(Reg).Text
                        LerParamLeitura()
                    End With
                End If

                If Me.Tag = "AlterarUndRef" Then
                    With [Principal].SelUndidadesReferência.LVParam
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        .Items.Item(Reg).EnsureVisible()
                        CodUndRef.Tag = .Items.Item(Reg).Text
                        LerUnidadeReferência()
                    End With
                End If

                Registo.Text = 1 + Reg & " / " & TotalReg

            End If
        Else
            Call Beep()
        End If

    End Sub

    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click

        Dim Gravar As MsgBoxResult
        Dim verificar As Boolean = True

        ' Guards the increment: at Reg 5 of 7 rows the move goes to index 6, and at Reg 6 it only
        ' beeps, so Reg + 1 never passes the last item.
        If Reg <> TotalReg - 1 Then

            If Aplicar.Enabled Then
                Gravar = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Gravar = MsgBoxResult.Cancel Then
                    verificar = False
                ElseIf Gravar = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    verificar = True
                ElseIf Gravar = MsgBoxResult.Yes Then
                    verificar = False
                    If Me.Tag = "AlterarParamLeitura" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ203", True) Then
                            If GravarParamLeitura() Then
                                Aplicar.Enabled = False
                                verificar = True
                            End If
                        End If
                    End If

                    If Me.Tag = "AlterarUndRef" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ601", True) Then
                            If GravarUnidadeReferência() Then
                                Aplicar.Enabled = False
                                verificar = True
                            End If
                        End If
                    End If

                End If
            End If

            If verificar = True Then
                Reg = Reg + 1

                If Me.Tag = "AlterarParamLeitura" Then
                    With [Principal].SelParamLeitura.LVParam
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        .Items.Item(Reg).EnsureVisible()
                        CodUndRef.Tag = .Items.Item(Reg).Text
                        LerParamLeitura()
                    End With
                End If

                If Me.Tag = "AlterarUndRef" Then
                    With [Principal].SelUndidadesReferência.LVParam
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        .Items.Item(Reg).EnsureVisible()
                        CodUndRef.Tag = .Items.Item(Reg).Text
                        LerUnidadeReferência()
                    End With
                End If

                Registo.Text = 1 + Reg & " / " & TotalReg

            End If
        Else
            Call Beep()
        End If

    End Sub

    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click

        Dim Gravar As MsgBoxResult
        Dim verificar As Boolean = True

        ' Guards the decrement so Reg - 1 never goes below zero.
        If Reg <> 0 Then
            If Aplicar.Enabled Then
                Gravar = MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Funções.LoadString("F0020"))
                If Gravar = MsgBoxResult.Cancel Then
                    verificar = False
                ElseIf Gravar = MsgBoxResult.No Then
                    Aplicar.Enabled = False
                    verificar = True
                ElseIf Gravar = MsgBoxResult.Yes Then
                    verificar = False
                    If Me.Tag = "AlterarParamLeitura" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ203", True) Then
                            If GravarParamLeitura() Then
                                Aplicar.Enabled = False
                                verificar = True
                            End If
                        End If
                    End If

                    If Me.Tag = "AlterarUndRef" Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ601", True) Then
                            If GravarUnidadeReferência() Then
                                Aplicar.Enabled = False
                                verificar = True
                            End If
                        End If
                    End If

                End If
            End If

            If verificar = True Then
                Reg = Reg - 1

                If Me.Tag = "AlterarParamLeitura" Then
                    With [Principal].SelParamLeitura.LVParam
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        .Items.Item(Reg).EnsureVisible()
                        CodUndRef.Tag = .Items.Item(Reg).Text
                        LerParamLeitura()
                    End With
                End If

                If Me.Tag = "AlterarUndRef" Then
                    With [Principal].SelUndidadesReferência.LVParam
                        .Items.Item(Reg).Selected = True
                        .Items.Item(Reg).Focused = True
                        .Items.Item(Reg).EnsureVisible()
                        CodUndRef.Tag = .Items.Item(Reg).Text
                        LerUnidadeReferência()
                    End With
                End If

                Registo.Text = 1 + Reg & " / " & TotalReg

            End If
        Else
            Call Beep()
        End If

    End Sub

    ''' <summary>
    ''' In edit modes, OK closes at once when nothing is pending and otherwise closes only if the
    ''' save succeeds. Insert modes always attempt the insert, so OK on an empty form shows a
    ''' validation message instead of closing. A refused access check leaves the form open in every
    ''' mode.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        If Me.Tag = "AlterarParamLeitura" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ203", True) Then
                If Aplicar.Enabled Then
                    If GravarParamLeitura() Then DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "AlterarUndRef" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ601", True) Then
                If Aplicar.Enabled Then
                    If GravarUnidadeReferência() Then DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
        End If

        If Me.Tag = "IncluirParamLeitura" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ203", True) Then
                If IncluirParamLeitura() Then DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

        If Me.Tag = "IncluirUndRef" Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ601", True) Then
                If IncluirUnidadeReferência() Then DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If

    End Sub

    ''' <summary>
    ''' Needs at least one selected item in the selection list view, since it reads
    ''' SelectedItems.Item(0). That item's index and text set the starting Reg and the key in Tag
    ''' before the first read.
    ''' </summary>
    Public Sub AbrirParamLeitura()

        With [Principal].SelParamLeitura.LVParam
            Reg = .SelectedItems.Item(0).Index
            TotalReg = .Items.Count
            Registo.Text = 1 + Reg & " / " & TotalReg
            CodUndRef.Tag = .SelectedItems.Item(0).Text
            LerParamLeitura()
        End With

    End Sub

    ''' <summary>
    ''' Same as AbrirParamLeitura, but for the reference-unit selection list and
    ''' LerUnidadeReferência.
    ''' </summary>
    Public Sub AbrirUnidadeReferência()

        With [Principal].SelUndidadesReferência.LVParam
            Reg = .SelectedItems.Item(0).Index
            TotalReg = .Items.Count
            Registo.Text = 1 + Reg & " / " & TotalReg
            CodUndRef.Tag = .SelectedItems.Item(0).Text
            LerUnidadeReferência()
        End With

    End Sub

    ''' <summary>
    ''' The WHERE clause matches the original code kept in CodUndRef.Tag, so the row is found even
    ''' if the typed code differs. Values go to the database as typed and to the list view trimmed.
    ''' It returns False on a validation or update failure before the audit or the list view is
    ''' touched.
    ''' </summary>
    Public Function GravarParamLeitura() As Boolean

        Dim Parametros(2) As Functions.Param

        If ValidarDadosParamLeitura() = False Then Return False

        ' Destino is keyed by the original code from Tag, as Origem is in LerParamLeitura, so the
        ' audit compares both snapshots under the same key.
        LogParamDestino = New LogParamLeitura With {.CodPonto_ = CStr(CodUndRef.Tag)}


        Parametros(0).Campo = "CodPonto_"
        Parametros(0).Tipo = DbType.String
        Parametros(0).Valor = CodUndRef.Text

        Parametros(1).Campo = "DscPonto_"
        Parametros(1).Tipo = DbType.String
        Parametros(1).Valor = DscUndRef.Text
        LogParamDestino.DscPonto_ = DscUndRef.Text

        Parametros(2).Campo = "UndPonto_"
        Parametros(2).Tipo = DbType.String
        Parametros(2).Valor = CBUnidade.Text
        LogParamDestino.UndPonto_ = CBUnidade.Text

        ' The key is passed through FixString before being embedded in the quoted condition; this
        ' table's update also receives Principal.Utilizador, unlike the UnidadeRef update.
        If Not Funções.BDActualizar("ParamLeitura", Parametros, "CodPonto_ = '" & Funções.FixString(CStr(CodUndRef.Tag)) & "'", Principal.Utilizador) Then Return False

        ' The audit runs only after the update has succeeded. It relies on LogParamOrigem from the
        ' last LerParamLeitura call or the last successful save.
        If RegAlteracoes.RegAlteracoes = True Then

            LogAudit.CompararParamLeitura(LogParamOrigem, LogParamDestino)

        End If
        ' After each successful save the saved values become the baseline, so the next Apply
        ' audits against them rather than against the values first loaded.
        LogParamOrigem = LogParamDestino

        ' Assumes row Reg of the selection list is still the record being edited, as set by the
        ' Abrir or navigation routines.
        With [Principal].SelParamLeitura.LVParam.Items.Item(Reg)
            .Text = CodUndRef.Text.Trim
            .SubItems(1).Text = DscUndRef.Text.Trim
            .SubItems(2).Text = CBUnidade.Text.Trim
            .Selected = True
            .Focused = True
            .EnsureVisible()
        End With


        ' Alterar is True here, so if the reload changes the combo text, Aplicar may be enabled;
        ' callers disable Aplicar only after this returns True, which clears that too.
        Funções.CarregarUnidadesParamLeitura(CBUnidade, CBUnidade.Text)

        Return True

    End Function

    ''' <summary>
    ''' Same flow as GravarParamLeitura for the UnidadeRef table, without the audit step or the user
    ''' argument.
    ''' </summary>
    Public Function GravarUnidadeReferência() As Boolean

        Dim Parametros(2) As Functions.Param

        If ValidarDadosUnidadeReferência() = False Then Return False

        Parametros(0).Campo = "CodUndRef"
        Parametros(0).Tipo = DbType.String
        Parametros(0).Valor = CodUndRef.Text

        Parametros(1).Campo = "DscUndRef"
        Parametros(1).Tipo = DbType.String
        Parametros(1).Valor = DscUndRef.Text

        Parametros(2).Campo = "UndUndRef"
        Parametros(2).Tipo = DbType.String
        Parametros(2).Valor = CBUnidade.Text

        ' Like the ParamLeitura update, the row is located by the original code in Tag, not by the
        ' possibly edited text.
        If Not Funções.BDActualizar("UnidadeRef", Parametros, "CodUndRef = '" & Funções.FixString(CStr(CodUndRef.Tag)) & "'") Then Return False

        With [Principal].SelUndidadesReferência.LVParam.Items.Item(Reg)
            .Text = CodUndRef.Text.Trim
            .SubItems(1).Text = DscUndRef.Text.Trim
            .SubItems(2).Text = CBUnidade.Text.Trim
            .Selected = True
            .Focused = True
            .EnsureVisible()
        End With

        Funções.CarregarUnidadesUndRef(CBUnidade, CBUnidade.Text)

        Return True

    End Function

    ''' <summary>
    ''' Validates, inserts a new ParamLeitura row, and appends a matching selected item to the
    ''' selection list. It returns False, with the list untouched, if validation or the insert
    ''' fails.
    ''' </summary>
    Public Function IncluirParamLeitura() As Boolean

        Dim Parametros(2) As Functions.Param

        If ValidarDadosParamLeitura() = False Then Return False

        Parametros(0).Campo = "CodPonto_"
        Parametros(0).Tipo = DbType.String
        Parametros(0).Valor = CodUndRef.Text

        Parametros(1).Campo = "DscPonto_"
        Parametros(1).Tipo = DbType.String
        Parametros(1).Valor = DscUndRef.Text

        Parametros(2).Campo = "UndPonto_"
        Parametros(2).Tipo = DbType.String
        Parametros(2).Valor = CBUnidade.Text

        If Not Funções.BDInserir("ParamLeitura", Parametros, Principal.Utilizador) Then Return False

        Dim Item As New ListViewItem With {.Text = CodUndRef.Text.Trim}
        Item.SubItems.Add(DscUndRef.Text.Trim)
        Item.SubItems.Add(CBUnidade.Text.Trim)

        ' Items.Add hands back the item it added, which is then selected and scrolled into view.
        Item = [Principal].SelParamLeitura.LVParam.Items.Add(Item)
        If Item IsNot Nothing Then
            Item.Selected = True
            Item.Focused = True
            Item.EnsureVisible()
        End If
        ' Only a print condition that is already non-empty is extended, with an OR clause on the
        ' new code, e.g. inserting code B appends "OR {ParamLeitura.CodPonto_} = 'B' "; an empty
        ' condition stays empty.
        [Principal].SelParamLeitura.CondImprimir &= If([Principal].SelParamLeitura.CondImprimir <> "", "OR {ParamLeitura.CodPonto_} = '" & Funções.FixString(CodUndRef.Text) & "' ", "")

        Return True

    End Function

    ''' <summary>
    ''' UnidadeRef counterpart of IncluirParamLeitura; it does not touch any print condition and
    ''' passes no user to BDInserir.
    ''' </summary>
    Public Function IncluirUnidadeReferência() As Boolean

        Dim Parametros(2) As Functions.Param

        If ValidarDadosUnidadeReferência() = False Then Return False

        Parametros(0).Campo = "CodUndRef"
        Parametros(0).Tipo = DbType.String
        Parametros(0).Valor = CodUndRef.Text

        Parametros(1).Campo = "DscUndRef"
        Parametros(1).Tipo = DbType.String
        Parametros(1).Valor = DscUndRef.Text

        Parametros(2).Campo = "UndUndRef"
        Parametros(2).Tipo = DbType.String
        Parametros(2).Valor = CBUnidade.Text

        If Not Funções.BDInserir("UnidadeRef", Parametros) Then Return False

        Dim Item As New ListViewItem With {.Text = CodUndRef.Text.Trim}
        Item.SubItems.Add(DscUndRef.Text.Trim)
        Item.SubItems.Add(CBUnidade.Text.Trim)

        Item = [Principal].SelUndidadesReferência.LVParam.Items.Add(Item)
        If Item IsNot Nothing Then
            Item.Selected = True
            Item.Focused = True
            Item.EnsureVisible()
        End If

        Return True

    End Function

    ''' <summary>
    ''' Loads the record whose CodPonto_ equals the code in CodUndRef.Tag and rebuilds
    ''' LogParamOrigem from it. With Alterar off, the fills don't mark edits. If no row matches, the
    ''' controls keep their previous contents and Origem holds only the code.
    ''' </summary>
    Public Sub LerParamLeitura()

        Dim Query As String = String.Empty

        Alterar = False

        LogParamOrigem = New LogParamLeitura With {.CodPonto_ = CStr(CodUndRef.Tag)}

        ' FixString is applied to the key before it is placed inside the quoted SQL literal.
        Query = "SELECT CodPonto_, DscPonto_, UndPonto_ FROM ParamLeitura WHERE CodPonto_ = '" & Funções.FixString(CStr(CodUndRef.Tag)) & "'"

        ' Execute query.
        Using myDataSet As DataSet = Funções.BDSelect(Query)

            ' Get first table in the DataSet.
            If myDataSet.Tables.Count <> 0 AndAlso myDataSet.Tables(0).Rows.Count <> 0 Then

                ' ... Get first DataRow.
                With myDataSet.Tables(0).Rows(0)

                    ' A failure while reading the row is shown in the Erro dialog and swallowed,
                    ' so execution continues and Alterar is still restored.
                    Try

                        ' Display results.
                        CodUndRef.Text = CStr(If(.IsNull("CodPonto_"), "", .Item("CodPonto_")))
                        ' NULL columns become empty strings both on screen and in LogParamOrigem,
                        ' so the audit compares the same representation that Destino later takes
                        ' from the controls.
                        DscUndRef.Text = CStr(If(.IsNull("DscPonto_"), "", .Item("DscPonto_")))
                        LogParamOrigem.DscPonto_ = CStr(If(.IsNull("DscPonto_"), "", .Item("DscPonto_")))
                        ' The combo is refilled with the stored unit passed as the value to show.
                        Funções.CarregarUnidadesParamLeitura(CBUnidade, CStr(If(.IsNull("UndPonto_"), "", .Item("UndPonto_"))))
                        LogParamOrigem.UndPonto_ = CStr(If(.IsNull("UndPonto_"), "", .Item("UndPonto_")))

                    Catch ex As Exception
                        ' Display error in case problem reading row.
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With

                    End Try

                End With

            End If

            myDataSet.Clear()

        End Using

        ' Restored on every path, including no matching row and a caught read error.
        Alterar = True

    End Sub

    ''' <summary>
    ''' Same as LerParamLeitura for UnidadeRef, but it keeps no audit snapshot.
    ''' </summary>
    Public Sub LerUnidadeReferência()

        Dim Query As String = String.Empty

        ' Off during the fill so the loaded values don't enable Aplicar.
        Alterar = False
        Query = "SELECT CodUndRef, DscUndRef, UndUndRef FROM UnidadeRef WHERE CodUndRef = '" & Funções.FixString(CStr(CodUndRef.Tag)) & "'"

        ' Execute query.
        Using myDataSet As DataSet = Funções.BDSelect(Query)

            ' Get first table in the DataSet.
            If myDataSet.Tables.Count <> 0 AndAlso myDataSet.Tables(0).Rows.Count <> 0 Then

                ' ... Get first DataRow.
                With myDataSet.Tables(0).Rows(0)

                    Try

                        ' Display results.
                        CodUndRef.Text = CStr(If(.IsNull("CodUndRef"), "", .Item("CodUndRef")))
                        DscUndRef.Text = CStr(If(.IsNull("DscUndRef"), "", .Item("DscUndRef")))
                        Funções.CarregarUnidadesUndRef(CBUnidade, CStr(If(.IsNull("UndUndRef"), "", .Item("UndUndRef"))))

                    Catch ex As Exception
                        ' Display error in case problem reading row.
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With

                    End Try

                End With

            End If

            myDataSet.Clear()

        End Using

        Alterar = True

    End Sub

    ''' <summary>
    ''' Checks in order: a non-empty code, a code not already in the table, a description, and a
    ''' unit. The first failure shows its message, focuses the control and returns False. Trailing
    ''' or leading spaces don't make a value count as present.
    ''' </summary>
    Public Function ValidarDadosParamLeitura() As Boolean

        Dim Query As String = String.Empty

        If CodUndRef.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F2400"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodUndRef.Focus()
            Return False
        End If

        ' The lookup runs only when the trimmed code differs from Tag. With Tag "P1", an entry of
        ' "P1 " skips it, so an edited record doesn't collide with itself, while an entry of "P2"
        ' fails if P2 exists.
        If CodUndRef.Tag <> CodUndRef.Text.Trim Then

            Query = "SELECT CodPonto_ FROM ParamLeitura WHERE CodPonto_ = '" & Funções.FixString(CodUndRef.Text.Trim) & "'"

            ' Execute query.
            Using myDataSet As DataSet = Funções.BDSelect(Query)

                ' Get first table in the DataSet.
                If myDataSet.Tables.Count <> 0 AndAlso myDataSet.Tables(0).Rows.Count <> 0 Then

                    MsgBox(Funções.LoadString("F2401"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    CodUndRef.Focus()
                    ' The DataSet is cleared before the early return; the Using block still
                    ' disposes it.
                    myDataSet.Clear()
                    Return False

                End If

                myDataSet.Clear()

            End Using

        End If

        If DscUndRef.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F2402"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DscUndRef.Focus()
            Return False
        End If

        If CBUnidade.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F2403"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CBUnidade.Focus()
            Return False
        End If


        Return True

    End Function

    ''' <summary>
    ''' Same rules and order as ValidarDadosParamLeitura, checked against UnidadeRef with that
    ''' table's own messages.
    ''' </summary>
    Public Function ValidarDadosUnidadeReferência() As Boolean

        Dim Query As String = String.Empty

        If CodUndRef.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1265"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodUndRef.Focus()
            Return False
        End If

        If CodUndRef.Tag <> CodUndRef.Text.Trim Then

            Query = "SELECT CodUndRef FROM UnidadeRef WHERE CodUndRef = '" & Funções.FixString(CodUndRef.Text.Trim) & "'"

            ' Execute query.
            Using myDataSet As DataSet = Funções.BDSelect(Query)

                ' Get first table in the DataSet.
                If myDataSet.Tables.Count <> 0 AndAlso myDataSet.Tables(0).Rows.Count <> 0 Then

                    MsgBox(Funções.LoadString("F1266"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    CodUndRef.Focus()
                    myDataSet.Clear()
                    Return False

                End If

                myDataSet.Clear()

            End Using

        End If

        If DscUndRef.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1235"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DscUndRef.Focus()
            Return False
        End If

        If CBUnidade.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1287"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CBUnidade.Focus()
            Return False
        End If

        Return True

    End Function

End Class
