' Fills the LVPontosLeitura list with the readings of the order whose key is held in CodOT.Tag.
' Each reading is joined with its point description and unit, and with the object's reference and
' alarm limits. CarregarOTPontosLeitura queries through Funcoes.BDSelect and builds the items
' off-screen, then adds them in one batch. It then restores the CSPontosLeitura sorter, sorts the
' list and selects the first row, while each item's icon comes from comparing its reading with the
' two alarm limits.
Imports ObsaRen
Partial Public Class RegOTHist
    Inherits System.Windows.Forms.Form

    Public Sub CarregarOTPontosLeitura()
        Dim BDComando As String = String.Empty
        Dim LVPontosLeituraItens As New List(Of ListViewItem)

        With LVPontosLeitura
            .Items.Clear()

            ' The sorter is removed while items are added so the list is not re-sorted on each
            ' insert; it is put back and applied once the list is filled.
            .ListViewItemSorter = Nothing
            .BeginUpdate()

            ' Both joins are LEFT joins, so a reading with no matching point or object row still
            ' appears, with those columns null; PontosObj must match on both object and point.
            BDComando = "SELECT " &
                        "Leituras.UltPonto_, " &
                        "Leituras.CodPonto_, " &
                        "ParamLeitura.DscPonto_, " &
                        "ParamLeitura.UndPonto_, " &
                        "PontosObj.RefMinPto, " &
                        "PontosObj.RefMaxPto, " &
                        "Leituras.DatLeitur, " &
                        "Leituras.VlrLeitur, " &
                        "Leituras.CodFunCnr, " &
                        "PontosObj.RefAlm01_, " &
                        "PontosObj.RefAlm02_ " &
                        "FROM ((Leituras " &
                        "LEFT JOIN ParamLeitura ON Leituras.CodPonto_ = ParamLeitura.CodPonto_) " &
                        "LEFT JOIN PontosObj ON Leituras.CodObjeto = PontosObj.CodObjeto AND Leituras.CodPonto_ = PontosObj.CodPonto_) " &
                        "WHERE Leituras.CodOrdClb = '" & Funcoes.FixString(CodOT.Tag) & "' " &
                        "ORDER BY Leituras.CodPonto_"

            Using MyDS As DataSet = Funcoes.BDSelect(BDComando)
                ' With no table returned, nothing is added, but the sorter, EndUpdate and
                ' first-row selection below still run.
                If MyDS.Tables.Count <> 0 Then
                    Try
                        For Each MyRow As DataRow In MyDS.Tables(0).Rows
                            ' Rows without UltPonto_ are skipped entirely, since that value
                            ' becomes the item's Tag.
                            If MyRow.IsNull("UltPonto_") = False Then
                                Dim LVItem As New ListViewItem
                                With LVItem
                                    .Tag = MyRow.Item("UltPonto_")

                                    ' The text is the point code, with " - description" appended
                                    ' only when the description is non-empty; a null or empty code
                                    ' leaves the text blank.
                                    If MyRow.IsNull("CodPonto_") = False Then
                                        If MyRow.Item("CodPonto_") <> "" Then
                                            .Text = MyRow.Item("CodPonto_")
                                            If MyRow.IsNull("DscPonto_") = False Then
                                                If MyRow.Item("DscPonto_") <> "" Then
                                                    .Text = .Text & " - " & MyRow.Item("DscPonto_")
                                                End If
                                            End If
                                        End If
                                    End If
                                    .SubItems.Add(If(MyRow.IsNull("UndPonto_") = False, MyRow.Item("UndPonto_"), ""))
                                    ' A missing reference limit is shown as 0, e.g. "0.000", while
                                    ' 1234.5 shows as "1,234.500" using the current culture's
                                    ' separators.
                                    .SubItems.Add(CDbl(If(MyRow.IsNull("RefMinPto") = False, MyRow.Item("RefMinPto"), 0)).ToString("#,##0.000"))
                                    .SubItems.Add(CDbl(If(MyRow.IsNull("RefMaxPto") = False, MyRow.Item("RefMaxPto"), 0)).ToString("#,##0.000"))
                                    ' Dates use the configured date format plus a 24-hour time,
                                    ' e.g. " 14:05".
                                    .SubItems.Add(If(MyRow.IsNull("DatLeitur"), "", CDate(MyRow.Item("DatLeitur")).ToString(Propriedades.DateFormat & " HH:mm")))
                                    ' Unlike the limits, a missing reading value is left blank
                                    ' rather than shown as zero.
                                    .SubItems.Add(If(MyRow.IsNull("VlrLeitur"), "", CDbl(MyRow.Item("VlrLeitur")).ToString("#,##0.000")))
                                    .SubItems.Add(If(MyRow.IsNull("CodFunCnr") = False, MyRow.Item("CodFunCnr"), ""))

                                    ' An icon is graded only when the value and both alarm limits
                                    ' are present; otherwise index 0 is used.
                                    If MyRow.IsNull("VlrLeitur") = False And MyRow.IsNull("RefAlm01_") = False And MyRow.IsNull("RefAlm02_") = False Then
                                        ' For rising limits, e.g. RefAlm01_=10 and RefAlm02_=20, a
                                        ' value of 5 gives index 1, 15 gives 2, and 20 or more
                                        ' gives 3.
                                        If CDbl(MyRow.Item("RefAlm02_")) > CDbl(MyRow.Item("RefAlm01_")) Then
                                            If CDbl(MyRow.Item("VlrLeitur")) < CDbl(MyRow.Item("RefAlm01_")) Then
                                                .ImageIndex = 1
                                            ElseIf CDbl(MyRow.Item("VlrLeitur")) >= CDbl(MyRow.Item("RefAlm01_")) And CDbl(MyRow.Item("VlrLeitur")) < CDbl(MyRow.Item("RefAlm02_")) Then
                                                .ImageIndex = 2
                                            Else
                                                .ImageIndex = 3
                                            End If
                                        Else
                                            ' With equal limits there is no middle band: a value
                                            ' at or below the limit gives 1, anything above gives
                                            ' 3.
                                            If CDbl(MyRow.Item("RefAlm02_")) = CDbl(MyRow.Item("RefAlm01_")) Then
                                                If CDbl(MyRow.Item("VlrLeitur")) <= CDbl(MyRow.Item("RefAlm01_")) Then
                                                    .ImageIndex = 1
                                                Else
                                                    .ImageIndex = 3
                                                End If
                                            Else
                                                ' For falling limits, e.g. RefAlm01_=20 and
                                                ' RefAlm02_=10, a value of 25 gives 1, 15 gives 2,
                                                ' and 10 or less gives 3.
                                                If CDbl(MyRow.Item("RefAlm02_")) < CDbl(MyRow.Item("RefAlm01_")) Then
                                                    If CDbl(MyRow.Item("VlrLeitur")) > CDbl(MyRow.Item("RefAlm01_")) Then
                                                        .ImageIndex = 1
                                                    ElseIf CDbl(MyRow.Item("VlrLeitur")) <= CDbl(MyRow.Item("RefAlm01_")) And CDbl(MyRow.Item("VlrLeitur")) > CDbl(MyRow.Item("RefAlm02_")) Then
                                                        .ImageIndex = 2
                                                    Else
                                                        .ImageIndex = 3
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Else
                                        .ImageIndex = 0
                                    End If
                                    LVPontosLeituraItens.Add(LVItem)
                                End With
                            End If
                        Next MyRow
                        ' The batch is added only after the whole loop succeeds; an exception in
                        ' any row discards all items built so far.
                        LVPontosLeitura.Items.AddRange(LVPontosLeituraItens.ToArray)
                    Catch ex As Exception
                        ' Errors while reading rows are shown in the Erro dialog instead of
                        ' propagating, so the list is still finalised below.
                        With New Erro
                            .Produto = Principal.Produto
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                            .Dispose()
                        End With
                    End Try
                End If
                MyDS.Clear()
            End Using
            LVPontosLeituraItens.Clear()
            With LVPontosLeitura
                ' The sorter is reapplied and sorted before EndUpdate so the list is redrawn once,
                ' already in order.
                .ListViewItemSorter = CSPontosLeitura
                .Sort()
                .EndUpdate()
                ' The first row is selected, focused and scrolled into view only if at least one
                ' item was added.
                If .Items.Count <> 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                    .Items(0).EnsureVisible()
                End If
                ' Funcoes.RedimListView runs last, on the sorted and filled list.
                Funcoes.RedimListView(LVPontosLeitura)
            End With
        End With
    End Sub

End Class
