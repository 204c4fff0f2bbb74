' Handles the check boxes, selection, sorting and double-click events of the lists on this
' work-order form. The preparations list follows a fixed order: items in group "1" must all be
' done before group "2" or "3" items can change, and group "1" locks once any later item is
' checked. Each item's ImageIndex holds its progress state, and each change is written into the
' matching record from TrfPrep before VerificarResPrep runs. The other lists share one pattern: a
' column click sorts through their own sorter object, a double-click opens the selected row, and
' focus records the list's name in its toolbar's Tag.
Imports System.Windows.Forms.ListView
Imports ObsaRen

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Vetoes a check change before it happens by setting NewValue back to CurrentValue. It only
    ''' acts when the list has focus. In edit mode (Alterar) it refuses any change made with the
    ''' cursor more than 20 pixels right of the list's left edge, and any change while EstadoOT.Tag
    ''' is not "EM". Outside edit mode the group order rules below still apply.
    ''' </summary>
    Private Sub LVPreparacoes_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles LVPreparacoes.ItemCheck
        ' The cursor's X position is taken relative to the list view. It is read even when the
        ' change comes from the keyboard.
        Dim P As Integer = DirectCast(sender, ListView).PointToClient(Cursor.Position).X
        If LVPreparacoes.Focused Then
            If Alterar And P > 20 Then
                e.NewValue = e.CurrentValue
            ElseIf Alterar And EstadoOT.Tag <> "EM" Then
                e.NewValue = e.CurrentValue
            Else
                Dim LI As ListViewItem = LVPreparacoes.Items(e.Index)
                ' A group "1" item is frozen once any group "2" or "3" item is checked, so the
                ' first stage can't be undone after later stages begin.
                If LI.Group.Name = "1" And LVPreparacoes.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) (X.Group.Name = "2" Or X.Group.Name = "3") And X.Checked) IsNot Nothing Then
                    e.NewValue = e.CurrentValue
                ElseIf LI.Group.Name = "2" And LVPreparacoes.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Group.Name = "1" And Not X.Checked) IsNot Nothing Then
                    e.NewValue = e.CurrentValue
                ElseIf LI.Group.Name = "3" And LVPreparacoes.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Group.Name = "1" And Not X.Checked) IsNot Nothing Then
                    e.NewValue = e.CurrentValue
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only in edit mode and only for user actions on the focused list. The item's ImageIndex,
    ''' not the raw check value, decides the next state. It sets Checked itself to match that state,
    ''' updates the status text in column 4, and stamps the matching TrfPrep record with the user
    ''' and the time.
    ''' </summary>
    Private Sub LVPreparacoes_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles LVPreparacoes.ItemChecked
        If Alterar And LVPreparacoes.Focused Then
            ' Any accepted change enables the Aplicar button so the edit can be applied.
            Aplicar.Enabled = True
            With e.Item
                .Selected = True
                .Focused = True
                ' Finds the preparation record whose CodIntPrep matches the item's Tag. The fields
                ' below are written through this reference.
                Dim TP = TrfPrep.FirstOrDefault(Function(N) N.CodIntPrep = e.Item.Tag)
                If e.Item.Group.Name = "1" Then
                    ' Group "1" toggles between two states: ImageIndex 0 or -1 (never set) becomes
                    ' 1, and 1 goes back to 0.
                    If e.Item.ImageIndex = 0 Or e.Item.ImageIndex = -1 Then
                        e.Item.Checked = True
                        e.Item.ImageIndex = 1
                        e.Item.SubItems(4).Text = Funções.LoadString("F2539") & " - " & Funções.LoadString("F0075")
                        ' The user code "CYBEREN" is stored as an empty RealizadoPor, but the time
                        ' is still recorded.
                        TP.RealizadoPor = If(Principal.Utilizador.CodFuncionario = "CYBEREN", "", Principal.Utilizador.CodFuncionario)
                        TP.RealizadoEm = Now
                    Else
                        e.Item.Checked = False
                        e.Item.ImageIndex = 0
                        e.Item.SubItems(4).Text = Funções.LoadString("F2349")
                        ' Undoing a step clears both who did it and when, so the record returns to
                        ' its not-done state.
                        TP.RealizadoPor = ""
                        TP.RealizadoEm = Nothing
                    End If
                ElseIf e.Item.Group.Name = "2" Then
                    ' Group "2" cycles through three states, 0 or -1 → 1 → 2 → 0. States 1 and 2
                    ' both keep the item checked and differ only in their status text.
                    If e.Item.ImageIndex = 0 Or e.Item.ImageIndex = -1 Then
                        e.Item.Checked = True
                        e.Item.ImageIndex = 1
                        e.Item.SubItems(4).Text = Funções.LoadString("F2539") & " - " & Funções.LoadString("F0075")
                        TP.RealizadoPor = If(Principal.Utilizador.CodFuncionario = "CYBEREN", "", Principal.Utilizador.CodFuncionario)
                        TP.RealizadoEm = Now
                    ElseIf e.Item.ImageIndex = 1 Then
                        e.Item.Checked = True
                        e.Item.ImageIndex = 2
                        e.Item.SubItems(4).Text = Funções.LoadString("F2539") & " - " & Funções.LoadString("F4438")
                        TP.RealizadoPor = If(Principal.Utilizador.CodFuncionario = "CYBEREN", "", Principal.Utilizador.CodFuncionario)
                        TP.RealizadoEm = Now
                    ElseIf e.Item.ImageIndex = 2 Then
                        e.Item.Checked = False
                        e.Item.ImageIndex = 0
                        e.Item.SubItems(4).Text = Funções.LoadString("F2349")
                        TP.RealizadoPor = ""
                        TP.RealizadoEm = Nothing
                    End If
                ElseIf e.Item.Group.Name = "3" Then
                    ' Group "3" uses the same two-state toggle as group "1".
                    If e.Item.ImageIndex = 0 Or e.Item.ImageIndex = -1 Then
                        e.Item.Checked = True
                        e.Item.ImageIndex = 1
                        e.Item.SubItems(4).Text = Funções.LoadString("F2539") & " - " & Funções.LoadString("F0075")
                        TP.RealizadoPor = If(Principal.Utilizador.CodFuncionario = "CYBEREN", "", Principal.Utilizador.CodFuncionario)
                        TP.RealizadoEm = Now
                    Else
                        e.Item.Checked = False
                        e.Item.ImageIndex = 0
                        e.Item.SubItems(4).Text = Funções.LoadString("F2349")
                        TP.RealizadoPor = ""
                        TP.RealizadoEm = Nothing
                    End If
                End If
            End With
            ' Runs after every accepted change so that it sees the record as just updated.
            VerificarResPrep()
        End If
    End Sub

    ''' <summary>
    ''' Fills the task and observation boxes for the first selected preparation. With nothing
    ''' selected, it clears both boxes and makes them read-only.
    ''' </summary>
    Private Sub LVPreparacoes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVPreparacoes.SelectedIndexChanged
        If LVPreparacoes.SelectedItems.Count <> 0 Then
            ' The item text is added in brackets with a colon only when it is not empty. Item text
            ' "A1" gives the label text followed by " (A1):". An empty item text leaves the label
            ' with no colon at all.
            LBTrfPreparacoes.Text = Funções.LoadString("F0284") & If(Not String.IsNullOrEmpty(LVPreparacoes.SelectedItems(0).Text), " (" & LVPreparacoes.SelectedItems(0).Text & "):", "")
            LBObsPreparacoes.Text = Funções.LoadString("F0134") & If(Not String.IsNullOrEmpty(LVPreparacoes.SelectedItems(0).Text), " (" & LVPreparacoes.SelectedItems(0).Text & "):", "")
            ' Matches the record by the item's Tag against CodIntPrep. If no record matches, the
            ' boxes keep their previous contents.
            Dim TP As TarefasPrep = TrfPrep.FirstOrDefault(Function(X) X.CodIntPrep = LVPreparacoes.SelectedItems(0).Tag)
            If TP IsNot Nothing Then
                ' Idioma chooses the task text language, falling back to the PT text when the
                ' chosen language's field is empty. Idioma 2 and any value outside 0–20 use PT
                ' directly. Chr(31) characters are removed from whichever text is shown.
                If Idioma = 0 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManEN <> "", TP.TxtPlnManEN, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 1 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManES <> "", TP.TxtPlnManES, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 2 Then
                    TrfPreparacoes.Text = TP.TxtPlnManPT.Replace(Chr(31), "")
                ElseIf Idioma = 3 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManRO <> "", TP.TxtPlnManRO, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 4 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManFR <> "", TP.TxtPlnManFR, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 5 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManBR <> "", TP.TxtPlnManBR, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 6 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManRU <> "", TP.TxtPlnManRU, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 7 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManVN <> "", TP.TxtPlnManVN, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 8 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManIT <> "", TP.TxtPlnManIT, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 9 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManCZ <> "", TP.TxtPlnManCZ, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 10 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManPL <> "", TP.TxtPlnManPL, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 11 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManNO <> "", TP.TxtPlnManNO, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 12 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManTH <> "", TP.TxtPlnManTH, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 13 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManDE <> "", TP.TxtPlnManDE, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 14 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManCN <> "", TP.TxtPlnManCN, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 15 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManSA <> "", TP.TxtPlnManSA, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 16 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManNL <> "", TP.TxtPlnManNL, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 17 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManHU <> "", TP.TxtPlnManHU, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 18 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManHR <> "", TP.TxtPlnManHR, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 19 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManBA <> "", TP.TxtPlnManBA, TP.TxtPlnManPT).Replace(Chr(31), "")
                ElseIf Idioma = 20 Then
                    TrfPreparacoes.Text = If(TP.TxtPlnManSR <> "", TP.TxtPlnManSR, TP.TxtPlnManPT).Replace(Chr(31), "")
                Else
                    TrfPreparacoes.Text = TP.TxtPlnManPT.Replace(Chr(31), "")
                End If
                ' The task text can only be edited when the state tag is "PR" or "EM". Even then,
                ' ReadOnly takes the value of LigPlnMan, so the box is editable only when that
                ' flag is False.
                TrfPreparacoes.ReadOnly = If(EstadoOT.Tag = "PR" Or EstadoOT.Tag = "EM", TP.LigPlnMan, True)
                ObsPreparacoes.Text = TP.ObsPlnMan
                ' Observations are read-only in states "PR", "NR" and "HI" and editable in any
                ' other state.
                ObsPreparacoes.ReadOnly = If(EstadoOT.Tag = "PR" Or EstadoOT.Tag = "NR" Or EstadoOT.Tag = "HI", True, False)
            End If
        Else
            LBTrfPreparacoes.Text = Funções.LoadString("F0284") & ":"
            LBObsPreparacoes.Text = Funções.LoadString("F0134") & ":"
            TrfPreparacoes.Text = ""
            TrfPreparacoes.ReadOnly = True
            ObsPreparacoes.Text = ""
            ObsPreparacoes.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' Every documents column is sorted as plain text. Clicking a new column sorts it ascending,
    ''' and clicking the same column again flips the order.
    ''' </summary>
    Private Sub LVRDocumentos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVRDocumentos.ColumnClick
        CSRDocumentos.Data = False
        CSRDocumentos.Numeric = False
        If Not e.Column = CSRDocumentos.SortColumn Then
            CSRDocumentos.SortColumn = e.Column
            CSRDocumentos.Order = SortOrder.Ascending
        Else
            ' SortOrder.Ascending is 1 and Descending is 2, so this swaps between the two. A value
            ' of None also becomes Ascending.
            CSRDocumentos.Order = If(CSRDocumentos.Order = SortOrder.Ascending, 2, 1)
        End If
        ' The sorter is assigned before Sort so that the flags and column just set are used.
        LVRDocumentos.ListViewItemSorter = CSRDocumentos
        LVRDocumentos.Sort()
    End Sub

    Private Sub LVRDocumentos_DoubleClick(sender As Object, e As EventArgs) Handles LVRDocumentos.DoubleClick
        ' A double-click with no selected row does nothing.
        If LVRDocumentos.SelectedItems.Count <> 0 Then
            AbrirRegDocumento()
        End If
    End Sub

    ''' <summary>
    ''' Records this list's name in the toolbar's Tag. It also mirrors the enabled state of the
    ''' include and exclude actions onto the toolbar buttons, so the buttons match this list
    ''' whenever it takes focus.
    ''' </summary>
    Private Sub LVRDocumentos_GotFocus(sender As Object, e As EventArgs) Handles LVRDocumentos.GotFocus
        TBDocumentos.Tag = LVRDocumentos.Name
        IncluirDoc.Enabled = IncluirRDocumento.Enabled
        ExcluirDoc.Enabled = ExcluirRDocumento.Enabled
    End Sub

    ''' <summary>
    ''' Runs on any check change while Alterar is set, including changes made from code, and saves
    ''' at once. The check state becomes FlgImpDef "S" or "N" in LinksOts, on the row whose
    ''' UltAptDoc equals the item's Tag.
    ''' </summary>
    Private Sub LVRDocumentos_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles LVRDocumentos.ItemChecked
        Dim P(0) As Functions.Param
        If Alterar Then
            P(0).Campo = "FlgImpDef" : P(0).Tipo = DbType.String : P(0).Valor = If(e.Item.Checked, "S", "N")
            e.Item.Selected = True
            e.Item.Focused = True
            ' The filter is built by joining the item's Tag onto the text. The Yes/No text in
            ' column 1 and the Aplicar button are updated only when the save reports success.
            If Funções.BDActualizar("LinksOts", P, "UltAptDoc = " & e.Item.Tag) Then
                e.Item.SubItems(1).Text = Funções.LoadString(If(e.Item.Checked, "F0067", "F0068"))
                If Alterar Then Aplicar.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Column 0 is compared as a date and columns 1 and 2 as text. Any other column index keeps the
    ''' flags from the previous click.
    ''' </summary>
    Private Sub LVRFerramentas_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVRFerramentas.ColumnClick
        Select Case e.Column
            Case 0
                CSRFerramentas.Data = True
                CSRFerramentas.Numeric = False
            Case 1
                CSRFerramentas.Data = False
                CSRFerramentas.Numeric = False
            Case 2
                CSRFerramentas.Data = False
                CSRFerramentas.Numeric = False
        End Select
        If Not e.Column = CSRFerramentas.SortColumn Then
            CSRFerramentas.SortColumn = e.Column
            CSRFerramentas.Order = SortOrder.Ascending
        Else
            ' A second click on the current sort column flips between ascending and descending.
            CSRFerramentas.Order = If(CSRFerramentas.Order = SortOrder.Ascending, 2, 1)
        End If
        LVRFerramentas.ListViewItemSorter = CSRFerramentas
        LVRFerramentas.Sort()
    End Sub

    Private Sub LVRFerramentas_DoubleClick(sender As Object, e As EventArgs) Handles LVRFerramentas.DoubleClick
        If LVRFerramentas.SelectedItems.Count <> 0 Then
            AbrirRegFerramenta()
        End If
    End Sub

    ''' <summary>
    ''' Records which tools list last had focus in the tools toolbar's Tag.
    ''' </summary>
    Private Sub LVRFerramentas_GotFocus(sender As Object, e As EventArgs) Handles LVRFerramentas.GotFocus
        TBFerramentas.Tag = LVRFerramentas.Name
    End Sub

    ''' <summary>
    ''' Column 2 is compared as a date, columns 3 to 5 as numbers, and columns 0, 1 and 6 as text.
    ''' </summary>
    Private Sub LVRMaoObra_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVRMaoObra.ColumnClick
        Select Case e.Column
            Case 0
                CSRMaoObra.Data = False
                CSRMaoObra.Numeric = False
            Case 1
                CSRMaoObra.Data = False
                CSRMaoObra.Numeric = False
            Case 2
                CSRMaoObra.Data = True
                CSRMaoObra.Numeric = False
            Case 3
                CSRMaoObra.Data = False
                CSRMaoObra.Numeric = True
            Case 4
                CSRMaoObra.Data = False
                CSRMaoObra.Numeric = True
            Case 5
                CSRMaoObra.Data = False
                CSRMaoObra.Numeric = True
            Case 6
                CSRMaoObra.Data = False
                CSRMaoObra.Numeric = False
        End Select
        If Not e.Column = CSRMaoObra.SortColumn Then
            CSRMaoObra.SortColumn = e.Column
            CSRMaoObra.Order = SortOrder.Ascending
        Else
            ' Repeating a click on the same column swaps ascending and descending, while a new
            ' column always starts ascending.
            CSRMaoObra.Order = If(CSRMaoObra.Order = SortOrder.Ascending, 2, 1)
        End If
        LVRMaoObra.ListViewItemSorter = CSRMaoObra
        LVRMaoObra.Sort()
    End Sub

    ''' <summary>
    ''' A double-click only opens a record when a row is selected.
    ''' </summary>
    Private Sub LVRMaoObra_DoubleClick(sender As Object, e As EventArgs) Handles LVRMaoObra.DoubleClick
        If LVRMaoObra.SelectedItems.Count <> 0 Then
            AbrirRegMaoObra()
        End If
    End Sub

    ''' <summary>
    ''' Records this list's name in the labour toolbar's Tag when it gains focus.
    ''' </summary>
    Private Sub LVRMaoObra_GotFocus(sender As Object, e As EventArgs) Handles LVRMaoObra.GotFocus
        TBMaoObra.Tag = LVRMaoObra.Name
    End Sub

    ''' <summary>
    ''' Column 4 is compared as a date, columns 5 and 6 as numbers, and columns 0–3 and 7 as text.
    ''' </summary>
    Private Sub LVRMateriais_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVRMateriais.ColumnClick
        Select Case e.Column
            Case 0
                CSRMateriais.Data = False
                CSRMateriais.Numeric = False
            Case 1
                CSRMateriais.Data = False
                CSRMateriais.Numeric = False
            Case 2
                CSRMateriais.Data = False
                CSRMateriais.Numeric = False
            Case 3
                CSRMateriais.Data = False
                CSRMateriais.Numeric = False
            Case 4
                CSRMateriais.Data = True
                CSRMateriais.Numeric = False
            Case 5
                CSRMateriais.Data = False
                CSRMateriais.Numeric = True
            Case 6
                CSRMateriais.Data = False
                CSRMateriais.Numeric = True
            Case 7
                CSRMateriais.Data = False
                CSRMateriais.Numeric = False
        End Select
        If Not e.Column = CSRMateriais.SortColumn Then
            CSRMateriais.SortColumn = e.Column
            CSRMateriais.Order = SortOrder.Ascending
        Else
            ' A click on the same column swaps the sort direction.
            CSRMateriais.Order = If(CSRMateriais.Order = SortOrder.Ascending, 2, 1)
        End If
        LVRMateriais.ListViewItemSorter = CSRMateriais
        LVRMateriais.Sort()
    End Sub

    ''' <summary>
    ''' A double-click with no selection is ignored.
    ''' </summary>
    Private Sub LVRMateriais_DoubleClick(sender As Object, e As EventArgs) Handles LVRMateriais.DoubleClick
        If LVRMateriais.SelectedItems.Count <> 0 Then
            AbrirRegMaterial()
        End If
    End Sub

    ''' <summary>
    ''' Records this list's name in the materials toolbar's Tag when it gains focus.
    ''' </summary>
    Private Sub LVRMateriais_GotFocus(sender As Object, e As EventArgs) Handles LVRMateriais.GotFocus
        TBMateriais.Tag = LVRMateriais.Name
    End Sub

    ''' <summary>
    ''' Columns 0 and 3 are compared as numbers, column 2 as a date, and columns 1 and 4 as text.
    ''' Data and Numeric are both set on every case so that earlier flags do not carry over.
    ''' </summary>
    Private Sub LVROutros_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVROutros.ColumnClick
        Select Case e.Column
            Case 0
                CSROutros.Data = False
                CSROutros.Numeric = True
            Case 1
                CSROutros.Data = False
                CSROutros.Numeric = False
            Case 2
                CSROutros.Data = True
                CSROutros.Numeric = False
            Case 3
                CSROutros.Data = False
                CSROutros.Numeric = True
            Case 4
                CSROutros.Data = False
                CSROutros.Numeric = False
        End Select
        If Not e.Column = CSROutros.SortColumn Then
            CSROutros.SortColumn = e.Column
            CSROutros.Order = SortOrder.Ascending
        Else
            ' A repeated click on the sort column flips between ascending and descending.
            CSROutros.Order = If(CSROutros.Order = SortOrder.Ascending, 2, 1)
        End If
        LVROutros.ListViewItemSorter = CSROutros
        LVROutros.Sort()
    End Sub

    ''' <summary>
    ''' A double-click opens the selected row and is ignored when none is selected.
    ''' </summary>
    Private Sub LVROutros_DoubleClick(sender As Object, e As EventArgs) Handles LVROutros.DoubleClick
        If LVROutros.SelectedItems.Count <> 0 Then
            AbrirRegOutros()
        End If
    End Sub

    ''' <summary>
    ''' Records this list's name in its toolbar's Tag when it gains focus, the same pattern as the
    ''' other lists.
    ''' </summary>
    Private Sub LVROutros_GotFocus(sender As Object, e As EventArgs) Handles LVROutros.GotFocus
        TBOutros.Tag = LVROutros.Name
    End Sub

End Class
