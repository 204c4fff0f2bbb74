' Handles the list, navigation and button events of a purchase-request form: lists of articles,
' orders, messages, notes and other entries, plus first, previous, next and last record
' navigation. A column click sets a per-list comparer to date, numeric or text and flips its
' direction. Double-clicks and the OK button open the selected entry, and selection changes fill
' the detail panes. Navigation walks a list on the form that opened this one, picked by Me.Tag; it
' keeps the position in Reg and the count in TotalReg and loads the record with LerPedido. Unsaved
' edits are marked by Aplicar being enabled, and each move first offers to save them.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Windows.Forms.DataVisualization.Charting

Imports System.Runtime.InteropServices

Partial Public Class RegPedidoCmp
    Inherits System.Windows.Forms.Form

#Region "Controles"

    ''' <summary>
    ''' Include and substitute, in both toolbar and menu form, are enabled only when an article is
    ''' selected and the tag on its second column is empty. A filled tag or no selection disables
    ''' all four, so the actions always follow the current row.
    ''' </summary>
    Private Sub LVArtigos_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LVArtigos.SelectedIndexChanged
        If LVArtigos.SelectedItems.Count <> 0 Then
            If LVArtigos.SelectedItems.Item(0).SubItems(1).Tag = "" Then
                IncluirArtigo.Enabled = True
                IncluirArtigoMenuItem.Enabled = True
                SubstituirArtigo.Enabled = True
                SubstituirArtigoMenuItem.Enabled = True
            Else
                IncluirArtigo.Enabled = False
                IncluirArtigoMenuItem.Enabled = False
                SubstituirArtigo.Enabled = False
                SubstituirArtigoMenuItem.Enabled = False
            End If
        Else
            IncluirArtigo.Enabled = False
            IncluirArtigoMenuItem.Enabled = False
            SubstituirArtigo.Enabled = False
            SubstituirArtigoMenuItem.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Sets the comparison type for the clicked column before sorting: column 3 compares as a date,
    ''' column 4 as a number and columns 0, 1, 2 and 5 as text. A column outside 0–5 keeps whatever
    ''' flags the comparer had from the previous click.
    ''' </summary>
    Private Sub LVEncomendas_ColumnClick(ByVal sender As Object, _
                        ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVEncomendas.ColumnClick

        Select Case e.Column
            Case 0
                CSEncomendas.Data = False
                CSEncomendas.Numeric = False
            Case 1
                CSEncomendas.Data = False
                CSEncomendas.Numeric = False
            Case 2
                CSEncomendas.Data = False
                CSEncomendas.Numeric = False
            Case 3
                CSEncomendas.Data = True
                CSEncomendas.Numeric = False
            Case 4
                CSEncomendas.Data = False
                CSEncomendas.Numeric = True
            Case 5
                CSEncomendas.Data = False
                CSEncomendas.Numeric = False
        End Select

        ' Escolher a opção de ordenação
        ' Determine if clicked column is already the column that is being sorted.
        If e.Column = CSEncomendas.SortColumn Then
            ' Reverse the current sort direction for this column.
            If CSEncomendas.Order = SortOrder.Ascending Then
                CSEncomendas.Order = SortOrder.Descending
            Else
                CSEncomendas.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSEncomendas.SortColumn = e.Column
            CSEncomendas.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LVEncomendas.ListViewItemSorter = CSEncomendas
        ' CSEncomendas keeps SortColumn and Order between clicks. Clicking column 4 once sorts
        ' ascending and a second click sorts descending; clicking column 2 after that starts again
        ' at ascending.
        LVEncomendas.Sort()

    End Sub
    ''' <summary>
    ''' Opens the order entry only when a row is selected; a double-click on empty space leaves no
    ''' selection and does nothing.
    ''' </summary>
    Private Sub LVEncomendas_DoubleClick(ByVal sender As Object, _
                         ByVal e As System.EventArgs) Handles LVEncomendas.DoubleClick

        If LVEncomendas.SelectedItems.Count <> 0 Then
            AbrirPedidoEncomenda()
        End If

    End Sub
    ''' <summary>
    ''' Column 1 compares as a date and columns 0 and 2 as text; the toggle and sort below work as
    ''' in the other lists, with CSMensagens keeping its state between clicks.
    ''' </summary>
    Private Sub LVMensagens_ColumnClick(ByVal sender As Object, _
                            ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVMensagens.ColumnClick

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

        ' Escolher a opção de ordenação
        ' Determine if clicked column is already the column that is being sorted.
        If e.Column = CSMensagens.SortColumn Then
            ' Reverse the current sort direction for this column.
            If CSMensagens.Order = SortOrder.Ascending Then
                CSMensagens.Order = SortOrder.Descending
            Else
                CSMensagens.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSMensagens.SortColumn = e.Column
            CSMensagens.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LVMensagens.ListViewItemSorter = CSMensagens
        LVMensagens.Sort()

    End Sub
    Private Sub LVMensagens_DoubleClick(ByVal sender As Object, _
                           ByVal e As System.EventArgs) Handles LVMensagens.DoubleClick

        If LVMensagens.SelectedItems.Count <> 0 Then
            AbrirPedidoMensagem()
        End If

    End Sub
    ''' <summary>
    ''' Shows the full text of the selected message in the Mensagem box by reading it from
    ''' MensagensReqCompra.
    ''' </summary>
    Private Sub LVMensagens_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LVMensagens.SelectedIndexChanged

        Dim SQL As String
        ' Cleared first, so deselecting, a missing row or a failed read never leaves the previous
        ' message's text on screen.
        Mensagem.Text = ""
        If LVMensagens.SelectedItems.Count <> 0 Then
            ' The row is keyed by the current request code CodIntPedido and by the message id held
            ' in the selected item's Tag.
            SQL = "SELECT TxtMsgPed FROM MensagensReqCompra " &
                  "WHERE UltReqCmp = " & CodIntPedido & " AND UltMsgPed = " & LVMensagens.SelectedItems.Item(0).Tag
            Using BD = Funções.BDSelect(SQL)
                ' If no table or no row comes back, the box stays empty.
                If BD.Tables.Count <> 0 AndAlso BD.Tables(0).Rows.Count <> 0 Then
                    ' A null column also leaves the box empty, and any exception while reading is
                    ' discarded with the same result.
                    Try
                        With BD.Tables(0)
                            If Not .Rows(0).IsNull("TxtMsgPed") Then Mensagem.Text = .Rows(0).Item("TxtMsgPed")
                        End With
                    Catch ex As Exception
                    End Try
                End If
                BD.Clear()
            End Using
            ' The Focused test limits AbrirMensagemNova to selections made while the list has
            ' focus, and only for items shown with image index 4. Selection changes made while
            ' another control has focus only show the text.
            If LVMensagens.Focused And LVMensagens.SelectedItems.Item(0).ImageIndex = 4 Then AbrirMensagemNova()
        End If

    End Sub
    ''' <summary>
    ''' No Data or Numeric flags are set here, so CSNotas compares with whatever flags it already
    ''' has. The direction toggle works as in the other lists.
    ''' </summary>
    Private Sub LVNotas_ColumnClick(ByVal sender As Object, _
                        ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVNotas.ColumnClick

        ' Escolher a opção de ordenação
        ' Determine if clicked column is already the column that is being sorted.
        If e.Column = CSNotas.SortColumn Then
            ' Reverse the current sort direction for this column.
            If CSNotas.Order = SortOrder.Ascending Then
                CSNotas.Order = SortOrder.Descending
            Else
                CSNotas.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSNotas.SortColumn = e.Column
            CSNotas.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LVNotas.ListViewItemSorter = CSNotas
        LVNotas.Sort()

    End Sub
    Private Sub LVNotas_DoubleClick(ByVal sender As Object, _
                       ByVal e As System.EventArgs) Handles LVNotas.DoubleClick

        If LVNotas.SelectedItems.Count <> 0 Then
            AbrirPedidoNota()
        End If

    End Sub
    ''' <summary>
    ''' Records that the notes list had focus, so SCNotas_MouseUp can give focus back to it after
    ''' the splitter is dragged.
    ''' </summary>
    Private Sub LVNotas_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVNotas.GotFocus
        TBNotas.Tag = LVNotas.Name
    End Sub
    Private Sub LVNotas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LVNotas.SelectedIndexChanged

        If LVNotas.SelectedItems.Count <> 0 Then
            ' Finds the note whose CodIntNota equals the selected item's Tag. If none matches,
            ' DscNota keeps its previous text and read-only state; an empty selection clears the
            ' box and makes it read-only.
            Dim Nota = Notas.FirstOrDefault(Function(X) X.CodIntNota = LVNotas.SelectedItems.Item(0).Tag)
            If Nota IsNot Nothing Then
                DscNota.Text = Nota.TxtNota
                DscNota.ReadOnly = False
            End If
        Else
            DscNota.Text = ""
            DscNota.ReadOnly = True
        End If

    End Sub
    ''' <summary>
    ''' Columns 0, 2 and 3 compare as numbers and columns 1, 4, 5 and 6 as text.
    ''' </summary>
    Private Sub LVOutros_ColumnClick(ByVal sender As Object, _
                        ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVOutros.ColumnClick

        Select Case e.Column
            Case 0
                CSOutros.Data = False
                CSOutros.Numeric = True
            Case 1
                CSOutros.Data = False
                CSOutros.Numeric = False
            Case 2
                CSOutros.Data = False
                CSOutros.Numeric = True
            Case 3
                CSOutros.Data = False
                CSOutros.Numeric = True
            Case 4
                CSOutros.Data = False
                CSOutros.Numeric = False
            Case 5
                CSOutros.Data = False
                CSOutros.Numeric = False
            Case 6
                CSOutros.Data = False
                CSOutros.Numeric = False
        End Select

        ' Escolher a opção de ordenação
        ' Determine if clicked column is already the column that is being sorted.
        If e.Column = CSOutros.SortColumn Then
            ' Reverse the current sort direction for this column.
            If CSOutros.Order = SortOrder.Ascending Then
                CSOutros.Order = SortOrder.Descending
            Else
                CSOutros.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            CSOutros.SortColumn = e.Column
            CSOutros.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LVOutros.ListViewItemSorter = CSOutros
        LVOutros.Sort()

    End Sub
    Private Sub LVOutros_DoubleClick(ByVal sender As Object, _
                         ByVal e As System.EventArgs) Handles LVOutros.DoubleClick

        ' Opens the entry only when a row is selected.
        If LVOutros.SelectedItems.Count <> 0 Then
            AbrirPedidoOutro()
        End If

    End Sub
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveFirst.Click

        ' Bool tells whether navigation may go ahead; it stays True when there are no unsaved
        ' edits.
        Dim Bool As Boolean = True

        ' When already on the first record, the handler only beeps.
        If Reg <> 0 Then
            ' An enabled Aplicar marks unsaved edits. Yes goes ahead only if the user has ENC003
            ' and GravarPedido returns True. No drops the edits by disabling Aplicar. Cancel stays
            ' on the current record.
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Yes
                        Bool = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = True Then
                            If GravarPedido() = True Then
                                Aplicar.Enabled = False
                                Bool = True
                            End If
                        End If
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Bool = True
                    Case MsgBoxResult.Cancel
                        Bool = False
                End Select
            End If
            If Bool = True Then
                Reg = 0
                ' Me.Tag names the form that opened this one, and so the list that supplies the
                ' records. TotalReg is re-read from that list's current count because the list may
                ' have changed since the last move.
                If Me.Tag = "AbrirPedido" Then
                    With PedCompra.LVPedidos
                        TotalReg = .Items.Count
                        If .Items.Count <> 0 Then
                            .Items.Item(Reg).Selected = True
                            .Items.Item(Reg).Focused = True
                            .Items.Item(Reg).EnsureVisible()
                            ' The item's Tag holds the internal request code. CodIntPedido must be
                            ' set before LerPedido, which loads the record for that code.
                            CodIntPedido = .Items.Item(Reg).Tag
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If

                If Me.Tag = "AbrirPedidoEncomenda" Then
                    With RegEncomenda.LV7
                        TotalReg = .Items.Count
                        If .Items.Count <> 0 Then
                            .Items.Item(Reg).Selected = True
                            .Items.Item(Reg).Focused = True
                            .Items.Item(Reg).EnsureVisible()
                            CodIntPedido = .Items.Item(Reg).Tag
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If

                If Me.Tag = "AbrirPedidoParam" Then
                    With SelPedidosCompra.LVParam
                        TotalReg = .Items.Count
                        If .Items.Count <> 0 Then
                            .Items.Item(Reg).Selected = True
                            .Items.Item(Reg).Focused = True
                            .Items.Item(Reg).EnsureVisible()
                            CodIntPedido = .Items.Item(Reg).Tag
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If

                ' The counter is shown 1-based: Reg 0 with 12 items shows "1 / 12". If Me.Tag
                ' matches none of the three values, Reg and the counter still change but no record
                ' is loaded.
                Registo.Text = CStr(Reg + 1) + " " + "/" + " " + CStr(TotalReg)
            End If
        Else
            Beep()
        End If

    End Sub
    Private Sub MoveLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click

        Dim Bool As Boolean = True

        ' The test against the last index uses TotalReg from the previous move, not the list's
        ' current count.
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Yes
                        Bool = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = True Then
                            If GravarPedido() = True Then
                                Aplicar.Enabled = False
                                Bool = True
                            End If
                        End If
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Bool = True
                    Case MsgBoxResult.Cancel
                        Bool = False
                End Select
            End If
            If Bool = True Then
                ' Reg is taken from the old TotalReg before the count is re-read. If TotalReg was
                ' 8 but the list now holds 5 items, Reg becomes 7, fails the Count > Reg test and
                ' the handler beeps instead of loading.
                Reg = TotalReg - 1
                If Me.Tag = "AbrirPedido" Then
                    With PedCompra.LVPedidos
                        TotalReg = .Items.Count
                        ' Covers an old TotalReg of 0, where Reg would be -1.
                        If Reg < 0 Then Reg = 0
                        If .Items.Count > Reg Then
                            .Items.Item(Reg).Selected = True
                            .Items.Item(Reg).Focused = True
                            .Items.Item(Reg).EnsureVisible()
                            CodIntPedido = .Items.Item(Reg).Tag
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If

                If Me.Tag = "AbrirPedidoEncomenda" Then
                    With RegEncomenda.LV7
                        TotalReg = .Items.Count
                        If Reg < 0 Then Reg = 0
                        If .Items.Count > Reg Then
                            .Items.Item(Reg).Selected = True
                            .Items.Item(Reg).Focused = True
                            .Items.Item(Reg).EnsureVisible()
                            CodIntPedido = .Items.Item(Reg).Tag
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If

                If Me.Tag = "AbrirPedidoParam" Then
                    With SelPedidosCompra.LVParam
                        TotalReg = .Items.Count
                        If Reg < 0 Then Reg = 0
                        If .Items.Count > Reg Then
                            .Items.Item(Reg).Selected = True
                            .Items.Item(Reg).Focused = True
                            .Items.Item(Reg).EnsureVisible()
                            CodIntPedido = .Items.Item(Reg).Tag
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If

                Registo.Text = CStr(Reg + 1) + " " + "/" + " " + CStr(TotalReg)
            End If
        Else
            Beep()
        End If

    End Sub
    Private Sub MoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveNext.Click

        Dim Bool As Boolean = True

        ' Does nothing but beep when already on the last record as counted at the previous move.
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Yes
                        Bool = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = True Then
                            If GravarPedido() = True Then
                                Aplicar.Enabled = False
                                Bool = True
                            End If
                        End If
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Bool = True
                    Case MsgBoxResult.Cancel
                        Bool = False
                End Select
            End If
            If Bool = True Then
                Reg += 1
                If Me.Tag = "AbrirPedido" Then
                    With PedCompra.LVPedidos
                        TotalReg = .Items.Count
                        ' If the list has shrunk past Reg, the position moves to its last item.
                        ' For example, Reg going from 6 to 7 in a list of 5 items becomes 4. An
                        ' empty list gives 0, and the Count test then beeps.
                        If Reg > .Items.Count - 1 Then Reg = Math.Max(.Items.Count - 1, 0)
                        If .Items.Count > Reg Then
                            .Items.Item(Reg).Selected = True
                            .Items.Item(Reg).Focused = True
                            .Items.Item(Reg).EnsureVisible()
                            CodIntPedido = .Items.Item(Reg).Tag
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If

                If Me.Tag = "AbrirPedidoEncomenda" Then
                    With RegEncomenda.LV7
                        TotalReg = .Items.Count
                        If Reg > .Items.Count - 1 Then Reg = Math.Max(.Items.Count - 1, 0)
                        If .Items.Count > Reg Then
                            .Items.Item(Reg).Selected = True
                            .Items.Item(Reg).Focused = True
                            .Items.Item(Reg).EnsureVisible()
                            CodIntPedido = .Items.Item(Reg).Tag
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If

                If Me.Tag = "AbrirPedidoParam" Then
                    With SelPedidosCompra.LVParam
                        TotalReg = .Items.Count
                        If Reg > .Items.Count - 1 Then Reg = Math.Max(.Items.Count - 1, 0)
                        If .Items.Count > Reg Then
                            .Items.Item(Reg).Selected = True
                            .Items.Item(Reg).Focused = True
                            .Items.Item(Reg).EnsureVisible()
                            CodIntPedido = .Items.Item(Reg).Tag
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If

                Registo.Text = CStr(Reg + 1) + " " + "/" + " " + CStr(TotalReg)
            End If
        Else
            Beep()
        End If

    End Sub
    Private Sub MovePrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MovePrevious.Click

        Dim Bool As Boolean = True

        ' Does nothing but beep when already on the first record.
        If Reg <> 0 Then
            If Aplicar.Enabled = True Then
                Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Funções.LoadString("F0020"))
                    Case MsgBoxResult.Yes
                        Bool = False
                        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = True Then
                            If GravarPedido() = True Then
                                Aplicar.Enabled = False
                                Bool = True
                            End If
                        End If
                    Case MsgBoxResult.No
                        Aplicar.Enabled = False
                        Bool = True
                    Case MsgBoxResult.Cancel
                        Bool = False
                End Select
            End If
            If Bool = True Then
                Reg -= 1
                If Me.Tag = "AbrirPedido" Then
                    With PedCompra.LVPedidos
                        TotalReg = .Items.Count
                        ' Reg is clamped at 0. If the list has shrunk (Reg 7 going to 6 in a list
                        ' of 5 items), the Count test fails and the handler beeps.
                        If Reg < 0 Then Reg = 0
                        If .Items.Count > Reg Then
                            .Items.Item(Reg).Selected = True
                            .Items.Item(Reg).Focused = True
                            .Items.Item(Reg).EnsureVisible()
                            CodIntPedido = .Items.Item(Reg).Tag
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If

                If Me.Tag = "AbrirPedidoEncomenda" Then
                    With RegEncomenda.LV7
                        TotalReg = .Items.Count
                        If Reg < 0 Then Reg = 0
                        If .Items.Count > Reg Then
                            .Items.Item(Reg).Selected = True
                            .Items.Item(Reg).Focused = True
                            .Items.Item(Reg).EnsureVisible()
                            CodIntPedido = .Items.Item(Reg).Tag
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If

                If Me.Tag = "AbrirPedidoParam" Then
                    With SelPedidosCompra.LVParam
                        TotalReg = .Items.Count
                        If Reg < 0 Then Reg = 0
                        If .Items.Count > Reg Then
                            .Items.Item(Reg).Selected = True
                            .Items.Item(Reg).Focused = True
                            .Items.Item(Reg).EnsureVisible()
                            CodIntPedido = .Items.Item(Reg).Tag
                            LerPedido()
                        Else
                            Beep()
                        End If
                    End With
                End If

                Registo.Text = CStr(Reg + 1) + " " + "/" + " " + CStr(TotalReg)
            End If
        Else
            Beep()
        End If

    End Sub
    Private Sub NotaVer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotaVer.Click, VerNotaMenuItem.Click
        ' The current state is read from which image the button shows (a reference comparison),
        ' and the button and menu item are kept in step. Expanding shows the note text panel and
        ' focuses it; collapsing returns focus to the list.
        If NotaVer.Image Is ImgExpand Then
            NotaVer.Image = ImgCollapse
            VerNotaMenuItem.Image = ImgCollapse
            SCNotas.Panel2Collapsed = False
            VerNotaMenuItem.Text = Funções.LoadString("F4327")
            ToolTip.SetToolTip(NotaVer, Funções.LoadString("F4327"))
            DscNota.Focus()
        Else
            NotaVer.Image = ImgExpand
            VerNotaMenuItem.Image = ImgExpand
            SCNotas.Panel2Collapsed = True
            VerNotaMenuItem.Text = Funções.LoadString("F4326")
            ToolTip.SetToolTip(NotaVer, Funções.LoadString("F4326"))
            LVNotas.Select()
            LVNotas.Focus()
        End If
        ' Opening or closing the panel changes the list's size, so its columns are fitted again.
        Funções.RedimListView(LVNotas)
    End Sub
    ''' <summary>
    ''' Needs both ENC003 and ENC001, checked in that order; the second check runs only when the
    ''' first passes.
    ''' </summary>
    Private Sub NovaEncMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMEncIncluirEnc.Click, NovaEncMenuItem.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = True Then
            If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) = True Then
                IncluirPedidoEncomenda()
            End If
        End If
    End Sub
    Private Sub Observacoes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Observacoes.TextChanged
        ' Alterar decides whether typing marks the request as changed, so text set while it is
        ' False does not enable Aplicar.
        If Alterar = True Then Aplicar.Enabled = True
    End Sub
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        ' The OK button first acts as "open" for whichever list has focus and returns right after.
        ' Saving happens only when none of the five lists is focused.
        If LVArtigos.Focused = True Then AbrirPedidoArtigo() : Return
        If LVOutros.Focused = True Then AbrirPedidoOutro() : Return
        If LVEncomendas.Focused = True Then AbrirPedidoEncomenda() : Return
        If LVMensagens.Focused = True Then AbrirPedidoMensagem() : Return
        If LVNotas.Focused = True Then AbrirPedidoNota() : Return
        ' Moving focus to OK makes the control being edited lose focus and raise its leave and
        ' validation events before GravarPedido reads the values.
        Me.OK.Focus()
        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = True Then
            If GravarPedido() = True Then
                ' DialogResult is set only after a successful save; a failed save or a denied
                ' permission leaves the form open.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rejecting needs ENC003 and then ENC004.
    ''' </summary>
    Private Sub Rejeitar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rejeitar.Click
        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = True Then
            If Funções.VerificarAcesso(Principal.Utilizador, "ENC004", True) = True Then
                ' Marks the state as "N" and stamps the completion date (in DateFormat) and time
                ' (24-hour) with the current moment. It then refreshes the state display through
                ' VerificarEstadoPedido and records the current user as the approver.
                Estado.Tag = "N"
                DataConclusao.Text = Now.ToString(DateFormat)
                HoraConclusao.Text = Now.ToString("HH:mm")
                VerificarEstadoPedido()
                LBAprovadoPor.Text = Funções.LoadString("F2468") + ":"
                AprovadoPor.Tag = Principal.Utilizador.CodFuncionario
                AprovadoPor.Text = Principal.Utilizador.Texto
                DatAprPedido = Now
                ' Nothing is written here; enabling Aplicar leaves the rejection to be saved by
                ' the next apply, OK or save prompt on navigation.
                Aplicar.Enabled = True
            End If
        End If
    End Sub
    Private Sub RemessaFinalMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemessaFinalMenuItem.Click
        ' Needs ENC003 before running RemessaFinalArtigo.
        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = True Then
            RemessaFinalArtigo()
        End If
    End Sub
    Private Sub ResponderMensagem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponderMensagemMenuItem.Click, ResponderMensagem.Click
        ' Needs ENC003 before the reply is written through ResponderPedidoMensagem.
        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = True Then
            ResponderPedidoMensagem()
        End If
    End Sub
    ''' <summary>
    ''' After the messages splitter is dragged, focus goes back to the list and its columns are
    ''' fitted to the new width.
    ''' </summary>
    Private Sub SCMensagens_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles SCMensagens.MouseUp
        LVMensagens.Select()
        LVMensagens.Focus()
        Funções.RedimListView(LVMensagens)
    End Sub
    Private Sub SCNotas_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles SCNotas.MouseUp
        ' TBNotas.Tag holds the name of the control that last had focus in the notes area. Focus
        ' goes back to it, and any other value falls back to the list; the list columns are then
        ' fitted to the new width.
        If TBNotas.Tag = LVNotas.Name Then
            LVNotas.Select()
            LVNotas.Focus()
        ElseIf TBNotas.Tag = DscNota.Name Then
            DscNota.Focus()
            DscNota.Select()
        Else
            LVNotas.Select()
            LVNotas.Focus()
        End If
        Funções.RedimListView(LVNotas)
    End Sub
    Private Sub SelEncMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMEncSelEnc.Click, SelEncMenuItem.Click
        ' Needs both ENC003 and ENC001, checked in that order, before an existing order can be
        ' picked.
        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = True Then
            If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) = True Then
                SeleccionarPedidoEncomenda()
            End If
        End If
    End Sub
    Private Sub SubstituirArtigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubstituirArtigoMenuItem.Click, SubstituirArtigo.Click
        ' Needs ENC003 before SeleccionarArtigo. The button is only enabled for rows allowed by
        ' LVArtigos_SelectedIndexChanged.
        If Funções.VerificarAcesso(Principal.Utilizador, "ENC003", True) = True Then
            SeleccionarArtigo()
        End If
    End Sub

#End Region

End Class
