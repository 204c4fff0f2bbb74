' Event handlers that tie the controls of RegEncomenda to its unshown loading, saving and state
' routines. Code text boxes such as CodTipoEncomenda keep their last committed code in Tag.
' TextChanged clears that Tag once the text stops starting with it, LostFocus sets it again and
' then calls the matching Carregar routine, and F4 opens the matching Seleccionar routine. Change
' handlers enable Aplicar only while Alterar is True, so the form can be filled from code without
' looking edited. Item i of CBFornecedor maps to Fornecedores(i - 1), because item 0 counts as no
' supplier. Aplicar, Cancelar, Emitir and Anular choose what to do from the mode string in Me.Tag
' and from the state code in EstadoEncomenda.Tag, after checking VerificarENCS and
' VerificarAcesso.
#Region "Imports"

Imports System.Data.SqlClient

Imports WinCtrl

#End Region

Partial Public Class RegEncomenda
    Inherits System.Windows.Forms.Form

#Region "Eventos Resumo"

    ''' <summary>
    ''' The guards run in order, VerificarENCS first and then VerificarAcesso for "ENC001". If
    ''' either returns False the handler exits before ExcluirConsultaEnc is called.
    ''' </summary>
    Private Sub ExcluirConsulta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcluirConsulta.Click
        If Not VerificarENCS(Utilizador, True) Then Exit Sub
        If Not VerificarAcesso(Utilizador, "ENC001", True) Then Exit Sub
        ExcluirConsultaEnc()
    End Sub

    ''' <summary>
    ''' CBConsultaArt and CBConsultasOutros index Fornecedores directly, with no offset. For
    ''' example, index 2 loads Fornecedores(2), which is the supplier shown at CBFornecedor index 3.
    ''' </summary>
    Private Sub CBConsultaArt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBConsultaArt.SelectedIndexChanged
        ' Keeps the other list on the same index so both views show the same supplier's
        ' consultation.
        CBConsultasOutros.SelectedIndex = CBConsultaArt.SelectedIndex
        ' While Alterar is False, only the index is synced; nothing is loaded and Aplicar stays as
        ' it is.
        If Alterar Then
            CarregarConsulta(Fornecedores(CBConsultaArt.SelectedIndex))
            LVArtigosEnc.Select()
            LVArtigosEnc.Focus()
            Aplicar.Enabled = True
        End If
    End Sub

    Private Sub CBConsultasOutros_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBConsultasOutros.SelectedIndexChanged
        ' Mirrors CBConsultaArt_SelectedIndexChanged but moves focus to LVOutrosEnc instead of
        ' LVArtigosEnc.
        CBConsultaArt.SelectedIndex = CBConsultasOutros.SelectedIndex
        If Alterar Then
            CarregarConsulta(Fornecedores(CBConsultasOutros.SelectedIndex))
            LVOutrosEnc.Select()
            LVOutrosEnc.Focus()
            Aplicar.Enabled = True
        End If
    End Sub

#End Region

#Region "Detalhe"

    ''' <summary>
    ''' A single handler draws the frame for all ten listed display controls. Width and height are
    ''' late bound on sender, so any control with those properties works here.
    ''' </summary>
    Private Sub DscTipoEncomenda_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
    Handles DscTipoEncomenda.Paint, SubTotRecArtigo.Paint, SubTotRecOutros.Paint, SubTotEncArtigo.Paint, SubTotEncOutros.Paint, TotArtigos.Paint, TotOutros.Paint, TotCustos.Paint, Total.Paint, MoedaEnc.Paint
        ' The minus one keeps the outline inside the client area. For a 100 by 20 control the
        ' rectangle spans pixels 0 to 99 and 0 to 19.
        Dim Rectangulo As New System.Drawing.Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(System.Drawing.Pens.CadetBlue, Rectangulo)
    End Sub

#End Region

#Region "Preenchimento Automático"

    Private Sub CodTipoEncomenda_KeyDown(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyEventArgs) Handles CodTipoEncomenda.KeyDown
        ' F4 is the only key handled; other keys pass through to the text box.
        If E.KeyCode = Keys.F4 Then SeleccionarTipoEncomenda()
    End Sub

    ''' <summary>
    ''' Tag rule for the code box: empty text clears Tag. If the text still starts with Tag, Tag is
    ''' kept, so Tag "A1" stays for text "A1X". Otherwise Tag takes the whole text, so text "B2"
    ''' gives Tag "B2". CarregarTipoEncomenda then runs in every case.
    ''' </summary>
    Private Sub CodTipoEncomenda_LostFocus(ByVal Sender As Object, ByVal E As System.EventArgs) Handles CodTipoEncomenda.LostFocus
        If CodTipoEncomenda.Text = "" Then
            CodTipoEncomenda.Tag = ""
        Else
            ' A Tag of Nothing compares equal to "" here, so a box that never had a code takes the
            ' Else branch.
            If CodTipoEncomenda.Tag <> "" Then
                If Not CodTipoEncomenda.Text.StartsWith(CStr(CodTipoEncomenda.Tag)) Then
                    CodTipoEncomenda.Tag = CodTipoEncomenda.Text
                End If
            Else
                CodTipoEncomenda.Tag = CodTipoEncomenda.Text
            End If
        End If
        CarregarTipoEncomenda()
    End Sub

    Private Sub CodResponsavel_KeyDown(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyEventArgs) Handles CodResponsavel.KeyDown
        If E.KeyCode = Keys.F4 Then SeleccionarResponsavel()
    End Sub

    ''' <summary>
    ''' Same Tag rule as CodTipoEncomenda_LostFocus, ending with CarregarResponsavel.
    ''' </summary>
    Private Sub CodResponsavel_LostFocus(ByVal Sender As Object, ByVal E As System.EventArgs) Handles CodResponsavel.LostFocus
        If CodResponsavel.Text = "" Then
            CodResponsavel.Tag = ""
        Else
            If CodResponsavel.Tag <> "" Then
                If Not CodResponsavel.Text.StartsWith(CStr(CodResponsavel.Tag)) Then
                    CodResponsavel.Tag = CodResponsavel.Text
                End If
            Else
                CodResponsavel.Tag = CodResponsavel.Text
            End If
        End If
        CarregarResponsavel()
    End Sub

    Private Sub CodCondPagamento_KeyDown(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyEventArgs) Handles CodCondPagamento.KeyDown
        If E.KeyCode = Keys.F4 Then SeleccionarCondPagamento()
    End Sub

    ''' <summary>
    ''' Same Tag rule as the other code boxes, ending with CarregarCondPagamento.
    ''' </summary>
    Private Sub CodCondPagamento_LostFocus(ByVal Sender As Object, ByVal E As System.EventArgs) Handles CodCondPagamento.LostFocus
        If CodCondPagamento.Text = "" Then
            CodCondPagamento.Tag = ""
        Else
            If CodCondPagamento.Tag <> "" Then
                If Not CodCondPagamento.Text.StartsWith(CStr(CodCondPagamento.Tag)) Then
                    CodCondPagamento.Tag = CodCondPagamento.Text
                End If
            Else
                CodCondPagamento.Tag = CodCondPagamento.Text
            End If
        End If
        CarregarCondPagamento()
    End Sub

    Private Sub CondPagamento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CondPagamento.Click
        ' The selector runs first, and focus then returns to the code box. The box's LostFocus
        ' rule therefore runs when the user leaves it.
        SeleccionarCondPagamento()
        CodCondPagamento.Focus()
    End Sub

    Private Sub CodLocalEntrega_KeyDown(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyEventArgs) Handles CodLocalEntrega.KeyDown
        If E.KeyCode = Keys.F4 Then SeleccionarLocalEntrega()
    End Sub

    ''' <summary>
    ''' Same Tag rule as the other code boxes, ending with CarregarLocalEntrega.
    ''' </summary>
    Private Sub CodLocalEntrega_LostFocus(ByVal Sender As Object, ByVal E As System.EventArgs) Handles CodLocalEntrega.LostFocus
        If CodLocalEntrega.Text = "" Then
            CodLocalEntrega.Tag = ""
        Else
            If CodLocalEntrega.Tag <> "" Then
                If Not CodLocalEntrega.Text.StartsWith(CStr(CodLocalEntrega.Tag)) Then
                    CodLocalEntrega.Tag = CodLocalEntrega.Text
                End If
            Else
                CodLocalEntrega.Tag = CodLocalEntrega.Text
            End If
        End If
        CarregarLocalEntrega()
    End Sub

    Private Sub CodMoeda_KeyDown(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyEventArgs) Handles CodMoeda.KeyDown
        If E.KeyCode = Keys.F4 Then SeleccionarMoeda()
    End Sub

    ''' <summary>
    ''' Same Tag rule as the other code boxes, ending with CarregarMoeda.
    ''' </summary>
    Private Sub CodMoeda_LostFocus(ByVal Sender As Object, ByVal E As System.EventArgs) Handles CodMoeda.LostFocus
        If CodMoeda.Text = "" Then
            CodMoeda.Tag = ""
        Else
            If CodMoeda.Tag <> "" Then
                If Not CodMoeda.Text.StartsWith(CStr(CodMoeda.Tag)) Then
                    CodMoeda.Tag = CodMoeda.Text
                End If
            Else
                CodMoeda.Tag = CodMoeda.Text
            End If
        End If
        CarregarMoeda()
    End Sub

    ''' <summary>
    ''' Unlike the other F4 handlers, the supplier selector opens only after both the VerificarENCS
    ''' and the "ENC001" checks pass.
    ''' </summary>
    Private Sub CBFornecedor_KeyDown(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyEventArgs) Handles CBFornecedor.KeyDown
        If E.KeyCode = Keys.F4 Then
            If VerificarENCS(Utilizador, True) Then
                If VerificarAcesso(Utilizador, "ENC001", True) Then
                    SeleccionarFornecedor()
                End If
            End If
        End If
    End Sub

#End Region

#Region "Inicialização de Campos"

    ''' <summary>
    ''' One handler serves all six code boxes; selecting all text means a typed code replaces the
    ''' old one.
    ''' </summary>
    Private Sub CodCondPagamento_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodTipoEncomenda.GotFocus, CodMoeda.GotFocus, CodLocalEntrega.GotFocus, CodEstrutura.GotFocus, CodCondPagamento.GotFocus, CodResponsavel.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Shared by the six code boxes. While Alterar is True, any change enables Aplicar.
    ''' </summary>
    Private Sub CodCondPagamento_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles CodTipoEncomenda.TextChanged, CodMoeda.TextChanged, CodLocalEntrega.TextChanged, CodEstrutura.TextChanged, CodCondPagamento.TextChanged, CodResponsavel.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            With CType(sender, TextBox)
                ' Drops Tag once the text no longer starts with it. For example, Tag "12" with
                ' text "13" leaves Tag "", and LostFocus then takes the whole text as the new
                ' code. A Nothing Tag is left alone.
                If .Tag IsNot Nothing Then If Not .Text.StartsWith(.Tag) Then .Tag = ""
            End With
        End If
    End Sub

    Private Sub CodEstrutura_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodEstrutura.KeyPress
        ' The typed character is replaced by whatever ValidarNumeroInteiro returns for it.
        e.KeyChar = ValidarNumeroInteiro(e.KeyChar)
    End Sub

    Private Sub CodEstrutura_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodEstrutura.LostFocus
        ' Pads a numeric entry to six digits, so "42" becomes "000042". Text that is not numeric
        ' is left unchanged.
        If IsNumeric(CodEstrutura.Text) Then CodEstrutura.Text = CDbl(CodEstrutura.Text).ToString("000000")
    End Sub

    Private Sub DscEncomenda_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles DscEncomenda.TextChanged, CondEspeciais.TextChanged, RefFornecedor.TextChanged, Observacoes.TextChanged, TBCodEnc01.TextChanged, TBCodEnc02.TextChanged
        ' Same rule as the code boxes: edits count only while Alterar is True. The
        ' IncluirEncomenda reset in Aplicar_Click sets Alterar to False while it clears these
        ' fields.
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub DscEncomenda_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DscEncomenda.GotFocus, CondEspeciais.GotFocus, RefFornecedor.GotFocus, TBCodEnc01.GotFocus, TBCodEnc02.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CBCodEnc01_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBCodEnc01.TextChanged, CBCodEnc02.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub CBFornecedor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBFornecedor.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub CBFornecedor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CBFornecedor.KeyPress
        ' ToUpper returns a String, and assigning it to KeyChar keeps its one character. Typed
        ' supplier codes therefore reach the Fornecedores lookups in CBFornecedor_LostFocus in
        ' upper case.
        e.KeyChar = e.KeyChar.ToString.ToUpper
    End Sub

    Private Sub DataEnc_DateValueChanged() Handles DataEnc.DateValueChanged, DataEncNcs.DateValueChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub CBPrioridade_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBPrioridade.SelectedIndexChanged, CBCodEnc01.SelectedIndexChanged, CBCodEnc02.SelectedIndexChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Index -1 or 0 means no supplier. The combo then becomes editable so a code can be typed, and
    ''' the earlier highlighting is removed. Any other index i maps to Fornecedores(i - 1): it syncs
    ''' both consultation lists, highlights the matching consultation, copies its totals, and
    ''' recalculates the total cost.
    ''' </summary>
    Private Sub CBFornecedor_SelectedIndexChanged(ByVal sender As Object, ByVal E As System.EventArgs) Handles CBFornecedor.SelectedIndexChanged
        Dim Entidade As New ObsaRen.Functions.Fornecedor

        If CBFornecedor.SelectedIndex = -1 _
        Or CBFornecedor.SelectedIndex = 0 Then
            CBFornecedor.DropDownStyle = ComboBoxStyle.DropDown
            ' Resets every consultation row to regular weight, so no row stays bold after the
            ' supplier is cleared.
            For Each Consulta As ListViewItem In LVConsultas.Items
                Consulta.Font = New Drawing.Font(Consulta.Font.Name, Consulta.Font.Size, Drawing.FontStyle.Regular)
            Next
            CodIntFornecedor = ""
        Else
            CBFornecedor.DropDownStyle = ComboBoxStyle.DropDownList
            ' Example: CBFornecedor index 3 sets both consultation lists to index 2, that is
            ' Fornecedores(2).
            CBConsultaArt.SelectedIndex = CBFornecedor.SelectedIndex - 1
            CBConsultasOutros.SelectedIndex = CBFornecedor.SelectedIndex - 1
            For Each Consulta As ListViewItem In LVConsultas.Items
                Consulta.Font = New Drawing.Font(Consulta.Font.Name, Consulta.Font.Size, Drawing.FontStyle.Regular)
            Next

            ' Bolds only the first row whose Tag equals the supplier code. Its subitems 1 and 2
            ' supply the article and other totals, both Tag and Text.
            For Each Artigo As ListViewItem In LVConsultas.Items
                If Artigo.Tag = Fornecedores(CBFornecedor.SelectedIndex - 1) Then
                    Artigo.Font = New Drawing.Font(Artigo.Font.Name, Artigo.Font.Size, Drawing.FontStyle.Bold)
                    TotArtigos.Tag = Artigo.SubItems(1).Tag
                    TotArtigos.Text = Artigo.SubItems(1).Text
                    TotOutros.Tag = Artigo.SubItems(2).Tag
                    TotOutros.Text = Artigo.SubItems(2).Text
                    Exit For
                End If
            Next

            ' The supplier's payment condition is loaded only when the supplier differs from
            ' CodIntFornecedor. Reselecting the same supplier therefore does not overwrite a
            ' payment condition the user changed. An empty condition on the supplier leaves the
            ' current one in place.
            If CodIntFornecedor <> Fornecedores(CBFornecedor.SelectedIndex - 1) Then
                Entidade.CodFornecedor = Fornecedores(CBFornecedor.SelectedIndex - 1)
                Funções.CarregarFornecedor(Entidade)
                If Entidade.CodCondPagamento <> "" Then
                    ' The code goes into Tag before CarregarCondPagamento runs, the same order the
                    ' LostFocus handlers use.
                    CodCondPagamento.Tag = Entidade.CodCondPagamento
                    CarregarCondPagamento()
                End If
            End If

            ' Stored after the comparison above, so the next selection can tell whether the
            ' supplier changed.
            CodIntFornecedor = Fornecedores(CBFornecedor.SelectedIndex - 1)

            ' CalcularCustoTotal runs after TotArtigos and TotOutros have been updated for the
            ' selected supplier.
            CalcularCustoTotal()
        End If
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles a supplier code typed as free text. Empty text does nothing. An unknown code is
    ''' added to Fornecedores and loaded; a known code is simply selected, with + 1 for the
    ''' placeholder item 0.
    ''' </summary>
    Private Sub CBFornecedor_LostFocus(ByVal sender As Object, ByVal E As System.EventArgs) Handles CBFornecedor.LostFocus

        If CBFornecedor.SelectedIndex = -1 _
        Or CBFornecedor.SelectedIndex = 0 Then
            If CBFornecedor.Text = "" Then Exit Sub
            If Not VerificarENCS(Utilizador, True) Then Exit Sub
            If Not VerificarAcesso(Utilizador, "ENC001", True) Then Exit Sub
            ' Example: with Fornecedores holding "F1" and "F2", typing "F3" adds it at index 2.
            ' The combo then selects index 3, which raises CBFornecedor_SelectedIndexChanged for
            ' it.
            If Fornecedores.IndexOf(CBFornecedor.Text) = -1 Then
                Fornecedores.Add(CBFornecedor.Text)
                CarregarFornecedor(LVConsultas.Name)
                ' Checked again after CarregarFornecedor because that call can leave the code out
                ' of Fornecedores. In that case the combo shows "<-->" and no supplier is kept.
                If Fornecedores.IndexOf(CBFornecedor.Text) <> -1 Then
                    CBFornecedor.SelectedIndex = Fornecedores.IndexOf(CBFornecedor.Text) + 1
                    CodIntFornecedor = Fornecedores(CBFornecedor.SelectedIndex - 1)
                Else
                    CBFornecedor.Text = "<-->"
                    CodIntFornecedor = ""
                End If
            Else
                CBFornecedor.SelectedIndex = Fornecedores.IndexOf(CBFornecedor.Text) + 1
                CodIntFornecedor = Fornecedores(CBFornecedor.SelectedIndex - 1)
            End If
        End If
    End Sub

    Private Sub DscNotaAdc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DscNotaAdc.GotFocus
        ' Records in TBNotasAdc.Tag that DscNotaAdc is the control last used for note text.
        TBNotasAdc.Tag = DscNotaAdc.Name
    End Sub

    Private Sub DscNotaAdc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DscNotaAdc.TextChanged
        ' Focused limits this to the user typing in the box; text set from code while it is not
        ' focused is neither written back nor marks the form as changed.
        If Alterar And DscNotaAdc.Focused Then
            Aplicar.Enabled = True
            ' A nonzero count converts to True, so this runs only when a note row is selected.
            If LVNotasAdc.SelectedItems.Count Then
                ' Finds the note whose CodIntNotaAdc equals the selected row's Tag. If none
                ' matches, FirstOrDefault gives Nothing and the text is not stored anywhere.
                Dim NotaAdc As NotaAdc = NotasAdc.FirstOrDefault(Function(X) X.CodIntNotaAdc = LVNotasAdc.SelectedItems(0).Tag)
                If NotaAdc IsNot Nothing Then
                    NotaAdc.TxtNotaAdc = DscNotaAdc.Text
                End If
            End If
        End If
    End Sub

#End Region

#Region "ListView Custos"

    ''' <summary>
    ''' Opens the menu at the cursor position.
    ''' </summary>
    Private Sub CMListView_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMListView.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        ' Static keeps NoRato between calls. The nested Opening sees True and returns without
        ' calling Show again, so the calls cannot recurse without end.
        If NoRato Then Exit Sub
        NoRato = True
        CMListView.Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub ExcluirArtigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcluirArtigo.Click
        If Not VerificarENCS(Utilizador, True) Then Exit Sub
        If Not VerificarAcesso(Utilizador, "ENC001", True) Then Exit Sub

        ' States "DRF" and "ENC" delete from the ordered lists. Any other state, including an
        ' empty Tag, goes to ExcluirArtigoRec.
        If EstadoEncomenda.Tag = "DRF" Or EstadoEncomenda.Tag = "ENC" Then
            ExcluirArtigoEnc()
        Else
            ExcluirArtigoRec()
        End If
    End Sub

#End Region

#Region "Botões Estado"

    ''' <summary>
    ''' Each block tests one value of Me.Tag, and an unknown mode does nothing. In every mode the
    ''' save goes through GravarEncomenda, and when it returns False Aplicar stays enabled so the
    ''' save can be retried. Most modes then clear the three DataFun stamps and disable Aplicar
    ''' until the next edit enables it again.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click

        If Me.Tag = "AbrirEncomenda" Then
            If VerificarENCS(Utilizador, True) Then
                If VerificarAcesso(Utilizador, "ENC001", True) Then
                    If GravarEncomenda() Then
                        DataFunInserir = Nothing
                        DataFunEmitir = Nothing
                        DataFunAnular = Nothing
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If
        If Me.Tag = "AbrirEncomendaEstatisticas" Then
            If VerificarENCS(Utilizador, True) Then
                If VerificarAcesso(Utilizador, "ENC001", True) Then
                    If GravarEncomenda() Then
                        DataFunInserir = Nothing
                        DataFunEmitir = Nothing
                        DataFunAnular = Nothing
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If
        If Me.Tag = "AbrirEncomendaPedCompra" Then
            If VerificarENCS(Utilizador, True) Then
                If VerificarAcesso(Utilizador, "ENC001", True) Then
                    If GravarEncomenda() Then
                        DataFunInserir = Nothing
                        DataFunEmitir = Nothing
                        DataFunAnular = Nothing
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If

        If Me.Tag = "AbrirEncomendaPedCompraArtigo" Then
            If VerificarENCS(Utilizador, True) Then
                If VerificarAcesso(Utilizador, "ENC001", True) Then
                    If GravarEncomenda() Then
                        DataFunInserir = Nothing
                        DataFunEmitir = Nothing
                        DataFunAnular = Nothing
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If

        If Me.Tag = "AbrirEncomendaPedCompraOutro" Then
            If VerificarENCS(Utilizador, True) Then
                If VerificarAcesso(Utilizador, "ENC001", True) Then
                    If GravarEncomenda() Then
                        DataFunInserir = Nothing
                        DataFunEmitir = Nothing
                        DataFunAnular = Nothing
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If

        ' After saving, this mode prepares the form for another new record. Alterar is False
        ' during the reset so the change handlers do not enable Aplicar. If IncluirEncomenda
        ' fails, DialogResult is set to Cancel but the reset still runs.
        If Me.Tag = "IncluirEncomenda" Then
            If VerificarENCS(Utilizador, True) Then
                If VerificarAcesso(Utilizador, "ENC001", True) Then
                    If GravarEncomenda() Then
                        Alterar = False
                        If Not IncluirEncomenda() Then DialogResult = DialogResult.Cancel
                        ' The next structure code comes from the order type kept in
                        ' CodTipoEncomenda.Tag and is padded to six digits.
                        CodEstrutura.Text = CalcularCódigoTipoEncomenda(CodTipoEncomenda.Tag).ToString("000000")
                        DscEncomenda.Text = ""
                        Fornecedores.Clear()
                        CBFornecedor.Items.Clear()
                        CBFornecedor.DropDownStyle = ComboBoxStyle.DropDown
                        CodIntFornecedor = ""
                        ' Each Tag is cleared before its Carregar call so the field reloads as
                        ' empty, the same Tag-then-load order used elsewhere.
                        CodLocalEntrega.Tag = ""
                        CarregarLocalEntrega()
                        CodCondPagamento.Tag = ""
                        CarregarCondPagamento()
                        CodMoeda.Tag = ""
                        CarregarMoeda()
                        DataEnc.DateValue = Now().Date.ToString(DateFormat)
                        ' Index 2 is the priority given to each new record in this mode.
                        CBPrioridade.SelectedIndex = 2
                        DataEncNcs.DateValue = ""
                        RefFornecedor.Text = ""
                        CondEspeciais.Text = ""
                        ' When CodEnc01AgregaValores is set, the list is reloaded; otherwise only
                        ' the text box is cleared. CodEnc02 follows the same rule.
                        If EncParam.CodEnc01AgregaValores Then
                            CarregarCodEncomenda01()
                        Else
                            TBCodEnc01.Text = ""
                        End If
                        If EncParam.CodEnc02AgregaValores Then
                            CarregarCodEncomenda02()
                        Else
                            TBCodEnc02.Text = ""
                        End If
                        Observacoes.Text = ""
                        LVArtigosEnc.Items.Clear()
                        LVArtigosRec.Items.Clear()
                        CBConsultaArt.Items.Clear()
                        SubTotEncArtigo.Tag = ""
                        SubTotEncArtigo.Text = ""
                        SubTotRecArtigo.Tag = ""
                        SubTotRecArtigo.Text = ""
                        LVOutrosEnc.Items.Clear()
                        LVOutrosRec.Items.Clear()
                        CBConsultasOutros.Items.Clear()
                        SubTotEncOutros.Tag = ""
                        SubTotEncOutros.Text = ""
                        SubTotRecOutros.Tag = ""
                        SubTotRecOutros.Text = ""
                        LVCustos.Items.Clear()
                        TotArtigos.Tag = ""
                        TotArtigos.Text = ""
                        TotOutros.Tag = ""
                        TotOutros.Text = ""
                        TotCustos.Tag = ""
                        TotCustos.Text = ""
                        Total.Tag = ""
                        Total.Text = ""
                        LVConsultas.Items.Clear()
                        LVDocumentos.Items.Clear()
                        LVNotasAdc.Items.Clear()
                        NotasAdc.Clear()
                        DscNotaAdc.Text = ""
                        DscNotaAdc.ReadOnly = True
                        VerificarEstadoEncomenda()
                        ' The new record gets a fresh insertion stamp, and its emit and cancel
                        ' stamps stay empty.
                        DataFunInserir = Now()
                        DataFunEmitir = Nothing
                        DataFunAnular = Nothing
                        ' Alterar is turned back on only after every field is reset, and Aplicar
                        ' is disabled last so the cleared form does not count as changed.
                        Alterar = True
                        Reverter.Enabled = False
                        Anular.Enabled = False
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If

        If Me.Tag = "IncluirEncomendaPedCompra" Then
            If VerificarENCS(Utilizador, True) Then
                If VerificarAcesso(Utilizador, "ENC001", True) Then
                    If GravarEncomenda() Then
                        DataFunInserir = Nothing
                        DataFunEmitir = Nothing
                        DataFunAnular = Nothing
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If

        If Me.Tag = "IncluirEncomendaPedCompraArtigo" Then
            If VerificarENCS(Utilizador, True) Then
                If VerificarAcesso(Utilizador, "ENC001", True) Then
                    If GravarEncomenda() Then
                        DataFunInserir = Nothing
                        DataFunEmitir = Nothing
                        DataFunAnular = Nothing
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If

        If Me.Tag = "IncluirEncomendaPedCompraOutro" Then
            If VerificarENCS(Utilizador, True) Then
                If VerificarAcesso(Utilizador, "ENC001", True) Then
                    If GravarEncomenda() Then
                        DataFunInserir = Nothing
                        DataFunEmitir = Nothing
                        DataFunAnular = Nothing
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If

        ' After saving, a new record is created through IncluirEncomenda, and RepetirEncomenda
        ' runs on it. The date is reset to today and the record is stamped as newly inserted.
        If Me.Tag = "RepetirEncomenda" Then
            If VerificarENCS(Utilizador, True) Then
                If VerificarAcesso(Utilizador, "ENC001", True) Then
                    If GravarEncomenda() Then
                        If Not IncluirEncomenda() Then DialogResult = DialogResult.Cancel
                        RepetirEncomenda()
                        DataEnc.DateValue = Now().Date.ToString(DateFormat)
                        DataFunInserir = Now()
                        DataFunEmitir = Nothing
                        DataFunAnular = Nothing
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Open modes close with Cancel straight away. Include and repeat modes close only if
    ''' ApagarEncomenda returns True; otherwise DialogResult None keeps the form open.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        If Me.Tag = "AbrirEncomenda" Then DialogResult = DialogResult.Cancel
        If Me.Tag = "AbrirEncomendaEstatisticas" Then DialogResult = DialogResult.Cancel
        If Me.Tag = "AbrirEncomendaPedCompra" Then DialogResult = DialogResult.Cancel
        If Me.Tag = "AbrirEncomendaPedCompraArtigo" Then DialogResult = DialogResult.Cancel
        If Me.Tag = "AbrirEncomendaPedCompraOutro" Then DialogResult = DialogResult.Cancel

        If Me.Tag = "IncluirEncomenda" Then
            If ApagarEncomenda() Then DialogResult = DialogResult.Cancel Else DialogResult = DialogResult.None
        End If
        If Me.Tag = "IncluirEncomendaPedCompra" Then
            If ApagarEncomenda() Then DialogResult = DialogResult.Cancel Else DialogResult = DialogResult.None
        End If
        If Me.Tag = "IncluirEncomendaPedCompraArtigo" Then
            If ApagarEncomenda() Then DialogResult = DialogResult.Cancel Else DialogResult = DialogResult.None
        End If
        If Me.Tag = "IncluirEncomendaPedCompraOutro" Then
            If ApagarEncomenda() Then DialogResult = DialogResult.Cancel Else DialogResult = DialogResult.None
        End If
        If Me.Tag = "RepetirEncomenda" Then
            If ApagarEncomenda() Then DialogResult = DialogResult.Cancel Else DialogResult = DialogResult.None
        End If
    End Sub

    Private Sub Emitir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Emitir.Click

        If Not VerificarENCS(Utilizador, True) Then Exit Sub

        ' Issuing takes two steps. From "DRF", a confirmed, validated click moves the state to
        ' "ENC" in memory only and enables Aplicar, so the new state is kept only once Aplicar
        ' saves it.
        If EstadoEncomenda.Tag = "DRF" Then
            If VerificarAcesso(Utilizador, "ENC001", True) Then
                If ValidarDados() Then
                    If MsgBox(LoadString("F5130"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, LoadString("F0020")) = MsgBoxResult.Yes Then
                        EstadoEncomenda.Tag = "ENC"
                        VerificarEstadoEncomenda()
                        Aplicar.Enabled = True
                    End If
                End If
            End If
            ' Exits here so a record just moved to "ENC" is not passed to the emission block below
            ' by the same click.
            Exit Sub
        End If

        ' Emission needs both "ENC001" and "ENC002", then ValidarDados, VerificarEmissaoEncomenda
        ' and PManager.AllowEmitirEncomenda for CodIntEncomenda, in that order. Any False stops
        ' it. States other than "DRF" and "ENC" do nothing.
        If EstadoEncomenda.Tag = "ENC" Then
            If VerificarAcesso(Utilizador, "ENC001", True) Then
                If VerificarAcesso(Utilizador, "ENC002", True) Then
                    If ValidarDados() Then
                        If VerificarEmissaoEncomenda() Then
                            If PManager.AllowEmitirEncomenda(CodIntEncomenda) Then
                                EmitirEncomenda()
                            End If
                        End If
                    End If
                End If
            End If
            Exit Sub
        End If

    End Sub

    Private Sub Anular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Anular.Click
        ' Cancelling an order needs "ENC005" as well as the general "ENC001" access, checked after
        ' VerificarENCS.
        If Not VerificarENCS(Utilizador, True) Then Exit Sub
        If Not VerificarAcesso(Utilizador, "ENC001", True) Then Exit Sub
        If Not VerificarAcesso(Utilizador, "ENC005", True) Then Exit Sub
        AnularEncomenda()
    End Sub

#End Region

End Class
