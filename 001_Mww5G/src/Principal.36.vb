' Deletes the article selected in LVPrincipal, either from the warehouse named by
' MateriaisArmazem.CodeText or from the master article list. The warehouse routine runs a fixed
' chain of database checks for stock, suppliers, inventories, movements, orders and material and
' purchase requests. The first check that returns rows warns the user or opens an ApagarRegisto
' dialog listing the blocking records, and stops the routine before any delete. The master-list
' routine leaves the whole decision and the delete to Main.ExcluirMaterialMestreArtigos. After a
' successful delete, both routines remove the list item, select a neighbouring row, refresh the
' StatusItem count and return focus to the list.
Option Explicit On

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "Funcoes"
    Public Sub ExcluirMaterialArmazem()

        ' Sql is reused by every check in turn, and each block overwrites it before use.
        Dim Sql As String = String.Empty
        ' Set True by the first check that finds blocking records. Each later block runs only
        ' while it is still False, so one call shows at most one warning or dialog, and the DELETE
        ' runs only if every check came back empty.
        Dim Verificacao As Boolean = False

        With LVPrincipal

            ' Only the first selected item is used. With nothing selected the routine shows the
            ' F0427 message and goes straight to refocusing the list.
            If .SelectedItems.Count <> 0 Then

                ' Stock check: a row comes back only when SldExsArt is non-null and non-zero. For
                ' example, a balance of 5 (or -2) blocks the delete with a plain message, while
                ' NULL or 0 lets it continue.
                Sql = "SELECT CodArtigo" & _
                    " FROM Artigos" & _
                    " WHERE CodArtigo = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'" & _
                    " AND CodArmaze = '" & Funções.FixString(MateriaisArmazem.CodeText) & "'" & _
                    " AND (SldExsArt IS NOT NULL" & _
                    " AND SldExsArt <> 0)"
                Using DS As DataSet = Funções.BDSelect(Sql)

                    ' A DataSet with no tables and a table with no rows are both treated as
                    ' "nothing blocking".
                    If DS.Tables.Count <> 0 Then

                        If DS.Tables(0).Rows.Count <> 0 Then
                            MsgBox(Funções.LoadString("F1967"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            Verificacao = True
                        End If

                    End If

                    ' Empties the tables before the Using block disposes the DataSet.
                    DS.Clear()

                End Using

                If Verificacao = False Then

                    ' Subquery of the suppliers linked to this article in this warehouse, grouped
                    ' so each supplier appears once. It is appended as "AND CodForNcd IN (...)"
                    ' straight onto the text from Main.ApagarRegistoFornecedores, so that text
                    ' must already contain a WHERE clause and end with a space.
                    Sql = "SELECT CodForNcd" & _
                        " FROM Art_Fcd" & _
                        " WHERE CodArtigo = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'" & _
                        " AND CodArmaze = '" & Funções.FixString(MateriaisArmazem.CodeText) & "'" & _
                        " GROUP BY CodForNcd"
                    Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoFornecedores() & "AND CodForNcd IN (" & Sql & ")")

                        If DS.Tables.Count <> 0 Then

                            If DS.Tables(0).Rows.Count <> 0 Then
                                ' The Tag tells the dialog what kind of records DS holds. The
                                ' label shows the resource message followed by a blank line and
                                ' the article code.
                                Dim ApagarRegisto As ApagarRegisto = New ApagarRegisto With {
                                    .Tag = "Fornecedor"
                                }
                                ApagarRegisto.LBErro.Text = Funções.LoadString("F2598") & _
                                    Environment.NewLine & Environment.NewLine & _
                                    .SelectedItems.Item(0).Text
                                ApagarRegisto.DS = DS
                                ' ShowDialog is modal, so the dialog reads DS while it is still
                                ' inside the Using block, before it is cleared and disposed.
                                ApagarRegisto.ShowDialog()
                                Verificacao = True
                            End If

                        End If

                        DS.Clear()

                    End Using

                End If

                If Verificacao = False Then

                    ' The inner query gathers every inventory id that lists this article, from any
                    ' warehouse. The outer query keeps only those inventories that belong to this
                    ' warehouse. For example, if the article appears in inventories 10 and 12 and
                    ' only 12 belongs here, one row comes back and blocks the delete.
                    Sql = "SELECT UltInvTar" & _
                        " FROM It_Inventario" & _
                        " WHERE CodArtigo = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'" & _
                        " GROUP BY UltInvTar"
                    Sql = "SELECT UltInvTar, DatInvTar, CodInvTar, DscInvTar, PctRlzInv, FlgCnsLid" & _
                        " FROM Inventario" & _
                        " WHERE UltInvTar IN (" & Sql & ")" & _
                        " AND CodArmaze = '" & Funções.FixString(MateriaisArmazem.CodeText) & "'"
                    Using DS As DataSet = Funções.BDSelect(Sql)

                        If DS.Tables.Count <> 0 Then

                            If DS.Tables(0).Rows.Count <> 0 Then
                                Dim ApagarRegisto As ApagarRegisto = New ApagarRegisto With {
                                    .Tag = "Inventarios"
                                }
                                ApagarRegisto.LBErro.Text = Funções.LoadString("F2595") & _
                                    Environment.NewLine & Environment.NewLine & _
                                    .SelectedItems.Item(0).Text & " - " & .SelectedItems.Item(0).SubItems(1).Text
                                ApagarRegisto.DS = DS
                                ApagarRegisto.ShowDialog()
                                Verificacao = True
                            End If

                        End If

                        DS.Clear()

                    End Using

                End If

                If Verificacao = False Then

                    ' Movement check, written in two dialects chosen by MotorBD. The JET text
                    ' wraps each join in nested parentheses, as Access requires for multiple
                    ' joins. It joins Forneced twice, using alias Forneced_1, so the entry's
                    ' supplier and the Cadap client are looked up independently.
                    If Propriedades.MotorBD = "JET" Then
                        ' A movement counts when its entry has no supplier or a supplier of type
                        ' 'F', and its Cadap record has no client or a client of type 'C'. The
                        ' last two conditions restrict the search to this article in this
                        ' warehouse.
                        Sql = "SELECT Movimentos.UltMovMto, Movimentos.CodMovMto, Movimentos.DatMovMto," & _
                            " MestreArtigos.UndArtigo," & _
                            " Movimentos.QtdMovMto, Movimentos.QtdTotArt," & _
                            " Entradas.CodEntrda, Entradas.DscEntrda," & _
                            " Entradas.CodForNcd, Forneced.NomFtsFcd," & _
                            " Forneced_1.NomFtsFcd," & _
                            " Cadap.CodOrdClb, Calibra.DscOrdClb," & _
                            " Cadap.CodObjeto, Objectos.DscObjeto," & _
                            " Cadap.FlgTipEnt," & _
                            " Cadap.CodCenCst, Cencusto.DscCenCst, Cadap.CodCliNte," & _
                            " Inventario.CodInvTar, Inventario.DscInvTar," & _
                            " Transferencias.CodTrfcia, Transferencias.DscTrfcia," & _
                            " Transferencias.CodArz02_, Armazem.DscArmaze" & _
                            " FROM (((((((((((Movimentos" & _
                            " LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda)" & _
                            " LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg)" & _
                            " LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo)" & _
                            " LEFT JOIN Forneced ON Entradas.CodForNcd = Forneced.CodForNcd)" & _
                            " LEFT JOIN Forneced AS Forneced_1 ON Cadap.CodCliNte = Forneced_1.CodForNcd)" & _
                            " LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb)" & _
                            " LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto)" & _
                            " LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst)" & _
                            " LEFT JOIN Inventario ON Movimentos.UltInvTar = Inventario.UltInvTar)" & _
                            " LEFT JOIN Transferencias ON Movimentos.UltTrfcia = Transferencias.UltTrfcia)" & _
                            " LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze)" & _
                            " WHERE (Entradas.CodForNcd IS NULL" & _
                            " OR Entradas.CodForNcd = ''" & _
                            " OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F'))" & _
                            " AND (Cadap.CodCliNte IS NULL" & _
                            " OR Cadap.CodCliNte = ''" & _
                            " OR (Cadap.CodCliNte <> '' AND Forneced_1.CodTipEnt = 'C'))" & _
                            " AND Movimentos.CodArmaze = '" & Funções.FixString(MateriaisArmazem.CodeText) & "'" & _
                            " AND Movimentos.CodArtigo = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "' "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        ' SQL Server variant. It joins Forneced once, matching either the entry
                        ' supplier or the Cadap client, so both CodTipEnt tests apply to that
                        ' single joined row. It also omits the Forneced_1.NomFtsFcd column, so the
                        ' DataSet handed to the dialog has one column fewer than in the JET
                        ' variant.
                        Sql = "SELECT Movimentos.UltMovMto, Movimentos.CodMovMto, Movimentos.DatMovMto," & _
                            " MestreArtigos.UndArtigo," & _
                            " Movimentos.QtdMovMto, Movimentos.QtdTotArt," & _
                            " Entradas.CodEntrda, Entradas.DscEntrda," & _
                            " Entradas.CodForNcd, Forneced.NomFtsFcd," & _
                            " Cadap.CodOrdClb, Calibra.DscOrdClb," & _
                            " Cadap.CodObjeto, Objectos.DscObjeto," & _
                            " Cadap.FlgTipEnt," & _
                            " Cadap.CodCenCst, Cencusto.DscCenCst, Cadap.CodCliNte," & _
                            " Inventario.CodInvTar, Inventario.DscInvTar," & _
                            " Transferencias.CodTrfcia, Transferencias.DscTrfcia," & _
                            " Transferencias.CodArz02_, Armazem.DscArmaze" & _
                            " FROM ((((((((((Movimentos" & _
                            " LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda)" & _
                            " LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg)" & _
                            " LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo)" & _
                            " LEFT JOIN Forneced ON (Entradas.CodForNcd = Forneced.CodForNcd OR Cadap.CodCliNte = Forneced.CodForNcd))" & _
                            " LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb)" & _
                            " LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto)" & _
                            " LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst)" & _
                            " LEFT JOIN Inventario ON Movimentos.UltInvTar = Inventario.UltInvTar)" & _
                            " LEFT JOIN Transferencias ON Movimentos.UltTrfcia = Transferencias.UltTrfcia)" & _
                            " LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze)" & _
                            " WHERE (Entradas.CodForNcd IS NULL" & _
                            " OR Entradas.CodForNcd = ''" & _
                            " OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F'))" & _
                            " AND (Cadap.CodCliNte IS NULL" & _
                            " OR Cadap.CodCliNte = ''" & _
                            " OR (Cadap.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))" & _
                            " AND Movimentos.CodArmaze = '" & Funções.FixString(MateriaisArmazem.CodeText) & "'" & _
                            " AND Movimentos.CodArtigo = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "' "
                    End If

                    ' Any single movement row for the article in this warehouse is enough to block
                    ' the delete.
                    Using DS As DataSet = Funções.BDSelect(Sql)

                        If DS.Tables.Count <> 0 Then

                            If DS.Tables(0).Rows.Count <> 0 Then
                                Dim ApagarRegisto As ApagarRegisto = New ApagarRegisto With {
                                    .Tag = "MovimentosArtigo"
                                }
                                ApagarRegisto.LBErro.Text = Funções.LoadString("F2156") & _
                                    Environment.NewLine & Environment.NewLine & _
                                    .SelectedItems.Item(0).Text & " - " & .SelectedItems.Item(0).SubItems(1).Text
                                ApagarRegisto.DS = DS
                                ApagarRegisto.ShowDialog()
                                Verificacao = True
                            End If

                        End If

                        DS.Clear()

                    End Using

                End If

                If Verificacao = False Then

                    ' Order lines for this article and warehouse. The appended filter refers to
                    ' ReqEnc.UltRqcEnc, so the query from Main.ApagarRegistoEncomendas must expose
                    ' the ReqEnc table and end in a WHERE clause ready for another AND.
                    Sql = "SELECT UltRqcEnc" & _
                        " FROM ReqEncItem" & _
                        " WHERE CodArtigo = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'" & _
                        " AND CodArmaze = '" & Funções.FixString(MateriaisArmazem.CodeText) & "'"
                    Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoEncomendas() & "AND ReqEnc.UltRqcEnc IN (" & Sql & ")")

                        If DS.Tables.Count <> 0 Then

                            If DS.Tables(0).Rows.Count <> 0 Then
                                Dim ApagarRegisto As ApagarRegisto = New ApagarRegisto With {
                                    .Tag = "Encomendas"
                                }
                                ApagarRegisto.LBErro.Text = Funções.LoadString("F2847") & _
                                    Environment.NewLine & Environment.NewLine & _
                                    .SelectedItems.Item(0).Text & " - " & .SelectedItems.Item(0).SubItems(1).Text
                                ApagarRegisto.DS = DS
                                ApagarRegisto.ShowDialog()
                                Verificacao = True
                            End If

                        End If

                        DS.Clear()

                    End Using

                End If

                If Verificacao = False Then

                    ' The same order check repeated against ReqEncItemConsul. It uses the same
                    ' base query, tag and message as the check above, so the user sees the same
                    ' kind of dialog whichever table holds the line.
                    Sql = "SELECT UltRqcEnc" & _
                        " FROM ReqEncItemConsul" & _
                        " WHERE CodArtigo = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'" & _
                        " AND CodArmaze = '" & Funções.FixString(MateriaisArmazem.CodeText) & "'"
                    Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoEncomendas() & "AND ReqEnc.UltRqcEnc IN (" & Sql & ")")

                        If DS.Tables.Count <> 0 Then

                            If DS.Tables(0).Rows.Count <> 0 Then
                                Dim ApagarRegisto As ApagarRegisto = New ApagarRegisto With {
                                    .Tag = "Encomendas"
                                }
                                ApagarRegisto.LBErro.Text = Funções.LoadString("F2847") & _
                                    Environment.NewLine & Environment.NewLine & _
                                    .SelectedItems.Item(0).Text & " - " & .SelectedItems.Item(0).SubItems(1).Text
                                ApagarRegisto.DS = DS
                                ApagarRegisto.ShowDialog()
                                Verificacao = True
                            End If

                        End If

                        DS.Clear()

                    End Using

                End If

                If Verificacao = False Then

                    ' Material requests. The appended text starts with "AND", so
                    ' Main.ApagarRegistoPedidosMat must already contain a WHERE clause that refers
                    ' to Req_Saida and It_Req_Saida.
                    Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoPedidosMat() & _
                        "AND Req_Saida.CodArmaze = '" & Funções.FixString(MateriaisArmazem.CodeText) & "'" & _
                        " AND It_Req_Saida.CodArtigo = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'")

                        If DS.Tables.Count <> 0 Then

                            If DS.Tables(0).Rows.Count <> 0 Then
                                Dim ApagarRegisto As ApagarRegisto = New ApagarRegisto With {
                                    .Tag = "PedidosMat"
                                }
                                ApagarRegisto.LBErro.Text = Funções.LoadString("F3262") & _
                                    Environment.NewLine & Environment.NewLine & _
                                    .SelectedItems.Item(0).Text & " - " & .SelectedItems.Item(0).SubItems(1).Text
                                ApagarRegisto.DS = DS
                                ApagarRegisto.ShowDialog()
                                Verificacao = True
                            End If

                        End If

                        DS.Clear()

                    End Using

                End If

                If Verificacao = False Then

                    ' Purchase requests. Unlike the other checks, the appended text starts with
                    ' "WHERE", so Main.ApagarRegistoPedidosCmp must return a query without its own
                    ' WHERE clause.
                    Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoPedidosCmp() & _
                        "WHERE ItReqCompra.CodArmaze = '" & Funções.FixString(MateriaisArmazem.CodeText) & "'" & _
                        " AND ItReqCompra.CodArtigo = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'")

                        If DS.Tables.Count <> 0 Then

                            If DS.Tables(0).Rows.Count <> 0 Then
                                Dim ApagarRegisto As ApagarRegisto = New ApagarRegisto With {
                                    .Tag = "PedidosCmp"
                                }
                                ApagarRegisto.LBErro.Text = Funções.LoadString("F3362") & _
                                    Environment.NewLine & Environment.NewLine & _
                                    .SelectedItems.Item(0).Text & " - " & .SelectedItems.Item(0).SubItems(1).Text
                                ApagarRegisto.DS = DS
                                ApagarRegisto.ShowDialog()
                                Verificacao = True
                            End If

                        End If

                        DS.Clear()

                    End Using

                End If

                If Verificacao = False Then

                    ' Confirmation is reached only when every check found nothing. DefaultButton2
                    ' makes No the default, so pressing Enter cancels the delete.
                    If MsgBox(Funções.LoadString("F1097") & " " & _
                              .SelectedItems.Item(0).Text & " - " & .SelectedItems.Item(0).SubItems(1).Text & " ?", _
                              MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, _
                              Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                        ' Removes only this article's row for the current warehouse. The list and
                        ' status are updated only when BDDelete reports success.
                        If Funções.BDDelete("DELETE FROM Artigos" & _
                                            " WHERE CodArtigo = '" & Funções.FixString(.SelectedItems.Item(0).Text) & "'" & _
                                            " AND CodArmaze = '" & Funções.FixString(MateriaisArmazem.CodeText) & "'") Then

                            ' After RemoveAt, the same index points to the row that followed the
                            ' deleted one, and it is clamped when the last row was removed. For
                            ' example, with 5 rows, deleting index 1 selects the former index 2,
                            ' and deleting index 4 leaves 4 rows, so 4 <= 4 and index 3 is
                            ' selected.
                            Dim Index As Integer = .SelectedItems.Item(0).Index
                            .Items.RemoveAt(Index)

                            If .Items.Count <> 0 Then

                                If .Items.Count <= Index Then
                                    Index = .Items.Count - 1
                                End If

                                ' Selecting, focusing and scrolling to the neighbour keeps
                                ' keyboard navigation on the list where the user was.
                                .Items(Index).Selected = True
                                .Items(Index).Focused = True
                                .Items(Index).EnsureVisible()

                            End If

                            ' Shows the remaining row count with the F0431 suffix, or clears the
                            ' status when the list is empty.
                            StatusItem.Text = If(.Items.Count <> 0,
                                                 .Items.Count & " " & Funções.LoadString("F0431"),
                                                 "")

                        End If

                    End If

                End If

            Else
                ' Reached only when no row is selected.
                MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If

            ' Runs on every path, whether the delete succeeded, was blocked, was cancelled or had
            ' nothing selected, so focus always returns to the list.
            .Select()
            .Focus()

        End With

    End Sub

    ''' <summary>
    ''' Deletes the selected article from the master list. All dependency checks and the delete
    ''' itself are left to Main.ExcluirMaterialMestreArtigos, and this form only updates its own
    ''' list when that call returns True.
    ''' </summary>
    Public Sub ExcluirMaterialMestreArtigos()

        With LVPrincipal

            If .SelectedItems.Count <> 0 Then

                ' The wait cursor covers the call into Main, which may show its own dialogs, and
                ' is reset after the call whatever the result.
                Cursor = Cursors.WaitCursor

                ' Passes the code and description of the first selected row, plus this form's
                ' Name, to identify the caller. A False result leaves the list untouched.
                If Main.ExcluirMaterialMestreArtigos(New ObsaRen.Functions.Artigo With {
                                                                        .CodArtigo = LVPrincipal.SelectedItems.Item(0).Text,
                                                                        .DscArtigo = LVPrincipal.SelectedItems.Item(0).SubItems(1).Text
                                                                    }, Name) Then

                    ' Same neighbour reselection as the warehouse delete: keep the index, or clamp
                    ' it to the new last row.
                    Dim Index As Integer = .SelectedItems.Item(0).Index
                    .Items.RemoveAt(Index)

                    If .Items.Count <> 0 Then

                        If .Items.Count <= Index Then
                            Index = .Items.Count - 1
                        End If

                        .Items(Index).Selected = True
                        .Items(Index).Focused = True
                        .Items(Index).EnsureVisible()

                    End If

                    ' The count shown is the rows still in the list after the removal, blank when
                    ' none remain.
                    StatusItem.Text = If(.Items.Count <> 0,
                                         .Items.Count & " " & Funções.LoadString("F0431"),
                                         "")

                End If

                Cursor = Cursors.Default

            Else
                ' Reached only when no row is selected, and the cursor is never changed on this
                ' path.
                MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If

            ' Focus returns to the list on every path, as in the warehouse delete.
            .Select()
            .Focus()

        End With

    End Sub

#End Region

End Class
