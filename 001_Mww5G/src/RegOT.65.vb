' Deletes the preparation task selected in LVPreparacoes from the current work order, which is
' identified by CodOT.Tag. The task's forecasts, tools and documents are either deleted with it or
' kept and detached. An ExcluirTarefa dialog makes that choice for each of the three categories:
' deleted rows lose their list items, while detached rows stay in the lists with their items
' reset. The TarefasOts row is deleted only after every linked table has been handled. Only when
' that delete succeeds are TrfPrep, the task list and the numbering of later tasks updated. Every
' call, including a cancelled one, ends by recalculating the totals and by re-sorting, reselecting
' and resizing the lists.
Imports Mww5G
Imports System.IO.File
Imports System.Data.OleDb
Imports CrystalDecisions.Shared
Imports System.Collections.Generic

Namespace Global.Mww5G
Partial Public Class RegOT
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Works only on the first selected item. Its Tag is the task's UltAptTrf value used to filter
    ''' every query below, and its numeric Text is the task number used for renumbering.
    ''' </summary>
    Public Sub ExcluirRegPrep()
        Dim TMP As String = String.Empty
        ' Stays -1 when the task has no UltAptFic value or the lookup fails. Otherwise detached
        ' items below get RegFMP.CodFMP as their text instead of an empty one.
        Dim NroFic As Integer = -1
        ' Its three check boxes choose whether forecasts, tools and documents are deleted
        ' (checked) or detached (unchecked). It is disposed after the With block on every path.
        Dim Seleccionar As New ExcluirTarefa
        Dim Reordenar As Boolean
        ' A single-element field list reused by every BDActualizar call below, so Campo, Tipo and
        ' Valor are set again before each use.
        Dim Campos(0) As ObsaRen.Functions.Param
        Dim NroTrf As Integer
        ' Set when the forecast delete fails or throws. It blocks the task delete, so the task is
        ' kept when its forecasts could not be removed.
        Dim PrvFalhou As Boolean
        With LVPreparacoes
            ' The Count converts to a Boolean, so any selection passes. With no selection, message
            ' F2530 is shown and nothing changes.
            If .SelectedItems.Count Then
                ' Items drawn in gray are refused with message F2581, and nothing is deleted.
                If .SelectedItems(0).ForeColor = Drawing.Color.Gray Then
                    MsgBox(Funções.LoadString("F2581"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Else
                    Seleccionar.LBBiblioteca.Text = .SelectedItems(0).SubItems(2).Text
                    ' Nothing changes in the database unless the dialog returns OK. A cancel falls
                    ' through to the recalculation and re-sorting at the end.
                    If Seleccionar.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' A non-numeric task number leaves NroTrf at 0, which later turns
                        ' renumbering off.
                        If IsNumeric(.SelectedItems(0).Text) Then NroTrf = .SelectedItems(0).Text
                        ' The task's UltAptFic is read only to decide what text detached items
                        ' receive.
                        TMP = "SELECT UltAptFic FROM TarefasOts WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND UltAptTrf = " & .SelectedItems(0).Tag
                        Using DS As DataSet = Funções.BDSelect(TMP)
                            If DS.Tables.Count Then
                                If DS.Tables(0).Rows.Count Then
                                    Try
                                        ' A null column, a missing row or any conversion error
                                        ' leaves NroFic at -1, because the exception is swallowed.
                                        NroFic = If(Not DS.Tables(0).Rows(0).IsNull("UltAptFic"), DS.Tables(0).Rows(0).Item("UltaptFic"), -1)
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                            DS.Clear()
                        End Using
                        ' When checked, forecast rows are deleted and their items removed from the
                        ' labour, materials and other lists. When unchecked, the rows are kept and
                        ' detached, and their items are reset.
                        If Seleccionar.CBPrevisoes.Checked Then
                            TMP = "SELECT UltAptPrv, CodTipReg FROM PrevisaoPlan WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND UltAptTrf = " & .SelectedItems(0).Tag
                            Using DS As DataSet = Funções.BDSelect(TMP)
                                If DS.Tables.Count Then
                                    Try
                                        ' The delete is issued only when the select returned rows.
                                        ' The list items are removed only after it succeeds, and a
                                        ' failure keeps the task row from being deleted.
                                        If DS.Tables.Item(0).Rows.Count Then
                                            TMP = "DELETE FROM PrevisaoPlan WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND UltAptTrf = " & .SelectedItems(0).Tag
                                            If Not Funções.BDDelete(TMP) Then
                                                PrvFalhou = True
                                                Exit Try
                                            End If
                                        End If
                                        ' Each row is routed by its CodTipReg, compared in upper
                                        ' case: H goes to LVPMaoObra, M to LVPMateriais and O to
                                        ' LVPOutros. Rows with a null UltAptPrv or CodTipReg, or
                                        ' with another code, change no list. An item matches when
                                        ' its Text equals UltAptPrv.
                                        For Each Dr As DataRow In DS.Tables(0).Rows
                                            If Not Dr.IsNull("UltAptPrv") AndAlso Not Dr.IsNull("CodTipReg") Then
                                                If Dr.Item("CodTipReg").ToString.ToUpper = "H" Then
                                                    Dim X = LVPMaoObra.Items.Cast(Of ListViewItem).FirstOrDefault(Function(mo) mo.Text = Dr.Item("UltAptPrv").ToString)
                                                    If X IsNot Nothing Then LVPMaoObra.Items.Remove(X)
                                                ElseIf Dr.Item("CodTipReg").ToString.ToUpper = "M" Then
                                                    Dim X = LVPMateriais.Items.Cast(Of ListViewItem).FirstOrDefault(Function(mt) mt.Text = Dr.Item("UltAptPrv").ToString)
                                                    If X IsNot Nothing Then LVPMateriais.Items.Remove(X)
                                                ElseIf Dr.Item("CodTipReg").ToString.ToUpper = "O" Then
                                                    Dim X = LVPOutros.Items.Cast(Of ListViewItem).FirstOrDefault(Function(ot) ot.Text = Dr.Item("UltAptPrv").ToString)
                                                    If X IsNot Nothing Then LVPOutros.Items.Remove(X)
                                                End If
                                            End If
                                        Next
                                    Catch ex As Exception
                                        ' An exception in either the delete or the item removal
                                        ' counts as a forecast failure and keeps the task row.
                                        PrvFalhou = True
                                    End Try
                                End If
                                DS.Clear()
                            End Using
                        Else
                            ' Unlike the delete branch, a failure here is swallowed and does not
                            ' stop the task delete.
                            TMP = "SELECT UltAptPrv, CodTipReg FROM PrevisaoPlan WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND UltAptTrf = " & .SelectedItems(0).Tag
                            Using DS As DataSet = Funções.BDSelect(TMP)
                                If DS.Tables.Count Then
                                    Try
                                        For Each Dr As DataRow In DS.Tables(0).Rows
                                            If Not Dr.IsNull("UltAptPrv") AndAlso Not Dr.IsNull("CodTipReg") Then
                                                If Dr.Item("CodTipReg").ToString.ToUpper = "H" Then
                                                    Dim X = LVPMaoObra.Items.Cast(Of ListViewItem).FirstOrDefault(Function(mo) mo.Text = Dr.Item("UltAptPrv").ToString)
                                                    If X IsNot Nothing Then
                                                        ' The matched item goes back to the normal text
                                                        ' color. Its text becomes RegFMP.CodFMP when NroFic
                                                        ' is not -1, or empty otherwise.
                                                        X.ForeColor = SystemColors.WindowText
                                                        X.Text = If(NroFic <> -1, RegFMP.CodFMP, "")
                                                    End If
                                                ElseIf Dr.Item("CodTipReg").ToString.ToUpper = "M" Then
                                                    Dim X = LVPMateriais.Items.Cast(Of ListViewItem).FirstOrDefault(Function(mt) mt.Text = Dr.Item("UltAptPrv").ToString)
                                                    If X IsNot Nothing Then
                                                        X.ForeColor = SystemColors.WindowText
                                                        X.Text = If(NroFic <> -1, RegFMP.CodFMP, "")
                                                    End If
                                                ElseIf Dr.Item("CodTipReg").ToString.ToUpper = "O" Then
                                                    Dim X = LVPOutros.Items.Cast(Of ListViewItem).FirstOrDefault(Function(ot) ot.Text = Dr.Item("UltAptPrv").ToString)
                                                    If X IsNot Nothing Then
                                                        X.ForeColor = SystemColors.WindowText
                                                        X.Text = If(NroFic <> -1, RegFMP.CodFMP, "")
                                                    End If
                                                End If
                                            End If
                                        Next
                                        ' The update runs only when rows were found. It writes an
                                        ' empty value to UltAptTrf on exactly the rows the select
                                        ' matched, so those rows stay in PrevisaoPlan.
                                        If DS.Tables(0).Rows.Count Then
                                            Campos(0).Campo = "UltAptTrf"
                                            Campos(0).Tipo = DbType.Double
                                            Campos(0).Valor = ""
                                            Funções.BDActualizar("PrevisaoPlan", Campos, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND UltAptTrf = " & .SelectedItems(0).Tag)
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                                DS.Clear()
                            End Using
                        End If
                        ' Only tool rows with CodTipFer 'P' are affected. Unlike forecasts, the
                        ' list items are removed before the delete runs, and the delete's result
                        ' has no effect on the task delete.
                        If Seleccionar.CBFerramentas.Checked Then
                            TMP = "SELECT UltAptPrv FROM FerrOT WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND CodTipFer = 'P' AND UltAptTrf = " & .SelectedItems(0).Tag
                            Using DS As DataSet = Funções.BDSelect(TMP)
                                If DS.Tables.Count Then
                                    Try
                                        For Each Dr As DataRow In DS.Tables(0).Rows
                                            If Not Dr.IsNull("UltAptPrv") Then
                                                Dim X = LVPFerramentas.Items.Cast(Of ListViewItem).FirstOrDefault(Function(ft) ft.Text = Dr.Item("UltAptPrv").ToString)
                                                If X IsNot Nothing Then LVPFerramentas.Items.Remove(X)
                                            End If
                                        Next
                                        If DS.Tables(0).Rows.Count Then
                                            TMP = "DELETE FROM FerrOT WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND CodTipFer = 'P' AND UltAptTrf = " & .SelectedItems(0).Tag
                                            Funções.BDDelete(TMP)
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                                DS.Clear()
                            End Using
                        Else
                            ' Unchecked tools are detached the same way as forecasts: matched
                            ' items get the normal color and the CodFMP-or-empty text, then
                            ' UltAptTrf is cleared on the matching 'P' rows.
                            TMP = "SELECT UltAptPrv FROM FerrOT WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND CodTipFer = 'P' AND UltAptTrf = " & .SelectedItems(0).Tag
                            Using DS As DataSet = Funções.BDSelect(TMP)
                                If DS.Tables.Count Then
                                    Try
                                        For Each Dr As DataRow In DS.Tables(0).Rows
                                            If Not Dr.IsNull("UltAptPrv") Then
                                                Dim X = LVPFerramentas.Items.Cast(Of ListViewItem).FirstOrDefault(Function(fm) fm.Text = Dr.Item("UltAptPrv").ToString)
                                                If X IsNot Nothing Then
                                                    X.ForeColor = SystemColors.WindowText
                                                    X.Text = If(NroFic <> -1, RegFMP.CodFMP, "")
                                                End If
                                            End If
                                        Next
                                        If DS.Tables(0).Rows.Count Then
                                            Campos(0).Campo = "UltAptTrf"
                                            Campos(0).Tipo = DbType.Double
                                            Campos(0).Valor = ""
                                            Funções.BDActualizar("FerrOT", Campos, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND CodTipFer = 'P' AND UltAptTrf = " & .SelectedItems(0).Tag)
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                                DS.Clear()
                            End Using
                        End If
                        ' Documents with CodTipDoc 'P' follow the same pattern as tools, with one
                        ' addition described below.
                        If Seleccionar.CBDocumentos.Checked Then
                            TMP = "SELECT UltAptDoc FROM LinksOts WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND CodTipDoc = 'P' AND UltAptTrf = " & .SelectedItems(0).Tag
                            Using DS As DataSet = Funções.BDSelect(TMP)
                                If DS.Tables.Count Then
                                    Try
                                        For Each Dr As DataRow In DS.Tables(0).Rows
                                            If Not Dr.IsNull("UltAptDoc") Then
                                                Dim X = LVPDocumentos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(lk) lk.Text = Dr.Item("UltAptDoc").ToString)
                                                If X IsNot Nothing Then
                                                    LVPDocumentos.Items.Remove(X)
                                                End If
                                                ' The in-memory Documentos collection is searched
                                                ' separately from the list, so an entry with the
                                                ' same UltAptDoc is dropped even when no list item
                                                ' matched.
                                                Dim Y = Documentos.FirstOrDefault(Function(d) d.UltAptDoc = Dr.Item("UltAptDoc").ToString)
                                                If Y IsNot Nothing Then Documentos.Remove(Y)
                                            End If
                                        Next
                                        ' The delete runs only when the select returned rows, and
                                        ' its result is not checked.
                                        If DS.Tables(0).Rows.Count Then
                                            TMP = "DELETE FROM LinksOTs WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND CodTipDoc = 'P' AND UltAptTrf = " & .SelectedItems(0).Tag
                                            Funções.BDDelete(TMP)
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                                DS.Clear()
                            End Using
                        Else
                            ' Unchecked documents are detached like forecasts and tools.
                            ' Documentos keeps its entries in this branch.
                            TMP = "SELECT UltAptDoc FROM LinksOts WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND CodTipDoc = 'P' AND UltAptTrf = " & .SelectedItems(0).Tag
                            Using DS As DataSet = Funções.BDSelect(TMP)
                                If DS.Tables.Count Then
                                    Try
                                        For Each Dr As DataRow In DS.Tables(0).Rows
                                            If Not Dr.IsNull("UltAptDoc") Then
                                                Dim X = LVPDocumentos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(lk) lk.Text = Dr.Item("UltAptDoc").ToString)
                                                If X IsNot Nothing Then
                                                    X.ForeColor = SystemColors.WindowText
                                                    X.Text = If(NroFic <> -1, RegFMP.CodFMP, "")
                                                End If
                                            End If
                                        Next
                                        If DS.Tables(0).Rows.Count Then
                                            Campos(0).Campo = "UltAptTrf"
                                            Campos(0).Tipo = DbType.Double
                                            Campos(0).Valor = ""
                                            Funções.BDActualizar("LinksOts", Campos, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND CodTipDoc = 'P' AND UltAptTrf = " & .SelectedItems(0).Tag)
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                                DS.Clear()
                            End Using
                        End If
                        ' The task row is deleted last, because every query above finds the linked
                        ' rows by this task's UltAptTrf. The in-memory list, the view and
                        ' renumbering are touched only if this delete reports success. The delete
                        ' is skipped when the forecast delete failed. The other linked rows have
                        ' already been deleted or unlinked by then either way.
                        TMP = "DELETE FROM TarefasOts WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND UltAptTrf = " & .SelectedItems(0).Tag
                        If Not PrvFalhou AndAlso Funções.BDDelete(TMP) Then
                            ' TrfPrep entries are removed only when the Tag is numeric, by
                            ' matching each entry's CodIntPrep against the Tag.
                            If IsNumeric(.SelectedItems(0).Tag) Then TrfPrep.RemoveAll(Function(t) t.CodIntPrep = .SelectedItems(0).Tag)
                            ' The index is saved before the removal so the selection can move to
                            ' the item that slides into its place. When the last item was removed,
                            ' the new last item is selected instead. Example: with 4 items,
                            ' removing index 3 leaves Count at 3, so Index becomes 2.
                            Dim Index = .SelectedItems(0).Index
                            .Items.RemoveAt(Index)
                            If .Items.Count Then
                                If .Items.Count <= Index Then Index = .Items.Count - 1
                                .Items(Index).Selected = True
                                .Items(Index).Focused = True
                            End If
                            Call CalcularTDM()
                            ' Aplicar is enabled only when Alterar is set.
                            If Alterar Then Aplicar.Enabled = True
                            Reordenar = True
                        End If
                        ' Reordenar is True only after a successful task delete, and a NroTrf of 0
                        ' makes the And false, so renumbering needs both. Example: deleting 003
                        ' from tasks 001 to 005 renumbers 004 and 005 as 003 and 004.
                        If Reordenar And NroTrf Then
                            For Each Itm As ListViewItem In .Items
                                If IsNumeric(Itm.Text) AndAlso CInt(Itm.Text) > NroTrf Then
                                    Campos(0).Campo = "NroPlnMan"
                                    Campos(0).Tipo = DbType.Double
                                    ' Only items numbered above the deleted task are shifted down
                                    ' by one.
                                    Campos(0).Valor = CInt(Itm.Text) - 1
                                    ' NroPlnMan is decremented in TarefasOts first. The item's
                                    ' three-digit text changes only when that update succeeds, so
                                    ' the list keeps the stored number.
                                    If Funções.BDActualizar("TarefasOts", Campos, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND UltAptTrf = " & Itm.Tag) Then
                                        Itm.Text = (CInt(Itm.Text) - 1).ToString("000")
                                    End If
                                End If
                            Next
                        End If
                        ' These run after any OK on the dialog, whether or not the task delete
                        ' succeeded.
                        Call ActualizarNroPreparacoes()
                        Call VerificarModoFalhaDiag()
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F2530"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            ' Focus returns to the task list on every path, including no selection and a gray
            ' item.
            .Select()
            .Focus()
        End With
        ' The dialog is disposed here rather than in a Using block, after every branch has
        ' finished reading its check boxes.
        Seleccionar.Dispose()
        ' Totals are refreshed on every call, even when nothing was deleted. After a successful
        ' delete, CalcularTDM therefore runs twice.
        Call CalcularTDM()
        Call CalcularCustoPrvMaoObra()
        Call CalcularCustoPrvMateriais()
        Call CalcularCustoPrvOutros()
        With LVPreparacoes
            .Sort()
            ' CBTarefas is visible only while the task list has items, since a nonzero Count
            ' converts to True.
            CBTarefas.Visible = .Items.Count
            ' When deletion or sorting left nothing selected, the first item is selected, focused
            ' and scrolled into view.
            If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If
            Funções.RedimListView(LVPreparacoes)
        End With
        ' The labour, materials, other and document lists get the same sort, first-item selection
        ' and column resize.
        With LVPMaoObra
            .Sort()
            If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If
            Funções.RedimListView(LVPMaoObra)
        End With
        With LVPMateriais
            .Sort()
            If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If
            Funções.RedimListView(LVPMateriais)
        End With
        With LVPOutros
            .Sort()
            If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If
            Funções.RedimListView(LVPOutros)
        End With
        With LVPDocumentos
            .Sort()
            If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If
            Funções.RedimListView(LVPDocumentos)
        End With
    End Sub
End Class
End Namespace
