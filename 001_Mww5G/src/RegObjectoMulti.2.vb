' Runs a dialog that edits several selected objects at once. On load it fills every caption from
' localized strings and sets whether the CenCusto field works with cost centres or with clients,
' then calls AbrirObjectos last. Each code text box follows one cycle: GotFocus selects all, F4
' opens a Seleccionar picker, TextChanged drops a stale Tag, and LostFocus stores the typed code
' in Tag and then calls the matching Carregar loader. The contract and warranty check boxes each
' switch a group of related controls on and off, and when Alterar is True, edits are marked with a
' bold brown label or a reset background. Cancel empties the shared Objectos and log collections
' before closing.
Imports System.Data.SqlClient
Imports Utils = ObsaRen.Utils

Partial Public Class RegObjectoMulti
    Inherits System.Windows.Forms.Form

#Region "Regras Básicas do Objecto Multi"

    Private Sub RegObjetoMulti_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles MyBase.Load

        RegAlteracoes = Propriedades.RegAlteracoes

        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Objectos)

            ' The title resource depends on Produto: "AWW" or "AWWE" loads F4025, and any other
            ' product loads F4024. The operator caption and the selection label further down use
            ' the same product test.
            Me.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F4025", "F4024"))

            'Etiqueta
            TBIdentificacao.Text = .LoadString("F0291")
            Pai.Text = .LoadString("F2853")
            Sistema.Text = .LoadString("F0528")

            ' A Nothing, empty or "CenCusto" login tag selects cost-centre mode, and "Cliente"
            ' selects client mode. Any other value leaves CenCusto.Tag as the designer set it. The
            ' mode must be set before VerificarOrigem runs on the next line.
            If String.IsNullOrEmpty(LoginEntidade.Tag) Or LoginEntidade.Tag = "CenCusto" Then 'Condições para andar de acordo com o Separador Seleccionado (Centro de Custos / Clientes)
                CenCusto.Tag = "CenCusto"
            ElseIf LoginEntidade.Tag = "Cliente" Then
                CenCusto.Tag = "Cliente"
            End If
            VerificarOrigem() 'Esta função serve para definir a origem do Centro de Custo.
            ' ShowSplit is turned off only when LoginEntidade already has a code. With an empty
            ' code the designer setting stays.
            If LoginEntidade.CodeText <> "" Then
                CenCusto.ShowSplit = False
            End If

            Local.Text = .LoadString("F4092")

            If Produto = "AWW" Or Produto = "AWWE" Then
                Operador.Text = .LoadString("F0115")
            Else
                Operador.Text = .LoadString("F0300")
            End If

            Familia.Text = .LoadString("F0162")

            CBEstadoObjecto.Text = .LoadString("F0703")
            ' These positions are computed from the check box's current position and width, so the
            ' label starts 9 px and the date box 12 px past its right edge. For example, a box at
            ' X=20 with width 100 puts the label at 129 and the date at 132.
            LBDataEstadoObjecto.Location = New Point(CBEstadoObjecto.Location.X + CBEstadoObjecto.Width + 9, LBDataEstadoObjecto.Location.Y)
            DataEstadoObjecto.Location = New Point(CBEstadoObjecto.Location.X + CBEstadoObjecto.Width + 12, DataEstadoObjecto.Location.Y)
            LBDataEstadoObjecto.Text = .LoadString("F0699") + ":"

            TBGarantia.Text = .LoadString("F0621")
            CBGarantia.Text = .LoadString("F0621")
            LBDataGarantia.Text = .LoadString("F0104") + ":"
            LBRegGarantia.Text = .LoadString("F0112") + ":"
            FornecedorGarantia.Text = .LoadString("F0013")

            TBContrato.Text = .LoadString("F0704")
            CBContrato.Text = .LoadString("F0620")
            LBDataContrato.Text = .LoadString("F0104") + ":"
            LBDataContratoValidade.Text = .LoadString("F0705") + ":"
            FornecedorContrato.Text = .LoadString("F0013")

            TBObservacoes.Text = .LoadString("F0134")

            ' The label is filled only when the main ListView has a selection. For example, three
            ' selected rows give "3 " followed by the product-dependent word. With no selection
            ' the label keeps its designer text.
            If Principal.ListView.SelectedIndices.Count <> 0 Then

                LBObjSel.Text = CStr(Principal.ListView.SelectedItems.Count) + " " + If(Produto = "AWW" Or Produto = "AWWE", .LoadString("F3255"), .LoadString("F3254"))

            End If

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")

            CenCustoMenuItem.Text = .LoadString("F0141")
            ClienteMenuItem.Text = .LoadString("F0053")
        End With


        ' The 2500-character limit applies only when the engine is "SQL". Other engines keep the
        ' MaxLength set in the designer.
        If Propriedades.MotorBD = "SQL" Then
            Observacoes.MaxLength = 2500
        End If

        ' This is called after the captions and the CenCusto mode are in place, so it runs with
        ' the form fully labelled.
        AbrirObjectos()

    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click

        'Limpa a variavel.
        Objectos.Clear()
        LogObjOrigem.Clear()
        LogObjDestino.Clear()

        ' Setting DialogResult on a modally shown form closes it and returns Cancel to the caller.
        DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub CBContrato_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBContrato.CheckStateChanged

        ' Only Checked enables the six contract controls. Both Unchecked and Indeterminate disable
        ' them.
        DataContrato.Enabled = If(CBContrato.CheckState = CheckState.Checked, True, False)
        DataContratoValidade.Enabled = If(CBContrato.CheckState = CheckState.Checked, True, False)
        FornecedorContrato.Enabled = If(CBContrato.CheckState = CheckState.Checked, True, False)
        CodFornecedorContrato.Enabled = If(CBContrato.CheckState = CheckState.Checked, True, False)
        LimparFornecedorContrato.Enabled = If(CBContrato.CheckState = CheckState.Checked, True, False)
        ObsContrato.Enabled = If(CBContrato.CheckState = CheckState.Checked, True, False)

    End Sub

    Private Sub CBEstadoObjecto_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBEstadoObjecto.CheckStateChanged

        ' Checking the box enables the state date. In edit mode (Alterar) it also marks the label
        ' bold brown. Unchecking only disables the date and leaves the label style as it is.
        If CBEstadoObjecto.CheckState = CheckState.Checked Then

            DataEstadoObjecto.Enabled = True

            If Alterar = True Then

                LBDataEstadoObjecto.Font = New Font(LBDataEstadoObjecto.Font.Name, LBDataEstadoObjecto.Font.Size, FontStyle.Bold)
                LBDataEstadoObjecto.ForeColor = Color.Brown

            End If

        Else

            DataEstadoObjecto.Enabled = False

        End If

    End Sub

    Private Sub CBGarantia_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBGarantia.CheckStateChanged

        ' Mirrors the contract handler for the six warranty controls, so only Checked enables
        ' them.
        DataGarantia.Enabled = If(CBGarantia.CheckState = CheckState.Checked, True, False)
        RegGarantia.Enabled = If(CBGarantia.CheckState = CheckState.Checked, True, False)
        FornecedorGarantia.Enabled = If(CBGarantia.CheckState = CheckState.Checked, True, False)
        CodFornecedorGarantia.Enabled = If(CBGarantia.CheckState = CheckState.Checked, True, False)
        LimparFornecedorGarantia.Enabled = If(CBGarantia.CheckState = CheckState.Checked, True, False)
        ObsGarantia.Enabled = If(CBGarantia.CheckState = CheckState.Checked, True, False)

    End Sub

    Private Sub CenCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCusto.Click

        ' The button opens the picker that matches the current mode in Tag. Focus then goes to
        ' CodCenCusto, so its LostFocus loader runs when the user leaves the box.
        If CenCusto.Tag = "CenCusto" Then

            SeleccionarCentroCusto()

        ElseIf CenCusto.Tag = "Cliente" Then

            SeleccionarCliente()

        End If

        CodCenCusto.Focus()

    End Sub

    Private Sub CenCustoMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCustoMenuItem.Click

        ' The mode changes only if it differs from the current one. VerificarOrigem is then re-run
        ' for the new mode, and the button is marked bold brown whether or not Alterar is set.
        If CenCusto.Tag <> "CenCusto" Then

            CenCusto.Tag = "CenCusto"

            VerificarOrigem()

            CenCusto.Font = New Font(CenCusto.Font.Name, CenCusto.Font.Size, FontStyle.Bold)

            CenCusto.ButtonColor = Color.Brown

            CodCenCusto.BackColor = SystemColors.Window

        End If

    End Sub

    Private Sub ClienteMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClienteMenuItem.Click

        ' Same as the cost-centre menu item, but switches to client mode.
        If CenCusto.Tag <> "Cliente" Then

            CenCusto.Tag = "Cliente"

            VerificarOrigem()

            CenCusto.Font = New Font(CenCusto.Font.Name, CenCusto.Font.Size, FontStyle.Bold)

            CenCusto.ButtonColor = Color.Brown

            CodCenCusto.BackColor = SystemColors.Window

        End If

    End Sub

    Private Sub CodCenCusto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCenCusto.GotFocus, CodOperador.GotFocus, CodSistema.GotFocus, CodLocal.GotFocus, CodFamilia.GotFocus, Observacoes.GotFocus, CodFornecedorGarantia.GotFocus, CodFornecedorContrato.GotFocus, CodPai.GotFocus

        ' One handler serves nine boxes. DirectCast throws if a control that is not a TextBox is
        ' ever wired to it.
        DirectCast(sender, TextBox).SelectAll()

    End Sub

    Private Sub CodCenCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown

        ' F4 opens the same pickers as the button click, but focus is left where it is.
        If e.KeyCode = Keys.F4 Then

            If CenCusto.Tag = "CenCusto" Then

                SeleccionarCentroCusto()

            ElseIf CenCusto.Tag = "Cliente" Then

                SeleccionarCliente()

            End If

        End If

    End Sub

    Private Sub CodCenCusto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodCenCusto.KeyPress

        ' Only in cost-centre mode does typing "." clear the Tag. The next LostFocus then finds an
        ' empty Tag and stores the whole text as the new prefix. In client mode "." has no effect.
        If CenCusto.Tag = "CenCusto" Then

            If e.KeyChar = "." Then

                CodCenCusto.Tag = ""

            End If

        End If

    End Sub

    Private Sub CodCenCusto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCenCusto.LostFocus

        ' Tag keeps the last confirmed code prefix. Empty text clears it. A non-empty Tag that the
        ' text still starts with is kept, and any other case replaces it with the text. For
        ' example, with Tag "01", text "01.05" keeps "01" and text "02" sets "02".
        If CodCenCusto.Text = "" Then

            CodCenCusto.Tag = ""

        Else

            If CodCenCusto.Tag <> "" Then

                If CodCenCusto.Text.StartsWith(CodCenCusto.Tag) = False Then

                    CodCenCusto.Tag = CodCenCusto.Text

                End If

            Else

                CodCenCusto.Tag = CodCenCusto.Text

            End If

        End If

        ' The loader runs even when the text is empty, and which one runs depends on the current
        ' mode.
        If CenCusto.Tag = "CenCusto" Then

            CarregarCentroCusto()

        ElseIf CenCusto.Tag = "Cliente" Then

            CarregarCliente()

        End If

    End Sub

    Private Sub CodCenCusto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodCenCusto.TextChanged, CodOperador.TextChanged, CodSistema.TextChanged, CodLocal.TextChanged, CodFamilia.TextChanged, CodFornecedorGarantia.TextChanged, CodFornecedorContrato.TextChanged, CodPai.TextChanged

        Dim Texto As TextBox = DirectCast(sender, TextBox)

        ' A Tag of Nothing is skipped. An empty Tag never clears because every string starts with
        ' "". A real prefix is dropped once the text stops starting with it: for example, Tag "01"
        ' edited to "0" becomes "".
        If Texto.Tag IsNot Nothing Then

            If Texto.Text.StartsWith(Texto.Tag) = False Then

                Texto.Tag = ""

            End If

        End If

    End Sub

    Private Sub CodFamilia_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFamilia.KeyDown

        ' F4 opens the family picker.
        If e.KeyCode = Keys.F4 Then

            SeleccionarFamilia()

        End If

    End Sub

    Private Sub CodFamilia_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFamilia.LostFocus

        ' Uses the same prefix rule as CodCenCusto. CarregarFamilia then always runs, even for
        ' empty text.
        If CodFamilia.Text = "" Then

            CodFamilia.Tag = ""

        Else

            If CodFamilia.Tag <> "" Then

                If CodFamilia.Text.StartsWith(CodFamilia.Tag) = False Then

                    CodFamilia.Tag = CodFamilia.Text

                End If

            Else

                CodFamilia.Tag = CodFamilia.Text

            End If

        End If

        CarregarFamilia()

    End Sub

    Private Sub CodFornecedorContrato_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedorContrato.KeyDown

        ' F4 opens the contract-supplier picker.
        If e.KeyCode = Keys.F4 Then

            SeleccionarFornecedorContrato()

        End If

    End Sub

    Private Sub CodFornecedorContrato_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedorContrato.LostFocus

        ' Uses the same prefix rule, then always calls the contract-supplier loader.
        If CodFornecedorContrato.Text = "" Then

            CodFornecedorContrato.Tag = ""

        Else

            If CodFornecedorContrato.Tag <> "" Then

                If CodFornecedorContrato.Text.StartsWith(CodFornecedorContrato.Tag) = False Then

                    CodFornecedorContrato.Tag = CodFornecedorContrato.Text

                End If

            Else

                CodFornecedorContrato.Tag = CodFornecedorContrato.Text

            End If

        End If

        CarregarFornecedorContrato()

    End Sub

    Private Sub CodFornecedorGarantia_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedorGarantia.KeyDown

        ' F4 opens the warranty-supplier picker.
        If e.KeyCode = Keys.F4 Then

            SeleccionarFornecedorGarantia()

        End If

    End Sub

    Private Sub CodFornecedorGarantia_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedorGarantia.LostFocus

        ' Uses the same prefix rule, then always calls the warranty-supplier loader.
        If CodFornecedorGarantia.Text = "" Then

            CodFornecedorGarantia.Tag = ""

        Else

            If CodFornecedorGarantia.Tag <> "" Then

                If CodFornecedorGarantia.Text.StartsWith(CodFornecedorGarantia.Tag) = False Then

                    CodFornecedorGarantia.Tag = CodFornecedorGarantia.Text

                End If

            Else

                CodFornecedorGarantia.Tag = CodFornecedorGarantia.Text

            End If

        End If

        CarregarFornecedorGarantia()

    End Sub

    Private Sub CodLocal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodLocal.KeyDown

        ' F4 opens the location picker.
        If e.KeyCode = Keys.F4 Then

            SeleccionarLocalizacao()

        End If

    End Sub

    Private Sub CodLocal_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodLocal.KeyPress

        ' Unlike CodCenCusto, "." clears the Tag here regardless of any mode, so the next
        ' LostFocus stores the full text.
        If e.KeyChar = "." Then

            CodLocal.Tag = ""

        End If

    End Sub

    Private Sub CodLocal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodLocal.LostFocus

        ' Uses the same prefix rule, then always calls CarregarLocalizacao.
        If CodLocal.Text = "" Then

            CodLocal.Tag = ""

        Else

            If CodLocal.Tag <> "" Then

                If CodLocal.Text.StartsWith(CodLocal.Tag) = False Then

                    CodLocal.Tag = CodLocal.Text

                End If

            Else

                CodLocal.Tag = CodLocal.Text

            End If

        End If

        CarregarLocalizacao()

    End Sub

    Private Sub CodOperador_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodOperador.KeyDown

        ' F4 opens the operator picker.
        If e.KeyCode = Keys.F4 Then

            SeleccionarOperador()

        End If

    End Sub

    Private Sub CodOperador_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodOperador.LostFocus

        ' Uses the same prefix rule, then always calls CarregarOperador.
        If CodOperador.Text = "" Then

            CodOperador.Tag = ""

        Else

            If CodOperador.Tag <> "" Then

                If CodOperador.Text.StartsWith(CodOperador.Tag) = False Then

                    CodOperador.Tag = CodOperador.Text

                End If

            Else

                CodOperador.Tag = CodOperador.Text

            End If

        End If

        CarregarOperador()

    End Sub

    Private Sub CodPai_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodPai.KeyDown

        ' F4 opens the parent-object picker.
        If e.KeyCode = Keys.F4 Then

            SeleccionarObjectoPai()

        End If

    End Sub

    Private Sub CodPai_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodPai.LostFocus

        ' Uses the same prefix rule, then always calls CarregarObjectoPai.
        If CodPai.Text = "" Then

            CodPai.Tag = ""

        Else

            If CodPai.Tag <> "" Then

                If CodPai.Text.StartsWith(CodPai.Tag) = False Then

                    CodPai.Tag = CodPai.Text

                End If

            Else

                CodPai.Tag = CodPai.Text

            End If

        End If

        CarregarObjectoPai()

    End Sub

    Private Sub CodSistema_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodSistema.KeyDown

        ' F4 opens the system picker.
        If e.KeyCode = Keys.F4 Then

            SeleccionarSistema()

        End If

    End Sub

    Private Sub CodSistema_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodSistema.KeyPress

        ' As with CodLocal, "." clears the Tag unconditionally.
        If e.KeyChar = "." Then

            CodSistema.Tag = ""

        End If

    End Sub

    Private Sub CodSistema_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodSistema.LostFocus

        ' Uses the same prefix rule, then always calls CarregarSistema.
        If CodSistema.Text = "" Then

            CodSistema.Tag = ""

        Else

            If CodSistema.Tag <> "" Then

                If CodSistema.Text.StartsWith(CodSistema.Tag) = False Then

                    CodSistema.Tag = CodSistema.Text

                End If

            Else

                CodSistema.Tag = CodSistema.Text

            End If

        End If

        CarregarSistema()

    End Sub

    Private Sub DataContrato_DateValueChanged() Handles DataContrato.DateValueChanged

        ' The background is reset only in edit mode. Otherwise whatever colour the control already
        ' has is left alone.
        If Alterar = True Then

            DataContrato.BackColor = SystemColors.Window

        End If

    End Sub

    Private Sub DataContratoValidade_DateValueChanged() Handles DataContratoValidade.DateValueChanged

        ' Same edit-mode-only reset for the contract expiry date.
        If Alterar = True Then

            DataContratoValidade.BackColor = SystemColors.Window

        End If

    End Sub

    Private Sub DataEstadoObjecto_DateValueChanged() Handles DataEstadoObjecto.DateValueChanged

        ' In edit mode a state-date change marks the label exactly as checking CBEstadoObjecto
        ' does, and it also resets the date's background.
        If Alterar = True Then

            LBDataEstadoObjecto.Font = New Font(LBDataEstadoObjecto.Font.Name, LBDataEstadoObjecto.Font.Size, FontStyle.Bold)
            LBDataEstadoObjecto.ForeColor = Color.Brown
            DataEstadoObjecto.BackColor = SystemColors.Window

        End If

    End Sub

#End Region

End Class
