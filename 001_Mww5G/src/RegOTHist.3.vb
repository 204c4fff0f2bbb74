' Handles the user interface events of the RegOTHist form: closing it, sorting its many list views
' by column, showing details for the selected row, stepping through history records, drawing
' borders and tracking focus. Each list view has its own sorter object, such as CSPDocumentos or
' CSRMaoObra. Before a sort, the handler sets that sorter's SortColumn, Order and two flags, Data
' and Numeric, then attaches it as the list's ListViewItemSorter. Record navigation keeps the
' shared index Reg between 0 and TotalReg - 1 and selects the matching row in HistOT.ListView. It
' copies that row's second column into CodOT.Tag and only then calls CarregarOT. Focus handlers
' store the Name of the last focused control in the Tag of the matching toolbar.
Imports ClassLibrary1
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.Win32
Imports GalteTra
Imports System.Data.SqlClient
Partial Public Class RegOTHist
    Inherits System.Windows.Forms.Form

    'Button -> #Fechar
    Private Sub Fechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fechar.Click
        ' The form closes only through DialogResult; when it was opened with ShowDialog, setting
        ' this hides the form and returns OK to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    'ListView -> #Sort by Column
    Private Sub LVPDocumentos_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPDocumentos.ColumnClick
        ' Every column of this list sorts with both flags off, so the sorter gets the same
        ' settings whatever column is clicked.
        CSPDocumentos.Data = False
        CSPDocumentos.Numeric = False
        ' Clicking the current sort column flips its order, while clicking another column switches
        ' to it and starts ascending. Example: clicks on column 2, then 2, then 1 give column 2
        ' ascending, column 2 descending, then column 1 ascending.
        If e.Column = CSPDocumentos.SortColumn Then
            If CSPDocumentos.Order = SortOrder.Ascending Then CSPDocumentos.Order = SortOrder.Descending Else CSPDocumentos.Order = SortOrder.Ascending
        Else
            CSPDocumentos.SortColumn = e.Column
            CSPDocumentos.Order = SortOrder.Ascending
        End If
        ' The sorter is attached before Sort so the list compares rows with the settings just
        ' chosen.
        LVPDocumentos.ListViewItemSorter = CSPDocumentos
        LVPDocumentos.Sort()
    End Sub
    Private Sub LVPedidos_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPedidos.ColumnClick
        ' Column 0 sorts with Numeric on, column 4 with Data on, and every other column with both
        ' off. In each single-line branch, both assignments after Then belong to that branch.
        If e.Column = 0 Then CSPedidos.Data = False : CSPedidos.Numeric = True _
        Else If e.Column = 4 Then CSPedidos.Data = True : CSPedidos.Numeric = False _
        Else CSPedidos.Data = False : CSPedidos.Numeric = False
        If e.Column = CSPedidos.SortColumn Then
            If CSPedidos.Order = SortOrder.Ascending Then CSPedidos.Order = SortOrder.Descending Else CSPedidos.Order = SortOrder.Ascending
        Else
            CSPedidos.SortColumn = e.Column
            CSPedidos.Order = SortOrder.Ascending
        End If
        LVPedidos.ListViewItemSorter = CSPedidos
        LVPedidos.Sort()
    End Sub
    Private Sub LVPedidos_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPedidos.SelectedIndexChanged
        ' The box is cleared first so it stays empty when nothing is selected or when the selected
        ' order has no entry in ListaPTObs.
        ObsPedidos.Text = ""
        If LVPedidos.SelectedItems.Count <> 0 Then
            ' The match uses only the first selected row's text; if several ListaPTObs entries
            ' share that NroPedido, the first one found is shown.
            Dim X = (From a In ListaPTObs Where a.NroPedido = LVPedidos.SelectedItems(0).Text).FirstOrDefault
            If X IsNot Nothing Then ObsPedidos.Text = X.enc
        End If
    End Sub
    Private Sub LVPFerramentas_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPFerramentas.ColumnClick
        ' Data is always off here and the Select sets only Numeric, so a click on a column past 2
        ' keeps whatever Numeric value the previous click left.
        CSPFerramentas.Data = False
        Select Case e.Column
            Case 0 : CSPFerramentas.Numeric = False
            Case 1 : CSPFerramentas.Numeric = False
            Case 2 : CSPFerramentas.Numeric = True
        End Select
        If e.Column = CSPFerramentas.SortColumn Then
            If CSPFerramentas.Order = SortOrder.Ascending Then CSPFerramentas.Order = SortOrder.Descending Else CSPFerramentas.Order = SortOrder.Ascending
        Else
            CSPFerramentas.SortColumn = e.Column
            CSPFerramentas.Order = SortOrder.Ascending
        End If
        LVPFerramentas.ListViewItemSorter = CSPFerramentas
        LVPFerramentas.Sort()
    End Sub
    Private Sub LVPMaoObra_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPMaoObra.ColumnClick
        ' Columns 2 and 3 sort numerically and 0, 1 and 4 as text; any other column index leaves
        ' Numeric unchanged.
        CSPMaoObra.Data = False
        Select Case e.Column
            Case 0 : CSPMaoObra.Numeric = False
            Case 1 : CSPMaoObra.Numeric = False
            Case 2 : CSPMaoObra.Numeric = True
            Case 3 : CSPMaoObra.Numeric = True
            Case 4 : CSPMaoObra.Numeric = False
        End Select
        If e.Column = CSPMaoObra.SortColumn Then
            If CSPMaoObra.Order = SortOrder.Ascending Then CSPMaoObra.Order = SortOrder.Descending Else CSPMaoObra.Order = SortOrder.Ascending
        Else
            CSPMaoObra.SortColumn = e.Column
            CSPMaoObra.Order = SortOrder.Ascending
        End If
        LVPMaoObra.ListViewItemSorter = CSPMaoObra
        LVPMaoObra.Sort()
    End Sub
    Private Sub LVPMateriais_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPMateriais.ColumnClick
        ' Only columns 3 and 5 get Numeric on; a column index outside 0 to 6 keeps the previous
        ' Numeric value.
        CSPMateriais.Data = False
        Select Case e.Column
            Case 0 : CSPMateriais.Numeric = False
            Case 1 : CSPMateriais.Numeric = False
            Case 2 : CSPMateriais.Numeric = False
            Case 3 : CSPMateriais.Numeric = True
            Case 4 : CSPMateriais.Numeric = False
            Case 5 : CSPMateriais.Numeric = True
            Case 6 : CSPMateriais.Numeric = False
        End Select
        If e.Column = CSPMateriais.SortColumn Then
            If CSPMateriais.Order = SortOrder.Ascending Then CSPMateriais.Order = SortOrder.Descending Else CSPMateriais.Order = SortOrder.Ascending
        Else
            CSPMateriais.SortColumn = e.Column
            CSPMateriais.Order = SortOrder.Ascending
        End If
        LVPMateriais.ListViewItemSorter = CSPMateriais
        LVPMateriais.Sort()
    End Sub
    Private Sub LVPontosLeitura_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPontosLeitura.ColumnClick
        ' Both flags are set per column here: Data only for column 4, and Numeric for 2, 3 and 5.
        ' Columns 0, 1 and 6 use neither, and columns past 6 keep the flags from the previous
        ' click.
        Select Case e.Column
            Case 0 : CSPontosLeitura.Data = False : CSPontosLeitura.Numeric = False
            Case 1 : CSPontosLeitura.Data = False : CSPontosLeitura.Numeric = False
            Case 2 : CSPontosLeitura.Data = False : CSPontosLeitura.Numeric = True
            Case 3 : CSPontosLeitura.Data = False : CSPontosLeitura.Numeric = True
            Case 4 : CSPontosLeitura.Data = True : CSPontosLeitura.Numeric = False
            Case 5 : CSPontosLeitura.Data = False : CSPontosLeitura.Numeric = True
            Case 6 : CSPontosLeitura.Data = False : CSPontosLeitura.Numeric = False
        End Select
        If e.Column = CSPontosLeitura.SortColumn Then
            If CSPontosLeitura.Order = SortOrder.Ascending Then CSPontosLeitura.Order = SortOrder.Descending Else CSPontosLeitura.Order = SortOrder.Ascending
        Else
            CSPontosLeitura.SortColumn = e.Column
            CSPontosLeitura.Order = SortOrder.Ascending
        End If
        LVPontosLeitura.ListViewItemSorter = CSPontosLeitura
        LVPontosLeitura.Sort()
    End Sub
    Private Sub LVPontosLeitura_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPontosLeitura.SelectedIndexChanged
        ' CalcularPrevLeituras runs on every selection change, including the event raised when the
        ' selection is cleared, so it sees whatever LVPontosLeitura holds at that moment.
        CalcularPrevLeituras()
    End Sub
    Private Sub LVPOutros_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPOutros.ColumnClick
        ' Data is off for every column and only column 3 is numeric; other indexes keep the
        ' previous Numeric value.
        CSPOutros.Data = False
        Select Case e.Column
            Case 0 : CSPOutros.Numeric = False
            Case 1 : CSPOutros.Numeric = False
            Case 2 : CSPOutros.Numeric = False
            Case 3 : CSPOutros.Numeric = True
            Case 4 : CSPOutros.Numeric = False
        End Select
        If e.Column = CSPOutros.SortColumn Then
            If CSPOutros.Order = SortOrder.Ascending Then CSPOutros.Order = SortOrder.Descending Else CSPOutros.Order = SortOrder.Ascending
        Else
            CSPOutros.SortColumn = e.Column
            CSPOutros.Order = SortOrder.Ascending
        End If
        LVPOutros.ListViewItemSorter = CSPOutros
        LVPOutros.Sort()
    End Sub
    Private Sub LVPreparacoes_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVPreparacoes.ColumnClick
        ' Like LVPDocumentos, every column here sorts with both flags off.
        CSPreparacoes.Data = False
        CSPreparacoes.Numeric = False
        If e.Column = CSPreparacoes.SortColumn Then
            If CSPreparacoes.Order = SortOrder.Ascending Then CSPreparacoes.Order = SortOrder.Descending Else CSPreparacoes.Order = SortOrder.Ascending
        Else
            CSPreparacoes.SortColumn = e.Column
            CSPreparacoes.Order = SortOrder.Ascending
        End If
        LVPreparacoes.ListViewItemSorter = CSPreparacoes
        LVPreparacoes.Sort()
    End Sub
    Private Sub LVPreparacoes_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles LVPreparacoes.ItemCheck
        ' Restoring the current value cancels every check or uncheck, so the check boxes show only
        ' state set by code and cannot be changed by the user.
        e.NewValue = e.CurrentValue
    End Sub
    Private Sub LVPreparacoes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPreparacoes.SelectedIndexChanged
        ' SelectedIndexChanged also fires when the selection is removed; that case goes to the
        ' Else branch, which empties and locks both text boxes.
        If LVPreparacoes.SelectedItems.Count <> 0 Then
            ' With non-empty row text, each label gets the LoadString result, the text in
            ' parentheses and a trailing colon. With empty text, each label shows the bare
            ' LoadString result with no colon.
            If Not String.IsNullOrEmpty(LVPreparacoes.SelectedItems(0).Text) Then
                LBTrfPreparacoes.Text = LoadString("F0284") + " (" + LVPreparacoes.SelectedItems(0).Text + "):"
                LBObsPreparacoes.Text = LoadString("F0134") + " (" + LVPreparacoes.SelectedItems(0).Text + "):"
            Else
                LBTrfPreparacoes.Text = LoadString("F0284")
                LBObsPreparacoes.Text = LoadString("F0134")
            End If
            ' The row is matched to TrfPrep by comparing its Tag with CodIntPrep, and only the
            ' first match is used. If none matches, the labels change but both text boxes keep
            ' their previous content.
            Dim A = (From X In TrfPrep Where X.CodIntPrep = LVPreparacoes.SelectedItems(0).Tag).FirstOrDefault
            If A IsNot Nothing Then
                ' Idioma picks one language field by index: 0 reads TxtPlnManEN, 1 ES, 2 reads
                ' TxtPlnManPT directly, 3 RO, and so on up to 12 TH. An empty field, or any Idioma
                ' outside 0 to 12, falls back to TxtPlnManPT. Every chosen text has each ChrW(31)
                ' character removed before display. Example: Idioma 4 with an empty TxtPlnManFR
                ' shows TxtPlnManPT.
                If Idioma = 0 Then
                    If A.TxtPlnManEN <> "" Then TrfPreparacoes.Text = A.TxtPlnManEN.Replace(ChrW(31), "") Else TrfPreparacoes.Text = A.TxtPlnManPT.Replace(ChrW(31), "")
                ElseIf Idioma = 1 Then
                    If A.TxtPlnManES <> "" Then TrfPreparacoes.Text = A.TxtPlnManES.Replace(ChrW(31), "") Else TrfPreparacoes.Text = A.TxtPlnManPT.Replace(ChrW(31), "")
                ElseIf Idioma = 2 Then
                    TrfPreparacoes.Text = A.TxtPlnManPT.Replace(ChrW(31), "")
                ElseIf Idioma = 3 Then
                    If A.TxtPlnManRO <> "" Then TrfPreparacoes.Text = A.TxtPlnManRO.Replace(ChrW(31), "") Else TrfPreparacoes.Text = A.TxtPlnManPT.Replace(ChrW(31), "")
                ElseIf Idioma = 4 Then
                    If A.TxtPlnManFR <> "" Then TrfPreparacoes.Text = A.TxtPlnManFR.Replace(ChrW(31), "") Else TrfPreparacoes.Text = A.TxtPlnManPT.Replace(ChrW(31), "")
                ElseIf Idioma = 5 Then
                    If A.TxtPlnManBR <> "" Then TrfPreparacoes.Text = A.TxtPlnManBR.Replace(ChrW(31), "") Else TrfPreparacoes.Text = A.TxtPlnManPT.Replace(ChrW(31), "")
                ElseIf Idioma = 6 Then
                    If A.TxtPlnManRU <> "" Then TrfPreparacoes.Text = A.TxtPlnManRU.Replace(ChrW(31), "") Else TrfPreparacoes.Text = A.TxtPlnManPT.Replace(ChrW(31), "")
                ElseIf Idioma = 7 Then
                    If A.TxtPlnManVN <> "" Then TrfPreparacoes.Text = A.TxtPlnManVN.Replace(ChrW(31), "") Else TrfPreparacoes.Text = A.TxtPlnManPT.Replace(ChrW(31), "")
                ElseIf Idioma = 8 Then
                    If A.TxtPlnManIT <> "" Then TrfPreparacoes.Text = A.TxtPlnManIT.Replace(ChrW(31), "") Else TrfPreparacoes.Text = A.TxtPlnManPT.Replace(ChrW(31), "")
                ElseIf Idioma = 9 Then
                    If A.TxtPlnManCZ <> "" Then TrfPreparacoes.Text = A.TxtPlnManCZ.Replace(ChrW(31), "") Else TrfPreparacoes.Text = A.TxtPlnManPT.Replace(ChrW(31), "")
                ElseIf Idioma = 10 Then
                    If A.TxtPlnManPL <> "" Then TrfPreparacoes.Text = A.TxtPlnManPL.Replace(ChrW(31), "") Else TrfPreparacoes.Text = A.TxtPlnManPT.Replace(ChrW(31), "")
                ElseIf Idioma = 11 Then
                    If A.TxtPlnManNO <> "" Then TrfPreparacoes.Text = A.TxtPlnManNO.Replace(ChrW(31), "") Else TrfPreparacoes.Text = A.TxtPlnManPT.Replace(ChrW(31), "")
                ElseIf Idioma = 12 Then
                    If A.TxtPlnManTH <> "" Then TrfPreparacoes.Text = A.TxtPlnManTH.Replace(ChrW(31), "") Else TrfPreparacoes.Text = A.TxtPlnManPT.Replace(ChrW(31), "")
                Else
                    TrfPreparacoes.Text = A.TxtPlnManPT.Replace(ChrW(31), "")
                End If
                ' The observation text is shown as stored, with no language choice and no
                ' character stripping.
                ObsPreparacoes.Text = A.ObsPlnMan
                Exit Sub
            End If
        Else
            ' With no selection, the labels drop the parenthesised row text and show the
            ' LoadString result followed by a colon.
            LBTrfPreparacoes.Text = LoadString("F0284") + ":"
            LBObsPreparacoes.Text = LoadString("F0134") + ":"
            TrfPreparacoes.Text = ""
            ' The boxes are made read-only only in this branch; the selected-row branch never
            ' changes ReadOnly.
            TrfPreparacoes.ReadOnly = True
            ObsPreparacoes.Text = ""
            ObsPreparacoes.ReadOnly = True
        End If
    End Sub
    Private Sub LVRDocumentos_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVRDocumentos.ColumnClick
        ' Both flags are off for every column of this list.
        CSRDocumentos.Data = False
        CSRDocumentos.Numeric = False
        If e.Column = CSRDocumentos.SortColumn Then
            If CSRDocumentos.Order = SortOrder.Ascending Then CSRDocumentos.Order = SortOrder.Descending Else CSRDocumentos.Order = SortOrder.Ascending
        Else
            CSRDocumentos.SortColumn = e.Column
            CSRDocumentos.Order = SortOrder.Ascending
        End If
        LVRDocumentos.ListViewItemSorter = CSRDocumentos
        LVRDocumentos.Sort()
    End Sub
    Private Sub LVRFerramentas_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVRFerramentas.ColumnClick
        ' Only column 0 sorts with Data on; columns 1 and 2 compare with both flags off.
        Select Case e.Column
            Case 0 : CSRFerramentas.Data = True : CSRFerramentas.Numeric = False
            Case 1 : CSRFerramentas.Data = False : CSRFerramentas.Numeric = False
            Case 2 : CSRFerramentas.Data = False : CSRFerramentas.Numeric = False
        End Select
        If e.Column = CSRFerramentas.SortColumn Then
            If CSRFerramentas.Order = SortOrder.Ascending Then CSRFerramentas.Order = SortOrder.Descending Else CSRFerramentas.Order = SortOrder.Ascending
        Else
            CSRFerramentas.SortColumn = e.Column
            CSRFerramentas.Order = SortOrder.Ascending
        End If
        LVRFerramentas.ListViewItemSorter = CSRFerramentas
        LVRFerramentas.Sort()
    End Sub
    Private Sub LVRMaoObra_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVRMaoObra.ColumnClick
        ' Column 2 sorts with Data, columns 3 to 5 as numbers, and columns 0, 1 and 6 with both
        ' flags off.
        Select Case e.Column
            Case 0 : CSRMaoObra.Data = False : CSRMaoObra.Numeric = False
            Case 1 : CSRMaoObra.Data = False : CSRMaoObra.Numeric = False
            Case 2 : CSRMaoObra.Data = True : CSRMaoObra.Numeric = False
            Case 3 : CSRMaoObra.Data = False : CSRMaoObra.Numeric = True
            Case 4 : CSRMaoObra.Data = False : CSRMaoObra.Numeric = True
            Case 5 : CSRMaoObra.Data = False : CSRMaoObra.Numeric = True
            Case 6 : CSRMaoObra.Data = False : CSRMaoObra.Numeric = False
        End Select
        If e.Column = CSRMaoObra.SortColumn Then
            If CSRMaoObra.Order = SortOrder.Ascending Then CSRMaoObra.Order = SortOrder.Descending Else CSRMaoObra.Order = SortOrder.Ascending
        Else
            CSRMaoObra.SortColumn = e.Column
            CSRMaoObra.Order = SortOrder.Ascending
        End If
        LVRMaoObra.ListViewItemSorter = CSRMaoObra
        LVRMaoObra.Sort()
    End Sub
    Private Sub LVRMateriais_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVRMateriais.ColumnClick
        ' Column 4 uses Data and columns 5 and 6 use Numeric; columns 0 to 3 and 7 use neither.
        Select Case e.Column
            Case 0 : CSRMateriais.Data = False : CSRMateriais.Numeric = False
            Case 1 : CSRMateriais.Data = False : CSRMateriais.Numeric = False
            Case 2 : CSRMateriais.Data = False : CSRMateriais.Numeric = False
            Case 3 : CSRMateriais.Data = False : CSRMateriais.Numeric = False
            Case 4 : CSRMateriais.Data = True : CSRMateriais.Numeric = False
            Case 5 : CSRMateriais.Data = False : CSRMateriais.Numeric = True
            Case 6 : CSRMateriais.Data = False : CSRMateriais.Numeric = True
            Case 7 : CSRMateriais.Data = False : CSRMateriais.Numeric = False
        End Select
        If e.Column = CSRMateriais.SortColumn Then
            If CSRMateriais.Order = SortOrder.Ascending Then CSRMateriais.Order = SortOrder.Descending Else CSRMateriais.Order = SortOrder.Ascending
        Else
            CSRMateriais.SortColumn = e.Column
            CSRMateriais.Order = SortOrder.Ascending
        End If
        LVRMateriais.ListViewItemSorter = CSRMateriais
        LVRMateriais.Sort()
    End Sub
    Private Sub LVROutros_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVROutros.ColumnClick
        ' Columns 0 and 3 are numeric and column 2 uses Data; columns 1 and 4 use neither flag.
        Select Case e.Column
            Case 0 : CSROutros.Data = False : CSROutros.Numeric = True
            Case 1 : CSROutros.Data = False : CSROutros.Numeric = False
            Case 2 : CSROutros.Data = True : CSROutros.Numeric = False
            Case 3 : CSROutros.Data = False : CSROutros.Numeric = True
            Case 4 : CSROutros.Data = False : CSROutros.Numeric = False
        End Select
        If e.Column = CSROutros.SortColumn Then
            If CSROutros.Order = SortOrder.Ascending Then CSROutros.Order = SortOrder.Descending Else CSROutros.Order = SortOrder.Ascending
        Else
            CSROutros.SortColumn = e.Column
            CSROutros.Order = SortOrder.Ascending
        End If
        LVROutros.ListViewItemSorter = CSROutros
        LVROutros.Sort()
    End Sub

    'Button -> #Navegar no Histórico
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        ' Reg is the zero-based index of the shown record among the TotalReg rows of
        ' HistOT.ListView; if the first record is already shown, the button only beeps.
        If Reg <> 0 Then
            Reg = 0
            Me.Cursor = Cursors.WaitCursor
            ' Selecting, focusing and scrolling to the row keeps HistOT.ListView in step with the
            ' record shown on this form.
            With HistOT.ListView
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
                ' The row's second column holds the code copied into CodOT.Tag. It has to be set
                ' before CarregarOT runs, which loads the record for the new position.
                CodOT.Tag = .Items(Reg).SubItems(1).Text
                CarregarOT()
            End With
            ' The counter is one-based: Reg 0 with TotalReg 8 shows "1 / 8".
            Registo.Text = CStr(Reg + 1) + " / " + CStr(TotalReg)
            Me.Cursor = Cursors.Default
        Else
            Beep()
        End If
    End Sub
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        ' Reg equal to TotalReg - 1 means the last record is already shown, so the button beeps
        ' instead of reloading.
        If Reg <> TotalReg - 1 Then
            Reg = TotalReg - 1
            Me.Cursor = Cursors.WaitCursor
            With HistOT.ListView
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
                CodOT.Tag = .Items(Reg).SubItems(1).Text
                CarregarOT()
            End With
            Registo.Text = CStr(Reg + 1) + " / " + CStr(TotalReg)
            Me.Cursor = Cursors.Default
        Else
            Beep()
        End If
    End Sub
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        ' Example: with TotalReg 5, Reg 3 moves to 4 and shows "5 / 5"; another click at Reg 4
        ' only beeps.
        If Reg <> TotalReg - 1 Then
            Reg = Reg + 1
            Me.Cursor = Cursors.WaitCursor
            With HistOT.ListView
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
                CodOT.Tag = .Items(Reg).SubItems(1).Text
                CarregarOT()
            End With
            Registo.Text = CStr(Reg + 1) + " / " + CStr(TotalReg)
            Me.Cursor = Cursors.Default
        Else
            Beep()
        End If
    End Sub
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        ' The check stops at index 0, so this button never moves Reg below zero.
        If Reg <> 0 Then
            Reg = Reg - 1
            Me.Cursor = Cursors.WaitCursor
            With HistOT.ListView
                .Items(Reg).Selected = True
                .Items(Reg).Focused = True
                .Items(Reg).EnsureVisible()
                CodOT.Tag = .Items(Reg).SubItems(1).Text
                CarregarOT()
            End With
            Registo.Text = CStr(Reg + 1) + " / " + CStr(TotalReg)
            Me.Cursor = Cursors.Default
        Else
            Beep()
        End If
    End Sub

    'Control -> #Paint
    Private Sub NroPedido_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles NroPedido.Paint, DscPedido.Paint, DataAlarme1.Paint, VlrAlarme1.Paint, DataAlarme2.Paint, VlrAlarme2.Paint, CTotalPct.Paint, CTotalPrevisto.Paint, CTotalRealizado.Paint, CTotalDiferença.Paint, CPctMaoObra.Paint, CPctMateriais.Paint, CPctOutros.Paint, CRMaoObra.Paint, CDMaoObra.Paint, CPMaoObra.Paint, CRMateriais.Paint, CDMateriais.Paint, CPMateriais.Paint, CROutros.Paint, CDOutros.Paint, CPOutros.Paint, CustoRMaoObra.Paint, CustoPMaoObra.Paint, CustoRMateriais.Paint, CustoPMateriais.Paint, CustoROutros.Paint, CustoPOutros.Paint, MobHHP.Paint, MobHHR.Paint
        ' The rectangle is one pixel smaller than the control because DrawRectangle with a
        ' one-pixel pen covers width plus one pixels. For a 100 by 20 control, the border runs
        ' from 0,0 to 99,19 and stays visible. Width and Height are read late-bound from sender,
        ' which is typed Object, so one handler serves every listed control.
        Dim border As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, border)
    End Sub

    'GotFocus
    Private Sub ObsPedidos_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ObsPedidos.GotFocus
        ' Storing the focused control's Name in the toolbar Tag records which control of the tab
        ' was used last. ObsPedidos and LVPedidos share TBPedidos.Tag, so the later focus
        ' overwrites the earlier one.
        TBPedidos.Tag = ObsPedidos.Name
    End Sub
    Private Sub ObsPreparacoes_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ObsPreparacoes.GotFocus
        TBPreparacoes.Tag = ObsPreparacoes.Name
    End Sub
    Private Sub LVPDocumentos_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPDocumentos.GotFocus
        ' The P and R document lists both write TBDocumentos.Tag, so it names whichever list last
        ' had focus. The same pairing holds below for the Ferramentas, MaoObra, Materiais and
        ' Outros toolbars.
        TBDocumentos.Tag = LVPDocumentos.Name
    End Sub
    Private Sub LVPedidos_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPedidos.GotFocus
        TBPedidos.Tag = LVPedidos.Name
    End Sub
    Private Sub LVPFerramentas_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPFerramentas.GotFocus
        TBFerramentas.Tag = LVPFerramentas.Name
    End Sub
    Private Sub LVPMaoObra_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPMaoObra.GotFocus
        TBMaoObra.Tag = LVPMaoObra.Name
    End Sub
    Private Sub LVPMateriais_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPMateriais.GotFocus
        TBMateriais.Tag = LVPMateriais.Name
    End Sub
    Private Sub LVPOutros_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPOutros.GotFocus
        TBOutros.Tag = LVPOutros.Name
    End Sub
    Private Sub LVPreparacoes_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVPreparacoes.GotFocus
        ' TBPreparacoes.Tag is shared with ObsPreparacoes in the same way, so it holds the Name of
        ' whichever of the two last got focus.
        TBPreparacoes.Tag = LVPreparacoes.Name
    End Sub
    Private Sub LVRDocumentos_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVRDocumentos.GotFocus
        TBDocumentos.Tag = LVRDocumentos.Name
    End Sub
    Private Sub LVRFerramentas_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVRFerramentas.GotFocus
        TBFerramentas.Tag = LVRFerramentas.Name
    End Sub
    Private Sub LVRMaoObra_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVRMaoObra.GotFocus
        TBMaoObra.Tag = LVRMaoObra.Name
    End Sub
    Private Sub LVRMateriais_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVRMateriais.GotFocus
        TBMateriais.Tag = LVRMateriais.Name
    End Sub
    Private Sub LVROutros_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVROutros.GotFocus
        TBOutros.Tag = LVROutros.Name
    End Sub

End Class
