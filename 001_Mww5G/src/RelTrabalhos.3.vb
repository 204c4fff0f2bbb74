' Dialog that gathers the filters for a works report and lets the user pick one grouping out of
' four report kinds. The filters are a date range, system, cost centre or client, rubric, work or
' maintenance type, speciality and object type. Load fills every caption through
' Funções.LoadString, picks the cost-centre or client origin from LoginEntidade, rebuilds the four
' grouping lists and focuses the first empty date. Each code text box follows one cycle: its Tag
' holds the accepted code, typing "." or editing away from that prefix clears it, and LostFocus
' rebuilds the Tag from the text before calling the matching Carregar routine. Alterar is cleared
' while the lists are rebuilt so their change handlers leave Descritivo and the option buttons
' alone, and CBGrafico is enabled or disabled from the grouping chosen.
Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

    Private Sub RelTrabalhos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Ind As Integer

        ' Produto is copied into the three helper modules before any string or caption is read, so
        ' every call after this point sees the same product.
        Funções.Produto = Produto
        Parametros.Produto = Produto
        Propriedades.Produto = Produto

        With Funções
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.RelTrabalhos)
            Text = .LoadString("F2270")
            GBFiltro.Text = .LoadString("F0180")
            LBDE.Text = .LoadString("F0006") & ":"
            LBA.Text = .LoadString("F0007") & ":"
            LBData.Text = .LoadString("F0104") & ":"
            LimparFiltro.Text = .LoadString("F0002")
            CBListaObjectos.Text = .LoadString("F1084")
            LBNivel.Text = .LoadString("F2911") & ":"
            Sistema.Text = .LoadString("F0528")

            ' An empty LoginEntidade.Tag counts as cost-centre origin. When the login already
            ' carries a code, the split button is hidden and the register is preset to that code,
            ' so CarregarCentroCusto loads that one entry and the user cannot choose another.
            If String.IsNullOrEmpty(LoginEntidade.Tag) Or LoginEntidade.Tag = "CenCusto" Then
                CenCusto.Tag = "CenCusto"
                VerificarOrigem()
                If LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    RegCentroCusto.CodCenCusto = LoginEntidade.CodeText
                Else
                    CenCusto.ShowSplit = True
                End If
                CarregarCentroCusto()
            End If

            ' This branch mirrors the one above for client origin. The Tag cannot equal both
            ' "CenCusto" and "Cliente", so the two blocks never both run.
            If LoginEntidade.Tag = "Cliente" Then
                CenCusto.Tag = "Cliente"
                VerificarOrigem()
                If LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    RegCliente.CodCliente = LoginEntidade.CodeText
                Else
                    CenCusto.ShowSplit = True
                End If
                CarregarCliente()
            End If

            Rubrica.Text = .LoadString("F0054")

            ' Any Tag other than the two known modes is reset to "TipoTrab", so
            ' CodTipoTrabalho_LostFocus always finds a loader to call.
            If TipoTrabalho.Tag = "TipoTrab" Then
                TipoTrabalho.Text = .LoadString("F1296")
            ElseIf TipoTrabalho.Tag = "TipoManut" Then
                TipoTrabalho.Text = .LoadString("F2893")
            Else
                TipoTrabalho.Tag = "TipoTrab"
                TipoTrabalho.Text = .LoadString("F1296")
            End If

            Especialidade.Text = .LoadString("F0273")
            TipoObjecto.Text = .LoadString("F0551")
            GBRelatório.Text = .LoadString("F0070")
            LBAgrupados.Text = .LoadString("F0082") & ":"
            OpPed.Text = .LoadString("F1645")
            OpOT.Text = .LoadString("F0432")
            OpCustos.Text = .LoadString("F0577")
            OpHoras.Text = .LoadString("F1654")
            CBGrafico.Text = .LoadString("F2271")
            GBListagem.Text = .LoadString("F0072")
            ParaEcrã.Text = .LoadString("F0073")
            ParaImpressora.Text = .LoadString("F0074")
            Texto.Text = .LoadString("F0071")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            CenCustoMenuItem.Text = .LoadString("F0141")
            ClienteMenuItem.Text = .LoadString("F0053")
            CMTipoManutMenuItem.Text = .LoadString("F0451")
            CMTipoTrabMenuItem.Text = .LoadString("F0276")
        End With

        ' Alterar stays False while the four lists are cleared and refilled. The
        ' SelectedValueChanged handlers then skip clearing Descritivo and checking their option
        ' button, but they still set CBGrafico.Enabled.
        Alterar = False

        CalcularNivelSistema()
        CalcularNivelCenCusto()
        CalcularNivelRubrica()

        With CBPed
            ' On a repeat load the previous position is kept, otherwise the first entry is used.
            ' For example, if index 6 was selected, the rebuilt list selects index 6 again; a
            ' previous -1 stays -1.
            Ind = If(.Items.Count <> 0, .SelectedIndex, 0)
            .Items.Clear()
            .Items.Add(Funções.LoadString("F0122"))
            .Items.Add(Funções.LoadString("F0928"))
            ' Only the caption of the third entry depends on Produto; the number of entries and
            ' their order stay the same.
            .Items.Add(Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")))
            .Items.Add(Funções.LoadString("F0528"))
            .Items.Add(Funções.LoadString("F0141"))
            .Items.Add(Funções.LoadString("F0053"))
            .Items.Add(Funções.LoadString("F2901") & " / " & Funções.LoadString("F0528"))
            .Items.Add(Funções.LoadString("F2901") & " / " & Funções.LoadString("F0141"))
            .Items.Add(Funções.LoadString("F2901") & " / " & Funções.LoadString("F0053"))
            ' Positions in these lists carry meaning for the handlers below. CBOT index 6 is the
            ' entry captioned by "F0013", and CBHoras index 3 is the one captioned by "F0122";
            ' inserting or reordering entries changes which grouping turns the chart off.
            .SelectedIndex = Ind
        End With

        With CBOT
            Ind = If(.Items.Count <> 0, .SelectedIndex, 0)
            .Items.Clear()
            .Items.Add(Funções.LoadString("F0276"))
            .Items.Add(Funções.LoadString("F0551"))
            .Items.Add(Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")))
            .Items.Add(Funções.LoadString("F0528"))
            .Items.Add(Funções.LoadString("F0141"))
            .Items.Add(Funções.LoadString("F0053"))
            .Items.Add(Funções.LoadString("F0013"))
            .Items.Add(Funções.LoadString("F0908"))
            .Items.Add(Funções.LoadString("F1639"))
            .Items.Add(Funções.LoadString("F1632"))
            .Items.Add(Funções.LoadString("F1624"))
            .SelectedIndex = Ind
        End With

        With CBCustos
            Ind = If(.Items.Count <> 0, .SelectedIndex, 0)
            .Items.Clear()
            .Items.Add(Funções.LoadString("F0276"))
            .Items.Add(Funções.LoadString("F0050"))
            .Items.Add(Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")))
            .Items.Add(Funções.LoadString("F0528"))
            .Items.Add(Funções.LoadString("F0141"))
            .Items.Add(Funções.LoadString("F0141") & " / " & Funções.LoadString("F0276"))
            .Items.Add(Funções.LoadString("F0053"))
            .Items.Add(Funções.LoadString("F0054"))
            .Items.Add(Funções.LoadString("F1624"))
            .SelectedIndex = Ind
        End With

        With CBHoras
            Ind = If(.Items.Count <> 0, .SelectedIndex, 0)
            .Items.Clear()
            .Items.Add(Funções.LoadString("F0276"))
            .Items.Add(Funções.LoadString("F0050"))
            .Items.Add(Funções.LoadString("F0273"))
            .Items.Add(Funções.LoadString("F0122"))
            .Items.Add(Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")))
            .Items.Add(Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051")) & " / " & Funções.LoadString("F0276"))
            .Items.Add(Funções.LoadString("F0528"))
            .Items.Add(Funções.LoadString("F0141"))
            .Items.Add(Funções.LoadString("F0141") & " / " & Funções.LoadString("F0276"))
            .Items.Add(Funções.LoadString("F0053"))
            .Items.Add(Funções.LoadString("F0054"))
            .SelectedIndex = Ind
        End With

        Alterar = True

        ' Descritivo starts empty here and is emptied again by every grouping change made while
        ' Alterar is True.
        Descritivo = ""

        ' Focus goes to the first date left blank, and to OK only when both dates are already
        ' filled.
        If String.IsNullOrEmpty(DataInicio.DateValue) Then
            Me.ActiveControl = DataInicio
        Else
            If String.IsNullOrEmpty(DataFim.DateValue) Then
                Me.ActiveControl = DataFim
            Else
                Me.ActiveControl = OK
            End If
        End If
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        ' Setting DialogResult on a modal form closes it and returns Cancel to the caller.
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Just opening the list selects the matching report option, even if the user then leaves the
    ''' selection unchanged.
    ''' </summary>
    Private Sub CBCustos_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBCustos.DropDown
        OpCustos.Checked = True
    End Sub

    ''' <summary>
    ''' Every cost grouping allows a chart, so the box is re-enabled whether or not Alterar is set.
    ''' </summary>
    Private Sub CBCustos_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBCustos.SelectedValueChanged
        If Alterar Then
            Descritivo = ""
            OpCustos.Checked = True
        End If
        CBGrafico.Enabled = True
    End Sub

    Private Sub CBHoras_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBHoras.DropDown
        OpHoras.Checked = True
    End Sub

    Private Sub CBHoras_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBHoras.SelectedValueChanged
        If Alterar Then
            Descritivo = ""
            OpHoras.Checked = True
        End If
        ' Hours grouping 3 has no chart, as OpCustos_CheckedChanged rules. Any other choice enables
        ' the box again.
        If OpHoras.Checked And CBHoras.SelectedIndex = 3 Then
            CBGrafico.Checked = False
            CBGrafico.Enabled = False
        Else
            CBGrafico.Enabled = True
        End If
    End Sub

    Private Sub CBOT_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBOT.DropDown
        OpOT.Checked = True
    End Sub

    ''' <summary>
    ''' CBOT uses the same Alterar guard as the other lists.
    ''' </summary>
    Private Sub CBOT_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBOT.SelectedValueChanged
        If Alterar Then
            Descritivo = ""
            OpOT.Checked = True
        End If
        ' Grouping 6 allows a chart only once an object type code has been accepted into
        ' CodTipoObjecto.Tag; an empty Tag unticks and disables the chart.
        If CBOT.SelectedIndex = 6 And CodTipoObjecto.Tag = "" Then
            CBGrafico.Checked = False
            CBGrafico.Enabled = False
        Else
            CBGrafico.Enabled = True
        End If
    End Sub

    Private Sub CBPed_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBPed.DropDown
        OpPed.Checked = True
    End Sub

    Private Sub CBPed_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBPed.SelectedValueChanged
        If Alterar Then
            Descritivo = ""
            OpPed.Checked = True
        End If
        CBGrafico.Enabled = True
    End Sub

    ''' <summary>
    ''' The one button serves both origins, and CenCusto.Tag decides which picker opens. Focus then
    ''' returns to the code box, whose GotFocus handler selects its text.
    ''' </summary>
    Private Sub CenCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCusto.Click
        If CenCusto.Tag = "CenCusto" Then
            SeleccionarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            SeleccionarCliente()
        End If
        CodCenCusto.Focus()
    End Sub

    ''' <summary>
    ''' The context menu switches the origin mode, and VerificarOrigem is called afterwards to apply
    ''' the new Tag.
    ''' </summary>
    Private Sub CenCustoMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenCustoMenuItem.Click
        CenCusto.Tag = "CenCusto"
        VerificarOrigem()
    End Sub

    Private Sub ClienteMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClienteMenuItem.Click
        CenCusto.Tag = "Cliente"
        VerificarOrigem()
    End Sub

    Private Sub CMTipoManutMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTipoManutMenuItem.Click
        TipoTrabalho.Tag = "TipoManut"
        VerificarTipoTrabalho()
    End Sub

    Private Sub CMTipoTrabMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CMTipoTrabMenuItem.Click
        TipoTrabalho.Tag = "TipoTrab"
        VerificarTipoTrabalho()
    End Sub

    ''' <summary>
    ''' One handler serves all six code boxes, selecting the whole text on entry so typing replaces
    ''' the current code.
    ''' </summary>
    Private Sub CodCenCusto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        CodTipoObjecto.GotFocus, CodTipoTrabalho.GotFocus, CodSistema.GotFocus, CodCenCusto.GotFocus, CodRubrica.GotFocus, CodEspecialidade.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodCenCusto_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodCenCusto.KeyDown
        ' F4 opens the same picker as the CenCusto button, following the current origin mode.
        If e.KeyCode = Keys.F4 Then
            If CenCusto.Tag = "CenCusto" Then
                SeleccionarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                SeleccionarCliente()
            End If
        End If
    End Sub

    ''' <summary>
    ''' In cost-centre mode a typed "." drops the accepted code, so the next LostFocus takes the
    ''' whole text as the new code. In client mode a dot is treated as ordinary input.
    ''' </summary>
    Private Sub CodCenCusto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodCenCusto.KeyPress
        If CenCusto.Tag = "CenCusto" Then
            If e.KeyChar = "." Then CodCenCusto.Tag = ""
        End If
    End Sub

    ''' <summary>
    ''' An emptied box clears the filter, but a code fixed by the login entity for the current
    ''' origin is put back into the register before reloading. The field therefore cannot be left
    ''' blank for such a user.
    ''' </summary>
    Private Sub CodCenCusto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodCenCusto.LostFocus
        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
            If CenCusto.Tag = "CenCusto" Then
                RegCentroCusto.CodCenCusto = CodCenCusto.Tag
                If String.IsNullOrEmpty(LoginEntidade.Tag) Or LoginEntidade.Tag = "CenCusto" Then
                    If LoginEntidade.CodeText <> "" Then
                        RegCentroCusto.CodCenCusto = LoginEntidade.CodeText
                    End If
                End If
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                RegCliente.CodCliente = CodCenCusto.Tag
                If LoginEntidade.Tag = "Cliente" Then
                    If LoginEntidade.CodeText <> "" Then
                        RegCliente.CodCliente = LoginEntidade.CodeText
                    End If
                End If
                CarregarCliente()
            End If
        Else
            ' A Tag is kept while the text still starts with it; otherwise the full text becomes
            ' the code. For example, Tag "10" with text "10 X" keeps "10", while text "20" makes
            ' the Tag "20".
            If CodCenCusto.Tag <> "" Then
                If Not CodCenCusto.Text.StartsWith(CodCenCusto.Tag) Then CodCenCusto.Tag = CodCenCusto.Text
            Else
                CodCenCusto.Tag = CodCenCusto.Text
            End If
            ' The register field is filled from the Tag rather than the text, so the loader
            ' receives the accepted code.
            If CenCusto.Tag = "CenCusto" Then
                RegCentroCusto.CodCenCusto = CodCenCusto.Tag
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                RegCliente.CodCliente = CodCenCusto.Tag
                CarregarCliente()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared by all six code boxes. Editing the text so that it no longer starts with the accepted
    ''' code clears the Tag, for example Tag "AB" with text "AC", and LostFocus then adopts the full
    ''' text. A Tag of Nothing converts to "" and is left alone.
    ''' </summary>
    Private Sub CodCenCusto_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CodTipoObjecto.TextChanged, CodTipoTrabalho.TextChanged,
        CodSistema.TextChanged, CodCenCusto.TextChanged, CodRubrica.TextChanged, CodEspecialidade.TextChanged
        If Alterar Then
            With CType(sender, TextBox)
                If Not String.IsNullOrEmpty(CStr(.Tag)) AndAlso Not .Text.StartsWith(CStr(.Tag)) Then .Tag = ""
            End With
        End If
    End Sub

    Private Sub CodEspecialidade_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodEspecialidade.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarEspecialidade()
    End Sub

    ''' <summary>
    ''' As with the other code boxes, "." drops the accepted code so LostFocus takes the whole text.
    ''' </summary>
    Private Sub CodEspecialidade_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodEspecialidade.KeyPress
        If e.KeyChar = "." Then CodEspecialidade.Tag = ""
    End Sub

    ''' <summary>
    ''' The Tag is rebuilt the same way as for CodCenCusto, and CarregarEspecialidade runs even when
    ''' the box is empty.
    ''' </summary>
    Private Sub CodEspecialidade_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodEspecialidade.LostFocus
        If CodEspecialidade.Text = "" Then
            CodEspecialidade.Tag = ""
        ElseIf CodEspecialidade.Tag <> "" Then
            If Not CodEspecialidade.Text.StartsWith(CodEspecialidade.Tag) Then CodEspecialidade.Tag = CodEspecialidade.Text
        Else
            CodEspecialidade.Tag = CodEspecialidade.Text
        End If
        CarregarEspecialidade()
    End Sub

    Private Sub CodRubrica_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodRubrica.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarRubrica()
    End Sub

    Private Sub CodRubrica_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodRubrica.KeyPress
        If e.KeyChar = "." Then CodRubrica.Tag = ""
    End Sub

    ''' <summary>
    ''' Same Tag cycle as CodEspecialidade, ending in CarregarRubrica.
    ''' </summary>
    Private Sub CodRubrica_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodRubrica.LostFocus
        If CodRubrica.Text = "" Then
            CodRubrica.Tag = ""
        ElseIf CodRubrica.Tag <> "" Then
            If Not CodRubrica.Text.StartsWith(CodRubrica.Tag) Then CodRubrica.Tag = CodRubrica.Text
        Else
            CodRubrica.Tag = CodRubrica.Text
        End If
        CarregarRubrica()
    End Sub

    Private Sub CodSistema_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodSistema.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarSistema()
    End Sub

    Private Sub CodSistema_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodSistema.KeyPress
        If e.KeyChar = "." Then CodSistema.Tag = ""
    End Sub

    ''' <summary>
    ''' Same Tag cycle, ending in CarregarSistema.
    ''' </summary>
    Private Sub CodSistema_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodSistema.LostFocus
        If CodSistema.Text = "" Then
            CodSistema.Tag = ""
        ElseIf CodSistema.Tag <> "" Then
            If Not CodSistema.Text.StartsWith(CodSistema.Tag) Then CodSistema.Tag = CodSistema.Text
        Else
            CodSistema.Tag = CodSistema.Text
        End If
        CarregarSistema()
    End Sub

    Private Sub CodTipoObjecto_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodTipoObjecto.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarTipoObjecto()
    End Sub

    Private Sub CodTipoObjecto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodTipoObjecto.KeyPress
        If e.KeyChar = "." Then CodTipoObjecto.Tag = ""
    End Sub

    ''' <summary>
    ''' Same Tag cycle, ending in CarregarTipoObjecto. This Tag is also the one CBOT grouping 6
    ''' checks before allowing a chart.
    ''' </summary>
    Private Sub CodTipoObjecto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodTipoObjecto.LostFocus
        If CodTipoObjecto.Text = "" Then
            CodTipoObjecto.Tag = ""
        ElseIf CodTipoObjecto.Tag <> "" Then
            If Not CodTipoObjecto.Text.StartsWith(CodTipoObjecto.Tag) Then CodTipoObjecto.Tag = CodTipoObjecto.Text
        Else
            CodTipoObjecto.Tag = CodTipoObjecto.Text
        End If
        CarregarTipoObjecto()
    End Sub

    Private Sub CodTipoTrabalho_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodTipoTrabalho.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarTipoTrabalho()
    End Sub

    Private Sub CodTipoTrabalho_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodTipoTrabalho.KeyPress
        If e.KeyChar = "." Then CodTipoTrabalho.Tag = ""
    End Sub

    ''' <summary>
    ''' After the usual Tag cycle, TipoTrabalho.Tag chooses between loading a maintenance type and a
    ''' work type.
    ''' </summary>
    Private Sub CodTipoTrabalho_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodTipoTrabalho.LostFocus
        If CodTipoTrabalho.Text = "" Then
            CodTipoTrabalho.Tag = ""
        ElseIf CodTipoTrabalho.Tag <> "" Then
            If Not CodTipoTrabalho.Text.StartsWith(CodTipoTrabalho.Tag) Then CodTipoTrabalho.Tag = CodTipoTrabalho.Text
        Else
            CodTipoTrabalho.Tag = CodTipoTrabalho.Text
        End If
        If TipoTrabalho.Tag = "TipoManut" Then
            CarregarTipoManutencao()
        ElseIf TipoTrabalho.Tag = "TipoTrab" Then
            CarregarTipoTrabalho()
        End If
    End Sub

    ''' <summary>
    ''' The picker opens from the button, and focus returns to the code box afterwards.
    ''' </summary>
    Private Sub Especialidade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Especialidade.Click
        SeleccionarEspecialidade()
        CodEspecialidade.Focus()
    End Sub

    ''' <summary>
    ''' All filters are reset, and the origin is forced back to cost centre whatever it was before.
    ''' </summary>
    Private Sub LimparFiltro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click
        DataInicio.DateValue = ""
        DataFim.DateValue = ""
        CBListaObjectos.Checked = False
        CodSistema.ForeColor = SystemColors.WindowText
        CodSistema.Tag = ""
        CodSistema.Text = ""
        ' Each level list returns to its first entry.
        CBNVSistemas.SelectedIndex = 0
        CenCusto.Tag = "CenCusto"
        VerificarOrigem()
        CodCenCusto.ForeColor = SystemColors.WindowText
        CodCenCusto.Tag = ""
        CodCenCusto.Text = ""
        CBNVCenCusto.SelectedIndex = 0
        CodRubrica.Tag = ""
        CodRubrica.Text = ""
        CBNVRubricas.SelectedIndex = 0
        ' Both type registers are emptied, because either mode may have filled one of them before
        ' the reset.
        RegTipoManut.CodTipoManut = ""
        RegTipoManut.DscTipoManut = ""
        RegTipoManut.Texto = ""
        RegTipoTrabalho.CodTipoTrabalho = ""
        RegTipoTrabalho.DscTipoTrabalho = ""
        RegTipoTrabalho.Texto = ""
        CodTipoTrabalho.Tag = ""
        CodTipoTrabalho.Text = ""
        CodEspecialidade.Tag = ""
        CodEspecialidade.Text = ""
        CodTipoObjecto.Tag = ""
        CodTipoObjecto.Text = ""
        ' The object type Tag has just been cleared, so grouping 6 loses its chart here, matching
        ' the rule in CBOT_SelectedValueChanged. Other groupings keep their current chart state.
        If OpOT.Checked And CBOT.SelectedIndex = 6 Then
            CBGrafico.Checked = False
            CBGrafico.Enabled = False
        End If
        ' Focus returns to the start date, the first field of the filter.
        DataInicio.Focus()
    End Sub
End Class
