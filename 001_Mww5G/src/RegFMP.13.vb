' Deletes rows from the sheet's child lists: other forecast costs, reading points and preparation
' tasks. Each row is deleted from its table first and leaves its ListView only after the delete
' reports success; a neighbouring item is then reselected and Aplicar is enabled. Task deletion is
' the involved path: an ExcluirTarefa dialog decides whether the task's forecasts, tools and
' document links are deleted with it or only detached, and the later tasks are renumbered
' afterwards. Every SQL statement here is filtered by the sheet key CodFicha, and the selected
' item's Tag supplies the row key. GravarDocumentos rewrites the sheet and object codes on the
' sheet's document links.
Partial Public Class RegFMP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes the selected LVOutros entry after confirmation. Nothing reaches the database until
    ''' the user answers Yes, and the list gets the focus back at the end on every path.
    ''' </summary>
    Public Sub ExcluirRegOutro()
        With LVOutros
            If .SelectedItems.Count <> 0 Then
                ' A gray entry is refused with a warning and never deleted. The colour is the only
                ' test applied here.
                If .SelectedItems(0).ForeColor = Color.Gray Then
                    MsgBox(Funções.LoadString("F2570"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                Else
                    ' The prompt names the entry by its second and fourth columns. No is the
                    ' default button, so pressing Enter keeps the row.
                    If MsgBox(Funções.LoadString("F0685") & " " & .SelectedItems(0).SubItems(1).Text & " - " & .SelectedItems(0).SubItems(3).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        ' The row is matched by its own key from the item's Tag and also by the
                        ' current sheet, so a row with the same key on another sheet is not
                        ' touched.
                        Dim StrSql As String = "DELETE FROM PrevisaoFicha " &
                                               "WHERE UltAptPrv = " & .SelectedItems(0).Tag &
                                               " AND UltAptFic = " & CodFicha
                        ' The item leaves the list only when BDDelete returns True, so a failed
                        ' delete keeps the list and the table in step.
                        If Funções.BDDelete(StrSql) Then
                            Dim IndexAux As Integer = .SelectedItems(0).Index
                            .Items.RemoveAt(IndexAux)
                            If .Items.Count <> 0 Then
                                ' Reselects the item that slid into the removed slot, or the new
                                ' last item when the last one was removed. With five items,
                                ' deleting index 4 leaves four and selects index 3; deleting index
                                ' 2 selects the former index 3, which is now at 2.
                                If .Items.Count <= IndexAux Then
                                    IndexAux = .Items.Count - 1
                                End If
                                .Items(IndexAux).Selected = True
                                .Items(IndexAux).Focused = True
                            End If
                            ' Totals are recomputed from the remaining list, so the displayed cost
                            ' loses the deleted entry.
                            CalcularCustoOutros()
                            Aplicar.Enabled = True
                        End If
                    End If
                End If
            Else
                ' Reached only when nothing is selected.
                MsgBox(Funções.LoadString("F0680"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Deletes a reading point with the same confirm, delete and reselect flow as ExcluirRegOutro,
    ''' but without the gray-item guard and without any cost recalculation.
    ''' </summary>
    Public Sub ExcluirRegPontoLeitura()
        With LVPontosLeitura
            If .SelectedItems.Count <> 0 Then
                If MsgBox(Funções.LoadString("F2423") & " " & .SelectedItems(0).Text & " - (" & .SelectedItems(0).SubItems(1).Text & ")  ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' The point code is text, so it is quoted and passed through FixString, unlike
                    ' the numeric keys used by the other deletes.
                    Dim StrSql As String = "DELETE FROM PontosFicha " &
                                           "WHERE UltAptFic = " & CodFicha &
                                           " AND CodPonto_ = '" & Funções.FixString(.SelectedItems(0).Tag) & "'"
                    ' As above, the list changes only when the delete succeeded, and the
                    ' neighbouring item is reselected by the same index rule.
                    If Funções.BDDelete(StrSql) Then
                        Dim IndexAux As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(IndexAux)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= IndexAux Then
                                IndexAux = .Items.Count - 1
                            End If
                            .Items(IndexAux).Selected = True
                            .Items(IndexAux).Focused = True
                        End If
                        Aplicar.Enabled = True
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F2411"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Deletes a preparation task. The ExcluirTarefa dialog's three check boxes decide, separately
    ''' for forecasts, tools and documents, whether the task's linked rows are deleted or kept and
    ''' detached from the task.
    ''' </summary>
    Public Sub ExcluirRegPrep()
        Dim StrSql = String.Empty
        Dim FDST As New ExcluirTarefa
        Dim IndexAux As Integer
        Dim NroReg As Integer
        Dim PrvFalhou As Boolean
        With LVPreparacoes
            If .SelectedItems.Count <> 0 Then
                FDST.LBBiblioteca.Text = .SelectedItems(0).SubItems(1).Text & " - " & .SelectedItems(0).SubItems(2).Text
                If FDST.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The number shown in the first column is kept so later tasks can be
                    ' renumbered. A non-numeric text leaves it at 0, which skips renumbering.
                    If IsNumeric(.SelectedItems(0).Text) Then
                        NroReg = CInt(.SelectedItems(0).Text)
                    End If
                    ' A task whose Tag matches the current Biblioteca is only dropped from the
                    ' list, and Biblioteca is replaced by a new Biblio. No table is touched on
                    ' this path.
                    If .SelectedItems(0).Tag = Biblioteca.CodIntBiblioteca Then
                        Biblioteca = New Biblio
                        IndexAux = .SelectedItems(0).Index
                        .Items.RemoveAt(IndexAux)
                        If .Items.Count <> 0 Then
                            ' CBTarefas stays visible only while at least one task remains.
                            CBTarefas.Visible = True
                            If .Items.Count <= IndexAux Then
                                IndexAux = .Items.Count - 1
                            End If
                            .Items(IndexAux).Selected = True
                            .Items(IndexAux).Focused = True
                        Else
                            CBTarefas.Visible = False
                        End If
                        CalcularTDM()
                        Aplicar.Enabled = True
                    Else
                        ' The linked forecasts are read before anything is deleted, because after
                        ' the delete there would be no rows left to match against the lists.
                        StrSql = "SELECT UltAptPrv, CodTipReg FROM PrevisaoFicha " &
                                 "WHERE UltAptFic = " & CodFicha &
                                 " AND UltAptTrf = " & .SelectedItems(0).Tag
                        Using dsR As DataSet = Funções.BDSelect(StrSql)
                            ' Deleted forecasts leave the lists only once their delete succeeded;
                            ' a failure also keeps the task row.
                            If FDST.CBPrevisoes.Checked Then
                                ' PrvFalhou can become True only when forecasts are to be deleted.
                                ' It then blocks both the list updates below and the delete of the
                                ' task row.
                                PrvFalhou = Not Funções.BDDelete("DELETE FROM PrevisaoFicha " &
                                                                 "WHERE UltAptFic = " & CodFicha &
                                                                 " AND UltAptTrf = " & .SelectedItems(0).Tag)
                            End If
                            If dsR.Tables.Count <> 0 AndAlso Not PrvFalhou Then
                                Try
                                    ' Each forecast is routed by CodTipReg, compared
                                    ' case-insensitively: H goes to LVMaoObra, M to LVArtigos and
                                    ' O to LVOutros. Other codes, and rows with a null key or
                                    ' type, are ignored.
                                    For Each RowP As DataRow In dsR.Tables(0).Rows.Cast(Of DataRow)()
                                        If Not RowP.IsNull("UltAptPrv") AndAlso Not RowP.IsNull("CodTipReg") Then
                                            If RowP("CodTipReg").ToString.ToUpper = "H" Then
                                                ' Tag and UltAptPrv are compared as strings, so a
                                                ' numeric key still matches its text form.
                                                Dim LVI = LVMaoObra.Items.Cast(Of ListViewItem).FirstOrDefault(Function(i) CStr(i.Tag) = CStr(RowP("UltAptPrv")))
                                                If LVI IsNot Nothing Then
                                                    If FDST.CBPrevisoes.Checked Then
                                                        LVMaoObra.Items.Remove(LVI)
                                                    Else
                                                        ' When forecasts are kept, the item stays in its
                                                        ' list but the default text colour is restored and
                                                        ' its first column is cleared.
                                                        LVI.ForeColor = SystemColors.WindowText
                                                        LVI.Text = ""
                                                    End If
                                                End If
                                            ElseIf RowP("CodTipReg").ToString.ToUpper = "M" Then
                                                Dim LVI = LVArtigos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(i) CStr(i.Tag) = CStr(RowP("UltAptPrv")))
                                                If LVI IsNot Nothing Then
                                                    If FDST.CBPrevisoes.Checked Then
                                                        LVArtigos.Items.Remove(LVI)
                                                    Else
                                                        LVI.ForeColor = SystemColors.WindowText
                                                        LVI.Text = ""
                                                    End If
                                                End If
                                            ElseIf RowP("CodTipReg").ToString.ToUpper = "O" Then
                                                Dim LVI = LVOutros.Items.Cast(Of ListViewItem).FirstOrDefault(Function(i) CStr(i.Tag) = CStr(RowP("UltAptPrv")))
                                                If LVI IsNot Nothing Then
                                                    If FDST.CBPrevisoes.Checked Then
                                                        LVOutros.Items.Remove(LVI)
                                                    Else
                                                        LVI.ForeColor = SystemColors.WindowText
                                                        LVI.Text = ""
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                            End If
                            dsR.Clear()
                        End Using
                        ' Costs are recalculated only when forecasts were removed from the lists.
                        ' Kept forecasts are written back with an empty UltAptTrf value, so they
                        ' stay on the sheet without this task.
                        If FDST.CBPrevisoes.Checked Then
                            CalcularCustoMaoObra()
                            CalcularCustoArtigos()
                            CalcularCustoOutros()
                        Else
                            Dim RegD(0) As ObsaRen.Functions.Param
                            RegD(0).Campo = "UltAptTrf"
                            RegD(0).Tipo = DbType.Double
                            RegD(0).Valor = ""
                            Funções.BDActualizar("PrevisaoFicha", RegD, "UltAptFic = " & CodFicha & " AND UltAptTrf = " & .SelectedItems(0).Tag)
                        End If
                        ' Tools follow the same sequence of reading rows, updating the list, then
                        ' deleting or detaching, driven by CBFerramentas. No cost is recalculated
                        ' for them here.
                        StrSql = "SELECT UltAptPrv FROM FerrFicha " &
                                 "WHERE UltAptFic = " & CodFicha &
                                 " AND UltAptTrf = " & .SelectedItems(0).Tag
                        Using DsR As DataSet = Funções.BDSelect(StrSql)
                            If DsR.Tables.Count <> 0 Then
                                Try
                                    For Each RowP As DataRow In DsR.Tables(0).Rows.Cast(Of DataRow)()
                                        If Not RowP.IsNull("UltAptPrv") Then
                                            Dim LVI = LVFerramentas.Items.Cast(Of ListViewItem).FirstOrDefault(Function(i) CStr(i.Tag) = CStr(RowP("UltAptPrv")))
                                            If LVI IsNot Nothing Then
                                                If FDST.CBFerramentas.Checked Then
                                                    LVFerramentas.Items.Remove(LVI)
                                                Else
                                                    LVI.ForeColor = SystemColors.WindowText
                                                    LVI.Text = ""
                                                End If
                                            End If
                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                            End If
                            DsR.Clear()
                        End Using
                        If FDST.CBFerramentas.Checked Then
                            ' Unlike the forecast delete, the result of this call does not affect
                            ' the later task delete.
                            Funções.BDDelete("DELETE FROM FerrFicha " &
                                             "WHERE UltAptFic = " & CodFicha &
                                             " AND UltAptTrf = " & .SelectedItems(0).Tag)
                        Else
                            Dim RegD(0) As ObsaRen.Functions.Param
                            RegD(0).Campo = "UltAptTrf"
                            RegD(0).Tipo = DbType.Double
                            RegD(0).Valor = ""
                            Funções.BDActualizar("FerrFicha", RegD, "UltAptFic = " & CodFicha & " AND UltAptTrf = " & .SelectedItems(0).Tag)
                        End If
                        ' Document links repeat the pattern under CBDocumentos. When they are
                        ' deleted, the matching entries are also dropped from the in-memory
                        ' Documentos collection.
                        StrSql = "SELECT UltAptDoc FROM LinksFichas " &
                                 "WHERE UltAptFic = " & CodFicha &
                                 " AND UltAptTrf = " & .SelectedItems(0).Tag
                        Using DsR As DataSet = Funções.BDSelect(StrSql)
                            If DsR.Tables.Count <> 0 Then
                                Try
                                    For Each RowP As DataRow In DsR.Tables(0).Rows.Cast(Of DataRow)()
                                        If Not RowP.IsNull("UltAptDoc") Then
                                            ' Here Tag and UltAptDoc are compared with late-bound
                                            ' equality rather than as strings.
                                            Dim LVI = LVDocumentos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(i) i.Tag = RowP("UltAptDoc"))
                                            If LVI IsNot Nothing Then
                                                If FDST.CBDocumentos.Checked Then
                                                    LVDocumentos.Items.Remove(LVI)
                                                Else
                                                    LVI.ForeColor = SystemColors.WindowText
                                                    LVI.Text = ""
                                                End If
                                            End If
                                            If FDST.CBDocumentos.Checked Then
                                                ' Documentos is searched by UltAptDoc on its own, so
                                                ' an entry is removed even when no matching item was
                                                ' found in LVDocumentos.
                                                Dim LDoc = Documentos.FirstOrDefault(Function(doc) doc.UltAptDoc = RowP("UltAptDoc"))
                                                If LDoc IsNot Nothing Then
                                                    Documentos.Remove(LDoc)
                                                End If
                                            End If
                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                            End If
                            DsR.Clear()
                        End Using
                        If FDST.CBDocumentos.Checked Then
                            Funções.BDDelete("DELETE FROM LinksFichas " &
                                             "WHERE UltAptFic = " & CodFicha &
                                             " AND UltAptTrf = " & .SelectedItems(0).Tag)
                        Else
                            Dim RegD(0) As ObsaRen.Functions.Param
                            RegD(0).Campo = "UltAptTrf"
                            RegD(0).Tipo = DbType.Double
                            RegD(0).Valor = ""
                            Funções.BDActualizar("LinksFichas", RegD, "UltAptFic = " & CodFicha & " AND UltAptTrf = " & .SelectedItems(0).Tag)
                        End If
                        ' The task row itself is deleted last, after its dependants were handled.
                        StrSql = "DELETE FROM TarefasFicha " &
                                 "WHERE UltAptFic = " & CodFicha &
                                 " AND UltAptTrf = " & .SelectedItems(0).Tag
                        ' This step is skipped when the forecast delete failed. If it is skipped
                        ' or the task delete fails, NroReg is reset to 0, so no renumbering
                        ' happens and the task stays listed.
                        If Not PrvFalhou AndAlso Funções.BDDelete(StrSql) Then
                            ' Only a numeric Tag can match a cached task, so the TrfPrep lookup is
                            ' skipped otherwise.
                            If IsNumeric(.SelectedItems(0).Tag) Then
                                ' The cached task is found by its task code, as RegFMP.15 finds
                                ' it, before it is dropped.
                                Dim LTrf = TrfPrep.FirstOrDefault(Function(TP) (TP.CodIntPrep = .SelectedItems(0).Tag))
                                If LTrf IsNot Nothing Then
                                    TrfPrep.Remove(LTrf)
                                End If
                            End If
                            If .SelectedItems(0).Tag = Biblioteca.CodIntBiblioteca Then
                                Biblioteca.CodBiblioteca = "" : Biblioteca.CodIntBiblioteca = -1 : Biblioteca.LigBiblioteca = False
                            End If
                            ' Same reselection rule as the other deletes: the same index if it
                            ' still exists, otherwise the new last item.
                            IndexAux = .SelectedItems(0).Index
                            .Items.RemoveAt(IndexAux)
                            If .Items.Count <> 0 Then
                                If .Items.Count <= IndexAux Then
                                    IndexAux = .Items.Count - 1
                                End If
                                .Items(IndexAux).Selected = True
                                .Items(IndexAux).Focused = True
                            End If
                            ' The task list changed, so CalcularTDM recomputes from the tasks that
                            ' remain.
                            CalcularTDM()
                            Aplicar.Enabled = True
                        Else
                            NroReg = 0
                        End If
                    End If
                    ' Closes the gap left by the removed number. With tasks 001 to 005 and 003
                    ' deleted, 004 and 005 are written to NroPlnMan as 3 and 4 and shown as 003
                    ' and 004. Items tagged -1 are skipped, and an item's text changes only when
                    ' its database update succeeded.
                    If NroReg <> 0 Then
                        For Each LvI As ListViewItem In .Items
                            If LvI.Tag <> -1 Then
                                If IsNumeric(LvI.Text) AndAlso CInt(LvI.Text) > NroReg Then
                                    Dim RegD(0) As ObsaRen.Functions.Param
                                    RegD(0).Campo = "NroPlnMan"
                                    RegD(0).Tipo = DbType.Double
                                    RegD(0).Valor = CInt(LvI.Text) - 1
                                    If Funções.BDActualizar("TarefasFicha", RegD, "UltAptFic = " & CodFicha & " AND UltAptTrf = " & LvI.Tag) Then
                                        LvI.Text = (CInt(LvI.Text) - 1).ToString("000")
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' Called after every confirmed dialog, including when the task delete failed.
                    ActualizarNroPreparacoes()
                End If
            Else
                MsgBox(Funções.LoadString("F2530"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
            End If
            ' The list regains selection and focus on every path, as in the other delete methods.
            .Select() : .Focus()
        End With
        ' The dialog is disposed on every path, including when nothing was selected.
        FDST.Dispose()
    End Sub

    ''' <summary>
    ''' Writes the sheet code from CodFMP and the object key from CodObjecto's Tag onto every
    ''' LinksFichas row of this sheet in one update. Returns False only when BDActualizar reports
    ''' failure.
    ''' </summary>
    Public Function GravarDocumentos() As Boolean
        Dim RegD(1) As ObsaRen.Functions.Param
        RegD(0).Campo = "CodFicha_"
        RegD(0).Tipo = DbType.String
        RegD(0).Valor = CodFMP.Text
        RegD(1).Campo = "CodObjeto"
        RegD(1).Tipo = DbType.String
        RegD(1).Valor = CodObjecto.Tag

        If Not Funções.BDActualizar("LinksFichas", RegD, "UltAptFic = " & CodFicha) Then
            Return False
        End If

        Return True
    End Function

End Class
