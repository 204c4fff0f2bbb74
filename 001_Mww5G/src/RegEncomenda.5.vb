' Event handlers for the order registration form. Toolbar buttons and context-menu items first
' pass a licence check and an "ENC001" access check, then call the matching Incluir/Excluir
' routine. For articles and others, the routine is chosen by EstadoEncomenda.Tag: "DRF" or "ENC"
' selects the ...Enc variant and any other tag selects the ...Rec variant. The shared
' Incluir/Excluir menu items act on whichever list has focus. Each list's GotFocus handler enables
' or hides menu items for the current state. Column clicks configure a per-list sorter and toggle
' the sort order. Removing a supplier deletes its rows from two tables and keeps the combo box and
' the Fornecedores list in step.
Imports System.IO
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.ComponentModel
Imports Mww5G.MwwClasses

Partial Public Class RegEncomenda
    Inherits Form

    ''' <summary>
    ''' Pattern shared by most handlers here. AndAlso skips the access check when the licence check
    ''' fails, and the handler stops if either check fails. The tag is then tested for "DRF" or
    ''' "ENC" to pick IncluirArtigoEnc. Any other tag value, including an unset one, goes to
    ''' IncluirArtigoRec.
    ''' </summary>
    Private Sub IncluirArtigo_Click(sender As Object, e As EventArgs) Handles IncluirArtigo.Click

        If Not (Licenciamento.VerificarENCS(Utilizador, True) _
            AndAlso Funções.VerificarAcesso(Utilizador, "ENC001", True)) Then

            Exit Sub
        End If

        If EstadoEncomenda.Tag = "DRF" _
        OrElse EstadoEncomenda.Tag = "ENC" Then

            IncluirArtigoEnc()

        Else

            IncluirArtigoRec()

        End If

    End Sub

    ''' <summary>
    ''' Same licence and access gate. Removing a purchase request does not depend on the order state
    ''' here.
    ''' </summary>
    Private Sub ExcluirPedido_Click(sender As Object, e As EventArgs) Handles ExcluirPedido.Click

        If Not (Licenciamento.VerificarENCS(Utilizador, True) _
            AndAlso Funções.VerificarAcesso(Utilizador, "ENC001", True)) Then

            Exit Sub
        End If

        ExcluirPedidoCompra()

    End Sub


    ''' <summary>
    ''' Same state dispatch as IncluirArtigo_Click, applied to the "others" lines.
    ''' </summary>
    Private Sub IncluirOutros_Click(sender As Object, e As EventArgs) Handles IncluirOutros.Click

        If Not (Licenciamento.VerificarENCS(Utilizador, True) _
            AndAlso Funções.VerificarAcesso(Utilizador, "ENC001", True)) Then

            Exit Sub
        End If

        If EstadoEncomenda.Tag = "DRF" _
        OrElse EstadoEncomenda.Tag = "ENC" Then

            IncluirOutroEnc()

        Else

            IncluirOutroRec()

        End If

    End Sub

    ''' <summary>
    ''' Mirrors IncluirOutros_Click. "DRF"/"ENC" removes from the ...Enc side, any other tag from
    ''' the ...Rec side.
    ''' </summary>
    Private Sub ExcluirOutros_Click(sender As Object, e As EventArgs) Handles ExcluirOutros.Click

        If Not (Licenciamento.VerificarENCS(Utilizador, True) _
            AndAlso Funções.VerificarAcesso(Utilizador, "ENC001", True)) Then

            Exit Sub
        End If

        If EstadoEncomenda.Tag = "DRF" _
        OrElse EstadoEncomenda.Tag = "ENC" Then

            ExcluirOutroEnc()

        Else

            ExcluirOutroRec()

        End If

    End Sub

    ''' <summary>
    ''' Costs have no state branch. Only the ...Enc routine exists for them.
    ''' </summary>
    Private Sub IncluirCusto_Click(sender As Object, e As EventArgs) Handles IncluirCusto.Click

        If Not (Licenciamento.VerificarENCS(Utilizador, True) _
            AndAlso Funções.VerificarAcesso(Utilizador, "ENC001", True)) Then

            Exit Sub
        End If

        IncluirCustoEnc()

    End Sub

    Private Sub ExcluirCusto_Click(sender As Object, e As EventArgs) Handles ExcluirCusto.Click

        If Not (Licenciamento.VerificarENCS(Utilizador, True) _
            AndAlso Funções.VerificarAcesso(Utilizador, "ENC001", True)) Then

            Exit Sub
        End If

        ExcluirCustoEnc()

    End Sub

    ''' <summary>
    ''' One handler serves both the toolbar button and the context-menu item, so both paths go
    ''' through the same gate.
    ''' </summary>
    Private Sub IncluirNotaAdc_Click(sender As Object, e As EventArgs) Handles IncluirNotaAdc.Click, IncluirNotaAdcMenuItem.Click

        If Not (Licenciamento.VerificarENCS(Utilizador, True) _
            AndAlso Funções.VerificarAcesso(Utilizador, "ENC001", True)) Then

            Exit Sub
        End If

        IncluirNotaAdicional()

    End Sub

    Private Sub ExcluirNotaAdc_Click(sender As Object, e As EventArgs) Handles ExcluirNotaAdc.Click, ExcluirNotaAdcMenuItem.Click

        If Not (Licenciamento.VerificarENCS(Utilizador, True) _
            AndAlso Funções.VerificarAcesso(Utilizador, "ENC001", True)) Then

            Exit Sub
        End If

        ExcluirNotaAdicional()

    End Sub

    Private Sub IncluirDocumento_Click(sender As Object, e As EventArgs) Handles IncluirDocumento.Click

        If Not (Licenciamento.VerificarENCS(Utilizador, True) _
            AndAlso Funções.VerificarAcesso(Utilizador, "ENC001", True)) Then

            Exit Sub
        End If

        IncluirRegDocumento()

    End Sub

    Private Sub ExcluirDocumento_Click(sender As Object, e As EventArgs) Handles ExcluirDocumento.Click

        If Not (Licenciamento.VerificarENCS(Utilizador, True) _
            AndAlso Funções.VerificarAcesso(Utilizador, "ENC001", True)) Then

            Exit Sub
        End If

        ExcluirRegDocumento()

    End Sub

    Private Sub IncluirPedido_Click(sender As Object, e As EventArgs) Handles IncluirPedido.Click

        If Not (Licenciamento.VerificarENCS(Utilizador, True) _
            AndAlso Funções.VerificarAcesso(Utilizador, "ENC001", True)) Then

            Exit Sub
        End If

        IncluirPedidoCompra()

    End Sub


    ''' <summary>
    ''' The shared context-menu item dispatches on the first focused list in this ElseIf order. If
    ''' no listed control has focus, nothing happens; LVNotasAdc, for example, is not in this chain.
    ''' No state test is made here. State filtering depends on the Enabled value set by the lists'
    ''' GotFocus handlers.
    ''' </summary>
    Private Sub IncluirMenuItem_Click(sender As Object, e As EventArgs) Handles IncluirMenuItem.Click

        If Not (Licenciamento.VerificarENCS(Utilizador, True) _
            AndAlso Funções.VerificarAcesso(Utilizador, "ENC001", True)) Then

            Exit Sub
        End If

        If LVArtigosEnc.Focused Then

            IncluirArtigoEnc()

        ElseIf LVArtigosRec.Focused Then

            IncluirArtigoRec()

        ElseIf LVOutrosEnc.Focused Then

            IncluirOutroEnc()

        ElseIf LVOutrosRec.Focused Then

            IncluirOutroRec()

        ElseIf LVCustos.Focused Then

            IncluirCustoEnc()

        ElseIf LVConsultas.Focused Then

            IncluirConsultaEnc()

        ElseIf LVPedidos.Focused Then

            IncluirPedidoCompra()

        ElseIf LVDocumentos.Focused Then

            IncluirRegDocumento()

        End If

    End Sub

    ''' <summary>
    ''' Notes are always compared as plain text, with both the date and numeric flags cleared.
    ''' Clicking the current sort column flips the order. Clicking a new column starts ascending.
    ''' </summary>
    Private Sub LVNotasAdc_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVNotasAdc.ColumnClick

        CSNotasAdc.Data = False
        CSNotasAdc.Numeric = False

        If e.Column = CSNotasAdc.SortColumn Then
            CSNotasAdc.Order = If(CSNotasAdc.Order = SortOrder.Ascending,
                                  Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
        Else
            CSNotasAdc.SortColumn = e.Column
            CSNotasAdc.Order = Windows.Forms.SortOrder.Ascending
        End If

        ' Reassigning the sorter before calling Sort makes the list use the flags and order just
        ' set.
        LVNotasAdc.ListViewItemSorter = CSNotasAdc

        LVNotasAdc.Sort()

    End Sub

    Private Sub LVNotasAdc_GotFocus(sender As Object, e As EventArgs) Handles LVNotasAdc.GotFocus

        ' Stores the name of the notes list in the text box's Tag, so code reading that Tag can
        ' tell which list last had focus.
        TBNotasAdc.Tag = LVNotasAdc.Name

    End Sub

    Private Sub LVNotasAdc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVNotasAdc.SelectedIndexChanged

        Dim NotaAdc As NotaAdc

        ' SelectedItems.Count is used as a Boolean, so any nonzero count takes this branch.
        If LVNotasAdc.SelectedItems.Count Then

            ' The selected item's Tag holds the note's internal code. If no note in NotasAdc
            ' matches, the text box keeps its previous content.
            NotaAdc = NotasAdc.FirstOrDefault(Function(X) X.CodIntNotaAdc = LVNotasAdc.SelectedItems(0).Tag)

            If NotaAdc IsNot Nothing Then

                DscNotaAdc.Text = NotaAdc.TxtNotaAdc

                ' The note text can be edited only while the tag is "DRF" or "ENC". In any other
                ' state it is shown read-only.
                DscNotaAdc.ReadOnly = Not (EstadoEncomenda.Tag = "DRF" OrElse EstadoEncomenda.Tag = "ENC")

            End If

        Else

            ' With no selection, the text box is cleared and locked so no text can be typed
            ' without a target note.
            DscNotaAdc.Text = ""

            DscNotaAdc.ReadOnly = True

        End If

    End Sub

    ''' <summary>
    ''' Counterpart of IncluirMenuItem_Click with the same focus order, calling the Excluir
    ''' routines.
    ''' </summary>
    Private Sub ExcluirMenuItem_Click(sender As Object, e As EventArgs) Handles ExcluirMenuItem.Click

        If Not (Licenciamento.VerificarENCS(Utilizador, True) _
            AndAlso Funções.VerificarAcesso(Utilizador, "ENC001", True)) Then

            Exit Sub
        End If

        If LVArtigosEnc.Focused Then

            ExcluirArtigoEnc()

        ElseIf LVArtigosRec.Focused Then

            ExcluirArtigoRec()

        ElseIf LVOutrosEnc.Focused Then

            ExcluirOutroEnc()

        ElseIf LVOutrosRec.Focused Then

            ExcluirOutroRec()

        ElseIf LVCustos.Focused Then

            ExcluirCustoEnc()

        ElseIf LVConsultas.Focused Then

            ExcluirConsultaEnc()

        ElseIf LVPedidos.Focused Then

            ExcluirPedidoCompra()

        ElseIf LVDocumentos.Focused Then

            ExcluirRegDocumento()

        End If

    End Sub

    ''' <summary>
    ''' Each column gets its own comparison type. Columns 0, 2, 3, 4 and 6 to 9 compare numerically,
    ''' and columns 1 and 5 as text. A column outside 0 to 9 keeps the flags from the previous
    ''' click.
    ''' </summary>
    Private Sub LVArtigosEnc_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVArtigosEnc.ColumnClick

        Select Case e.Column

            Case 0
                CSArtigosEnc.Data = False
                CSArtigosEnc.Numeric = True

            Case 1
                CSArtigosEnc.Data = False
                CSArtigosEnc.Numeric = False

            Case 2
                CSArtigosEnc.Data = False
                CSArtigosEnc.Numeric = True

            Case 3
                CSArtigosEnc.Data = False
                CSArtigosEnc.Numeric = True

            Case 4
                CSArtigosEnc.Data = False
                CSArtigosEnc.Numeric = True

            Case 5
                CSArtigosEnc.Data = False
                CSArtigosEnc.Numeric = False

            Case 6
                CSArtigosEnc.Data = False
                CSArtigosEnc.Numeric = True

            Case 7
                CSArtigosEnc.Data = False
                CSArtigosEnc.Numeric = True

            Case 8
                CSArtigosEnc.Data = False
                CSArtigosEnc.Numeric = True

            Case 9
                CSArtigosEnc.Data = False
                CSArtigosEnc.Numeric = True

        End Select

        ' Example: clicking column 3 once sets SortColumn to 3 and sorts ascending. Clicking
        ' column 3 again flips to descending. Clicking column 1 afterwards resets to ascending.
        If e.Column = CSArtigosEnc.SortColumn Then
            CSArtigosEnc.Order = If(CSArtigosEnc.Order = SortOrder.Ascending,
                                    Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
        Else
            CSArtigosEnc.SortColumn = e.Column
            CSArtigosEnc.Order = Windows.Forms.SortOrder.Ascending
        End If

        LVArtigosEnc.ListViewItemSorter = CSArtigosEnc

        LVArtigosEnc.Sort()

    End Sub


    ''' <summary>
    ''' Column 0 is the only one sorted as a date (Data = True). Columns 2 and 4 are numeric and the
    ''' rest compare as text.
    ''' </summary>
    Private Sub LVArtigosRec_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVArtigosRec.ColumnClick

        Select Case e.Column

            Case 0
                CSArtigosRec.Data = True
                CSArtigosRec.Numeric = False

            Case 1
                CSArtigosRec.Data = False
                CSArtigosRec.Numeric = False

            Case 2
                CSArtigosRec.Data = False
                CSArtigosRec.Numeric = True

            Case 3
                CSArtigosRec.Data = False
                CSArtigosRec.Numeric = False

            Case 4
                CSArtigosRec.Data = False
                CSArtigosRec.Numeric = True

            Case 5
                CSArtigosRec.Data = False
                CSArtigosRec.Numeric = False

            Case 6
                CSArtigosRec.Data = False
                CSArtigosRec.Numeric = False

            Case 7
                CSArtigosRec.Data = False
                CSArtigosRec.Numeric = False

        End Select

        If e.Column = CSArtigosRec.SortColumn Then
            CSArtigosRec.Order = If(CSArtigosRec.Order = SortOrder.Ascending,
                                    Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
        Else
            CSArtigosRec.SortColumn = e.Column
            CSArtigosRec.Order = Windows.Forms.SortOrder.Ascending
        End If

        LVArtigosRec.ListViewItemSorter = CSArtigosRec

        LVArtigosRec.Sort()

    End Sub


    ''' <summary>
    ''' The first column compares as text and columns 1 to 3 numerically.
    ''' </summary>
    Private Sub LVConsultas_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVConsultas.ColumnClick

        Select Case e.Column

            Case 0
                CSConsultas.Data = False
                CSConsultas.Numeric = False

            Case 1
                CSConsultas.Data = False
                CSConsultas.Numeric = True

            Case 2
                CSConsultas.Data = False
                CSConsultas.Numeric = True

            Case 3
                CSConsultas.Data = False
                CSConsultas.Numeric = True

        End Select

        If e.Column = CSConsultas.SortColumn Then
            CSConsultas.Order = If(CSConsultas.Order = SortOrder.Ascending,
                                   Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
        Else
            CSConsultas.SortColumn = e.Column
            CSConsultas.Order = Windows.Forms.SortOrder.Ascending
        End If

        LVConsultas.ListViewItemSorter = CSConsultas

        LVConsultas.Sort()


    End Sub

    ''' <summary>
    ''' Include, exclude and supplier selection are enabled only while the tag is "DRF" or "ENC".
    ''' Otherwise the consultation list is effectively read-only from the menu.
    ''' </summary>
    Private Sub LVConsultas_GotFocus(sender As Object, e As EventArgs) Handles LVConsultas.GotFocus

        IncluirMenuItem.Enabled = (EstadoEncomenda.Tag = "DRF" OrElse EstadoEncomenda.Tag = "ENC")
        ExcluirMenuItem.Enabled = (EstadoEncomenda.Tag = "DRF" OrElse EstadoEncomenda.Tag = "ENC")
        SelFornecedorMenuItem.Enabled = (EstadoEncomenda.Tag = "DRF" OrElse EstadoEncomenda.Tag = "ENC")

    End Sub

    ''' <summary>
    ''' After the supplier dialog routine runs, focus returns to the supplier combo box.
    ''' </summary>
    Private Sub Fornecedor_Click(sender As Object, e As EventArgs) Handles Fornecedor.Click

        If Not (Licenciamento.VerificarENCS(Utilizador, True) _
        AndAlso VerificarAcesso(Utilizador, "ENC001", True)) Then

            Exit Sub
        End If

        SeleccionarFornecedor()

        CBFornecedor.Focus()

    End Sub

    ''' <summary>
    ''' Acts only on a left click, only while the tag is "DRF" or "ENC", and only after both checks
    ''' pass. Combo index 0 is not a supplier. Combo index i maps to Fornecedores(i - 1), which is
    ''' why every lookup below subtracts one.
    ''' </summary>
    Private Sub FornecedorLimpar_MouseDown(sender As Object, e As MouseEventArgs) Handles FornecedorLimpar.MouseDown

        Dim lvItem As ListViewItem
        Dim IdxCB As Integer
        Dim SQLS As String

        If (EstadoEncomenda.Tag = "DRF" OrElse EstadoEncomenda.Tag = "ENC") _
        AndAlso e.Button = MouseButtons.Left _
        AndAlso Licenciamento.VerificarENCS(Utilizador, True) _
        AndAlso Funções.VerificarAcesso(Utilizador, "ENC001", True) Then

            ' Index -1 (nothing selected) and index 0 fall to the Else branch, which only clears
            ' the text and CodIntFornecedor without touching the database.
            If CBFornecedor.SelectedIndex <> -1 And CBFornecedor.SelectedIndex <> 0 Then

                ' The supplier code is embedded in a quoted SQL literal after passing through
                ' FixString. The order code is embedded unquoted.
                SQLS = "DELETE FROM ReqEncConsultas" &
                       " WHERE UltRqcEnc = " & CodIntEncomenda &
                       " AND CodForNcd = '" & FixString(Fornecedores(CBFornecedor.SelectedIndex - 1)) & "'"

                ' The second delete and all UI updates run only when the first delete reports
                ' success. The second delete's result is not checked.
                If BDDelete(SQLS) Then

                    SQLS = "DELETE FROM ReqEncItemConsul" &
                           " WHERE UltRqcEnc = " & CodIntEncomenda &
                           " AND CodForNcd = '" & FixString(Fornecedores(CBFornecedor.SelectedIndex - 1)) & "'"

                    BDDelete(SQLS)

                    ' Only the first item whose Tag equals the supplier code is removed. Exit For
                    ' is required because removing an item while a For Each enumerates the
                    ' collection would make the next iteration throw.
                    For Each lvItem In LVConsultas.Items
                        If lvItem.Tag = Fornecedores(CBFornecedor.SelectedIndex - 1) Then
                            LVConsultas.Items.Remove(lvItem)
                            Exit For
                        End If
                    Next

                    ' The combo index is saved before anything is removed. Fornecedores is updated
                    ' first, using the still-valid SelectedIndex - 1, and then the combo item
                    ' itself is removed.
                    IdxCB = CBFornecedor.SelectedIndex
                    Fornecedores.RemoveAt(CBFornecedor.SelectedIndex - 1)
                    CBFornecedor.Items.RemoveAt(CBFornecedor.SelectedIndex)

                    CarregarFornecedor(LVConsultas.Name)

                    ' Example: combo items [0:header, 1:A, 2:B, 3:C] with C removed. IdxCB is 3
                    ' and the count becomes 3, so the selection moves back one to index 2 (B).
                    ' With A removed instead, IdxCB is 1, so index 1 is selected, which now holds
                    ' B.
                    If CBFornecedor.Items.Count >= IdxCB Then

                        CBFornecedor.SelectedIndex = IdxCB - If(CBFornecedor.Items.Count = IdxCB, 1, 0)

                        ' If the last supplier was removed, the combo keeps only index 0 and
                        ' Fornecedores is empty. The zero count then yields "", which avoids
                        ' reading Fornecedores(-1).
                        CodIntFornecedor = If(Fornecedores.Count, Fornecedores(CBFornecedor.SelectedIndex - 1), "")

                    Else

                        ' When fewer items remain than the saved index, nothing is selected and no
                        ' supplier is current.
                        CBFornecedor.SelectedIndex = -1

                        CodIntFornecedor = ""

                    End If

                End If


            Else
                ' Nothing to delete, so the displayed text and the current supplier code are just
                ' cleared.
                CBFornecedor.Text = ""
                CodIntFornecedor = ""
            End If

        End If

    End Sub

    ''' <summary>
    ''' Shows the hand cursor and highlight only in the states where the MouseDown handler would
    ''' act.
    ''' </summary>
    Private Sub FornecedorLimpar_MouseEnter(sender As Object, e As EventArgs) Handles FornecedorLimpar.MouseEnter

        If EstadoEncomenda.Tag = "DRF" OrElse EstadoEncomenda.Tag = "ENC" Then

            Cursor = Cursors.Hand

            FornecedorLimpar.ForeColor = Color.LightSteelBlue

        End If

    End Sub

    ''' <summary>
    ''' Restores the cursor and colour only under the same states, matching what MouseEnter changed.
    ''' </summary>
    Private Sub FornecedorLimpar_MouseLeave(sender As Object, e As EventArgs) Handles FornecedorLimpar.MouseLeave

        If EstadoEncomenda.Tag = "DRF" OrElse EstadoEncomenda.Tag = "ENC" Then

            Cursor = Cursors.Default

            FornecedorLimpar.ForeColor = Color.Black

        End If

    End Sub


    ''' <summary>
    ''' Same licence and access gate as the context-menu path into IncluirConsultaEnc.
    ''' </summary>
    Private Sub IncluirConsulta_Click(sender As Object, e As EventArgs) Handles IncluirConsulta.Click

        If Not (Licenciamento.VerificarENCS(Utilizador, True) _
            AndAlso Funções.VerificarAcesso(Utilizador, "ENC001", True)) Then

            Exit Sub
        End If

        IncluirConsultaEnc()

    End Sub

    ''' <summary>
    ''' Double-clicking empty space gives no selection, so AbrirArtigoEnc is not called without an
    ''' item.
    ''' </summary>
    Private Sub LVArtigosEnc_DoubleClick(sender As Object, e As EventArgs) Handles LVArtigosEnc.DoubleClick

        If LVArtigosEnc.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        AbrirArtigoEnc()

    End Sub

    ''' <summary>
    ''' Guard against an empty selection before opening the line.
    ''' </summary>
    Private Sub LVOutrosEnc_DoubleClick(sender As Object, e As EventArgs) Handles LVOutrosEnc.DoubleClick

        If LVOutrosEnc.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        AbrirOutroEnc()

    End Sub

    ''' <summary>
    ''' Guard against an empty selection before opening the cost.
    ''' </summary>
    Private Sub LVCustos_DoubleClick(sender As Object, e As EventArgs) Handles LVCustos.DoubleClick

        If LVCustos.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        AbrirCustoEnc()

    End Sub

    ''' <summary>
    ''' Guard against an empty selection before opening the document entry.
    ''' </summary>
    Private Sub LVDocumentos_DoubleClick(sender As Object, e As EventArgs) Handles LVDocumentos.DoubleClick

        If LVDocumentos.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        AbrirRegDocumento()

    End Sub


    ''' <summary>
    ''' ControlFocusArtigos records which article list was last focused. Include and exclude are
    ''' enabled only in "DRF"/"ENC". Sep1 and RemessaFinal appear only outside those states. Sep2
    ''' and SubstituirArtigo are always shown for this list, and LVArtigosRec's focus handler hides
    ''' them again.
    ''' </summary>
    Private Sub LVArtigosEnc_GotFocus(sender As Object, e As EventArgs) Handles LVArtigosEnc.GotFocus

        ControlFocusArtigos = LVArtigosEnc.Name

        IncluirMenuItem.Enabled = (EstadoEncomenda.Tag = "DRF" OrElse EstadoEncomenda.Tag = "ENC")
        ExcluirMenuItem.Enabled = (EstadoEncomenda.Tag = "DRF" OrElse EstadoEncomenda.Tag = "ENC")

        Sep1MenuItem.Visible = Not (EstadoEncomenda.Tag = "DRF" OrElse EstadoEncomenda.Tag = "ENC")
        RemessaFinalMenuItem.Visible = Not (EstadoEncomenda.Tag = "DRF" OrElse EstadoEncomenda.Tag = "ENC")

        Sep2MenuItem.Visible = True
        SubstituirArtigoMenuItem.Visible = True

    End Sub

    ''' <summary>
    ''' The lower list is emptied on every selection change, including deselection. It is reloaded
    ''' only when an item is selected and the tag is not "ENC", so it is also reloaded under "DRF".
    ''' </summary>
    Private Sub LVArtigosEnc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVArtigosEnc.SelectedIndexChanged

        LVArtigosRec.Items.Clear()

        If LVArtigosEnc.SelectedItems.Count AndAlso EstadoEncomenda.Tag <> "ENC" Then

            CarregarRecArtigos()

        End If

    End Sub

    ''' <summary>
    ''' A nonzero selection count acts as True.
    ''' </summary>
    Private Sub LVArtigosRec_DoubleClick(sender As Object, e As EventArgs) Handles LVArtigosRec.DoubleClick

        If LVArtigosRec.SelectedItems.Count Then

            AbrirArtigoRec()

        End If

    End Sub

    ''' <summary>
    ''' Only the second column compares as text. All other columns compare numerically.
    ''' </summary>
    Private Sub LVOutrosEnc_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVOutrosEnc.ColumnClick

        Select Case e.Column

            Case 0
                CSOutrosEnc.Data = False
                CSOutrosEnc.Numeric = True

            Case 1
                CSOutrosEnc.Data = False
                CSOutrosEnc.Numeric = False

            Case 2
                CSOutrosEnc.Data = False
                CSOutrosEnc.Numeric = True

            Case 3
                CSOutrosEnc.Data = False
                CSOutrosEnc.Numeric = True

            Case 4
                CSOutrosEnc.Data = False
                CSOutrosEnc.Numeric = True

            Case 5
                CSOutrosEnc.Data = False
                CSOutrosEnc.Numeric = True

            Case 6
                CSOutrosEnc.Data = False
                CSOutrosEnc.Numeric = True

        End Select

        If e.Column = CSOutrosEnc.SortColumn Then
            CSOutrosEnc.Order = If(CSOutrosEnc.Order = SortOrder.Ascending,
                                      Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
        Else
            CSOutrosEnc.SortColumn = e.Column
            CSOutrosEnc.Order = Windows.Forms.SortOrder.Ascending
        End If

        LVOutrosEnc.ListViewItemSorter = CSOutrosEnc

        LVOutrosEnc.Sort()

    End Sub

    ''' <summary>
    ''' The first two columns compare as text and the last two numerically.
    ''' </summary>
    Private Sub LVCustos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVCustos.ColumnClick

        Select Case e.Column

            Case 0
                CSCustos.Data = False
                CSCustos.Numeric = False

            Case 1
                CSCustos.Data = False
                CSCustos.Numeric = False

            Case 2
                CSCustos.Data = False
                CSCustos.Numeric = True

            Case 3
                CSCustos.Data = False
                CSCustos.Numeric = True

        End Select

        If e.Column = CSCustos.SortColumn Then
            CSCustos.Order = If(CSCustos.Order = SortOrder.Ascending,
                                   Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
        Else
            CSCustos.SortColumn = e.Column
            CSCustos.Order = Windows.Forms.SortOrder.Ascending
        End If

        LVCustos.ListViewItemSorter = CSCustos

        LVCustos.Sort()

    End Sub

    ''' <summary>
    ''' The comparison flags are not set here, so the document sorter keeps whatever flags it
    ''' already holds.
    ''' </summary>
    Private Sub LVDocumentos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVDocumentos.ColumnClick

        If e.Column = CSDocumentos.SortColumn Then
            CSDocumentos.Order = If(CSDocumentos.Order = SortOrder.Ascending,
                                   Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
        Else
            CSDocumentos.SortColumn = e.Column
            CSDocumentos.Order = Windows.Forms.SortOrder.Ascending
        End If

        LVDocumentos.ListViewItemSorter = CSDocumentos

        LVDocumentos.Sort()

    End Sub

    ''' <summary>
    ''' This list is the reverse of LVArtigosEnc. Include and exclude are disabled in "DRF"/"ENC".
    ''' In any other state they are enabled unless EncAnulada is set. All four article-only menu
    ''' entries are hidden.
    ''' </summary>
    Private Sub LVArtigosRec_GotFocus(sender As Object, e As EventArgs) Handles LVArtigosRec.GotFocus

        ControlFocusArtigos = LVArtigosRec.Name

        If EstadoEncomenda.Tag = "DRF" OrElse EstadoEncomenda.Tag = "ENC" Then

            IncluirMenuItem.Enabled = False
            ExcluirMenuItem.Enabled = False

        Else

            If Not EncAnulada Then

                IncluirMenuItem.Enabled = True
                ExcluirMenuItem.Enabled = True

            Else

                IncluirMenuItem.Enabled = False
                ExcluirMenuItem.Enabled = False

            End If

        End If

        Sep1MenuItem.Visible = False
        RemessaFinalMenuItem.Visible = False
        Sep2MenuItem.Visible = False
        SubstituirArtigoMenuItem.Visible = False

    End Sub

    ''' <summary>
    ''' Cost lines can be added or removed from the menu only while the tag is "DRF" or "ENC".
    ''' </summary>
    Private Sub LVCustos_GotFocus(sender As Object, e As EventArgs) Handles LVCustos.GotFocus

        IncluirMenuItem.Enabled = (EstadoEncomenda.Tag = "DRF" OrElse EstadoEncomenda.Tag = "ENC")
        ExcluirMenuItem.Enabled = (EstadoEncomenda.Tag = "DRF" OrElse EstadoEncomenda.Tag = "ENC")

    End Sub

    ''' <summary>
    ''' When documents are copied, adding one is allowed only if the target folder exists. Removal
    ''' is always enabled here, whatever the order state.
    ''' </summary>
    Private Sub LVDocumentos_GotFocus(sender As Object, e As EventArgs) Handles LVDocumentos.GotFocus

        If Ficheiros.CopiarDocumentos Then

            IncluirMenuItem.Enabled = Directory.Exists(Ficheiros.PastaDocumentos)

        Else

            IncluirMenuItem.Enabled = True

        End If

        ExcluirMenuItem.Enabled = True

    End Sub

    ''' <summary>
    ''' No licence or access check here. Once the selection routine returns, focus goes to the
    ''' delivery-location code field.
    ''' </summary>
    Private Sub LocalEntrega_Click(sender As Object, e As EventArgs) Handles LocalEntrega.Click

        SeleccionarLocalEntrega()

        CodLocalEntrega.Focus()

    End Sub

    ''' <summary>
    ''' Menu item and button share one print routine.
    ''' </summary>
    Private Sub ImprimirMenuItem_Click(sender As Object, e As EventArgs) Handles ImprimirMenuItem.Click

        ImprimirConsultaEnc()

    End Sub

    Private Sub ImprimirConsulta_Click(sender As Object, e As EventArgs) Handles ImprimirConsulta.Click

        ImprimirConsultaEnc()

    End Sub

End Class
