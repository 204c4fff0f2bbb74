' Fills the LVParam list view on this form and loads the object shown in the CodObjecto field.
' CarregarListViewArtigos clears LVParam and rebuilds its columns from the pair
' ModoVisualizacaoArtigosTV and Tag. It also resets the shared CSParam sorter to column 0
' ascending. CarregarObjecto fills RegObjecto from the code kept in CodObjecto.Tag, scoped by the
' login entity. CarregarObjectos runs a query and turns each row into a list item. It then sorts
' again with whatever state CSParam holds at that point.
Imports Instrucoes = GalteTra.DbInstructions
Imports Microsoft.VisualBasic.PowerPacks

Partial Public Class Param4
    Inherits System.Windows.Forms.Form

    Public Sub CarregarListViewArtigos()
        ' The include and exclude buttons and menu items are enabled only in "NormaMateriais"
        ' mode, so any other mode value disables all four.
        Incluir.Enabled = ModoVisualizacaoArtigosTV = "NormaMateriais"
        IncluirMenuItem.Enabled = ModoVisualizacaoArtigosTV = "NormaMateriais"
        Excluir.Enabled = ModoVisualizacaoArtigosTV = "NormaMateriais"
        ExcluirMenuItem.Enabled = ModoVisualizacaoArtigosTV = "NormaMateriais"
        With LVParam
            ' Clear removes columns as well as items, so each call starts from an empty header
            ' row; a mode and Tag pair not matched below leaves the view with no columns.
            .Clear()
            .Tag = Tag
            .Alignment = ListViewAlignment.Left
            .SmallImageList = ImageList7
            .StateImageList = Nothing
            .LargeImageList = Nothing
            .Alignment = ListViewAlignment.SnapToGrid
            .View = View.Details
            ' The "ArtigosObjeto" layouts have two more columns than the matching "NormaMateriais"
            ' layouts: a leading column whose resource key depends on the product, and the F1639
            ' column. The counts are 8 against 6 for "ArtigosArmazem" and 6 against 4 for
            ' "NormaMateriais".
            If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
                If Tag = "ArtigosArmazem" Then
                    .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 60, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0181"), 80, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0137"), 100, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F1639"), 80, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F2018"), 80, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F1951"), 80, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F0166"), 30, HorizontalAlignment.Left)
                    ' The currency code is appended to the header only when RegArmazem.CodMoeda is
                    ' not empty; a code X gives the loaded text followed by " (X)".
                    .Columns.Add(Funções.LoadString("F0200") & If(RegArmazem.CodMoeda <> "", " (" & RegArmazem.CodMoeda & ")", ""), 80, HorizontalAlignment.Right)
                ElseIf Tag = "NormaMateriais" Then
                    .Columns.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")), 60, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0181"), 80, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0137"), 140, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F1639"), 90, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0166"), 30, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0200"), 80, HorizontalAlignment.Right)
                End If
            ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
                If Tag = "ArtigosArmazem" Then
                    .Columns.Add(Funções.LoadString("F0181"), 95, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0137"), 150, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F2018"), 75, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F1951"), 70, HorizontalAlignment.Right)
                    .Columns.Add(Funções.LoadString("F0166"), 30, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0200") & If(RegArmazem.CodMoeda <> "", " (" & RegArmazem.CodMoeda & ")", ""), 110, HorizontalAlignment.Right)
                ElseIf Tag = "NormaMateriais" Then
                    .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0137"), 270, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0166"), 30, HorizontalAlignment.Left)
                    .Columns.Add(Funções.LoadString("F0200"), 80, HorizontalAlignment.Right)
                End If
            End If
            ' Sorting is reset on each rebuild to column 0, ascending, compared as text rather
            ' than as dates or numbers.
            CSParam.SortColumn = 0
            CSParam.Data = False
            CSParam.Numeric = False
            CSParam.Order = SortOrder.Ascending
            .ListViewItemSorter = CSParam
            .Sort()
            ' Keeps the header sort indicator in step with the column and order just set on
            ' CSParam.
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            .MultiSelect = False
        End With
        Funções.RedimListView(LVParam)
    End Sub

    ''' <summary>
    ''' Loads the object whose code is stored in CodObjecto.Tag. Funções.CarregarObjecto gets scope
    ''' "I" for a "CenCusto" login, "E" for a "Cliente" login, or empty strings when the login code
    ''' is empty or the tag is neither. The field then shows the upper-cased text, in gray when the
    ''' object is inactive.
    ''' </summary>
    Public Sub CarregarObjecto()
        With RegObjecto
            .CodObjecto = CStr(CodObjecto.Tag)
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, "", "")
            End If
            CodObjecto.Text = .Texto.ToUpper()
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
        End With
    End Sub

    Public Sub CarregarObjectos(Condicao As String)
        Dim ObjectosColecção As New List(Of ListViewItem)
        Dim Texto As String = String.Empty
        Cursor = Cursors.WaitCursor
        With LVParam
            .Items.Clear()
            ' The sorter is detached while items are added so the list does not sort on every
            ' insert; it is reattached after loading.
            .ListViewItemSorter = Nothing
            .BeginUpdate()
            StatusLabel.Text = ""
            ' DoEvents lets the cleared list and status label repaint before the query, which may
            ' block.
            Application.DoEvents()
            Using DS As DataSet = Funções.BDSelect(Condicao)
                ' A result with no tables skips filling, so the list stays empty and the
                ' empty-result message below is shown.
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each DR As DataRow In DS.Tables(0).Rows
                            ' Each row gives the code, then three subitems. Null columns become
                            ' empty strings, so every item keeps the same column positions.
                            Dim LItem As New ListViewItem With {
                            .Text = If(Not DR.IsNull("CodObjeto"), DR("CodObjeto"), "")
                        }
                            LItem.SubItems.Add(If(Not DR.IsNull("DscObjeto"), DR("DscObjeto"), ""))
                            Texto = ""
                            If Not DR.IsNull("CodFunCnr") Then
                                If DR("CodFunCnr") <> "" Then
                                    ' The name is appended only when it is present and non-empty;
                                    ' code C1 with name X gives "C1 - X", and code C1 with a null
                                    ' name gives "C1".
                                    Texto = DR("CodFunCnr") & If(Not DR.IsNull("NomFunCnr") AndAlso DR("NomFunCnr") <> "", " - " & DR("NomFunCnr"), "")
                                End If
                            End If
                            LItem.SubItems.Add(Texto)
                            Texto = ""
                            ' FlgTipEnt picks the entity column, compared case-insensitively. "I"
                            ' shows the cost centre code plus the text from
                            ' DscParam.DscCentroCusto, and "E" shows the client code plus
                            ' NomFtsFcd. Any other value or a null leaves the column empty.
                            If Not DR.IsNull("FlgTipEnt") AndAlso DR("FlgTipEnt").ToString.ToUpper = "I" Then
                                If Not DR.IsNull("CodCenCst") Then
                                    If DR("CodCenCst") <> "" Then
                                        Texto = DR("CodCenCst") & DscParam.DscCentroCusto(DR, Idioma, True)
                                    End If
                                End If
                            ElseIf Not DR.IsNull("FlgTipEnt") AndAlso DR("FlgTipEnt").ToString.ToUpper = "E" Then
                                If Not DR.IsNull("CodCliNte") Then
                                    If DR("CodCliNte") <> "" Then
                                        Texto = DR("CodCliNte") & If(Not DR.IsNull("NomFtsFcd") AndAlso DR("NomFtsFcd") <> "", " - " & DR("NomFtsFcd"), "")
                                    End If
                                End If
                            End If
                            LItem.SubItems.Add(Texto)
                            ' A null or false FlgActivo gives a gray item with image 11. For
                            ' active rows, IndObjeto and FlgManute both true give 45, only
                            ' IndObjeto gives 10, only FlgManute gives 44, and neither gives 9.
                            If Not DR.IsNull("FlgActivo") AndAlso CBool(DR("FlgActivo")) Then
                                LItem.ForeColor = SystemColors.WindowText
                                If Not DR.IsNull("IndObjeto") AndAlso CBool(DR("IndObjeto")) Then
                                    If Not DR.IsNull("FlgManute") AndAlso CBool(DR("FlgManute")) Then
                                        LItem.ImageIndex = 45
                                    Else
                                        LItem.ImageIndex = 10
                                    End If
                                Else
                                    If Not DR.IsNull("FlgManute") AndAlso CBool(DR("FlgManute")) Then
                                        LItem.ImageIndex = 44
                                    Else
                                        LItem.ImageIndex = 9
                                    End If
                                End If
                            Else
                                LItem.ForeColor = Color.Gray
                                LItem.ImageIndex = 11
                            End If
                            ObjectosColecção.Add(LItem)
                        Next
                        ' Items are added in one batch after the loop. An exception inside the
                        ' loop therefore leaves the list empty rather than partly filled.
                        .Items.AddRange(ObjectosColecção.ToArray)
                    Catch ex As Exception
                        ' The error is reported in a dialog and the method carries on, so the
                        ' sorter, the EndUpdate call and the counters below still run.
                        Dim Frm As New ObsaRen.Erro With {
                            .Produto = Principal.Produto
                        }
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()
                        Frm.Dispose()
                    End Try
                End If
                DS.Clear()
            End Using
            ' Re-sorts with the column and order CSParam holds now, which need not be the defaults
            ' set in CarregarListViewArtigos.
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            ' Ends the batch update that BeginUpdate opened before the query.
            .EndUpdate()
            ' With 12 items the status reads "12 " followed by a product-dependent label; with
            ' none it is blank.
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")), "")
            ' The clear commands are enabled only while the list has rows.
            Limpar.Enabled = .Items.Count <> 0
            LimparMenuItem.Enabled = .Items.Count <> 0
            If .Items.Count = 0 Then
                MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End With
        Funções.RedimListView(LVParam)
        Cursor = Cursors.Default
    End Sub
End Class
