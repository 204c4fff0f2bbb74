' Loads employees into the LVParam list view from a single joined query, one item per row, holding
' the code, the name and a text for the linked entity. Items are collected into a list and added
' in one call while the view is between BeginUpdate and EndUpdate. Afterwards CSParam re-sorts the
' view, and the status label, the clear actions and the column widths are refreshed. The caller's
' condition is appended verbatim after the login filter, so it must be valid SQL continuing the
' WHERE clause.
Imports ObsaRen
Partial Public Class Param4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Carrega os funcionários da(s) empresa(s) na lista
    ''' </summary>
    ''' <param name="Condição" type="String"></param>
    Public Sub CarregarFuncionarios(ByVal Condição As String)
        Dim Comando As String = String.Empty
        Dim FunsList As New List(Of ListViewItem)
        Dim flgTipEnt As Integer = 0
        Dim dscTipEnt As String = String.Empty
        Cursor = Cursors.WaitCursor

        ' The sorter is detached while items are cleared and added, and restored at the end, so
        ' the view is not re-sorted during filling.
        LVParam.ListViewItemSorter = Nothing
        LVParam.Items.Clear()
        LVParam.BeginUpdate()

        StatusLabel.Text = ""

        ' Lets the wait cursor and the emptied label repaint before the query blocks the UI
        ' thread.
        Application.DoEvents()

        Comando = "SELECT DISTINCT " & _
                        "Funcionario.CodFunCnr, " & _
                        "Funcionario.NomFunCnr, " & _
                        "Funcionario.FlgTipEnt, " & _
                        "Funcionario.NroEntAss, " & _
                        "Funcionario.CodCenCst, " & _
                        DscParam.DscCentroCusto(Idioma) & ", " & _
                        "Funcionario.CodCliNte, " & _
                        "Forneced.NomFtsFcd, " & _
                        "Funcionario.Op4SnhUsr " & _
                  "FROM ((" & _
                        "Funcionario " & _
                        "LEFT JOIN Cencusto ON Funcionario.CodCenCst = Cencusto.CodCenCst) " & _
                        "LEFT JOIN Forneced ON Funcionario.CodCliNte = Forneced.CodForNcd) " & _
                  "WHERE (" & _
                        "Funcionario.FlgTipEnt = 'I' " & _
                        "OR ((Funcionario.FlgTipEnt = 'A' OR Funcionario.FlgTipEnt = 'E') " & _
                        "AND (Funcionario.CodCliNte IS NULL OR Funcionario.CodCliNte = '')) " & _
                        "OR ((Funcionario.FlgTipEnt = 'A' OR Funcionario.FlgTipEnt = 'E') " & _
                        "AND (NOT Funcionario.CodCliNte IS NULL AND Funcionario.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))) " & _
                        FiltroLogin.FiltroLoginFuncionarios() & _
                        Condição

        Using DTSet As DataSet = Funções.BDSelect(Comando)
            ' A nonzero table count is treated as True.
            If DTSet.Tables.Count Then
                Try
                    For Each row As DataRow In DTSet.Tables(0).Rows
                        Dim itemX As New ListViewItem With {.Text = row("CodFunCnr")}
                        With itemX.SubItems
                            .Add(If(Not row.IsNull("NomFunCnr"), row("NomFunCnr"), ""))

                        ' The NroEntAss count picks the description: 0 leaves it empty, 1 shows
                        ' the single linked entity, and any other count shows the number and a
                        ' loaded text, e.g. 3 gives "3 " followed by string F2318.
                        flgTipEnt = If(Not row.IsNull("NroEntAss"), row("NroEntAss"), 0)
                        dscTipEnt = ""

                        If flgTipEnt = 0 Then
                            dscTipEnt = ""
                        ElseIf flgTipEnt = 1 Then


                            If Not row.IsNull("FlgTipEnt") AndAlso row("FlgTipEnt").ToString.ToUpper = "I" Then
                                If Not row.IsNull("CodCenCst") AndAlso row("CodCenCst") <> "" Then
                                    dscTipEnt = row("CodCenCst") & DscParam.DscCentroCusto(row, Idioma, True)
                                End If

                            ElseIf Not row.IsNull("FlgTipEnt") AndAlso row("FlgTipEnt").ToString.ToUpper = "E" Then
                                If Not row.IsNull("CodCliNte") AndAlso row("CodCliNte") <> "" Then
                                    ' The code and fantasy name are joined with a dash, e.g. "C01
                                    ' - Name"; with no name only the code appears.
                                    dscTipEnt = row("CodCliNte") & If(Not row.IsNull("NomFtsFcd") AndAlso row("NomFtsFcd") <> "", " - " & row("NomFtsFcd"), "")
                                End If

                            ElseIf Not row.IsNull("FlgTipEnt") AndAlso row("FlgTipEnt").ToString.ToUpper = "A" Then
                                ' For type A a cost centre takes precedence, and the client is
                                ' shown only when no cost centre is set.
                                If Not row.IsNull("CodCenCst") AndAlso row("CodCenCst") <> "" Then
                                    dscTipEnt = row("CodCenCst") & DscParam.DscCentroCusto(row, Idioma, True)
                                ElseIf Not row.IsNull("CodCliNte") AndAlso row("CodCliNte") <> "" Then
                                    dscTipEnt = row("CodCliNte") & If(Not row.IsNull("NomFtsFcd") AndAlso row("NomFtsFcd") <> "", " - " & row("NomFtsFcd"), "")
                                End If
                            End If

                        Else
                            dscTipEnt = flgTipEnt & " " & Funções.LoadString("F2318")
                        End If
                        .Add(dscTipEnt)
                        End With
                        itemX.ForeColor = SystemColors.ControlText
                        itemX.ImageIndex = 29
                        ' A true Op4SnhUsr swaps icon 29 for 31, and for the AWW, IWW and MWW
                        ' products it also grays the text.
                        If Not row.IsNull("Op4SnhUsr") AndAlso row("Op4SnhUsr") Then
                            If Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then itemX.ForeColor = Color.Gray
                            itemX.ImageIndex = 31
                        End If

                        FunsList.Add(itemX)

                    Next
                    ' AddRange runs after the loop, so an exception on any row leaves the view
                    ' empty and leads to the no-data message below.
                    LVParam.Items.AddRange(FunsList.ToArray)

                Catch ex As Exception
                    Dim FormEx As New Erro
                    FormEx.Produto = Principal.Produto
                    FormEx.CodErro.Text = ex.Message
                    FormEx.ShowDialog()
                End Try
            End If

            DTSet.Clear()

        End Using

        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            .SetSortIcon(CSParam.SortColumn, CSParam.Order)
            .EndUpdate()

            ' An empty list disables both clear actions and shows an information message.
            If .Items.Count Then
                StatusLabel.Text = LVParam.Items.Count & " " & Funções.LoadString("F0239")
                Limpar.Enabled = True
                LimparMenuItem.Enabled = True
            Else
                StatusLabel.Text = ""
                Limpar.Enabled = False
                LimparMenuItem.Enabled = False
                MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            ' Columns are resized only after the items are in place, so widths fit the loaded
            ' data.
            Funções.RedimListView(LVParam)
        End With
        Cursor = Cursors.Default

    End Sub


End Class
