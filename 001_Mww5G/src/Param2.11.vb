' Fills the form's shared list view, LVParam, with rows from a different table for each kind of
' parameter: delivery locations, lots, currencies, reprocessing reasons, additional notes and
' organs. Every loader follows the same path. It detaches the sorter, queries through
' Funções.BDSelect, builds ListViewItems in a local list and adds them with one AddRange. Any
' exception is shown in an Erro dialog. It then re-attaches CSParam, sorts, sets the sort icon,
' writes the item count to StatusLabel, focuses the list and calls RedimListView. The loaders
' share the DS dataset field and the CSParam comparer, so the order left by one load carries into
' the next unless a loader resets it.
Imports ObsaRen

Partial Public Class Param2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Condicao is appended verbatim after the table name, so the caller passes a whole clause with
    ''' its own WHERE or ORDER BY keyword, or an empty string to list every location.
    ''' </summary>
    Sub CarregarLocaisEntrega(ByVal Condicao As String)
        Dim SQL As String = String.Empty
        Dim Itens As New List(Of ListViewItem)
        ' The sorter is detached before items are added so the list view does not re-sort on each
        ' insertion; it is attached again once loading ends.
        LVParam.ListViewItemSorter = Nothing
        LVParam.Items.Clear()
        LVParam.BeginUpdate()
        SQL = "SELECT CodLclEnt, DscLclEnt FROM LocaisEnt " & Condicao
        DS = Funções.BDSelect(SQL)
        ' With no result table, the row loop is skipped but the trailing reset of sorter, status
        ' and focus still runs.
        If DS.Tables.Count = 0 Then
        Else

            Try
                For Each DRow As DataRow In DS.Tables(0).Rows
                    Dim It As New ListViewItem
                    It.Text = If(DRow.IsNull("CodLclEnt") = False, DRow("CodLclEnt"), "")
                    ' AndAlso stops the comparison with "" from running on a DBNull value.
                    If DRow.IsNull("DscLclEnt") = False AndAlso DRow("DscLclEnt") <> "" Then
                        If DRow("DscLclEnt").ToString.Trim.Contains(Environment.NewLine) = True Then 'É MultiLinha?
                            ' Only the first line of a multi-line description is shown: "North
                            ' yard" & NewLine & "Gate 2" becomes "North yard". Trim is applied
                            ' before IndexOf so the index matches the string being cut.
                            It.SubItems.Add(DRow("DscLclEnt").ToString.Trim.Substring(0, DRow("DscLclEnt").ToString.Trim.IndexOf(Environment.NewLine)))
                        Else
                            It.SubItems.Add(DRow("DscLclEnt"))
                        End If
                    Else
                        It.SubItems.Add("")
                    End If
                    Itens.Add(It)
                Next
                ' Items reach the list only through this single AddRange, so an exception part-way
                ' through the loop leaves none of this batch in the list.
                LVParam.Items.AddRange(Itens.ToArray)
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try
        End If
        ' Clears the rows held in the shared DS field once they have been copied into list items.
        DS.Clear()
        With LVParam
            ' Sorting uses whatever column and order CSParam already holds, which is the state
            ' left by earlier sorts or loads.
            .ListViewItemSorter = CSParam
            .EndUpdate()
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            If .Items.Count <> 0 Then
                ' The status text is the item count followed by a localized string looked up by
                ' key.
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F2660")
            Else
                StatusLabel.Text = ""
            End If
            .Select()
            .Focus()
        End With
        ' Called after the items are in place so the column sizing works on the new contents.
        Funções.RedimListView(LVParam)
    End Sub

    Sub CarregarLotes()
        Dim SQL As String = String.Empty
        Dim Itens As New List(Of ListViewItem)
        Dim Und As String = String.Empty
        LVParam.ListViewItemSorter = Nothing
        ' Lots are limited to the current CodArmazem and CodArtigo, each passed through FixString
        ' before quoting. The LEFT JOIN keeps lots whose article has no master record, and then
        ' UndArtigo is null and shows as "".
        SQL = "SELECT Lotes.CodLotArt, Lotes.DatValLot, Lotes.SldExsArt, MestreArtigos.UndArtigo, Lotes.CstMedArt FROM (Lotes LEFT JOIN MestreArtigos ON Lotes.CodArtigo = MestreArtigos.CodArtigo) WHERE Lotes.CodArmaze = '" & Funções.FixString(CodArmazem) & "' AND Lotes.CodArtigo = '" & Funções.FixString(CodArtigo) & "'"
        DS = Funções.BDSelect(SQL)
        If DS.Tables.Count = 0 Then
        Else
            Try
                For Each DRow As DataRow In DS.Tables(0).Rows
                    Dim It As New ListViewItem
                    It.Text = If(DRow.IsNull("CodLotArt") = False, DRow("CodLotArt"), "")
                    If DRow.IsNull("DatValLot") = False Then
                        ' The expiry date is formatted with the application-wide
                        ' Propriedades.DateFormat.
                        It.SubItems.Add(CDate(DRow("DatValLot")).ToString(Propriedades.DateFormat))
                    Else
                        It.SubItems.Add("")
                    End If
                    If DRow.IsNull("SldExsArt") = False Then
                        It.SubItems.Add(CDbl(DRow("SldExsArt")).ToDecimal)
                    Else
                        ' A null balance is shown as zero through the same ToDecimal conversion,
                        ' so the column has one format.
                        It.SubItems.Add(CDbl(0).ToDecimal)
                    End If
                    Und = CStr(If(DRow.IsNull("UndArtigo") = False, DRow("UndArtigo"), ""))
                    It.SubItems.Add(Und)
                    If DRow.IsNull("CstMedArt") = False Then
                        ' Cost is shown with three decimals and group separators following the
                        ' current culture, so 1234.5 becomes "1,234.500" where comma groups and
                        ' period marks decimals.
                        It.SubItems.Add(CDbl(DRow("CstMedArt")).ToString("#,##0.000"))
                    Else
                        It.SubItems.Add(CDbl(0).ToString("#,##0.000"))
                    End If
                    Itens.Add(It)
                Next
                LVParam.Items.AddRange(Itens.ToArray)
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try
        End If
        DS.Clear()
        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            If .Items.Count <> 0 Then
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F3366")
            Else
                StatusLabel.Text = ""
            End If
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVParam)
    End Sub

    Sub CarregarMoedas()
        Dim SQL As String = String.Empty
        Dim Itens As New List(Of ListViewItem)
        LVParam.ListViewItemSorter = Nothing
        LVParam.BeginUpdate()
        ' The ORDER BY only sets the load order; the final order comes from CSParam's Sort below.
        SQL = "SELECT CodMoeda_, DscMoeda_, VlrMoeda_, FlgMoeda_ FROM Moedas ORDER BY CodMoeda_"
        DS = Funções.BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            Try
                For Each DRow As DataRow In DS.Tables(0).Rows
                    Dim It As New ListViewItem
                    It.Text = If(DRow.IsNull("CodMoeda_") = False, DRow("CodMoeda_"), "")
                    It.SubItems.Add(If(DRow.IsNull("DscMoeda_") = False, DRow("DscMoeda_"), ""))
                    If DRow.IsNull("VlrMoeda_") = False Then
                        It.SubItems.Add(CDbl(DRow("VlrMoeda_")))
                    Else
                        ' A null rate is shown as zero through ToDecimal.
                        It.SubItems.Add(CDbl(0).ToDecimal)
                    End If
                    ' A flagged currency is drawn in bold, and the MoedaGlobal button and its menu
                    ' item are disabled. This method never re-enables them, so they stay disabled
                    ' after any load that meets a flagged row.
                    If DRow.IsNull("FlgMoeda_") = False AndAlso CBool(DRow("FlgMoeda_")) = True Then
                        It.Font = New Font(LVParam.Font.Name, LVParam.Font.Size, FontStyle.Bold)
                        MoedaGlobal.Enabled = False
                        MoedaGlobalMenuItem.Enabled = False
                    End If
                    Itens.Add(It)
                Next
                LVParam.Items.AddRange(Itens.ToArray)
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try
        End If
        DS.Clear()
        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .EndUpdate()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            If .Items.Count <> 0 Then
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F3434")
            Else
                StatusLabel.Text = ""
            End If
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVParam)
    End Sub

    Sub CarregarMotivosRepro()
        Dim SQL As String = String.Empty
        Dim Itens As New List(Of ListViewItem)
        LVParam.ListViewItemSorter = Nothing
        SQL = "SELECT CodRepro_, DscRepro_ FROM Repro ORDER BY CodRepro_"
        ' A local DS1 in a Using block is used here instead of the shared DS field, so the dataset
        ' is disposed when the block ends.
        Using DS1 As DataSet = Funções.BDSelect(SQL)
            If DS1.Tables.Count <> 0 Then
                Try
                    For Each Drow As DataRow In DS1.Tables(0).Rows
                        Dim It As New ListViewItem()
                        It.Text = If(Drow.IsNull("CodRepro_") = False, Drow("CodRepro_"), "")
                        It.SubItems.Add(If(Drow.IsNull("DscRepro_") = False, Drow("DscRepro_"), ""))
                        Itens.Add(It)
                    Next
                    LVParam.Items.AddRange(Itens.ToArray)
                Catch ex As Exception
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DS1.Clear()
        End Using
        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            ' An empty result clears the status text instead of showing "0".
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2329"), "")
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVParam)
    End Sub

    Sub CarregarNotasAdicionais()
        Dim SQL As String = String.Empty
        Dim Itens As New List(Of ListViewItem)
        LVParam.ListViewItemSorter = Nothing
        SQL = "SELECT UltNotEnc, DscNotEnc FROM NotasEnc"
        DS = Funções.BDSelect(SQL)
        If DS.Tables.Count <> 0 Then
            Try
                For Each DRow As DataRow In DS.Tables(0).Rows
                    ' Rows with a null UltNotEnc are skipped. The value is kept in Tag and never
                    ' shown, while the description becomes the visible text.
                    If DRow.IsNull("UltNotEnc") = False Then
                        Dim It As New ListViewItem() With { _
                            .Tag = DRow("UltNotEnc") _
                        }
                        It.Text = If(DRow.IsNull("DscNotEnc") = False, DRow("DscNotEnc"), "")
                        Itens.Add(It)
                    End If
                Next
                LVParam.Items.AddRange(Itens.ToArray)
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try
        End If
        DS.Clear()

        With LVParam
            ' The comparer is reset to the first column, ascending, with date and numeric
            ' comparison off, so the note list always sorts as plain text whatever order an
            ' earlier load left.
            With CSParam
                .Data = False
                .Numeric = False
                .SortColumn = 0
                .Order = SortOrder.Ascending
            End With
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            If .Items.Count <> 0 Then
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F4251") 'Nota(s) Adicional(ais) encontrada(s).
            Else
                StatusLabel.Text = ""
            End If
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVParam)
    End Sub

    Sub CarregarOrgaos()
        Dim SQL As String = String.Empty 'String of the SQLStatment
        Dim Itens As New List(Of ListViewItem)
        LVParam.ListViewItemSorter = Nothing
        LVParam.BeginUpdate()
        ' The selected column list comes from DscParam.DscOrgao for the current Idioma, so the
        ' query depends on the language. Rows are filtered by TipoObjecto after FixString.
        SQL = "SELECT " & DscParam.DscOrgao(Idioma) & " FROM Orgaos WHERE CodTipObj = '" & Funções.FixString(TipoObjecto) & "'"
        Using DS1 As DataSet = Funções.BDSelect(SQL)
            If DS1.Tables.Count <> 0 Then
                Try
                    For Each Drow As DataRow In DS1.Tables(0).Rows
                        Dim It As New ListViewItem()
                        ' The visible text is built from the row by the DscParam.DscOrgao overload
                        ' for the same language that chose the column.
                        It.Text = DscParam.DscOrgao(Drow, Idioma, False)
                        Itens.Add(It)
                    Next
                    LVParam.Items.AddRange(Itens.ToArray)
                Catch ex As Exception
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DS1.Clear()
        End Using
        With LVParam
            ' This is the same reset as for additional notes: first column, ascending, plain text
            ' comparison.
            With CSParam
                .Data = False
                .Numeric = False
                .SortColumn = 0
                .Order = SortOrder.Ascending
            End With
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            ' EndUpdate follows Sort here, so repainting waits until the items are already in
            ' their final order.
            .EndUpdate()
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F1638"), "") 'Órgão(s) encontrado(s).
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVParam)
    End Sub

End Class
