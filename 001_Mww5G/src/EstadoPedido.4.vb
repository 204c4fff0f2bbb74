' Event handlers for an order-status form: they gate edit actions behind access checks, dispatch
' to the add, remove, open and print routines for work orders, messages, documents and budget
' lines, and refresh code fields when they lose focus. Each code text box keeps a prefix in its
' Tag: the Tag is cleared on "." or on empty text and is replaced when the typed text stops
' extending it, before the matching Carregar routine runs. Each list view has its own sorter
' object. A column click sets that sorter's Data and Numeric flags, toggles or resets the sort
' order and then re-sorts. Margin boxes are filtered while typing and reformatted when they lose
' focus.
Imports System.Windows.Forms.ListView
Imports System.Windows.Forms.ColumnHeader
Imports System.Windows.Forms.ListViewItem
Imports System.Windows.Forms.ListViewItem.ListViewSubItem
Imports System.Windows.Forms.VisualStyles
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports WindowsControl
Imports ObsaRen
Imports System.Net.Mail
Imports CrystalDecisions.Shared


Partial Public Class EstadoPedido

#Region "Inicialização"

    Inherits System.Windows.Forms.Form

#End Region

    Private Sub ExcluirOT_Click(sender As Object, e As EventArgs) Handles ExcluirOT.Click, ExcluirOTMenuItem.Click
        ' The removal runs only when Funções.VerificarAcesso accepts the current user for the
        ' "MAN003" code. The toolbar button and the menu item share this one handler, so both
        ' paths get the same check.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN003", True) Then
            ExcluirOTPedido()
        End If
    End Sub

    Private Sub FMP_Click(sender As Object, e As EventArgs) Handles FMP.Click
        ' Focus goes back to CodFMP after the selection dialog, so the box's LostFocus handler
        ' runs again when the user leaves it and reloads the chosen code.
        SeleccionarFMP()
        CodFMP.Focus()
    End Sub

    Private Sub ExcluirMensagem_Click(sender As Object, e As EventArgs) Handles ExcluirMensagem.Click, ExcluirMensagemMenuItem.Click
        ' Same "MAN003" access check as work-order removal; messages are removed only when it
        ' passes.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN003", True) Then
            ExcluirMensagemPedido()
        End If
    End Sub

    Private Sub IncluirMensagem_Click(sender As Object, e As EventArgs) Handles IncluirMensagem.Click, IncluirMensagemMenuItem.Click
        ' Adding a message is gated by the same "MAN003" code as removing one.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN003", True) Then
            IncluirMensagemPedido()
        End If
    End Sub

    Private Sub CustoMaoObra_Paint(sender As Object, e As PaintEventArgs) Handles CustoArtigos.Paint, CustoMaoObra.Paint, CustoOutros.Paint, CustoTotalArtigos.Paint, CustoTotalMaoObra.Paint, CustoTotalOutros.Paint
        ' Draws a one-pixel CadetBlue border around each cost panel. Width and height are reduced
        ' by 1 because DrawRectangle covers one pixel past its size. For a 100x20 panel the
        ' rectangle spans pixels 0..99 by 0..19, which fits inside the client area instead of
        ' losing its right and bottom edges. Width and Height are read late-bound from sender.
        Dim Rect As New Rectangle(0, 0, sender.Width - 1, sender.Height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rect)
    End Sub

    Private Sub Especialidade_Click(sender As Object, e As EventArgs) Handles Especialidade.Click

        ' The selection depends on which option is checked: internal picks a speciality, external
        ' picks a supplier. If neither is checked, no dialog opens, but focus still moves to
        ' CodEspecialidade.
        If OPInterno.Checked = True Then
            SeleccionarEspecialidade()
        ElseIf OPExterno.Checked = True Then
            SeleccionarFornecedor()
        End If
        CodEspecialidade.Focus()

    End Sub

    Private Sub IncluirOT_Click(sender As Object, e As EventArgs) Handles IncluirOT.Click
        ' The CMIncluir menu is placed by adding the form's position to the button's position
        ' within the form, plus fixed offsets of 30 and 280. For example, a form at (100,50) and a
        ' button at (10,20) give the point (140,350).
        Dim ActualLeft As Int32 = Me.Location.X + IncluirOT.Location.X + 30
        Dim ActualTop As Int32 = Me.Location.Y + IncluirOT.Location.Y + 280
        CMIncluir.Show(ActualLeft, ActualTop)
    End Sub

    Private Sub IncluirOrcMenuItem_Click(sender As Object, e As EventArgs) Handles IncluirOrcMenuItem.Click
        ' Adds a budget line to whichever of the four budget lists has focus, after the "MAN005"
        ' check. Only one control can hold focus, so at most one routine runs. If none of the
        ' lists has focus, nothing happens even when access is granted.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
            If LVMaoObra.Focused Then IncluirOrcamentoMaoObra()
            If LVArtigos.Focused Then IncluirOrcamentoArtigo()
            If LVOutros.Focused Then IncluirOrcamentoOutros()
            If LVOrcDocumentos.Focused Then IncluirOrcamentoDocumento()
        End If
    End Sub

    Private Sub ExcluirOrcMenuItem_Click(sender As Object, e As EventArgs) Handles ExcluirOrcMenuItem.Click

        ' Mirrors the add menu: after the "MAN005" check, the removal goes to the budget list that
        ' currently has focus, and nothing is removed if none does.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
            If LVMaoObra.Focused Then ExcluirOrcamentoMaoObra()
            If LVArtigos.Focused Then ExcluirOrcamentoArtigo()
            If LVOutros.Focused Then ExcluirOrcamentoOutros()
            If LVOrcDocumentos.Focused Then ExcluirOrcamentoDocumento()
        End If

    End Sub

    Private Sub IncluirOrcArtigo_Click(sender As Object, e As EventArgs) Handles IncluirOrcArtigo.Click
        ' Button for the articles budget list, guarded by the same "MAN005" code that the context
        ' menu uses.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
            IncluirOrcamentoArtigo()
        End If
    End Sub

    Private Sub ExcluirOrcArtigo_Click(sender As Object, e As EventArgs) Handles ExcluirOrcArtigo.Click
        ' Removal from the articles budget list, under the "MAN005" check.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
            ExcluirOrcamentoArtigo()
        End If
    End Sub

    Private Sub IncluirOrcMaoObra_Click(sender As Object, e As EventArgs) Handles IncluirOrcMaoObra.Click
        ' Adds a labour budget line when "MAN005" access is granted.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
            IncluirOrcamentoMaoObra()
        End If
    End Sub

    Private Sub ExcluirOrcMaoObra_Click(sender As Object, e As EventArgs) Handles ExcluirOrcMaoObra.Click
        ' Removes a labour budget line when "MAN005" access is granted.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
            ExcluirOrcamentoMaoObra()
        End If
    End Sub

    Private Sub IncluirOrcOutros_Click(sender As Object, e As EventArgs) Handles IncluirOrcOutros.Click
        ' Adds an other-costs budget line when "MAN005" access is granted.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
            IncluirOrcamentoOutros()
        End If
    End Sub

    Private Sub ExcluirOrcOutros_Click(sender As Object, e As EventArgs) Handles ExcluirOrcOutros.Click
        ' Removes an other-costs budget line when "MAN005" access is granted.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
            ExcluirOrcamentoOutros()
        End If
    End Sub

    Private Sub IncluirOrcDoc_Click(sender As Object, e As EventArgs) Handles IncluirOrcDoc.Click
        ' Adds a budget document when "MAN005" access is granted.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
            IncluirOrcamentoDocumento()
        End If
    End Sub

    Private Sub ExcluirOrcDoc_Click(sender As Object, e As EventArgs) Handles ExcluirOrcDoc.Click
        ' Removes a budget document when "MAN005" access is granted.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN005", True) Then
            ExcluirOrcamentoDocumento()
        End If
    End Sub

    Private Sub ImprimirOT_Click(sender As Object, e As EventArgs) Handles ImprimirOT.Click, ImprimirOTMenuItem.Click

        ' Printing needs at least one selected work order. Otherwise a message is shown from the
        ' "F0756" and "F0020" string resources, and nothing is printed. No access check applies
        ' here.
        If LVOT.SelectedItems.Count <> 0 Then
            ImprimirOTPedido()
        Else
            MsgBox(Funções.LoadString("F0756"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

    End Sub

    Private Sub CodCenCusto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodCenCusto.KeyPress
        ' Typing "." clears the stored prefix, so on LostFocus the full text becomes the new Tag
        ' instead of being compared with the old prefix.
        If e.KeyChar = "." Then CodCenCusto.Tag = ""
    End Sub

    Private Sub CodCenCusto_LostFocus(sender As Object, e As EventArgs) Handles CodCenCusto.LostFocus

        ' Tag update rule: empty text clears the Tag. Text that still starts with the stored Tag
        ' keeps it (Tag "A1", text "A1.05" stays "A1"). Any other text replaces the Tag (Tag "A1",
        ' text "B2" becomes "B2"), and an empty Tag simply takes the text.
        If CodCenCusto.Text = "" Then
            CodCenCusto.Tag = ""
        Else
            If CodCenCusto.Tag <> "" Then
                If Not CodCenCusto.Text.StartsWith(CodCenCusto.Tag) Then CodCenCusto.Tag = CodCenCusto.Text
            Else
                CodCenCusto.Tag = CodCenCusto.Text
            End If
        End If

        ' CenCusto.Tag decides what the field holds: a cost centre or a client. Any other Tag
        ' value loads nothing, though the code box's Tag has still been updated.
        If CenCusto.Tag = "CenCusto" Then
            CarregarCentroCusto()
        ElseIf CenCusto.Tag = "Cliente" Then
            CarregarCliente()
        End If

    End Sub

    Private Sub CodSistema_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodSistema.KeyPress
        ' Same "." rule as the cost-centre field: the next LostFocus treats the whole text as a
        ' fresh prefix.
        If e.KeyChar = "." Then CodSistema.Tag = ""
    End Sub

    Private Sub CodSistema_KeyDown(sender As Object, e As KeyEventArgs) Handles CodSistema.KeyDown
        ' F4 opens the system selection dialog instead of requiring the code to be typed.
        If e.KeyCode = Keys.F4 Then SeleccionarSistema()
    End Sub

    Private Sub CodSistema_LostFocus(sender As Object, e As EventArgs) Handles CodSistema.LostFocus

        ' Applies the shared prefix rule to the Tag, then always reloads the system, even when the
        ' field is empty.
        If CodSistema.Text = "" Then
            CodSistema.Tag = ""
        Else
            If CodSistema.Tag <> "" Then
                If Not CodSistema.Text.StartsWith(CodSistema.Tag) Then CodSistema.Tag = CodSistema.Text
            Else
                CodSistema.Tag = CodSistema.Text
            End If
        End If

        CarregarSistema()

    End Sub

    Private Sub CodObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjecto.KeyDown
        ' F4 opens the object selection dialog.
        If e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If
    End Sub

    Private Sub CodObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodObjecto.LostFocus

        ' An empty object code still calls CarregarObjecto with a cleared Tag, and it also resets
        ' the CenCusto button to its normal visual state.
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
            CarregarObjecto()
            CenCusto.State = PushButtonState.Normal
        Else
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then CodObjecto.Tag = CodObjecto.Text
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
            ' After a non-empty code is loaded, focus jumps to RegParcial, but only when that
            ' control is enabled. Focusing a disabled control would have no effect.
            CarregarObjecto()
            If RegParcial.Enabled Then RegParcial.Focus()
        End If

    End Sub

    Private Sub CodEspecialidade_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodEspecialidade.KeyPress
        ' "." clears the stored prefix, as in the other code fields.
        If e.KeyChar = "." Then CodEspecialidade.Tag = ""
    End Sub

    Private Sub CodEspecialidade_KeyDown(sender As Object, e As KeyEventArgs) Handles CodEspecialidade.KeyDown
        If e.KeyCode = Keys.F4 Then
            ' F4 opens the same lookup as the Especialidade button: a speciality when internal is
            ' checked, a supplier when external is checked. With neither checked it opens nothing.
            If OPInterno.Checked = True Then
                SeleccionarEspecialidade()
            ElseIf OPExterno.Checked = True Then
                SeleccionarFornecedor()
            End If
        End If
    End Sub

    Private Sub CodEspecialidade_LostFocus(sender As Object, e As EventArgs) Handles CodEspecialidade.LostFocus

        If CodEspecialidade.Text = "" Then
            CodEspecialidade.Tag = ""
        Else
            If CodEspecialidade.Tag <> "" Then
                If Not CodEspecialidade.Text.StartsWith(CodEspecialidade.Tag) Then CodEspecialidade.Tag = CodEspecialidade.Text
            Else
                CodEspecialidade.Tag = CodEspecialidade.Text
            End If
        End If

        ' Unlike the F4 and button handlers, this falls back to loading a supplier whenever the
        ' internal option is not checked. That includes the case where neither option is checked.
        If OPInterno.Checked = True Then
            CarregarEspecialidade()
        Else
            CarregarFornecedor()
        End If

    End Sub

    Private Sub CodFMP_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFMP.KeyDown
        ' After the F4 lookup, focus is put back on CodFMP, just as with the FMP button.
        If e.KeyCode = Keys.F4 Then
            SeleccionarFMP()
            CodFMP.Focus()
        End If
    End Sub

    Private Sub CodFMP_LostFocus(sender As Object, e As EventArgs) Handles CodFMP.LostFocus

        ' Shared prefix rule for the Tag, followed by an unconditional reload of the FMP data.
        If CodFMP.Text = "" Then
            CodFMP.Tag = ""
        Else
            If CodFMP.Tag <> "" Then
                If Not CodFMP.Text.StartsWith(CodFMP.Tag) Then CodFMP.Tag = CodFMP.Text
            Else
                CodFMP.Tag = CodFMP.Text
            End If
        End If

        CarregarFMP()

    End Sub

    Private Sub CodOrgao_KeyDown(sender As Object, e As KeyEventArgs) Handles CodOrgao.KeyDown
        ' F4 opens the organ selection dialog.
        If e.KeyCode = Keys.F4 Then SeleccionarOrgao()
    End Sub

    Private Sub CodOrgao_LostFocus(sender As Object, e As EventArgs) Handles CodOrgao.LostFocus

        ' Updates the Tag by the prefix rule, then always calls CarregarOrgao, even for empty
        ' text.
        If CodOrgao.Text = "" Then
            CodOrgao.Tag = ""
        Else
            If CodOrgao.Tag <> "" Then
                If Not CodOrgao.Text.StartsWith(CodOrgao.Tag) Then CodOrgao.Tag = CodOrgao.Text
            Else
                CodOrgao.Tag = CodOrgao.Text
            End If
        End If

        CarregarOrgao()

    End Sub

    Private Sub CodSintoma_KeyDown(sender As Object, e As KeyEventArgs) Handles CodSintoma.KeyDown
        ' F4 opens the symptom selection dialog.
        If e.KeyCode = Keys.F4 Then SeleccionarSintoma()
    End Sub

    Private Sub CodSintoma_LostFocus(sender As Object, e As EventArgs) Handles CodSintoma.LostFocus

        ' Updates the Tag by the prefix rule, then always calls CarregarSintoma.
        If CodSintoma.Text = "" Then
            CodSintoma.Tag = ""
        Else
            If CodSintoma.Tag <> "" Then
                If Not CodSintoma.Text.StartsWith(CodSintoma.Tag) Then CodSintoma.Tag = CodSintoma.Text
            Else
                CodSintoma.Tag = CodSintoma.Text
            End If
        End If

        CarregarSintoma()

    End Sub

    Private Sub LVMensagens_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVMensagens.ColumnClick

        ' Column 1 sets the Data flag and columns 0 and 2 clear both flags. A column index outside
        ' 0..2 keeps whatever flags the sorter last had.
        Select Case e.Column
            Case 0
                CSMensagens.Data = False
                CSMensagens.Numeric = False
            Case 1
                CSMensagens.Data = True
                CSMensagens.Numeric = False
            Case 2
                CSMensagens.Data = False
                CSMensagens.Numeric = False
        End Select

        With CSMensagens
            ' Clicking the current sort column flips its order. Clicking any other column makes it
            ' the sort column in ascending order. So three clicks on one column give ascending,
            ' then descending, then ascending.
            If e.Column = .SortColumn Then
                If .Order = SortOrder.Ascending Then
                    .Order = SortOrder.Descending
                Else
                    .Order = SortOrder.Ascending
                End If
            Else
                .SortColumn = e.Column
                .Order = SortOrder.Ascending
            End If
        End With

        ' The sorter is reassigned before calling Sort, so the list uses CSMensagens with the
        ' flags just set.
        LVMensagens.ListViewItemSorter = CSMensagens

        LVMensagens.Sort()

    End Sub

    Private Sub LVMensagens_DoubleClick(sender As Object, e As EventArgs) Handles LVMensagens.DoubleClick
        ' A double-click opens the selected message.
        AbrirMensagemPedido()
    End Sub

    Private Sub LVMensagens_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVMensagens.SelectedIndexChanged

        Dim Texto As String = String.Empty

        With LVMensagens
            If .SelectedItems.Count <> 0 Then
                ' The item Tag picks the text source. "PT" reads ObsStaPed from the order's PTs
                ' row. Any other Tag except "-1" is used as the UltMsgPed value to read TxtMsgPed
                ' from MensagensPTs. A Tag of "-1" leaves the text empty.
                If .SelectedItems(0).Tag.ToString = "PT" Then
                    Using ds As DataSet = Funções.BDSelect("SELECT ObsStaPed FROM PTs WHERE NroPedTrb = '" & Funções.FixString(CodPedido) & "'")
                        If ds.Tables.Count <> 0 Then
                            If ds.Tables(0).Rows.Count <> 0 Then
                                Try
                                    ' A null column yields an empty string. The Try also turns any
                                    ' failure reading or converting the value into an empty
                                    ' string.
                                    Texto = If(Not ds.Tables(0).Rows(0).IsNull("ObsStaPed"), ds.Tables(0).Rows(0)("ObsStaPed"), "")
                                Catch ex As Exception
                                    Texto = ""
                                End Try
                            End If
                        End If
                        ' Clearing releases the rows before the Using block disposes the DataSet.
                        ds.Clear()
                    End Using
                ElseIf .SelectedItems(0).Tag.ToString <> "-1" Then

                    Using ds As DataSet = Funções.BDSelect("SELECT TxtMsgPed FROM MensagensPTs" &
                                            " WHERE NroPedTrb = '" & Funções.FixString(CodPedido) & "'" &
                                            " AND UltMsgPed = " & .SelectedItems(0).Tag)
                        If ds.Tables.Count <> 0 Then
                            If ds.Tables(0).Rows.Count <> 0 Then
                                Try
                                    Texto = If(Not ds.Tables(0).Rows(0).IsNull("TxtMsgPed"), ds.Tables(0).Rows(0)("TxtMsgPed"), "")
                                Catch ex As Exception
                                    Texto = ""
                                End Try

                            End If
                        End If
                        ds.Clear()
                    End Using

                End If
            End If

            ' This line is reached with or without a selection, so deselecting every item clears
            ' the message box.
            Mensagem.Text = Texto

            If .SelectedItems.Count <> 0 Then
                ' A selected item whose ImageIndex is 7 also triggers AbrirNovaMensagem, after the
                ' message text has been shown.
                If .SelectedItems(0).ImageIndex = 7 Then AbrirNovaMensagem()
            End If

        End With

    End Sub

    Private Sub LVOT_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVOT.ColumnClick

        ' Besides sorting the list, each column click records a table and field name in
        ' OrdemImprimir. Clicking column 4, for example, stores "DataProg" with the date flag set.
        ' Columns outside 0..6 leave the previous field name in place.
        OrdemImprimir.Tabela = "Calibra"

        Select Case e.Column
            Case 0
                CSOT.Data = False
                CSOT.Numeric = False
                OrdemImprimir.Campo = "CodOrdClb"

            Case 1
                CSOT.Data = False
                CSOT.Numeric = False
                OrdemImprimir.Campo = "DscOrdClb"

            Case 2
                CSOT.Data = False
                CSOT.Numeric = False
                OrdemImprimir.Campo = "Entidade"

            Case 3
                CSOT.Data = False
                CSOT.Numeric = False
                OrdemImprimir.Campo = "StaOrdClb"

            Case 4
                CSOT.Data = True
                CSOT.Numeric = False
                OrdemImprimir.Campo = "DataProg"

            Case 5
                CSOT.Data = True
                CSOT.Numeric = False
                OrdemImprimir.Campo = "DatIniClb"

            Case 6
                CSOT.Data = True
                CSOT.Numeric = False
                OrdemImprimir.Campo = "DatFimClb"

        End Select

        With CSOT
            ' Same toggle rule: the same column flips between ascending and descending, and a new
            ' column starts ascending.
            If e.Column = .SortColumn Then
                If .Order = SortOrder.Ascending Then
                    .Order = SortOrder.Descending
                Else
                    .Order = SortOrder.Ascending
                End If
            Else
                .SortColumn = e.Column
                .Order = SortOrder.Ascending
            End If
        End With

        LVOT.ListViewItemSorter = CSOT

        LVOT.Sort()

    End Sub

    Private Sub LVOT_DoubleClick(sender As Object, e As EventArgs) Handles LVOT.DoubleClick
        ' A double-click opens the selected work order.
        AbrirOTPedido()
    End Sub

    Private Sub LVMaoObra_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVMaoObra.ColumnClick

        ' Columns 1 to 3 sort as numbers. Columns 0 and 4 clear both flags. Other indexes keep the
        ' previous flags.
        Select Case e.Column
            Case 0
                CSMaoObra.Data = False
                CSMaoObra.Numeric = False
            Case 1
                CSMaoObra.Data = False
                CSMaoObra.Numeric = True
            Case 2
                CSMaoObra.Data = False
                CSMaoObra.Numeric = True
            Case 3
                CSMaoObra.Data = False
                CSMaoObra.Numeric = True
            Case 4
                CSMaoObra.Data = False
                CSMaoObra.Numeric = False
        End Select

        With CSMaoObra
            ' Same toggle rule as the other lists: the same column flips direction, and a new
            ' column starts ascending.
            If e.Column = .SortColumn Then
                If .Order = SortOrder.Ascending Then
                    .Order = SortOrder.Descending
                Else
                    .Order = SortOrder.Ascending
                End If
            Else
                .SortColumn = e.Column
                .Order = SortOrder.Ascending
            End If
        End With

        LVMaoObra.ListViewItemSorter = CSMaoObra

        LVMaoObra.Sort()

    End Sub

    Private Sub LVMaoObra_DoubleClick(sender As Object, e As EventArgs) Handles LVMaoObra.DoubleClick
        ' A budget line opens only when the Estado Tag is not "P" and the budget checkbox is
        ' checked. "And" evaluates both tests every time.
        If Estado.Tag <> "P" And CBOrcamento.Checked Then AbrirOrcamentoMaoObra()
    End Sub

    Private Sub LVOutros_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVOutros.ColumnClick

        ' Only columns 3 and 4 are numeric. Columns 0 to 2 and 5 clear both flags.
        Select Case e.Column
            Case 0
                CSOutros.Data = False
                CSOutros.Numeric = False
            Case 1
                CSOutros.Data = False
                CSOutros.Numeric = False
            Case 2
                CSOutros.Data = False
                CSOutros.Numeric = False
            Case 3
                CSOutros.Data = False
                CSOutros.Numeric = True
            Case 4
                CSOutros.Data = False
                CSOutros.Numeric = True
            Case 5
                CSOutros.Data = False
                CSOutros.Numeric = False
        End Select

        With CSOutros
            ' Same toggle rule: the same column flips direction, and a new column starts
            ' ascending.
            If e.Column = .SortColumn Then
                If .Order = SortOrder.Ascending Then
                    .Order = SortOrder.Descending
                Else
                    .Order = SortOrder.Ascending
                End If
            Else
                .SortColumn = e.Column
                .Order = SortOrder.Ascending
            End If
        End With

        LVOutros.ListViewItemSorter = CSOutros

        LVOutros.Sort()

    End Sub

    Private Sub LVOutros_DoubleClick(sender As Object, e As EventArgs) Handles LVOutros.DoubleClick
        ' Same condition as the labour list: the Estado Tag must not be "P" and CBOrcamento must
        ' be checked.
        If Estado.Tag <> "P" And CBOrcamento.Checked Then AbrirOrcamentoOutros()
    End Sub

    Private Sub LVArtigos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVArtigos.ColumnClick

        ' Columns 2, 4 and 5 sort as numbers. Columns 0, 1, 3 and 6 clear both flags.
        Select Case e.Column
            Case 0
                CSArtigos.Data = False
                CSArtigos.Numeric = False
            Case 1
                CSArtigos.Data = False
                CSArtigos.Numeric = False
            Case 2
                CSArtigos.Data = False
                CSArtigos.Numeric = True
            Case 3
                CSArtigos.Data = False
                CSArtigos.Numeric = False
            Case 4
                CSArtigos.Data = False
                CSArtigos.Numeric = True
            Case 5
                CSArtigos.Data = False
                CSArtigos.Numeric = True
            Case 6
                CSArtigos.Data = False
                CSArtigos.Numeric = False
        End Select

        With CSArtigos
            ' Same toggle rule: the same column flips direction, and a new column starts
            ' ascending.
            If e.Column = .SortColumn Then
                If .Order = SortOrder.Ascending Then
                    .Order = SortOrder.Descending
                Else
                    .Order = SortOrder.Ascending
                End If
            Else
                .SortColumn = e.Column
                .Order = SortOrder.Ascending
            End If
        End With

        LVArtigos.ListViewItemSorter = CSArtigos

        LVArtigos.Sort()

    End Sub

    Private Sub LVArtigos_DoubleClick(sender As Object, e As EventArgs) Handles LVArtigos.DoubleClick
        ' The articles budget line opens under the same Estado and CBOrcamento condition.
        If Estado.Tag <> "P" And CBOrcamento.Checked Then AbrirOrcamentoArtigo()
    End Sub

    Private Sub LVOrcDocumentos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVOrcDocumentos.ColumnClick

        ' Every column of this list is compared with both flags off, so there is no Select Case.
        CSOrcDocumentos.Data = False
        CSOrcDocumentos.Numeric = False

        With CSOrcDocumentos
            ' Same toggle rule: the same column flips direction, and a new column starts
            ' ascending.
            If e.Column = .SortColumn Then
                If .Order = SortOrder.Ascending Then
                    .Order = SortOrder.Descending
                Else
                    .Order = SortOrder.Ascending
                End If
            Else
                .SortColumn = e.Column
                .Order = SortOrder.Ascending
            End If
        End With

        LVOrcDocumentos.ListViewItemSorter = CSOrcDocumentos

        LVOrcDocumentos.Sort()

    End Sub

    Private Sub LVOrcDocumentos_DoubleClick(sender As Object, e As EventArgs) Handles LVOrcDocumentos.DoubleClick
        ' A budget document opens under the same Estado and CBOrcamento condition as the other
        ' budget lists.
        If Estado.Tag <> "P" And CBOrcamento.Checked Then AbrirOrcamentoDocumento()
    End Sub

    Private Sub LVDocumentos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVDocumentos.ColumnClick

        ' Like the budget documents list, every column here sorts with both flags off.
        CSDocumentos.Data = False
        CSDocumentos.Numeric = False

        With CSDocumentos
            ' Same toggle rule: the same column flips direction, and a new column starts
            ' ascending.
            If e.Column = .SortColumn Then
                If .Order = SortOrder.Ascending Then
                    .Order = SortOrder.Descending
                Else
                    .Order = SortOrder.Ascending
                End If
            Else
                .SortColumn = e.Column
                .Order = SortOrder.Ascending
            End If
        End With

        LVDocumentos.ListViewItemSorter = CSDocumentos

        LVDocumentos.Sort()

    End Sub

    Private Sub LVDocumentos_DoubleClick(sender As Object, e As EventArgs) Handles LVDocumentos.DoubleClick
        ' Opening an order document has no Estado or checkbox condition, unlike the budget lists.
        AbrirPedidoDocumento()
    End Sub

    Private Sub ExcluirPedDocumento_Click(sender As Object, e As EventArgs) Handles ExcluirPedDocumento.Click, CMDocumentosExcluir.Click
        ' The button and the context-menu entry share the "MAN003" check before a document is
        ' removed.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN003", True) Then
            ExcluirDocumentoPedido()
        End If
    End Sub

    Private Sub IncluirPedDocumento_Click(sender As Object, e As EventArgs) Handles IncluirPedDocumento.Click, CMDocumentosIncluir.Click
        ' The button and the context-menu entry share the "MAN003" check before a document is
        ' added.
        If Funções.VerificarAcesso(Principal.Utilizador, "MAN003", True) Then
            IncluirDocumentoPedido()
        End If
    End Sub

    Private Sub MargemArtigos_GotFocus(sender As Object, e As EventArgs) Handles MargemArtigos.GotFocus, MargemMaoObra.GotFocus, MargemOutros.GotFocus
        ' Selecting all the text on focus lets a new margin value overwrite the old one as soon as
        ' typing starts.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub MargemArtigos_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MargemArtigos.KeyPress, MargemMaoObra.KeyPress, MargemOutros.KeyPress
        ' Each typed character is replaced by whatever Funções.ValidarNumeroNegativo returns for
        ' it, so that routine alone decides which keys reach the margin box.
        e.KeyChar = Funções.ValidarNumeroNegativo(e.KeyChar)
    End Sub

    Private Sub MargemArtigos_LostFocus(sender As Object, e As EventArgs) Handles MargemArtigos.LostFocus, MargemMaoObra.LostFocus, MargemOutros.LostFocus

        With CType(sender, TextBox)

            ' An empty box is reset to zero formatted through ToDecimal. Numeric text is parsed
            ' with CDbl and reformatted the same way. Non-numeric text is left as typed.
            If String.IsNullOrEmpty(.Text) Then
                .Text = 0.ToDecimal
            Else
                If IsNumeric(.Text) Then .Text = CDbl(.Text).ToDecimal
            End If

        End With

    End Sub

 End Class
