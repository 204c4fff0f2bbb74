' Event handlers for the RegEncomenda form's lists, its record navigation buttons and its
' additional-notes panel. Focus handlers on LVOutrosEnc, LVOutrosRec and LVPedidos turn the shared
' include, open and delete menu items on or off from EstadoEncomenda.Tag ("DRF" or "ENC" against
' any other status) and, for LVOutrosRec, from EncAnulada. The four Move handlers treat Reg as a
' zero-based index into the list that Me.Tag names and TotalReg as its length. Before moving they
' offer to save pending edits, which Aplicar.Enabled signals, and then reload the order through
' LerEncomenda. The note up and down handlers swap the selected note's number with its neighbour,
' both in LVNotasAdc and in NotasAdc, and enable Aplicar so navigation will later ask to save.
Imports GalteTra.Mww
Imports GalteTra
Imports WindowsControl
Imports ObsaRen

Partial Public Class RegEncomenda
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Records by Name which of the lists last had focus, then allows include and delete only while
    ''' the order status is "DRF" or "ENC", the opposite of the rule in LVOutrosRec_GotFocus.
    ''' </summary>
    Private Sub LVOutrosEnc_GotFocus(sender As Object, e As EventArgs) Handles LVOutrosEnc.GotFocus
        ControlFocusOutros = LVOutrosEnc.Name
        ' Comparison binds tighter than Or, so each side is a Boolean test on the Tag object and
        ' the result is True when either status matches.
        IncluirMenuItem.Enabled = EstadoEncomenda.Tag = "DRF" Or EstadoEncomenda.Tag = "ENC"
        ExcluirMenuItem.Enabled = EstadoEncomenda.Tag = "DRF" Or EstadoEncomenda.Tag = "ENC"
    End Sub

    ''' <summary>
    ''' Clears LVOutrosRec on every selection change, including when the selection becomes empty, so
    ''' it never shows rows that belong to an item no longer selected.
    ''' </summary>
    Private Sub LVOutrosEnc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVOutrosEnc.SelectedIndexChanged
        LVOutrosRec.Items.Clear()
        If LVOutrosEnc.SelectedItems.Count <> 0 Then
            ' Rows are reloaded only outside the "DRF" and "ENC" states, so in those states
            ' LVOutrosRec stays empty after any selection change.
            If EstadoEncomenda.Tag <> "DRF" And EstadoEncomenda.Tag <> "ENC" Then
                CarregarRecOutros()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets up the CSOutrosRec comparer for the clicked column and re-sorts. The Data flag is set
    ''' only for column 0 and Numeric only for column 2, and columns 1, 3 and 4 compare with both
    ''' flags off. A column index above 4 leaves both flags as the previous click set them.
    ''' </summary>
    Private Sub LVOutrosRec_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVOutrosRec.ColumnClick
        Select Case e.Column
            Case 0
                CSOutrosRec.Data = True
                CSOutrosRec.Numeric = False
            Case 1
                CSOutrosRec.Data = False
                CSOutrosRec.Numeric = False
            Case 2
                CSOutrosRec.Data = False
                CSOutrosRec.Numeric = True
            Case 3
                CSOutrosRec.Data = False
                CSOutrosRec.Numeric = False
            Case 4
                CSOutrosRec.Data = False
                CSOutrosRec.Numeric = False
        End Select
        ' Clicking the column already sorted flips its direction, and a new column always starts
        ' ascending. For example, clicking column 2 twice gives ascending, then descending.
        If e.Column = CSOutrosRec.SortColumn Then
            CSOutrosRec.Order = If(CSOutrosRec.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSOutrosRec.SortColumn = e.Column
            CSOutrosRec.Order = SortOrder.Ascending
        End If
        LVOutrosRec.ListViewItemSorter = CSOutrosRec
        LVOutrosRec.Sort()
    End Sub

    ''' <summary>
    ''' Opens the selected row only when something is selected, so a double-click on empty space
    ''' does nothing.
    ''' </summary>
    Private Sub LVOutrosRec_DoubleClick(sender As Object, e As EventArgs) Handles LVOutrosRec.DoubleClick
        If LVOutrosRec.SelectedItems.Count <> 0 Then
            AbrirOutroRec()
        End If
    End Sub

    ''' <summary>
    ''' Include and delete on this list follow the reverse of LVOutrosEnc: off in "DRF" and "ENC",
    ''' and in any other status on only while EncAnulada is False.
    ''' </summary>
    Private Sub LVOutrosRec_GotFocus(sender As Object, e As EventArgs) Handles LVOutrosRec.GotFocus
        ControlFocusOutros = LVOutrosRec.[Name]
        If EstadoEncomenda.Tag = "DRF" Or EstadoEncomenda.Tag = "ENC" Then
            IncluirMenuItem.Enabled = False
            ExcluirMenuItem.Enabled = False
        Else
            If EncAnulada = False Then
                IncluirMenuItem.Enabled = True
                ExcluirMenuItem.Enabled = True
            Else
                IncluirMenuItem.Enabled = False
                ExcluirMenuItem.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same toggle and sort logic as LVOutrosRec_ColumnClick, but here only column 3 is compared
    ''' with the Data flag and no column uses Numeric.
    ''' </summary>
    Private Sub LVPedidos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVPedidos.ColumnClick
        Select Case e.Column
            Case 0
                CSPedidos.Data = False
                CSPedidos.Numeric = False
            Case 1
                CSPedidos.Data = False
                CSPedidos.Numeric = False
            Case 2
                CSPedidos.Data = False
                CSPedidos.Numeric = False
            Case 3
                CSPedidos.Data = True
                CSPedidos.Numeric = False
            Case 4
                CSPedidos.Data = False
                CSPedidos.Numeric = False
        End Select
        If e.Column = CSPedidos.SortColumn Then
            CSPedidos.Order = If(CSPedidos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSPedidos.SortColumn = e.Column
            CSPedidos.Order = SortOrder.Ascending
        End If
        LVPedidos.ListViewItemSorter = CSPedidos
        LVPedidos.Sort()
    End Sub

    Private Sub LVPedidos_DoubleClick(sender As Object, e As EventArgs) Handles LVPedidos.DoubleClick
        If LVPedidos.SelectedItems.Count <> 0 Then
            AbrirPedidoCompra()
        End If
    End Sub

    ''' <summary>
    ''' In "DRF" or "ENC", a form opened under one of the three "AbrirEncomendaPedCompra" tags has
    ''' the menu items turned off, while any other opening enables the IncluirPedido, AbrirPedido
    ''' and ExcluirPedido controls. In any other status only AbrirMenuItem is enabled.
    ''' </summary>
    Private Sub LVPedidos_GotFocus(sender As Object, e As EventArgs) Handles LVPedidos.GotFocus
        If EstadoEncomenda.Tag = "DRF" Or EstadoEncomenda.Tag = "ENC" Then
            If Me.Tag = "AbrirEncomendaPedCompra" Or Me.Tag = "AbrirEncomendaPedCompraArtigo" Or Me.Tag = "AbrirEncomendaPedCompraOutro" Then
                IncluirMenuItem.Enabled = False : AbrirMenuItem.Enabled = False : ExcluirMenuItem.Enabled = False
            Else
                IncluirPedido.Enabled = True : AbrirPedido.Enabled = True : ExcluirPedido.Enabled = True
            End If
        Else
            IncluirMenuItem.Enabled = False : AbrirMenuItem.Enabled = True : ExcluirMenuItem.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Returns focus to CodMoeda after the currency choice so the user lands on the code field.
    ''' </summary>
    Private Sub Moeda_Click(sender As Object, e As EventArgs) Handles Moeda.Click
        SeleccionarMoeda()
        CodMoeda.Focus()
    End Sub

    ''' <summary>
    ''' Jumps to the first record (Reg = 0). When Reg is already 0 it only beeps.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click
        Dim Resultado As MsgBoxResult
        Dim Correcto As Boolean = True
        If Reg <> 0 Then
            ' Aplicar being enabled means there are unsaved edits, so the user must choose before
            ' leaving this record.
            If Aplicar.Enabled = True Then
                ' vbOKCancel (1) plus vbAbortRetryIgnore (2) add up to 3, the Yes/No/Cancel button
                ' set, which is why the answer is tested against vbYes, vbNo and vbCancel.
                Resultado = MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion,
                                                          Funções.LoadString("F0020"))
                If Resultado = vbCancel Then
                    Correcto = False
                ElseIf Resultado = vbNo Then
                    Aplicar.Enabled = False
                    Correcto = True
                ElseIf Resultado = vbYes Then
                    Correcto = False
                    If Licenciamento.VerificarENCS(Principal.Utilizador, True) = True Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) = True Then
                            If GravarEncomenda() = True Then
                                Aplicar.Enabled = False
                                Correcto = True
                            End If
                        End If
                    End If
                End If
            End If
            ' Me.Tag selects which list owns the records: the main ListView,
            ' EstatisticasArtigo.LV1 or RegPedidoCmp.LVEnc. The item at Reg is selected and
            ' scrolled into view in that list, and its Tag becomes CodIntEncomenda before
            ' LerEncomenda loads the order.
            If Correcto = True Then
                Reg = 0
                Cursor = Cursors.WaitCursor
                If Me.Tag = "AbrirEncomenda" Then
                    With Principal.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntEncomenda = .Items(Reg).Tag
                        LerEncomenda()
                    End With
                    ' The counter is one-based. For example, Reg = 0 with TotalReg = 12 shows "1 /
                    ' 12".
                    Registo.Text = CStr((Reg + 1)) & " / " & CStr(TotalReg)
                End If
                If Me.Tag = "AbrirEncomendaEstatisticas" Then
                    With EstatisticasArtigo.LV1
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntEncomenda = .Items(Reg).Tag
                        LerEncomenda()
                    End With
                    Registo.Text = CStr((Reg + 1)) & " / " & CStr(TotalReg)
                End If
                If Me.Tag = "AbrirEncomendaPedCompra" Then
                    With RegPedidoCmp.LVEnc
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntEncomenda = .Items(Reg).Tag
                        LerEncomenda()
                    End With
                    Registo.Text = CStr((Reg + 1)) & " / " & CStr(TotalReg)
                End If
                Cursor = Cursors.Default
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Jumps to the last record (Reg = TotalReg - 1) with the same save prompt and reload steps as
    ''' MoveFirst_Click. When Reg is already the last index it only beeps.
    ''' </summary>
    Private Sub MoveLast_Click(sender As Object, e As EventArgs) Handles MoveLast.Click
        Dim Resultado As MsgBoxResult
        Dim Correcto As Boolean = True
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Resultado = MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion,
                                                          Funções.LoadString("F0020"))
                If Resultado = vbCancel Then
                    Correcto = False
                ElseIf Resultado = vbNo Then
                    Aplicar.Enabled = False
                    Correcto = True
                ElseIf Resultado = vbYes Then
                    Correcto = False
                    If Licenciamento.VerificarENCS(Principal.Utilizador, True) = True Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) = True Then
                            If GravarEncomenda() = True Then
                                Aplicar.Enabled = False
                                Correcto = True
                            End If
                        End If
                    End If
                End If
            End If
            If Correcto = True Then
                Reg = TotalReg - 1
                Cursor = Cursors.WaitCursor
                If Me.Tag = "AbrirEncomenda" Then
                    With Principal.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntEncomenda = .Items(Reg).Tag
                        LerEncomenda()
                    End With
                    Registo.Text = CStr((Reg + 1)) & " / " & CStr(TotalReg)
                End If
                If Me.Tag = "AbrirEncomendaEstatisticas" Then
                    With EstatisticasArtigo.LV1
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntEncomenda = .Items(Reg).Tag
                        LerEncomenda()
                    End With
                    Registo.Text = CStr((Reg + 1)) & " / " & CStr(TotalReg)
                End If
                If Me.Tag = "AbrirEncomendaPedCompra" Then
                    With RegPedidoCmp.LVEnc
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntEncomenda = .Items(Reg).Tag
                        LerEncomenda()
                    End With
                    Registo.Text = CStr((Reg + 1)) & " / " & CStr(TotalReg)
                End If
                Cursor = Cursors.Default
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Advances one record. The guard Reg &lt;&gt; TotalReg - 1 keeps Reg + 1 inside the list. For
    ''' example, with TotalReg = 5, Reg can go from 3 to 4 but not past 4.
    ''' </summary>
    Private Sub MoveNext_Click(sender As Object, e As EventArgs) Handles MoveNext.Click
        Dim Resultado As MsgBoxResult
        Dim Correcto As Boolean = True
        If Reg <> TotalReg - 1 Then
            If Aplicar.Enabled = True Then
                Resultado = MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion,
                                                          Funções.LoadString("F0020"))
                If Resultado = vbCancel Then
                    Correcto = False
                ElseIf Resultado = vbNo Then
                    Aplicar.Enabled = False
                    Correcto = True
                ElseIf Resultado = vbYes Then
                    Correcto = False
                    If Licenciamento.VerificarENCS(Principal.Utilizador, True) = True Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) = True Then
                            If GravarEncomenda() = True Then
                                Aplicar.Enabled = False
                                Correcto = True
                            End If
                        End If
                    End If
                End If
            End If
            If Correcto = True Then
                Reg += 1
                Cursor = Cursors.WaitCursor
                If Me.Tag = "AbrirEncomenda" Then
                    With Principal.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntEncomenda = .Items(Reg).Tag
                        LerEncomenda()
                    End With
                    Registo.Text = CStr((Reg + 1)) & " / " & CStr(TotalReg)
                End If
                If Me.Tag = "AbrirEncomendaEstatisticas" Then
                    With EstatisticasArtigo.LV1
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntEncomenda = .Items(Reg).Tag
                        LerEncomenda()
                    End With
                    Registo.Text = CStr((Reg + 1)) & " / " & CStr(TotalReg)
                End If
                If Me.Tag = "AbrirEncomendaPedCompra" Then
                    With RegPedidoCmp.LVEnc
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntEncomenda = .Items(Reg).Tag
                        LerEncomenda()
                    End With
                    Registo.Text = CStr((Reg + 1)) & " / " & CStr(TotalReg)
                End If
                Cursor = Cursors.Default
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Steps back one record. The guard Reg &lt;&gt; 0 keeps Reg - 1 from reaching -1. The save
    ''' prompt and the per-Tag reload work as in MoveFirst_Click.
    ''' </summary>
    Private Sub MovePrevious_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click
        Dim Resultado As MsgBoxResult
        Dim Correcto As Boolean = True
        If Reg <> 0 Then
            If Aplicar.Enabled = True Then
                Resultado = MsgBox(Funções.LoadString("F0091"), vbOKCancel + vbAbortRetryIgnore + vbQuestion,
                                                          Funções.LoadString("F0020"))
                If Resultado = vbCancel Then
                    Correcto = False
                ElseIf Resultado = vbNo Then
                    Aplicar.Enabled = False
                    Correcto = True
                ElseIf Resultado = vbYes Then
                    Correcto = False
                    If Licenciamento.VerificarENCS(Principal.Utilizador, True) = True Then
                        If Funções.VerificarAcesso(Principal.Utilizador, "ENC001", True) = True Then
                            If GravarEncomenda() = True Then
                                Aplicar.Enabled = False
                                Correcto = True
                            End If
                        End If
                    End If
                End If
            End If
            If Correcto = True Then
                Reg -= 1
                Cursor = Cursors.WaitCursor
                If Me.Tag = "AbrirEncomenda" Then
                    With Principal.ListView
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntEncomenda = .Items(Reg).Tag
                        LerEncomenda()
                    End With
                    Registo.Text = CStr((Reg + 1)) & " / " & CStr(TotalReg)
                End If
                If Me.Tag = "AbrirEncomendaEstatisticas" Then
                    With EstatisticasArtigo.LV1
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntEncomenda = .Items(Reg).Tag
                        LerEncomenda()
                    End With
                    Registo.Text = CStr((Reg + 1)) & " / " & CStr(TotalReg)
                End If
                If Me.Tag = "AbrirEncomendaPedCompra" Then
                    With RegPedidoCmp.LVEnc
                        .Items(Reg).Selected = True
                        .Items(Reg).Focused = True
                        .Items(Reg).EnsureVisible()
                        CodIntEncomenda = .Items(Reg).Tag
                        LerEncomenda()
                    End With
                    Registo.Text = CStr((Reg + 1)) & " / " & CStr(TotalReg)
                End If
                Cursor = Cursors.Default
            End If
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected note one place down by swapping its three-digit number with the next
    ''' note's number. Both the list rows and the NotasAdc objects are renumbered.
    ''' </summary>
    Private Sub NotaAdcBaixo_Click(sender As Object, e As EventArgs) Handles NotaAdcBaixo.Click, NotaAdcBaixoMenuItem.Click
        Dim NotaTemp As New NotaAdc
        With LVNotasAdc
            ' The selected row's text must parse as a number because it is the note's position,
            ' for example "002".
            If .SelectedItems.Count <> 0 AndAlso IsNumeric(.SelectedItems(0).Text) Then
                Dim LinNota As Integer = CInt(.SelectedItems(0).Text)
                ' Numbers run from 1 to the item count, so a number equal to Count is the last row
                ' and cannot move down. That case only beeps.
                If LinNota < .Items.Count Then
                    ' For example, with "002" selected the row "003" becomes "002" and the
                    ' selection becomes "003". The Sort call then lets the list's sorter reorder
                    ' the rows by their new numbers.
                    Dim ItemDestino As ListViewItem = .Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i) i.Text = (LinNota + 1).ToString("000"))
                    If ItemDestino IsNot Nothing Then
                        ItemDestino.Text = LinNota.ToString("000")
                    End If
                    .SelectedItems(0).Text = (LinNota + 1).ToString("000")
                    .Sort()
                    .SelectedItems(0).EnsureVisible()

                    ' Both notes are looked up before either number is changed. Renumbering the
                    ' first note to LinNota + 1 before looking up the second would make the second
                    ' lookup find that same note again.
                    NotaTemp = NotasAdc.FirstOrDefault(Function(i) i.NroNotaAdc = LinNota)
                    Dim NotaDestino As NotaAdc = NotasAdc.FirstOrDefault(Function(i) i.NroNotaAdc = LinNota + 1)
                    If NotaTemp IsNot Nothing Then
                        NotaTemp.NroNotaAdc = LinNota + 1
                    End If

                    NotaTemp = NotaDestino
                    If NotaTemp IsNot Nothing Then
                        NotaTemp.NroNotaAdc = LinNota
                    End If

                    ' Aplicar is enabled only when Alterar is True, and the navigation handlers
                    ' read Aplicar as the flag for unsaved edits.
                    If Alterar = True Then Aplicar.Enabled = True
                Else
                    Beep()
                End If
            Else
                ' Reached when nothing is selected or the selected text is not numeric. Either way
                ' focus still returns to the list below.
                MsgBox(Funções.LoadString("F4252"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Moves the selected note one place up by swapping its number with the previous note's number,
    ''' mirroring NotaAdcBaixo_Click.
    ''' </summary>
    Private Sub NotaAdcCima_Click(sender As Object, e As EventArgs) Handles NotaAdcCima.Click, NotaAdcCimaMenuItem.Click
        Dim NotaTemp As New NotaAdc
        With LVNotasAdc
            If .SelectedItems.Count <> 0 AndAlso IsNumeric(.SelectedItems(0).Text) Then
                Dim LinNota As Integer = CInt(.SelectedItems(0).Text)
                ' LinNota - 1 > 0 means LinNota is at least 2, so note "001" cannot move up and
                ' only beeps.
                If LinNota - 1 > 0 Then
                    Dim ItemDestino As ListViewItem = .Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i) i.Text = (LinNota - 1).ToString("000"))
                    If ItemDestino IsNot Nothing Then
                        ItemDestino.Text = LinNota.ToString("000")
                    End If
                    .SelectedItems(0).Text = (LinNota - 1).ToString("000")
                    .Sort()
                    .SelectedItems(0).EnsureVisible()

                    ' As in NotaAdcBaixo_Click, both objects are found before any number changes
                    ' so the swap does not touch the same note twice. For example, notes 3 and 2
                    ' become 2 and 3.
                    NotaTemp = NotasAdc.FirstOrDefault(Function(i) i.NroNotaAdc = LinNota)
                    Dim NotaDestino As NotaAdc = NotasAdc.FirstOrDefault(Function(i) i.NroNotaAdc = LinNota - 1)
                    If NotaTemp IsNot Nothing Then
                        NotaTemp.NroNotaAdc = LinNota - 1
                    End If

                    NotaTemp = NotaDestino
                    If NotaTemp IsNot Nothing Then
                        NotaTemp.NroNotaAdc = LinNota
                    End If

                    If Alterar = True Then Aplicar.Enabled = True
                Else
                    Beep()
                End If
            Else
                MsgBox(Funções.LoadString("F4252"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' The current icon holds the panel state. An image identical by reference to ImgExpand means
    ''' the details panel is collapsed, so this click expands it.
    ''' </summary>
    Private Sub NotaAdcVer_Click(sender As Object, e As EventArgs) Handles NotaAdcVer.Click, VerNotaAdcMenuItem.Click
        If NotaAdcVer.Image Is ImgExpand Then
            NotaAdcVer.Image = ImgCollapse
            ' Expanding shows Panel2, switches the menu and tooltip text to the "F4257" string and
            ' puts focus in DscNotaAdc. Collapsing reverses each of these steps and returns focus
            ' to LVNotasAdc.
            SCNotasAdc.Panel2Collapsed = False
            VerNotaAdcMenuItem.Text = Funções.LoadString("F4257")
            ToolTip.SetToolTip(NotaAdcVer, Funções.LoadString("F4257"))
            DscNotaAdc.Focus()
        Else
            NotaAdcVer.Image = ImgExpand
            SCNotasAdc.Panel2Collapsed = True
            VerNotaAdcMenuItem.Text = Funções.LoadString("F4256")
            ToolTip.SetToolTip(NotaAdcVer, Funções.LoadString("F4256"))
            LVNotasAdc.[Select]()
            LVNotasAdc.Focus()
        End If
        ' RedimListView runs after either branch, once the split container has its new panel
        ' layout.
        Funções.RedimListView(LVNotasAdc)
    End Sub
End Class
