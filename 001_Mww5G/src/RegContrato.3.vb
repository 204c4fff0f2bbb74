' Drives the contract dialog. On load it localises every caption and decides whether the entity
' field works with cost centres, clients or suppliers. It builds the objects, OT and notes list
' views and their sorters. It then prepares the form for the mode held in Me.Tag: opening,
' including or repeating a contract. The button and menu handlers check the "CST009" access right
' before saving, closing or deleting, and then hand off to the load, save and delete routines.
' Shared flags tie the handlers together: Alterar decides whether edits enable Aplicar,
' Entidade.Tag picks the entity selector and loader, and CodEntidade.Tag holds the code prefix
' last accepted.
Imports GalteTra.Database

Imports ObsaRen.Windows.Forms
Imports ObsaRen.Menus
Imports ObsaRen.WindowsControl
Imports ObsaRen.Recursos

Partial Public Class RegContrato
    Inherits System.Windows.Forms.Form

    Private Sub RegContrato_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Idioma = Propriedades.Idioma

        With Funcoes

            LBCodContrato.Text = .LoadString("F0181") & ":"
            LBNomContrato.Text = .LoadString("F0137") & ":"
            TBIdentificacao.Text = .LoadString("F0291")
            LBDscContrato.Text = .LoadString("F4374")

            LBNroHorasPrv.Text = .LoadString("F0997") & ":"
            LBNroHorasRlz.Text = .LoadString("F0996") & ":"
            LBNroHoras.Text = .LoadString("F1654") & ":"
            LBNroDias.Text = .LoadString("F0280") & ":"
            LBNroEventos.Text = .LoadString("F3481") & ":"

            ' A login entity wins when its code is non-empty. Otherwise the user's TipoEntidade
            ' decides: "I" fixes cost centres, "E" fixes clients, and "A" defaults to cost centres
            ' but leaves both menu entries visible. With no entities, cost centres are used. Any
            ' other TipoEntidade leaves Entidade.Tag as the designer set it. The supplier entry is
            ' never hidden here.
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Entidade.Tag = "CenCusto"
                CMEntidadeCliente.Visible = False
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Entidade.Tag = "Cliente"
                CMEntidadeCenCusto.Visible = False
            Else
                If Principal.Utilizador.NroEntidades <> 0 Then
                    If Principal.Utilizador.TipoEntidade = "I" Then
                        Entidade.Tag = "CenCusto"
                        CMEntidadeCliente.Visible = False
                    ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                        Entidade.Tag = "Cliente"
                        CMEntidadeCenCusto.Visible = False
                    ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                        Entidade.Tag = "CenCusto"
                    End If
                Else
                    Entidade.Tag = "CenCusto"
                End If
            End If

            ' Runs only after Entidade.Tag is settled, so it sees the kind chosen above.
            VerificarEntidade()

            LBDataInicio.Text = .LoadString("F3252") & ":"
            LBDataFim.Text = .LoadString("F3688") & ":"

            LBCustosPrv.Text = .LoadString("F0997") & ":"
            LBCustosRlz.Text = .LoadString("F0996") & ":"
            LBCstMateriais.Text = .LoadString("F0673") & ":"
            LBCstTotal.Text = .LoadString("F0672") & ":"

            ' Products "AWW" and "AWWE" get a different caption for the objects tab; the same
            ' product test picks the first column title of both list views below.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then TBObjectos.Text = .LoadString("F1520") Else TBObjectos.Text = .LoadString("F0196")
            TBOT.Text = .LoadString("F0432")
            LBCustoMateriais.Text = .LoadString("F0673") & ":"
            LBCustoTotal.Text = .LoadString("F0672") & ":"
            TBNotas.Text = .LoadString("F3895")
            Encerrar.Text = .LoadString("F2947")

            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")

            CMEntidadeCenCusto.Text = .LoadString("F0141")
            CMEntidadeCliente.Text = .LoadString("F0053")
            CMEntidadeFornecedor.Text = .LoadString("F0013")

            IncluirNotaMenuItem.Text = .LoadString("F0047")
            AbrirNotaMenuItem.Text = .LoadString("F0086")
            ExcluirNotaMenuItem.Text = .LoadString("F0089")
            VerNotaMenuItem.Text = .LoadString("F4326")

            Incluir.Text = .LoadString("F0047")
            Abrir.Text = .LoadString("F0086")
            Excluir.Text = .LoadString("F0089")

            Recursos.Text = .LoadString("F4389")

        End With

        With Me.ToolTip
            .SetToolTip(IncluirObjecto, Funcoes.LoadString("F0047"))
            .SetToolTip(ExcluirObjecto, Funcoes.LoadString("F0089"))
            .SetToolTip(IncluirOT, Funcoes.LoadString("F0047"))
            .SetToolTip(AbrirOT, Funcoes.LoadString("F0086"))
            .SetToolTip(ExcluirOT, Funcoes.LoadString("F0089"))
            .SetToolTip(RecursosOT, Funcoes.LoadString("F4389"))
            .SetToolTip(IncluirNota, Funcoes.LoadString("F0047"))
            .SetToolTip(AbrirNota, Funcoes.LoadString("F0086"))
            .SetToolTip(ExcluirNota, Funcoes.LoadString("F0089"))
            .SetToolTip(NotaVer, Funcoes.LoadString("F4326"))
        End With

        ' Clear also removes the columns, so each load rebuilds them before attaching the
        ' comparer. The list starts sorted by the first column, ascending, with the Data and
        ' Numeric flags off.
        With LVObjectos
            .Clear()
            .Columns.Add(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 100, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0137"), 270, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0426"), 150, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0105"), 150, HorizontalAlignment.Left)
            Me.CSObjectos.Data = False
            Me.CSObjectos.Numeric = False
            Me.CSObjectos.SortColumn = 0
            Me.CSObjectos.Order = System.Windows.Forms.SortOrder.Ascending
            .ListViewItemSorter = Me.CSObjectos
            .Sort()
        End With

        ' LV1 is pointed at the OT list, and LV2 further down at the notes list, before their
        ' columns are rebuilt.
        LV1 = LVOT

        With LVOT
            .Clear()
            .Columns.Add(Funcoes.LoadString("F0050"), 130, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 140, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0105"), 130, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0095"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0431"), 90, HorizontalAlignment.Right)
            .Columns.Add(Funcoes.LoadString("F0100"), 90, HorizontalAlignment.Right)
            Me.CSOT.Data = False
            Me.CSOT.Numeric = False
            Me.CSOT.SortColumn = 0
            Me.CSOT.Order = System.Windows.Forms.SortOrder.Ascending
            .ListViewItemSorter = Me.CSOT
            .Sort()
        End With

        LV2 = LVNotas

        With LVNotas
            .Clear()
            .Columns.Add(Funcoes.LoadString("F0104"), 130, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0122"), 210, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0659"), 330, HorizontalAlignment.Left)
            ' Unlike the other two lists, notes sort descending on the first column with the Data
            ' flag on.
            Me.CSNotas.Data = True
            Me.CSNotas.Numeric = False
            Me.CSNotas.SortColumn = 0
            Me.CSNotas.Order = System.Windows.Forms.SortOrder.Descending
            .ListViewItemSorter = Me.CSNotas
            .Sort()
            ' TBNotas.Tag records which notes control last had focus. It starts as the list view's
            ' name, and DscNota_GotFocus switches it to the note text box.
            TBNotas.Tag = .Name
        End With

        ' The note text pane stays collapsed until something opens it.
        SCNotas.Panel2Collapsed = True

        ' In open mode the code cannot be edited. Aplicar is disabled after AbrirContrato so that
        ' nothing loaded into the fields leaves it enabled.
        If Me.Tag = "AbrirContrato" Then
            Text = Funcoes.LoadString("F4374")
            CodContrato.ReadOnly = True
            AbrirContrato()
            ActiveControl = NomContrato
            Aplicar.Enabled = False
        End If

        If Me.Tag = "IncluirContrato" Then
            Text = Funcoes.LoadString("F4375")
            MoveFirst.Visible = False : MoveLast.Visible = False : MoveNext.Visible = False : MovePrevious.Visible = False : Registo.Visible = False
            Encerrar.Visible = False
            ' In Load, a failed IncluirContrato sets DialogResult to Cancel. The default values
            ' below are still filled in.
            If IncluirContrato() = False Then DialogResult = DialogResult.Cancel
            ' A new contract starts with state 1 and its localised caption; every counter and cost
            ' starts at zero and the start date at today.
            EstadoContrato.Tag = 1 : EstadoContrato.Text = Funcoes.LoadString("F0954")
            NroHorasPrv.Text = 0.ToDecimal : NroHorasRlz.Text = 0.ToDecimal : NroDiasPrv.Text = 0.ToDecimal : NroDiasRlz.Text = 0.ToDecimal : NroEventosPrv.Text = 0.ToDecimal : NroEventosRlz.Text = 0.ToDecimal
            DataInicio.DateValue = Now.Date.ToShortDateString()
            CstMateriaisPrv.Text = 0.ToDecimal : CstMateriaisRlz.Text = 0.ToDecimal : CstTotalPrv.Text = 0.ToDecimal : CstTotalRlz.Text = 0.ToDecimal
            CustoMateriais.Text = 0.ToDecimal : CustoTotal.Text = 0.ToDecimal
            ActiveControl = CodContrato
            Aplicar.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Also wired to AbrirOT. It only looks at the OT list's selection, whatever tab is showing.
    ''' </summary>
    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abrir.Click, AbrirOT.Click

        If LVOT.SelectedItems.Count <> 0 Then AbrirContratoOT() Else : MsgBox(Funcoes.LoadString("F0756"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))

    End Sub

    Private Sub AbrirNota_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirNota.Click, AbrirNotaMenuItem.Click

        ' Focus goes back to the notes list whether or not a note was opened.
        If LVNotas.SelectedIndices.Count <> 0 Then AbrirContratoNota() Else : MsgBox(Funcoes.LoadString("F4328"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
        LVNotas.Select() : LVNotas.Focus()

    End Sub

    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click

        ' Every mode requires "CST009". In open mode, Aplicar is disabled only when GravarContrato
        ' reports success, so a failed save keeps the changes pending.
        If Me.Tag = "AbrirContrato" Then
            If Funcoes.VerificarAcesso(Principal.Utilizador, "CST009", True) Then
                If GravarContrato() Then Aplicar.Enabled = False
            End If
        End If

        If Me.Tag = "IncluirContrato" Then
            If Funcoes.VerificarAcesso(Principal.Utilizador, "CST009", True) Then
                If GravarContrato() Then
                    ' Alterar is turned off while the fields are cleared, so the TextChanged
                    ' handlers do not re-enable Aplicar. IncluirContrato then starts the next
                    ' record before Alterar is restored.
                    Alterar = False
                    CodContrato.Text = ""
                    NomContrato.Text = ""
                    DscContrato.Text = ""
                    NroHorasPrv.Text = 0.ToDecimal : NroHorasRlz.Text = 0.ToDecimal : NroDiasPrv.Text = 0.ToDecimal : NroDiasRlz.Text = 0.ToDecimal : NroEventosPrv.Text = 0.ToDecimal : NroEventosRlz.Text = 0.ToDecimal
                    CodEntidade.Tag = "" : CodEntidade.Text = ""
                    DataInicio.DateValue = Now.Date.ToShortDateString()
                    DataFim.DateValue = ""
                    CstMateriaisPrv.Text = 0.ToDecimal : CstMateriaisRlz.Text = 0.ToDecimal : CstTotalPrv.Text = 0.ToDecimal : CstTotalRlz.Text = 0.ToDecimal
                    ' The selected cost centre, client and supplier are all reset, whatever the
                    ' current entity kind, so the next contract starts with no entity.
                    RegCentroCusto.CodCenCusto = "" : RegCentroCusto.DscCenCusto = "" : RegCentroCusto.Texto = ""
                    RegCliente.CodCliente = "" : RegCliente.DscCliente = "" : RegCliente.Texto = ""
                    Me.RegFornecedor.CodFornecedor = "" : Me.RegFornecedor.DscFornecedor = "" : Me.RegFornecedor.Texto = ""
                    LVObjectos.Items.Clear()
                    OTS.Clear()
                    LVOT.Items.Clear()
                    CustoMateriais.Text = 0.ToDecimal : CustoTotal.Text = 0.ToDecimal
                    Notas.Clear()
                    LVNotas.Items.Clear()
                    ' Clearing Notas, OTS and the lists before IncluirContrato leaves no objects,
                    ' OTs or notes of the saved contract attached to the new one.
                    If IncluirContrato() = False Then DialogResult = DialogResult.Cancel
                    Alterar = True
                    Aplicar.Enabled = False
                End If
            End If
        End If

        If Me.Tag = "RepetirContrato" Then
            ' In this single-line If, both the clearing of the code and the disabling of Aplicar
            ' run only when RepetirContrato succeeds.
            If Funcoes.VerificarAcesso(Principal.Utilizador, "CST009", True) Then If RepetirContrato() Then CodContrato.Text = "" : Aplicar.Enabled = False
        End If

    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click

        If Me.Tag = "AbrirContrato" Then DialogResult = DialogResult.Cancel

        ' In include mode the form closes only if ApagarContrato succeeds; otherwise DialogResult
        ' None keeps it open.
        If Me.Tag = "IncluirContrato" Then
            If ApagarContrato() = True Then DialogResult = DialogResult.Cancel Else : DialogResult = DialogResult.None
        End If

        If Me.Tag = "RepetirContrato" Then
            ' The Else belongs to the MsgBox test, so the question is asked only while Aplicar
            ' shows unsaved changes. Yes closes the form and No keeps it open.
            If Aplicar.Enabled Then If MsgBox(Funcoes.LoadString("F1299"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funcoes.LoadString("F0020")) = MsgBoxResult.Yes Then DialogResult = DialogResult.Cancel : Exit Sub Else DialogResult = DialogResult.None : Exit Sub
        End If

    End Sub

    Private Sub CMEntidadeCenCusto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMEntidadeCenCusto.Click
        ' Switching only when the kind really changes avoids re-running VerificarEntidade for a
        ' click on the current kind.
        If Entidade.Tag <> "CenCusto" Then Entidade.Tag = "CenCusto" : VerificarEntidade()
    End Sub

    Private Sub CMEntidadeCliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMEntidadeCliente.Click
        If Entidade.Tag <> "Cliente" Then Entidade.Tag = "Cliente" : VerificarEntidade()
    End Sub

    Private Sub CMEntidadeFornecedor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMEntidadeFornecedor.Click
        If Entidade.Tag <> "Fornecedor" Then Entidade.Tag = "Fornecedor" : VerificarEntidade()
    End Sub

    Private Sub CMNotas_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMNotas.Opening, CMRegistos.Opening
        ' The menu that opens is shown at the mouse. Show raises Opening again; that inner call
        ' only lets the menu open.
        Static NoRato As Boolean
        ' The Static flag is shared by both menus because the same method handles CMNotas and
        ' CMRegistos.
        If NoRato Then Exit Sub
        NoRato = True
        CType(sender, ContextMenuStrip).Show(MousePosition.X, MousePosition.Y)
        NoRato = False
    End Sub

    Private Sub CodContrato_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodContrato.GotFocus, NomContrato.GotFocus, CstMateriaisPrv.GotFocus, CstTotalPrv.GotFocus, NroEventosPrv.GotFocus, NroDiasPrv.GotFocus, NroHorasPrv.GotFocus
        ' Every numeric and name box wired here selects its whole text on focus, so typing
        ' replaces the old value.
        CType(sender, System.Windows.Forms.TextBox).SelectAll()
    End Sub

    Private Sub CodContrato_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodContrato.TextChanged, NomContrato.TextChanged, DscContrato.TextChanged, CstMateriaisPrv.TextChanged, CstTotalPrv.TextChanged, NroEventosPrv.TextChanged, NroDiasPrv.TextChanged, NroHorasPrv.TextChanged
        ' Alterar is false while values are filled in by code, so only user edits enable Aplicar.
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub CodEntidade_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodEntidade.GotFocus
        CodEntidade.SelectAll()
    End Sub

    Private Sub CodEntidade_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodEntidade.KeyDown
        ' F4 opens the selector that matches the current entity kind; the Exit Sub after each call
        ' stops the next test from running.
        If e.KeyCode = Keys.F4 Then
            If Entidade.Tag = "CenCusto" Then SeleccionarCentroCusto() : Exit Sub
            If Entidade.Tag = "Cliente" Then SeleccionarCliente() : Exit Sub
            If Entidade.Tag = "Fornecedor" Then SeleccionarFornecedor()
        End If
    End Sub

    Private Sub CodEntidade_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodEntidade.KeyPress
        If Entidade.Tag = "CenCusto" Then
            ' For cost centres, typing "." clears the remembered prefix, so LostFocus takes the
            ' whole text as the new code.
            If e.KeyChar = "." Then CodEntidade.Tag = ""
        End If
    End Sub

    Private Sub CodEntidade_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodEntidade.LostFocus
        ' With a prefix kept, the Tag is unchanged while the text still starts with it. For
        ' example, Tag "10" with text "10.2" keeps "10", but text "20" sets Tag to "20". An empty
        ' text always resets the Tag to the text.
        If CodEntidade.Text = "" Then CodEntidade.Tag = ""
        If CodEntidade.Tag <> "" Then
            If Not CodEntidade.Text.StartsWith(CodEntidade.Tag) Then
                CodEntidade.Tag = CodEntidade.Text
            End If
        Else
            CodEntidade.Tag = CodEntidade.Text
        End If
        ' After the Tag is settled, the loader for the current entity kind reads the entered code.
        If Entidade.Tag = "CenCusto" Then CarregarCentroCusto() : Exit Sub
        If Entidade.Tag = "Cliente" Then CarregarCliente() : Exit Sub
        If Entidade.Tag = "Fornecedor" Then CarregarFornecedor()
    End Sub

    Private Sub CodEntidade_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodEntidade.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            ' A Tag of "" always passes StartsWith, so only a non-empty prefix the text no longer
            ' begins with is cleared. For example, Tag "10" is cleared when the text becomes "1".
            If CodEntidade.Tag IsNot Nothing AndAlso Not CodEntidade.Text.StartsWith(CodEntidade.Tag) Then CodEntidade.Tag = ""
        End If
    End Sub

    Private Sub CstMateriaisPrv_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CstMateriaisPrv.KeyPress, CstTotalPrv.KeyPress
        ' Each keystroke is replaced by what ValidarNumero returns, so the cost boxes only take
        ' characters it lets through.
        e.KeyChar = Funcoes.ValidarNumero(e.KeyChar)
    End Sub

    Private Sub CstMateriaisPrv_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CstMateriaisPrv.LostFocus, CstTotalPrv.LostFocus
        Dim Txt = CType(sender, System.Windows.Forms.TextBox)
        ' Non-numeric text is left as typed; only numbers are reformatted through ToDecimal.
        If IsNumeric(Txt.Text) Then Txt.Text = CDbl(Txt.Text).ToDecimal
    End Sub

    Private Sub CustoMateriais_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CustoMateriais.Paint, CustoTotal.Paint
        ' The width and height are reduced by one so the right and bottom edges of the border fall
        ' inside the control.
        Dim Rectangle As New Rectangle(0, 0, CInt(sender.width - 1), CInt(sender.height - 1))
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rectangle)
    End Sub

    Private Sub DataInicio_DateValueChanged() Handles DataInicio.DateValueChanged, DataFim.DateValueChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub DscNota_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DscNota.GotFocus
        TBNotas.Tag = DscNota.Name
    End Sub

    Private Sub DscNota_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DscNota.TextChanged
        ' Only typing while DscNota has focus counts as a change, so filling the box from code
        ' does not mark the notes as altered.
        If Alterar = True And DscNota.Focused = True Then
            Aplicar.Enabled = True
            RegAlteradoNotas = True
            ' The edit is written back to the Notas entry whose CodIntNota equals the selected
            ' item's Tag; with no match, only the flags change.
            If LVNotas.SelectedItems.Count <> 0 Then Dim Nota = Notas.FirstOrDefault(Function(X) X.CodIntNota = LVNotas.SelectedItems(0).Tag) : If Nota IsNot Nothing Then Nota.TxtNota = DscNota.Text
        End If
    End Sub

    Private Sub Encerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Encerrar.Click
        If Funcoes.VerificarAcesso(Principal.Utilizador, "CST009", True) Then EncerrarContrato()
    End Sub

    Private Sub Entidade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Entidade.Click
        If Entidade.Tag = "CenCusto" Then
            SeleccionarCentroCusto()
        ElseIf Entidade.Tag = "Cliente" Then
            SeleccionarCliente()
        ElseIf Entidade.Tag = "Fornecedor" Then
            SeleccionarFornecedor()
        End If
        CodEntidade.Focus()
    End Sub

    Private Sub Excluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Excluir.Click

        If Funcoes.VerificarAcesso(Principal.Utilizador, "CST009", True) Then

            ' The tab index picks the target: 1 deletes objects and 2 deletes OTs; on any other
            ' tab the button does nothing.
            If TBContrato.SelectedIndex = 1 Then
                If LVObjectos.SelectedItems.Count <> 0 Then ExcluirContratoObjecto() Else MsgBox(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            End If

            If TBContrato.SelectedIndex = 2 Then
                If LVOT.SelectedItems.Count <> 0 Then ExcluirContratoOT() Else MsgBox(Funcoes.LoadString("F0756"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            End If

        End If

    End Sub

    Private Sub ExcluirNota_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcluirNota.Click, ExcluirNotaMenuItem.Click

        If Funcoes.VerificarAcesso(Principal.Utilizador, "CST009", True) Then

            Dim LV = LVNotas

            If LV.SelectedItems.Count <> 0 Then
                If MsgBox(Funcoes.LoadString("F4331"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funcoes.LoadString("F0020")) = MsgBoxResult.Yes Then
                    Dim Nota = Notas.FirstOrDefault(Function(X) X.CodIntNota = LV.SelectedItems(0).Tag)
                    If Nota IsNot Nothing Then
                        ' A note with a negative CodIntNota is dropped from Notas. Any other note
                        ' stays in the collection with CodIntNota set to 0.
                        If Nota.CodIntNota < 0 Then Notas.Remove(Nota) Else : Nota.CodIntNota = 0
                        Dim ItemIndex = LV.SelectedItems(0).Index
                        LV.Items.RemoveAt(ItemIndex)
                        ' After removal the selection stays at the same index, or moves to the new
                        ' last item. For example, removing index 2 of 3 items leaves 2 items and
                        ' selects index 1. With an empty list nothing is selected.
                        If LV.Items.Count Then
                            If LV.Items.Count <= ItemIndex Then ItemIndex = LV.Items.Count - 1
                            LV.Items(ItemIndex).Selected = True
                            LV.Items(ItemIndex).Focused = True
                        End If
                        Funcoes.RedimListView(LVNotas)
                        ' Deleting a note marks the notes as changed and enables Aplicar, just as
                        ' editing a note's text does.
                        RegAlteradoNotas = True
                        Aplicar.Enabled = True
                    End If
                End If
            Else
                MsgBox(Funcoes.LoadString("F4328"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            End If

        End If

    End Sub

    Private Sub ExcluirObjecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcluirObjecto.Click
        ' Same checks as Excluir on the objects tab, without looking at which tab is selected.
        If Funcoes.VerificarAcesso(Principal.Utilizador, "CST009", True) Then If LVObjectos.SelectedItems.Count <> 0 Then ExcluirContratoObjecto() Else MsgBox(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
    End Sub

    Private Sub ExcluirOT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcluirOT.Click
        ' Same checks as Excluir on the OT tab, without looking at which tab is selected.
        If Funcoes.VerificarAcesso(Principal.Utilizador, "CST009", True) Then If LVOT.SelectedItems.Count <> 0 Then ExcluirContratoOT() Else MsgBox(Funcoes.LoadString("F0756"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
    End Sub

    Private Sub Incluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Incluir.Click
        If Funcoes.VerificarAcesso(Principal.Utilizador, "CST009", True) Then
            If TBContrato.SelectedIndex = 1 Then IncluirContratoObjecto()
            ' Adding an OT also needs the "MAN024" right on top of "CST009"; adding an object only
            ' needs "CST009".
            If TBContrato.SelectedIndex = 2 Then If Funcoes.VerificarAcesso(Principal.Utilizador, "MAN024", True) Then IncluirContratoOT()
        End If
    End Sub

End Class
